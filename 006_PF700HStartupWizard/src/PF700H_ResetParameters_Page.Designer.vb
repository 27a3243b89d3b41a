<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF700H_ResetParameters_Page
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700H_ResetParameters_Page))
        Me.titleLabel = New System.Windows.Forms.Label()
        Me.voltageclassComboBox = New System.Windows.Forms.ComboBox()
        Me.voltageclassLabel = New System.Windows.Forms.Label()
        Me.defaultsButton = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.checkPanel = New System.Windows.Forms.Panel()
        Me.completedLabel = New System.Windows.Forms.Label()
        Me.completedPicture = New System.Windows.Forms.PictureBox()
        Me.resetPanel = New System.Windows.Forms.Panel()
        Me.explanationLabel = New System.Windows.Forms.RichTextBox()
        Me.descriptionLabel = New System.Windows.Forms.RichTextBox()
        Me.offlinePanel = New System.Windows.Forms.Panel()
        Me.offlineLabel = New System.Windows.Forms.RichTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.checkPanel.SuspendLayout()
        CType(Me.completedPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.resetPanel.SuspendLayout()
        Me.offlinePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'voltageclassComboBox
        '
        resources.ApplyResources(Me.voltageclassComboBox, "voltageclassComboBox")
        Me.voltageclassComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.voltageclassComboBox.Name = "voltageclassComboBox"
        '
        'voltageclassLabel
        '
        resources.ApplyResources(Me.voltageclassLabel, "voltageclassLabel")
        Me.voltageclassLabel.Name = "voltageclassLabel"
        '
        'defaultsButton
        '
        resources.ApplyResources(Me.defaultsButton, "defaultsButton")
        Me.defaultsButton.Name = "defaultsButton"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'checkPanel
        '
        resources.ApplyResources(Me.checkPanel, "checkPanel")
        Me.checkPanel.Controls.Add(Me.completedLabel)
        Me.checkPanel.Controls.Add(Me.completedPicture)
        Me.checkPanel.Name = "checkPanel"
        '
        'completedLabel
        '
        resources.ApplyResources(Me.completedLabel, "completedLabel")
        Me.completedLabel.Name = "completedLabel"
        '
        'completedPicture
        '
        resources.ApplyResources(Me.completedPicture, "completedPicture")
        Me.completedPicture.Name = "completedPicture"
        Me.completedPicture.TabStop = False
        '
        'resetPanel
        '
        resources.ApplyResources(Me.resetPanel, "resetPanel")
        Me.resetPanel.Controls.Add(Me.explanationLabel)
        Me.resetPanel.Controls.Add(Me.descriptionLabel)
        Me.resetPanel.Controls.Add(Me.voltageclassLabel)
        Me.resetPanel.Controls.Add(Me.defaultsButton)
        Me.resetPanel.Controls.Add(Me.voltageclassComboBox)
        Me.resetPanel.Controls.Add(Me.checkPanel)
        Me.resetPanel.Controls.Add(Me.Label3)
        Me.resetPanel.Name = "resetPanel"
        '
        'explanationLabel
        '
        resources.ApplyResources(Me.explanationLabel, "explanationLabel")
        Me.explanationLabel.BackColor = System.Drawing.SystemColors.Control
        Me.explanationLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.explanationLabel.Name = "explanationLabel"
        Me.explanationLabel.ReadOnly = True
        '
        'descriptionLabel
        '
        resources.ApplyResources(Me.descriptionLabel, "descriptionLabel")
        Me.descriptionLabel.BackColor = System.Drawing.SystemColors.Control
        Me.descriptionLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.descriptionLabel.Name = "descriptionLabel"
        Me.descriptionLabel.ReadOnly = True
        '
        'offlinePanel
        '
        resources.ApplyResources(Me.offlinePanel, "offlinePanel")
        Me.offlinePanel.Controls.Add(Me.offlineLabel)
        Me.offlinePanel.Controls.Add(Me.Label2)
        Me.offlinePanel.Name = "offlinePanel"
        '
        'offlineLabel
        '
        resources.ApplyResources(Me.offlineLabel, "offlineLabel")
        Me.offlineLabel.BackColor = System.Drawing.SystemColors.Control
        Me.offlineLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.offlineLabel.Name = "offlineLabel"
        Me.offlineLabel.ReadOnly = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'PF700H_ResetParameters_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.resetPanel)
        Me.Controls.Add(Me.offlinePanel)
        Me.Name = "PF700H_ResetParameters_Page"
        Me.checkPanel.ResumeLayout(False)
        CType(Me.completedPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.resetPanel.ResumeLayout(False)
        Me.offlinePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents voltageclassComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents voltageclassLabel As System.Windows.Forms.Label
    Protected WithEvents defaultsButton As System.Windows.Forms.Button
    Protected WithEvents Label3 As System.Windows.Forms.Label
    Protected WithEvents checkPanel As System.Windows.Forms.Panel
    Protected WithEvents completedLabel As System.Windows.Forms.Label
    Protected WithEvents completedPicture As System.Windows.Forms.PictureBox
    Protected WithEvents offlinePanel As System.Windows.Forms.Panel
    Protected WithEvents resetPanel As System.Windows.Forms.Panel
    Protected WithEvents Label2 As System.Windows.Forms.Label
    Protected WithEvents descriptionLabel As System.Windows.Forms.RichTextBox
    Protected WithEvents explanationLabel As System.Windows.Forms.RichTextBox
    Protected WithEvents offlineLabel As System.Windows.Forms.RichTextBox
End Class
