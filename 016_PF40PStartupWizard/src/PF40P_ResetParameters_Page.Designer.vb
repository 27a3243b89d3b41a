Partial Class PF40P_ResetParameters_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_ResetParameters_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.resetPanel = New System.Windows.Forms.Panel
        Me.descriptionLabel = New System.Windows.Forms.RichTextBox
        Me.explanationLabel = New System.Windows.Forms.RichTextBox
        Me.defaultsButton = New System.Windows.Forms.Button
        Me.completedPicture = New System.Windows.Forms.PictureBox
        Me.completedLabel = New System.Windows.Forms.Label
        Me.offlinePanel = New System.Windows.Forms.Panel
        Me.offlineLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.resetPanel, "resetPanel")
        Me.resetPanel.Name = "resetPanel"
        resources.ApplyResources(Me.descriptionLabel, "descriptionLabel")
        Me.descriptionLabel.ReadOnly = True
        Me.descriptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.descriptionLabel.BackColor = System.Drawing.SystemColors.Control
        Me.descriptionLabel.Name = "descriptionLabel"
        resources.ApplyResources(Me.explanationLabel, "explanationLabel")
        Me.explanationLabel.ReadOnly = True
        Me.explanationLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.explanationLabel.BackColor = System.Drawing.SystemColors.Control
        Me.explanationLabel.Name = "explanationLabel"
        resources.ApplyResources(Me.defaultsButton, "defaultsButton")
        Me.defaultsButton.Name = "defaultsButton"
        resources.ApplyResources(Me.completedPicture, "completedPicture")
        Me.completedPicture.Name = "completedPicture"
        resources.ApplyResources(Me.completedLabel, "completedLabel")
        Me.completedLabel.Name = "completedLabel"
        resources.ApplyResources(Me.offlinePanel, "offlinePanel")
        Me.offlinePanel.Name = "offlinePanel"
        resources.ApplyResources(Me.offlineLabel, "offlineLabel")
        Me.offlineLabel.Name = "offlineLabel"
        Me.offlinePanel.Controls.Add(Me.offlineLabel)
        Me.Controls.Add(Me.offlinePanel)
        Me.resetPanel.Controls.Add(Me.completedLabel)
        Me.resetPanel.Controls.Add(Me.completedPicture)
        Me.resetPanel.Controls.Add(Me.defaultsButton)
        Me.resetPanel.Controls.Add(Me.explanationLabel)
        Me.resetPanel.Controls.Add(Me.descriptionLabel)
        Me.Controls.Add(Me.resetPanel)
        Me.Controls.Add(Me.titleLabel)
        resources.ApplyResources(Me, "$this")
        Me.Name = Me.GetType().Name
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents resetPanel As System.Windows.Forms.Panel
    Protected WithEvents descriptionLabel As System.Windows.Forms.RichTextBox
    Protected WithEvents explanationLabel As System.Windows.Forms.RichTextBox
    Protected WithEvents defaultsButton As System.Windows.Forms.Button
    Protected WithEvents completedPicture As System.Windows.Forms.PictureBox
    Protected WithEvents completedLabel As System.Windows.Forms.Label
    Protected WithEvents offlinePanel As System.Windows.Forms.Panel
    Protected WithEvents offlineLabel As System.Windows.Forms.Label
End Class
