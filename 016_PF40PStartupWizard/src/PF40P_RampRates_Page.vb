''' <summary>
''' Speed limits, both accel/decel time pairs and the S curve. The minimum frequency may not exceed
''' the maximum frequency.
''' </summary>
Public Class PF40P_RampRates_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        portNumber = CType(parent, PF40PStartupWizard).m_Port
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

        Wizard.WizardToolTip.SetToolTip(minspeedLabel, "[P34 - " & Wizard.GetCachedParameter(portNumber, 34).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(maxspeedLabel, "[P35 - " & Wizard.GetCachedParameter(portNumber, 35).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(acceltime1Label, "[P39 - " & Wizard.GetCachedParameter(portNumber, 39).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(deceltime1Label, "[P40 - " & Wizard.GetCachedParameter(portNumber, 40).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(acceltime2Label, "[P67 - " & Wizard.GetCachedParameter(portNumber, 67).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(deceltime2Label, "[P68 - " & Wizard.GetCachedParameter(portNumber, 68).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(scurveLabel, "[P83 - " & Wizard.GetCachedParameter(portNumber, 83).pi.strName & "]")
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
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF40P_RampRates_Page2.NewMaxChange, value, newMax))
                myTextBox.Text = newMax
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf Convert.ToDouble(value) < Convert.ToDouble(newMin) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF40P_RampRates_Page2.NewMinChange, value, newMin))
                myTextBox.Text = newMin
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If
    End Sub

    Protected Sub ModifyMinMax()
        SetMinMax(minspeedTextBox, Wizard.GetCachedParameter(portNumber, 35).piEng.strEngValue, "0")
    End Sub

    Private Sub UnsetInfoDueToTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles minspeedTextBox.TextChanged
        Wizard.WizardInfoProvider.SetError(minspeedTextBox, "")
    End Sub
End Class
