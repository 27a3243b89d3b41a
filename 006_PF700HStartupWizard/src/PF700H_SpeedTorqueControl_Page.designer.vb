Partial Class PF700H_SpeedTorqueControl_Page
#Region "Windows Form Designer generated code "

    'UserControl1 overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            CloseThread()
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Component Designer.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        'Required by the Windows Form Designer
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700H_SpeedTorqueControl_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.speedcontrolComboBox = New SylaTec.ParameterComboBox
        Me.speedcontrolLabel = New System.Windows.Forms.Label
        Me.presetspeed1Label = New System.Windows.Forms.Label
        Me.presetspeed2Label = New System.Windows.Forms.Label
        Me.presetspeed3Label = New System.Windows.Forms.Label
        Me.presetspeed4Label = New System.Windows.Forms.Label
        Me.presetspeed5Label = New System.Windows.Forms.Label
        Me.presetspeed6Label = New System.Windows.Forms.Label
        Me.presetspeed7Label = New System.Windows.Forms.Label
        Me.presetspeed1TextBox = New SylaTec.ParameterTextBox
        Me.presetspeed2TextBox = New SylaTec.ParameterTextBox
        Me.presetspeed3TextBox = New SylaTec.ParameterTextBox
        Me.presetspeed4TextBox = New SylaTec.ParameterTextBox
        Me.presetspeed5TextBox = New SylaTec.ParameterTextBox
        Me.presetspeed6TextBox = New SylaTec.ParameterTextBox
        Me.presetspeed7TextBox = New SylaTec.ParameterTextBox
        Me.savepowerdownLabel = New System.Windows.Forms.Label
        Me.savestopLabel = New System.Windows.Forms.Label
        Me.moprateLabel = New System.Windows.Forms.Label
        Me.savepowerdownComboBox = New System.Windows.Forms.ComboBox
        Me.savestopComboBox = New System.Windows.Forms.ComboBox
        Me.moprateTextBox = New SylaTec.ParameterTextBox
        Me.lnhiLabel = New System.Windows.Forms.Label
        Me.lnloLabel = New System.Windows.Forms.Label
        Me.signaltype1ComboBox = New System.Windows.Forms.ComboBox
        Me.analogln1hiTextBox = New SylaTec.ParameterTextBox
        Me.analogln1loTextBox = New SylaTec.ParameterTextBox
        Me.analogln2hiTextBox = New SylaTec.ParameterTextBox
        Me.analogln2loTextBox = New SylaTec.ParameterTextBox
        Me.speedrefahiTextBox = New SylaTec.ParameterTextBox
        Me.speedrefaloTextBox = New SylaTec.ParameterTextBox
        Me.analoglnhiLabel2 = New System.Windows.Forms.Label
        Me.analoglnloLabel2 = New System.Windows.Forms.Label
        Me.speedrefaloLabel2 = New System.Windows.Forms.Label
        Me.speedrefahiLabel2 = New System.Windows.Forms.Label
        Me.signaltypeLabel = New System.Windows.Forms.Label
        Me.signaltype2ComboBox = New System.Windows.Forms.ComboBox
        Me.presetspeedLabel2 = New System.Windows.Forms.Label
        Me.squarerootLabel = New System.Windows.Forms.Label
        Me.lossLabel = New System.Windows.Forms.Label
        Me.loss1ComboBox = New SylaTec.ParameterComboBox
        Me.loss2ComboBox = New SylaTec.ParameterComboBox
        Me.squarerootComboBox = New System.Windows.Forms.ComboBox
        Me.analogPanel = New System.Windows.Forms.Panel
        Me.AnalogValue = New System.Windows.Forms.Label
        Me.analogValueLabel = New System.Windows.Forms.Label
        Me.scalingPanel = New System.Windows.Forms.Panel
        Me.digin1Label = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.number6bar = New System.Windows.Forms.PictureBox
        Me.number5bar = New System.Windows.Forms.PictureBox
        Me.number2bar = New System.Windows.Forms.PictureBox
        Me.number1bar = New System.Windows.Forms.PictureBox
        Me.number6text = New System.Windows.Forms.Label
        Me.number5text = New System.Windows.Forms.Label
        Me.number2text = New System.Windows.Forms.Label
        Me.number1text = New System.Windows.Forms.Label
        Me.analog1textvoltsplus = New System.Windows.Forms.Label
        Me.analog1textvoltsminus = New System.Windows.Forms.Label
        Me.analog2textvoltsplus = New System.Windows.Forms.Label
        Me.analog2textvoltsminus = New System.Windows.Forms.Label
        Me.mopPanel = New System.Windows.Forms.Panel
        Me.moprateLabel2 = New System.Windows.Forms.Label
        Me.presetPanel = New System.Windows.Forms.Panel
        Me.picturePanel = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.DPIPort1Panel = New System.Windows.Forms.Panel
        Me.DPIPort1Picture = New System.Windows.Forms.PictureBox
        Me.infoLabel = New System.Windows.Forms.Label
        Me.DPIPort3Panel = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.DPIPort3Label = New System.Windows.Forms.Label
        Me.DPIPort2Panel = New System.Windows.Forms.Panel
        Me.DPIPort2Label2 = New System.Windows.Forms.Label
        Me.DPIPort2Box = New System.Windows.Forms.PictureBox
        Me.DPIPort2Label = New System.Windows.Forms.Label
        Me.DPIPort5Panel = New System.Windows.Forms.Panel
        Me.DPIPort5Picture = New System.Windows.Forms.PictureBox
        Me.DPIPort5Label2 = New System.Windows.Forms.Label
        Me.DPIPort5Label = New System.Windows.Forms.Label
        Me.analogPanel.SuspendLayout()
        Me.scalingPanel.SuspendLayout()
        CType(Me.number6bar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.number5bar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.number2bar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.number1bar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mopPanel.SuspendLayout()
        Me.presetPanel.SuspendLayout()
        Me.picturePanel.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DPIPort1Panel.SuspendLayout()
        CType(Me.DPIPort1Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DPIPort3Panel.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DPIPort2Panel.SuspendLayout()
        CType(Me.DPIPort2Box, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DPIPort5Panel.SuspendLayout()
        CType(Me.DPIPort5Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'speedcontrolComboBox
        '
        resources.ApplyResources(Me.speedcontrolComboBox, "speedcontrolComboBox")
        Me.speedcontrolComboBox.AllowReserved = False
        Me.speedcontrolComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.speedcontrolComboBox.HideReserved = True
        Me.speedcontrolComboBox.KeepFocusWhenInvalid = False
        Me.speedcontrolComboBox.Name = "speedcontrolComboBox"
        Me.speedcontrolComboBox.ParameterID = New ParameterID(0, 90, ParameterType.RealParameter)
        Me.speedcontrolComboBox.ParameterNumber = 90
        Me.speedcontrolComboBox.PortNumber = 0
        Me.speedcontrolComboBox.SelectedEnum = -1
        '
        'speedcontrolLabel
        '
        resources.ApplyResources(Me.speedcontrolLabel, "speedcontrolLabel")
        Me.speedcontrolLabel.Name = "speedcontrolLabel"
        '
        'presetspeed1Label
        '
        resources.ApplyResources(Me.presetspeed1Label, "presetspeed1Label")
        Me.presetspeed1Label.Name = "presetspeed1Label"
        '
        'presetspeed2Label
        '
        resources.ApplyResources(Me.presetspeed2Label, "presetspeed2Label")
        Me.presetspeed2Label.Name = "presetspeed2Label"
        '
        'presetspeed3Label
        '
        resources.ApplyResources(Me.presetspeed3Label, "presetspeed3Label")
        Me.presetspeed3Label.Name = "presetspeed3Label"
        '
        'presetspeed4Label
        '
        resources.ApplyResources(Me.presetspeed4Label, "presetspeed4Label")
        Me.presetspeed4Label.Name = "presetspeed4Label"
        '
        'presetspeed5Label
        '
        resources.ApplyResources(Me.presetspeed5Label, "presetspeed5Label")
        Me.presetspeed5Label.Name = "presetspeed5Label"
        '
        'presetspeed6Label
        '
        resources.ApplyResources(Me.presetspeed6Label, "presetspeed6Label")
        Me.presetspeed6Label.Name = "presetspeed6Label"
        '
        'presetspeed7Label
        '
        resources.ApplyResources(Me.presetspeed7Label, "presetspeed7Label")
        Me.presetspeed7Label.Name = "presetspeed7Label"
        '
        'presetspeed1TextBox
        '
        resources.ApplyResources(Me.presetspeed1TextBox, "presetspeed1TextBox")
        Me.presetspeed1TextBox.KeepFocusWhenInvalid = False
        Me.presetspeed1TextBox.Name = "presetspeed1TextBox"
        Me.presetspeed1TextBox.OverrideParameterBounds = False
        Me.presetspeed1TextBox.ParameterID = New ParameterID(0, 101, ParameterType.RealParameter)
        Me.presetspeed1TextBox.ParameterNumber = 101
        Me.presetspeed1TextBox.PortNumber = 0
        Me.presetspeed1TextBox.UserEngMaxValue = "0"
        Me.presetspeed1TextBox.UserEngMinValue = "0"
        Me.presetspeed1TextBox.UserInternalMaxValue = 0
        Me.presetspeed1TextBox.UserInternalMinValue = 0
        '
        'presetspeed2TextBox
        '
        resources.ApplyResources(Me.presetspeed2TextBox, "presetspeed2TextBox")
        Me.presetspeed2TextBox.KeepFocusWhenInvalid = False
        Me.presetspeed2TextBox.Name = "presetspeed2TextBox"
        Me.presetspeed2TextBox.OverrideParameterBounds = False
        Me.presetspeed2TextBox.ParameterID = New ParameterID(0, 102, ParameterType.RealParameter)
        Me.presetspeed2TextBox.ParameterNumber = 102
        Me.presetspeed2TextBox.PortNumber = 0
        Me.presetspeed2TextBox.UserEngMaxValue = "0"
        Me.presetspeed2TextBox.UserEngMinValue = "0"
        Me.presetspeed2TextBox.UserInternalMaxValue = 0
        Me.presetspeed2TextBox.UserInternalMinValue = 0
        '
        'presetspeed3TextBox
        '
        resources.ApplyResources(Me.presetspeed3TextBox, "presetspeed3TextBox")
        Me.presetspeed3TextBox.KeepFocusWhenInvalid = False
        Me.presetspeed3TextBox.Name = "presetspeed3TextBox"
        Me.presetspeed3TextBox.OverrideParameterBounds = False
        Me.presetspeed3TextBox.ParameterID = New ParameterID(0, 103, ParameterType.RealParameter)
        Me.presetspeed3TextBox.ParameterNumber = 103
        Me.presetspeed3TextBox.PortNumber = 0
        Me.presetspeed3TextBox.UserEngMaxValue = "0"
        Me.presetspeed3TextBox.UserEngMinValue = "0"
        Me.presetspeed3TextBox.UserInternalMaxValue = 0
        Me.presetspeed3TextBox.UserInternalMinValue = 0
        '
        'presetspeed4TextBox
        '
        resources.ApplyResources(Me.presetspeed4TextBox, "presetspeed4TextBox")
        Me.presetspeed4TextBox.KeepFocusWhenInvalid = False
        Me.presetspeed4TextBox.Name = "presetspeed4TextBox"
        Me.presetspeed4TextBox.OverrideParameterBounds = False
        Me.presetspeed4TextBox.ParameterID = New ParameterID(0, 104, ParameterType.RealParameter)
        Me.presetspeed4TextBox.ParameterNumber = 104
        Me.presetspeed4TextBox.PortNumber = 0
        Me.presetspeed4TextBox.UserEngMaxValue = "0"
        Me.presetspeed4TextBox.UserEngMinValue = "0"
        Me.presetspeed4TextBox.UserInternalMaxValue = 0
        Me.presetspeed4TextBox.UserInternalMinValue = 0
        '
        'presetspeed5TextBox
        '
        resources.ApplyResources(Me.presetspeed5TextBox, "presetspeed5TextBox")
        Me.presetspeed5TextBox.KeepFocusWhenInvalid = False
        Me.presetspeed5TextBox.Name = "presetspeed5TextBox"
        Me.presetspeed5TextBox.OverrideParameterBounds = False
        Me.presetspeed5TextBox.ParameterID = New ParameterID(0, 105, ParameterType.RealParameter)
        Me.presetspeed5TextBox.ParameterNumber = 105
        Me.presetspeed5TextBox.PortNumber = 0
        Me.presetspeed5TextBox.UserEngMaxValue = "0"
        Me.presetspeed5TextBox.UserEngMinValue = "0"
        Me.presetspeed5TextBox.UserInternalMaxValue = 0
        Me.presetspeed5TextBox.UserInternalMinValue = 0
        '
        'presetspeed6TextBox
        '
        resources.ApplyResources(Me.presetspeed6TextBox, "presetspeed6TextBox")
        Me.presetspeed6TextBox.KeepFocusWhenInvalid = False
        Me.presetspeed6TextBox.Name = "presetspeed6TextBox"
        Me.presetspeed6TextBox.OverrideParameterBounds = False
        Me.presetspeed6TextBox.ParameterID = New ParameterID(0, 106, ParameterType.RealParameter)
        Me.presetspeed6TextBox.ParameterNumber = 106
        Me.presetspeed6TextBox.PortNumber = 0
        Me.presetspeed6TextBox.UserEngMaxValue = "0"
        Me.presetspeed6TextBox.UserEngMinValue = "0"
        Me.presetspeed6TextBox.UserInternalMaxValue = 0
        Me.presetspeed6TextBox.UserInternalMinValue = 0
        '
        'presetspeed7TextBox
        '
        resources.ApplyResources(Me.presetspeed7TextBox, "presetspeed7TextBox")
        Me.presetspeed7TextBox.KeepFocusWhenInvalid = False
        Me.presetspeed7TextBox.Name = "presetspeed7TextBox"
        Me.presetspeed7TextBox.OverrideParameterBounds = False
        Me.presetspeed7TextBox.ParameterID = New ParameterID(0, 107, ParameterType.RealParameter)
        Me.presetspeed7TextBox.ParameterNumber = 107
        Me.presetspeed7TextBox.PortNumber = 0
        Me.presetspeed7TextBox.UserEngMaxValue = "0"
        Me.presetspeed7TextBox.UserEngMinValue = "0"
        Me.presetspeed7TextBox.UserInternalMaxValue = 0
        Me.presetspeed7TextBox.UserInternalMinValue = 0
        '
        'savepowerdownLabel
        '
        resources.ApplyResources(Me.savepowerdownLabel, "savepowerdownLabel")
        Me.savepowerdownLabel.Name = "savepowerdownLabel"
        '
        'savestopLabel
        '
        resources.ApplyResources(Me.savestopLabel, "savestopLabel")
        Me.savestopLabel.Name = "savestopLabel"
        '
        'moprateLabel
        '
        resources.ApplyResources(Me.moprateLabel, "moprateLabel")
        Me.moprateLabel.Name = "moprateLabel"
        '
        'savepowerdownComboBox
        '
        resources.ApplyResources(Me.savepowerdownComboBox, "savepowerdownComboBox")
        Me.savepowerdownComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.savepowerdownComboBox.Items.AddRange(New Object() {resources.GetString("savepowerdownComboBox.Items"), resources.GetString("savepowerdownComboBox.Items1")})
        Me.savepowerdownComboBox.Name = "savepowerdownComboBox"
        '
        'savestopComboBox
        '
        resources.ApplyResources(Me.savestopComboBox, "savestopComboBox")
        Me.savestopComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.savestopComboBox.Items.AddRange(New Object() {resources.GetString("savestopComboBox.Items"), resources.GetString("savestopComboBox.Items1")})
        Me.savestopComboBox.Name = "savestopComboBox"
        '
        'moprateTextBox
        '
        resources.ApplyResources(Me.moprateTextBox, "moprateTextBox")
        Me.moprateTextBox.KeepFocusWhenInvalid = False
        Me.moprateTextBox.Name = "moprateTextBox"
        Me.moprateTextBox.OverrideParameterBounds = False
        Me.moprateTextBox.ParameterID = New ParameterID(0, 195, ParameterType.RealParameter)
        Me.moprateTextBox.ParameterNumber = 195
        Me.moprateTextBox.PortNumber = 0
        Me.moprateTextBox.UserEngMaxValue = "0"
        Me.moprateTextBox.UserEngMinValue = "0"
        Me.moprateTextBox.UserInternalMaxValue = 0
        Me.moprateTextBox.UserInternalMinValue = 0
        '
        'lnhiLabel
        '
        resources.ApplyResources(Me.lnhiLabel, "lnhiLabel")
        Me.lnhiLabel.Name = "lnhiLabel"
        '
        'lnloLabel
        '
        resources.ApplyResources(Me.lnloLabel, "lnloLabel")
        Me.lnloLabel.Name = "lnloLabel"
        '
        'signaltype1ComboBox
        '
        resources.ApplyResources(Me.signaltype1ComboBox, "signaltype1ComboBox")
        Me.signaltype1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.signaltype1ComboBox.Items.AddRange(New Object() {resources.GetString("signaltype1ComboBox.Items"), resources.GetString("signaltype1ComboBox.Items1")})
        Me.signaltype1ComboBox.Name = "signaltype1ComboBox"
        '
        'analogln1hiTextBox
        '
        resources.ApplyResources(Me.analogln1hiTextBox, "analogln1hiTextBox")
        Me.analogln1hiTextBox.KeepFocusWhenInvalid = False
        Me.analogln1hiTextBox.Name = "analogln1hiTextBox"
        Me.analogln1hiTextBox.OverrideParameterBounds = False
        Me.analogln1hiTextBox.ParameterID = New ParameterID(0, 322, ParameterType.RealParameter)
        Me.analogln1hiTextBox.ParameterNumber = 322
        Me.analogln1hiTextBox.PortNumber = 0
        Me.analogln1hiTextBox.UserEngMaxValue = "0"
        Me.analogln1hiTextBox.UserEngMinValue = "0"
        Me.analogln1hiTextBox.UserInternalMaxValue = 0
        Me.analogln1hiTextBox.UserInternalMinValue = 0
        '
        'analogln1loTextBox
        '
        resources.ApplyResources(Me.analogln1loTextBox, "analogln1loTextBox")
        Me.analogln1loTextBox.KeepFocusWhenInvalid = False
        Me.analogln1loTextBox.Name = "analogln1loTextBox"
        Me.analogln1loTextBox.OverrideParameterBounds = False
        Me.analogln1loTextBox.ParameterID = New ParameterID(0, 323, ParameterType.RealParameter)
        Me.analogln1loTextBox.ParameterNumber = 323
        Me.analogln1loTextBox.PortNumber = 0
        Me.analogln1loTextBox.UserEngMaxValue = "0"
        Me.analogln1loTextBox.UserEngMinValue = "0"
        Me.analogln1loTextBox.UserInternalMaxValue = 0
        Me.analogln1loTextBox.UserInternalMinValue = 0
        '
        'analogln2hiTextBox
        '
        resources.ApplyResources(Me.analogln2hiTextBox, "analogln2hiTextBox")
        Me.analogln2hiTextBox.KeepFocusWhenInvalid = False
        Me.analogln2hiTextBox.Name = "analogln2hiTextBox"
        Me.analogln2hiTextBox.OverrideParameterBounds = False
        Me.analogln2hiTextBox.ParameterID = New ParameterID(0, 325, ParameterType.RealParameter)
        Me.analogln2hiTextBox.ParameterNumber = 325
        Me.analogln2hiTextBox.PortNumber = 0
        Me.analogln2hiTextBox.UserEngMaxValue = "0"
        Me.analogln2hiTextBox.UserEngMinValue = "0"
        Me.analogln2hiTextBox.UserInternalMaxValue = 0
        Me.analogln2hiTextBox.UserInternalMinValue = 0
        '
        'analogln2loTextBox
        '
        resources.ApplyResources(Me.analogln2loTextBox, "analogln2loTextBox")
        Me.analogln2loTextBox.KeepFocusWhenInvalid = False
        Me.analogln2loTextBox.Name = "analogln2loTextBox"
        Me.analogln2loTextBox.OverrideParameterBounds = False
        Me.analogln2loTextBox.ParameterID = New ParameterID(0, 326, ParameterType.RealParameter)
        Me.analogln2loTextBox.ParameterNumber = 326
        Me.analogln2loTextBox.PortNumber = 0
        Me.analogln2loTextBox.UserEngMaxValue = "0"
        Me.analogln2loTextBox.UserEngMinValue = "0"
        Me.analogln2loTextBox.UserInternalMaxValue = 0
        Me.analogln2loTextBox.UserInternalMinValue = 0
        '
        'speedrefahiTextBox
        '
        resources.ApplyResources(Me.speedrefahiTextBox, "speedrefahiTextBox")
        Me.speedrefahiTextBox.KeepFocusWhenInvalid = False
        Me.speedrefahiTextBox.Name = "speedrefahiTextBox"
        Me.speedrefahiTextBox.OverrideParameterBounds = False
        Me.speedrefahiTextBox.ParameterID = New ParameterID(0, 91, ParameterType.RealParameter)
        Me.speedrefahiTextBox.ParameterNumber = 91
        Me.speedrefahiTextBox.PortNumber = 0
        Me.speedrefahiTextBox.UserEngMaxValue = "0"
        Me.speedrefahiTextBox.UserEngMinValue = "0"
        Me.speedrefahiTextBox.UserInternalMaxValue = 0
        Me.speedrefahiTextBox.UserInternalMinValue = 0
        '
        'speedrefaloTextBox
        '
        resources.ApplyResources(Me.speedrefaloTextBox, "speedrefaloTextBox")
        Me.speedrefaloTextBox.KeepFocusWhenInvalid = False
        Me.speedrefaloTextBox.Name = "speedrefaloTextBox"
        Me.speedrefaloTextBox.OverrideParameterBounds = False
        Me.speedrefaloTextBox.ParameterID = New ParameterID(0, 92, ParameterType.RealParameter)
        Me.speedrefaloTextBox.ParameterNumber = 92
        Me.speedrefaloTextBox.PortNumber = 0
        Me.speedrefaloTextBox.UserEngMaxValue = "0"
        Me.speedrefaloTextBox.UserEngMinValue = "0"
        Me.speedrefaloTextBox.UserInternalMaxValue = 0
        Me.speedrefaloTextBox.UserInternalMinValue = 0
        '
        'analoglnhiLabel2
        '
        resources.ApplyResources(Me.analoglnhiLabel2, "analoglnhiLabel2")
        Me.analoglnhiLabel2.Name = "analoglnhiLabel2"
        '
        'analoglnloLabel2
        '
        resources.ApplyResources(Me.analoglnloLabel2, "analoglnloLabel2")
        Me.analoglnloLabel2.Name = "analoglnloLabel2"
        '
        'speedrefaloLabel2
        '
        resources.ApplyResources(Me.speedrefaloLabel2, "speedrefaloLabel2")
        Me.speedrefaloLabel2.Name = "speedrefaloLabel2"
        '
        'speedrefahiLabel2
        '
        resources.ApplyResources(Me.speedrefahiLabel2, "speedrefahiLabel2")
        Me.speedrefahiLabel2.Name = "speedrefahiLabel2"
        '
        'signaltypeLabel
        '
        resources.ApplyResources(Me.signaltypeLabel, "signaltypeLabel")
        Me.signaltypeLabel.Name = "signaltypeLabel"
        '
        'signaltype2ComboBox
        '
        resources.ApplyResources(Me.signaltype2ComboBox, "signaltype2ComboBox")
        Me.signaltype2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.signaltype2ComboBox.Items.AddRange(New Object() {resources.GetString("signaltype2ComboBox.Items"), resources.GetString("signaltype2ComboBox.Items1")})
        Me.signaltype2ComboBox.Name = "signaltype2ComboBox"
        '
        'presetspeedLabel2
        '
        resources.ApplyResources(Me.presetspeedLabel2, "presetspeedLabel2")
        Me.presetspeedLabel2.Name = "presetspeedLabel2"
        '
        'squarerootLabel
        '
        resources.ApplyResources(Me.squarerootLabel, "squarerootLabel")
        Me.squarerootLabel.Name = "squarerootLabel"
        '
        'lossLabel
        '
        resources.ApplyResources(Me.lossLabel, "lossLabel")
        Me.lossLabel.Name = "lossLabel"
        '
        'loss1ComboBox
        '
        resources.ApplyResources(Me.loss1ComboBox, "loss1ComboBox")
        Me.loss1ComboBox.AllowReserved = False
        Me.loss1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.loss1ComboBox.HideReserved = True
        Me.loss1ComboBox.KeepFocusWhenInvalid = False
        Me.loss1ComboBox.Name = "loss1ComboBox"
        Me.loss1ComboBox.ParameterID = New ParameterID(0, 324, ParameterType.RealParameter)
        Me.loss1ComboBox.ParameterNumber = 324
        Me.loss1ComboBox.PortNumber = 0
        Me.loss1ComboBox.SelectedEnum = -1
        '
        'loss2ComboBox
        '
        resources.ApplyResources(Me.loss2ComboBox, "loss2ComboBox")
        Me.loss2ComboBox.AllowReserved = False
        Me.loss2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.loss2ComboBox.HideReserved = True
        Me.loss2ComboBox.KeepFocusWhenInvalid = False
        Me.loss2ComboBox.Name = "loss2ComboBox"
        Me.loss2ComboBox.ParameterID = New ParameterID(0, 327, ParameterType.RealParameter)
        Me.loss2ComboBox.ParameterNumber = 327
        Me.loss2ComboBox.PortNumber = 0
        Me.loss2ComboBox.SelectedEnum = -1
        '
        'squarerootComboBox
        '
        resources.ApplyResources(Me.squarerootComboBox, "squarerootComboBox")
        Me.squarerootComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.squarerootComboBox.Items.AddRange(New Object() {resources.GetString("squarerootComboBox.Items"), resources.GetString("squarerootComboBox.Items1")})
        Me.squarerootComboBox.Name = "squarerootComboBox"
        '
        'analogPanel
        '
        resources.ApplyResources(Me.analogPanel, "analogPanel")
        Me.analogPanel.Controls.Add(Me.AnalogValue)
        Me.analogPanel.Controls.Add(Me.analogValueLabel)
        Me.analogPanel.Controls.Add(Me.squarerootLabel)
        Me.analogPanel.Controls.Add(Me.signaltypeLabel)
        Me.analogPanel.Controls.Add(Me.lossLabel)
        Me.analogPanel.Controls.Add(Me.loss1ComboBox)
        Me.analogPanel.Controls.Add(Me.signaltype1ComboBox)
        Me.analogPanel.Controls.Add(Me.squarerootComboBox)
        Me.analogPanel.Controls.Add(Me.signaltype2ComboBox)
        Me.analogPanel.Controls.Add(Me.scalingPanel)
        Me.analogPanel.Controls.Add(Me.loss2ComboBox)
        Me.analogPanel.Name = "analogPanel"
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
        'scalingPanel
        '
        resources.ApplyResources(Me.scalingPanel, "scalingPanel")
        Me.scalingPanel.Controls.Add(Me.digin1Label)
        Me.scalingPanel.Controls.Add(Me.analogln2loTextBox)
        Me.scalingPanel.Controls.Add(Me.analogln1loTextBox)
        Me.scalingPanel.Controls.Add(Me.speedrefahiTextBox)
        Me.scalingPanel.Controls.Add(Me.lnloLabel)
        Me.scalingPanel.Controls.Add(Me.speedrefaloTextBox)
        Me.scalingPanel.Controls.Add(Me.speedrefahiLabel2)
        Me.scalingPanel.Controls.Add(Me.analogln1hiTextBox)
        Me.scalingPanel.Controls.Add(Me.analogln2hiTextBox)
        Me.scalingPanel.Controls.Add(Me.lnhiLabel)
        Me.scalingPanel.Controls.Add(Me.speedrefaloLabel2)
        Me.scalingPanel.Controls.Add(Me.GroupBox2)
        Me.scalingPanel.Controls.Add(Me.analoglnhiLabel2)
        Me.scalingPanel.Controls.Add(Me.analoglnloLabel2)
        Me.scalingPanel.Name = "scalingPanel"
        '
        'digin1Label
        '
        resources.ApplyResources(Me.digin1Label, "digin1Label")
        Me.digin1Label.Name = "digin1Label"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'number6bar
        '
        resources.ApplyResources(Me.number6bar, "number6bar")
        Me.number6bar.BackColor = System.Drawing.SystemColors.Control
        Me.number6bar.Name = "number6bar"
        Me.number6bar.TabStop = False
        '
        'number5bar
        '
        resources.ApplyResources(Me.number5bar, "number5bar")
        Me.number5bar.BackColor = System.Drawing.SystemColors.Control
        Me.number5bar.Name = "number5bar"
        Me.number5bar.TabStop = False
        '
        'number2bar
        '
        resources.ApplyResources(Me.number2bar, "number2bar")
        Me.number2bar.BackColor = System.Drawing.SystemColors.Control
        Me.number2bar.Name = "number2bar"
        Me.number2bar.TabStop = False
        '
        'number1bar
        '
        resources.ApplyResources(Me.number1bar, "number1bar")
        Me.number1bar.BackColor = System.Drawing.SystemColors.Control
        Me.number1bar.Name = "number1bar"
        Me.number1bar.TabStop = False
        '
        'number6text
        '
        resources.ApplyResources(Me.number6text, "number6text")
        Me.number6text.Name = "number6text"
        '
        'number5text
        '
        resources.ApplyResources(Me.number5text, "number5text")
        Me.number5text.Name = "number5text"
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
        'analog1textvoltsplus
        '
        resources.ApplyResources(Me.analog1textvoltsplus, "analog1textvoltsplus")
        Me.analog1textvoltsplus.Name = "analog1textvoltsplus"
        '
        'analog1textvoltsminus
        '
        resources.ApplyResources(Me.analog1textvoltsminus, "analog1textvoltsminus")
        Me.analog1textvoltsminus.Name = "analog1textvoltsminus"
        '
        'analog2textvoltsplus
        '
        resources.ApplyResources(Me.analog2textvoltsplus, "analog2textvoltsplus")
        Me.analog2textvoltsplus.Name = "analog2textvoltsplus"
        '
        'analog2textvoltsminus
        '
        resources.ApplyResources(Me.analog2textvoltsminus, "analog2textvoltsminus")
        Me.analog2textvoltsminus.Name = "analog2textvoltsminus"
        '
        'mopPanel
        '
        resources.ApplyResources(Me.mopPanel, "mopPanel")
        Me.mopPanel.Controls.Add(Me.moprateLabel2)
        Me.mopPanel.Controls.Add(Me.savepowerdownComboBox)
        Me.mopPanel.Controls.Add(Me.savepowerdownLabel)
        Me.mopPanel.Controls.Add(Me.savestopComboBox)
        Me.mopPanel.Controls.Add(Me.savestopLabel)
        Me.mopPanel.Controls.Add(Me.moprateTextBox)
        Me.mopPanel.Controls.Add(Me.moprateLabel)
        Me.mopPanel.Name = "mopPanel"
        '
        'moprateLabel2
        '
        resources.ApplyResources(Me.moprateLabel2, "moprateLabel2")
        Me.moprateLabel2.Name = "moprateLabel2"
        '
        'presetPanel
        '
        resources.ApplyResources(Me.presetPanel, "presetPanel")
        Me.presetPanel.Controls.Add(Me.presetspeed7TextBox)
        Me.presetPanel.Controls.Add(Me.presetspeed6TextBox)
        Me.presetPanel.Controls.Add(Me.presetspeed5TextBox)
        Me.presetPanel.Controls.Add(Me.presetspeed4TextBox)
        Me.presetPanel.Controls.Add(Me.presetspeed3TextBox)
        Me.presetPanel.Controls.Add(Me.presetspeed2TextBox)
        Me.presetPanel.Controls.Add(Me.presetspeed1TextBox)
        Me.presetPanel.Controls.Add(Me.presetspeedLabel2)
        Me.presetPanel.Controls.Add(Me.presetspeed7Label)
        Me.presetPanel.Controls.Add(Me.presetspeed6Label)
        Me.presetPanel.Controls.Add(Me.presetspeed5Label)
        Me.presetPanel.Controls.Add(Me.presetspeed4Label)
        Me.presetPanel.Controls.Add(Me.presetspeed3Label)
        Me.presetPanel.Controls.Add(Me.presetspeed2Label)
        Me.presetPanel.Controls.Add(Me.presetspeed1Label)
        Me.presetPanel.Name = "presetPanel"
        '
        'picturePanel
        '
        resources.ApplyResources(Me.picturePanel, "picturePanel")
        Me.picturePanel.Controls.Add(Me.PictureBox2)
        Me.picturePanel.Controls.Add(Me.number6bar)
        Me.picturePanel.Controls.Add(Me.number5bar)
        Me.picturePanel.Controls.Add(Me.number2bar)
        Me.picturePanel.Controls.Add(Me.number1bar)
        Me.picturePanel.Controls.Add(Me.analog2textvoltsplus)
        Me.picturePanel.Controls.Add(Me.analog2textvoltsminus)
        Me.picturePanel.Controls.Add(Me.number6text)
        Me.picturePanel.Controls.Add(Me.number5text)
        Me.picturePanel.Controls.Add(Me.number2text)
        Me.picturePanel.Controls.Add(Me.number1text)
        Me.picturePanel.Controls.Add(Me.analog1textvoltsplus)
        Me.picturePanel.Controls.Add(Me.analog1textvoltsminus)
        Me.picturePanel.Name = "picturePanel"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'DPIPort1Panel
        '
        resources.ApplyResources(Me.DPIPort1Panel, "DPIPort1Panel")
        Me.DPIPort1Panel.Controls.Add(Me.DPIPort1Picture)
        Me.DPIPort1Panel.Controls.Add(Me.infoLabel)
        Me.DPIPort1Panel.Name = "DPIPort1Panel"
        '
        'DPIPort1Picture
        '
        resources.ApplyResources(Me.DPIPort1Picture, "DPIPort1Picture")
        Me.DPIPort1Picture.Name = "DPIPort1Picture"
        Me.DPIPort1Picture.TabStop = False
        '
        'infoLabel
        '
        resources.ApplyResources(Me.infoLabel, "infoLabel")
        Me.infoLabel.Name = "infoLabel"
        '
        'DPIPort3Panel
        '
        resources.ApplyResources(Me.DPIPort3Panel, "DPIPort3Panel")
        Me.DPIPort3Panel.Controls.Add(Me.PictureBox3)
        Me.DPIPort3Panel.Controls.Add(Me.Label2)
        Me.DPIPort3Panel.Controls.Add(Me.DPIPort3Label)
        Me.DPIPort3Panel.Name = "DPIPort3Panel"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'DPIPort3Label
        '
        resources.ApplyResources(Me.DPIPort3Label, "DPIPort3Label")
        Me.DPIPort3Label.Name = "DPIPort3Label"
        '
        'DPIPort2Panel
        '
        resources.ApplyResources(Me.DPIPort2Panel, "DPIPort2Panel")
        Me.DPIPort2Panel.Controls.Add(Me.DPIPort2Label2)
        Me.DPIPort2Panel.Controls.Add(Me.DPIPort2Box)
        Me.DPIPort2Panel.Controls.Add(Me.DPIPort2Label)
        Me.DPIPort2Panel.Name = "DPIPort2Panel"
        '
        'DPIPort2Label2
        '
        resources.ApplyResources(Me.DPIPort2Label2, "DPIPort2Label2")
        Me.DPIPort2Label2.Name = "DPIPort2Label2"
        '
        'DPIPort2Box
        '
        resources.ApplyResources(Me.DPIPort2Box, "DPIPort2Box")
        Me.DPIPort2Box.Name = "DPIPort2Box"
        Me.DPIPort2Box.TabStop = False
        '
        'DPIPort2Label
        '
        resources.ApplyResources(Me.DPIPort2Label, "DPIPort2Label")
        Me.DPIPort2Label.Name = "DPIPort2Label"
        '
        'DPIPort5Panel
        '
        resources.ApplyResources(Me.DPIPort5Panel, "DPIPort5Panel")
        Me.DPIPort5Panel.Controls.Add(Me.DPIPort5Picture)
        Me.DPIPort5Panel.Controls.Add(Me.DPIPort5Label2)
        Me.DPIPort5Panel.Controls.Add(Me.DPIPort5Label)
        Me.DPIPort5Panel.Name = "DPIPort5Panel"
        '
        'DPIPort5Picture
        '
        resources.ApplyResources(Me.DPIPort5Picture, "DPIPort5Picture")
        Me.DPIPort5Picture.Name = "DPIPort5Picture"
        Me.DPIPort5Picture.TabStop = False
        '
        'DPIPort5Label2
        '
        resources.ApplyResources(Me.DPIPort5Label2, "DPIPort5Label2")
        Me.DPIPort5Label2.Name = "DPIPort5Label2"
        '
        'DPIPort5Label
        '
        resources.ApplyResources(Me.DPIPort5Label, "DPIPort5Label")
        Me.DPIPort5Label.Name = "DPIPort5Label"
        '
        'PF700H_SpeedTorqueControl_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.speedcontrolLabel)
        Me.Controls.Add(Me.speedcontrolComboBox)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.picturePanel)
        Me.Controls.Add(Me.analogPanel)
        Me.Controls.Add(Me.mopPanel)
        Me.Controls.Add(Me.presetPanel)
        Me.Controls.Add(Me.DPIPort2Panel)
        Me.Controls.Add(Me.DPIPort3Panel)
        Me.Controls.Add(Me.DPIPort5Panel)
        Me.Controls.Add(Me.DPIPort1Panel)
        Me.Name = "PF700H_SpeedTorqueControl_Page"
        Me.analogPanel.ResumeLayout(False)
        Me.scalingPanel.ResumeLayout(False)
        Me.scalingPanel.PerformLayout()
        CType(Me.number6bar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.number5bar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.number2bar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.number1bar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mopPanel.ResumeLayout(False)
        Me.mopPanel.PerformLayout()
        Me.presetPanel.ResumeLayout(False)
        Me.presetPanel.PerformLayout()
        Me.picturePanel.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DPIPort1Panel.ResumeLayout(False)
        Me.DPIPort1Panel.PerformLayout()
        CType(Me.DPIPort1Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DPIPort3Panel.ResumeLayout(False)
        Me.DPIPort3Panel.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DPIPort2Panel.ResumeLayout(False)
        Me.DPIPort2Panel.PerformLayout()
        CType(Me.DPIPort2Box, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DPIPort5Panel.ResumeLayout(False)
        Me.DPIPort5Panel.PerformLayout()
        CType(Me.DPIPort5Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents speedcontrolComboBox As SylaTec.ParameterComboBox
    Protected WithEvents speedcontrolLabel As System.Windows.Forms.Label
    Protected WithEvents presetspeed1Label As System.Windows.Forms.Label
    Protected WithEvents presetspeed2Label As System.Windows.Forms.Label
    Protected WithEvents presetspeed3Label As System.Windows.Forms.Label
    Protected WithEvents presetspeed4Label As System.Windows.Forms.Label
    Protected WithEvents presetspeed5Label As System.Windows.Forms.Label
    Protected WithEvents presetspeed6Label As System.Windows.Forms.Label
    Protected WithEvents presetspeed7Label As System.Windows.Forms.Label
    Protected WithEvents presetspeed1TextBox As SylaTec.ParameterTextBox
    Protected WithEvents presetspeed2TextBox As SylaTec.ParameterTextBox
    Protected WithEvents presetspeed3TextBox As SylaTec.ParameterTextBox
    Protected WithEvents presetspeed4TextBox As SylaTec.ParameterTextBox
    Protected WithEvents presetspeed5TextBox As SylaTec.ParameterTextBox
    Protected WithEvents presetspeed6TextBox As SylaTec.ParameterTextBox
    Protected WithEvents presetspeed7TextBox As SylaTec.ParameterTextBox
    Protected WithEvents savepowerdownLabel As System.Windows.Forms.Label
    Protected WithEvents savestopLabel As System.Windows.Forms.Label
    Protected WithEvents moprateLabel As System.Windows.Forms.Label
    Protected WithEvents savepowerdownComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents savestopComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents moprateTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogln1hiTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogln1loTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogln2hiTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogln2loTextBox As SylaTec.ParameterTextBox
    Protected WithEvents speedrefahiTextBox As SylaTec.ParameterTextBox
    Protected WithEvents speedrefaloTextBox As SylaTec.ParameterTextBox
    Protected WithEvents speedrefaloLabel2 As System.Windows.Forms.Label
    Protected WithEvents speedrefahiLabel2 As System.Windows.Forms.Label
    Protected WithEvents signaltype1ComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents signaltype2ComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents analoglnhiLabel2 As System.Windows.Forms.Label
    Protected WithEvents analoglnloLabel2 As System.Windows.Forms.Label
    Protected WithEvents presetspeedLabel2 As System.Windows.Forms.Label
    Protected WithEvents squarerootLabel As System.Windows.Forms.Label
    Protected WithEvents lossLabel As System.Windows.Forms.Label
    Protected WithEvents loss1ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents loss2ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents squarerootComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents analogPanel As System.Windows.Forms.Panel
    Protected WithEvents mopPanel As System.Windows.Forms.Panel
    Protected WithEvents presetPanel As System.Windows.Forms.Panel
    Protected WithEvents analog1textvoltsplus As System.Windows.Forms.Label
    Protected WithEvents analog1textvoltsminus As System.Windows.Forms.Label
    Protected WithEvents analog2textvoltsplus As System.Windows.Forms.Label
    Protected WithEvents analog2textvoltsminus As System.Windows.Forms.Label
    Protected WithEvents number6bar As System.Windows.Forms.PictureBox
    Protected WithEvents number5bar As System.Windows.Forms.PictureBox
    Protected WithEvents number2bar As System.Windows.Forms.PictureBox
    Protected WithEvents number1bar As System.Windows.Forms.PictureBox
    Protected WithEvents number6text As System.Windows.Forms.Label
    Protected WithEvents number5text As System.Windows.Forms.Label
    Protected WithEvents number2text As System.Windows.Forms.Label
    Protected WithEvents number1text As System.Windows.Forms.Label
    Protected WithEvents digin1Label As System.Windows.Forms.Label
    Protected WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Protected WithEvents moprateLabel2 As System.Windows.Forms.Label
    Protected WithEvents lnhiLabel As System.Windows.Forms.Label
    Protected WithEvents lnloLabel As System.Windows.Forms.Label
    Protected WithEvents picturePanel As System.Windows.Forms.Panel
    Protected WithEvents signaltypeLabel As System.Windows.Forms.Label
    Protected WithEvents scalingPanel As System.Windows.Forms.Panel
    Protected WithEvents DPIPort1Panel As System.Windows.Forms.Panel
    Protected WithEvents infoLabel As System.Windows.Forms.Label
    Protected WithEvents DPIPort3Panel As System.Windows.Forms.Panel
    Protected WithEvents DPIPort3Label As System.Windows.Forms.Label
    Protected WithEvents DPIPort2Panel As System.Windows.Forms.Panel
    Protected WithEvents DPIPort2Label As System.Windows.Forms.Label
    Protected WithEvents DPIPort5Panel As System.Windows.Forms.Panel
    Protected WithEvents DPIPort5Label As System.Windows.Forms.Label
    Protected WithEvents Label2 As System.Windows.Forms.Label
    Protected WithEvents DPIPort5Label2 As System.Windows.Forms.Label
    Protected WithEvents DPIPort2Label2 As System.Windows.Forms.Label
    Protected WithEvents DPIPort1Picture As System.Windows.Forms.PictureBox
    Protected WithEvents DPIPort2Box As System.Windows.Forms.PictureBox
    Protected WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Protected WithEvents DPIPort5Picture As System.Windows.Forms.PictureBox
    Protected WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents AnalogValue As System.Windows.Forms.Label
    Friend WithEvents analogValueLabel As System.Windows.Forms.Label

#End Region

End Class
