' Links the stop-mode choice to which DC brake level and time controls are usable, and caps the DC
' brake level at a current limit. On load it sets tooltips from the cached parameter names, turns
' on the bounds override and applies the limit. The limit is applied again on every legality
' check. When the device is online the maximum comes from parameter 28 converted to engineering
' units; when offline it is parsed from the device configuration text. Initialization and each
' stop-mode selection change run StopModeChoice to enable or disable the brake controls.
Option Strict Off

Imports SylaTec
Imports ZenmeTro
Imports PF700HStartupWizard.My.Resources.PF700H_StopBrakeModes_Page2

Public Class PF700VC_StopBrakeModes_Page

    ' ----------------------------------------------------------------------------------------
    ' OnLoad event-handler.
    '
    ' Perform page initializations here.
    ' ----------------------------------------------------------------------------------------
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' This is required by the designer.
        If Me.DesignMode Then
            ' In design mode only the base OnLoad runs, so no cached parameters are read.
            MyBase.OnLoad(e)
            Exit Sub
        End If

        'Tooltips
        Wizard.WizardToolTip.SetToolTip(dbresistortypeLabel, "[P163 - " + Wizard.GetCachedParameter(portNumber, 163).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(stopmodeLabel, "[P155 - " + Wizard.GetCachedParameter(portNumber, 155).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(dcbrakelevelLabel, "[P158 - " + Wizard.GetCachedParameter(portNumber, 158).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(dcbraketimeLabel, "[P159 - " + Wizard.GetCachedParameter(portNumber, 159).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(busRegModeLabel, "[P161 - " + Wizard.GetCachedParameter(portNumber, 161).pi.strName + "]")

        'currently no dirty work on this page
        Dirty = False

        'allow defining new min/max values
        dcbrakelevelTextBox.OverrideParameterBounds = True
        ' The override is turned on first, and ModifyMinMax may turn it off again when no current
        ' can be parsed from the rating text.
        ModifyMinMax()

        MyBase.OnLoad(e)
    End Sub

    Public Overrides Function IsPageLegal() As Boolean
        ' Limits are recomputed before base validation, so an out-of-range cached value is clamped
        ' and flagged before the page is judged.
        ModifyMinMax()
        Return MyBase.IsPageLegal()
    End Function
    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
        StopModeChoice()
    End Sub
    ''' <summary>
    ''' A value above newMax or below newMin is clamped in the text and the cache, with an error
    ''' showing the old and new value. For example, cached 12.5 and newMax "10" give text "10" and
    ''' cache 10. The user bounds are set in either case. Nothing happens when ParameterNumber is 0
    ''' or less.
    ''' </summary>
    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        If myTextBox.ParameterNumber > 0 Then

            If Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
                myTextBox.Text = newMax
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(NewMaxChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
                myTextBox.Text = newMin
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(NewMinChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If

            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin

        End If
    End Sub

    Protected Sub ModifyMinMax()

        Dim IsOnline As Boolean
        DeviceAccessObj.IsDeviceOnline(IsOnline)
        ' Online, the maximum is parameter 28's internal value times 1.0 in engineering units, and
        ' the minimum is "0".
        If IsOnline Then
            '27.10.2010: Maximum current rating is maintained even if 
            'a wrong name plate rating is selected
            SetMinMax(dcbrakelevelTextBox, MultInternaltoEng(28, 1.0), "0")

        Else

            Dim ratingText As String
            Dim sCurrent As String
            ratingText = ""
            DeviceAccessObj.GetDeviceConfigurationText(portNumber, ratingText)
            sCurrent = "0"
            ' Parsing needs an "A" after the first character. If a "V" also appears after the
            ' first character, parsing starts at it, so the digits before it are skipped. Leading
            ' non-digits are then stripped, and the text before the next "A" is taken as the
            ' current. For example, "480V 12A" becomes "V 12A", then "12A", then "12", which gives
            ' a maximum of "12".
            If ratingText.IndexOf("A") > 0 Then
                If ratingText.IndexOf("V") > 0 Then
                    sCurrent = ratingText.Substring(ratingText.IndexOf("V"))
                Else
                    sCurrent = ratingText
                End If
                ' Stops at the first digit. If none is found the string empties, IndexOf returns
                ' -1, and the override is switched off.
                While sCurrent.Length > 0
                    If IsNumeric(sCurrent.Substring(0, 1)) Then
                        Exit While
                    Else
                        sCurrent = sCurrent.Substring(1)
                    End If
                End While
                ' Greater than zero requires at least one digit before the "A".
                If sCurrent.IndexOf("A") > 0 Then
                    sCurrent = sCurrent.Substring(0, sCurrent.IndexOf("A"))
                    If IsNumeric(sCurrent) Then
                        SetMinMax(dcbrakelevelTextBox, (Convert.ToDouble(sCurrent) * 1.0).ToString, "0")
                    Else
                        dcbrakelevelTextBox.OverrideParameterBounds = False
                    End If

                Else
                    dcbrakelevelTextBox.OverrideParameterBounds = False
                End If

            Else
                ' Each path that cannot parse a current turns off the override set in OnLoad.
                dcbrakelevelTextBox.OverrideParameterBounds = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' SetMinMax assigns Text before calling SetError, so the TextChanged raised by its own
    ''' assignment does not clear the message it then sets.
    ''' </summary>
    Private Sub UnsetInfoDueToTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcbrakelevelTextBox.TextChanged

        'setting to empty string "" removes the error message associated with the respective control:
        Wizard.WizardInfoProvider.SetError(sender, "")

    End Sub
    ''' <summary>
    ''' The cached internal value is multiplied by the factor and stored in an Integer, which rounds
    ''' it. The device object then converts it to an engineering string. Returns "" if the
    ''' conversion leaves EngValue unset.
    ''' </summary>
    Protected Function MultInternaltoEng(ByVal Parameter As Integer, ByVal MultFactor As Double) As String

        Dim EngValue As String
        Dim InternalValue As Integer
        EngValue = ""
        InternalValue = Wizard.GetCachedParameter(portNumber, Parameter).pi.nValue * MultFactor
        DeviceAccessObj.ConvertParameterInternalValueToEngineer(portNumber, Parameter, InternalValue, EngValue)
        Return EngValue

    End Function
    ''' <summary>
    ''' Enum 2 enables the level only, 3 enables level and time, 0 and 1 disable both, and 4 enables
    ''' the level and disables the time. Any other value, or no selection, leaves the controls as
    ''' they are.
    ''' </summary>
    Protected Sub StopModeChoice()

        If stopmodeComboBox.SelectedIndex >= 0 Then
            ' VB's And and Or evaluate both sides.
            If stopmodeComboBox.SelectedItem.EnumValue >= 0 And stopmodeComboBox.SelectedItem.EnumValue <= 3 Then
                If stopmodeComboBox.SelectedItem.EnumValue = 2 Or stopmodeComboBox.SelectedItem.EnumValue = 3 Then
                    dcbrakelevelTextBox.Enabled = True
                    dcbrakelevelLabel.Enabled = True
                    dcbrakelevelLabel2.Enabled = True
                    ' Reads SelectedEnum() here, while the surrounding checks read
                    ' SelectedItem.EnumValue.
                    If stopmodeComboBox.SelectedEnum() = 3 Then
                        dcbraketimeTextBox.Enabled = True
                        dcbraketimeLabel.Enabled = True
                        dcbraketimeLabel2.Enabled = True
                    Else
                        dcbraketimeTextBox.Enabled = False
                        dcbraketimeLabel.Enabled = False
                        dcbraketimeLabel2.Enabled = False
                    End If
                Else
                    dcbrakelevelTextBox.Enabled = False
                    dcbrakelevelLabel.Enabled = False
                    dcbrakelevelLabel2.Enabled = False
                    dcbraketimeTextBox.Enabled = False
                    dcbraketimeLabel.Enabled = False
                    dcbraketimeLabel2.Enabled = False
                End If

            End If

            If stopmodeComboBox.SelectedIndex >= 0 Then
                If stopmodeComboBox.SelectedItem.EnumValue = 4 Then
                    dcbrakelevelTextBox.Enabled = True
                    dcbrakelevelLabel.Enabled = True
                    dcbrakelevelLabel2.Enabled = True

                    dcbraketimeTextBox.Enabled = False
                    dcbraketimeLabel.Enabled = False
                    dcbraketimeLabel2.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rerun on each selection change so the brake controls follow the chosen mode.
    ''' </summary>
    Private Sub stopmodeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stopmodeComboBox.SelectedIndexChanged
        StopModeChoice()
    End Sub


End Class
