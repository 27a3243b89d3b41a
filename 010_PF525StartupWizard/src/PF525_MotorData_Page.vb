''' <summary>
''' Motor nameplate data: volts, hertz, overload current, full load amps, poles, speed and power (P31-P37).
''' </summary>
Public Class PF525_MotorData_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        portNumber = CType(parent, RADrvAPIForm).PortNumber
        motornpvoltsTextBox.PortNumber = portNumber
        motornphertzTextBox.PortNumber = portNumber
        motorolcurrentTextBox.PortNumber = portNumber
        motornpflaTextBox.PortNumber = portNumber
        motornppolesTextBox.PortNumber = portNumber
        motornprpmTextBox.PortNumber = portNumber
        motornppowerTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Me.DesignMode Then Exit Sub

        Wizard.WizardToolTip.SetToolTip(motornpvoltsLabel, "[P31 - " & Wizard.GetCachedParameter(portNumber, 31).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornphertzLabel, "[P32 - " & Wizard.GetCachedParameter(portNumber, 32).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motorolcurrentLabel, "[P33 - " & Wizard.GetCachedParameter(portNumber, 33).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornpflaLabel, "[P34 - " & Wizard.GetCachedParameter(portNumber, 34).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornppolesLabel, "[P35 - " & Wizard.GetCachedParameter(portNumber, 35).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornprpmLabel, "[P36 - " & Wizard.GetCachedParameter(portNumber, 36).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornppowerLabel, "[P37 - " & Wizard.GetCachedParameter(portNumber, 37).pi.strName & "]")
        Me.Dirty = False
    End Sub
End Class
