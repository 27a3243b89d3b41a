<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MSR57_Welcome_Page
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents descriptionLabel As System.Windows.Forms.RichTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MSR57picBox As System.Windows.Forms.PictureBox
    Friend WithEvents revLabel As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MSR57_Welcome_Page))
            Me.Label1 = New System.Windows.Forms.Label()
            Me.descriptionLabel = New System.Windows.Forms.RichTextBox()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.revLabel = New System.Windows.Forms.Label()
            Me.MSR57picBox = New System.Windows.Forms.PictureBox()
            CType(Me.MSR57picBox, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'Label1
            '
            Me.Label1.AccessibleDescription = Nothing
            Me.Label1.AccessibleName = Nothing
            resources.ApplyResources(Me.Label1, "Label1")
            Me.Label1.Name = "Label1"
            '
            'descriptionLabel
            '
            Me.descriptionLabel.AccessibleDescription = Nothing
            Me.descriptionLabel.AccessibleName = Nothing
            resources.ApplyResources(Me.descriptionLabel, "descriptionLabel")
            Me.descriptionLabel.BackColor = System.Drawing.SystemColors.Control
            Me.descriptionLabel.BackgroundImage = Nothing
            Me.descriptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.descriptionLabel.Name = "descriptionLabel"
            Me.descriptionLabel.ReadOnly = True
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
            'MSR57picBox
            '
            Me.MSR57picBox.AccessibleDescription = Nothing
            Me.MSR57picBox.AccessibleName = Nothing
            resources.ApplyResources(Me.MSR57picBox, "MSR57picBox")
            Me.MSR57picBox.BackgroundImage = Nothing
            Me.MSR57picBox.Font = Nothing
            Me.MSR57picBox.ImageLocation = Nothing
            Me.MSR57picBox.Name = "MSR57picBox"
            Me.MSR57picBox.TabStop = False
            '
            'MSR57_Welcome_Page
            '
            Me.AccessibleDescription = Nothing
            Me.AccessibleName = Nothing
            resources.ApplyResources(Me, "$this")
            Me.BackgroundImage = Nothing
            Me.Controls.Add(Me.Label2)
            Me.Controls.Add(Me.revLabel)
            Me.Controls.Add(Me.descriptionLabel)
            Me.Controls.Add(Me.MSR57picBox)
            Me.Controls.Add(Me.Label1)
            Me.Font = Nothing
            Me.Name = "MSR57_Welcome_Page"
            CType(Me.MSR57picBox, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

    End Sub
End Class
