Partial Class PF40P_AnalogOut_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_AnalogOut_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.analogoutselectLabel = New System.Windows.Forms.Label
        Me.analogoutselectComboBox = New SylaTec.ParameterComboBox
        Me.analogouthiLabel = New System.Windows.Forms.Label
        Me.analogouthiTextBox = New SylaTec.ParameterTextBox
        Me.analogouthiLabel2 = New System.Windows.Forms.Label
        Me.analogoutunitsLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.analogoutselectLabel, "analogoutselectLabel")
        Me.analogoutselectLabel.Name = "analogoutselectLabel"
        resources.ApplyResources(Me.analogoutselectComboBox, "analogoutselectComboBox")
        Me.analogoutselectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.analogoutselectComboBox.ParameterNumber = 65
        Me.analogoutselectComboBox.Name = "analogoutselectComboBox"
        resources.ApplyResources(Me.analogouthiLabel, "analogouthiLabel")
        Me.analogouthiLabel.Name = "analogouthiLabel"
        resources.ApplyResources(Me.analogouthiTextBox, "analogouthiTextBox")
        Me.analogouthiTextBox.ParameterNumber = 66
        Me.analogouthiTextBox.Name = "analogouthiTextBox"
        resources.ApplyResources(Me.analogouthiLabel2, "analogouthiLabel2")
        Me.analogouthiLabel2.Name = "analogouthiLabel2"
        resources.ApplyResources(Me.analogoutunitsLabel, "analogoutunitsLabel")
        Me.analogoutunitsLabel.Name = "analogoutunitsLabel"
        Me.Controls.Add(Me.analogoutunitsLabel)
        Me.Controls.Add(Me.analogouthiLabel2)
        Me.Controls.Add(Me.analogouthiTextBox)
        Me.Controls.Add(Me.analogouthiLabel)
        Me.Controls.Add(Me.analogoutselectComboBox)
        Me.Controls.Add(Me.analogoutselectLabel)
        Me.Controls.Add(Me.titleLabel)
        resources.ApplyResources(Me, "$this")
        Me.Name = "PF40P_AnalogOut_Page"
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents analogoutselectLabel As System.Windows.Forms.Label
    Protected WithEvents analogoutselectComboBox As SylaTec.ParameterComboBox
    Protected WithEvents analogouthiLabel As System.Windows.Forms.Label
    Protected WithEvents analogouthiTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogouthiLabel2 As System.Windows.Forms.Label
    Protected WithEvents analogoutunitsLabel As System.Windows.Forms.Label
End Class
