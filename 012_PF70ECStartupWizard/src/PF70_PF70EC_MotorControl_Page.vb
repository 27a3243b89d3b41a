' Backs a wizard page for motor-control settings on a drive, reading cached parameters through
' Wizard and device details through DeviceAccessObj. OnLoad chooses controls by product family and
' revision, sets tooltips and then calls ModifyMinMax to clamp five voltage and frequency boxes.
' ToggleMotorControl enables or disables controls by the chosen motor-control mode and then calls
' IsPageLegal, which re-runs ModifyMinMax. The encoder combo keeps parameter 80 in the cache.
' ApplyChanges and GetPendingChanges add that value only while the encoder combo is enabled.
Imports ZenmeTro
Imports SylaTec

Public Class PF70_PF70EC_MotorControl_Page
    Inherits WizardPage

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        MyBase.OnLoad(e)
        If DesignMode Then Return

        ' productCode is filled from the family code. Only it and productRev steer the layout
        ' below.
        Dim brandCode, productCode, productRev As Integer
        Dim parmCount As Integer = 0
        Dim swCode As String = "0"

        DeviceAccessObj.GetFamilyCode(portNumber, productCode)
        DeviceAccessObj.GetProductRev(portNumber, productRev, parmCount, swCode)
        DeviceAccessObj.GetBrandCode(portNumber, brandCode)

        ' Families 48 and 50 each get their own slip-compensation label text. Any other family
        ' keeps the designer text.
        If productCode = 48 Then
            slipcompLabel.Text = My.Resources.PF70_PF70EC_MotorControl_Page2.SpeedMode
        ElseIf productCode = 50 Then
            slipcompLabel.Text = My.Resources.PF70_PF70EC_MotorControl_Page2.FeedbackSelect
        End If

        ' Each tooltip has the form "[P<number> - <cached parameter name>]", so every label shows
        ' the parameter it edits.
        Wizard.WizardToolTip.SetToolTip(motorcontrolLabel, "[P53 - " & Wizard.GetCachedParameter(portNumber, 53).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(slipcompLabel, "[P80 - " & Wizard.GetCachedParameter(portNumber, 80).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(encoderLabel, "[P80 - " & Wizard.GetCachedParameter(portNumber, 80).pi.strName & "]")
        ' Only family 50 at revision 2 or later binds the regulation, encoder PPR and feedback
        ' controls to parameters 88, 413 and 412. ParameterNumber has to be set before Initialize
        ' so each control loads the right parameter.
        If (productCode = 50 And productRev >= 2) Then
            regulationComboBox.ParameterNumber = 88
            encoderPPRTextBox.ParameterNumber = 413
            motorfeedbackComboBox.ParameterNumber = 412
            regulationComboBox.Initialize()
            encoderPPRTextBox.Initialize()
            motorfeedbackComboBox.Initialize()
            Wizard.WizardToolTip.SetToolTip(regulationLabel, "[P88 - " & Wizard.GetCachedParameter(portNumber, 88).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(motorfeedbackLabel, "[P412 - " & Wizard.GetCachedParameter(portNumber, 412).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(encoderPPRLabel, "[P413 - " & Wizard.GetCachedParameter(portNumber, 413).pi.strName & "]")
            ' The starting encoder choice comes from P80: a value of 3 selects index 0, anything
            ' else selects index 1.
            If Wizard.GetCachedParameter(portNumber, 80).pi.nValue = 3 Then
                encoderComboBox.SelectedIndex = 0
            Else
                encoderComboBox.SelectedIndex = 1
            End If
        Else
            ' On other products these controls are hidden and disabled. A disabled encoder combo
            ' keeps ApplyChanges and GetPendingChanges from adding parameter 80.
            encoderLabel.Visible = False
            regulationLabel.Visible = False
            encoderComboBox.Visible = False
            encoderComboBox.Enabled = False
            regulationComboBox.Visible = False
            regulationComboBox.Enabled = False
            encoderPPRTextBox.Visible = False
            encoderPPRTextBox.Enabled = False
            encoderPPRLabel.Visible = False
            encoderPPRLabel2.Visible = False
            motorfeedbackComboBox.Enabled = False
            motorfeedbackComboBox.Visible = False
            motorfeedbackLabel.Visible = False
        End If

        ' Dirty is cleared after the setup steps above, which may have changed control values.
        Dirty = False

        Wizard.WizardToolTip.SetToolTip(runboostLabel, "[P70 - " & Wizard.GetCachedParameter(portNumber, 70).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(startboostLabel, "[P69 - " & Wizard.GetCachedParameter(portNumber, 69).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(breakvoltageLabel, "[P71 - " & Wizard.GetCachedParameter(portNumber, 71).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(breakfrequencyLabel, "[P72 - " & Wizard.GetCachedParameter(portNumber, 72).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(maxvoltageLabel, "[P54 - " & Wizard.GetCachedParameter(portNumber, 54).pi.strName & "]")

        ' Override is turned on before ModifyMinMax runs, so the user minimum and maximum that
        ' SetMinMax assigns are the bounds these boxes use.
        runboostTextBox.OverrideParameterBounds = True
        startboostTextBox.OverrideParameterBounds = True
        breakvoltageTextBox.OverrideParameterBounds = True
        breakfrequencyTextBox.OverrideParameterBounds = True
        maxvoltageTextBox.OverrideParameterBounds = True

        ModifyMinMax()

    End Sub

    ''' <summary>
    ''' Bounds are recomputed before every legality check, so the base check sees limits that match
    ''' the current device values.
    ''' </summary>
    Public Overrides Function IsPageLegal() As Boolean
        ModifyMinMax()
        Return MyBase.IsPageLegal()
    End Function

    Public Overrides Function ApplyChanges() As WriteResult

        Dim skipVerify As Boolean = False

        ' A page that was never loaded writes nothing and returns an empty result.
        If Not WizardPageLoaded Then Return New WriteResult

        Dim res As WriteResult = MyBase.ApplyChanges()

        ' The base page writes its bound parameters first. Parameter 80 is written only if that
        ' write had no major errors.
        If res.HasMajorErrors Then Return res

        ' Parameter 80 has no bound control. Its cached value, set to 3 or 1 by the encoder
        ' handler, is written explicitly, and the result is merged into res.
        If encoderComboBox.Enabled Then
            res += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, 80).pi.nValue, 80, portNumber, False)
        End If

        Return res

    End Function

    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList

        Dim parmArray As New ArrayList

        parmArray.AddRange(MyBase.GetPendingChanges())

        ' Uses the same Enabled test as ApplyChanges, so the pending list matches what would be
        ' written.
        If encoderComboBox.Enabled Then
            parmArray.AddRange(Wizard.GetPendingChangesForParameterRawValue(80, Wizard.GetCachedParameter(portNumber, 80).pi.nValue))
        End If

        Return parmArray

    End Function

    Public Overrides Sub InitializePageParameters()

        ' ToggleMotorControl runs after the base loads the parameter values, so enabled states
        ' follow the loaded motor-control selection.
        MyBase.InitializePageParameters()
        ToggleMotorControl()

    End Sub

    ''' <summary>
    ''' Clamps the cached engineering value into [newMin, newMax] and then stores both bounds on the
    ''' box. For example, a cached 480 with newMax "460" sets the text and the cache to "460" and
    ''' shows a message naming 480 and 460. Values already in range are left unchanged. Boxes with
    ''' no parameter number are skipped.
    ''' </summary>
    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)

        If myTextBox.ParameterNumber > 0 Then
            If Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
                ' Text is set before SetError. Setting it fires UnsetInfoDueToTextChanged, which
                ' would otherwise clear the new message at once.
                myTextBox.Text = newMax
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF70_PF70EC_MotorControl_Page2.NewMaxChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
                myTextBox.Text = newMin
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF70_PF70EC_MotorControl_Page2.NewMinChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If

    End Sub

    Protected Sub ModifyMinMax()

        ' Computes all bounds for the five boxes. The maximum-voltage range comes from the device
        ' when it is online and from the configuration text when it is offline.
        Dim deviceOnline As Boolean
        Dim configCodeString As String
        Dim newDeviceMaxVoltage As String

        DeviceAccessObj.IsDeviceOnline(deviceOnline)
        If deviceOnline = True Then
            'Get the live value of the voltage level selected in the device
            SetMinMax(maxvoltageTextBox, Wizard.GetCachedParameter(portNumber, 27).piEng.strEngValue, MultInternaltoEng(27, 0.25))
        Else
            configCodeString = "" 'config file voltage setting
            DeviceAccessObj.GetDeviceConfigurationText(portNumber, configCodeString)
            newDeviceMaxVoltage = "0" 'Set the Max voltage Setting to config file set value.
            ' IndexOf must be greater than 0, so a "V" at the first position or no "V" at all
            ' counts as no setting. For "230V…" the prefix "230" gives a maximum of 230 and a
            ' minimum of 57.5.
            If configCodeString.IndexOf("V") > 0 Then
                newDeviceMaxVoltage = configCodeString.Substring(0, configCodeString.IndexOf("V"))
                If IsNumeric(newDeviceMaxVoltage) Then
                    SetMinMax(maxvoltageTextBox, newDeviceMaxVoltage, (Convert.ToDouble(newDeviceMaxVoltage) * 0.25).ToString)
                Else
                    ' A prefix that is not numeric turns the override off, so the user bounds are
                    ' not applied to this box.
                    maxvoltageTextBox.OverrideParameterBounds = False
                End If
            Else
                maxvoltageTextBox.OverrideParameterBounds = False
            End If
        End If

        ' Both boosts may range from 0 to a quarter of parameter 41. Break voltage goes up to
        ' parameter 41 itself, and break frequency up to parameter 55. The integer 0 passes as the
        ' string "0".
        SetMinMax(runboostTextBox, MultInternaltoEng(41, 0.25), 0)
        SetMinMax(startboostTextBox, MultInternaltoEng(41, 0.25), 0)
        SetMinMax(breakvoltageTextBox, Wizard.GetCachedParameter(portNumber, 41).piEng.strEngValue, 0)
        SetMinMax(breakfrequencyTextBox, Wizard.GetCachedParameter(portNumber, 55).piEng.strEngValue, 0)

    End Sub

    ''' <summary>
    ''' Clears the clamp message that SetMinMax shows once any of the five boxes' text changes.
    ''' </summary>
    Private Sub UnsetInfoDueToTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles runboostTextBox.TextChanged, _
        startboostTextBox.TextChanged, breakvoltageTextBox.TextChanged, breakfrequencyTextBox.TextChanged, _
        maxvoltageTextBox.TextChanged

        Wizard.WizardInfoProvider.SetError(sender, "")

    End Sub

    ''' <summary>
    ''' Scales the cached internal value and converts it to engineering text on the device side.
    ''' Assigning to an Integer rounds the product, so an internal 461 × 0.25 = 115.25 becomes 115
    ''' before conversion.
    ''' </summary>
    Protected Function MultInternaltoEng(ByVal Parameter As Integer, ByVal MultFactor As Double) As String

        Dim ParmIntValue As Integer
        Dim Result As String = ""


        ParmIntValue = Wizard.GetCachedParameter(portNumber, Parameter).pi.nValue * MultFactor
        DeviceAccessObj.ConvertParameterInternalValueToEngineer(portNumber, Parameter, ParmIntValue, Result)

        Return Result

    End Function

    Protected Sub motorcontrolComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles motorcontrolComboBox.SelectedIndexChanged
        ToggleMotorControl()
    End Sub


    ''' <summary>
    ''' Applies only when something is selected and its enum value is between 0 and 4. Outside that
    ''' range no control changes, but IsPageLegal still runs.
    ''' </summary>
    Protected Sub ToggleMotorControl()

        If motorcontrolComboBox.SelectedIndex >= 0 AndAlso _
            motorcontrolComboBox.SelectedItem.EnumValue >= 0 AndAlso _
            motorcontrolComboBox.SelectedItem.EnumValue <= 4 Then

            ' Modes 0, 1 and 3 turn off the boost, break and maximum-voltage group and the whole
            ' encoder group. Mode 3 then turns the run boost back on.
            If motorcontrolComboBox.SelectedItem.EnumValue = 1 _
                        Or motorcontrolComboBox.SelectedItem.EnumValue = 0 _
                        Or motorcontrolComboBox.SelectedItem.EnumValue = 3 Then

                startboostTextBox.Enabled = False
                breakvoltageTextBox.Enabled = False
                breakfrequencyTextBox.Enabled = False
                maxvoltageTextBox.Enabled = False
                startboostLabel.Enabled = False
                startboostLabel2.Enabled = False
                breakvoltageLabel.Enabled = False
                breakvoltageLabel2.Enabled = False
                breakfrequencyLabel.Enabled = False
                breakfrequencyLabel2.Enabled = False
                maxvoltageLabel.Enabled = False
                maxvoltageLabel2.Enabled = False

                encoderComboBox.Enabled = False
                regulationComboBox.Enabled = False
                encoderLabel.Enabled = False
                regulationLabel.Enabled = False
                encoderPPRLabel.Enabled = False
                encoderPPRLabel2.Enabled = False
                encoderPPRTextBox.Enabled = False
                motorfeedbackComboBox.Enabled = False
                motorfeedbackLabel.Enabled = False

                If (motorcontrolComboBox.SelectedItem.EnumValue = 3) Then
                    runboostTextBox.Enabled = True
                    runboostLabel.Enabled = True
                    runboostLabel2.Enabled = True
                Else
                    runboostTextBox.Enabled = False
                    runboostLabel.Enabled = False
                    runboostLabel2.Enabled = False
                End If

            ElseIf motorcontrolComboBox.SelectedItem.EnumValue = 4 Then
                runboostTextBox.Enabled = False
                startboostTextBox.Enabled = False
                breakvoltageTextBox.Enabled = False
                breakfrequencyTextBox.Enabled = False
                maxvoltageTextBox.Enabled = False
                runboostLabel.Enabled = False
                runboostLabel2.Enabled = False
                startboostLabel.Enabled = False
                startboostLabel2.Enabled = False
                breakvoltageLabel.Enabled = False
                breakvoltageLabel2.Enabled = False
                breakfrequencyLabel.Enabled = False
                breakfrequencyLabel2.Enabled = False
                maxvoltageLabel.Enabled = False
                maxvoltageLabel2.Enabled = False

                encoderComboBox.Enabled = True
                regulationComboBox.Enabled = True
                encoderLabel.Enabled = True
                regulationLabel.Enabled = True
                If encoderComboBox.SelectedIndex = 0 Then
                    encoderPPRLabel.Enabled = True
                    encoderPPRLabel2.Enabled = True
                    encoderPPRTextBox.Enabled = True
                    motorfeedbackComboBox.Enabled = True
                    motorfeedbackLabel.Enabled = True
                Else
                    encoderPPRLabel.Enabled = False
                    encoderPPRLabel2.Enabled = False
                    encoderPPRTextBox.Enabled = False
                    motorfeedbackComboBox.Enabled = False
                    motorfeedbackLabel.Enabled = False
                End If
            Else
                ' Mode 2 is the only remaining value. It turns on every voltage control and turns
                ' off the encoder group.
                runboostTextBox.Enabled = True
                startboostTextBox.Enabled = True
                breakvoltageTextBox.Enabled = True
                breakfrequencyTextBox.Enabled = True
                maxvoltageTextBox.Enabled = True
                runboostLabel.Enabled = True
                runboostLabel2.Enabled = True
                startboostLabel.Enabled = True
                startboostLabel2.Enabled = True
                breakvoltageLabel.Enabled = True
                breakvoltageLabel2.Enabled = True
                breakfrequencyLabel.Enabled = True
                breakfrequencyLabel2.Enabled = True
                maxvoltageLabel.Enabled = True
                maxvoltageLabel2.Enabled = True

                encoderComboBox.Enabled = False
                regulationComboBox.Enabled = False
                encoderLabel.Enabled = False
                regulationLabel.Enabled = False
                encoderPPRLabel.Enabled = False
                encoderPPRLabel2.Enabled = False
                encoderPPRTextBox.Enabled = False
                motorfeedbackComboBox.Enabled = False
                motorfeedbackLabel.Enabled = False

            End If

            ' Slip compensation is off in modes 1 and 4 and on in modes 0, 2 and 3.
            If (motorcontrolComboBox.SelectedItem.EnumValue = 1 Or motorcontrolComboBox.SelectedItem.EnumValue = 4) Then
                slipcompComboBox.Enabled = False
                slipcompLabel.Enabled = False
            Else
                slipcompComboBox.Enabled = True
                slipcompLabel.Enabled = True
            End If

        End If

        ' Runs after every toggle, so bounds and legality are rechecked after any mode change.
        IsPageLegal()


    End Sub

    ''' <summary>
    ''' Updates only after load and while enabled, so the initial SelectedIndex that OnLoad sets
    ''' does not write to the cache while the page is not yet loaded.
    ''' </summary>
    Protected Sub encoderComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles encoderComboBox.SelectedIndexChanged
        If encoderComboBox.Enabled = True And WizardPageLoaded Then
            If encoderComboBox.SelectedIndex = 0 Then
                ' This is the inverse of the OnLoad mapping: index 0 stores 3 and index 1 stores
                ' 1. A loaded value such as 2 shows as index 1, and choosing that index again
                ' stores 1.
                Wizard.GetCachedParameter(portNumber, 80).SetInternalValue(3)
            Else
                Wizard.GetCachedParameter(portNumber, 80).SetInternalValue(1)
            End If
            ' The PPR and feedback controls are usable only with the first encoder choice.
            If encoderComboBox.SelectedIndex = 0 Then
                encoderPPRLabel.Enabled = True
                encoderPPRLabel2.Enabled = True
                encoderPPRTextBox.Enabled = True
                motorfeedbackComboBox.Enabled = True
                motorfeedbackLabel.Enabled = True
            Else
                encoderPPRLabel.Enabled = False
                encoderPPRLabel2.Enabled = False
                encoderPPRTextBox.Enabled = False
                motorfeedbackComboBox.Enabled = False
                motorfeedbackLabel.Enabled = False
            End If
        End If
    End Sub
End Class
