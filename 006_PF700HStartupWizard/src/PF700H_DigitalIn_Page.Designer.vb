Partial Class PF700H_DigitalIn_Page
    Inherits SylaTec.WizardPage

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700H_DigitalIn_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.digin1Label = New System.Windows.Forms.Label
        Me.digin2Label = New System.Windows.Forms.Label
        Me.digin3Label = New System.Windows.Forms.Label
        Me.digin4Label = New System.Windows.Forms.Label
        Me.digin5Label = New System.Windows.Forms.Label
        Me.digin6Label = New System.Windows.Forms.Label
        Me.digin1ComboBox = New SylaTec.ParameterComboBox
        Me.digin2ComboBox = New SylaTec.ParameterComboBox
        Me.digin3ComboBox = New SylaTec.ParameterComboBox
        Me.digin4ComboBox = New SylaTec.ParameterComboBox
        Me.digin5ComboBox = New SylaTec.ParameterComboBox
        Me.digin6ComboBox = New SylaTec.ParameterComboBox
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
        Me.rev2wire = New System.Windows.Forms.Button
        Me.nonrev2wire = New System.Windows.Forms.Button
        Me.nonrev3wire = New System.Windows.Forms.Button
        Me.rev3wire = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.preset1TextBox = New SylaTec.ParameterTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.preset1Label = New System.Windows.Forms.Label
        Me.preset1Label2 = New System.Windows.Forms.Label
        Me.preset2Label2 = New System.Windows.Forms.Label
        Me.preset2Label = New System.Windows.Forms.Label
        Me.preset2TextBox = New SylaTec.ParameterTextBox
        Me.preset3Label2 = New System.Windows.Forms.Label
        Me.preset3Label = New System.Windows.Forms.Label
        Me.preset3TextBox = New SylaTec.ParameterTextBox
        Me.preset4Label2 = New System.Windows.Forms.Label
        Me.preset4Label = New System.Windows.Forms.Label
        Me.preset4TextBox = New SylaTec.ParameterTextBox
        Me.preset7Label2 = New System.Windows.Forms.Label
        Me.preset7Label = New System.Windows.Forms.Label
        Me.preset7TextBox = New SylaTec.ParameterTextBox
        Me.preset6Label2 = New System.Windows.Forms.Label
        Me.preset6Label = New System.Windows.Forms.Label
        Me.preset6TextBox = New SylaTec.ParameterTextBox
        Me.preset5Label2 = New System.Windows.Forms.Label
        Me.preset5Label = New System.Windows.Forms.Label
        Me.preset5TextBox = New SylaTec.ParameterTextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TerminalBlock = New System.Windows.Forms.PictureBox
        Me.DigIn6Indicator = New System.Windows.Forms.PictureBox
        Me.DigIn5Indicator = New System.Windows.Forms.PictureBox
        Me.DigIn4Indicator = New System.Windows.Forms.PictureBox
        Me.DigIn3Indicator = New System.Windows.Forms.PictureBox
        Me.DigIn2Indicator = New System.Windows.Forms.PictureBox
        Me.DigIn1Indicator = New System.Windows.Forms.PictureBox
        CType(Me.line1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.TerminalBlock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn6Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn5Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn4Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn3Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn2Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn1Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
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
        'digin3Label
        '
        resources.ApplyResources(Me.digin3Label, "digin3Label")
        Me.digin3Label.Name = "digin3Label"
        '
        'digin4Label
        '
        resources.ApplyResources(Me.digin4Label, "digin4Label")
        Me.digin4Label.Name = "digin4Label"
        '
        'digin5Label
        '
        resources.ApplyResources(Me.digin5Label, "digin5Label")
        Me.digin5Label.Name = "digin5Label"
        '
        'digin6Label
        '
        resources.ApplyResources(Me.digin6Label, "digin6Label")
        Me.digin6Label.Name = "digin6Label"
        '
        'digin1ComboBox
        '
        resources.ApplyResources(Me.digin1ComboBox, "digin1ComboBox")
        Me.digin1ComboBox.AllowReserved = False
        Me.digin1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin1ComboBox.HideReserved = True
        Me.digin1ComboBox.KeepFocusWhenInvalid = False
        Me.digin1ComboBox.Name = "digin1ComboBox"
        Me.digin1ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 361, ParameterType.RealParameter)
        Me.digin1ComboBox.ParameterNumber = 361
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
        Me.digin2ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 362, ParameterType.RealParameter)
        Me.digin2ComboBox.ParameterNumber = 362
        Me.digin2ComboBox.PortNumber = 0
        Me.digin2ComboBox.SelectedEnum = -1
        '
        'digin3ComboBox
        '
        resources.ApplyResources(Me.digin3ComboBox, "digin3ComboBox")
        Me.digin3ComboBox.AllowReserved = False
        Me.digin3ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin3ComboBox.HideReserved = True
        Me.digin3ComboBox.KeepFocusWhenInvalid = False
        Me.digin3ComboBox.Name = "digin3ComboBox"
        Me.digin3ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 363, ParameterType.RealParameter)
        Me.digin3ComboBox.ParameterNumber = 363
        Me.digin3ComboBox.PortNumber = 0
        Me.digin3ComboBox.SelectedEnum = -1
        '
        'digin4ComboBox
        '
        resources.ApplyResources(Me.digin4ComboBox, "digin4ComboBox")
        Me.digin4ComboBox.AllowReserved = False
        Me.digin4ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin4ComboBox.HideReserved = True
        Me.digin4ComboBox.KeepFocusWhenInvalid = False
        Me.digin4ComboBox.Name = "digin4ComboBox"
        Me.digin4ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 364, ParameterType.RealParameter)
        Me.digin4ComboBox.ParameterNumber = 364
        Me.digin4ComboBox.PortNumber = 0
        Me.digin4ComboBox.SelectedEnum = -1
        '
        'digin5ComboBox
        '
        resources.ApplyResources(Me.digin5ComboBox, "digin5ComboBox")
        Me.digin5ComboBox.AllowReserved = False
        Me.digin5ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin5ComboBox.HideReserved = True
        Me.digin5ComboBox.KeepFocusWhenInvalid = False
        Me.digin5ComboBox.Name = "digin5ComboBox"
        Me.digin5ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 365, ParameterType.RealParameter)
        Me.digin5ComboBox.ParameterNumber = 365
        Me.digin5ComboBox.PortNumber = 0
        Me.digin5ComboBox.SelectedEnum = -1
        '
        'digin6ComboBox
        '
        resources.ApplyResources(Me.digin6ComboBox, "digin6ComboBox")
        Me.digin6ComboBox.AllowReserved = False
        Me.digin6ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin6ComboBox.HideReserved = True
        Me.digin6ComboBox.KeepFocusWhenInvalid = False
        Me.digin6ComboBox.Name = "digin6ComboBox"
        Me.digin6ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 366, ParameterType.RealParameter)
        Me.digin6ComboBox.ParameterNumber = 366
        Me.digin6ComboBox.PortNumber = 0
        Me.digin6ComboBox.SelectedEnum = -1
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
        'rev2wire
        '
        resources.ApplyResources(Me.rev2wire, "rev2wire")
        Me.rev2wire.ForeColor = System.Drawing.SystemColors.Control
        Me.rev2wire.Name = "rev2wire"
        '
        'nonrev2wire
        '
        resources.ApplyResources(Me.nonrev2wire, "nonrev2wire")
        Me.nonrev2wire.ForeColor = System.Drawing.SystemColors.Control
        Me.nonrev2wire.Name = "nonrev2wire"
        '
        'nonrev3wire
        '
        resources.ApplyResources(Me.nonrev3wire, "nonrev3wire")
        Me.nonrev3wire.ForeColor = System.Drawing.SystemColors.Control
        Me.nonrev3wire.Name = "nonrev3wire"
        '
        'rev3wire
        '
        resources.ApplyResources(Me.rev3wire, "rev3wire")
        Me.rev3wire.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.rev3wire.ForeColor = System.Drawing.SystemColors.Control
        Me.rev3wire.Name = "rev3wire"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'preset1TextBox
        '
        resources.ApplyResources(Me.preset1TextBox, "preset1TextBox")
        Me.preset1TextBox.KeepFocusWhenInvalid = False
        Me.preset1TextBox.Name = "preset1TextBox"
        Me.preset1TextBox.OverrideParameterBounds = False
        Me.preset1TextBox.ParameterID = New ZenmeTro.ParameterID(0, 101, ParameterType.RealParameter)
        Me.preset1TextBox.ParameterNumber = 101
        Me.preset1TextBox.PortNumber = 0
        Me.preset1TextBox.UserEngMaxValue = "0"
        Me.preset1TextBox.UserEngMinValue = "0"
        Me.preset1TextBox.UserInternalMaxValue = 0
        Me.preset1TextBox.UserInternalMinValue = 0
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'preset1Label
        '
        resources.ApplyResources(Me.preset1Label, "preset1Label")
        Me.preset1Label.Name = "preset1Label"
        '
        'preset1Label2
        '
        resources.ApplyResources(Me.preset1Label2, "preset1Label2")
        Me.preset1Label2.Name = "preset1Label2"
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
        Me.preset2TextBox.ParameterID = New ZenmeTro.ParameterID(0, 102, ParameterType.RealParameter)
        Me.preset2TextBox.ParameterNumber = 102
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
        Me.preset3TextBox.ParameterID = New ZenmeTro.ParameterID(0, 103, ParameterType.RealParameter)
        Me.preset3TextBox.ParameterNumber = 103
        Me.preset3TextBox.PortNumber = 0
        Me.preset3TextBox.UserEngMaxValue = "0"
        Me.preset3TextBox.UserEngMinValue = "0"
        Me.preset3TextBox.UserInternalMaxValue = 0
        Me.preset3TextBox.UserInternalMinValue = 0
        '
        'preset4Label2
        '
        resources.ApplyResources(Me.preset4Label2, "preset4Label2")
        Me.preset4Label2.Name = "preset4Label2"
        '
        'preset4Label
        '
        resources.ApplyResources(Me.preset4Label, "preset4Label")
        Me.preset4Label.Name = "preset4Label"
        '
        'preset4TextBox
        '
        resources.ApplyResources(Me.preset4TextBox, "preset4TextBox")
        Me.preset4TextBox.KeepFocusWhenInvalid = False
        Me.preset4TextBox.Name = "preset4TextBox"
        Me.preset4TextBox.OverrideParameterBounds = False
        Me.preset4TextBox.ParameterID = New ZenmeTro.ParameterID(0, 104, ParameterType.RealParameter)
        Me.preset4TextBox.ParameterNumber = 104
        Me.preset4TextBox.PortNumber = 0
        Me.preset4TextBox.UserEngMaxValue = "0"
        Me.preset4TextBox.UserEngMinValue = "0"
        Me.preset4TextBox.UserInternalMaxValue = 0
        Me.preset4TextBox.UserInternalMinValue = 0
        '
        'preset7Label2
        '
        resources.ApplyResources(Me.preset7Label2, "preset7Label2")
        Me.preset7Label2.Name = "preset7Label2"
        '
        'preset7Label
        '
        resources.ApplyResources(Me.preset7Label, "preset7Label")
        Me.preset7Label.Name = "preset7Label"
        '
        'preset7TextBox
        '
        resources.ApplyResources(Me.preset7TextBox, "preset7TextBox")
        Me.preset7TextBox.KeepFocusWhenInvalid = False
        Me.preset7TextBox.Name = "preset7TextBox"
        Me.preset7TextBox.OverrideParameterBounds = False
        Me.preset7TextBox.ParameterID = New ZenmeTro.ParameterID(0, 107, ParameterType.RealParameter)
        Me.preset7TextBox.ParameterNumber = 107
        Me.preset7TextBox.PortNumber = 0
        Me.preset7TextBox.UserEngMaxValue = "0"
        Me.preset7TextBox.UserEngMinValue = "0"
        Me.preset7TextBox.UserInternalMaxValue = 0
        Me.preset7TextBox.UserInternalMinValue = 0
        '
        'preset6Label2
        '
        resources.ApplyResources(Me.preset6Label2, "preset6Label2")
        Me.preset6Label2.Name = "preset6Label2"
        '
        'preset6Label
        '
        resources.ApplyResources(Me.preset6Label, "preset6Label")
        Me.preset6Label.Name = "preset6Label"
        '
        'preset6TextBox
        '
        resources.ApplyResources(Me.preset6TextBox, "preset6TextBox")
        Me.preset6TextBox.KeepFocusWhenInvalid = False
        Me.preset6TextBox.Name = "preset6TextBox"
        Me.preset6TextBox.OverrideParameterBounds = False
        Me.preset6TextBox.ParameterID = New ZenmeTro.ParameterID(0, 106, ParameterType.RealParameter)
        Me.preset6TextBox.ParameterNumber = 106
        Me.preset6TextBox.PortNumber = 0
        Me.preset6TextBox.UserEngMaxValue = "0"
        Me.preset6TextBox.UserEngMinValue = "0"
        Me.preset6TextBox.UserInternalMaxValue = 0
        Me.preset6TextBox.UserInternalMinValue = 0
        '
        'preset5Label2
        '
        resources.ApplyResources(Me.preset5Label2, "preset5Label2")
        Me.preset5Label2.Name = "preset5Label2"
        '
        'preset5Label
        '
        resources.ApplyResources(Me.preset5Label, "preset5Label")
        Me.preset5Label.Name = "preset5Label"
        '
        'preset5TextBox
        '
        resources.ApplyResources(Me.preset5TextBox, "preset5TextBox")
        Me.preset5TextBox.KeepFocusWhenInvalid = False
        Me.preset5TextBox.Name = "preset5TextBox"
        Me.preset5TextBox.OverrideParameterBounds = False
        Me.preset5TextBox.ParameterID = New ZenmeTro.ParameterID(0, 105, ParameterType.RealParameter)
        Me.preset5TextBox.ParameterNumber = 105
        Me.preset5TextBox.PortNumber = 0
        Me.preset5TextBox.UserEngMaxValue = "0"
        Me.preset5TextBox.UserEngMinValue = "0"
        Me.preset5TextBox.UserInternalMaxValue = 0
        Me.preset5TextBox.UserInternalMinValue = 0
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'TerminalBlock
        '
        resources.ApplyResources(Me.TerminalBlock, "TerminalBlock")
        Me.TerminalBlock.Name = "TerminalBlock"
        Me.TerminalBlock.TabStop = False
        '
        'DigIn6Indicator
        '
        resources.ApplyResources(Me.DigIn6Indicator, "DigIn6Indicator")
        Me.DigIn6Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigIn6Indicator.Name = "DigIn6Indicator"
        Me.DigIn6Indicator.TabStop = False
        '
        'DigIn5Indicator
        '
        resources.ApplyResources(Me.DigIn5Indicator, "DigIn5Indicator")
        Me.DigIn5Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigIn5Indicator.Name = "DigIn5Indicator"
        Me.DigIn5Indicator.TabStop = False
        '
        'DigIn4Indicator
        '
        resources.ApplyResources(Me.DigIn4Indicator, "DigIn4Indicator")
        Me.DigIn4Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigIn4Indicator.Name = "DigIn4Indicator"
        Me.DigIn4Indicator.TabStop = False
        '
        'DigIn3Indicator
        '
        resources.ApplyResources(Me.DigIn3Indicator, "DigIn3Indicator")
        Me.DigIn3Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigIn3Indicator.Name = "DigIn3Indicator"
        Me.DigIn3Indicator.TabStop = False
        '
        'DigIn2Indicator
        '
        resources.ApplyResources(Me.DigIn2Indicator, "DigIn2Indicator")
        Me.DigIn2Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigIn2Indicator.Name = "DigIn2Indicator"
        Me.DigIn2Indicator.TabStop = False
        '
        'DigIn1Indicator
        '
        resources.ApplyResources(Me.DigIn1Indicator, "DigIn1Indicator")
        Me.DigIn1Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigIn1Indicator.Name = "DigIn1Indicator"
        Me.DigIn1Indicator.TabStop = False
        '
        'PF700H_DigitalIn_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.DigIn6Indicator)
        Me.Controls.Add(Me.DigIn5Indicator)
        Me.Controls.Add(Me.DigIn4Indicator)
        Me.Controls.Add(Me.DigIn3Indicator)
        Me.Controls.Add(Me.DigIn2Indicator)
        Me.Controls.Add(Me.DigIn1Indicator)
        Me.Controls.Add(Me.TerminalBlock)
        Me.Controls.Add(Me.preset7Label2)
        Me.Controls.Add(Me.preset7Label)
        Me.Controls.Add(Me.preset7TextBox)
        Me.Controls.Add(Me.preset6Label2)
        Me.Controls.Add(Me.preset6Label)
        Me.Controls.Add(Me.preset6TextBox)
        Me.Controls.Add(Me.preset5Label2)
        Me.Controls.Add(Me.preset5Label)
        Me.Controls.Add(Me.preset5TextBox)
        Me.Controls.Add(Me.preset4Label2)
        Me.Controls.Add(Me.preset4Label)
        Me.Controls.Add(Me.preset4TextBox)
        Me.Controls.Add(Me.preset3Label2)
        Me.Controls.Add(Me.preset3Label)
        Me.Controls.Add(Me.preset3TextBox)
        Me.Controls.Add(Me.preset2Label2)
        Me.Controls.Add(Me.preset2Label)
        Me.Controls.Add(Me.preset2TextBox)
        Me.Controls.Add(Me.preset1Label2)
        Me.Controls.Add(Me.preset1Label)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.preset1TextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rev3wire)
        Me.Controls.Add(Me.nonrev3wire)
        Me.Controls.Add(Me.nonrev2wire)
        Me.Controls.Add(Me.rev2wire)
        Me.Controls.Add(Me.line6)
        Me.Controls.Add(Me.line5)
        Me.Controls.Add(Me.line4)
        Me.Controls.Add(Me.line3)
        Me.Controls.Add(Me.line2)
        Me.Controls.Add(Me.line1)
        Me.Controls.Add(Me.digin6ComboBox)
        Me.Controls.Add(Me.digin5ComboBox)
        Me.Controls.Add(Me.digin4ComboBox)
        Me.Controls.Add(Me.digin3ComboBox)
        Me.Controls.Add(Me.digin2ComboBox)
        Me.Controls.Add(Me.digin1ComboBox)
        Me.Controls.Add(Me.digin6Label)
        Me.Controls.Add(Me.digin5Label)
        Me.Controls.Add(Me.digin4Label)
        Me.Controls.Add(Me.digin3Label)
        Me.Controls.Add(Me.digin2Label)
        Me.Controls.Add(Me.digin1Label)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.diginnum6)
        Me.Controls.Add(Me.diginnum5)
        Me.Controls.Add(Me.diginnum4)
        Me.Controls.Add(Me.diginnum3)
        Me.Controls.Add(Me.diginnum2)
        Me.Controls.Add(Me.diginnum1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Name = "PF700H_DigitalIn_Page"
        CType(Me.line1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.TerminalBlock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn6Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn5Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn4Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn3Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn2Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn1Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected WithEvents digin1Label As System.Windows.Forms.Label
    Protected WithEvents digin2Label As System.Windows.Forms.Label
    Protected WithEvents digin3Label As System.Windows.Forms.Label
    Protected WithEvents digin4Label As System.Windows.Forms.Label
    Protected WithEvents digin5Label As System.Windows.Forms.Label
    Protected WithEvents digin6Label As System.Windows.Forms.Label
    Protected WithEvents digin1ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digin2ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digin3ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digin4ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digin5ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digin6ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents line1 As System.Windows.Forms.PictureBox
    Protected WithEvents line2 As System.Windows.Forms.PictureBox
    Protected WithEvents line3 As System.Windows.Forms.PictureBox
    Protected WithEvents line4 As System.Windows.Forms.PictureBox
    Protected WithEvents line5 As System.Windows.Forms.PictureBox
    Protected WithEvents line6 As System.Windows.Forms.PictureBox
    Protected WithEvents rev2wire As System.Windows.Forms.Button
    Protected WithEvents nonrev2wire As System.Windows.Forms.Button
    Protected WithEvents nonrev3wire As System.Windows.Forms.Button
    Protected WithEvents rev3wire As System.Windows.Forms.Button
    Protected WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents preset1TextBox As SylaTec.ParameterTextBox
    Protected WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents preset1Label As System.Windows.Forms.Label
    Friend WithEvents preset1Label2 As System.Windows.Forms.Label
    Protected WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Protected WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents preset2Label2 As System.Windows.Forms.Label
    Friend WithEvents preset2Label As System.Windows.Forms.Label
    Friend WithEvents preset2TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset3Label2 As System.Windows.Forms.Label
    Friend WithEvents preset3Label As System.Windows.Forms.Label
    Friend WithEvents preset3TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset4Label2 As System.Windows.Forms.Label
    Friend WithEvents preset4Label As System.Windows.Forms.Label
    Friend WithEvents preset4TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset7Label2 As System.Windows.Forms.Label
    Friend WithEvents preset7Label As System.Windows.Forms.Label
    Friend WithEvents preset7TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset6Label2 As System.Windows.Forms.Label
    Friend WithEvents preset6Label As System.Windows.Forms.Label
    Friend WithEvents preset6TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset5Label2 As System.Windows.Forms.Label
    Friend WithEvents preset5Label As System.Windows.Forms.Label
    Friend WithEvents preset5TextBox As SylaTec.ParameterTextBox
    Protected WithEvents diginnum1 As System.Windows.Forms.Label
    Protected WithEvents diginnum2 As System.Windows.Forms.Label
    Protected WithEvents diginnum3 As System.Windows.Forms.Label
    Protected WithEvents diginnum4 As System.Windows.Forms.Label
    Protected WithEvents diginnum5 As System.Windows.Forms.Label
    Protected WithEvents TerminalBlock As System.Windows.Forms.PictureBox
    Protected WithEvents diginnum6 As System.Windows.Forms.Label
    Friend WithEvents DigIn6Indicator As System.Windows.Forms.PictureBox
    Friend WithEvents DigIn5Indicator As System.Windows.Forms.PictureBox
    Friend WithEvents DigIn4Indicator As System.Windows.Forms.PictureBox
    Friend WithEvents DigIn3Indicator As System.Windows.Forms.PictureBox
    Friend WithEvents DigIn2Indicator As System.Windows.Forms.PictureBox
    Friend WithEvents DigIn1Indicator As System.Windows.Forms.PictureBox
End Class
