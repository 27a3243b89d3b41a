<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF70_PF70EC_MotorControl_Page
    Inherits SylaTec.WizardPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents motorcontrolLabel As System.Windows.Forms.Label
    Protected WithEvents slipcompLabel As System.Windows.Forms.Label
    Protected WithEvents runboostLabel As System.Windows.Forms.Label
    Protected WithEvents startboostLabel As System.Windows.Forms.Label
    Protected WithEvents motorcontrolComboBox As SylaTec.ParameterComboBox
    Protected WithEvents slipcompComboBox As SylaTec.ParameterComboBox
    Protected WithEvents breakvoltageLabel As System.Windows.Forms.Label
    Protected WithEvents breakfrequencyLabel As System.Windows.Forms.Label
    Protected WithEvents maxvoltageLabel As System.Windows.Forms.Label
    Protected WithEvents runboostTextBox As SylaTec.ParameterTextBox
    Protected WithEvents startboostTextBox As SylaTec.ParameterTextBox
    Protected WithEvents breakvoltageTextBox As SylaTec.ParameterTextBox
    Protected WithEvents breakfrequencyTextBox As SylaTec.ParameterTextBox
    Protected WithEvents maxvoltageTextBox As SylaTec.ParameterTextBox
    Protected WithEvents runboostLabel2 As System.Windows.Forms.Label
    Protected WithEvents breakfrequencyLabel2 As System.Windows.Forms.Label
    Protected WithEvents startboostLabel2 As System.Windows.Forms.Label
    Protected WithEvents maxvoltageLabel2 As System.Windows.Forms.Label
    Protected WithEvents breakvoltageLabel2 As System.Windows.Forms.Label
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents encoderComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents encoderLabel As System.Windows.Forms.Label
    Protected WithEvents regulationComboBox As SylaTec.ParameterComboBox
    Protected WithEvents regulationLabel As System.Windows.Forms.Label
    Protected WithEvents selectionsPanel As System.Windows.Forms.Panel
    Protected WithEvents encoderPPRLabel As System.Windows.Forms.Label
    Protected WithEvents encoderPPRTextBox As SylaTec.ParameterTextBox
    Protected WithEvents encoderPPRLabel2 As System.Windows.Forms.Label
    Protected WithEvents motorfeedbackLabel As System.Windows.Forms.Label
    Protected WithEvents motorfeedbackComboBox As SylaTec.ParameterComboBox
    
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF70_PF70EC_MotorControl_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.motorcontrolLabel = New System.Windows.Forms.Label
        Me.slipcompLabel = New System.Windows.Forms.Label
        Me.runboostLabel = New System.Windows.Forms.Label
        Me.startboostLabel = New System.Windows.Forms.Label
        Me.motorcontrolComboBox = New SylaTec.ParameterComboBox
        Me.slipcompComboBox = New SylaTec.ParameterComboBox
        Me.breakvoltageLabel = New System.Windows.Forms.Label
        Me.breakfrequencyLabel = New System.Windows.Forms.Label
        Me.maxvoltageLabel = New System.Windows.Forms.Label
        Me.runboostTextBox = New SylaTec.ParameterTextBox
        Me.startboostTextBox = New SylaTec.ParameterTextBox
        Me.breakvoltageTextBox = New SylaTec.ParameterTextBox
        Me.breakfrequencyTextBox = New SylaTec.ParameterTextBox
        Me.maxvoltageTextBox = New SylaTec.ParameterTextBox
        Me.runboostLabel2 = New System.Windows.Forms.Label
        Me.breakfrequencyLabel2 = New System.Windows.Forms.Label
        Me.startboostLabel2 = New System.Windows.Forms.Label
        Me.maxvoltageLabel2 = New System.Windows.Forms.Label
        Me.breakvoltageLabel2 = New System.Windows.Forms.Label
        Me.encoderLabel = New System.Windows.Forms.Label
        Me.encoderComboBox = New System.Windows.Forms.ComboBox
        Me.regulationComboBox = New SylaTec.ParameterComboBox
        Me.regulationLabel = New System.Windows.Forms.Label
        Me.selectionsPanel = New System.Windows.Forms.Panel
        Me.motorfeedbackComboBox = New SylaTec.ParameterComboBox
        Me.motorfeedbackLabel = New System.Windows.Forms.Label
        Me.encoderPPRLabel2 = New System.Windows.Forms.Label
        Me.encoderPPRTextBox = New SylaTec.ParameterTextBox
        Me.encoderPPRLabel = New System.Windows.Forms.Label
        Me.selectionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'motorcontrolLabel
        '
        resources.ApplyResources(Me.motorcontrolLabel, "motorcontrolLabel")
        Me.motorcontrolLabel.Name = "motorcontrolLabel"
        '
        'slipcompLabel
        '
        resources.ApplyResources(Me.slipcompLabel, "slipcompLabel")
        Me.slipcompLabel.Name = "slipcompLabel"
        '
        'runboostLabel
        '
        resources.ApplyResources(Me.runboostLabel, "runboostLabel")
        Me.runboostLabel.Name = "runboostLabel"
        '
        'startboostLabel
        '
        resources.ApplyResources(Me.startboostLabel, "startboostLabel")
        Me.startboostLabel.Name = "startboostLabel"
        '
        'motorcontrolComboBox
        '
        resources.ApplyResources(Me.motorcontrolComboBox, "motorcontrolComboBox")
        Me.motorcontrolComboBox.AllowReserved = false
        Me.motorcontrolComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.motorcontrolComboBox.HideReserved = true
        Me.motorcontrolComboBox.KeepFocusWhenInvalid = false
        Me.motorcontrolComboBox.Name = "motorcontrolComboBox"
        Me.motorcontrolComboBox.ParameterID = New ZenmeTro.ParameterID(0, 53, ParameterType.RealParameter)
        Me.motorcontrolComboBox.ParameterNumber = 53
        Me.motorcontrolComboBox.PortNumber = 0
        Me.motorcontrolComboBox.SelectedEnum = -1
        '
        'slipcompComboBox
        '
        resources.ApplyResources(Me.slipcompComboBox, "slipcompComboBox")
        Me.slipcompComboBox.AllowReserved = false
        Me.slipcompComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.slipcompComboBox.HideReserved = true
        Me.slipcompComboBox.KeepFocusWhenInvalid = false
        Me.slipcompComboBox.Name = "slipcompComboBox"
        Me.slipcompComboBox.ParameterID = New ZenmeTro.ParameterID(0, 80, ParameterType.RealParameter)
        Me.slipcompComboBox.ParameterNumber = 80
        Me.slipcompComboBox.PortNumber = 0
        Me.slipcompComboBox.SelectedEnum = -1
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
        'runboostTextBox
        '
        resources.ApplyResources(Me.runboostTextBox, "runboostTextBox")
        Me.runboostTextBox.KeepFocusWhenInvalid = false
        Me.runboostTextBox.Name = "runboostTextBox"
        Me.runboostTextBox.OverrideParameterBounds = false
        Me.runboostTextBox.ParameterID = New ZenmeTro.ParameterID(0, 70, ParameterType.RealParameter)
        Me.runboostTextBox.ParameterNumber = 70
        Me.runboostTextBox.PortNumber = 0
        Me.runboostTextBox.UserEngMaxValue = "0"
        Me.runboostTextBox.UserEngMinValue = "0"
        Me.runboostTextBox.UserInternalMaxValue = 0
        Me.runboostTextBox.UserInternalMinValue = 0
        '
        'startboostTextBox
        '
        resources.ApplyResources(Me.startboostTextBox, "startboostTextBox")
        Me.startboostTextBox.KeepFocusWhenInvalid = false
        Me.startboostTextBox.Name = "startboostTextBox"
        Me.startboostTextBox.OverrideParameterBounds = false
        Me.startboostTextBox.ParameterID = New ZenmeTro.ParameterID(0, 69, ParameterType.RealParameter)
        Me.startboostTextBox.ParameterNumber = 69
        Me.startboostTextBox.PortNumber = 0
        Me.startboostTextBox.UserEngMaxValue = "0"
        Me.startboostTextBox.UserEngMinValue = "0"
        Me.startboostTextBox.UserInternalMaxValue = 0
        Me.startboostTextBox.UserInternalMinValue = 0
        '
        'breakvoltageTextBox
        '
        resources.ApplyResources(Me.breakvoltageTextBox, "breakvoltageTextBox")
        Me.breakvoltageTextBox.KeepFocusWhenInvalid = false
        Me.breakvoltageTextBox.Name = "breakvoltageTextBox"
        Me.breakvoltageTextBox.OverrideParameterBounds = false
        Me.breakvoltageTextBox.ParameterID = New ZenmeTro.ParameterID(0, 71, ParameterType.RealParameter)
        Me.breakvoltageTextBox.ParameterNumber = 71
        Me.breakvoltageTextBox.PortNumber = 0
        Me.breakvoltageTextBox.UserEngMaxValue = "0"
        Me.breakvoltageTextBox.UserEngMinValue = "0"
        Me.breakvoltageTextBox.UserInternalMaxValue = 0
        Me.breakvoltageTextBox.UserInternalMinValue = 0
        '
        'breakfrequencyTextBox
        '
        resources.ApplyResources(Me.breakfrequencyTextBox, "breakfrequencyTextBox")
        Me.breakfrequencyTextBox.KeepFocusWhenInvalid = false
        Me.breakfrequencyTextBox.Name = "breakfrequencyTextBox"
        Me.breakfrequencyTextBox.OverrideParameterBounds = false
        Me.breakfrequencyTextBox.ParameterID = New ZenmeTro.ParameterID(0, 72, ParameterType.RealParameter)
        Me.breakfrequencyTextBox.ParameterNumber = 72
        Me.breakfrequencyTextBox.PortNumber = 0
        Me.breakfrequencyTextBox.UserEngMaxValue = "0"
        Me.breakfrequencyTextBox.UserEngMinValue = "0"
        Me.breakfrequencyTextBox.UserInternalMaxValue = 0
        Me.breakfrequencyTextBox.UserInternalMinValue = 0
        '
        'maxvoltageTextBox
        '
        resources.ApplyResources(Me.maxvoltageTextBox, "maxvoltageTextBox")
        Me.maxvoltageTextBox.KeepFocusWhenInvalid = false
        Me.maxvoltageTextBox.Name = "maxvoltageTextBox"
        Me.maxvoltageTextBox.OverrideParameterBounds = false
        Me.maxvoltageTextBox.ParameterID = New ZenmeTro.ParameterID(0, 54, ParameterType.RealParameter)
        Me.maxvoltageTextBox.ParameterNumber = 54
        Me.maxvoltageTextBox.PortNumber = 0
        Me.maxvoltageTextBox.UserEngMaxValue = "0"
        Me.maxvoltageTextBox.UserEngMinValue = "0"
        Me.maxvoltageTextBox.UserInternalMaxValue = 0
        Me.maxvoltageTextBox.UserInternalMinValue = 0
        '
        'runboostLabel2
        '
        resources.ApplyResources(Me.runboostLabel2, "runboostLabel2")
        Me.runboostLabel2.Name = "runboostLabel2"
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
        'encoderLabel
        '
        resources.ApplyResources(Me.encoderLabel, "encoderLabel")
        Me.encoderLabel.Name = "encoderLabel"
        '
        'encoderComboBox
        '
        resources.ApplyResources(Me.encoderComboBox, "encoderComboBox")
        Me.encoderComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.encoderComboBox.Items.AddRange(New Object() {resources.GetString("encoderComboBox.Items"), resources.GetString("encoderComboBox.Items1")})
        Me.encoderComboBox.Name = "encoderComboBox"
        '
        'regulationComboBox
        '
        resources.ApplyResources(Me.regulationComboBox, "regulationComboBox")
        Me.regulationComboBox.AllowReserved = false
        Me.regulationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.regulationComboBox.HideReserved = true
        Me.regulationComboBox.KeepFocusWhenInvalid = false
        Me.regulationComboBox.Name = "regulationComboBox"
        Me.regulationComboBox.ParameterID = New ZenmeTro.ParameterID(0, 0, ParameterType.RealParameter)
        Me.regulationComboBox.PortNumber = 0
        Me.regulationComboBox.SelectedEnum = -1
        '
        'regulationLabel
        '
        resources.ApplyResources(Me.regulationLabel, "regulationLabel")
        Me.regulationLabel.Name = "regulationLabel"
        '
        'selectionsPanel
        '
        resources.ApplyResources(Me.selectionsPanel, "selectionsPanel")
        Me.selectionsPanel.Controls.Add(Me.motorfeedbackComboBox)
        Me.selectionsPanel.Controls.Add(Me.motorfeedbackLabel)
        Me.selectionsPanel.Controls.Add(Me.encoderPPRLabel2)
        Me.selectionsPanel.Controls.Add(Me.encoderPPRTextBox)
        Me.selectionsPanel.Controls.Add(Me.encoderPPRLabel)
        Me.selectionsPanel.Controls.Add(Me.breakvoltageTextBox)
        Me.selectionsPanel.Controls.Add(Me.breakfrequencyTextBox)
        Me.selectionsPanel.Controls.Add(Me.maxvoltageTextBox)
        Me.selectionsPanel.Controls.Add(Me.runboostLabel2)
        Me.selectionsPanel.Controls.Add(Me.startboostLabel2)
        Me.selectionsPanel.Controls.Add(Me.maxvoltageLabel2)
        Me.selectionsPanel.Controls.Add(Me.breakvoltageLabel2)
        Me.selectionsPanel.Controls.Add(Me.runboostTextBox)
        Me.selectionsPanel.Controls.Add(Me.encoderComboBox)
        Me.selectionsPanel.Controls.Add(Me.regulationComboBox)
        Me.selectionsPanel.Controls.Add(Me.regulationLabel)
        Me.selectionsPanel.Controls.Add(Me.slipcompLabel)
        Me.selectionsPanel.Controls.Add(Me.runboostLabel)
        Me.selectionsPanel.Controls.Add(Me.startboostLabel)
        Me.selectionsPanel.Controls.Add(Me.encoderLabel)
        Me.selectionsPanel.Controls.Add(Me.breakfrequencyLabel2)
        Me.selectionsPanel.Controls.Add(Me.slipcompComboBox)
        Me.selectionsPanel.Controls.Add(Me.breakfrequencyLabel)
        Me.selectionsPanel.Controls.Add(Me.maxvoltageLabel)
        Me.selectionsPanel.Controls.Add(Me.breakvoltageLabel)
        Me.selectionsPanel.Controls.Add(Me.startboostTextBox)
        Me.selectionsPanel.Name = "selectionsPanel"
        '
        'motorfeedbackComboBox
        '
        resources.ApplyResources(Me.motorfeedbackComboBox, "motorfeedbackComboBox")
        Me.motorfeedbackComboBox.AllowReserved = false
        Me.motorfeedbackComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.motorfeedbackComboBox.HideReserved = true
        Me.motorfeedbackComboBox.KeepFocusWhenInvalid = false
        Me.motorfeedbackComboBox.Name = "motorfeedbackComboBox"
        Me.motorfeedbackComboBox.ParameterID = New ZenmeTro.ParameterID(0, 0, ParameterType.RealParameter)
        Me.motorfeedbackComboBox.PortNumber = 0
        Me.motorfeedbackComboBox.SelectedEnum = -1
        '
        'motorfeedbackLabel
        '
        resources.ApplyResources(Me.motorfeedbackLabel, "motorfeedbackLabel")
        Me.motorfeedbackLabel.Name = "motorfeedbackLabel"
        '
        'encoderPPRLabel2
        '
        resources.ApplyResources(Me.encoderPPRLabel2, "encoderPPRLabel2")
        Me.encoderPPRLabel2.Name = "encoderPPRLabel2"
        '
        'encoderPPRTextBox
        '
        resources.ApplyResources(Me.encoderPPRTextBox, "encoderPPRTextBox")
        Me.encoderPPRTextBox.KeepFocusWhenInvalid = false
        Me.encoderPPRTextBox.Name = "encoderPPRTextBox"
        Me.encoderPPRTextBox.OverrideParameterBounds = false
        Me.encoderPPRTextBox.ParameterID = New ZenmeTro.ParameterID(0, 0, ParameterType.RealParameter)
        Me.encoderPPRTextBox.PortNumber = 0
        Me.encoderPPRTextBox.UserEngMaxValue = "0"
        Me.encoderPPRTextBox.UserEngMinValue = "0"
        Me.encoderPPRTextBox.UserInternalMaxValue = 0
        Me.encoderPPRTextBox.UserInternalMinValue = 0
        '
        'encoderPPRLabel
        '
        resources.ApplyResources(Me.encoderPPRLabel, "encoderPPRLabel")
        Me.encoderPPRLabel.Name = "encoderPPRLabel"
        '
        'PF70_PF70EC_MotorControl_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.selectionsPanel)
        Me.Controls.Add(Me.motorcontrolComboBox)
        Me.Controls.Add(Me.motorcontrolLabel)
        Me.Controls.Add(Me.titleLabel)
        Me.Name = "PF70_PF70EC_MotorControl_Page"
        Me.selectionsPanel.ResumeLayout(false)
        Me.selectionsPanel.PerformLayout
        Me.ResumeLayout(false)

End Sub
End Class
