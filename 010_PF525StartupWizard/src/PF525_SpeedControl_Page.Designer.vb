Partial Class PF525_SpeedControl_Page
    Inherits SylaTec.WizardPage

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF525_SpeedControl_Page))
        Me.titleLabel = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.cmbSpeedReference = New SylaTec.ParameterComboBox()
        Me.lblSpeedReference = New System.Windows.Forms.Label()
        Me.cmbSpeedReference2 = New SylaTec.ParameterComboBox()
        Me.lblSpeedReference2 = New System.Windows.Forms.Label()
        Me.cmbSpeedReference3 = New SylaTec.ParameterComboBox()
        Me.lblSpeedReference3 = New System.Windows.Forms.Label()
        Me.pnlNetworkOption = New System.Windows.Forms.Panel()
        Me.panel = New System.Windows.Forms.Label()
        Me.pnlSerialDSI = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlAnalog = New System.Windows.Forms.Panel()
        Me.pnlScaling = New System.Windows.Forms.Panel()
        Me.cmbBiPolar = New SylaTec.ParameterComboBox()
        Me.lblBiPolar = New System.Windows.Forms.Label()
        Me.txtMinFreq = New SylaTec.ParameterTextBox()
        Me.txtMaxFreq = New SylaTec.ParameterTextBox()
        Me.lblLineLow = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblLineHigh = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblHigh2 = New System.Windows.Forms.Label()
        Me.lblLow2 = New System.Windows.Forms.Label()
        Me.txtLineLow = New SylaTec.ParameterTextBox()
        Me.txtLineHigh = New SylaTec.ParameterTextBox()
        Me.ParameterTextBox5 = New SylaTec.ParameterTextBox()
        Me.ParameterTextBox6 = New SylaTec.ParameterTextBox()
        Me.lblAnalogLoss = New System.Windows.Forms.Label()
        Me.cmbanaloginloss = New SylaTec.ParameterComboBox()
        Me.AnalogValue = New System.Windows.Forms.Label()
        Me.analogValueLabel = New System.Windows.Forms.Label()
        Me.picturePanel = New System.Windows.Forms.Panel()
        Me.commonTerminal = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.number3bar = New System.Windows.Forms.PictureBox()
        Me.number2bar = New System.Windows.Forms.PictureBox()
        Me.number1bar = New System.Windows.Forms.PictureBox()
        Me.number3text = New System.Windows.Forms.Label()
        Me.number2text = New System.Windows.Forms.Label()
        Me.number1text = New System.Windows.Forms.Label()
        Me.voltstextplus = New System.Windows.Forms.Label()
        Me.ampstextplus = New System.Windows.Forms.Label()
        Me.preset15Label2 = New System.Windows.Forms.Label()
        Me.preset15Label = New System.Windows.Forms.Label()
        Me.preset15TextBox = New SylaTec.ParameterTextBox()
        Me.preset14Label2 = New System.Windows.Forms.Label()
        Me.preset14Label = New System.Windows.Forms.Label()
        Me.preset14TextBox = New SylaTec.ParameterTextBox()
        Me.preset13Label2 = New System.Windows.Forms.Label()
        Me.preset13Label = New System.Windows.Forms.Label()
        Me.preset13TextBox = New SylaTec.ParameterTextBox()
        Me.preset12Label2 = New System.Windows.Forms.Label()
        Me.preset12Label = New System.Windows.Forms.Label()
        Me.preset12TextBox = New SylaTec.ParameterTextBox()
        Me.preset11Label2 = New System.Windows.Forms.Label()
        Me.preset11Label = New System.Windows.Forms.Label()
        Me.preset11TextBox = New SylaTec.ParameterTextBox()
        Me.preset10Label2 = New System.Windows.Forms.Label()
        Me.preset10Label = New System.Windows.Forms.Label()
        Me.preset10TextBox = New SylaTec.ParameterTextBox()
        Me.preset9Label2 = New System.Windows.Forms.Label()
        Me.preset9Label = New System.Windows.Forms.Label()
        Me.preset9TextBox = New SylaTec.ParameterTextBox()
        Me.preset8Label2 = New System.Windows.Forms.Label()
        Me.preset8Label = New System.Windows.Forms.Label()
        Me.preset8TextBox = New SylaTec.ParameterTextBox()
        Me.preset7Label2 = New System.Windows.Forms.Label()
        Me.preset7Label = New System.Windows.Forms.Label()
        Me.preset7TextBox = New SylaTec.ParameterTextBox()
        Me.preset6Label2 = New System.Windows.Forms.Label()
        Me.preset6Label = New System.Windows.Forms.Label()
        Me.preset6TextBox = New SylaTec.ParameterTextBox()
        Me.preset5Label2 = New System.Windows.Forms.Label()
        Me.preset5Label = New System.Windows.Forms.Label()
        Me.preset5TextBox = New SylaTec.ParameterTextBox()
        Me.preset4Label2 = New System.Windows.Forms.Label()
        Me.preset4Label = New System.Windows.Forms.Label()
        Me.preset4TextBox = New SylaTec.ParameterTextBox()
        Me.preset3Label2 = New System.Windows.Forms.Label()
        Me.preset3Label = New System.Windows.Forms.Label()
        Me.preset3TextBox = New SylaTec.ParameterTextBox()
        Me.preset2Label2 = New System.Windows.Forms.Label()
        Me.preset2Label = New System.Windows.Forms.Label()
        Me.preset2TextBox = New SylaTec.ParameterTextBox()
        Me.preset1Label2 = New System.Windows.Forms.Label()
        Me.preset1Label = New System.Windows.Forms.Label()
        Me.preset1TextBox = New SylaTec.ParameterTextBox()
        Me.preset0Label2 = New System.Windows.Forms.Label()
        Me.preset0Label = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.preset0TextBox = New SylaTec.ParameterTextBox()
        Me.pnlPresetFreqs = New System.Windows.Forms.Panel()
        Me.pnlExternalFreq = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.pnlDeviceLogix = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.pnlAnalogMult = New System.Windows.Forms.Panel()
        Me.speedcommandLabel = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.AmpsMultLabel = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.VoltsMultLabel = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.pnlPID1 = New System.Windows.Forms.Panel()
        Me.txtPIDSetpoint = New SylaTec.ParameterTextBox()
        Me.cmbPIDInvertErr = New SylaTec.ParameterComboBox()
        Me.lblPIDInvertErr = New System.Windows.Forms.Label()
        Me.lblPIDPreload = New System.Windows.Forms.Label()
        Me.txtPIDPreload = New SylaTec.ParameterTextBox()
        Me.lblPIDDeadband = New System.Windows.Forms.Label()
        Me.txtPIDDeadband = New SylaTec.ParameterTextBox()
        Me.lblPIDSetpoint = New System.Windows.Forms.Label()
        Me.txtPIDDiffRate = New SylaTec.ParameterTextBox()
        Me.lblPIDDiffRate = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblPIDIntegTime = New System.Windows.Forms.Label()
        Me.txtPIDIntegTime = New SylaTec.ParameterTextBox()
        Me.lblPIDPropGain = New System.Windows.Forms.Label()
        Me.txtPIDPropGain = New SylaTec.ParameterTextBox()
        Me.lblPIDTrimLo2 = New System.Windows.Forms.Label()
        Me.lblPIDTrimLo = New System.Windows.Forms.Label()
        Me.txtPIDTrimLo = New SylaTec.ParameterTextBox()
        Me.lblPIDTrimHi2 = New System.Windows.Forms.Label()
        Me.cmbPIDFdbackSel = New SylaTec.ParameterComboBox()
        Me.lblPIDTrimHi = New System.Windows.Forms.Label()
        Me.lblPIDFdbackSel = New System.Windows.Forms.Label()
        Me.txtPIDTrimHi = New SylaTec.ParameterTextBox()
        Me.cmbPIDTrimSel = New SylaTec.ParameterComboBox()
        Me.lblPIDTrimSel = New System.Windows.Forms.Label()
        Me.cmbPIDRefSel = New SylaTec.ParameterComboBox()
        Me.lblPIDRefSelect = New System.Windows.Forms.Label()
        Me.pnlMOP = New System.Windows.Forms.Panel()
        Me.cmbMOPResetSel = New SylaTec.ParameterComboBox()
        Me.lblMOPResetSel = New System.Windows.Forms.Label()
        Me.cmbMOPPreload = New SylaTec.ParameterComboBox()
        Me.lblMOPPreload = New System.Windows.Forms.Label()
        Me.txtMOPTime = New SylaTec.ParameterTextBox()
        Me.lblMOPTime = New System.Windows.Forms.Label()
        Me.pnlPulse = New System.Windows.Forms.Panel()
        Me.txtPulse = New SylaTec.ParameterTextBox()
        Me.lblPulse = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.pnlPositioning = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.pnlDrivePot = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.infoLabel = New System.Windows.Forms.Label()
        Me.pnlEtherNetIP = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlInternalFreq = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlEncoder = New System.Windows.Forms.Panel()
        Me.txtEncoderPPR = New SylaTec.ParameterTextBox()
        Me.lblEncoderPPR = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.pnlSpeedRef1 = New System.Windows.Forms.Panel()
        Me.lblSpeedReferenceErrorLabel = New System.Windows.Forms.Label()
        Me.pnlSpeedRef2 = New System.Windows.Forms.Panel()
        Me.lblSpeedReference2ErrorLabel = New System.Windows.Forms.Label()
        Me.pnlSpeedRef3 = New System.Windows.Forms.Panel()
        Me.lblSpeedReference3ErrorLabel = New System.Windows.Forms.Label()
        Me.pnlAnalogVContainer = New System.Windows.Forms.Panel()
        Me.pnlPID2 = New System.Windows.Forms.Panel()
        Me.cmbPID2InvertErr = New SylaTec.ParameterComboBox()
        Me.txtPID2Setpoint = New SylaTec.ParameterTextBox()
        Me.lblPID2InvertErr = New System.Windows.Forms.Label()
        Me.lblPID2Preload = New System.Windows.Forms.Label()
        Me.txtPID2Preload = New SylaTec.ParameterTextBox()
        Me.lblPID2Deadband = New System.Windows.Forms.Label()
        Me.txtPID2Deadband = New SylaTec.ParameterTextBox()
        Me.lblPID2Setpoint = New System.Windows.Forms.Label()
        Me.txtPID2DiffRate = New SylaTec.ParameterTextBox()
        Me.lblPID2DiffRate = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblPID2IntegTime = New System.Windows.Forms.Label()
        Me.txtPID2IntegTime = New SylaTec.ParameterTextBox()
        Me.lblPID2PropGain = New System.Windows.Forms.Label()
        Me.txtPID2PropGain = New SylaTec.ParameterTextBox()
        Me.lblPID2TrimLo2 = New System.Windows.Forms.Label()
        Me.lblPID2TrimLo = New System.Windows.Forms.Label()
        Me.txtPID2TrimLo = New SylaTec.ParameterTextBox()
        Me.lblPID2TrimHi2 = New System.Windows.Forms.Label()
        Me.cmbPID2FdbckSel = New SylaTec.ParameterComboBox()
        Me.lblPID2TrimHi = New System.Windows.Forms.Label()
        Me.lblPID2FdbckSel = New System.Windows.Forms.Label()
        Me.txtPID2TrimHi = New SylaTec.ParameterTextBox()
        Me.cmbPID2TrimSel = New SylaTec.ParameterComboBox()
        Me.lblPID2TrimSel = New System.Windows.Forms.Label()
        Me.cmbPID2RefSel = New SylaTec.ParameterComboBox()
        Me.lblPID2RefSel = New System.Windows.Forms.Label()
        Me.pnlAnalogAContainer = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblAnalogALoss = New System.Windows.Forms.Label()
        Me.cmbAnalogALoss = New SylaTec.ParameterComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ParameterTextBox1 = New SylaTec.ParameterTextBox()
        Me.ParameterTextBox2 = New SylaTec.ParameterTextBox()
        Me.lblLineLowA = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblLineHighA = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblAHi = New System.Windows.Forms.Label()
        Me.lblALo = New System.Windows.Forms.Label()
        Me.txtLineLowA = New SylaTec.ParameterTextBox()
        Me.txtLineHighA = New SylaTec.ParameterTextBox()
        Me.ParameterTextBox7 = New SylaTec.ParameterTextBox()
        Me.ParameterTextBox8 = New SylaTec.ParameterTextBox()
        Me.AnalogValueA = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.pnlNetworkOption.SuspendLayout()
        Me.pnlSerialDSI.SuspendLayout()
        Me.pnlAnalog.SuspendLayout()
        Me.pnlScaling.SuspendLayout()
        Me.picturePanel.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.number3bar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.number2bar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.number1bar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPresetFreqs.SuspendLayout()
        Me.pnlExternalFreq.SuspendLayout()
        Me.pnlDeviceLogix.SuspendLayout()
        Me.pnlAnalogMult.SuspendLayout()
        Me.pnlPID1.SuspendLayout()
        Me.pnlMOP.SuspendLayout()
        Me.pnlPulse.SuspendLayout()
        Me.pnlPositioning.SuspendLayout()
        Me.pnlDrivePot.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEtherNetIP.SuspendLayout()
        Me.pnlInternalFreq.SuspendLayout()
        Me.pnlEncoder.SuspendLayout()
        Me.pnlSpeedRef1.SuspendLayout()
        Me.pnlSpeedRef2.SuspendLayout()
        Me.pnlSpeedRef3.SuspendLayout()
        Me.pnlAnalogVContainer.SuspendLayout()
        Me.pnlPID2.SuspendLayout()
        Me.pnlAnalogAContainer.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'cmbSpeedReference
        '
        Me.cmbSpeedReference.AllowReserved = False
        Me.cmbSpeedReference.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpeedReference.FormattingEnabled = True
        Me.cmbSpeedReference.HideReserved = True
        Me.cmbSpeedReference.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbSpeedReference, "cmbSpeedReference")
        Me.cmbSpeedReference.Name = "cmbSpeedReference"
        Me.cmbSpeedReference.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 47, ParameterType.RealParameter)
        Me.cmbSpeedReference.ParameterNumber = 47
        Me.cmbSpeedReference.PortNumber = 0
        Me.cmbSpeedReference.SelectedEnum = -1
        '
        'lblSpeedReference
        '
        resources.ApplyResources(Me.lblSpeedReference, "lblSpeedReference")
        Me.lblSpeedReference.Name = "lblSpeedReference"
        '
        'cmbSpeedReference2
        '
        Me.cmbSpeedReference2.AllowReserved = False
        Me.cmbSpeedReference2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpeedReference2.FormattingEnabled = True
        Me.cmbSpeedReference2.HideReserved = True
        Me.cmbSpeedReference2.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbSpeedReference2, "cmbSpeedReference2")
        Me.cmbSpeedReference2.Name = "cmbSpeedReference2"
        Me.cmbSpeedReference2.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 49, ParameterType.RealParameter)
        Me.cmbSpeedReference2.ParameterNumber = 49
        Me.cmbSpeedReference2.PortNumber = 0
        Me.cmbSpeedReference2.SelectedEnum = -1
        '
        'lblSpeedReference2
        '
        resources.ApplyResources(Me.lblSpeedReference2, "lblSpeedReference2")
        Me.lblSpeedReference2.Name = "lblSpeedReference2"
        '
        'cmbSpeedReference3
        '
        Me.cmbSpeedReference3.AllowReserved = False
        Me.cmbSpeedReference3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpeedReference3.FormattingEnabled = True
        Me.cmbSpeedReference3.HideReserved = True
        Me.cmbSpeedReference3.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbSpeedReference3, "cmbSpeedReference3")
        Me.cmbSpeedReference3.Name = "cmbSpeedReference3"
        Me.cmbSpeedReference3.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 51, ParameterType.RealParameter)
        Me.cmbSpeedReference3.ParameterNumber = 51
        Me.cmbSpeedReference3.PortNumber = 0
        Me.cmbSpeedReference3.SelectedEnum = -1
        '
        'lblSpeedReference3
        '
        resources.ApplyResources(Me.lblSpeedReference3, "lblSpeedReference3")
        Me.lblSpeedReference3.Name = "lblSpeedReference3"
        '
        'pnlNetworkOption
        '
        resources.ApplyResources(Me.pnlNetworkOption, "pnlNetworkOption")
        Me.pnlNetworkOption.Controls.Add(Me.panel)
        Me.pnlNetworkOption.Name = "pnlNetworkOption"
        '
        'panel
        '
        resources.ApplyResources(Me.panel, "panel")
        Me.panel.Name = "panel"
        '
        'pnlSerialDSI
        '
        resources.ApplyResources(Me.pnlSerialDSI, "pnlSerialDSI")
        Me.pnlSerialDSI.Controls.Add(Me.Label2)
        Me.pnlSerialDSI.Name = "pnlSerialDSI"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'pnlAnalog
        '
        Me.pnlAnalog.Controls.Add(Me.pnlScaling)
        Me.pnlAnalog.Controls.Add(Me.lblAnalogLoss)
        Me.pnlAnalog.Controls.Add(Me.cmbanaloginloss)
        Me.pnlAnalog.Controls.Add(Me.AnalogValue)
        Me.pnlAnalog.Controls.Add(Me.analogValueLabel)
        resources.ApplyResources(Me.pnlAnalog, "pnlAnalog")
        Me.pnlAnalog.Name = "pnlAnalog"
        '
        'pnlScaling
        '
        Me.pnlScaling.Controls.Add(Me.cmbBiPolar)
        Me.pnlScaling.Controls.Add(Me.lblBiPolar)
        Me.pnlScaling.Controls.Add(Me.txtMinFreq)
        Me.pnlScaling.Controls.Add(Me.txtMaxFreq)
        Me.pnlScaling.Controls.Add(Me.lblLineLow)
        Me.pnlScaling.Controls.Add(Me.Label5)
        Me.pnlScaling.Controls.Add(Me.Label6)
        Me.pnlScaling.Controls.Add(Me.lblLineHigh)
        Me.pnlScaling.Controls.Add(Me.Label9)
        Me.pnlScaling.Controls.Add(Me.GroupBox1)
        Me.pnlScaling.Controls.Add(Me.lblHigh2)
        Me.pnlScaling.Controls.Add(Me.lblLow2)
        Me.pnlScaling.Controls.Add(Me.txtLineLow)
        Me.pnlScaling.Controls.Add(Me.txtLineHigh)
        Me.pnlScaling.Controls.Add(Me.ParameterTextBox5)
        Me.pnlScaling.Controls.Add(Me.ParameterTextBox6)
        resources.ApplyResources(Me.pnlScaling, "pnlScaling")
        Me.pnlScaling.Name = "pnlScaling"
        '
        'cmbBiPolar
        '
        Me.cmbBiPolar.AllowReserved = False
        Me.cmbBiPolar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBiPolar.FormattingEnabled = True
        Me.cmbBiPolar.HideReserved = True
        Me.cmbBiPolar.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbBiPolar, "cmbBiPolar")
        Me.cmbBiPolar.Name = "cmbBiPolar"
        Me.cmbBiPolar.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 93, ParameterType.RealParameter)
        Me.cmbBiPolar.ParameterNumber = 93
        Me.cmbBiPolar.PortNumber = 0
        Me.cmbBiPolar.SelectedEnum = -1
        '
        'lblBiPolar
        '
        resources.ApplyResources(Me.lblBiPolar, "lblBiPolar")
        Me.lblBiPolar.Name = "lblBiPolar"
        '
        'txtMinFreq
        '
        Me.txtMinFreq.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtMinFreq, "txtMinFreq")
        Me.txtMinFreq.Name = "txtMinFreq"
        Me.txtMinFreq.OverrideParameterBounds = False
        Me.txtMinFreq.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 43, ParameterType.RealParameter)
        Me.txtMinFreq.ParameterNumber = 43
        Me.txtMinFreq.PortNumber = 0
        Me.txtMinFreq.UserEngMaxValue = "0"
        Me.txtMinFreq.UserEngMinValue = "0"
        Me.txtMinFreq.UserInternalMaxValue = 0
        Me.txtMinFreq.UserInternalMinValue = 0
        '
        'txtMaxFreq
        '
        Me.txtMaxFreq.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtMaxFreq, "txtMaxFreq")
        Me.txtMaxFreq.Name = "txtMaxFreq"
        Me.txtMaxFreq.OverrideParameterBounds = False
        Me.txtMaxFreq.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 44, ParameterType.RealParameter)
        Me.txtMaxFreq.ParameterNumber = 44
        Me.txtMaxFreq.PortNumber = 0
        Me.txtMaxFreq.UserEngMaxValue = "0"
        Me.txtMaxFreq.UserEngMinValue = "0"
        Me.txtMaxFreq.UserInternalMaxValue = 0
        Me.txtMaxFreq.UserInternalMinValue = 0
        '
        'lblLineLow
        '
        resources.ApplyResources(Me.lblLineLow, "lblLineLow")
        Me.lblLineLow.Name = "lblLineLow"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'lblLineHigh
        '
        resources.ApplyResources(Me.lblLineHigh, "lblLineHigh")
        Me.lblLineHigh.Name = "lblLineHigh"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lblHigh2
        '
        resources.ApplyResources(Me.lblHigh2, "lblHigh2")
        Me.lblHigh2.Name = "lblHigh2"
        '
        'lblLow2
        '
        resources.ApplyResources(Me.lblLow2, "lblLow2")
        Me.lblLow2.Name = "lblLow2"
        '
        'txtLineLow
        '
        Me.txtLineLow.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtLineLow, "txtLineLow")
        Me.txtLineLow.Name = "txtLineLow"
        Me.txtLineLow.OverrideParameterBounds = False
        Me.txtLineLow.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 91, ParameterType.RealParameter)
        Me.txtLineLow.ParameterNumber = 91
        Me.txtLineLow.PortNumber = 0
        Me.txtLineLow.UserEngMaxValue = "0"
        Me.txtLineLow.UserEngMinValue = "0"
        Me.txtLineLow.UserInternalMaxValue = 0
        Me.txtLineLow.UserInternalMinValue = 0
        '
        'txtLineHigh
        '
        Me.txtLineHigh.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtLineHigh, "txtLineHigh")
        Me.txtLineHigh.Name = "txtLineHigh"
        Me.txtLineHigh.OverrideParameterBounds = False
        Me.txtLineHigh.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 92, ParameterType.RealParameter)
        Me.txtLineHigh.ParameterNumber = 92
        Me.txtLineHigh.PortNumber = 0
        Me.txtLineHigh.UserEngMaxValue = "0"
        Me.txtLineHigh.UserEngMinValue = "0"
        Me.txtLineHigh.UserInternalMaxValue = 0
        Me.txtLineHigh.UserInternalMinValue = 0
        '
        'ParameterTextBox5
        '
        Me.ParameterTextBox5.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.ParameterTextBox5, "ParameterTextBox5")
        Me.ParameterTextBox5.Name = "ParameterTextBox5"
        Me.ParameterTextBox5.OverrideParameterBounds = False
        Me.ParameterTextBox5.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 111, ParameterType.RealParameter)
        Me.ParameterTextBox5.ParameterNumber = 111
        Me.ParameterTextBox5.PortNumber = 0
        Me.ParameterTextBox5.UserEngMaxValue = "0"
        Me.ParameterTextBox5.UserEngMinValue = "0"
        Me.ParameterTextBox5.UserInternalMaxValue = 0
        Me.ParameterTextBox5.UserInternalMinValue = 0
        '
        'ParameterTextBox6
        '
        Me.ParameterTextBox6.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.ParameterTextBox6, "ParameterTextBox6")
        Me.ParameterTextBox6.Name = "ParameterTextBox6"
        Me.ParameterTextBox6.OverrideParameterBounds = False
        Me.ParameterTextBox6.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 110, ParameterType.RealParameter)
        Me.ParameterTextBox6.ParameterNumber = 110
        Me.ParameterTextBox6.PortNumber = 0
        Me.ParameterTextBox6.UserEngMaxValue = "0"
        Me.ParameterTextBox6.UserEngMinValue = "0"
        Me.ParameterTextBox6.UserInternalMaxValue = 0
        Me.ParameterTextBox6.UserInternalMinValue = 0
        '
        'lblAnalogLoss
        '
        resources.ApplyResources(Me.lblAnalogLoss, "lblAnalogLoss")
        Me.lblAnalogLoss.Name = "lblAnalogLoss"
        '
        'cmbanaloginloss
        '
        Me.cmbanaloginloss.AllowReserved = False
        Me.cmbanaloginloss.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbanaloginloss.HideReserved = True
        Me.cmbanaloginloss.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbanaloginloss, "cmbanaloginloss")
        Me.cmbanaloginloss.Name = "cmbanaloginloss"
        Me.cmbanaloginloss.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 94, ParameterType.RealParameter)
        Me.cmbanaloginloss.ParameterNumber = 94
        Me.cmbanaloginloss.PortNumber = 0
        Me.cmbanaloginloss.SelectedEnum = -1
        '
        'AnalogValue
        '
        resources.ApplyResources(Me.AnalogValue, "AnalogValue")
        Me.AnalogValue.Name = "AnalogValue"
        '
        'analogValueLabel
        '
        resources.ApplyResources(Me.analogValueLabel, "analogValueLabel")
        Me.analogValueLabel.Name = "analogValueLabel"
        '
        'picturePanel
        '
        Me.picturePanel.Controls.Add(Me.commonTerminal)
        Me.picturePanel.Controls.Add(Me.PictureBox2)
        Me.picturePanel.Controls.Add(Me.number3bar)
        Me.picturePanel.Controls.Add(Me.number2bar)
        Me.picturePanel.Controls.Add(Me.number1bar)
        Me.picturePanel.Controls.Add(Me.number3text)
        Me.picturePanel.Controls.Add(Me.number2text)
        Me.picturePanel.Controls.Add(Me.number1text)
        Me.picturePanel.Controls.Add(Me.voltstextplus)
        Me.picturePanel.Controls.Add(Me.ampstextplus)
        resources.ApplyResources(Me.picturePanel, "picturePanel")
        Me.picturePanel.Name = "picturePanel"
        '
        'commonTerminal
        '
        resources.ApplyResources(Me.commonTerminal, "commonTerminal")
        Me.commonTerminal.Name = "commonTerminal"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'number3bar
        '
        Me.number3bar.BackColor = System.Drawing.SystemColors.ActiveBorder
        resources.ApplyResources(Me.number3bar, "number3bar")
        Me.number3bar.Name = "number3bar"
        Me.number3bar.TabStop = False
        '
        'number2bar
        '
        Me.number2bar.BackColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.number2bar, "number2bar")
        Me.number2bar.Name = "number2bar"
        Me.number2bar.TabStop = False
        '
        'number1bar
        '
        Me.number1bar.BackColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.number1bar, "number1bar")
        Me.number1bar.Name = "number1bar"
        Me.number1bar.TabStop = False
        '
        'number3text
        '
        resources.ApplyResources(Me.number3text, "number3text")
        Me.number3text.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.number3text.Name = "number3text"
        '
        'number2text
        '
        resources.ApplyResources(Me.number2text, "number2text")
        Me.number2text.Name = "number2text"
        '
        'number1text
        '
        resources.ApplyResources(Me.number1text, "number1text")
        Me.number1text.Name = "number1text"
        '
        'voltstextplus
        '
        resources.ApplyResources(Me.voltstextplus, "voltstextplus")
        Me.voltstextplus.Name = "voltstextplus"
        '
        'ampstextplus
        '
        resources.ApplyResources(Me.ampstextplus, "ampstextplus")
        Me.ampstextplus.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.ampstextplus.Name = "ampstextplus"
        '
        'preset15Label2
        '
        resources.ApplyResources(Me.preset15Label2, "preset15Label2")
        Me.preset15Label2.Name = "preset15Label2"
        '
        'preset15Label
        '
        resources.ApplyResources(Me.preset15Label, "preset15Label")
        Me.preset15Label.Name = "preset15Label"
        '
        'preset15TextBox
        '
        Me.preset15TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset15TextBox, "preset15TextBox")
        Me.preset15TextBox.Name = "preset15TextBox"
        Me.preset15TextBox.OverrideParameterBounds = False
        Me.preset15TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 425, ParameterType.RealParameter)
        Me.preset15TextBox.ParameterNumber = 425
        Me.preset15TextBox.PortNumber = 0
        Me.preset15TextBox.UserEngMaxValue = "0"
        Me.preset15TextBox.UserEngMinValue = "0"
        Me.preset15TextBox.UserInternalMaxValue = 0
        Me.preset15TextBox.UserInternalMinValue = 0
        '
        'preset14Label2
        '
        resources.ApplyResources(Me.preset14Label2, "preset14Label2")
        Me.preset14Label2.Name = "preset14Label2"
        '
        'preset14Label
        '
        resources.ApplyResources(Me.preset14Label, "preset14Label")
        Me.preset14Label.Name = "preset14Label"
        '
        'preset14TextBox
        '
        Me.preset14TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset14TextBox, "preset14TextBox")
        Me.preset14TextBox.Name = "preset14TextBox"
        Me.preset14TextBox.OverrideParameterBounds = False
        Me.preset14TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 424, ParameterType.RealParameter)
        Me.preset14TextBox.ParameterNumber = 424
        Me.preset14TextBox.PortNumber = 0
        Me.preset14TextBox.UserEngMaxValue = "0"
        Me.preset14TextBox.UserEngMinValue = "0"
        Me.preset14TextBox.UserInternalMaxValue = 0
        Me.preset14TextBox.UserInternalMinValue = 0
        '
        'preset13Label2
        '
        resources.ApplyResources(Me.preset13Label2, "preset13Label2")
        Me.preset13Label2.Name = "preset13Label2"
        '
        'preset13Label
        '
        resources.ApplyResources(Me.preset13Label, "preset13Label")
        Me.preset13Label.Name = "preset13Label"
        '
        'preset13TextBox
        '
        Me.preset13TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset13TextBox, "preset13TextBox")
        Me.preset13TextBox.Name = "preset13TextBox"
        Me.preset13TextBox.OverrideParameterBounds = False
        Me.preset13TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 423, ParameterType.RealParameter)
        Me.preset13TextBox.ParameterNumber = 423
        Me.preset13TextBox.PortNumber = 0
        Me.preset13TextBox.UserEngMaxValue = "0"
        Me.preset13TextBox.UserEngMinValue = "0"
        Me.preset13TextBox.UserInternalMaxValue = 0
        Me.preset13TextBox.UserInternalMinValue = 0
        '
        'preset12Label2
        '
        resources.ApplyResources(Me.preset12Label2, "preset12Label2")
        Me.preset12Label2.Name = "preset12Label2"
        '
        'preset12Label
        '
        resources.ApplyResources(Me.preset12Label, "preset12Label")
        Me.preset12Label.Name = "preset12Label"
        '
        'preset12TextBox
        '
        Me.preset12TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset12TextBox, "preset12TextBox")
        Me.preset12TextBox.Name = "preset12TextBox"
        Me.preset12TextBox.OverrideParameterBounds = False
        Me.preset12TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 422, ParameterType.RealParameter)
        Me.preset12TextBox.ParameterNumber = 422
        Me.preset12TextBox.PortNumber = 0
        Me.preset12TextBox.UserEngMaxValue = "0"
        Me.preset12TextBox.UserEngMinValue = "0"
        Me.preset12TextBox.UserInternalMaxValue = 0
        Me.preset12TextBox.UserInternalMinValue = 0
        '
        'preset11Label2
        '
        resources.ApplyResources(Me.preset11Label2, "preset11Label2")
        Me.preset11Label2.Name = "preset11Label2"
        '
        'preset11Label
        '
        resources.ApplyResources(Me.preset11Label, "preset11Label")
        Me.preset11Label.Name = "preset11Label"
        '
        'preset11TextBox
        '
        Me.preset11TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset11TextBox, "preset11TextBox")
        Me.preset11TextBox.Name = "preset11TextBox"
        Me.preset11TextBox.OverrideParameterBounds = False
        Me.preset11TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 421, ParameterType.RealParameter)
        Me.preset11TextBox.ParameterNumber = 421
        Me.preset11TextBox.PortNumber = 0
        Me.preset11TextBox.UserEngMaxValue = "0"
        Me.preset11TextBox.UserEngMinValue = "0"
        Me.preset11TextBox.UserInternalMaxValue = 0
        Me.preset11TextBox.UserInternalMinValue = 0
        '
        'preset10Label2
        '
        resources.ApplyResources(Me.preset10Label2, "preset10Label2")
        Me.preset10Label2.Name = "preset10Label2"
        '
        'preset10Label
        '
        resources.ApplyResources(Me.preset10Label, "preset10Label")
        Me.preset10Label.Name = "preset10Label"
        '
        'preset10TextBox
        '
        Me.preset10TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset10TextBox, "preset10TextBox")
        Me.preset10TextBox.Name = "preset10TextBox"
        Me.preset10TextBox.OverrideParameterBounds = False
        Me.preset10TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 420, ParameterType.RealParameter)
        Me.preset10TextBox.ParameterNumber = 420
        Me.preset10TextBox.PortNumber = 0
        Me.preset10TextBox.UserEngMaxValue = "0"
        Me.preset10TextBox.UserEngMinValue = "0"
        Me.preset10TextBox.UserInternalMaxValue = 0
        Me.preset10TextBox.UserInternalMinValue = 0
        '
        'preset9Label2
        '
        resources.ApplyResources(Me.preset9Label2, "preset9Label2")
        Me.preset9Label2.Name = "preset9Label2"
        '
        'preset9Label
        '
        resources.ApplyResources(Me.preset9Label, "preset9Label")
        Me.preset9Label.Name = "preset9Label"
        '
        'preset9TextBox
        '
        Me.preset9TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset9TextBox, "preset9TextBox")
        Me.preset9TextBox.Name = "preset9TextBox"
        Me.preset9TextBox.OverrideParameterBounds = False
        Me.preset9TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 419, ParameterType.RealParameter)
        Me.preset9TextBox.ParameterNumber = 419
        Me.preset9TextBox.PortNumber = 0
        Me.preset9TextBox.UserEngMaxValue = "0"
        Me.preset9TextBox.UserEngMinValue = "0"
        Me.preset9TextBox.UserInternalMaxValue = 0
        Me.preset9TextBox.UserInternalMinValue = 0
        '
        'preset8Label2
        '
        resources.ApplyResources(Me.preset8Label2, "preset8Label2")
        Me.preset8Label2.Name = "preset8Label2"
        '
        'preset8Label
        '
        resources.ApplyResources(Me.preset8Label, "preset8Label")
        Me.preset8Label.Name = "preset8Label"
        '
        'preset8TextBox
        '
        Me.preset8TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset8TextBox, "preset8TextBox")
        Me.preset8TextBox.Name = "preset8TextBox"
        Me.preset8TextBox.OverrideParameterBounds = False
        Me.preset8TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 418, ParameterType.RealParameter)
        Me.preset8TextBox.ParameterNumber = 418
        Me.preset8TextBox.PortNumber = 0
        Me.preset8TextBox.UserEngMaxValue = "0"
        Me.preset8TextBox.UserEngMinValue = "0"
        Me.preset8TextBox.UserInternalMaxValue = 0
        Me.preset8TextBox.UserInternalMinValue = 0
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
        Me.preset7TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 417, ParameterType.RealParameter)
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
        Me.preset6TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 416, ParameterType.RealParameter)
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
        Me.preset5TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 415, ParameterType.RealParameter)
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
        Me.preset4TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 414, ParameterType.RealParameter)
        Me.preset4TextBox.ParameterNumber = 414
        Me.preset4TextBox.PortNumber = 0
        Me.preset4TextBox.UserEngMaxValue = "0"
        Me.preset4TextBox.UserEngMinValue = "0"
        Me.preset4TextBox.UserInternalMaxValue = 0
        Me.preset4TextBox.UserInternalMinValue = 0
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
        Me.preset3TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 413, ParameterType.RealParameter)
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
        Me.preset2TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 412, ParameterType.RealParameter)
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
        Me.preset1TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 411, ParameterType.RealParameter)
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
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'preset0TextBox
        '
        Me.preset0TextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.preset0TextBox, "preset0TextBox")
        Me.preset0TextBox.Name = "preset0TextBox"
        Me.preset0TextBox.OverrideParameterBounds = False
        Me.preset0TextBox.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 410, ParameterType.RealParameter)
        Me.preset0TextBox.ParameterNumber = 410
        Me.preset0TextBox.PortNumber = 0
        Me.preset0TextBox.UserEngMaxValue = "0"
        Me.preset0TextBox.UserEngMinValue = "0"
        Me.preset0TextBox.UserInternalMaxValue = 0
        Me.preset0TextBox.UserInternalMinValue = 0
        '
        'pnlPresetFreqs
        '
        Me.pnlPresetFreqs.Controls.Add(Me.Label12)
        Me.pnlPresetFreqs.Controls.Add(Me.preset15Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset0TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset15Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset0Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset15TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset0Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset14Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset1TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset14Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset1Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset14TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset1Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset13Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset2TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset13Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset2Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset13TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset2Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset12Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset3TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset12Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset3Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset12TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset3Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset11Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset4TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset11Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset4Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset11TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset4Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset10Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset5TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset10Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset5Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset10TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset5Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset9Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset6TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset9Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset6Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset9TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset6Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset8Label2)
        Me.pnlPresetFreqs.Controls.Add(Me.preset7TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset8Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset7Label)
        Me.pnlPresetFreqs.Controls.Add(Me.preset8TextBox)
        Me.pnlPresetFreqs.Controls.Add(Me.preset7Label2)
        resources.ApplyResources(Me.pnlPresetFreqs, "pnlPresetFreqs")
        Me.pnlPresetFreqs.Name = "pnlPresetFreqs"
        '
        'pnlExternalFreq
        '
        resources.ApplyResources(Me.pnlExternalFreq, "pnlExternalFreq")
        Me.pnlExternalFreq.Controls.Add(Me.Label13)
        Me.pnlExternalFreq.Name = "pnlExternalFreq"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'pnlDeviceLogix
        '
        resources.ApplyResources(Me.pnlDeviceLogix, "pnlDeviceLogix")
        Me.pnlDeviceLogix.Controls.Add(Me.Label14)
        Me.pnlDeviceLogix.Name = "pnlDeviceLogix"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'pnlAnalogMult
        '
        resources.ApplyResources(Me.pnlAnalogMult, "pnlAnalogMult")
        Me.pnlAnalogMult.Controls.Add(Me.speedcommandLabel)
        Me.pnlAnalogMult.Controls.Add(Me.Label15)
        Me.pnlAnalogMult.Controls.Add(Me.AmpsMultLabel)
        Me.pnlAnalogMult.Controls.Add(Me.Label16)
        Me.pnlAnalogMult.Controls.Add(Me.VoltsMultLabel)
        Me.pnlAnalogMult.Controls.Add(Me.Label17)
        Me.pnlAnalogMult.Controls.Add(Me.Label18)
        Me.pnlAnalogMult.Name = "pnlAnalogMult"
        '
        'speedcommandLabel
        '
        resources.ApplyResources(Me.speedcommandLabel, "speedcommandLabel")
        Me.speedcommandLabel.Name = "speedcommandLabel"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'AmpsMultLabel
        '
        resources.ApplyResources(Me.AmpsMultLabel, "AmpsMultLabel")
        Me.AmpsMultLabel.Name = "AmpsMultLabel"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'VoltsMultLabel
        '
        resources.ApplyResources(Me.VoltsMultLabel, "VoltsMultLabel")
        Me.VoltsMultLabel.Name = "VoltsMultLabel"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'pnlPID1
        '
        Me.pnlPID1.Controls.Add(Me.txtPIDSetpoint)
        Me.pnlPID1.Controls.Add(Me.cmbPIDInvertErr)
        Me.pnlPID1.Controls.Add(Me.lblPIDInvertErr)
        Me.pnlPID1.Controls.Add(Me.lblPIDPreload)
        Me.pnlPID1.Controls.Add(Me.txtPIDPreload)
        Me.pnlPID1.Controls.Add(Me.lblPIDDeadband)
        Me.pnlPID1.Controls.Add(Me.txtPIDDeadband)
        Me.pnlPID1.Controls.Add(Me.lblPIDSetpoint)
        Me.pnlPID1.Controls.Add(Me.txtPIDDiffRate)
        Me.pnlPID1.Controls.Add(Me.lblPIDDiffRate)
        Me.pnlPID1.Controls.Add(Me.Label23)
        Me.pnlPID1.Controls.Add(Me.lblPIDIntegTime)
        Me.pnlPID1.Controls.Add(Me.txtPIDIntegTime)
        Me.pnlPID1.Controls.Add(Me.lblPIDPropGain)
        Me.pnlPID1.Controls.Add(Me.txtPIDPropGain)
        Me.pnlPID1.Controls.Add(Me.lblPIDTrimLo2)
        Me.pnlPID1.Controls.Add(Me.lblPIDTrimLo)
        Me.pnlPID1.Controls.Add(Me.txtPIDTrimLo)
        Me.pnlPID1.Controls.Add(Me.lblPIDTrimHi2)
        Me.pnlPID1.Controls.Add(Me.cmbPIDFdbackSel)
        Me.pnlPID1.Controls.Add(Me.lblPIDTrimHi)
        Me.pnlPID1.Controls.Add(Me.lblPIDFdbackSel)
        Me.pnlPID1.Controls.Add(Me.txtPIDTrimHi)
        Me.pnlPID1.Controls.Add(Me.cmbPIDTrimSel)
        Me.pnlPID1.Controls.Add(Me.lblPIDTrimSel)
        Me.pnlPID1.Controls.Add(Me.cmbPIDRefSel)
        Me.pnlPID1.Controls.Add(Me.lblPIDRefSelect)
        resources.ApplyResources(Me.pnlPID1, "pnlPID1")
        Me.pnlPID1.Name = "pnlPID1"
        '
        'txtPIDSetpoint
        '
        Me.txtPIDSetpoint.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPIDSetpoint, "txtPIDSetpoint")
        Me.txtPIDSetpoint.Name = "txtPIDSetpoint"
        Me.txtPIDSetpoint.OverrideParameterBounds = False
        Me.txtPIDSetpoint.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 464, ParameterType.RealParameter)
        Me.txtPIDSetpoint.ParameterNumber = 464
        Me.txtPIDSetpoint.PortNumber = 0
        Me.txtPIDSetpoint.UserEngMaxValue = "0"
        Me.txtPIDSetpoint.UserEngMinValue = "0"
        Me.txtPIDSetpoint.UserInternalMaxValue = 0
        Me.txtPIDSetpoint.UserInternalMinValue = 0
        '
        'cmbPIDInvertErr
        '
        Me.cmbPIDInvertErr.AllowReserved = False
        Me.cmbPIDInvertErr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPIDInvertErr.FormattingEnabled = True
        Me.cmbPIDInvertErr.HideReserved = True
        Me.cmbPIDInvertErr.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbPIDInvertErr, "cmbPIDInvertErr")
        Me.cmbPIDInvertErr.Name = "cmbPIDInvertErr"
        Me.cmbPIDInvertErr.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 467, ParameterType.RealParameter)
        Me.cmbPIDInvertErr.ParameterNumber = 467
        Me.cmbPIDInvertErr.PortNumber = 0
        Me.cmbPIDInvertErr.SelectedEnum = -1
        '
        'lblPIDInvertErr
        '
        resources.ApplyResources(Me.lblPIDInvertErr, "lblPIDInvertErr")
        Me.lblPIDInvertErr.Name = "lblPIDInvertErr"
        '
        'lblPIDPreload
        '
        resources.ApplyResources(Me.lblPIDPreload, "lblPIDPreload")
        Me.lblPIDPreload.Name = "lblPIDPreload"
        '
        'txtPIDPreload
        '
        Me.txtPIDPreload.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPIDPreload, "txtPIDPreload")
        Me.txtPIDPreload.Name = "txtPIDPreload"
        Me.txtPIDPreload.OverrideParameterBounds = False
        Me.txtPIDPreload.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 466, ParameterType.RealParameter)
        Me.txtPIDPreload.ParameterNumber = 466
        Me.txtPIDPreload.PortNumber = 0
        Me.txtPIDPreload.UserEngMaxValue = "0"
        Me.txtPIDPreload.UserEngMinValue = "0"
        Me.txtPIDPreload.UserInternalMaxValue = 0
        Me.txtPIDPreload.UserInternalMinValue = 0
        '
        'lblPIDDeadband
        '
        resources.ApplyResources(Me.lblPIDDeadband, "lblPIDDeadband")
        Me.lblPIDDeadband.Name = "lblPIDDeadband"
        '
        'txtPIDDeadband
        '
        Me.txtPIDDeadband.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPIDDeadband, "txtPIDDeadband")
        Me.txtPIDDeadband.Name = "txtPIDDeadband"
        Me.txtPIDDeadband.OverrideParameterBounds = False
        Me.txtPIDDeadband.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 465, ParameterType.RealParameter)
        Me.txtPIDDeadband.ParameterNumber = 465
        Me.txtPIDDeadband.PortNumber = 0
        Me.txtPIDDeadband.UserEngMaxValue = "0"
        Me.txtPIDDeadband.UserEngMinValue = "0"
        Me.txtPIDDeadband.UserInternalMaxValue = 0
        Me.txtPIDDeadband.UserInternalMinValue = 0
        '
        'lblPIDSetpoint
        '
        resources.ApplyResources(Me.lblPIDSetpoint, "lblPIDSetpoint")
        Me.lblPIDSetpoint.Name = "lblPIDSetpoint"
        '
        'txtPIDDiffRate
        '
        Me.txtPIDDiffRate.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPIDDiffRate, "txtPIDDiffRate")
        Me.txtPIDDiffRate.Name = "txtPIDDiffRate"
        Me.txtPIDDiffRate.OverrideParameterBounds = False
        Me.txtPIDDiffRate.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 463, ParameterType.RealParameter)
        Me.txtPIDDiffRate.ParameterNumber = 463
        Me.txtPIDDiffRate.PortNumber = 0
        Me.txtPIDDiffRate.UserEngMaxValue = "0"
        Me.txtPIDDiffRate.UserEngMinValue = "0"
        Me.txtPIDDiffRate.UserInternalMaxValue = 0
        Me.txtPIDDiffRate.UserInternalMinValue = 0
        '
        'lblPIDDiffRate
        '
        resources.ApplyResources(Me.lblPIDDiffRate, "lblPIDDiffRate")
        Me.lblPIDDiffRate.Name = "lblPIDDiffRate"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'lblPIDIntegTime
        '
        resources.ApplyResources(Me.lblPIDIntegTime, "lblPIDIntegTime")
        Me.lblPIDIntegTime.Name = "lblPIDIntegTime"
        '
        'txtPIDIntegTime
        '
        Me.txtPIDIntegTime.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPIDIntegTime, "txtPIDIntegTime")
        Me.txtPIDIntegTime.Name = "txtPIDIntegTime"
        Me.txtPIDIntegTime.OverrideParameterBounds = False
        Me.txtPIDIntegTime.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 462, ParameterType.RealParameter)
        Me.txtPIDIntegTime.ParameterNumber = 462
        Me.txtPIDIntegTime.PortNumber = 0
        Me.txtPIDIntegTime.UserEngMaxValue = "0"
        Me.txtPIDIntegTime.UserEngMinValue = "0"
        Me.txtPIDIntegTime.UserInternalMaxValue = 0
        Me.txtPIDIntegTime.UserInternalMinValue = 0
        '
        'lblPIDPropGain
        '
        resources.ApplyResources(Me.lblPIDPropGain, "lblPIDPropGain")
        Me.lblPIDPropGain.Name = "lblPIDPropGain"
        '
        'txtPIDPropGain
        '
        Me.txtPIDPropGain.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPIDPropGain, "txtPIDPropGain")
        Me.txtPIDPropGain.Name = "txtPIDPropGain"
        Me.txtPIDPropGain.OverrideParameterBounds = False
        Me.txtPIDPropGain.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 461, ParameterType.RealParameter)
        Me.txtPIDPropGain.ParameterNumber = 461
        Me.txtPIDPropGain.PortNumber = 0
        Me.txtPIDPropGain.UserEngMaxValue = "0"
        Me.txtPIDPropGain.UserEngMinValue = "0"
        Me.txtPIDPropGain.UserInternalMaxValue = 0
        Me.txtPIDPropGain.UserInternalMinValue = 0
        '
        'lblPIDTrimLo2
        '
        resources.ApplyResources(Me.lblPIDTrimLo2, "lblPIDTrimLo2")
        Me.lblPIDTrimLo2.Name = "lblPIDTrimLo2"
        '
        'lblPIDTrimLo
        '
        resources.ApplyResources(Me.lblPIDTrimLo, "lblPIDTrimLo")
        Me.lblPIDTrimLo.Name = "lblPIDTrimLo"
        '
        'txtPIDTrimLo
        '
        Me.txtPIDTrimLo.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPIDTrimLo, "txtPIDTrimLo")
        Me.txtPIDTrimLo.Name = "txtPIDTrimLo"
        Me.txtPIDTrimLo.OverrideParameterBounds = False
        Me.txtPIDTrimLo.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 457, ParameterType.RealParameter)
        Me.txtPIDTrimLo.ParameterNumber = 457
        Me.txtPIDTrimLo.PortNumber = 0
        Me.txtPIDTrimLo.UserEngMaxValue = "0"
        Me.txtPIDTrimLo.UserEngMinValue = "0"
        Me.txtPIDTrimLo.UserInternalMaxValue = 0
        Me.txtPIDTrimLo.UserInternalMinValue = 0
        '
        'lblPIDTrimHi2
        '
        resources.ApplyResources(Me.lblPIDTrimHi2, "lblPIDTrimHi2")
        Me.lblPIDTrimHi2.Name = "lblPIDTrimHi2"
        '
        'cmbPIDFdbackSel
        '
        Me.cmbPIDFdbackSel.AllowReserved = False
        Me.cmbPIDFdbackSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPIDFdbackSel.FormattingEnabled = True
        Me.cmbPIDFdbackSel.HideReserved = True
        Me.cmbPIDFdbackSel.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbPIDFdbackSel, "cmbPIDFdbackSel")
        Me.cmbPIDFdbackSel.Name = "cmbPIDFdbackSel"
        Me.cmbPIDFdbackSel.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 460, ParameterType.RealParameter)
        Me.cmbPIDFdbackSel.ParameterNumber = 460
        Me.cmbPIDFdbackSel.PortNumber = 0
        Me.cmbPIDFdbackSel.SelectedEnum = -1
        '
        'lblPIDTrimHi
        '
        resources.ApplyResources(Me.lblPIDTrimHi, "lblPIDTrimHi")
        Me.lblPIDTrimHi.Name = "lblPIDTrimHi"
        '
        'lblPIDFdbackSel
        '
        resources.ApplyResources(Me.lblPIDFdbackSel, "lblPIDFdbackSel")
        Me.lblPIDFdbackSel.Name = "lblPIDFdbackSel"
        '
        'txtPIDTrimHi
        '
        Me.txtPIDTrimHi.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPIDTrimHi, "txtPIDTrimHi")
        Me.txtPIDTrimHi.Name = "txtPIDTrimHi"
        Me.txtPIDTrimHi.OverrideParameterBounds = False
        Me.txtPIDTrimHi.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 456, ParameterType.RealParameter)
        Me.txtPIDTrimHi.ParameterNumber = 456
        Me.txtPIDTrimHi.PortNumber = 0
        Me.txtPIDTrimHi.UserEngMaxValue = "0"
        Me.txtPIDTrimHi.UserEngMinValue = "0"
        Me.txtPIDTrimHi.UserInternalMaxValue = 0
        Me.txtPIDTrimHi.UserInternalMinValue = 0
        '
        'cmbPIDTrimSel
        '
        Me.cmbPIDTrimSel.AllowReserved = False
        Me.cmbPIDTrimSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPIDTrimSel.FormattingEnabled = True
        Me.cmbPIDTrimSel.HideReserved = True
        Me.cmbPIDTrimSel.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbPIDTrimSel, "cmbPIDTrimSel")
        Me.cmbPIDTrimSel.Name = "cmbPIDTrimSel"
        Me.cmbPIDTrimSel.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 458, ParameterType.RealParameter)
        Me.cmbPIDTrimSel.ParameterNumber = 458
        Me.cmbPIDTrimSel.PortNumber = 0
        Me.cmbPIDTrimSel.SelectedEnum = -1
        '
        'lblPIDTrimSel
        '
        resources.ApplyResources(Me.lblPIDTrimSel, "lblPIDTrimSel")
        Me.lblPIDTrimSel.Name = "lblPIDTrimSel"
        '
        'cmbPIDRefSel
        '
        Me.cmbPIDRefSel.AllowReserved = False
        Me.cmbPIDRefSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPIDRefSel.FormattingEnabled = True
        Me.cmbPIDRefSel.HideReserved = True
        Me.cmbPIDRefSel.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbPIDRefSel, "cmbPIDRefSel")
        Me.cmbPIDRefSel.Name = "cmbPIDRefSel"
        Me.cmbPIDRefSel.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 459, ParameterType.RealParameter)
        Me.cmbPIDRefSel.ParameterNumber = 459
        Me.cmbPIDRefSel.PortNumber = 0
        Me.cmbPIDRefSel.SelectedEnum = -1
        '
        'lblPIDRefSelect
        '
        resources.ApplyResources(Me.lblPIDRefSelect, "lblPIDRefSelect")
        Me.lblPIDRefSelect.Name = "lblPIDRefSelect"
        '
        'pnlMOP
        '
        Me.pnlMOP.Controls.Add(Me.cmbMOPResetSel)
        Me.pnlMOP.Controls.Add(Me.lblMOPResetSel)
        Me.pnlMOP.Controls.Add(Me.cmbMOPPreload)
        Me.pnlMOP.Controls.Add(Me.lblMOPPreload)
        Me.pnlMOP.Controls.Add(Me.txtMOPTime)
        Me.pnlMOP.Controls.Add(Me.lblMOPTime)
        resources.ApplyResources(Me.pnlMOP, "pnlMOP")
        Me.pnlMOP.Name = "pnlMOP"
        '
        'cmbMOPResetSel
        '
        Me.cmbMOPResetSel.AllowReserved = False
        Me.cmbMOPResetSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMOPResetSel.FormattingEnabled = True
        Me.cmbMOPResetSel.HideReserved = True
        Me.cmbMOPResetSel.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbMOPResetSel, "cmbMOPResetSel")
        Me.cmbMOPResetSel.Name = "cmbMOPResetSel"
        Me.cmbMOPResetSel.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 428, ParameterType.RealParameter)
        Me.cmbMOPResetSel.ParameterNumber = 428
        Me.cmbMOPResetSel.PortNumber = 0
        Me.cmbMOPResetSel.SelectedEnum = -1
        '
        'lblMOPResetSel
        '
        resources.ApplyResources(Me.lblMOPResetSel, "lblMOPResetSel")
        Me.lblMOPResetSel.Name = "lblMOPResetSel"
        '
        'cmbMOPPreload
        '
        Me.cmbMOPPreload.AllowReserved = False
        Me.cmbMOPPreload.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMOPPreload.HideReserved = True
        Me.cmbMOPPreload.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbMOPPreload, "cmbMOPPreload")
        Me.cmbMOPPreload.Name = "cmbMOPPreload"
        Me.cmbMOPPreload.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 429, ParameterType.RealParameter)
        Me.cmbMOPPreload.ParameterNumber = 429
        Me.cmbMOPPreload.PortNumber = 0
        Me.cmbMOPPreload.SelectedEnum = -1
        '
        'lblMOPPreload
        '
        resources.ApplyResources(Me.lblMOPPreload, "lblMOPPreload")
        Me.lblMOPPreload.Name = "lblMOPPreload"
        '
        'txtMOPTime
        '
        Me.txtMOPTime.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtMOPTime, "txtMOPTime")
        Me.txtMOPTime.Name = "txtMOPTime"
        Me.txtMOPTime.OverrideParameterBounds = False
        Me.txtMOPTime.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 430, ParameterType.RealParameter)
        Me.txtMOPTime.ParameterNumber = 430
        Me.txtMOPTime.PortNumber = 0
        Me.txtMOPTime.UserEngMaxValue = "0"
        Me.txtMOPTime.UserEngMinValue = "0"
        Me.txtMOPTime.UserInternalMaxValue = 0
        Me.txtMOPTime.UserInternalMinValue = 0
        '
        'lblMOPTime
        '
        resources.ApplyResources(Me.lblMOPTime, "lblMOPTime")
        Me.lblMOPTime.Name = "lblMOPTime"
        '
        'pnlPulse
        '
        Me.pnlPulse.Controls.Add(Me.txtPulse)
        Me.pnlPulse.Controls.Add(Me.lblPulse)
        Me.pnlPulse.Controls.Add(Me.Label20)
        resources.ApplyResources(Me.pnlPulse, "pnlPulse")
        Me.pnlPulse.Name = "pnlPulse"
        '
        'txtPulse
        '
        Me.txtPulse.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPulse, "txtPulse")
        Me.txtPulse.Name = "txtPulse"
        Me.txtPulse.OverrideParameterBounds = False
        Me.txtPulse.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 537, ParameterType.RealParameter)
        Me.txtPulse.ParameterNumber = 537
        Me.txtPulse.PortNumber = 0
        Me.txtPulse.UserEngMaxValue = "0"
        Me.txtPulse.UserEngMinValue = "0"
        Me.txtPulse.UserInternalMaxValue = 0
        Me.txtPulse.UserInternalMinValue = 0
        '
        'lblPulse
        '
        resources.ApplyResources(Me.lblPulse, "lblPulse")
        Me.lblPulse.Name = "lblPulse"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'pnlPositioning
        '
        resources.ApplyResources(Me.pnlPositioning, "pnlPositioning")
        Me.pnlPositioning.Controls.Add(Me.Label22)
        Me.pnlPositioning.Name = "pnlPositioning"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'pnlDrivePot
        '
        resources.ApplyResources(Me.pnlDrivePot, "pnlDrivePot")
        Me.pnlDrivePot.Controls.Add(Me.PictureBox3)
        Me.pnlDrivePot.Controls.Add(Me.infoLabel)
        Me.pnlDrivePot.Name = "pnlDrivePot"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'infoLabel
        '
        resources.ApplyResources(Me.infoLabel, "infoLabel")
        Me.infoLabel.Name = "infoLabel"
        '
        'pnlEtherNetIP
        '
        resources.ApplyResources(Me.pnlEtherNetIP, "pnlEtherNetIP")
        Me.pnlEtherNetIP.Controls.Add(Me.Label3)
        Me.pnlEtherNetIP.Name = "pnlEtherNetIP"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'pnlInternalFreq
        '
        resources.ApplyResources(Me.pnlInternalFreq, "pnlInternalFreq")
        Me.pnlInternalFreq.Controls.Add(Me.Label8)
        Me.pnlInternalFreq.Controls.Add(Me.Label1)
        Me.pnlInternalFreq.Name = "pnlInternalFreq"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'pnlEncoder
        '
        Me.pnlEncoder.Controls.Add(Me.txtEncoderPPR)
        Me.pnlEncoder.Controls.Add(Me.lblEncoderPPR)
        Me.pnlEncoder.Controls.Add(Me.Label24)
        resources.ApplyResources(Me.pnlEncoder, "pnlEncoder")
        Me.pnlEncoder.Name = "pnlEncoder"
        '
        'txtEncoderPPR
        '
        Me.txtEncoderPPR.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtEncoderPPR, "txtEncoderPPR")
        Me.txtEncoderPPR.Name = "txtEncoderPPR"
        Me.txtEncoderPPR.OverrideParameterBounds = False
        Me.txtEncoderPPR.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 527, ParameterType.RealParameter)
        Me.txtEncoderPPR.ParameterNumber = 527
        Me.txtEncoderPPR.PortNumber = 0
        Me.txtEncoderPPR.UserEngMaxValue = "0"
        Me.txtEncoderPPR.UserEngMinValue = "0"
        Me.txtEncoderPPR.UserInternalMaxValue = 0
        Me.txtEncoderPPR.UserInternalMinValue = 0
        '
        'lblEncoderPPR
        '
        resources.ApplyResources(Me.lblEncoderPPR, "lblEncoderPPR")
        Me.lblEncoderPPR.Name = "lblEncoderPPR"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'pnlSpeedRef1
        '
        Me.pnlSpeedRef1.Controls.Add(Me.lblSpeedReferenceErrorLabel)
        Me.pnlSpeedRef1.Controls.Add(Me.lblSpeedReference)
        Me.pnlSpeedRef1.Controls.Add(Me.cmbSpeedReference)
        resources.ApplyResources(Me.pnlSpeedRef1, "pnlSpeedRef1")
        Me.pnlSpeedRef1.Name = "pnlSpeedRef1"
        '
        'lblSpeedReferenceErrorLabel
        '
        resources.ApplyResources(Me.lblSpeedReferenceErrorLabel, "lblSpeedReferenceErrorLabel")
        Me.lblSpeedReferenceErrorLabel.Name = "lblSpeedReferenceErrorLabel"
        '
        'pnlSpeedRef2
        '
        Me.pnlSpeedRef2.Controls.Add(Me.lblSpeedReference2ErrorLabel)
        Me.pnlSpeedRef2.Controls.Add(Me.lblSpeedReference2)
        Me.pnlSpeedRef2.Controls.Add(Me.cmbSpeedReference2)
        resources.ApplyResources(Me.pnlSpeedRef2, "pnlSpeedRef2")
        Me.pnlSpeedRef2.Name = "pnlSpeedRef2"
        '
        'lblSpeedReference2ErrorLabel
        '
        resources.ApplyResources(Me.lblSpeedReference2ErrorLabel, "lblSpeedReference2ErrorLabel")
        Me.lblSpeedReference2ErrorLabel.Name = "lblSpeedReference2ErrorLabel"
        '
        'pnlSpeedRef3
        '
        Me.pnlSpeedRef3.Controls.Add(Me.lblSpeedReference3ErrorLabel)
        Me.pnlSpeedRef3.Controls.Add(Me.cmbSpeedReference3)
        Me.pnlSpeedRef3.Controls.Add(Me.lblSpeedReference3)
        resources.ApplyResources(Me.pnlSpeedRef3, "pnlSpeedRef3")
        Me.pnlSpeedRef3.Name = "pnlSpeedRef3"
        '
        'lblSpeedReference3ErrorLabel
        '
        resources.ApplyResources(Me.lblSpeedReference3ErrorLabel, "lblSpeedReference3ErrorLabel")
        Me.lblSpeedReference3ErrorLabel.Name = "lblSpeedReference3ErrorLabel"
        '
        'pnlAnalogVContainer
        '
        Me.pnlAnalogVContainer.Controls.Add(Me.pnlAnalog)
        Me.pnlAnalogVContainer.Controls.Add(Me.picturePanel)
        resources.ApplyResources(Me.pnlAnalogVContainer, "pnlAnalogVContainer")
        Me.pnlAnalogVContainer.Name = "pnlAnalogVContainer"
        '
        'pnlPID2
        '
        Me.pnlPID2.Controls.Add(Me.cmbPID2InvertErr)
        Me.pnlPID2.Controls.Add(Me.txtPID2Setpoint)
        Me.pnlPID2.Controls.Add(Me.lblPID2InvertErr)
        Me.pnlPID2.Controls.Add(Me.lblPID2Preload)
        Me.pnlPID2.Controls.Add(Me.txtPID2Preload)
        Me.pnlPID2.Controls.Add(Me.lblPID2Deadband)
        Me.pnlPID2.Controls.Add(Me.txtPID2Deadband)
        Me.pnlPID2.Controls.Add(Me.lblPID2Setpoint)
        Me.pnlPID2.Controls.Add(Me.txtPID2DiffRate)
        Me.pnlPID2.Controls.Add(Me.lblPID2DiffRate)
        Me.pnlPID2.Controls.Add(Me.Label21)
        Me.pnlPID2.Controls.Add(Me.lblPID2IntegTime)
        Me.pnlPID2.Controls.Add(Me.txtPID2IntegTime)
        Me.pnlPID2.Controls.Add(Me.lblPID2PropGain)
        Me.pnlPID2.Controls.Add(Me.txtPID2PropGain)
        Me.pnlPID2.Controls.Add(Me.lblPID2TrimLo2)
        Me.pnlPID2.Controls.Add(Me.lblPID2TrimLo)
        Me.pnlPID2.Controls.Add(Me.txtPID2TrimLo)
        Me.pnlPID2.Controls.Add(Me.lblPID2TrimHi2)
        Me.pnlPID2.Controls.Add(Me.cmbPID2FdbckSel)
        Me.pnlPID2.Controls.Add(Me.lblPID2TrimHi)
        Me.pnlPID2.Controls.Add(Me.lblPID2FdbckSel)
        Me.pnlPID2.Controls.Add(Me.txtPID2TrimHi)
        Me.pnlPID2.Controls.Add(Me.cmbPID2TrimSel)
        Me.pnlPID2.Controls.Add(Me.lblPID2TrimSel)
        Me.pnlPID2.Controls.Add(Me.cmbPID2RefSel)
        Me.pnlPID2.Controls.Add(Me.lblPID2RefSel)
        resources.ApplyResources(Me.pnlPID2, "pnlPID2")
        Me.pnlPID2.Name = "pnlPID2"
        '
        'cmbPID2InvertErr
        '
        Me.cmbPID2InvertErr.AllowReserved = False
        Me.cmbPID2InvertErr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPID2InvertErr.FormattingEnabled = True
        Me.cmbPID2InvertErr.HideReserved = True
        Me.cmbPID2InvertErr.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbPID2InvertErr, "cmbPID2InvertErr")
        Me.cmbPID2InvertErr.Name = "cmbPID2InvertErr"
        Me.cmbPID2InvertErr.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 479, ParameterType.RealParameter)
        Me.cmbPID2InvertErr.ParameterNumber = 479
        Me.cmbPID2InvertErr.PortNumber = 0
        Me.cmbPID2InvertErr.SelectedEnum = -1
        '
        'txtPID2Setpoint
        '
        Me.txtPID2Setpoint.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPID2Setpoint, "txtPID2Setpoint")
        Me.txtPID2Setpoint.Name = "txtPID2Setpoint"
        Me.txtPID2Setpoint.OverrideParameterBounds = False
        Me.txtPID2Setpoint.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 476, ParameterType.RealParameter)
        Me.txtPID2Setpoint.ParameterNumber = 476
        Me.txtPID2Setpoint.PortNumber = 0
        Me.txtPID2Setpoint.UserEngMaxValue = "0"
        Me.txtPID2Setpoint.UserEngMinValue = "0"
        Me.txtPID2Setpoint.UserInternalMaxValue = 0
        Me.txtPID2Setpoint.UserInternalMinValue = 0
        '
        'lblPID2InvertErr
        '
        resources.ApplyResources(Me.lblPID2InvertErr, "lblPID2InvertErr")
        Me.lblPID2InvertErr.Name = "lblPID2InvertErr"
        '
        'lblPID2Preload
        '
        resources.ApplyResources(Me.lblPID2Preload, "lblPID2Preload")
        Me.lblPID2Preload.Name = "lblPID2Preload"
        '
        'txtPID2Preload
        '
        Me.txtPID2Preload.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPID2Preload, "txtPID2Preload")
        Me.txtPID2Preload.Name = "txtPID2Preload"
        Me.txtPID2Preload.OverrideParameterBounds = False
        Me.txtPID2Preload.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 478, ParameterType.RealParameter)
        Me.txtPID2Preload.ParameterNumber = 478
        Me.txtPID2Preload.PortNumber = 0
        Me.txtPID2Preload.UserEngMaxValue = "0"
        Me.txtPID2Preload.UserEngMinValue = "0"
        Me.txtPID2Preload.UserInternalMaxValue = 0
        Me.txtPID2Preload.UserInternalMinValue = 0
        '
        'lblPID2Deadband
        '
        resources.ApplyResources(Me.lblPID2Deadband, "lblPID2Deadband")
        Me.lblPID2Deadband.Name = "lblPID2Deadband"
        '
        'txtPID2Deadband
        '
        Me.txtPID2Deadband.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPID2Deadband, "txtPID2Deadband")
        Me.txtPID2Deadband.Name = "txtPID2Deadband"
        Me.txtPID2Deadband.OverrideParameterBounds = False
        Me.txtPID2Deadband.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 477, ParameterType.RealParameter)
        Me.txtPID2Deadband.ParameterNumber = 477
        Me.txtPID2Deadband.PortNumber = 0
        Me.txtPID2Deadband.UserEngMaxValue = "0"
        Me.txtPID2Deadband.UserEngMinValue = "0"
        Me.txtPID2Deadband.UserInternalMaxValue = 0
        Me.txtPID2Deadband.UserInternalMinValue = 0
        '
        'lblPID2Setpoint
        '
        resources.ApplyResources(Me.lblPID2Setpoint, "lblPID2Setpoint")
        Me.lblPID2Setpoint.Name = "lblPID2Setpoint"
        '
        'txtPID2DiffRate
        '
        Me.txtPID2DiffRate.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPID2DiffRate, "txtPID2DiffRate")
        Me.txtPID2DiffRate.Name = "txtPID2DiffRate"
        Me.txtPID2DiffRate.OverrideParameterBounds = False
        Me.txtPID2DiffRate.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 475, ParameterType.RealParameter)
        Me.txtPID2DiffRate.ParameterNumber = 475
        Me.txtPID2DiffRate.PortNumber = 0
        Me.txtPID2DiffRate.UserEngMaxValue = "0"
        Me.txtPID2DiffRate.UserEngMinValue = "0"
        Me.txtPID2DiffRate.UserInternalMaxValue = 0
        Me.txtPID2DiffRate.UserInternalMinValue = 0
        '
        'lblPID2DiffRate
        '
        resources.ApplyResources(Me.lblPID2DiffRate, "lblPID2DiffRate")
        Me.lblPID2DiffRate.Name = "lblPID2DiffRate"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'lblPID2IntegTime
        '
        resources.ApplyResources(Me.lblPID2IntegTime, "lblPID2IntegTime")
        Me.lblPID2IntegTime.Name = "lblPID2IntegTime"
        '
        'txtPID2IntegTime
        '
        Me.txtPID2IntegTime.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPID2IntegTime, "txtPID2IntegTime")
        Me.txtPID2IntegTime.Name = "txtPID2IntegTime"
        Me.txtPID2IntegTime.OverrideParameterBounds = False
        Me.txtPID2IntegTime.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 474, ParameterType.RealParameter)
        Me.txtPID2IntegTime.ParameterNumber = 474
        Me.txtPID2IntegTime.PortNumber = 0
        Me.txtPID2IntegTime.UserEngMaxValue = "0"
        Me.txtPID2IntegTime.UserEngMinValue = "0"
        Me.txtPID2IntegTime.UserInternalMaxValue = 0
        Me.txtPID2IntegTime.UserInternalMinValue = 0
        '
        'lblPID2PropGain
        '
        resources.ApplyResources(Me.lblPID2PropGain, "lblPID2PropGain")
        Me.lblPID2PropGain.Name = "lblPID2PropGain"
        '
        'txtPID2PropGain
        '
        Me.txtPID2PropGain.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPID2PropGain, "txtPID2PropGain")
        Me.txtPID2PropGain.Name = "txtPID2PropGain"
        Me.txtPID2PropGain.OverrideParameterBounds = False
        Me.txtPID2PropGain.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 473, ParameterType.RealParameter)
        Me.txtPID2PropGain.ParameterNumber = 473
        Me.txtPID2PropGain.PortNumber = 0
        Me.txtPID2PropGain.UserEngMaxValue = "0"
        Me.txtPID2PropGain.UserEngMinValue = "0"
        Me.txtPID2PropGain.UserInternalMaxValue = 0
        Me.txtPID2PropGain.UserInternalMinValue = 0
        '
        'lblPID2TrimLo2
        '
        resources.ApplyResources(Me.lblPID2TrimLo2, "lblPID2TrimLo2")
        Me.lblPID2TrimLo2.Name = "lblPID2TrimLo2"
        '
        'lblPID2TrimLo
        '
        resources.ApplyResources(Me.lblPID2TrimLo, "lblPID2TrimLo")
        Me.lblPID2TrimLo.Name = "lblPID2TrimLo"
        '
        'txtPID2TrimLo
        '
        Me.txtPID2TrimLo.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPID2TrimLo, "txtPID2TrimLo")
        Me.txtPID2TrimLo.Name = "txtPID2TrimLo"
        Me.txtPID2TrimLo.OverrideParameterBounds = False
        Me.txtPID2TrimLo.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 469, ParameterType.RealParameter)
        Me.txtPID2TrimLo.ParameterNumber = 469
        Me.txtPID2TrimLo.PortNumber = 0
        Me.txtPID2TrimLo.UserEngMaxValue = "0"
        Me.txtPID2TrimLo.UserEngMinValue = "0"
        Me.txtPID2TrimLo.UserInternalMaxValue = 0
        Me.txtPID2TrimLo.UserInternalMinValue = 0
        '
        'lblPID2TrimHi2
        '
        resources.ApplyResources(Me.lblPID2TrimHi2, "lblPID2TrimHi2")
        Me.lblPID2TrimHi2.Name = "lblPID2TrimHi2"
        '
        'cmbPID2FdbckSel
        '
        Me.cmbPID2FdbckSel.AllowReserved = False
        Me.cmbPID2FdbckSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPID2FdbckSel.FormattingEnabled = True
        Me.cmbPID2FdbckSel.HideReserved = True
        Me.cmbPID2FdbckSel.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbPID2FdbckSel, "cmbPID2FdbckSel")
        Me.cmbPID2FdbckSel.Name = "cmbPID2FdbckSel"
        Me.cmbPID2FdbckSel.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 472, ParameterType.RealParameter)
        Me.cmbPID2FdbckSel.ParameterNumber = 472
        Me.cmbPID2FdbckSel.PortNumber = 0
        Me.cmbPID2FdbckSel.SelectedEnum = -1
        '
        'lblPID2TrimHi
        '
        resources.ApplyResources(Me.lblPID2TrimHi, "lblPID2TrimHi")
        Me.lblPID2TrimHi.Name = "lblPID2TrimHi"
        '
        'lblPID2FdbckSel
        '
        resources.ApplyResources(Me.lblPID2FdbckSel, "lblPID2FdbckSel")
        Me.lblPID2FdbckSel.Name = "lblPID2FdbckSel"
        '
        'txtPID2TrimHi
        '
        Me.txtPID2TrimHi.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtPID2TrimHi, "txtPID2TrimHi")
        Me.txtPID2TrimHi.Name = "txtPID2TrimHi"
        Me.txtPID2TrimHi.OverrideParameterBounds = False
        Me.txtPID2TrimHi.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 468, ParameterType.RealParameter)
        Me.txtPID2TrimHi.ParameterNumber = 468
        Me.txtPID2TrimHi.PortNumber = 0
        Me.txtPID2TrimHi.UserEngMaxValue = "0"
        Me.txtPID2TrimHi.UserEngMinValue = "0"
        Me.txtPID2TrimHi.UserInternalMaxValue = 0
        Me.txtPID2TrimHi.UserInternalMinValue = 0
        '
        'cmbPID2TrimSel
        '
        Me.cmbPID2TrimSel.AllowReserved = False
        Me.cmbPID2TrimSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPID2TrimSel.FormattingEnabled = True
        Me.cmbPID2TrimSel.HideReserved = True
        Me.cmbPID2TrimSel.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbPID2TrimSel, "cmbPID2TrimSel")
        Me.cmbPID2TrimSel.Name = "cmbPID2TrimSel"
        Me.cmbPID2TrimSel.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 470, ParameterType.RealParameter)
        Me.cmbPID2TrimSel.ParameterNumber = 470
        Me.cmbPID2TrimSel.PortNumber = 0
        Me.cmbPID2TrimSel.SelectedEnum = -1
        '
        'lblPID2TrimSel
        '
        resources.ApplyResources(Me.lblPID2TrimSel, "lblPID2TrimSel")
        Me.lblPID2TrimSel.Name = "lblPID2TrimSel"
        '
        'cmbPID2RefSel
        '
        Me.cmbPID2RefSel.AllowReserved = False
        Me.cmbPID2RefSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPID2RefSel.FormattingEnabled = True
        Me.cmbPID2RefSel.HideReserved = True
        Me.cmbPID2RefSel.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbPID2RefSel, "cmbPID2RefSel")
        Me.cmbPID2RefSel.Name = "cmbPID2RefSel"
        Me.cmbPID2RefSel.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 471, ParameterType.RealParameter)
        Me.cmbPID2RefSel.ParameterNumber = 471
        Me.cmbPID2RefSel.PortNumber = 0
        Me.cmbPID2RefSel.SelectedEnum = -1
        '
        'lblPID2RefSel
        '
        resources.ApplyResources(Me.lblPID2RefSel, "lblPID2RefSel")
        Me.lblPID2RefSel.Name = "lblPID2RefSel"
        '
        'pnlAnalogAContainer
        '
        Me.pnlAnalogAContainer.Controls.Add(Me.Panel2)
        Me.pnlAnalogAContainer.Controls.Add(Me.Panel4)
        resources.ApplyResources(Me.pnlAnalogAContainer, "pnlAnalogAContainer")
        Me.pnlAnalogAContainer.Name = "pnlAnalogAContainer"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblAnalogALoss)
        Me.Panel2.Controls.Add(Me.cmbAnalogALoss)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.AnalogValueA)
        Me.Panel2.Controls.Add(Me.Label32)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'lblAnalogALoss
        '
        resources.ApplyResources(Me.lblAnalogALoss, "lblAnalogALoss")
        Me.lblAnalogALoss.Name = "lblAnalogALoss"
        '
        'cmbAnalogALoss
        '
        Me.cmbAnalogALoss.AllowReserved = False
        Me.cmbAnalogALoss.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalogALoss.HideReserved = True
        Me.cmbAnalogALoss.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbAnalogALoss, "cmbAnalogALoss")
        Me.cmbAnalogALoss.Name = "cmbAnalogALoss"
        Me.cmbAnalogALoss.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 94, ParameterType.RealParameter)
        Me.cmbAnalogALoss.ParameterNumber = 94
        Me.cmbAnalogALoss.PortNumber = 0
        Me.cmbAnalogALoss.SelectedEnum = -1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ParameterTextBox1)
        Me.Panel3.Controls.Add(Me.ParameterTextBox2)
        Me.Panel3.Controls.Add(Me.lblLineLowA)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.lblLineHighA)
        Me.Panel3.Controls.Add(Me.Label26)
        Me.Panel3.Controls.Add(Me.GroupBox2)
        Me.Panel3.Controls.Add(Me.lblAHi)
        Me.Panel3.Controls.Add(Me.lblALo)
        Me.Panel3.Controls.Add(Me.txtLineLowA)
        Me.Panel3.Controls.Add(Me.txtLineHighA)
        Me.Panel3.Controls.Add(Me.ParameterTextBox7)
        Me.Panel3.Controls.Add(Me.ParameterTextBox8)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'ParameterTextBox1
        '
        Me.ParameterTextBox1.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.ParameterTextBox1, "ParameterTextBox1")
        Me.ParameterTextBox1.Name = "ParameterTextBox1"
        Me.ParameterTextBox1.OverrideParameterBounds = False
        Me.ParameterTextBox1.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 43, ParameterType.RealParameter)
        Me.ParameterTextBox1.ParameterNumber = 43
        Me.ParameterTextBox1.PortNumber = 0
        Me.ParameterTextBox1.UserEngMaxValue = "0"
        Me.ParameterTextBox1.UserEngMinValue = "0"
        Me.ParameterTextBox1.UserInternalMaxValue = 0
        Me.ParameterTextBox1.UserInternalMinValue = 0
        '
        'ParameterTextBox2
        '
        Me.ParameterTextBox2.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.ParameterTextBox2, "ParameterTextBox2")
        Me.ParameterTextBox2.Name = "ParameterTextBox2"
        Me.ParameterTextBox2.OverrideParameterBounds = False
        Me.ParameterTextBox2.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 44, ParameterType.RealParameter)
        Me.ParameterTextBox2.ParameterNumber = 44
        Me.ParameterTextBox2.PortNumber = 0
        Me.ParameterTextBox2.UserEngMaxValue = "0"
        Me.ParameterTextBox2.UserEngMinValue = "0"
        Me.ParameterTextBox2.UserInternalMaxValue = 0
        Me.ParameterTextBox2.UserInternalMinValue = 0
        '
        'lblLineLowA
        '
        resources.ApplyResources(Me.lblLineLowA, "lblLineLowA")
        Me.lblLineLowA.Name = "lblLineLowA"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'lblLineHighA
        '
        resources.ApplyResources(Me.lblLineHighA, "lblLineHighA")
        Me.lblLineHighA.Name = "lblLineHighA"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'lblAHi
        '
        resources.ApplyResources(Me.lblAHi, "lblAHi")
        Me.lblAHi.Name = "lblAHi"
        '
        'lblALo
        '
        resources.ApplyResources(Me.lblALo, "lblALo")
        Me.lblALo.Name = "lblALo"
        '
        'txtLineLowA
        '
        Me.txtLineLowA.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtLineLowA, "txtLineLowA")
        Me.txtLineLowA.Name = "txtLineLowA"
        Me.txtLineLowA.OverrideParameterBounds = False
        Me.txtLineLowA.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 91, ParameterType.RealParameter)
        Me.txtLineLowA.ParameterNumber = 91
        Me.txtLineLowA.PortNumber = 0
        Me.txtLineLowA.UserEngMaxValue = "0"
        Me.txtLineLowA.UserEngMinValue = "0"
        Me.txtLineLowA.UserInternalMaxValue = 0
        Me.txtLineLowA.UserInternalMinValue = 0
        '
        'txtLineHighA
        '
        Me.txtLineHighA.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtLineHighA, "txtLineHighA")
        Me.txtLineHighA.Name = "txtLineHighA"
        Me.txtLineHighA.OverrideParameterBounds = False
        Me.txtLineHighA.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 92, ParameterType.RealParameter)
        Me.txtLineHighA.ParameterNumber = 92
        Me.txtLineHighA.PortNumber = 0
        Me.txtLineHighA.UserEngMaxValue = "0"
        Me.txtLineHighA.UserEngMinValue = "0"
        Me.txtLineHighA.UserInternalMaxValue = 0
        Me.txtLineHighA.UserInternalMinValue = 0
        '
        'ParameterTextBox7
        '
        Me.ParameterTextBox7.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.ParameterTextBox7, "ParameterTextBox7")
        Me.ParameterTextBox7.Name = "ParameterTextBox7"
        Me.ParameterTextBox7.OverrideParameterBounds = False
        Me.ParameterTextBox7.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 111, ParameterType.RealParameter)
        Me.ParameterTextBox7.ParameterNumber = 111
        Me.ParameterTextBox7.PortNumber = 0
        Me.ParameterTextBox7.UserEngMaxValue = "0"
        Me.ParameterTextBox7.UserEngMinValue = "0"
        Me.ParameterTextBox7.UserInternalMaxValue = 0
        Me.ParameterTextBox7.UserInternalMinValue = 0
        '
        'ParameterTextBox8
        '
        Me.ParameterTextBox8.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.ParameterTextBox8, "ParameterTextBox8")
        Me.ParameterTextBox8.Name = "ParameterTextBox8"
        Me.ParameterTextBox8.OverrideParameterBounds = False
        Me.ParameterTextBox8.ParameterID = New ZenmeTro.ParameterID(CType(0, Short), 110, ParameterType.RealParameter)
        Me.ParameterTextBox8.ParameterNumber = 110
        Me.ParameterTextBox8.PortNumber = 0
        Me.ParameterTextBox8.UserEngMaxValue = "0"
        Me.ParameterTextBox8.UserEngMinValue = "0"
        Me.ParameterTextBox8.UserInternalMaxValue = 0
        Me.ParameterTextBox8.UserInternalMinValue = 0
        '
        'AnalogValueA
        '
        resources.ApplyResources(Me.AnalogValueA, "AnalogValueA")
        Me.AnalogValueA.Name = "AnalogValueA"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label33)
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Controls.Add(Me.PictureBox4)
        Me.Panel4.Controls.Add(Me.PictureBox5)
        Me.Panel4.Controls.Add(Me.PictureBox6)
        Me.Panel4.Controls.Add(Me.Label34)
        Me.Panel4.Controls.Add(Me.Label35)
        Me.Panel4.Controls.Add(Me.Label36)
        Me.Panel4.Controls.Add(Me.Label37)
        Me.Panel4.Controls.Add(Me.Label38)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.SystemColors.ActiveBorder
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label36.Name = "Label36"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.ForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.Label37.Name = "Label37"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'PF525_SpeedControl_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlPID1)
        Me.Controls.Add(Me.pnlPID2)
        Me.Controls.Add(Me.pnlMOP)
        Me.Controls.Add(Me.pnlExternalFreq)
        Me.Controls.Add(Me.pnlPulse)
        Me.Controls.Add(Me.pnlAnalogAContainer)
        Me.Controls.Add(Me.pnlAnalogVContainer)
        Me.Controls.Add(Me.pnlSpeedRef2)
        Me.Controls.Add(Me.pnlSpeedRef3)
        Me.Controls.Add(Me.pnlInternalFreq)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.pnlSpeedRef1)
        Me.Controls.Add(Me.pnlEtherNetIP)
        Me.Controls.Add(Me.pnlDrivePot)
        Me.Controls.Add(Me.pnlPositioning)
        Me.Controls.Add(Me.pnlAnalogMult)
        Me.Controls.Add(Me.pnlDeviceLogix)
        Me.Controls.Add(Me.pnlNetworkOption)
        Me.Controls.Add(Me.pnlEncoder)
        Me.Controls.Add(Me.pnlPresetFreqs)
        Me.Controls.Add(Me.pnlSerialDSI)
        Me.Name = "PF525_SpeedControl_Page"
        Me.TabControl1.ResumeLayout(False)
        Me.pnlNetworkOption.ResumeLayout(False)
        Me.pnlSerialDSI.ResumeLayout(False)
        Me.pnlAnalog.ResumeLayout(False)
        Me.pnlScaling.ResumeLayout(False)
        Me.pnlScaling.PerformLayout()
        Me.picturePanel.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.number3bar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.number2bar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.number1bar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPresetFreqs.ResumeLayout(False)
        Me.pnlPresetFreqs.PerformLayout()
        Me.pnlExternalFreq.ResumeLayout(False)
        Me.pnlDeviceLogix.ResumeLayout(False)
        Me.pnlAnalogMult.ResumeLayout(False)
        Me.pnlPID1.ResumeLayout(False)
        Me.pnlPID1.PerformLayout()
        Me.pnlMOP.ResumeLayout(False)
        Me.pnlMOP.PerformLayout()
        Me.pnlPulse.ResumeLayout(False)
        Me.pnlPulse.PerformLayout()
        Me.pnlPositioning.ResumeLayout(False)
        Me.pnlDrivePot.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEtherNetIP.ResumeLayout(False)
        Me.pnlInternalFreq.ResumeLayout(False)
        Me.pnlEncoder.ResumeLayout(False)
        Me.pnlEncoder.PerformLayout()
        Me.pnlSpeedRef1.ResumeLayout(False)
        Me.pnlSpeedRef1.PerformLayout()
        Me.pnlSpeedRef2.ResumeLayout(False)
        Me.pnlSpeedRef2.PerformLayout()
        Me.pnlSpeedRef3.ResumeLayout(False)
        Me.pnlSpeedRef3.PerformLayout()
        Me.pnlAnalogVContainer.ResumeLayout(False)
        Me.pnlPID2.ResumeLayout(False)
        Me.pnlPID2.PerformLayout()
        Me.pnlAnalogAContainer.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
