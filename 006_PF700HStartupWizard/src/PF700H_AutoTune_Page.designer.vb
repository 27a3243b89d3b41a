<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF700H_AutoTune_Page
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700H_AutoTune_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.testPanel = New System.Windows.Forms.Panel
        Me.infoLabel = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rotatecompletedPicture = New System.Windows.Forms.PictureBox
        Me.rotatecompletedLabel = New System.Windows.Forms.Label
        Me.checkPanel = New System.Windows.Forms.Panel
        Me.staticcompletedPicture = New System.Windows.Forms.PictureBox
        Me.staticcompletedLabel = New System.Windows.Forms.Label
        Me.StaticTuneButton = New System.Windows.Forms.Button
        Me.RotateTuneButton = New System.Windows.Forms.Button
        Me.calculatePanel = New System.Windows.Forms.Panel
        Me.fluxcurrentrefLabel2 = New System.Windows.Forms.Label
        Me.fluxcurrentrefLabel = New System.Windows.Forms.Label
        Me.irvoltagedropLabel = New System.Windows.Forms.Label
        Me.fluxcurrentrefTextBox = New SylaTec.ParameterTextBox
        Me.irvoltagedropTextBox = New SylaTec.ParameterTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.irvoltagedropLabel2 = New System.Windows.Forms.Label
        Me.faultPanel = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.driveControl = New SylaTec.DriveControl
        Me.CautionText = New System.Windows.Forms.RichTextBox
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.testPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.rotatecompletedPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.checkPanel.SuspendLayout()
        CType(Me.staticcompletedPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.calculatePanel.SuspendLayout()
        Me.faultPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        Me.titleLabel.AccessibleDescription = Nothing
        Me.titleLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'testPanel
        '
        Me.testPanel.AccessibleDescription = Nothing
        Me.testPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.testPanel, "testPanel")
        Me.testPanel.BackgroundImage = Nothing
        Me.testPanel.Controls.Add(Me.infoLabel)
        Me.testPanel.Controls.Add(Me.Panel1)
        Me.testPanel.Controls.Add(Me.checkPanel)
        Me.testPanel.Controls.Add(Me.StaticTuneButton)
        Me.testPanel.Controls.Add(Me.RotateTuneButton)
        Me.testPanel.Controls.Add(Me.Label1)
        Me.testPanel.Font = Nothing
        Me.testPanel.Name = "testPanel"
        '
        'infoLabel
        '
        Me.infoLabel.AccessibleDescription = Nothing
        Me.infoLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.infoLabel, "infoLabel")
        Me.infoLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.infoLabel.Name = "infoLabel"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.rotatecompletedPicture)
        Me.Panel1.Controls.Add(Me.rotatecompletedLabel)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'rotatecompletedPicture
        '
        Me.rotatecompletedPicture.AccessibleDescription = Nothing
        Me.rotatecompletedPicture.AccessibleName = Nothing
        resources.ApplyResources(Me.rotatecompletedPicture, "rotatecompletedPicture")
        Me.rotatecompletedPicture.BackgroundImage = Nothing
        Me.rotatecompletedPicture.Font = Nothing
        Me.rotatecompletedPicture.ImageLocation = Nothing
        Me.rotatecompletedPicture.Name = "rotatecompletedPicture"
        Me.rotatecompletedPicture.TabStop = False
        '
        'rotatecompletedLabel
        '
        Me.rotatecompletedLabel.AccessibleDescription = Nothing
        Me.rotatecompletedLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.rotatecompletedLabel, "rotatecompletedLabel")
        Me.rotatecompletedLabel.Font = Nothing
        Me.rotatecompletedLabel.Name = "rotatecompletedLabel"
        '
        'checkPanel
        '
        Me.checkPanel.AccessibleDescription = Nothing
        Me.checkPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.checkPanel, "checkPanel")
        Me.checkPanel.BackgroundImage = Nothing
        Me.checkPanel.Controls.Add(Me.staticcompletedPicture)
        Me.checkPanel.Controls.Add(Me.staticcompletedLabel)
        Me.checkPanel.Font = Nothing
        Me.checkPanel.Name = "checkPanel"
        '
        'staticcompletedPicture
        '
        Me.staticcompletedPicture.AccessibleDescription = Nothing
        Me.staticcompletedPicture.AccessibleName = Nothing
        resources.ApplyResources(Me.staticcompletedPicture, "staticcompletedPicture")
        Me.staticcompletedPicture.BackgroundImage = Nothing
        Me.staticcompletedPicture.Font = Nothing
        Me.staticcompletedPicture.ImageLocation = Nothing
        Me.staticcompletedPicture.Name = "staticcompletedPicture"
        Me.staticcompletedPicture.TabStop = False
        '
        'staticcompletedLabel
        '
        Me.staticcompletedLabel.AccessibleDescription = Nothing
        Me.staticcompletedLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.staticcompletedLabel, "staticcompletedLabel")
        Me.staticcompletedLabel.Font = Nothing
        Me.staticcompletedLabel.Name = "staticcompletedLabel"
        '
        'StaticTuneButton
        '
        Me.StaticTuneButton.AccessibleDescription = Nothing
        Me.StaticTuneButton.AccessibleName = Nothing
        resources.ApplyResources(Me.StaticTuneButton, "StaticTuneButton")
        Me.StaticTuneButton.BackgroundImage = Nothing
        Me.StaticTuneButton.Font = Nothing
        Me.StaticTuneButton.Name = "StaticTuneButton"
        '
        'RotateTuneButton
        '
        Me.RotateTuneButton.AccessibleDescription = Nothing
        Me.RotateTuneButton.AccessibleName = Nothing
        resources.ApplyResources(Me.RotateTuneButton, "RotateTuneButton")
        Me.RotateTuneButton.BackgroundImage = Nothing
        Me.RotateTuneButton.Font = Nothing
        Me.RotateTuneButton.Name = "RotateTuneButton"
        '
        'calculatePanel
        '
        Me.calculatePanel.AccessibleDescription = Nothing
        Me.calculatePanel.AccessibleName = Nothing
        resources.ApplyResources(Me.calculatePanel, "calculatePanel")
        Me.calculatePanel.BackgroundImage = Nothing
        Me.calculatePanel.Controls.Add(Me.fluxcurrentrefLabel2)
        Me.calculatePanel.Controls.Add(Me.fluxcurrentrefLabel)
        Me.calculatePanel.Controls.Add(Me.irvoltagedropLabel)
        Me.calculatePanel.Controls.Add(Me.fluxcurrentrefTextBox)
        Me.calculatePanel.Controls.Add(Me.irvoltagedropTextBox)
        Me.calculatePanel.Controls.Add(Me.Label4)
        Me.calculatePanel.Controls.Add(Me.irvoltagedropLabel2)
        Me.calculatePanel.Controls.Add(Me.faultPanel)
        Me.calculatePanel.Font = Nothing
        Me.calculatePanel.Name = "calculatePanel"
        '
        'fluxcurrentrefLabel2
        '
        Me.fluxcurrentrefLabel2.AccessibleDescription = Nothing
        Me.fluxcurrentrefLabel2.AccessibleName = Nothing
        resources.ApplyResources(Me.fluxcurrentrefLabel2, "fluxcurrentrefLabel2")
        Me.fluxcurrentrefLabel2.Font = Nothing
        Me.fluxcurrentrefLabel2.Name = "fluxcurrentrefLabel2"
        '
        'fluxcurrentrefLabel
        '
        Me.fluxcurrentrefLabel.AccessibleDescription = Nothing
        Me.fluxcurrentrefLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.fluxcurrentrefLabel, "fluxcurrentrefLabel")
        Me.fluxcurrentrefLabel.Font = Nothing
        Me.fluxcurrentrefLabel.Name = "fluxcurrentrefLabel"
        '
        'irvoltagedropLabel
        '
        Me.irvoltagedropLabel.AccessibleDescription = Nothing
        Me.irvoltagedropLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.irvoltagedropLabel, "irvoltagedropLabel")
        Me.irvoltagedropLabel.Font = Nothing
        Me.irvoltagedropLabel.Name = "irvoltagedropLabel"
        '
        'fluxcurrentrefTextBox
        '
        Me.fluxcurrentrefTextBox.AccessibleDescription = Nothing
        Me.fluxcurrentrefTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.fluxcurrentrefTextBox, "fluxcurrentrefTextBox")
        Me.fluxcurrentrefTextBox.BackgroundImage = Nothing
        Me.fluxcurrentrefTextBox.Font = Nothing
        Me.fluxcurrentrefTextBox.KeepFocusWhenInvalid = False
        Me.fluxcurrentrefTextBox.Name = "fluxcurrentrefTextBox"
        Me.fluxcurrentrefTextBox.OverrideParameterBounds = False
        Me.fluxcurrentrefTextBox.ParameterNumber = 63
        Me.fluxcurrentrefTextBox.PortNumber = 0
        Me.fluxcurrentrefTextBox.UserEngMaxValue = "0"
        Me.fluxcurrentrefTextBox.UserEngMinValue = "0"
        Me.fluxcurrentrefTextBox.UserInternalMaxValue = 0
        Me.fluxcurrentrefTextBox.UserInternalMinValue = 0
        '
        'irvoltagedropTextBox
        '
        Me.irvoltagedropTextBox.AccessibleDescription = Nothing
        Me.irvoltagedropTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.irvoltagedropTextBox, "irvoltagedropTextBox")
        Me.irvoltagedropTextBox.BackgroundImage = Nothing
        Me.irvoltagedropTextBox.Font = Nothing
        Me.irvoltagedropTextBox.KeepFocusWhenInvalid = False
        Me.irvoltagedropTextBox.Name = "irvoltagedropTextBox"
        Me.irvoltagedropTextBox.OverrideParameterBounds = False
        Me.irvoltagedropTextBox.ParameterNumber = 62
        Me.irvoltagedropTextBox.PortNumber = 0
        Me.irvoltagedropTextBox.UserEngMaxValue = "0"
        Me.irvoltagedropTextBox.UserEngMinValue = "0"
        Me.irvoltagedropTextBox.UserInternalMaxValue = 0
        Me.irvoltagedropTextBox.UserInternalMinValue = 0
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'irvoltagedropLabel2
        '
        Me.irvoltagedropLabel2.AccessibleDescription = Nothing
        Me.irvoltagedropLabel2.AccessibleName = Nothing
        resources.ApplyResources(Me.irvoltagedropLabel2, "irvoltagedropLabel2")
        Me.irvoltagedropLabel2.Font = Nothing
        Me.irvoltagedropLabel2.Name = "irvoltagedropLabel2"
        '
        'faultPanel
        '
        Me.faultPanel.AccessibleDescription = Nothing
        Me.faultPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.faultPanel, "faultPanel")
        Me.faultPanel.BackgroundImage = Nothing
        Me.faultPanel.Controls.Add(Me.Label8)
        Me.faultPanel.Font = Nothing
        Me.faultPanel.Name = "faultPanel"
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = Nothing
        Me.Label8.AccessibleName = Nothing
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Font = Nothing
        Me.Label8.Name = "Label8"
        '
        'driveControl
        '
        Me.driveControl.AccessibleDescription = Nothing
        Me.driveControl.AccessibleName = Nothing
        resources.ApplyResources(Me.driveControl, "driveControl")
        Me.driveControl.BackColor = System.Drawing.SystemColors.ControlText
        Me.driveControl.BackgroundImage = Nothing
        Me.driveControl.DriveLogicCommand = 0
        Me.driveControl.Font = Nothing
        Me.driveControl.Name = "driveControl"
        '
        'CautionText
        '
        Me.CautionText.AccessibleDescription = Nothing
        Me.CautionText.AccessibleName = Nothing
        resources.ApplyResources(Me.CautionText, "CautionText")
        Me.CautionText.BackColor = System.Drawing.SystemColors.Control
        Me.CautionText.BackgroundImage = Nothing
        Me.CautionText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CautionText.Font = Nothing
        Me.CautionText.Name = "CautionText"
        Me.CautionText.ReadOnly = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.AccessibleDescription = Nothing
        Me.RichTextBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox1.BackgroundImage = Nothing
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Font = Nothing
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Nothing
        Me.Label6.Name = "Label6"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'PF700H_AutoTune_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.CautionText)
        Me.Controls.Add(Me.driveControl)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.calculatePanel)
        Me.Controls.Add(Me.testPanel)
        Me.Font = Nothing
        Me.Name = "PF700H_AutoTune_Page"
        Me.testPanel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.rotatecompletedPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.checkPanel.ResumeLayout(False)
        CType(Me.staticcompletedPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.calculatePanel.ResumeLayout(False)
        Me.calculatePanel.PerformLayout()
        Me.faultPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents Label1 As System.Windows.Forms.Label
    Protected WithEvents testPanel As System.Windows.Forms.Panel
    Protected WithEvents checkPanel As System.Windows.Forms.Panel
    Protected WithEvents Panel1 As System.Windows.Forms.Panel
    Protected WithEvents rotatecompletedLabel As System.Windows.Forms.Label
    Protected WithEvents staticcompletedLabel As System.Windows.Forms.Label
    Protected WithEvents StaticTuneButton As System.Windows.Forms.Button
    Protected WithEvents RotateTuneButton As System.Windows.Forms.Button
    Protected WithEvents calculatePanel As System.Windows.Forms.Panel
    Protected WithEvents Label4 As System.Windows.Forms.Label
    Protected WithEvents irvoltagedropTextBox As SylaTec.ParameterTextBox
    Protected WithEvents fluxcurrentrefTextBox As SylaTec.ParameterTextBox
    Protected WithEvents Label8 As System.Windows.Forms.Label
    Protected WithEvents faultPanel As System.Windows.Forms.Panel
    Protected WithEvents fluxcurrentrefLabel As System.Windows.Forms.Label
    Protected WithEvents irvoltagedropLabel As System.Windows.Forms.Label
    Protected WithEvents irvoltagedropLabel2 As System.Windows.Forms.Label
    Protected WithEvents fluxcurrentrefLabel2 As System.Windows.Forms.Label
    Protected WithEvents driveControl As SylaTec.DriveControl
    Friend WithEvents infoLabel As System.Windows.Forms.Label
    Protected WithEvents CautionText As System.Windows.Forms.RichTextBox
    Protected WithEvents Label6 As System.Windows.Forms.Label
    Protected WithEvents Label2 As System.Windows.Forms.Label
    Protected WithEvents rotatecompletedPicture As System.Windows.Forms.PictureBox
    Protected WithEvents staticcompletedPicture As System.Windows.Forms.PictureBox
    Protected WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
End Class
