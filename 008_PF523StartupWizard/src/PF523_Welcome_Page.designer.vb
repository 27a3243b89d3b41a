<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF523_Welcome_Page
    Inherits SylaTec.WizardPage

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF523_Welcome_Page))
        Me.Label2 = New System.Windows.Forms.Label
        Me.revLabel = New System.Windows.Forms.Label
        Me.explanationLabel = New System.Windows.Forms.RichTextBox
        Me.descriptionLabel = New System.Windows.Forms.RichTextBox
        Me.PF523picBox = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.PF523picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'PF523picBox
        '
        Me.PF523picBox.AccessibleDescription = Nothing
        Me.PF523picBox.AccessibleName = Nothing
        resources.ApplyResources(Me.PF523picBox, "PF523picBox")
        Me.PF523picBox.BackgroundImage = Nothing
        Me.PF523picBox.Font = Nothing
        Me.PF523picBox.ImageLocation = Nothing
        Me.PF523picBox.Name = "PF523picBox"
        Me.PF523picBox.TabStop = False
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PF523_Welcome_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.revLabel)
        Me.Controls.Add(Me.explanationLabel)
        Me.Controls.Add(Me.descriptionLabel)
        Me.Controls.Add(Me.PF523picBox)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "PF523_Welcome_Page"
        CType(Me.PF523picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents revLabel As System.Windows.Forms.Label
    Friend WithEvents explanationLabel As System.Windows.Forms.RichTextBox
    Friend WithEvents descriptionLabel As System.Windows.Forms.RichTextBox
    Friend WithEvents PF523picBox As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
