''' <summary>
''' Motor nameplate data: volts, hertz, overload current and full load amps. PF525_MotorData_Page (010)
''' adds poles, speed and power.
''' </summary>
Public Class PF40P_MotorData_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        ' Unlike the motor control page, the port is taken from parent.PortNumber, so any
        ' TreeWizardForm can host this page.
        portNumber = parent.PortNumber
        motornpvoltsTextBox.PortNumber = portNumber
        motornphertzTextBox.PortNumber = portNumber
        motorolcurrentTextBox.PortNumber = portNumber
        motornpflaTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Me.DesignMode Then Exit Sub

        ' Each tooltip takes its parameter number from the text box's ParameterNumber, so the
        ' tooltip and the bound parameter cannot drift apart.
        Wizard.WizardToolTip.SetToolTip(motornpvoltsLabel, "[P" & motornpvoltsTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, motornpvoltsTextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornphertzLabel, "[P" & motornphertzTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, motornphertzTextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motorolcurrentLabel, "[P" & motorolcurrentTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, motorolcurrentTextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornpflaLabel, "[P" & motornpflaTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, motornpflaTextBox.ParameterNumber).pi.strName & "]")
        ' Cleared after setup, so that loading the page does not count as an edit.
        Me.Dirty = False
    End Sub
End Class
