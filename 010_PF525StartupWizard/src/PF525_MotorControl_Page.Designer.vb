<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF525_MotorControl_Page
    Inherits SylaTec.WizardPage

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents torqperfmodeLabel As System.Windows.Forms.Label
    Protected WithEvents boostselectLabel As System.Windows.Forms.Label
    Protected WithEvents startboostLabel As System.Windows.Forms.Label
    Protected WithEvents torqperfmodeComboBox As SylaTec.ParameterComboBox
    Protected WithEvents breakvoltageLabel As System.Windows.Forms.Label
    Protected WithEvents breakfrequencyLabel As System.Windows.Forms.Label
    Protected WithEvents maxvoltageLabel As System.Windows.Forms.Label
    Protected WithEvents startboostTextBox As SylaTec.ParameterTextBox
    Protected WithEvents breakvoltageTextBox As SylaTec.ParameterTextBox
    Protected WithEvents breakfrequencyTextBox As SylaTec.ParameterTextBox
    Protected WithEvents maxvoltageTextBox As SylaTec.ParameterTextBox
    Protected WithEvents breakfrequencyLabel2 As System.Windows.Forms.Label
    Protected WithEvents startboostLabel2 As System.Windows.Forms.Label
    Protected WithEvents maxvoltageLabel2 As System.Windows.Forms.Label
    Protected WithEvents breakvoltageLabel2 As System.Windows.Forms.Label
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents selectionsPanel As System.Windows.Forms.Panel
    Friend WithEvents loopControlLabel As System.Windows.Forms.Label
    Protected WithEvents encoderPulseLabel As System.Windows.Forms.Label
    Protected WithEvents motorfeedbackLabel As System.Windows.Forms.Label
    Friend WithEvents encoderPulseBox As SylaTec.ParameterTextBox
    Friend WithEvents motorFeedbackComboBox As SylaTec.ParameterComboBox
    Friend WithEvents boostselectComboBox As SylaTec.ParameterComboBox

    'NOTE: The following procedure is required by the WizardPage Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF525_MotorControl_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.torqperfmodeLabel = New System.Windows.Forms.Label
        Me.boostselectLabel = New System.Windows.Forms.Label
        Me.startboostLabel = New System.Windows.Forms.Label
        Me.torqperfmodeComboBox = New SylaTec.ParameterComboBox
        Me.breakvoltageLabel = New System.Windows.Forms.Label
        Me.breakfrequencyLabel = New System.Windows.Forms.Label
        Me.maxvoltageLabel = New System.Windows.Forms.Label
        Me.startboostTextBox = New SylaTec.ParameterTextBox
        Me.breakvoltageTextBox = New SylaTec.ParameterTextBox
        Me.breakfrequencyTextBox = New SylaTec.ParameterTextBox
        Me.maxvoltageTextBox = New SylaTec.ParameterTextBox
        Me.breakfrequencyLabel2 = New System.Windows.Forms.Label
        Me.startboostLabel2 = New System.Windows.Forms.Label
        Me.maxvoltageLabel2 = New System.Windows.Forms.Label
        Me.breakvoltageLabel2 = New System.Windows.Forms.Label
        Me.selectionsPanel = New System.Windows.Forms.Panel
        Me.encoderPulseLabel = New System.Windows.Forms.Label
        Me.motorfeedbackLabel = New System.Windows.Forms.Label
        Me.encoderPulseBox = New SylaTec.ParameterTextBox
        Me.motorFeedbackComboBox = New SylaTec.ParameterComboBox
        Me.boostselectComboBox = New SylaTec.ParameterComboBox
        Me.loopControlLabel = New System.Windows.Forms.Label
        Me.selectionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'torqperfmodeLabel
        '
        resources.ApplyResources(Me.torqperfmodeLabel, "torqperfmodeLabel")
        Me.torqperfmodeLabel.Name = "torqperfmodeLabel"
        '
        'boostselectLabel
        '
        resources.ApplyResources(Me.boostselectLabel, "boostselectLabel")
        Me.boostselectLabel.Name = "boostselectLabel"
        '
        'startboostLabel
        '
        resources.ApplyResources(Me.startboostLabel, "startboostLabel")
        Me.startboostLabel.Name = "startboostLabel"
        '
        'torqperfmodeComboBox
        '
        Me.torqperfmodeComboBox.AllowReserved = False
        Me.torqperfmodeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.torqperfmodeComboBox.HideReserved = True
        Me.torqperfmodeComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.torqperfmodeComboBox, "torqperfmodeComboBox")
        Me.torqperfmodeComboBox.Name = "torqperfmodeComboBox"
        Me.torqperfmodeComboBox.ParameterID = New ParameterID(CType(0, Short), 39, ParameterType.RealParameter)
        Me.torqperfmodeComboBox.ParameterNumber = 39
        Me.torqperfmodeComboBox.PortNumber = CType(0, Short)
        Me.torqperfmodeComboBox.SelectedEnum = -1
        '
        'breakvoltageLabel
        '
        resources.ApplyResources(Me.breakvoltageLabel, "breakvoltageLabel")
        Me.breakvoltageLabel.Name = "breakvoltageLabel"
        '
        'breakfrequencyLabel
        '
        resources.ApplyResources(Me.breakfrequencyLabel, "breakfrequencyLabel")
        Me.breakfrequencyLabel.Name = "breakfrequencyLabel"
        '
        'maxvoltageLabel
        '
        resources.ApplyResources(Me.maxvoltageLabel, "maxvoltageLabel")
        Me.maxvoltageLabel.Name = "maxvoltageLabel"
        '
        'startboostTextBox
        '
        Me.startboostTextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.startboostTextBox, "startboostTextBox")
        Me.startboostTextBox.Name = "startboostTextBox"
        Me.startboostTextBox.OverrideParameterBounds = False
        Me.startboostTextBox.ParameterID = New ParameterID(CType(0, Short), 531, ParameterType.RealParameter)
        Me.startboostTextBox.ParameterNumber = 531
        Me.startboostTextBox.PortNumber = CType(0, Short)
        Me.startboostTextBox.UserEngMaxValue = "0"
        Me.startboostTextBox.UserEngMinValue = "0"
        Me.startboostTextBox.UserInternalMaxValue = 0
        Me.startboostTextBox.UserInternalMinValue = 0
        '
        'breakvoltageTextBox
        '
        Me.breakvoltageTextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.breakvoltageTextBox, "breakvoltageTextBox")
        Me.breakvoltageTextBox.Name = "breakvoltageTextBox"
        Me.breakvoltageTextBox.OverrideParameterBounds = False
        Me.breakvoltageTextBox.ParameterID = New ParameterID(CType(0, Short), 532, ParameterType.RealParameter)
        Me.breakvoltageTextBox.ParameterNumber = 532
        Me.breakvoltageTextBox.PortNumber = CType(0, Short)
        Me.breakvoltageTextBox.UserEngMaxValue = "0"
        Me.breakvoltageTextBox.UserEngMinValue = "0"
        Me.breakvoltageTextBox.UserInternalMaxValue = 0
        Me.breakvoltageTextBox.UserInternalMinValue = 0
        '
        'breakfrequencyTextBox
        '
        Me.breakfrequencyTextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.breakfrequencyTextBox, "breakfrequencyTextBox")
        Me.breakfrequencyTextBox.Name = "breakfrequencyTextBox"
        Me.breakfrequencyTextBox.OverrideParameterBounds = False
        Me.breakfrequencyTextBox.ParameterID = New ParameterID(CType(0, Short), 533, ParameterType.RealParameter)
        Me.breakfrequencyTextBox.ParameterNumber = 533
        Me.breakfrequencyTextBox.PortNumber = CType(0, Short)
        Me.breakfrequencyTextBox.UserEngMaxValue = "0"
        Me.breakfrequencyTextBox.UserEngMinValue = "0"
        Me.breakfrequencyTextBox.UserInternalMaxValue = 0
        Me.breakfrequencyTextBox.UserInternalMinValue = 0
        '
        'maxvoltageTextBox
        '
        Me.maxvoltageTextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.maxvoltageTextBox, "maxvoltageTextBox")
        Me.maxvoltageTextBox.Name = "maxvoltageTextBox"
        Me.maxvoltageTextBox.OverrideParameterBounds = False
        Me.maxvoltageTextBox.ParameterID = New ParameterID(CType(0, Short), 534, ParameterType.RealParameter)
        Me.maxvoltageTextBox.ParameterNumber = 534
        Me.maxvoltageTextBox.PortNumber = CType(0, Short)
        Me.maxvoltageTextBox.UserEngMaxValue = "0"
        Me.maxvoltageTextBox.UserEngMinValue = "0"
        Me.maxvoltageTextBox.UserInternalMaxValue = 0
        Me.maxvoltageTextBox.UserInternalMinValue = 0
        '
        'breakfrequencyLabel2
        '
        resources.ApplyResources(Me.breakfrequencyLabel2, "breakfrequencyLabel2")
        Me.breakfrequencyLabel2.Name = "breakfrequencyLabel2"
        '
        'startboostLabel2
        '
        resources.ApplyResources(Me.startboostLabel2, "startboostLabel2")
        Me.startboostLabel2.Name = "startboostLabel2"
        '
        'maxvoltageLabel2
        '
        resources.ApplyResources(Me.maxvoltageLabel2, "maxvoltageLabel2")
        Me.maxvoltageLabel2.Name = "maxvoltageLabel2"
        '
        'breakvoltageLabel2
        '
        resources.ApplyResources(Me.breakvoltageLabel2, "breakvoltageLabel2")
        Me.breakvoltageLabel2.Name = "breakvoltageLabel2"
        '
        'selectionsPanel
        '
        Me.selectionsPanel.Controls.Add(Me.encoderPulseLabel)
        Me.selectionsPanel.Controls.Add(Me.motorfeedbackLabel)
        Me.selectionsPanel.Controls.Add(Me.encoderPulseBox)
        Me.selectionsPanel.Controls.Add(Me.motorFeedbackComboBox)
        Me.selectionsPanel.Controls.Add(Me.startboostTextBox)
        Me.selectionsPanel.Controls.Add(Me.torqperfmodeComboBox)
        Me.selectionsPanel.Controls.Add(Me.torqperfmodeLabel)
        Me.selectionsPanel.Controls.Add(Me.boostselectComboBox)
        Me.selectionsPanel.Controls.Add(Me.breakvoltageTextBox)
        Me.selectionsPanel.Controls.Add(Me.breakfrequencyTextBox)
        Me.selectionsPanel.Controls.Add(Me.maxvoltageTextBox)
        Me.selectionsPanel.Controls.Add(Me.startboostLabel2)
        Me.selectionsPanel.Controls.Add(Me.maxvoltageLabel2)
        Me.selectionsPanel.Controls.Add(Me.breakvoltageLabel2)
        Me.selectionsPanel.Controls.Add(Me.boostselectLabel)
        Me.selectionsPanel.Controls.Add(Me.startboostLabel)
        Me.selectionsPanel.Controls.Add(Me.breakfrequencyLabel2)
        Me.selectionsPanel.Controls.Add(Me.breakfrequencyLabel)
        Me.selectionsPanel.Controls.Add(Me.maxvoltageLabel)
        Me.selectionsPanel.Controls.Add(Me.breakvoltageLabel)
        resources.ApplyResources(Me.selectionsPanel, "selectionsPanel")
        Me.selectionsPanel.Name = "selectionsPanel"
        '
        'encoderPulseLabel
        '
        resources.ApplyResources(Me.encoderPulseLabel, "encoderPulseLabel")
        Me.encoderPulseLabel.Name = "encoderPulseLabel"
        '
        'motorfeedbackLabel
        '
        resources.ApplyResources(Me.motorfeedbackLabel, "motorfeedbackLabel")
        Me.motorfeedbackLabel.Name = "motorfeedbackLabel"
        '
        'encoderPulseBox
        '
        Me.encoderPulseBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.encoderPulseBox, "encoderPulseBox")
        Me.encoderPulseBox.Name = "encoderPulseBox"
        Me.encoderPulseBox.OverrideParameterBounds = False
        Me.encoderPulseBox.ParameterID = New ParameterID(CType(0, Short), 536, ParameterType.RealParameter)
        Me.encoderPulseBox.ParameterNumber = 536
        Me.encoderPulseBox.PortNumber = CType(0, Short)
        Me.encoderPulseBox.UserEngMaxValue = "0"
        Me.encoderPulseBox.UserEngMinValue = "0"
        Me.encoderPulseBox.UserInternalMaxValue = 0
        Me.encoderPulseBox.UserInternalMinValue = 0
        '
        'motorFeedbackComboBox
        '
        Me.motorFeedbackComboBox.AllowReserved = False
        Me.motorFeedbackComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.motorFeedbackComboBox.FormattingEnabled = True
        Me.motorFeedbackComboBox.HideReserved = True
        Me.motorFeedbackComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.motorFeedbackComboBox, "motorFeedbackComboBox")
        Me.motorFeedbackComboBox.Name = "motorFeedbackComboBox"
        Me.motorFeedbackComboBox.ParameterID = New ParameterID(CType(0, Short), 535, ParameterType.RealParameter)
        Me.motorFeedbackComboBox.ParameterNumber = 535
        Me.motorFeedbackComboBox.PortNumber = CType(0, Short)
        Me.motorFeedbackComboBox.SelectedEnum = -1
        '
        'boostselectComboBox
        '
        Me.boostselectComboBox.AllowReserved = False
        Me.boostselectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.boostselectComboBox.FormattingEnabled = True
        Me.boostselectComboBox.HideReserved = True
        Me.boostselectComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.boostselectComboBox, "boostselectComboBox")
        Me.boostselectComboBox.Name = "boostselectComboBox"
        Me.boostselectComboBox.ParameterID = New ParameterID(CType(0, Short), 530, ParameterType.RealParameter)
        Me.boostselectComboBox.ParameterNumber = 530
        Me.boostselectComboBox.PortNumber = CType(0, Short)
        Me.boostselectComboBox.SelectedEnum = -1
        '
        'loopControlLabel
        '
        resources.ApplyResources(Me.loopControlLabel, "loopControlLabel")
        Me.loopControlLabel.Name = "loopControlLabel"
        '
        'PF525_MotorControl_Page
        '
        Me.Controls.Add(Me.loopControlLabel)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.selectionsPanel)
        Me.Name = "PF525_MotorControl_Page"
        resources.ApplyResources(Me, "$this")
        Me.selectionsPanel.ResumeLayout(False)
        Me.selectionsPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
