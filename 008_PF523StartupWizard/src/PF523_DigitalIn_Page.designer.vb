<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF523_DigitalIn_Page
    Inherits SylaTec.WizardPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF523_DigitalIn_Page))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.digin5ComboBox = New SylaTec.ParameterComboBox
        Me.DigIn5Indicator = New System.Windows.Forms.PictureBox
        Me.digin6Label = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.startSource3ComboBox = New SylaTec.ParameterComboBox
        Me.startSource2ComboBox = New SylaTec.ParameterComboBox
        Me.startSourceComboBox = New SylaTec.ParameterComboBox
        Me.startSource3Label = New System.Windows.Forms.Label
        Me.StartSource2Label = New System.Windows.Forms.Label
        Me.StartSourceLabel = New System.Windows.Forms.Label
        Me.stopModeComboBox = New SylaTec.ParameterComboBox
        Me.stopModeLabel = New System.Windows.Forms.Label
        Me.preset7Label2 = New System.Windows.Forms.Label
        Me.preset7Label = New System.Windows.Forms.Label
        Me.preset7TextBox = New SylaTec.ParameterTextBox
        Me.preset6Label2 = New System.Windows.Forms.Label
        Me.preset6Label = New System.Windows.Forms.Label
        Me.preset6TextBox = New SylaTec.ParameterTextBox
        Me.preset5Label2 = New System.Windows.Forms.Label
        Me.preset5Label = New System.Windows.Forms.Label
        Me.preset5TextBox = New SylaTec.ParameterTextBox
        Me.preset4Label2 = New System.Windows.Forms.Label
        Me.preset4Label = New System.Windows.Forms.Label
        Me.preset4TextBox = New SylaTec.ParameterTextBox
        Me.digin6ComboBox = New SylaTec.ParameterComboBox
        Me.digin3ComboBox = New SylaTec.ParameterComboBox
        Me.digin2ComboBox = New SylaTec.ParameterComboBox
        Me.DigIn6Indicator = New System.Windows.Forms.PictureBox
        Me.digin5Label = New System.Windows.Forms.Label
        Me.DigIn3Indicator = New System.Windows.Forms.PictureBox
        Me.digin3Label = New System.Windows.Forms.Label
        Me.DigIn2Indicator = New System.Windows.Forms.PictureBox
        Me.preset3Label2 = New System.Windows.Forms.Label
        Me.preset3Label = New System.Windows.Forms.Label
        Me.preset3TextBox = New SylaTec.ParameterTextBox
        Me.preset2Label2 = New System.Windows.Forms.Label
        Me.preset2Label = New System.Windows.Forms.Label
        Me.preset2TextBox = New SylaTec.ParameterTextBox
        Me.preset1Label2 = New System.Windows.Forms.Label
        Me.preset1Label = New System.Windows.Forms.Label
        Me.preset1TextBox = New SylaTec.ParameterTextBox
        Me.preset0Label2 = New System.Windows.Forms.Label
        Me.preset0Label = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.preset0TextBox = New SylaTec.ParameterTextBox
        Me.line6 = New System.Windows.Forms.PictureBox
        Me.line5 = New System.Windows.Forms.PictureBox
        Me.line4 = New System.Windows.Forms.PictureBox
        Me.line3 = New System.Windows.Forms.PictureBox
        Me.line2 = New System.Windows.Forms.PictureBox
        Me.line1 = New System.Windows.Forms.PictureBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.digin2Label = New System.Windows.Forms.Label
        Me.titleLabel = New System.Windows.Forms.Label
        Me.diginnum6 = New System.Windows.Forms.Label
        Me.diginnum5 = New System.Windows.Forms.Label
        Me.diginnum4 = New System.Windows.Forms.Label
        Me.diginnum3 = New System.Windows.Forms.Label
        Me.diginnum2 = New System.Windows.Forms.Label
        Me.diginnum1 = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn5Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn6Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn3Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DigIn2Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.TerminalBlock_6
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'digin5ComboBox
        '
        Me.digin5ComboBox.AllowReserved = False
        Me.digin5ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin5ComboBox.HideReserved = True
        Me.digin5ComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.digin5ComboBox, "digin5ComboBox")
        Me.digin5ComboBox.Name = "digin5ComboBox"
        Me.digin5ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 65, ParameterType.RealParameter)
        Me.digin5ComboBox.ParameterNumber = 65
        Me.digin5ComboBox.PortNumber = 0
        Me.digin5ComboBox.SelectedEnum = -1
        '
        'DigIn5Indicator
        '
        Me.DigIn5Indicator.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.DigIn5Indicator, "DigIn5Indicator")
        Me.DigIn5Indicator.Name = "DigIn5Indicator"
        Me.DigIn5Indicator.TabStop = False
        '
        'digin6Label
        '
        resources.ApplyResources(Me.digin6Label, "digin6Label")
        Me.digin6Label.Name = "digin6Label"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'startSource3ComboBox
        '
        Me.startSource3ComboBox.AllowReserved = False
        Me.startSource3ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.startSource3ComboBox.FormattingEnabled = True
        Me.startSource3ComboBox.HideReserved = True
        Me.startSource3ComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.startSource3ComboBox, "startSource3ComboBox")
        Me.startSource3ComboBox.Name = "startSource3ComboBox"
        Me.startSource3ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 50, ParameterType.RealParameter)
        Me.startSource3ComboBox.ParameterNumber = 50
        Me.startSource3ComboBox.PortNumber = 0
        Me.startSource3ComboBox.SelectedEnum = -1
        '
        'startSource2ComboBox
        '
        Me.startSource2ComboBox.AllowReserved = False
        Me.startSource2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.startSource2ComboBox.FormattingEnabled = True
        Me.startSource2ComboBox.HideReserved = True
        Me.startSource2ComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.startSource2ComboBox, "startSource2ComboBox")
        Me.startSource2ComboBox.Name = "startSource2ComboBox"
        Me.startSource2ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 48, ParameterType.RealParameter)
        Me.startSource2ComboBox.ParameterNumber = 48
        Me.startSource2ComboBox.PortNumber = 0
        Me.startSource2ComboBox.SelectedEnum = -1
        '
        'startSourceComboBox
        '
        Me.startSourceComboBox.AllowReserved = False
        Me.startSourceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.startSourceComboBox.FormattingEnabled = True
        Me.startSourceComboBox.HideReserved = True
        Me.startSourceComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.startSourceComboBox, "startSourceComboBox")
        Me.startSourceComboBox.Name = "startSourceComboBox"
        Me.startSourceComboBox.ParameterID = New ZenmeTro.ParameterID(0, 46, ParameterType.RealParameter)
        Me.startSourceComboBox.ParameterNumber = 46
        Me.startSourceComboBox.PortNumber = 0
        Me.startSourceComboBox.SelectedEnum = -1
        '
        'startSource3Label
        '
        resources.ApplyResources(Me.startSource3Label, "startSource3Label")
        Me.startSource3Label.Name = "startSource3Label"
        '
        'StartSource2Label
        '
        resources.ApplyResources(Me.StartSource2Label, "StartSource2Label")
        Me.StartSource2Label.Name = "StartSource2Label"
        '
        'StartSourceLabel
        '
        resources.ApplyResources(Me.StartSourceLabel, "StartSourceLabel")
        Me.StartSourceLabel.Name = "StartSourceLabel"
        '
        'stopModeComboBox
        '
        Me.stopModeComboBox.AllowReserved = False
        Me.stopModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.stopModeComboBox.FormattingEnabled = True
        Me.stopModeComboBox.HideReserved = True
        Me.stopModeComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.stopModeComboBox, "stopModeComboBox")
        Me.stopModeComboBox.Name = "stopModeComboBox"
        Me.stopModeComboBox.ParameterID = New ZenmeTro.ParameterID(0, 45, ParameterType.RealParameter)
        Me.stopModeComboBox.ParameterNumber = 45
        Me.stopModeComboBox.PortNumber = 0
        Me.stopModeComboBox.SelectedEnum = -1
        '
        'stopModeLabel
        '
        resources.ApplyResources(Me.stopModeLabel, "stopModeLabel")
        Me.stopModeLabel.Name = "stopModeLabel"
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
        Me.preset7TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset7TextBox, "preset7TextBox")
        Me.preset7TextBox.Name = "preset7TextBox"
        Me.preset7TextBox.OverrideParameterBounds = False
        Me.preset7TextBox.ParameterID = New ZenmeTro.ParameterID(0, 417, ParameterType.RealParameter)
        Me.preset7TextBox.ParameterNumber = 417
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
        Me.preset6TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset6TextBox, "preset6TextBox")
        Me.preset6TextBox.Name = "preset6TextBox"
        Me.preset6TextBox.OverrideParameterBounds = False
        Me.preset6TextBox.ParameterID = New ZenmeTro.ParameterID(0, 416, ParameterType.RealParameter)
        Me.preset6TextBox.ParameterNumber = 416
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
        Me.preset5TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset5TextBox, "preset5TextBox")
        Me.preset5TextBox.Name = "preset5TextBox"
        Me.preset5TextBox.OverrideParameterBounds = False
        Me.preset5TextBox.ParameterID = New ZenmeTro.ParameterID(0, 415, ParameterType.RealParameter)
        Me.preset5TextBox.ParameterNumber = 415
        Me.preset5TextBox.PortNumber = 0
        Me.preset5TextBox.UserEngMaxValue = "0"
        Me.preset5TextBox.UserEngMinValue = "0"
        Me.preset5TextBox.UserInternalMaxValue = 0
        Me.preset5TextBox.UserInternalMinValue = 0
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
        Me.preset4TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset4TextBox, "preset4TextBox")
        Me.preset4TextBox.Name = "preset4TextBox"
        Me.preset4TextBox.OverrideParameterBounds = False
        Me.preset4TextBox.ParameterID = New ZenmeTro.ParameterID(0, 414, ParameterType.RealParameter)
        Me.preset4TextBox.ParameterNumber = 414
        Me.preset4TextBox.PortNumber = 0
        Me.preset4TextBox.UserEngMaxValue = "0"
        Me.preset4TextBox.UserEngMinValue = "0"
        Me.preset4TextBox.UserInternalMaxValue = 0
        Me.preset4TextBox.UserInternalMinValue = 0
        '
        'digin6ComboBox
        '
        Me.digin6ComboBox.AllowReserved = False
        Me.digin6ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin6ComboBox.HideReserved = True
        Me.digin6ComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.digin6ComboBox, "digin6ComboBox")
        Me.digin6ComboBox.Name = "digin6ComboBox"
        Me.digin6ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 66, ParameterType.RealParameter)
        Me.digin6ComboBox.ParameterNumber = 66
        Me.digin6ComboBox.PortNumber = 0
        Me.digin6ComboBox.SelectedEnum = -1
        '
        'digin3ComboBox
        '
        Me.digin3ComboBox.AllowReserved = False
        Me.digin3ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin3ComboBox.HideReserved = True
        Me.digin3ComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.digin3ComboBox, "digin3ComboBox")
        Me.digin3ComboBox.Name = "digin3ComboBox"
        Me.digin3ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 63, ParameterType.RealParameter)
        Me.digin3ComboBox.ParameterNumber = 63
        Me.digin3ComboBox.PortNumber = 0
        Me.digin3ComboBox.SelectedEnum = -1
        '
        'digin2ComboBox
        '
        Me.digin2ComboBox.AllowReserved = False
        Me.digin2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin2ComboBox.HideReserved = True
        Me.digin2ComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.digin2ComboBox, "digin2ComboBox")
        Me.digin2ComboBox.Name = "digin2ComboBox"
        Me.digin2ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 62, ParameterType.RealParameter)
        Me.digin2ComboBox.ParameterNumber = 62
        Me.digin2ComboBox.PortNumber = 0
        Me.digin2ComboBox.SelectedEnum = -1
        '
        'DigIn6Indicator
        '
        Me.DigIn6Indicator.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.DigIn6Indicator, "DigIn6Indicator")
        Me.DigIn6Indicator.Name = "DigIn6Indicator"
        Me.DigIn6Indicator.TabStop = False
        '
        'digin5Label
        '
        resources.ApplyResources(Me.digin5Label, "digin5Label")
        Me.digin5Label.Name = "digin5Label"
        '
        'DigIn3Indicator
        '
        Me.DigIn3Indicator.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.DigIn3Indicator, "DigIn3Indicator")
        Me.DigIn3Indicator.Name = "DigIn3Indicator"
        Me.DigIn3Indicator.TabStop = False
        '
        'digin3Label
        '
        resources.ApplyResources(Me.digin3Label, "digin3Label")
        Me.digin3Label.Name = "digin3Label"
        '
        'DigIn2Indicator
        '
        Me.DigIn2Indicator.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.DigIn2Indicator, "DigIn2Indicator")
        Me.DigIn2Indicator.Name = "DigIn2Indicator"
        Me.DigIn2Indicator.TabStop = False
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
        Me.preset3TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset3TextBox, "preset3TextBox")
        Me.preset3TextBox.Name = "preset3TextBox"
        Me.preset3TextBox.OverrideParameterBounds = False
        Me.preset3TextBox.ParameterID = New ZenmeTro.ParameterID(0, 413, ParameterType.RealParameter)
        Me.preset3TextBox.ParameterNumber = 413
        Me.preset3TextBox.PortNumber = 0
        Me.preset3TextBox.UserEngMaxValue = "0"
        Me.preset3TextBox.UserEngMinValue = "0"
        Me.preset3TextBox.UserInternalMaxValue = 0
        Me.preset3TextBox.UserInternalMinValue = 0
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
        Me.preset2TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset2TextBox, "preset2TextBox")
        Me.preset2TextBox.Name = "preset2TextBox"
        Me.preset2TextBox.OverrideParameterBounds = False
        Me.preset2TextBox.ParameterID = New ZenmeTro.ParameterID(0, 412, ParameterType.RealParameter)
        Me.preset2TextBox.ParameterNumber = 412
        Me.preset2TextBox.PortNumber = 0
        Me.preset2TextBox.UserEngMaxValue = "0"
        Me.preset2TextBox.UserEngMinValue = "0"
        Me.preset2TextBox.UserInternalMaxValue = 0
        Me.preset2TextBox.UserInternalMinValue = 0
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
        Me.preset1TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset1TextBox, "preset1TextBox")
        Me.preset1TextBox.Name = "preset1TextBox"
        Me.preset1TextBox.OverrideParameterBounds = False
        Me.preset1TextBox.ParameterID = New ZenmeTro.ParameterID(0, 411, ParameterType.RealParameter)
        Me.preset1TextBox.ParameterNumber = 411
        Me.preset1TextBox.PortNumber = 0
        Me.preset1TextBox.UserEngMaxValue = "0"
        Me.preset1TextBox.UserEngMinValue = "0"
        Me.preset1TextBox.UserInternalMaxValue = 0
        Me.preset1TextBox.UserInternalMinValue = 0
        '
        'preset0Label2
        '
        resources.ApplyResources(Me.preset0Label2, "preset0Label2")
        Me.preset0Label2.Name = "preset0Label2"
        '
        'preset0Label
        '
        resources.ApplyResources(Me.preset0Label, "preset0Label")
        Me.preset0Label.Name = "preset0Label"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'preset0TextBox
        '
        Me.preset0TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset0TextBox, "preset0TextBox")
        Me.preset0TextBox.Name = "preset0TextBox"
        Me.preset0TextBox.OverrideParameterBounds = False
        Me.preset0TextBox.ParameterID = New ZenmeTro.ParameterID(0, 410, ParameterType.RealParameter)
        Me.preset0TextBox.ParameterNumber = 410
        Me.preset0TextBox.PortNumber = 0
        Me.preset0TextBox.UserEngMaxValue = "0"
        Me.preset0TextBox.UserEngMinValue = "0"
        Me.preset0TextBox.UserInternalMaxValue = 0
        Me.preset0TextBox.UserInternalMinValue = 0
        '
        'line6
        '
        Me.line6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.line6, "line6")
        Me.line6.Name = "line6"
        Me.line6.TabStop = False
        '
        'line5
        '
        Me.line5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.line5, "line5")
        Me.line5.Name = "line5"
        Me.line5.TabStop = False
        '
        'line4
        '
        Me.line4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.line4, "line4")
        Me.line4.Name = "line4"
        Me.line4.TabStop = False
        '
        'line3
        '
        Me.line3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.line3, "line3")
        Me.line3.Name = "line3"
        Me.line3.TabStop = False
        '
        'line2
        '
        Me.line2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.line2, "line2")
        Me.line2.Name = "line2"
        Me.line2.TabStop = False
        '
        'line1
        '
        Me.line1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.line1, "line1")
        Me.line1.Name = "line1"
        Me.line1.TabStop = False
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'digin2Label
        '
        resources.ApplyResources(Me.digin2Label, "digin2Label")
        Me.digin2Label.Name = "digin2Label"
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'diginnum6
        '
        resources.ApplyResources(Me.diginnum6, "diginnum6")
        Me.diginnum6.Name = "diginnum6"
        '
        'diginnum5
        '
        resources.ApplyResources(Me.diginnum5, "diginnum5")
        Me.diginnum5.Name = "diginnum5"
        '
        'diginnum4
        '
        resources.ApplyResources(Me.diginnum4, "diginnum4")
        Me.diginnum4.Name = "diginnum4"
        '
        'diginnum3
        '
        resources.ApplyResources(Me.diginnum3, "diginnum3")
        Me.diginnum3.Name = "diginnum3"
        '
        'diginnum2
        '
        resources.ApplyResources(Me.diginnum2, "diginnum2")
        Me.diginnum2.Name = "diginnum2"
        '
        'diginnum1
        '
        resources.ApplyResources(Me.diginnum1, "diginnum1")
        Me.diginnum1.Name = "diginnum1"
        '
        'PF523_DigitalIn_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.digin5ComboBox)
        Me.Controls.Add(Me.DigIn5Indicator)
        Me.Controls.Add(Me.digin6Label)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.startSource3ComboBox)
        Me.Controls.Add(Me.startSource2ComboBox)
        Me.Controls.Add(Me.startSourceComboBox)
        Me.Controls.Add(Me.startSource3Label)
        Me.Controls.Add(Me.StartSource2Label)
        Me.Controls.Add(Me.StartSourceLabel)
        Me.Controls.Add(Me.stopModeComboBox)
        Me.Controls.Add(Me.stopModeLabel)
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
        Me.Controls.Add(Me.digin6ComboBox)
        Me.Controls.Add(Me.digin3ComboBox)
        Me.Controls.Add(Me.digin2ComboBox)
        Me.Controls.Add(Me.DigIn6Indicator)
        Me.Controls.Add(Me.digin5Label)
        Me.Controls.Add(Me.DigIn3Indicator)
        Me.Controls.Add(Me.digin3Label)
        Me.Controls.Add(Me.DigIn2Indicator)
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
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.diginnum6)
        Me.Controls.Add(Me.diginnum5)
        Me.Controls.Add(Me.diginnum4)
        Me.Controls.Add(Me.diginnum3)
        Me.Controls.Add(Me.diginnum2)
        Me.Controls.Add(Me.diginnum1)
        Me.Name = "PF523_DigitalIn_Page"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn5Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn6Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn3Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DigIn2Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Protected WithEvents digin5ComboBox As SylaTec.ParameterComboBox
    Friend WithEvents DigIn5Indicator As System.Windows.Forms.PictureBox
    Protected WithEvents digin6Label As System.Windows.Forms.Label
    Protected WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents startSource3ComboBox As SylaTec.ParameterComboBox
    Friend WithEvents startSource2ComboBox As SylaTec.ParameterComboBox
    Friend WithEvents startSourceComboBox As SylaTec.ParameterComboBox
    Friend WithEvents startSource3Label As System.Windows.Forms.Label
    Friend WithEvents StartSource2Label As System.Windows.Forms.Label
    Friend WithEvents StartSourceLabel As System.Windows.Forms.Label
    Friend WithEvents stopModeComboBox As SylaTec.ParameterComboBox
    Friend WithEvents stopModeLabel As System.Windows.Forms.Label
    Friend WithEvents preset7Label2 As System.Windows.Forms.Label
    Friend WithEvents preset7Label As System.Windows.Forms.Label
    Friend WithEvents preset7TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset6Label2 As System.Windows.Forms.Label
    Friend WithEvents preset6Label As System.Windows.Forms.Label
    Friend WithEvents preset6TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset5Label2 As System.Windows.Forms.Label
    Friend WithEvents preset5Label As System.Windows.Forms.Label
    Friend WithEvents preset5TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset4Label2 As System.Windows.Forms.Label
    Friend WithEvents preset4Label As System.Windows.Forms.Label
    Friend WithEvents preset4TextBox As SylaTec.ParameterTextBox
    Protected WithEvents digin6ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digin3ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digin2ComboBox As SylaTec.ParameterComboBox
    Friend WithEvents DigIn6Indicator As System.Windows.Forms.PictureBox
    Protected WithEvents digin5Label As System.Windows.Forms.Label
    Friend WithEvents DigIn3Indicator As System.Windows.Forms.PictureBox
    Protected WithEvents digin3Label As System.Windows.Forms.Label
    Friend WithEvents DigIn2Indicator As System.Windows.Forms.PictureBox
    Friend WithEvents preset3Label2 As System.Windows.Forms.Label
    Friend WithEvents preset3Label As System.Windows.Forms.Label
    Friend WithEvents preset3TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset2Label2 As System.Windows.Forms.Label
    Friend WithEvents preset2Label As System.Windows.Forms.Label
    Friend WithEvents preset2TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset1Label2 As System.Windows.Forms.Label
    Friend WithEvents preset1Label As System.Windows.Forms.Label
    Friend WithEvents preset1TextBox As SylaTec.ParameterTextBox
    Friend WithEvents preset0Label2 As System.Windows.Forms.Label
    Friend WithEvents preset0Label As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents preset0TextBox As SylaTec.ParameterTextBox
    Protected WithEvents line6 As System.Windows.Forms.PictureBox
    Protected WithEvents line5 As System.Windows.Forms.PictureBox
    Protected WithEvents line4 As System.Windows.Forms.PictureBox
    Protected WithEvents line3 As System.Windows.Forms.PictureBox
    Protected WithEvents line2 As System.Windows.Forms.PictureBox
    Protected WithEvents line1 As System.Windows.Forms.PictureBox
    Protected WithEvents Label12 As System.Windows.Forms.Label
    Protected WithEvents digin2Label As System.Windows.Forms.Label
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents diginnum6 As System.Windows.Forms.Label
    Protected WithEvents diginnum5 As System.Windows.Forms.Label
    Protected WithEvents diginnum4 As System.Windows.Forms.Label
    Protected WithEvents diginnum3 As System.Windows.Forms.Label
    Protected WithEvents diginnum2 As System.Windows.Forms.Label
    Protected WithEvents diginnum1 As System.Windows.Forms.Label


End Class
