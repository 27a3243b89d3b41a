Partial Class SafeSpeedMonitor_Feedback_Mode_Page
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Feedback_Mode_Page))
        Me.Label1 = New System.Windows.Forms.Label
        Me.FeedbackVoltageMonParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackVoltageMonComboBox = New System.Windows.Forms.ComboBox
        Me.FeedbackPolarityParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackPolarityParameterComboBox = New SylaTec.ParameterComboBox
        Me.FeedbackResolutionParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackResolutionParameterTextBox = New SylaTec.ParameterTextBox
        Me.FeedbackUnitsParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackUnitsParameterComboBox = New SylaTec.ParameterComboBox
        Me.FeedbackTypeParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackTypeParameterComboBox = New SylaTec.ParameterComboBox
        Me.OverSpeed1ParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.OverSpeed1ParameterComboBox = New SylaTec.ParameterComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.FeedbackModeGroupBox = New System.Windows.Forms.GroupBox
        Me.FeedbackModeRadioButton_3 = New System.Windows.Forms.RadioButton
        Me.FeedbackModeRadioButton_2 = New System.Windows.Forms.RadioButton
        Me.FeedbackModeRadioButton_1 = New System.Windows.Forms.RadioButton
        Me.FeedbackResolution2ParameterTextBox = New SylaTec.ParameterTextBox
        Me.FeedbackUnits2ParameterComboBox = New SylaTec.ParameterComboBox
        Me.FeedbackPolarity2ParameterComboBox = New SylaTec.ParameterComboBox
        Me.FeedbackResolution2ParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackUnits2ParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackPolarity2ParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackVoltageMon2ParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackVoltageMon2ComboBox = New System.Windows.Forms.ComboBox
        Me.Encoder2Panel = New System.Windows.Forms.Panel
        Me.EnableEncoder2 = New System.Windows.Forms.CheckBox
        Me.FeedbackVoltageMonParameterDescUnits.SuspendLayout()
        Me.FeedbackPolarityParameterDescUnits.SuspendLayout()
        Me.FeedbackResolutionParameterDescUnits.SuspendLayout()
        Me.FeedbackUnitsParameterDescUnits.SuspendLayout()
        Me.FeedbackTypeParameterDescUnits.SuspendLayout()
        Me.OverSpeed1ParameterDescUnits.SuspendLayout()
        Me.FeedbackModeGroupBox.SuspendLayout()
        Me.FeedbackResolution2ParameterDescUnits.SuspendLayout()
        Me.FeedbackUnits2ParameterDescUnits.SuspendLayout()
        Me.FeedbackPolarity2ParameterDescUnits.SuspendLayout()
        Me.FeedbackVoltageMon2ParameterDescUnits.SuspendLayout()
        Me.Encoder2Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'FeedbackVoltageMonParameterDescUnits
        '
        Me.FeedbackVoltageMonParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackVoltageMonParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackVoltageMonParameterDescUnits, "FeedbackVoltageMonParameterDescUnits")
        Me.FeedbackVoltageMonParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackVoltageMonParameterDescUnits.Controls.Add(Me.FeedbackVoltageMonComboBox)
        Me.FeedbackVoltageMonParameterDescUnits.Font = Nothing
        Me.FeedbackVoltageMonParameterDescUnits.Name = "FeedbackVoltageMonParameterDescUnits"
        Me.FeedbackVoltageMonParameterDescUnits.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), Param_1_FeedbackVoltageMonitoring, ParameterType.RealParameter)
        '
        'FeedbackVoltageMonComboBox
        '
        Me.FeedbackVoltageMonComboBox.AccessibleDescription = Nothing
        Me.FeedbackVoltageMonComboBox.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackVoltageMonComboBox, "FeedbackVoltageMonComboBox")
        Me.FeedbackVoltageMonComboBox.BackgroundImage = Nothing
        Me.FeedbackVoltageMonComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FeedbackVoltageMonComboBox.Font = Nothing
        Me.FeedbackVoltageMonComboBox.FormattingEnabled = True
        Me.FeedbackVoltageMonComboBox.Items.AddRange(New Object() {resources.GetString("FeedbackVoltageMonComboBox.Items"), resources.GetString("FeedbackVoltageMonComboBox.Items1"), resources.GetString("FeedbackVoltageMonComboBox.Items2"), resources.GetString("FeedbackVoltageMonComboBox.Items3"), resources.GetString("FeedbackVoltageMonComboBox.Items4")})
        Me.FeedbackVoltageMonComboBox.Name = "FeedbackVoltageMonComboBox"
        '
        'FeedbackPolarityParameterDescUnits
        '
        Me.FeedbackPolarityParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackPolarityParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackPolarityParameterDescUnits, "FeedbackPolarityParameterDescUnits")
        Me.FeedbackPolarityParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackPolarityParameterDescUnits.Controls.Add(Me.FeedbackPolarityParameterComboBox)
        Me.FeedbackPolarityParameterDescUnits.Font = Nothing
        Me.FeedbackPolarityParameterDescUnits.Name = "FeedbackPolarityParameterDescUnits"
        Me.FeedbackPolarityParameterDescUnits.Units = Nothing
        '
        'FeedbackPolarityParameterComboBox
        '
        Me.FeedbackPolarityParameterComboBox.AccessibleDescription = Nothing
        Me.FeedbackPolarityParameterComboBox.AccessibleName = Nothing
        Me.FeedbackPolarityParameterComboBox.AllowReserved = False
        resources.ApplyResources(Me.FeedbackPolarityParameterComboBox, "FeedbackPolarityParameterComboBox")
        Me.FeedbackPolarityParameterComboBox.BackgroundImage = Nothing
        Me.FeedbackPolarityParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FeedbackPolarityParameterComboBox.Font = Nothing
        Me.FeedbackPolarityParameterComboBox.FormattingEnabled = True
        Me.FeedbackPolarityParameterComboBox.HideReserved = True
        Me.FeedbackPolarityParameterComboBox.KeepFocusWhenInvalid = False
        Me.FeedbackPolarityParameterComboBox.Name = "FeedbackPolarityParameterComboBox"
        Me.FeedbackPolarityParameterComboBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 30, ParameterType.RealParameter)
        Me.FeedbackPolarityParameterComboBox.ParameterNumber = 30
        Me.FeedbackPolarityParameterComboBox.PortNumber = Nothing
        Me.FeedbackPolarityParameterComboBox.SelectedEnum = -1
        '
        'FeedbackResolutionParameterDescUnits
        '
        Me.FeedbackResolutionParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackResolutionParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackResolutionParameterDescUnits, "FeedbackResolutionParameterDescUnits")
        Me.FeedbackResolutionParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackResolutionParameterDescUnits.Controls.Add(Me.FeedbackResolutionParameterTextBox)
        Me.FeedbackResolutionParameterDescUnits.Font = Nothing
        Me.FeedbackResolutionParameterDescUnits.Name = "FeedbackResolutionParameterDescUnits"
        Me.FeedbackResolutionParameterDescUnits.Units = Nothing
        '
        'FeedbackResolutionParameterTextBox
        '
        Me.FeedbackResolutionParameterTextBox.AccessibleDescription = Nothing
        Me.FeedbackResolutionParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackResolutionParameterTextBox, "FeedbackResolutionParameterTextBox")
        Me.FeedbackResolutionParameterTextBox.BackgroundImage = Nothing
        Me.FeedbackResolutionParameterTextBox.Font = Nothing
        Me.FeedbackResolutionParameterTextBox.KeepFocusWhenInvalid = False
        Me.FeedbackResolutionParameterTextBox.Name = "FeedbackResolutionParameterTextBox"
        Me.FeedbackResolutionParameterTextBox.OverrideParameterBounds = False
        Me.FeedbackResolutionParameterTextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 31, ParameterType.RealParameter)
        Me.FeedbackResolutionParameterTextBox.ParameterNumber = 31
        Me.FeedbackResolutionParameterTextBox.PortNumber = Nothing
        Me.FeedbackResolutionParameterTextBox.UserEngMaxValue = "0"
        Me.FeedbackResolutionParameterTextBox.UserEngMinValue = "0"
        Me.FeedbackResolutionParameterTextBox.UserInternalMaxValue = 0
        Me.FeedbackResolutionParameterTextBox.UserInternalMinValue = 0
        '
        'FeedbackUnitsParameterDescUnits
        '
        Me.FeedbackUnitsParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackUnitsParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackUnitsParameterDescUnits, "FeedbackUnitsParameterDescUnits")
        Me.FeedbackUnitsParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackUnitsParameterDescUnits.Controls.Add(Me.FeedbackUnitsParameterComboBox)
        Me.FeedbackUnitsParameterDescUnits.Font = Nothing
        Me.FeedbackUnitsParameterDescUnits.Name = "FeedbackUnitsParameterDescUnits"
        Me.FeedbackUnitsParameterDescUnits.Units = Nothing
        '
        'FeedbackUnitsParameterComboBox
        '
        Me.FeedbackUnitsParameterComboBox.AccessibleDescription = Nothing
        Me.FeedbackUnitsParameterComboBox.AccessibleName = Nothing
        Me.FeedbackUnitsParameterComboBox.AllowReserved = False
        resources.ApplyResources(Me.FeedbackUnitsParameterComboBox, "FeedbackUnitsParameterComboBox")
        Me.FeedbackUnitsParameterComboBox.BackgroundImage = Nothing
        Me.FeedbackUnitsParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FeedbackUnitsParameterComboBox.Font = Nothing
        Me.FeedbackUnitsParameterComboBox.FormattingEnabled = True
        Me.FeedbackUnitsParameterComboBox.HideReserved = True
        Me.FeedbackUnitsParameterComboBox.KeepFocusWhenInvalid = False
        Me.FeedbackUnitsParameterComboBox.Name = "FeedbackUnitsParameterComboBox"
        Me.FeedbackUnitsParameterComboBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 29, ParameterType.RealParameter)
        Me.FeedbackUnitsParameterComboBox.ParameterNumber = 29
        Me.FeedbackUnitsParameterComboBox.PortNumber = Nothing
        Me.FeedbackUnitsParameterComboBox.SelectedEnum = -1
        '
        'FeedbackTypeParameterDescUnits
        '
        Me.FeedbackTypeParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackTypeParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackTypeParameterDescUnits, "FeedbackTypeParameterDescUnits")
        Me.FeedbackTypeParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackTypeParameterDescUnits.Controls.Add(Me.FeedbackTypeParameterComboBox)
        Me.FeedbackTypeParameterDescUnits.Font = Nothing
        Me.FeedbackTypeParameterDescUnits.Name = "FeedbackTypeParameterDescUnits"
        Me.FeedbackTypeParameterDescUnits.Units = Nothing
        '
        'FeedbackTypeParameterComboBox
        '
        Me.FeedbackTypeParameterComboBox.AccessibleDescription = Nothing
        Me.FeedbackTypeParameterComboBox.AccessibleName = Nothing
        Me.FeedbackTypeParameterComboBox.AllowReserved = False
        resources.ApplyResources(Me.FeedbackTypeParameterComboBox, "FeedbackTypeParameterComboBox")
        Me.FeedbackTypeParameterComboBox.BackgroundImage = Nothing
        Me.FeedbackTypeParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FeedbackTypeParameterComboBox.Font = Nothing
        Me.FeedbackTypeParameterComboBox.FormattingEnabled = True
        Me.FeedbackTypeParameterComboBox.HideReserved = True
        Me.FeedbackTypeParameterComboBox.KeepFocusWhenInvalid = False
        Me.FeedbackTypeParameterComboBox.Name = "FeedbackTypeParameterComboBox"
        Me.FeedbackTypeParameterComboBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 28, ParameterType.RealParameter)
        Me.FeedbackTypeParameterComboBox.ParameterNumber = 28
        Me.FeedbackTypeParameterComboBox.PortNumber = Nothing
        Me.FeedbackTypeParameterComboBox.SelectedEnum = -1
        '
        'OverSpeed1ParameterDescUnits
        '
        Me.OverSpeed1ParameterDescUnits.AccessibleDescription = Nothing
        Me.OverSpeed1ParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.OverSpeed1ParameterDescUnits, "OverSpeed1ParameterDescUnits")
        Me.OverSpeed1ParameterDescUnits.BackgroundImage = Nothing
        Me.OverSpeed1ParameterDescUnits.Controls.Add(Me.OverSpeed1ParameterComboBox)
        Me.OverSpeed1ParameterDescUnits.Font = Nothing
        Me.OverSpeed1ParameterDescUnits.Name = "OverSpeed1ParameterDescUnits"
        Me.OverSpeed1ParameterDescUnits.Units = Nothing
        '
        'OverSpeed1ParameterComboBox
        '
        Me.OverSpeed1ParameterComboBox.AccessibleDescription = Nothing
        Me.OverSpeed1ParameterComboBox.AccessibleName = Nothing
        Me.OverSpeed1ParameterComboBox.AllowReserved = False
        resources.ApplyResources(Me.OverSpeed1ParameterComboBox, "OverSpeed1ParameterComboBox")
        Me.OverSpeed1ParameterComboBox.BackgroundImage = Nothing
        Me.OverSpeed1ParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OverSpeed1ParameterComboBox.Font = Nothing
        Me.OverSpeed1ParameterComboBox.FormattingEnabled = True
        Me.OverSpeed1ParameterComboBox.HideReserved = True
        Me.OverSpeed1ParameterComboBox.KeepFocusWhenInvalid = False
        Me.OverSpeed1ParameterComboBox.Name = "OverSpeed1ParameterComboBox"
        Me.OverSpeed1ParameterComboBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 24, ParameterType.RealParameter)
        Me.OverSpeed1ParameterComboBox.ParameterNumber = 24
        Me.OverSpeed1ParameterComboBox.PortNumber = Nothing
        Me.OverSpeed1ParameterComboBox.SelectedEnum = -1
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'FeedbackModeGroupBox
        '
        Me.FeedbackModeGroupBox.AccessibleDescription = Nothing
        Me.FeedbackModeGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackModeGroupBox, "FeedbackModeGroupBox")
        Me.FeedbackModeGroupBox.BackgroundImage = Nothing
        Me.FeedbackModeGroupBox.Controls.Add(Me.FeedbackModeRadioButton_3)
        Me.FeedbackModeGroupBox.Controls.Add(Me.FeedbackModeRadioButton_2)
        Me.FeedbackModeGroupBox.Controls.Add(Me.FeedbackModeRadioButton_1)
        Me.FeedbackModeGroupBox.Font = Nothing
        Me.FeedbackModeGroupBox.Name = "FeedbackModeGroupBox"
        Me.FeedbackModeGroupBox.TabStop = False
        '
        'FeedbackModeRadioButton_3
        '
        Me.FeedbackModeRadioButton_3.AccessibleDescription = Nothing
        Me.FeedbackModeRadioButton_3.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackModeRadioButton_3, "FeedbackModeRadioButton_3")
        Me.FeedbackModeRadioButton_3.BackgroundImage = Nothing
        Me.FeedbackModeRadioButton_3.Font = Nothing
        Me.FeedbackModeRadioButton_3.Name = "FeedbackModeRadioButton_3"
        Me.FeedbackModeRadioButton_3.TabStop = True
        Me.FeedbackModeRadioButton_3.UseVisualStyleBackColor = True
        '
        'FeedbackModeRadioButton_2
        '
        Me.FeedbackModeRadioButton_2.AccessibleDescription = Nothing
        Me.FeedbackModeRadioButton_2.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackModeRadioButton_2, "FeedbackModeRadioButton_2")
        Me.FeedbackModeRadioButton_2.BackgroundImage = Nothing
        Me.FeedbackModeRadioButton_2.Font = Nothing
        Me.FeedbackModeRadioButton_2.Name = "FeedbackModeRadioButton_2"
        Me.FeedbackModeRadioButton_2.TabStop = True
        Me.FeedbackModeRadioButton_2.UseVisualStyleBackColor = True
        '
        'FeedbackModeRadioButton_1
        '
        Me.FeedbackModeRadioButton_1.AccessibleDescription = Nothing
        Me.FeedbackModeRadioButton_1.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackModeRadioButton_1, "FeedbackModeRadioButton_1")
        Me.FeedbackModeRadioButton_1.BackgroundImage = Nothing
        Me.FeedbackModeRadioButton_1.Font = Nothing
        Me.FeedbackModeRadioButton_1.Name = "FeedbackModeRadioButton_1"
        Me.FeedbackModeRadioButton_1.TabStop = True
        Me.FeedbackModeRadioButton_1.UseVisualStyleBackColor = True
        '
        'FeedbackResolution2ParameterTextBox
        '
        Me.FeedbackResolution2ParameterTextBox.AccessibleDescription = Nothing
        Me.FeedbackResolution2ParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackResolution2ParameterTextBox, "FeedbackResolution2ParameterTextBox")
        Me.FeedbackResolution2ParameterTextBox.BackgroundImage = Nothing
        Me.FeedbackResolution2ParameterTextBox.Font = Nothing
        Me.FeedbackResolution2ParameterTextBox.KeepFocusWhenInvalid = False
        Me.FeedbackResolution2ParameterTextBox.Name = "FeedbackResolution2ParameterTextBox"
        Me.FeedbackResolution2ParameterTextBox.OverrideParameterBounds = False
        Me.FeedbackResolution2ParameterTextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 36, ParameterType.RealParameter)
        Me.FeedbackResolution2ParameterTextBox.ParameterNumber = 36
        Me.FeedbackResolution2ParameterTextBox.PortNumber = Nothing
        Me.FeedbackResolution2ParameterTextBox.UserEngMaxValue = "0"
        Me.FeedbackResolution2ParameterTextBox.UserEngMinValue = "0"
        Me.FeedbackResolution2ParameterTextBox.UserInternalMaxValue = 0
        Me.FeedbackResolution2ParameterTextBox.UserInternalMinValue = 0
        '
        'FeedbackUnits2ParameterComboBox
        '
        Me.FeedbackUnits2ParameterComboBox.AccessibleDescription = Nothing
        Me.FeedbackUnits2ParameterComboBox.AccessibleName = Nothing
        Me.FeedbackUnits2ParameterComboBox.AllowReserved = False
        resources.ApplyResources(Me.FeedbackUnits2ParameterComboBox, "FeedbackUnits2ParameterComboBox")
        Me.FeedbackUnits2ParameterComboBox.BackgroundImage = Nothing
        Me.FeedbackUnits2ParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FeedbackUnits2ParameterComboBox.Font = Nothing
        Me.FeedbackUnits2ParameterComboBox.FormattingEnabled = True
        Me.FeedbackUnits2ParameterComboBox.HideReserved = True
        Me.FeedbackUnits2ParameterComboBox.KeepFocusWhenInvalid = False
        Me.FeedbackUnits2ParameterComboBox.Name = "FeedbackUnits2ParameterComboBox"
        Me.FeedbackUnits2ParameterComboBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 34, ParameterType.RealParameter)
        Me.FeedbackUnits2ParameterComboBox.ParameterNumber = 34
        Me.FeedbackUnits2ParameterComboBox.PortNumber = Nothing
        Me.FeedbackUnits2ParameterComboBox.SelectedEnum = -1
        '
        'FeedbackPolarity2ParameterComboBox
        '
        Me.FeedbackPolarity2ParameterComboBox.AccessibleDescription = Nothing
        Me.FeedbackPolarity2ParameterComboBox.AccessibleName = Nothing
        Me.FeedbackPolarity2ParameterComboBox.AllowReserved = False
        resources.ApplyResources(Me.FeedbackPolarity2ParameterComboBox, "FeedbackPolarity2ParameterComboBox")
        Me.FeedbackPolarity2ParameterComboBox.BackgroundImage = Nothing
        Me.FeedbackPolarity2ParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FeedbackPolarity2ParameterComboBox.Font = Nothing
        Me.FeedbackPolarity2ParameterComboBox.FormattingEnabled = True
        Me.FeedbackPolarity2ParameterComboBox.HideReserved = True
        Me.FeedbackPolarity2ParameterComboBox.KeepFocusWhenInvalid = False
        Me.FeedbackPolarity2ParameterComboBox.Name = "FeedbackPolarity2ParameterComboBox"
        Me.FeedbackPolarity2ParameterComboBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 35, ParameterType.RealParameter)
        Me.FeedbackPolarity2ParameterComboBox.ParameterNumber = 35
        Me.FeedbackPolarity2ParameterComboBox.PortNumber = Nothing
        Me.FeedbackPolarity2ParameterComboBox.SelectedEnum = -1
        '
        'FeedbackResolution2ParameterDescUnits
        '
        Me.FeedbackResolution2ParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackResolution2ParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackResolution2ParameterDescUnits, "FeedbackResolution2ParameterDescUnits")
        Me.FeedbackResolution2ParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackResolution2ParameterDescUnits.Controls.Add(Me.FeedbackResolution2ParameterTextBox)
        Me.FeedbackResolution2ParameterDescUnits.Font = Nothing
        Me.FeedbackResolution2ParameterDescUnits.Name = "FeedbackResolution2ParameterDescUnits"
        Me.FeedbackResolution2ParameterDescUnits.Units = Nothing
        '
        'FeedbackUnits2ParameterDescUnits
        '
        Me.FeedbackUnits2ParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackUnits2ParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackUnits2ParameterDescUnits, "FeedbackUnits2ParameterDescUnits")
        Me.FeedbackUnits2ParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackUnits2ParameterDescUnits.Controls.Add(Me.FeedbackUnits2ParameterComboBox)
        Me.FeedbackUnits2ParameterDescUnits.Font = Nothing
        Me.FeedbackUnits2ParameterDescUnits.Name = "FeedbackUnits2ParameterDescUnits"
        Me.FeedbackUnits2ParameterDescUnits.Units = Nothing
        '
        'FeedbackPolarity2ParameterDescUnits
        '
        Me.FeedbackPolarity2ParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackPolarity2ParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackPolarity2ParameterDescUnits, "FeedbackPolarity2ParameterDescUnits")
        Me.FeedbackPolarity2ParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackPolarity2ParameterDescUnits.Controls.Add(Me.FeedbackPolarity2ParameterComboBox)
        Me.FeedbackPolarity2ParameterDescUnits.Font = Nothing
        Me.FeedbackPolarity2ParameterDescUnits.Name = "FeedbackPolarity2ParameterDescUnits"
        Me.FeedbackPolarity2ParameterDescUnits.Units = Nothing
        '
        'FeedbackVoltageMon2ParameterDescUnits
        '
        Me.FeedbackVoltageMon2ParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackVoltageMon2ParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackVoltageMon2ParameterDescUnits, "FeedbackVoltageMon2ParameterDescUnits")
        Me.FeedbackVoltageMon2ParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackVoltageMon2ParameterDescUnits.Controls.Add(Me.FeedbackVoltageMon2ComboBox)
        Me.FeedbackVoltageMon2ParameterDescUnits.Font = Nothing
        Me.FeedbackVoltageMon2ParameterDescUnits.Name = "FeedbackVoltageMon2ParameterDescUnits"
        Me.FeedbackVoltageMon2ParameterDescUnits.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), Param_2_FeedbackVoltageMonitoring, ParameterType.RealParameter)
        '
        'FeedbackVoltageMon2ComboBox
        '
        Me.FeedbackVoltageMon2ComboBox.AccessibleDescription = Nothing
        Me.FeedbackVoltageMon2ComboBox.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackVoltageMon2ComboBox, "FeedbackVoltageMon2ComboBox")
        Me.FeedbackVoltageMon2ComboBox.BackgroundImage = Nothing
        Me.FeedbackVoltageMon2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FeedbackVoltageMon2ComboBox.Font = Nothing
        Me.FeedbackVoltageMon2ComboBox.FormattingEnabled = True
        Me.FeedbackVoltageMon2ComboBox.Items.AddRange(New Object() {resources.GetString("FeedbackVoltageMon2ComboBox.Items"), resources.GetString("FeedbackVoltageMon2ComboBox.Items1"), resources.GetString("FeedbackVoltageMon2ComboBox.Items2"), resources.GetString("FeedbackVoltageMon2ComboBox.Items3"), resources.GetString("FeedbackVoltageMon2ComboBox.Items4")})
        Me.FeedbackVoltageMon2ComboBox.Name = "FeedbackVoltageMon2ComboBox"
        '
        'Encoder2Panel
        '
        Me.Encoder2Panel.AccessibleDescription = Nothing
        Me.Encoder2Panel.AccessibleName = Nothing
        resources.ApplyResources(Me.Encoder2Panel, "Encoder2Panel")
        Me.Encoder2Panel.BackgroundImage = Nothing
        Me.Encoder2Panel.Controls.Add(Me.FeedbackModeGroupBox)
        Me.Encoder2Panel.Controls.Add(Me.FeedbackVoltageMon2ParameterDescUnits)
        Me.Encoder2Panel.Controls.Add(Me.FeedbackResolution2ParameterDescUnits)
        Me.Encoder2Panel.Controls.Add(Me.FeedbackUnits2ParameterDescUnits)
        Me.Encoder2Panel.Controls.Add(Me.FeedbackPolarity2ParameterDescUnits)
        Me.Encoder2Panel.Font = Nothing
        Me.Encoder2Panel.Name = "Encoder2Panel"
        '
        'EnableEncoder2
        '
        Me.EnableEncoder2.AccessibleDescription = Nothing
        Me.EnableEncoder2.AccessibleName = Nothing
        resources.ApplyResources(Me.EnableEncoder2, "EnableEncoder2")
        Me.EnableEncoder2.BackgroundImage = Nothing
        Me.EnableEncoder2.Font = Nothing
        Me.EnableEncoder2.Name = "EnableEncoder2"
        Me.EnableEncoder2.UseVisualStyleBackColor = True
        '
        'SafeSpeedMonitor_Feedback_Mode_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.EnableEncoder2)
        Me.Controls.Add(Me.Encoder2Panel)
        Me.Controls.Add(Me.FeedbackVoltageMonParameterDescUnits)
        Me.Controls.Add(Me.FeedbackPolarityParameterDescUnits)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.FeedbackResolutionParameterDescUnits)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FeedbackUnitsParameterDescUnits)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.FeedbackTypeParameterDescUnits)
        Me.Controls.Add(Me.OverSpeed1ParameterDescUnits)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Feedback_Mode_Page"
        Me.FeedbackVoltageMonParameterDescUnits.ResumeLayout(False)
        Me.FeedbackPolarityParameterDescUnits.ResumeLayout(False)
        Me.FeedbackResolutionParameterDescUnits.ResumeLayout(False)
        Me.FeedbackResolutionParameterDescUnits.PerformLayout()
        Me.FeedbackUnitsParameterDescUnits.ResumeLayout(False)
        Me.FeedbackTypeParameterDescUnits.ResumeLayout(False)
        Me.OverSpeed1ParameterDescUnits.ResumeLayout(False)
        Me.FeedbackModeGroupBox.ResumeLayout(False)
        Me.FeedbackModeGroupBox.PerformLayout()
        Me.FeedbackResolution2ParameterDescUnits.ResumeLayout(False)
        Me.FeedbackResolution2ParameterDescUnits.PerformLayout()
        Me.FeedbackUnits2ParameterDescUnits.ResumeLayout(False)
        Me.FeedbackPolarity2ParameterDescUnits.ResumeLayout(False)
        Me.FeedbackVoltageMon2ParameterDescUnits.ResumeLayout(False)
        Me.Encoder2Panel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FeedbackVoltageMonParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackPolarityParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackPolarityParameterComboBox As SylaTec.ParameterComboBox
    Friend WithEvents FeedbackResolutionParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackResolutionParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents FeedbackUnitsParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackUnitsParameterComboBox As SylaTec.ParameterComboBox
    Friend WithEvents FeedbackTypeParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackTypeParameterComboBox As SylaTec.ParameterComboBox
    Friend WithEvents OverSpeed1ParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents OverSpeed1ParameterComboBox As SylaTec.ParameterComboBox
    Friend WithEvents FeedbackVoltageMon2ParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackPolarity2ParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackPolarity2ParameterComboBox As SylaTec.ParameterComboBox
    Friend WithEvents FeedbackUnits2ParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackUnits2ParameterComboBox As SylaTec.ParameterComboBox
    Friend WithEvents FeedbackResolution2ParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackResolution2ParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents Encoder2Panel As System.Windows.Forms.Panel
    Friend WithEvents EnableEncoder2 As System.Windows.Forms.CheckBox
    Friend WithEvents FeedbackVoltageMonComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FeedbackVoltageMon2ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FeedbackModeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FeedbackModeRadioButton_3 As System.Windows.Forms.RadioButton
    Friend WithEvents FeedbackModeRadioButton_2 As System.Windows.Forms.RadioButton
    Friend WithEvents FeedbackModeRadioButton_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
