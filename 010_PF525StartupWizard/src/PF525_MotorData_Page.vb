''' <summary>
''' The PF40P motor data page (016) with the PF525's full load amps in P34 and three rows more: poles,
''' speed and power (P35-P37).
''' </summary>
Public Class PF525_MotorData_Page
    Inherits PF40P_MotorData_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        MyBase.New(parent)
        InitializeComponent()
        motornpflaTextBox.ParameterNumber = 34
        motornppolesTextBox.PortNumber = portNumber
        motornprpmTextBox.PortNumber = portNumber
        motornppowerTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Me.DesignMode Then Exit Sub

        Wizard.WizardToolTip.SetToolTip(motornppolesLabel, "[P35 - " & Wizard.GetCachedParameter(portNumber, 35).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornprpmLabel, "[P36 - " & Wizard.GetCachedParameter(portNumber, 36).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(motornppowerLabel, "[P37 - " & Wizard.GetCachedParameter(portNumber, 37).pi.strName & "]")
    End Sub
End Class
