Partial Class PF40P_DirectionTest_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_DirectionTest_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.offlineLabel = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CautionText = New System.Windows.Forms.RichTextBox
        Me.referenceLabel = New System.Windows.Forms.Label
        Me.referenceTextBox = New System.Windows.Forms.TextBox
        Me.referenceLabel2 = New System.Windows.Forms.Label
        Me.jogRefLabel = New System.Windows.Forms.Label
        Me.jogRefTextBox = New SylaTec.ParameterTextBox
        Me.jogRefLabel2 = New System.Windows.Forms.Label
        Me.startBtn = New System.Windows.Forms.Button
        Me.stopBtn = New System.Windows.Forms.Button
        Me.jogBtn = New System.Windows.Forms.Button
        Me.fdbckLabel = New System.Windows.Forms.Label
        Me.fdbckTextBox = New System.Windows.Forms.TextBox
        Me.statusLabel = New System.Windows.Forms.Label
        Me.statusTextBox = New System.Windows.Forms.TextBox
        Me.motorDirectionQuestionLabel = New System.Windows.Forms.Label
        Me.yesRadioButton = New System.Windows.Forms.RadioButton
        Me.noRadioButton = New System.Windows.Forms.RadioButton
        Me.driveControl = New SylaTec.DriveControl
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        resources.ApplyResources(Me.offlineLabel, "offlineLabel")
        Me.offlineLabel.Name = "offlineLabel"
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        resources.ApplyResources(Me.CautionText, "CautionText")
        Me.CautionText.ReadOnly = True
        Me.CautionText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CautionText.BackColor = System.Drawing.SystemColors.Control
        Me.CautionText.Name = "CautionText"
        resources.ApplyResources(Me.referenceLabel, "referenceLabel")
        Me.referenceLabel.Name = "referenceLabel"
        resources.ApplyResources(Me.referenceTextBox, "referenceTextBox")
        Me.referenceTextBox.Name = "referenceTextBox"
        resources.ApplyResources(Me.referenceLabel2, "referenceLabel2")
        Me.referenceLabel2.Name = "referenceLabel2"
        resources.ApplyResources(Me.jogRefLabel, "jogRefLabel")
        Me.jogRefLabel.Name = "jogRefLabel"
        resources.ApplyResources(Me.jogRefTextBox, "jogRefTextBox")
        Me.jogRefTextBox.ParameterNumber = 78
        Me.jogRefTextBox.Name = "jogRefTextBox"
        resources.ApplyResources(Me.jogRefLabel2, "jogRefLabel2")
        Me.jogRefLabel2.Name = "jogRefLabel2"
        resources.ApplyResources(Me.startBtn, "startBtn")
        Me.startBtn.Name = "startBtn"
        resources.ApplyResources(Me.stopBtn, "stopBtn")
        Me.stopBtn.Name = "stopBtn"
        resources.ApplyResources(Me.jogBtn, "jogBtn")
        Me.jogBtn.Name = "jogBtn"
        resources.ApplyResources(Me.fdbckLabel, "fdbckLabel")
        Me.fdbckLabel.Name = "fdbckLabel"
        resources.ApplyResources(Me.fdbckTextBox, "fdbckTextBox")
        Me.fdbckTextBox.Name = "fdbckTextBox"
        resources.ApplyResources(Me.statusLabel, "statusLabel")
        Me.statusLabel.Name = "statusLabel"
        resources.ApplyResources(Me.statusTextBox, "statusTextBox")
        Me.statusTextBox.Name = "statusTextBox"
        resources.ApplyResources(Me.motorDirectionQuestionLabel, "motorDirectionQuestionLabel")
        Me.motorDirectionQuestionLabel.Name = "motorDirectionQuestionLabel"
        resources.ApplyResources(Me.yesRadioButton, "yesRadioButton")
        Me.yesRadioButton.Name = "yesRadioButton"
        resources.ApplyResources(Me.noRadioButton, "noRadioButton")
        Me.noRadioButton.Name = "noRadioButton"
        resources.ApplyResources(Me.driveControl, "driveControl")
        Me.driveControl.Name = "driveControl"
        Me.TabPage2.Controls.Add(Me.driveControl)
        Me.TabPage2.Controls.Add(Me.noRadioButton)
        Me.TabPage2.Controls.Add(Me.yesRadioButton)
        Me.TabPage2.Controls.Add(Me.motorDirectionQuestionLabel)
        Me.TabPage2.Controls.Add(Me.statusTextBox)
        Me.TabPage2.Controls.Add(Me.statusLabel)
        Me.TabPage2.Controls.Add(Me.fdbckTextBox)
        Me.TabPage2.Controls.Add(Me.fdbckLabel)
        Me.TabPage2.Controls.Add(Me.jogBtn)
        Me.TabPage2.Controls.Add(Me.stopBtn)
        Me.TabPage2.Controls.Add(Me.startBtn)
        Me.TabPage2.Controls.Add(Me.jogRefLabel2)
        Me.TabPage2.Controls.Add(Me.jogRefTextBox)
        Me.TabPage2.Controls.Add(Me.jogRefLabel)
        Me.TabPage2.Controls.Add(Me.referenceLabel2)
        Me.TabPage2.Controls.Add(Me.referenceTextBox)
        Me.TabPage2.Controls.Add(Me.referenceLabel)
        Me.TabPage2.Controls.Add(Me.CautionText)
        Me.TabPage1.Controls.Add(Me.offlineLabel)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.titleLabel)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me, "$this")
        Me.Name = "PF40P_DirectionTest_Page"
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents TabControl1 As System.Windows.Forms.TabControl
    Protected WithEvents TabPage1 As System.Windows.Forms.TabPage
    Protected WithEvents offlineLabel As System.Windows.Forms.Label
    Protected WithEvents TabPage2 As System.Windows.Forms.TabPage
    Protected WithEvents CautionText As System.Windows.Forms.RichTextBox
    Protected WithEvents referenceLabel As System.Windows.Forms.Label
    Protected WithEvents referenceTextBox As System.Windows.Forms.TextBox
    Protected WithEvents referenceLabel2 As System.Windows.Forms.Label
    Protected WithEvents jogRefLabel As System.Windows.Forms.Label
    Protected WithEvents jogRefTextBox As SylaTec.ParameterTextBox
    Protected WithEvents jogRefLabel2 As System.Windows.Forms.Label
    Protected WithEvents startBtn As System.Windows.Forms.Button
    Protected WithEvents stopBtn As System.Windows.Forms.Button
    Protected WithEvents jogBtn As System.Windows.Forms.Button
    Protected WithEvents fdbckLabel As System.Windows.Forms.Label
    Protected WithEvents fdbckTextBox As System.Windows.Forms.TextBox
    Protected WithEvents statusLabel As System.Windows.Forms.Label
    Protected WithEvents statusTextBox As System.Windows.Forms.TextBox
    Protected WithEvents motorDirectionQuestionLabel As System.Windows.Forms.Label
    Protected WithEvents yesRadioButton As System.Windows.Forms.RadioButton
    Protected WithEvents noRadioButton As System.Windows.Forms.RadioButton
    Protected WithEvents driveControl As SylaTec.DriveControl
End Class
