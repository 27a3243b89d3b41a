Partial Class PF40P_StopBrakeModes_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_StopBrakeModes_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.stopmodeLabel = New System.Windows.Forms.Label
        Me.stopmodeComboBox = New SylaTec.ParameterComboBox
        Me.dcbraketimeLabel = New System.Windows.Forms.Label
        Me.dcbraketimeTextBox = New SylaTec.ParameterTextBox
        Me.dcbraketimeLabel2 = New System.Windows.Forms.Label
        Me.dcbrakelevelLabel = New System.Windows.Forms.Label
        Me.dcbrakelevelTextBox = New SylaTec.ParameterTextBox
        Me.dcbrakelevelLabel2 = New System.Windows.Forms.Label
        Me.dbresistortypeLabel = New System.Windows.Forms.Label
        Me.dbresistortypeComboBox = New SylaTec.ParameterComboBox
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.stopmodeLabel, "stopmodeLabel")
        Me.stopmodeLabel.Name = "stopmodeLabel"
        resources.ApplyResources(Me.stopmodeComboBox, "stopmodeComboBox")
        Me.stopmodeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.stopmodeComboBox.ParameterNumber = 37
        Me.stopmodeComboBox.Name = "stopmodeComboBox"
        resources.ApplyResources(Me.dcbraketimeLabel, "dcbraketimeLabel")
        Me.dcbraketimeLabel.Name = "dcbraketimeLabel"
        resources.ApplyResources(Me.dcbraketimeTextBox, "dcbraketimeTextBox")
        Me.dcbraketimeTextBox.ParameterNumber = 80
        Me.dcbraketimeTextBox.Name = "dcbraketimeTextBox"
        resources.ApplyResources(Me.dcbraketimeLabel2, "dcbraketimeLabel2")
        Me.dcbraketimeLabel2.Name = "dcbraketimeLabel2"
        resources.ApplyResources(Me.dcbrakelevelLabel, "dcbrakelevelLabel")
        Me.dcbrakelevelLabel.Name = "dcbrakelevelLabel"
        resources.ApplyResources(Me.dcbrakelevelTextBox, "dcbrakelevelTextBox")
        Me.dcbrakelevelTextBox.ParameterNumber = 81
        Me.dcbrakelevelTextBox.Name = "dcbrakelevelTextBox"
        resources.ApplyResources(Me.dcbrakelevelLabel2, "dcbrakelevelLabel2")
        Me.dcbrakelevelLabel2.Name = "dcbrakelevelLabel2"
        resources.ApplyResources(Me.dbresistortypeLabel, "dbresistortypeLabel")
        Me.dbresistortypeLabel.Name = "dbresistortypeLabel"
        resources.ApplyResources(Me.dbresistortypeComboBox, "dbresistortypeComboBox")
        Me.dbresistortypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dbresistortypeComboBox.ParameterNumber = 82
        Me.dbresistortypeComboBox.Name = "dbresistortypeComboBox"
        Me.Controls.Add(Me.dbresistortypeComboBox)
        Me.Controls.Add(Me.dbresistortypeLabel)
        Me.Controls.Add(Me.dcbrakelevelLabel2)
        Me.Controls.Add(Me.dcbrakelevelTextBox)
        Me.Controls.Add(Me.dcbrakelevelLabel)
        Me.Controls.Add(Me.dcbraketimeLabel2)
        Me.Controls.Add(Me.dcbraketimeTextBox)
        Me.Controls.Add(Me.dcbraketimeLabel)
        Me.Controls.Add(Me.stopmodeComboBox)
        Me.Controls.Add(Me.stopmodeLabel)
        Me.Controls.Add(Me.titleLabel)
        resources.ApplyResources(Me, "$this")
        Me.Name = Me.GetType().Name
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents stopmodeLabel As System.Windows.Forms.Label
    Protected WithEvents stopmodeComboBox As SylaTec.ParameterComboBox
    Protected WithEvents dcbraketimeLabel As System.Windows.Forms.Label
    Protected WithEvents dcbraketimeTextBox As SylaTec.ParameterTextBox
    Protected WithEvents dcbraketimeLabel2 As System.Windows.Forms.Label
    Protected WithEvents dcbrakelevelLabel As System.Windows.Forms.Label
    Protected WithEvents dcbrakelevelTextBox As SylaTec.ParameterTextBox
    Protected WithEvents dcbrakelevelLabel2 As System.Windows.Forms.Label
    Protected WithEvents dbresistortypeLabel As System.Windows.Forms.Label
    Protected WithEvents dbresistortypeComboBox As SylaTec.ParameterComboBox
End Class
