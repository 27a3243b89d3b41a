''' <summary>
''' Speed reference source with the internal frequency and the scaling of the 0-10V and 4-20mA
''' inputs; each setting is enabled only for the reference that uses it.
''' </summary>
Public Class PF40P_SpeedControl_Page
    ''' <summary>
    ''' Enum values of the speed reference box; any other value disables all five setting boxes.
    ''' </summary>
    Private Const InternalFreq As Integer = 1
    Private Const Input0To10V As Integer = 2
    Private Const Input4To20mA As Integer = 3

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        ' CType requires the parent to be a PF40PStartupWizard and takes the port from its m_Port
        ' field.
        portNumber = CType(parent, PF40PStartupWizard).m_Port
        speedrefComboBox.PortNumber = portNumber
        internalfreqTextBox.PortNumber = portNumber
        analog1loTextBox.PortNumber = portNumber
        analog1hiTextBox.PortNumber = portNumber
        analog2loTextBox.PortNumber = portNumber
        analog2hiTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Me.DesignMode Then Exit Sub

        ' The parameter numbers in the tooltips are fixed here rather than read from the bound
        ' controls.
        Wizard.WizardToolTip.SetToolTip(speedrefLabel, "[P38 - " & Wizard.GetCachedParameter(portNumber, 38).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(internalfreqLabel, "[P69 - " & Wizard.GetCachedParameter(portNumber, 69).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analog1loLabel, "[P110 - " & Wizard.GetCachedParameter(portNumber, 110).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analog1hiLabel, "[P111 - " & Wizard.GetCachedParameter(portNumber, 111).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analog2loLabel, "[P112 - " & Wizard.GetCachedParameter(portNumber, 112).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analog2hiLabel, "[P113 - " & Wizard.GetCachedParameter(portNumber, 113).pi.strName & "]")
        Me.Dirty = False
    End Sub

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
        ' Brings the enabled states in line with the reference that was just loaded from the
        ' drive.
        ToggleControls()
    End Sub

    ''' <summary>
    ''' Only the text boxes are toggled; their labels stay enabled.
    ''' </summary>
    Protected Sub ToggleControls() Handles speedrefComboBox.SelectedIndexChanged
        Dim reference As Integer = speedrefComboBox.SelectedEnum
        ' The first = assigns and the second compares. For example, reference 2 enables only the
        ' two 0-10V boxes, and reference 3 enables only the two 4-20mA boxes.
        internalfreqTextBox.Enabled = reference = InternalFreq
        analog1loTextBox.Enabled = reference = Input0To10V
        analog1hiTextBox.Enabled = reference = Input0To10V
        analog2loTextBox.Enabled = reference = Input4To20mA
        analog2hiTextBox.Enabled = reference = Input4To20mA
    End Sub
End Class
