Partial Public Class PF4_DigitalIn_Page
    Inherits SylaTec.WizardPage

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents startLabel As System.Windows.Forms.Label
    Protected WithEvents stopLabel As System.Windows.Forms.Label
    Protected WithEvents directionLabel As System.Windows.Forms.Label
    Protected WithEvents digin1Label As System.Windows.Forms.Label
    Protected WithEvents digin2Label As System.Windows.Forms.Label
    Protected WithEvents digin1ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digin2ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents Label12 As System.Windows.Forms.Label
    Protected WithEvents line1 As System.Windows.Forms.PictureBox
    Protected WithEvents line2 As System.Windows.Forms.PictureBox
    Protected WithEvents line3 As System.Windows.Forms.PictureBox
    Protected WithEvents line4 As System.Windows.Forms.PictureBox
    Protected WithEvents line5 As System.Windows.Forms.PictureBox
    Protected WithEvents line6 As System.Windows.Forms.PictureBox
    Protected WithEvents TerminalBlock As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents preset0TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset0Label As System.Windows.Forms.Label
    Friend WithEvents preset0Label2 As System.Windows.Forms.Label
    Friend WithEvents preset1Label2 As System.Windows.Forms.Label
    Friend WithEvents preset1Label As System.Windows.Forms.Label
    Friend WithEvents preset1TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset2Label2 As System.Windows.Forms.Label
    Friend WithEvents preset2Label As System.Windows.Forms.Label
    Friend WithEvents preset2TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset3Label2 As System.Windows.Forms.Label
    Friend WithEvents preset3Label As System.Windows.Forms.Label
    Friend WithEvents preset3TextBox As SylaTec.ParameterTextBox
    Protected WithEvents diginnum1 As System.Windows.Forms.Label
    Protected WithEvents diginnum2 As System.Windows.Forms.Label
    Protected WithEvents diginnum3 As System.Windows.Forms.Label
    Protected WithEvents diginnum4 As System.Windows.Forms.Label
    Protected WithEvents diginnum5 As System.Windows.Forms.Label
    Protected WithEvents diginnum6 As System.Windows.Forms.Label
    Friend WithEvents DigIn1Indicator As System.Windows.Forms.PictureBox
    Protected WithEvents stopComboBox As SylaTec.ParameterComboBox
    Protected WithEvents startComboBox As SylaTec.ParameterComboBox
    Friend WithEvents DigIn2Indicator As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF4_DigitalIn_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.startLabel = New System.Windows.Forms.Label
        Me.stopLabel = New System.Windows.Forms.Label
        Me.directionLabel = New System.Windows.Forms.Label
        Me.digin1Label = New System.Windows.Forms.Label
        Me.digin2Label = New System.Windows.Forms.Label
        Me.digin1ComboBox = New SylaTec.ParameterComboBox
        Me.digin2ComboBox = New SylaTec.ParameterComboBox
        Me.TerminalBlock = New System.Windows.Forms.PictureBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.line1 = New System.Windows.Forms.PictureBox
        Me.diginnum1 = New System.Windows.Forms.Label
        Me.line2 = New System.Windows.Forms.PictureBox
        Me.diginnum2 = New System.Windows.Forms.Label
        Me.line3 = New System.Windows.Forms.PictureBox
        Me.diginnum3 = New System.Windows.Forms.Label
        Me.line4 = New System.Windows.Forms.PictureBox
        Me.diginnum4 = New System.Windows.Forms.Label
        Me.line5 = New System.Windows.Forms.PictureBox
        Me.diginnum5 = New System.Windows.Forms.Label
        Me.line6 = New System.Windows.Forms.PictureBox
        Me.diginnum6 = New System.Windows.Forms.Label
        Me.preset0TextBox = New SylaTec.ParameterTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.preset0Label = New System.Windows.Forms.Label
        Me.preset0Label2 = New System.Windows.Forms.Label
        Me.preset1Label2 = New System.Windows.Forms.Label
        Me.preset1Label = New System.Windows.Forms.Label
        Me.preset1TextBox = New SylaTec.ParameterTextBox
        Me.preset2Label2 = New System.Windows.Forms.Label
        Me.preset2Label = New System.Windows.Forms.Label
        Me.preset2TextBox = New SylaTec.ParameterTextBox
        Me.preset3Label2 = New System.Windows.Forms.Label
        Me.preset3Label = New System.Windows.Forms.Label
        Me.preset3TextBox = New SylaTec.ParameterTextBox
        Me.DigIn1Indicator = New System.Windows.Forms.PictureBox
        Me.DigIn2Indicator = New System.Windows.Forms.PictureBox
        Me.stopComboBox = New SylaTec.ParameterComboBox
        Me.startComboBox = New SylaTec.ParameterComboBox
        CType(Me.TerminalBlock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn1Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn2Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'startLabel
        '
        resources.ApplyResources(Me.startLabel, "startLabel")
        Me.startLabel.Name = "startLabel"
        '
        'stopLabel
        '
        resources.ApplyResources(Me.stopLabel, "stopLabel")
        Me.stopLabel.Name = "stopLabel"
        '
        'directionLabel
        '
        resources.ApplyResources(Me.directionLabel, "directionLabel")
        Me.directionLabel.Name = "directionLabel"
        '
        'digin1Label
        '
        resources.ApplyResources(Me.digin1Label, "digin1Label")
        Me.digin1Label.Name = "digin1Label"
        '
        'digin2Label
        '
        resources.ApplyResources(Me.digin2Label, "digin2Label")
        Me.digin2Label.Name = "digin2Label"
        '
        'digin1ComboBox
        '
        resources.ApplyResources(Me.digin1ComboBox, "digin1ComboBox")
        Me.digin1ComboBox.AllowReserved = False
        Me.digin1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin1ComboBox.HideReserved = True
        Me.digin1ComboBox.KeepFocusWhenInvalid = False
        Me.digin1ComboBox.Name = "digin1ComboBox"
        Me.digin1ComboBox.ParameterID = New ParameterID(0, 51, CType(1, ParameterType))
        Me.digin1ComboBox.ParameterNumber = 51
        Me.digin1ComboBox.PortNumber = 0
        Me.digin1ComboBox.SelectedEnum = -1
        '
        'digin2ComboBox
        '
        resources.ApplyResources(Me.digin2ComboBox, "digin2ComboBox")
        Me.digin2ComboBox.AllowReserved = False
        Me.digin2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin2ComboBox.HideReserved = True
        Me.digin2ComboBox.KeepFocusWhenInvalid = False
        Me.digin2ComboBox.Name = "digin2ComboBox"
        Me.digin2ComboBox.ParameterID = New ParameterID(0, 52, CType(1, ParameterType))
        Me.digin2ComboBox.ParameterNumber = 52
        Me.digin2ComboBox.PortNumber = 0
        Me.digin2ComboBox.SelectedEnum = -1
        '
        'TerminalBlock
        '
        resources.ApplyResources(Me.TerminalBlock, "TerminalBlock")
        Me.TerminalBlock.Name = "TerminalBlock"
        Me.TerminalBlock.TabStop = False
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'line1
        '
        resources.ApplyResources(Me.line1, "line1")
        Me.line1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line1.Name = "line1"
        Me.line1.TabStop = False
        '
        'diginnum1
        '
        resources.ApplyResources(Me.diginnum1, "diginnum1")
        Me.diginnum1.Name = "diginnum1"
        '
        'line2
        '
        resources.ApplyResources(Me.line2, "line2")
        Me.line2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line2.Name = "line2"
        Me.line2.TabStop = False
        '
        'diginnum2
        '
        resources.ApplyResources(Me.diginnum2, "diginnum2")
        Me.diginnum2.Name = "diginnum2"
        '
        'line3
        '
        resources.ApplyResources(Me.line3, "line3")
        Me.line3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line3.Name = "line3"
        Me.line3.TabStop = False
        '
        'diginnum3
        '
        resources.ApplyResources(Me.diginnum3, "diginnum3")
        Me.diginnum3.Name = "diginnum3"
        '
        'line4
        '
        resources.ApplyResources(Me.line4, "line4")
        Me.line4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line4.Name = "line4"
        Me.line4.TabStop = False
        '
        'diginnum4
        '
        resources.ApplyResources(Me.diginnum4, "diginnum4")
        Me.diginnum4.Name = "diginnum4"
        '
        'line5
        '
        resources.ApplyResources(Me.line5, "line5")
        Me.line5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line5.Name = "line5"
        Me.line5.TabStop = False
        '
        'diginnum5
        '
        resources.ApplyResources(Me.diginnum5, "diginnum5")
        Me.diginnum5.Name = "diginnum5"
        '
        'line6
        '
        resources.ApplyResources(Me.line6, "line6")
        Me.line6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line6.Name = "line6"
        Me.line6.TabStop = False
        '
        'diginnum6
        '
        resources.ApplyResources(Me.diginnum6, "diginnum6")
        Me.diginnum6.Name = "diginnum6"
        '
        'preset0TextBox
        '
        resources.ApplyResources(Me.preset0TextBox, "preset0TextBox")
        Me.preset0TextBox.KeepFocusWhenInvalid = False
        Me.preset0TextBox.Name = "preset0TextBox"
        Me.preset0TextBox.OverrideParameterBounds = False
        Me.preset0TextBox.ParameterID = New ParameterID(0, 70, CType(1, ParameterType))
        Me.preset0TextBox.ParameterNumber = 70
        Me.preset0TextBox.PortNumber = 0
        Me.preset0TextBox.UserEngMaxValue = "0"
        Me.preset0TextBox.UserEngMinValue = "0"
        Me.preset0TextBox.UserInternalMaxValue = 0
        Me.preset0TextBox.UserInternalMinValue = 0
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'preset0Label
        '
        resources.ApplyResources(Me.preset0Label, "preset0Label")
        Me.preset0Label.Name = "preset0Label"
        '
        'preset0Label2
        '
        resources.ApplyResources(Me.preset0Label2, "preset0Label2")
        Me.preset0Label2.Name = "preset0Label2"
        '
        'preset1Label2
        '
        resources.ApplyResources(Me.preset1Label2, "preset1Label2")
        Me.preset1Label2.Name = "preset1Label2"
        '
        'preset1Label
        '
        resources.ApplyResources(Me.preset1Label, "preset1Label")
        Me.preset1Label.Name = "preset1Label"
        '
        'preset1TextBox
        '
        resources.ApplyResources(Me.preset1TextBox, "preset1TextBox")
        Me.preset1TextBox.KeepFocusWhenInvalid = False
        Me.preset1TextBox.Name = "preset1TextBox"
        Me.preset1TextBox.OverrideParameterBounds = False
        Me.preset1TextBox.ParameterID = New ParameterID(0, 71, CType(1, ParameterType))
        Me.preset1TextBox.ParameterNumber = 71
        Me.preset1TextBox.PortNumber = 0
        Me.preset1TextBox.UserEngMaxValue = "0"
        Me.preset1TextBox.UserEngMinValue = "0"
        Me.preset1TextBox.UserInternalMaxValue = 0
        Me.preset1TextBox.UserInternalMinValue = 0
        '
        'preset2Label2
        '
        resources.ApplyResources(Me.preset2Label2, "preset2Label2")
        Me.preset2Label2.Name = "preset2Label2"
        '
        'preset2Label
        '
        resources.ApplyResources(Me.preset2Label, "preset2Label")
        Me.preset2Label.Name = "preset2Label"
        '
        'preset2TextBox
        '
        resources.ApplyResources(Me.preset2TextBox, "preset2TextBox")
        Me.preset2TextBox.KeepFocusWhenInvalid = False
        Me.preset2TextBox.Name = "preset2TextBox"
        Me.preset2TextBox.OverrideParameterBounds = False
        Me.preset2TextBox.ParameterID = New ParameterID(0, 72, CType(1, ParameterType))
        Me.preset2TextBox.ParameterNumber = 72
        Me.preset2TextBox.PortNumber = 0
        Me.preset2TextBox.UserEngMaxValue = "0"
        Me.preset2TextBox.UserEngMinValue = "0"
        Me.preset2TextBox.UserInternalMaxValue = 0
        Me.preset2TextBox.UserInternalMinValue = 0
        '
        'preset3Label2
        '
        resources.ApplyResources(Me.preset3Label2, "preset3Label2")
        Me.preset3Label2.Name = "preset3Label2"
        '
        'preset3Label
        '
        resources.ApplyResources(Me.preset3Label, "preset3Label")
        Me.preset3Label.Name = "preset3Label"
        '
        'preset3TextBox
        '
        resources.ApplyResources(Me.preset3TextBox, "preset3TextBox")
        Me.preset3TextBox.KeepFocusWhenInvalid = False
        Me.preset3TextBox.Name = "preset3TextBox"
        Me.preset3TextBox.OverrideParameterBounds = False
        Me.preset3TextBox.ParameterID = New ParameterID(0, 73, CType(1, ParameterType))
        Me.preset3TextBox.ParameterNumber = 73
        Me.preset3TextBox.PortNumber = 0
        Me.preset3TextBox.UserEngMaxValue = "0"
        Me.preset3TextBox.UserEngMinValue = "0"
        Me.preset3TextBox.UserInternalMaxValue = 0
        Me.preset3TextBox.UserInternalMinValue = 0
        '
        'DigIn1Indicator
        '
        resources.ApplyResources(Me.DigIn1Indicator, "DigIn1Indicator")
        Me.DigIn1Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigIn1Indicator.Name = "DigIn1Indicator"
        Me.DigIn1Indicator.TabStop = False
        '
        'DigIn2Indicator
        '
        resources.ApplyResources(Me.DigIn2Indicator, "DigIn2Indicator")
        Me.DigIn2Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigIn2Indicator.Name = "DigIn2Indicator"
        Me.DigIn2Indicator.TabStop = False
        '
        'stopComboBox
        '
        resources.ApplyResources(Me.stopComboBox, "stopComboBox")
        Me.stopComboBox.AllowReserved = False
        Me.stopComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.stopComboBox.HideReserved = True
        Me.stopComboBox.KeepFocusWhenInvalid = False
        Me.stopComboBox.Name = "stopComboBox"
        Me.stopComboBox.ParameterID = New ParameterID(0, 37, CType(1, ParameterType))
        Me.stopComboBox.ParameterNumber = 37
        Me.stopComboBox.PortNumber = 0
        Me.stopComboBox.SelectedEnum = -1
        '
        'startComboBox
        '
        resources.ApplyResources(Me.startComboBox, "startComboBox")
        Me.startComboBox.AllowReserved = False
        Me.startComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.startComboBox.HideReserved = True
        Me.startComboBox.KeepFocusWhenInvalid = False
        Me.startComboBox.Name = "startComboBox"
        Me.startComboBox.ParameterID = New ParameterID(0, 36, CType(1, ParameterType))
        Me.startComboBox.ParameterNumber = 36
        Me.startComboBox.PortNumber = 0
        Me.startComboBox.SelectedEnum = -1
        '
        'PF4_DigitalIn_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.digin2ComboBox)
        Me.Controls.Add(Me.digin1ComboBox)
        Me.Controls.Add(Me.startComboBox)
        Me.Controls.Add(Me.startLabel)
        Me.Controls.Add(Me.stopComboBox)
        Me.Controls.Add(Me.stopLabel)
        Me.Controls.Add(Me.DigIn2Indicator)
        Me.Controls.Add(Me.DigIn1Indicator)
        Me.Controls.Add(Me.preset3Label2)
        Me.Controls.Add(Me.preset3Label)
        Me.Controls.Add(Me.preset3TextBox)
        Me.Controls.Add(Me.preset2Label2)
        Me.Controls.Add(Me.preset2Label)
        Me.Controls.Add(Me.preset2TextBox)
        Me.Controls.Add(Me.preset1Label2)
        Me.Controls.Add(Me.preset1Label)
        Me.Controls.Add(Me.preset1TextBox)
        Me.Controls.Add(Me.preset0Label2)
        Me.Controls.Add(Me.preset0Label)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.preset0TextBox)
        Me.Controls.Add(Me.line6)
        Me.Controls.Add(Me.line5)
        Me.Controls.Add(Me.line4)
        Me.Controls.Add(Me.line3)
        Me.Controls.Add(Me.line2)
        Me.Controls.Add(Me.line1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.digin2Label)
        Me.Controls.Add(Me.digin1Label)
        Me.Controls.Add(Me.directionLabel)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.diginnum6)
        Me.Controls.Add(Me.diginnum5)
        Me.Controls.Add(Me.diginnum4)
        Me.Controls.Add(Me.diginnum3)
        Me.Controls.Add(Me.diginnum2)
        Me.Controls.Add(Me.diginnum1)
        Me.Controls.Add(Me.TerminalBlock)
        Me.Name = "PF4_DigitalIn_Page"
        CType(Me.TerminalBlock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn1Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn2Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
