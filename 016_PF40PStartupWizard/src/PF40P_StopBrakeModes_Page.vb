''' <summary>
''' Stop mode, DC brake time and level, and the dynamic brake resistor. The DC brake settings apply
''' only to the DC brake stop modes. PF525_StopBrakeModes_Page (010) is this page on other parameter numbers.
''' </summary>
Public Class PF40P_StopBrakeModes_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        portNumber = parent.PortNumber
        stopmodeComboBox.PortNumber = portNumber
        dcbraketimeTextBox.PortNumber = portNumber
        dcbrakelevelTextBox.PortNumber = portNumber
        dbresistortypeComboBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        Wizard.WizardToolTip.SetToolTip(stopmodeLabel, "[P" & stopmodeComboBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, stopmodeComboBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(dcbraketimeLabel, "[P" & dcbraketimeTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, dcbraketimeTextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(dcbrakelevelLabel, "[P" & dcbrakelevelTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, dcbrakelevelTextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(dbresistortypeLabel, "[P" & dbresistortypeComboBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, dbresistortypeComboBox.ParameterNumber).pi.strName & "]")
        Dirty = False
        MyBase.OnLoad(e)
    End Sub

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
        StopModeChoice()
    End Sub

    ' Stop modes 2, 3, 6 and 7 (DC Brake and DC BrakeAuto, with or without clearing faults) brake with DC.
    Protected Sub StopModeChoice() Handles stopmodeComboBox.SelectedIndexChanged
        Dim dcBrake As Boolean = (stopmodeComboBox.SelectedEnum Mod 4) >= 2
        dcbraketimeTextBox.Enabled = dcBrake
        dcbraketimeLabel.Enabled = dcBrake
        dcbrakelevelTextBox.Enabled = dcBrake
        dcbrakelevelLabel.Enabled = dcBrake
    End Sub
End Class
