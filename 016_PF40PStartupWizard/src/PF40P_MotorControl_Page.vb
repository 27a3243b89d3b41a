''' <summary>
''' Torque performance mode and V/Hz boost settings. The boost select applies to V/Hz only, and the
''' start boost and break point to a custom V/Hz curve only.
''' </summary>
Public Class PF40P_MotorControl_Page
    ''' <summary>
    ''' Enum value of the torque performance mode box that ToggleControls treats as V/Hz; every
    ''' other mode disables the boost select and the custom curve settings.
    ''' </summary>
    Private Const VHz As Integer = 0
    ''' <summary>
    ''' Enum value of the boost select box that means a custom V/Hz curve; it counts only while the
    ''' mode is V/Hz, because isCustom also requires isVHz.
    ''' </summary>
    Private Const CustomVHz As Integer = 0

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        ' CType requires the parent to be a PF40PStartupWizard, or it throws InvalidCastException;
        ' the port comes from its m_Port field, not from parent.PortNumber as on the motor data
        ' page.
        portNumber = CType(parent, PF40PStartupWizard).m_Port
        torqperfmodeComboBox.PortNumber = portNumber
        boostselectComboBox.PortNumber = portNumber
        startboostTextBox.PortNumber = portNumber
        breakvoltageTextBox.PortNumber = portNumber
        breakfrequencyTextBox.PortNumber = portNumber
        ' Max voltage is bound to the port like the others, but ToggleControls never disables it,
        ' so it stays editable in every mode.
        maxvoltageTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Me.DesignMode Then Exit Sub

        ' The tooltips show hard-coded parameter numbers, each with the name read from the
        ' wizard's parameter cache for this port.
        Wizard.WizardToolTip.SetToolTip(torqperfmodeLabel, "[P125 - " & Wizard.GetCachedParameter(portNumber, 125).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(boostselectLabel, "[P84 - " & Wizard.GetCachedParameter(portNumber, 84).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(startboostLabel, "[P85 - " & Wizard.GetCachedParameter(portNumber, 85).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(breakvoltageLabel, "[P86 - " & Wizard.GetCachedParameter(portNumber, 86).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(breakfrequencyLabel, "[P87 - " & Wizard.GetCachedParameter(portNumber, 87).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(maxvoltageLabel, "[P88 - " & Wizard.GetCachedParameter(portNumber, 88).pi.strName & "]")
        ' Cleared after the tooltips are set, so that opening the page does not mark it as
        ' modified.
        Me.Dirty = False
    End Sub

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
        ' Runs after the base has loaded the parameter values, so the enabled states match the
        ' loaded selections and not the designer defaults.
        ToggleControls()
    End Sub

    Protected Sub ToggleControls() Handles torqperfmodeComboBox.SelectedIndexChanged, boostselectComboBox.SelectedIndexChanged
        Dim isVHz As Boolean = torqperfmodeComboBox.SelectedEnum = VHz
        ' For example, mode 0 with boost 0 enables all three curve settings and their labels, mode
        ' 0 with another boost enables only the boost select, and any other mode disables all of
        ' them.
        Dim isCustom As Boolean = isVHz And boostselectComboBox.SelectedEnum = CustomVHz
        boostselectComboBox.Enabled = isVHz
        boostselectLabel.Enabled = isVHz
        startboostTextBox.Enabled = isCustom
        breakvoltageTextBox.Enabled = isCustom
        breakfrequencyTextBox.Enabled = isCustom
        startboostLabel.Enabled = isCustom
        breakvoltageLabel.Enabled = isCustom
        breakfrequencyLabel.Enabled = isCustom
    End Sub
End Class
