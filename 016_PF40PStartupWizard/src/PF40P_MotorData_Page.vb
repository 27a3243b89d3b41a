''' <summary>
''' Motor nameplate data: volts, hertz, overload current and full load amps.
''' </summary>
Public Class PF40P_MotorData_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        portNumber = CType(parent, PF40PStartupWizard).m_Port
        motornpvoltsTextBox.PortNumber = portNumber
        motornphertzTextBox.PortNumber = portNumber
        motorolcurrentTextBox.PortNumber = portNumber
        motornpflaTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Me.DesignMode Then Exit Sub

        Wizard.WizardToolTip.SetToolTip(motornpvoltsLabel, "[P31 - " & Wizard.GetCachedParameter(portNumber, 31).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornphertzLabel, "[P32 - " & Wizard.GetCachedParameter(portNumber, 32).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motorolcurrentLabel, "[P33 - " & Wizard.GetCachedParameter(portNumber, 33).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornpflaLabel, "[P126 - " & Wizard.GetCachedParameter(portNumber, 126).pi.strName & "]")
        Me.Dirty = False
    End Sub
End Class
