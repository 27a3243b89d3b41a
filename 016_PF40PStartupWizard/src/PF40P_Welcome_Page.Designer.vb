Partial Class PF40P_Welcome_Page
    Inherits SylaTec.WizardPage

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PF40picBox As System.Windows.Forms.PictureBox
    Friend WithEvents descriptionLabel As System.Windows.Forms.RichTextBox
    Friend WithEvents explanationLabel As System.Windows.Forms.RichTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents revLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_Welcome_Page))
        Me.Label1 = New System.Windows.Forms.Label
        Me.PF40picBox = New System.Windows.Forms.PictureBox
        Me.descriptionLabel = New System.Windows.Forms.RichTextBox
        Me.explanationLabel = New System.Windows.Forms.RichTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.revLabel = New System.Windows.Forms.Label
        CType(Me.PF40picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PF40picBox
        '
        Me.PF40picBox.AccessibleDescription = Nothing
        Me.PF40picBox.AccessibleName = Nothing
        resources.ApplyResources(Me.PF40picBox, "PF40picBox")
        Me.PF40picBox.BackgroundImage = Nothing
        Me.PF40picBox.Font = Nothing
        Me.PF40picBox.ImageLocation = Nothing
        Me.PF40picBox.Name = "PF40picBox"
        Me.PF40picBox.TabStop = False
        '
        'descriptionLabel
        '
        Me.descriptionLabel.AccessibleDescription = Nothing
        Me.descriptionLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.descriptionLabel, "descriptionLabel")
        Me.descriptionLabel.BackColor = System.Drawing.SystemColors.Control
        Me.descriptionLabel.BackgroundImage = Nothing
        Me.descriptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.descriptionLabel.Font = Nothing
        Me.descriptionLabel.Name = "descriptionLabel"
        Me.descriptionLabel.ReadOnly = True
        '
        'explanationLabel
        '
        Me.explanationLabel.AccessibleDescription = Nothing
        Me.explanationLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.explanationLabel, "explanationLabel")
        Me.explanationLabel.BackColor = System.Drawing.SystemColors.Control
        Me.explanationLabel.BackgroundImage = Nothing
        Me.explanationLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.explanationLabel.Font = Nothing
        Me.explanationLabel.Name = "explanationLabel"
        Me.explanationLabel.ReadOnly = True
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label2.Name = "Label2"
        '
        'revLabel
        '
        Me.revLabel.AccessibleDescription = Nothing
        Me.revLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.revLabel, "revLabel")
        Me.revLabel.Font = Nothing
        Me.revLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.revLabel.Name = "revLabel"
        '
        'PF40P_Welcome_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.revLabel)
        Me.Controls.Add(Me.explanationLabel)
        Me.Controls.Add(Me.descriptionLabel)
        Me.Controls.Add(Me.PF40picBox)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "PF40P_Welcome_Page"
        CType(Me.PF40picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
