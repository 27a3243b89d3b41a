<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF525_DirectionTest_Page
    Inherits SylaTec.WizardPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF525_DirectionTest_Page))
        Me.Label1 = New System.Windows.Forms.Label
        Me.speedReferenceComboBox = New SylaTec.ParameterComboBox
        Me.motorcontrolLabel = New System.Windows.Forms.Label
        Me.MotorDataTextBox = New System.Windows.Forms.RichTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CautionText = New System.Windows.Forms.RichTextBox
        Me.explanationLabel = New System.Windows.Forms.RichTextBox
        Me.titleLabel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.controlPanel = New System.Windows.Forms.Panel
        Me.statusTextBox = New System.Windows.Forms.TextBox
        Me.jogReferenceLabel = New System.Windows.Forms.Label
        Me.driveControl = New SylaTec.DriveControl
        Me.jogBtn = New System.Windows.Forms.Button
        Me.completedPicture = New System.Windows.Forms.PictureBox
        Me.completedLabel = New System.Windows.Forms.Label
        Me.jogReferenceUnitsLabel = New System.Windows.Forms.Label
        Me.motorDirectionQuestionLabel = New System.Windows.Forms.Label
        Me.yesRadioButton = New System.Windows.Forms.RadioButton
        Me.noRadioButton = New System.Windows.Forms.RadioButton
        Me.jogRefTextBox = New SylaTec.ParameterTextBox
        Me.fdbckTextBox = New System.Windows.Forms.TextBox
        Me.startBtn = New System.Windows.Forms.Button
        Me.stopBtn = New System.Windows.Forms.Button
        Me.referenceTextBox = New System.Windows.Forms.TextBox
        Me.referenceLabel = New System.Windows.Forms.Label
        Me.referenceUnitsLabel = New System.Windows.Forms.Label
        Me.offlineLabel = New System.Windows.Forms.Label
        Me.encoderCount = New System.Windows.Forms.Label
        Me.encoderCountLabel = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Offline = New System.Windows.Forms.TabPage
        Me.Online = New System.Windows.Forms.TabPage
        Me.controlPanel.SuspendLayout()
        CType(Me.completedPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.Offline.SuspendLayout()
        Me.Online.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'speedReferenceComboBox
        '
        resources.ApplyResources(Me.speedReferenceComboBox, "speedReferenceComboBox")
        Me.speedReferenceComboBox.AllowReserved = False
        Me.speedReferenceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.speedReferenceComboBox.HideReserved = True
        Me.speedReferenceComboBox.KeepFocusWhenInvalid = False
        Me.speedReferenceComboBox.Name = "speedReferenceComboBox"
        Me.speedReferenceComboBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), CType(47, Short), ParameterType.RealParameter)
        Me.speedReferenceComboBox.ParameterNumber = CType(47, Short)
        Me.speedReferenceComboBox.PortNumber = CType(0, Short)
        Me.speedReferenceComboBox.SelectedEnum = -1
        '
        'motorcontrolLabel
        '
        resources.ApplyResources(Me.motorcontrolLabel, "motorcontrolLabel")
        Me.motorcontrolLabel.Name = "motorcontrolLabel"
        '
        'MotorDataTextBox
        '
        resources.ApplyResources(Me.MotorDataTextBox, "MotorDataTextBox")
        Me.MotorDataTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.MotorDataTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.MotorDataTextBox.Name = "MotorDataTextBox"
        Me.MotorDataTextBox.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'CautionText
        '
        resources.ApplyResources(Me.CautionText, "CautionText")
        Me.CautionText.BackColor = System.Drawing.SystemColors.Control
        Me.CautionText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CautionText.Name = "CautionText"
        Me.CautionText.ReadOnly = True
        '
        'explanationLabel
        '
        resources.ApplyResources(Me.explanationLabel, "explanationLabel")
        Me.explanationLabel.BackColor = System.Drawing.SystemColors.Control
        Me.explanationLabel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.explanationLabel.Name = "explanationLabel"
        Me.explanationLabel.ReadOnly = True
        Me.explanationLabel.TabStop = False
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'controlPanel
        '
        resources.ApplyResources(Me.controlPanel, "controlPanel")
        Me.controlPanel.Controls.Add(Me.statusTextBox)
        Me.controlPanel.Controls.Add(Me.jogReferenceLabel)
        Me.controlPanel.Controls.Add(Me.driveControl)
        Me.controlPanel.Controls.Add(Me.jogBtn)
        Me.controlPanel.Controls.Add(Me.completedPicture)
        Me.controlPanel.Controls.Add(Me.completedLabel)
        Me.controlPanel.Controls.Add(Me.jogReferenceUnitsLabel)
        Me.controlPanel.Controls.Add(Me.motorDirectionQuestionLabel)
        Me.controlPanel.Controls.Add(Me.yesRadioButton)
        Me.controlPanel.Controls.Add(Me.noRadioButton)
        Me.controlPanel.Controls.Add(Me.jogRefTextBox)
        Me.controlPanel.Controls.Add(Me.fdbckTextBox)
        Me.controlPanel.Controls.Add(Me.startBtn)
        Me.controlPanel.Controls.Add(Me.stopBtn)
        Me.controlPanel.Controls.Add(Me.referenceTextBox)
        Me.controlPanel.Controls.Add(Me.referenceLabel)
        Me.controlPanel.Controls.Add(Me.referenceUnitsLabel)
        Me.controlPanel.Name = "controlPanel"
        '
        'statusTextBox
        '
        resources.ApplyResources(Me.statusTextBox, "statusTextBox")
        Me.statusTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.statusTextBox.Name = "statusTextBox"
        Me.statusTextBox.ReadOnly = True
        '
        'jogReferenceLabel
        '
        resources.ApplyResources(Me.jogReferenceLabel, "jogReferenceLabel")
        Me.jogReferenceLabel.Name = "jogReferenceLabel"
        '
        'driveControl
        '
        resources.ApplyResources(Me.driveControl, "driveControl")
        Me.driveControl.BackColor = System.Drawing.SystemColors.ControlText
        Me.driveControl.DriveLogicCommand = 0
        Me.driveControl.Name = "driveControl"
        '
        'jogBtn
        '
        resources.ApplyResources(Me.jogBtn, "jogBtn")
        Me.jogBtn.ForeColor = System.Drawing.SystemColors.Control
        Me.jogBtn.Name = "jogBtn"
        '
        'completedPicture
        '
        resources.ApplyResources(Me.completedPicture, "completedPicture")
        Me.completedPicture.Name = "completedPicture"
        Me.completedPicture.TabStop = False
        '
        'completedLabel
        '
        resources.ApplyResources(Me.completedLabel, "completedLabel")
        Me.completedLabel.Name = "completedLabel"
        '
        'jogReferenceUnitsLabel
        '
        resources.ApplyResources(Me.jogReferenceUnitsLabel, "jogReferenceUnitsLabel")
        Me.jogReferenceUnitsLabel.Name = "jogReferenceUnitsLabel"
        '
        'motorDirectionQuestionLabel
        '
        resources.ApplyResources(Me.motorDirectionQuestionLabel, "motorDirectionQuestionLabel")
        Me.motorDirectionQuestionLabel.Name = "motorDirectionQuestionLabel"
        '
        'yesRadioButton
        '
        resources.ApplyResources(Me.yesRadioButton, "yesRadioButton")
        Me.yesRadioButton.Name = "yesRadioButton"
        '
        'noRadioButton
        '
        resources.ApplyResources(Me.noRadioButton, "noRadioButton")
        Me.noRadioButton.Name = "noRadioButton"
        '
        'jogRefTextBox
        '
        resources.ApplyResources(Me.jogRefTextBox, "jogRefTextBox")
        Me.jogRefTextBox.KeepFocusWhenInvalid = False
        Me.jogRefTextBox.Name = "jogRefTextBox"
        Me.jogRefTextBox.OverrideParameterBounds = False
        Me.jogRefTextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), CType(431, Short), ParameterType.RealParameter)
        Me.jogRefTextBox.ParameterNumber = CType(431, Short)
        Me.jogRefTextBox.PortNumber = CType(0, Short)
        Me.jogRefTextBox.UserEngMaxValue = "0"
        Me.jogRefTextBox.UserEngMinValue = "0"
        Me.jogRefTextBox.UserInternalMaxValue = 0
        Me.jogRefTextBox.UserInternalMinValue = 0
        '
        'fdbckTextBox
        '
        resources.ApplyResources(Me.fdbckTextBox, "fdbckTextBox")
        Me.fdbckTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.fdbckTextBox.Name = "fdbckTextBox"
        Me.fdbckTextBox.ReadOnly = True
        '
        'startBtn
        '
        resources.ApplyResources(Me.startBtn, "startBtn")
        Me.startBtn.ForeColor = System.Drawing.SystemColors.Control
        Me.startBtn.Name = "startBtn"
        '
        'stopBtn
        '
        resources.ApplyResources(Me.stopBtn, "stopBtn")
        Me.stopBtn.ForeColor = System.Drawing.SystemColors.Control
        Me.stopBtn.Name = "stopBtn"
        '
        'referenceTextBox
        '
        resources.ApplyResources(Me.referenceTextBox, "referenceTextBox")
        Me.referenceTextBox.Name = "referenceTextBox"
        '
        'referenceLabel
        '
        resources.ApplyResources(Me.referenceLabel, "referenceLabel")
        Me.referenceLabel.Name = "referenceLabel"
        '
        'referenceUnitsLabel
        '
        resources.ApplyResources(Me.referenceUnitsLabel, "referenceUnitsLabel")
        Me.referenceUnitsLabel.Name = "referenceUnitsLabel"
        '
        'offlineLabel
        '
        resources.ApplyResources(Me.offlineLabel, "offlineLabel")
        Me.offlineLabel.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.offlineLabel.Name = "offlineLabel"
        '
        'encoderCount
        '
        resources.ApplyResources(Me.encoderCount, "encoderCount")
        Me.encoderCount.Name = "encoderCount"
        '
        'encoderCountLabel
        '
        resources.ApplyResources(Me.encoderCountLabel, "encoderCountLabel")
        Me.encoderCountLabel.Name = "encoderCountLabel"
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.Offline)
        Me.TabControl1.Controls.Add(Me.Online)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'Offline
        '
        resources.ApplyResources(Me.Offline, "Offline")
        Me.Offline.Controls.Add(Me.offlineLabel)
        Me.Offline.Name = "Offline"
        Me.Offline.UseVisualStyleBackColor = True
        '
        'Online
        '
        resources.ApplyResources(Me.Online, "Online")
        Me.Online.Controls.Add(Me.controlPanel)
        Me.Online.Name = "Online"
        Me.Online.UseVisualStyleBackColor = True
        '
        'PF525_DirectionTest_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.encoderCount)
        Me.Controls.Add(Me.encoderCountLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.speedReferenceComboBox)
        Me.Controls.Add(Me.motorcontrolLabel)
        Me.Controls.Add(Me.MotorDataTextBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CautionText)
        Me.Controls.Add(Me.explanationLabel)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.Label2)
        Me.Name = "PF525_DirectionTest_Page"
        Me.controlPanel.ResumeLayout(False)
        Me.controlPanel.PerformLayout()
        CType(Me.completedPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.Offline.ResumeLayout(False)
        Me.Online.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Protected WithEvents speedReferenceComboBox As SylaTec.ParameterComboBox
    Protected WithEvents motorcontrolLabel As System.Windows.Forms.Label
    Protected WithEvents MotorDataTextBox As System.Windows.Forms.RichTextBox
    Protected WithEvents Label3 As System.Windows.Forms.Label
    Protected WithEvents CautionText As System.Windows.Forms.RichTextBox
    Protected WithEvents explanationLabel As System.Windows.Forms.RichTextBox
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents controlPanel As System.Windows.Forms.Panel
    Friend WithEvents offlineLabel As System.Windows.Forms.Label
    Protected WithEvents statusTextBox As System.Windows.Forms.TextBox
    Protected WithEvents jogReferenceLabel As System.Windows.Forms.Label
    Protected WithEvents driveControl As SylaTec.DriveControl
    Protected WithEvents jogBtn As System.Windows.Forms.Button
    Protected WithEvents completedPicture As System.Windows.Forms.PictureBox
    Protected WithEvents completedLabel As System.Windows.Forms.Label
    Protected WithEvents jogReferenceUnitsLabel As System.Windows.Forms.Label
    Protected WithEvents motorDirectionQuestionLabel As System.Windows.Forms.Label
    Protected WithEvents yesRadioButton As System.Windows.Forms.RadioButton
    Protected WithEvents noRadioButton As System.Windows.Forms.RadioButton
    Protected WithEvents jogRefTextBox As SylaTec.ParameterTextBox
    Protected WithEvents fdbckTextBox As System.Windows.Forms.TextBox
    Protected WithEvents startBtn As System.Windows.Forms.Button
    Protected WithEvents stopBtn As System.Windows.Forms.Button
    Friend WithEvents referenceTextBox As System.Windows.Forms.TextBox
    Protected WithEvents referenceLabel As System.Windows.Forms.Label
    Protected WithEvents referenceUnitsLabel As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Offline As System.Windows.Forms.TabPage
    Friend WithEvents Online As System.Windows.Forms.TabPage
    Friend WithEvents encoderCount As System.Windows.Forms.Label
    Friend WithEvents encoderCountLabel As System.Windows.Forms.Label

End Class
