''' <summary>
''' Speed limits, both accel/decel time pairs and the S curve. The minimum frequency may not exceed
''' the maximum frequency.
''' </summary>
Public Class PF525_RampRates_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        portNumber = CType(parent, RADrvAPIForm).PortNumber
        minspeedTextBox.PortNumber = portNumber
        maxspeedTextBox.PortNumber = portNumber
        acceltime1TextBox.PortNumber = portNumber
        deceltime1TextBox.PortNumber = portNumber
        acceltime2TextBox.PortNumber = portNumber
        deceltime2TextBox.PortNumber = portNumber
        scurveTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        Wizard.WizardToolTip.SetToolTip(minspeedLabel, "[P43 - " & Wizard.GetCachedParameter(portNumber, 43).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(maxspeedLabel, "[P44 - " & Wizard.GetCachedParameter(portNumber, 44).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(acceltime1Label, "[P41 - " & Wizard.GetCachedParameter(portNumber, 41).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(deceltime1Label, "[P42 - " & Wizard.GetCachedParameter(portNumber, 42).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(acceltime2Label, "[P442 - " & Wizard.GetCachedParameter(portNumber, 442).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(deceltime2Label, "[P443 - " & Wizard.GetCachedParameter(portNumber, 443).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(scurveLabel, "[P439 - " & Wizard.GetCachedParameter(portNumber, 439).pi.strName & "]")
        Me.Dirty = False
        minspeedTextBox.OverrideParameterBounds = True
        ModifyMinMax()
        MyBase.OnLoad(e)
    End Sub

    Public Overrides Function IsPageLegal() As Boolean
        ModifyMinMax()
        Return MyBase.IsPageLegal()
    End Function

    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        If myTextBox.ParameterNumber > 0 Then
            Dim value As String = Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue
            If Convert.ToDouble(value) > Convert.ToDouble(newMax) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF525_SpeedControl_Page2.NewMaxChange, value, newMax))
                myTextBox.Text = newMax
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf Convert.ToDouble(value) < Convert.ToDouble(newMin) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF525_SpeedControl_Page2.NewMinChange, value, newMin))
                myTextBox.Text = newMin
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If
    End Sub

    Protected Sub ModifyMinMax()
        SetMinMax(minspeedTextBox, Wizard.GetCachedParameter(portNumber, 44).piEng.strEngValue, "0")
    End Sub

    Private Sub UnsetInfoDueToTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles minspeedTextBox.TextChanged
        Wizard.WizardInfoProvider.SetError(minspeedTextBox, "")
    End Sub
End Class
