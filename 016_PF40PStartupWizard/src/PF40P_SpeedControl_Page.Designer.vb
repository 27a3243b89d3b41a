Partial Class PF40P_SpeedControl_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_SpeedControl_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.speedrefLabel = New System.Windows.Forms.Label
        Me.speedrefComboBox = New SylaTec.ParameterComboBox
        Me.internalfreqLabel = New System.Windows.Forms.Label
        Me.internalfreqTextBox = New SylaTec.ParameterTextBox
        Me.internalfreqLabel2 = New System.Windows.Forms.Label
        Me.analog1loLabel = New System.Windows.Forms.Label
        Me.analog1loTextBox = New SylaTec.ParameterTextBox
        Me.analog1loLabel2 = New System.Windows.Forms.Label
        Me.analog1hiLabel = New System.Windows.Forms.Label
        Me.analog1hiTextBox = New SylaTec.ParameterTextBox
        Me.analog1hiLabel2 = New System.Windows.Forms.Label
        Me.analog2loLabel = New System.Windows.Forms.Label
        Me.analog2loTextBox = New SylaTec.ParameterTextBox
        Me.analog2loLabel2 = New System.Windows.Forms.Label
        Me.analog2hiLabel = New System.Windows.Forms.Label
        Me.analog2hiTextBox = New SylaTec.ParameterTextBox
        Me.analog2hiLabel2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.speedrefLabel, "speedrefLabel")
        Me.speedrefLabel.Name = "speedrefLabel"
        resources.ApplyResources(Me.speedrefComboBox, "speedrefComboBox")
        Me.speedrefComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.speedrefComboBox.ParameterNumber = 38
        Me.speedrefComboBox.Name = "speedrefComboBox"
        resources.ApplyResources(Me.internalfreqLabel, "internalfreqLabel")
        Me.internalfreqLabel.Name = "internalfreqLabel"
        resources.ApplyResources(Me.internalfreqTextBox, "internalfreqTextBox")
        Me.internalfreqTextBox.ParameterNumber = 69
        Me.internalfreqTextBox.Name = "internalfreqTextBox"
        resources.ApplyResources(Me.internalfreqLabel2, "internalfreqLabel2")
        Me.internalfreqLabel2.Name = "internalfreqLabel2"
        resources.ApplyResources(Me.analog1loLabel, "analog1loLabel")
        Me.analog1loLabel.Name = "analog1loLabel"
        resources.ApplyResources(Me.analog1loTextBox, "analog1loTextBox")
        Me.analog1loTextBox.ParameterNumber = 110
        Me.analog1loTextBox.Name = "analog1loTextBox"
        resources.ApplyResources(Me.analog1loLabel2, "analog1loLabel2")
        Me.analog1loLabel2.Name = "analog1loLabel2"
        resources.ApplyResources(Me.analog1hiLabel, "analog1hiLabel")
        Me.analog1hiLabel.Name = "analog1hiLabel"
        resources.ApplyResources(Me.analog1hiTextBox, "analog1hiTextBox")
        Me.analog1hiTextBox.ParameterNumber = 111
        Me.analog1hiTextBox.Name = "analog1hiTextBox"
        resources.ApplyResources(Me.analog1hiLabel2, "analog1hiLabel2")
        Me.analog1hiLabel2.Name = "analog1hiLabel2"
        resources.ApplyResources(Me.analog2loLabel, "analog2loLabel")
        Me.analog2loLabel.Name = "analog2loLabel"
        resources.ApplyResources(Me.analog2loTextBox, "analog2loTextBox")
        Me.analog2loTextBox.ParameterNumber = 112
        Me.analog2loTextBox.Name = "analog2loTextBox"
        resources.ApplyResources(Me.analog2loLabel2, "analog2loLabel2")
        Me.analog2loLabel2.Name = "analog2loLabel2"
        resources.ApplyResources(Me.analog2hiLabel, "analog2hiLabel")
        Me.analog2hiLabel.Name = "analog2hiLabel"
        resources.ApplyResources(Me.analog2hiTextBox, "analog2hiTextBox")
        Me.analog2hiTextBox.ParameterNumber = 113
        Me.analog2hiTextBox.Name = "analog2hiTextBox"
        resources.ApplyResources(Me.analog2hiLabel2, "analog2hiLabel2")
        Me.analog2hiLabel2.Name = "analog2hiLabel2"
        Me.Controls.Add(Me.analog2hiLabel2)
        Me.Controls.Add(Me.analog2hiTextBox)
        Me.Controls.Add(Me.analog2hiLabel)
        Me.Controls.Add(Me.analog2loLabel2)
        Me.Controls.Add(Me.analog2loTextBox)
        Me.Controls.Add(Me.analog2loLabel)
        Me.Controls.Add(Me.analog1hiLabel2)
        Me.Controls.Add(Me.analog1hiTextBox)
        Me.Controls.Add(Me.analog1hiLabel)
        Me.Controls.Add(Me.analog1loLabel2)
        Me.Controls.Add(Me.analog1loTextBox)
        Me.Controls.Add(Me.analog1loLabel)
        Me.Controls.Add(Me.internalfreqLabel2)
        Me.Controls.Add(Me.internalfreqTextBox)
        Me.Controls.Add(Me.internalfreqLabel)
        Me.Controls.Add(Me.speedrefComboBox)
        Me.Controls.Add(Me.speedrefLabel)
        Me.Controls.Add(Me.titleLabel)
        resources.ApplyResources(Me, "$this")
        Me.Name = "PF40P_SpeedControl_Page"
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents speedrefLabel As System.Windows.Forms.Label
    Protected WithEvents speedrefComboBox As SylaTec.ParameterComboBox
    Protected WithEvents internalfreqLabel As System.Windows.Forms.Label
    Protected WithEvents internalfreqTextBox As SylaTec.ParameterTextBox
    Protected WithEvents internalfreqLabel2 As System.Windows.Forms.Label
    Protected WithEvents analog1loLabel As System.Windows.Forms.Label
    Protected WithEvents analog1loTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analog1loLabel2 As System.Windows.Forms.Label
    Protected WithEvents analog1hiLabel As System.Windows.Forms.Label
    Protected WithEvents analog1hiTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analog1hiLabel2 As System.Windows.Forms.Label
    Protected WithEvents analog2loLabel As System.Windows.Forms.Label
    Protected WithEvents analog2loTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analog2loLabel2 As System.Windows.Forms.Label
    Protected WithEvents analog2hiLabel As System.Windows.Forms.Label
    Protected WithEvents analog2hiTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analog2hiLabel2 As System.Windows.Forms.Label
End Class
