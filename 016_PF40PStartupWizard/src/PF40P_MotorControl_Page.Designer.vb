Partial Class PF40P_MotorControl_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_MotorControl_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.torqperfmodeLabel = New System.Windows.Forms.Label
        Me.torqperfmodeComboBox = New SylaTec.ParameterComboBox
        Me.boostselectLabel = New System.Windows.Forms.Label
        Me.boostselectComboBox = New SylaTec.ParameterComboBox
        Me.startboostLabel = New System.Windows.Forms.Label
        Me.startboostTextBox = New SylaTec.ParameterTextBox
        Me.startboostLabel2 = New System.Windows.Forms.Label
        Me.breakvoltageLabel = New System.Windows.Forms.Label
        Me.breakvoltageTextBox = New SylaTec.ParameterTextBox
        Me.breakvoltageLabel2 = New System.Windows.Forms.Label
        Me.breakfrequencyLabel = New System.Windows.Forms.Label
        Me.breakfrequencyTextBox = New SylaTec.ParameterTextBox
        Me.breakfrequencyLabel2 = New System.Windows.Forms.Label
        Me.maxvoltageLabel = New System.Windows.Forms.Label
        Me.maxvoltageTextBox = New SylaTec.ParameterTextBox
        Me.maxvoltageLabel2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.torqperfmodeLabel, "torqperfmodeLabel")
        Me.torqperfmodeLabel.Name = "torqperfmodeLabel"
        resources.ApplyResources(Me.torqperfmodeComboBox, "torqperfmodeComboBox")
        Me.torqperfmodeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.torqperfmodeComboBox.ParameterNumber = 125
        Me.torqperfmodeComboBox.Name = "torqperfmodeComboBox"
        resources.ApplyResources(Me.boostselectLabel, "boostselectLabel")
        Me.boostselectLabel.Name = "boostselectLabel"
        resources.ApplyResources(Me.boostselectComboBox, "boostselectComboBox")
        Me.boostselectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.boostselectComboBox.ParameterNumber = 84
        Me.boostselectComboBox.Name = "boostselectComboBox"
        resources.ApplyResources(Me.startboostLabel, "startboostLabel")
        Me.startboostLabel.Name = "startboostLabel"
        resources.ApplyResources(Me.startboostTextBox, "startboostTextBox")
        Me.startboostTextBox.ParameterNumber = 85
        Me.startboostTextBox.Name = "startboostTextBox"
        resources.ApplyResources(Me.startboostLabel2, "startboostLabel2")
        Me.startboostLabel2.Name = "startboostLabel2"
        resources.ApplyResources(Me.breakvoltageLabel, "breakvoltageLabel")
        Me.breakvoltageLabel.Name = "breakvoltageLabel"
        resources.ApplyResources(Me.breakvoltageTextBox, "breakvoltageTextBox")
        Me.breakvoltageTextBox.ParameterNumber = 86
        Me.breakvoltageTextBox.Name = "breakvoltageTextBox"
        resources.ApplyResources(Me.breakvoltageLabel2, "breakvoltageLabel2")
        Me.breakvoltageLabel2.Name = "breakvoltageLabel2"
        resources.ApplyResources(Me.breakfrequencyLabel, "breakfrequencyLabel")
        Me.breakfrequencyLabel.Name = "breakfrequencyLabel"
        resources.ApplyResources(Me.breakfrequencyTextBox, "breakfrequencyTextBox")
        Me.breakfrequencyTextBox.ParameterNumber = 87
        Me.breakfrequencyTextBox.Name = "breakfrequencyTextBox"
        resources.ApplyResources(Me.breakfrequencyLabel2, "breakfrequencyLabel2")
        Me.breakfrequencyLabel2.Name = "breakfrequencyLabel2"
        resources.ApplyResources(Me.maxvoltageLabel, "maxvoltageLabel")
        Me.maxvoltageLabel.Name = "maxvoltageLabel"
        resources.ApplyResources(Me.maxvoltageTextBox, "maxvoltageTextBox")
        Me.maxvoltageTextBox.ParameterNumber = 88
        Me.maxvoltageTextBox.Name = "maxvoltageTextBox"
        resources.ApplyResources(Me.maxvoltageLabel2, "maxvoltageLabel2")
        Me.maxvoltageLabel2.Name = "maxvoltageLabel2"
        Me.Controls.Add(Me.maxvoltageLabel2)
        Me.Controls.Add(Me.maxvoltageTextBox)
        Me.Controls.Add(Me.maxvoltageLabel)
        Me.Controls.Add(Me.breakfrequencyLabel2)
        Me.Controls.Add(Me.breakfrequencyTextBox)
        Me.Controls.Add(Me.breakfrequencyLabel)
        Me.Controls.Add(Me.breakvoltageLabel2)
        Me.Controls.Add(Me.breakvoltageTextBox)
        Me.Controls.Add(Me.breakvoltageLabel)
        Me.Controls.Add(Me.startboostLabel2)
        Me.Controls.Add(Me.startboostTextBox)
        Me.Controls.Add(Me.startboostLabel)
        Me.Controls.Add(Me.boostselectComboBox)
        Me.Controls.Add(Me.boostselectLabel)
        Me.Controls.Add(Me.torqperfmodeComboBox)
        Me.Controls.Add(Me.torqperfmodeLabel)
        Me.Controls.Add(Me.titleLabel)
        resources.ApplyResources(Me, "$this")
        Me.Name = "PF40P_MotorControl_Page"
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents torqperfmodeLabel As System.Windows.Forms.Label
    Protected WithEvents torqperfmodeComboBox As SylaTec.ParameterComboBox
    Protected WithEvents boostselectLabel As System.Windows.Forms.Label
    Protected WithEvents boostselectComboBox As SylaTec.ParameterComboBox
    Protected WithEvents startboostLabel As System.Windows.Forms.Label
    Protected WithEvents startboostTextBox As SylaTec.ParameterTextBox
    Protected WithEvents startboostLabel2 As System.Windows.Forms.Label
    Protected WithEvents breakvoltageLabel As System.Windows.Forms.Label
    Protected WithEvents breakvoltageTextBox As SylaTec.ParameterTextBox
    Protected WithEvents breakvoltageLabel2 As System.Windows.Forms.Label
    Protected WithEvents breakfrequencyLabel As System.Windows.Forms.Label
    Protected WithEvents breakfrequencyTextBox As SylaTec.ParameterTextBox
    Protected WithEvents breakfrequencyLabel2 As System.Windows.Forms.Label
    Protected WithEvents maxvoltageLabel As System.Windows.Forms.Label
    Protected WithEvents maxvoltageTextBox As SylaTec.ParameterTextBox
    Protected WithEvents maxvoltageLabel2 As System.Windows.Forms.Label
End Class
