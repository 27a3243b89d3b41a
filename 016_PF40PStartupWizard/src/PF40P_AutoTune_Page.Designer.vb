Partial Class PF40P_AutoTune_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_AutoTune_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.CautionText = New System.Windows.Forms.RichTextBox
        Me.infoLabel = New System.Windows.Forms.Label
        Me.testPanel = New System.Windows.Forms.Panel
        Me.StaticTuneButton = New System.Windows.Forms.Button
        Me.staticcompletedLabel = New System.Windows.Forms.Label
        Me.RotateTuneButton = New System.Windows.Forms.Button
        Me.rotatecompletedLabel = New System.Windows.Forms.Label
        Me.irvoltagedropLabel = New System.Windows.Forms.Label
        Me.irvoltagedropTextBox = New SylaTec.ParameterTextBox
        Me.irvoltagedropLabel2 = New System.Windows.Forms.Label
        Me.fluxcurrentrefLabel = New System.Windows.Forms.Label
        Me.fluxcurrentrefTextBox = New SylaTec.ParameterTextBox
        Me.fluxcurrentrefLabel2 = New System.Windows.Forms.Label
        Me.driveControl = New SylaTec.DriveControl
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.CautionText, "CautionText")
        Me.CautionText.ReadOnly = True
        Me.CautionText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CautionText.BackColor = System.Drawing.SystemColors.Control
        Me.CautionText.Name = "CautionText"
        resources.ApplyResources(Me.infoLabel, "infoLabel")
        Me.infoLabel.Name = "infoLabel"
        resources.ApplyResources(Me.testPanel, "testPanel")
        Me.testPanel.Name = "testPanel"
        resources.ApplyResources(Me.StaticTuneButton, "StaticTuneButton")
        Me.StaticTuneButton.Name = "StaticTuneButton"
        resources.ApplyResources(Me.staticcompletedLabel, "staticcompletedLabel")
        Me.staticcompletedLabel.Name = "staticcompletedLabel"
        resources.ApplyResources(Me.RotateTuneButton, "RotateTuneButton")
        Me.RotateTuneButton.Name = "RotateTuneButton"
        resources.ApplyResources(Me.rotatecompletedLabel, "rotatecompletedLabel")
        Me.rotatecompletedLabel.Name = "rotatecompletedLabel"
        resources.ApplyResources(Me.irvoltagedropLabel, "irvoltagedropLabel")
        Me.irvoltagedropLabel.Name = "irvoltagedropLabel"
        resources.ApplyResources(Me.irvoltagedropTextBox, "irvoltagedropTextBox")
        Me.irvoltagedropTextBox.ParameterNumber = 128
        Me.irvoltagedropTextBox.Name = "irvoltagedropTextBox"
        resources.ApplyResources(Me.irvoltagedropLabel2, "irvoltagedropLabel2")
        Me.irvoltagedropLabel2.Name = "irvoltagedropLabel2"
        resources.ApplyResources(Me.fluxcurrentrefLabel, "fluxcurrentrefLabel")
        Me.fluxcurrentrefLabel.Name = "fluxcurrentrefLabel"
        resources.ApplyResources(Me.fluxcurrentrefTextBox, "fluxcurrentrefTextBox")
        Me.fluxcurrentrefTextBox.ParameterNumber = 129
        Me.fluxcurrentrefTextBox.Name = "fluxcurrentrefTextBox"
        resources.ApplyResources(Me.fluxcurrentrefLabel2, "fluxcurrentrefLabel2")
        Me.fluxcurrentrefLabel2.Name = "fluxcurrentrefLabel2"
        resources.ApplyResources(Me.driveControl, "driveControl")
        Me.driveControl.Name = "driveControl"
        Me.testPanel.Controls.Add(Me.driveControl)
        Me.testPanel.Controls.Add(Me.fluxcurrentrefLabel2)
        Me.testPanel.Controls.Add(Me.fluxcurrentrefTextBox)
        Me.testPanel.Controls.Add(Me.fluxcurrentrefLabel)
        Me.testPanel.Controls.Add(Me.irvoltagedropLabel2)
        Me.testPanel.Controls.Add(Me.irvoltagedropTextBox)
        Me.testPanel.Controls.Add(Me.irvoltagedropLabel)
        Me.testPanel.Controls.Add(Me.rotatecompletedLabel)
        Me.testPanel.Controls.Add(Me.RotateTuneButton)
        Me.testPanel.Controls.Add(Me.staticcompletedLabel)
        Me.testPanel.Controls.Add(Me.StaticTuneButton)
        Me.Controls.Add(Me.testPanel)
        Me.Controls.Add(Me.infoLabel)
        Me.Controls.Add(Me.CautionText)
        Me.Controls.Add(Me.titleLabel)
        resources.ApplyResources(Me, "$this")
        Me.Name = Me.GetType().Name
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents CautionText As System.Windows.Forms.RichTextBox
    Protected WithEvents infoLabel As System.Windows.Forms.Label
    Protected WithEvents testPanel As System.Windows.Forms.Panel
    Protected WithEvents StaticTuneButton As System.Windows.Forms.Button
    Protected WithEvents staticcompletedLabel As System.Windows.Forms.Label
    Protected WithEvents RotateTuneButton As System.Windows.Forms.Button
    Protected WithEvents rotatecompletedLabel As System.Windows.Forms.Label
    Protected WithEvents irvoltagedropLabel As System.Windows.Forms.Label
    Protected WithEvents irvoltagedropTextBox As SylaTec.ParameterTextBox
    Protected WithEvents irvoltagedropLabel2 As System.Windows.Forms.Label
    Protected WithEvents fluxcurrentrefLabel As System.Windows.Forms.Label
    Protected WithEvents fluxcurrentrefTextBox As SylaTec.ParameterTextBox
    Protected WithEvents fluxcurrentrefLabel2 As System.Windows.Forms.Label
    Protected WithEvents driveControl As SylaTec.DriveControl
End Class
