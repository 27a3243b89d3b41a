' Wizard page for a drive port's motor nameplate data: power units, power, current, voltage,
' frequency, speed and poles. On load a visible units combo box is set from the cached units
' parameter and copies its index into a hidden one, whose change handler sets the power unit
' label. ModifyMinMax then derives bounds for the current, voltage, speed and power boxes, from
' the live drive when online or from the configuration text otherwise. SetMinMax clamps any cached
' value outside those bounds and reports the change. Bounds are recomputed on load and on every
' IsPageLegal check.
Imports Microsoft.VisualBasic
Imports SylaTec
Imports System.Globalization

Public Class PF700H_MotorData_Page

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Ensure we aren't in design mode.
        If (Me.DesignMode = False) Then

            ' P46 [motorpowerunits]
            motorpolesTextBox.Visible = True
            Me.powerunitsComboBox.Visible = False
            Me.powerunitsComboBox2.Visible = True
            Dim powerUnits As Integer = Me.Wizard.GetCachedParameter(Me.portNumber, Me.powerunitsComboBox.ParameterNumber).InternalValue
            ' Cached values 0 and 2 both pick index 0, which ChangeUnitsMotorPower labels Hp; any
            ' other value picks index 1 (kW). Setting the index fires the handler below, which
            ' mirrors it into the hidden combo box.
            If powerUnits = 0 Or powerUnits = 2 Then
                powerunitsComboBox2.SelectedIndex = 0
            Else
                powerunitsComboBox2.SelectedIndex = 1
            End If
            ' ModifyMinMax may later clear this flag for the current and voltage boxes when the
            ' rating text cannot be parsed.
            Me.motornprpmTextBox.OverrideParameterBounds = True
            motornppowerTextBox.OverrideParameterBounds = True


            ' Each tooltip shows the parameter number followed by the parameter name read from the
            ' cached parameter info.
            Me.Wizard.WizardToolTip.SetToolTip(powerunitsLabel, "[P46 - " + Me.Wizard.GetCachedParameter(Me.portNumber, 46).pi.strName + "]")
            Me.Wizard.WizardToolTip.SetToolTip(motornppowerLabel, "[P45 - " + Me.Wizard.GetCachedParameter(Me.portNumber, 45).pi.strName + "]")
            Me.Wizard.WizardToolTip.SetToolTip(motornpflaLabel, "[P42 - " + Me.Wizard.GetCachedParameter(Me.portNumber, 42).pi.strName + "]")
            Me.Wizard.WizardToolTip.SetToolTip(motornpvoltsLabel, "[P41 - " + Me.Wizard.GetCachedParameter(Me.portNumber, 41).pi.strName + "]")
            Me.Wizard.WizardToolTip.SetToolTip(motornphertzLabel, "[P43 - " + Me.Wizard.GetCachedParameter(Me.portNumber, 43).pi.strName + "]")
            Me.Wizard.WizardToolTip.SetToolTip(motornprpmLabel, "[P44 - " + Me.Wizard.GetCachedParameter(Me.portNumber, 44).pi.strName + "]")
            Me.Wizard.WizardToolTip.SetToolTip(motorpolesLabel, "[P49 - " + Me.Wizard.GetCachedParameter(Me.portNumber, 49).pi.strName + "]")
            Me.Wizard.WizardToolTip.SetToolTip(Me.powerunitsComboBox, String.Format(My.Resources.PF700H_MotorData_Page2.Param46Tooltip, System.Environment.NewLine))

            ' Mark the page as not modified.
            Me.Dirty = False

            Me.motornpflaTextBox.OverrideParameterBounds = True
            Me.motornpvoltsTextBox.OverrideParameterBounds = True
            ModifyMinMax()

        End If
    End Sub

    Public Overrides Function IsPageLegal() As Boolean
        ' Bounds are reapplied before base validation, so out-of-range cached values are clamped
        ' first.
        ModifyMinMax()
        Return MyBase.IsPageLegal()
    End Function

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()

        ' Refreshes the power unit label once base initialization has loaded the parameters.
        ChangeUnitsMotorPower()
    End Sub


    Private Sub powerunitsComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles powerunitsComboBox2.SelectedIndexChanged
        powerunitsComboBox.SelectedIndex = powerunitsComboBox2.SelectedIndex
    End Sub

    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        If myTextBox.ParameterNumber > 0 Then
            If (Convert.ToDouble(Me.Wizard.GetCachedParameter(Me.portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax)) Then
                myTextBox.Text = newMax
                Me.Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_MotorData_Page2.NewMaxChange, Me.Wizard.GetCachedParameter(Me.portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
                Me.Wizard.SetCachedParameter(Me.portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf ((Convert.ToDouble(Me.Wizard.GetCachedParameter(Me.portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin))) Then
                myTextBox.Text = newMin
                Me.Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_MotorData_Page2.NewMinChange, Me.Wizard.GetCachedParameter(Me.portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
                Me.Wizard.SetCachedParameter(Me.portNumber, myTextBox.ParameterNumber, newMin)
            End If
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If
    End Sub

    ' Adjust the min/max of fla/volts/npvoltsLabel depending on motor voltage/current
    Protected Sub ModifyMinMax()
        Dim isOnline As Boolean
        DeviceAccessObj.IsDeviceOnline(isOnline)
        If isOnline = True Then
            ' Online, the current maximum is parameter 28's internal value times two, converted to
            ' engineering units; the voltage maximum is parameter 27's engineering value.
            SetMinMax(motornpflaTextBox, MultInternaltoEng(28, 2), "0" + NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "0") ' Doubling of max since using half-range
            SetMinMax(motornpvoltsTextBox, Me.Wizard.GetCachedParameter(Me.portNumber, 27).piEng.strEngValue, "0")
        Else
            Dim ratingText As String = ""
            DeviceAccessObj.GetDeviceConfigurationText(Me.portNumber, ratingText)
            Dim VoltsStr As String = "0"
            Dim APartlyStr As String = "0"
            ' IndexOf > 0 treats a "V" in the first position as absent. Example: "400V8.0A" gives
            ' VoltsStr "400" and a voltage maximum of 400.
            If ratingText.IndexOf("V") > 0 Then
                VoltsStr = ratingText.Substring(0, ratingText.IndexOf("V"))
                If IsNumeric(VoltsStr) Then
                    SetMinMax(motornpvoltsTextBox, VoltsStr, "0" + NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "0")
                Else
                    motornpvoltsTextBox.OverrideParameterBounds = False
                End If
            Else
                motornpvoltsTextBox.OverrideParameterBounds = False
            End If
            If ratingText.IndexOf("A") > 0 Then
                If ratingText.IndexOf("V") > 0 Then
                    ' Text from the "V" onward, e.g. "V8.0A", so digits before the "V" are not
                    ' read as current.
                    APartlyStr = ratingText.Substring(ratingText.IndexOf("V"))
                Else
                    APartlyStr = ratingText
                End If


                ' Strips leading characters until the first digit, so "V8.0A" becomes "8.0A". With
                ' no digit the string empties, IndexOf("A") returns -1 and the bounds override is
                ' turned off.
                While APartlyStr.Length > 0
                    If IsNumeric(APartlyStr.Substring(0, 1)) Then
                        Exit While
                    Else
                        APartlyStr = APartlyStr.Substring(1)
                    End If
                End While

                If APartlyStr.IndexOf("A") > 0 Then
                    APartlyStr = APartlyStr.Substring(0, APartlyStr.IndexOf("A"))
                    If IsNumeric(APartlyStr) Then
                        ' "8.0" becomes a maximum of 16, twice the parsed current.
                        SetMinMax(motornpflaTextBox, (Convert.ToDouble(APartlyStr) * 2).ToString(), "0" + NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "0") ' Doubling of max since using half-range
                    Else
                        motornpflaTextBox.OverrideParameterBounds = False
                    End If
                Else
                    motornpflaTextBox.OverrideParameterBounds = False
                End If
            Else
                motornpflaTextBox.OverrideParameterBounds = False
            End If
        End If
        SetMinMax(motornprpmTextBox, "19200" + NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "0", "60" + NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "0") ' Just a set min and max
        SetMinMax(motornppowerTextBox, "5000" + NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "00", "0" + NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "00") ' Just a set min and max

    End Sub

    ' Unset the error on a textbox when the text is changed
    Private Sub UnsetInfoDueToTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles motornpflaTextBox.TextChanged, motornpvoltsTextBox.TextChanged
        ' Clears the message SetMinMax may have attached when the user edits the current or
        ' voltage box.
        Me.Wizard.WizardInfoProvider.SetError(DirectCast(sender, System.Windows.Forms.Control), "")
    End Sub

    ' Returns a multiplied value in engineering units in string format
    Protected Function MultInternaltoEng(ByVal Parameter As Integer, ByVal MultFactor As Double) As String
        Dim multipliedValue As Integer
        Dim strValue As String = ""
        ' Assigning to an Integer rounds the product before it is converted to engineering units.
        multipliedValue = Me.Wizard.GetCachedParameter(Me.portNumber, Parameter).pi.nValue * MultFactor
        DeviceAccessObj.ConvertParameterInternalValueToEngineer(Me.portNumber, Parameter, multipliedValue, strValue)
        Return strValue
    End Function

    Protected Sub powerunitsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles powerunitsComboBox.SelectedIndexChanged
        ChangeUnitsMotorPower()
    End Sub
    ''' <summary>
    ''' Called from the hidden combo box's change handler and from InitializePageParameters; index 0
    ''' shows Hp, any other index kW.
    ''' </summary>
    Public Sub ChangeUnitsMotorPower()
        If powerunitsComboBox.SelectedIndex = 0 Then ' HP
            motornppowerLabel2.Text = My.Resources.PF700H_MotorData_Page2.Hp
        Else ' kW
            motornppowerLabel2.Text = My.Resources.PF700H_MotorData_Page2.kW
        End If
    End Sub
End Class
