Partial Class PF700H_DigitalOut_Page
    Inherits SylaTec.WizardPage

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700H_DigitalOut_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.digout2levelTextBox = New SylaTec.ParameterTextBox
        Me.digout1levelTextBox = New SylaTec.ParameterTextBox
        Me.digout2ComboBox = New SylaTec.ParameterComboBox
        Me.digout1ComboBox = New SylaTec.ParameterComboBox
        Me.digout1levelLabel = New System.Windows.Forms.Label
        Me.digout2levelLabel = New System.Windows.Forms.Label
        Me.digout1Label = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.line1 = New System.Windows.Forms.PictureBox
        Me.dig1no = New System.Windows.Forms.Label
        Me.line2 = New System.Windows.Forms.PictureBox
        Me.dig1com = New System.Windows.Forms.Label
        Me.line3 = New System.Windows.Forms.PictureBox
        Me.dig1nc = New System.Windows.Forms.Label
        Me.line5 = New System.Windows.Forms.PictureBox
        Me.dig2com = New System.Windows.Forms.Label
        Me.line4 = New System.Windows.Forms.PictureBox
        Me.dig2no = New System.Windows.Forms.Label
        Me.digout2Label = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Units1Label = New System.Windows.Forms.Label
        Me.Units2Label = New System.Windows.Forms.Label
        Me.dig1ontimeTextBox = New SylaTec.ParameterTextBox
        Me.dig1offtimeTextBox = New SylaTec.ParameterTextBox
        Me.dig2ontimeTextBox = New SylaTec.ParameterTextBox
        Me.dig2offtimeTextBox = New SylaTec.ParameterTextBox
        Me.ontimeLabel = New System.Windows.Forms.Label
        Me.ontime2Label = New System.Windows.Forms.Label
        Me.offtimeLabel = New System.Windows.Forms.Label
        Me.offtime2Label = New System.Windows.Forms.Label
        Me.ontimeLabel2 = New System.Windows.Forms.Label
        Me.offtimeLabel2 = New System.Windows.Forms.Label
        Me.ontime2Label2 = New System.Windows.Forms.Label
        Me.offtime2Label2 = New System.Windows.Forms.Label
        Me.dig1Panel = New System.Windows.Forms.Panel
        Me.DigOut1Indicator = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.dig2Panel = New System.Windows.Forms.Panel
        Me.DigOut2Indicator = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.Units3Label = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.digout3Label = New System.Windows.Forms.Label
        Me.digout3levelTextBox = New SylaTec.ParameterTextBox
        Me.digout3ComboBox = New SylaTec.ParameterComboBox
        Me.digout3levelLabel = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.offtime3Label2 = New System.Windows.Forms.Label
        Me.ontime3Label2 = New System.Windows.Forms.Label
        Me.offtime3Label = New System.Windows.Forms.Label
        Me.ontime3Label = New System.Windows.Forms.Label
        Me.dig3offtimeTextBox = New SylaTec.ParameterTextBox
        Me.dig3ontimeTextBox = New SylaTec.ParameterTextBox
        Me.dig3Panel = New System.Windows.Forms.Panel
        Me.DigOut3Indicator = New System.Windows.Forms.PictureBox
        CType(Me.line1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dig1Panel.SuspendLayout()
        CType(Me.DigOut1Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dig2Panel.SuspendLayout()
        CType(Me.DigOut2Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dig3Panel.SuspendLayout()
        CType(Me.DigOut3Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'digout2levelTextBox
        '
        resources.ApplyResources(Me.digout2levelTextBox, "digout2levelTextBox")
        Me.digout2levelTextBox.KeepFocusWhenInvalid = False
        Me.digout2levelTextBox.Name = "digout2levelTextBox"
        Me.digout2levelTextBox.OverrideParameterBounds = False
        Me.digout2levelTextBox.ParameterID = New ZenmeTro.ParameterID(0, 385, ParameterType.RealParameter)
        Me.digout2levelTextBox.ParameterNumber = 385
        Me.digout2levelTextBox.PortNumber = 0
        Me.digout2levelTextBox.UserEngMaxValue = "0"
        Me.digout2levelTextBox.UserEngMinValue = "0"
        Me.digout2levelTextBox.UserInternalMaxValue = 0
        Me.digout2levelTextBox.UserInternalMinValue = 0
        '
        'digout1levelTextBox
        '
        resources.ApplyResources(Me.digout1levelTextBox, "digout1levelTextBox")
        Me.digout1levelTextBox.KeepFocusWhenInvalid = False
        Me.digout1levelTextBox.Name = "digout1levelTextBox"
        Me.digout1levelTextBox.OverrideParameterBounds = False
        Me.digout1levelTextBox.ParameterID = New ZenmeTro.ParameterID(0, 381, ParameterType.RealParameter)
        Me.digout1levelTextBox.ParameterNumber = 381
        Me.digout1levelTextBox.PortNumber = 0
        Me.digout1levelTextBox.UserEngMaxValue = "0"
        Me.digout1levelTextBox.UserEngMinValue = "0"
        Me.digout1levelTextBox.UserInternalMaxValue = 0
        Me.digout1levelTextBox.UserInternalMinValue = 0
        '
        'digout2ComboBox
        '
        resources.ApplyResources(Me.digout2ComboBox, "digout2ComboBox")
        Me.digout2ComboBox.AllowReserved = False
        Me.digout2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digout2ComboBox.HideReserved = True
        Me.digout2ComboBox.KeepFocusWhenInvalid = False
        Me.digout2ComboBox.Name = "digout2ComboBox"
        Me.digout2ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 384, ParameterType.RealParameter)
        Me.digout2ComboBox.ParameterNumber = 384
        Me.digout2ComboBox.PortNumber = 0
        Me.digout2ComboBox.SelectedEnum = -1
        '
        'digout1ComboBox
        '
        resources.ApplyResources(Me.digout1ComboBox, "digout1ComboBox")
        Me.digout1ComboBox.AllowReserved = False
        Me.digout1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digout1ComboBox.HideReserved = True
        Me.digout1ComboBox.KeepFocusWhenInvalid = False
        Me.digout1ComboBox.Name = "digout1ComboBox"
        Me.digout1ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 380, ParameterType.RealParameter)
        Me.digout1ComboBox.ParameterNumber = 380
        Me.digout1ComboBox.PortNumber = 0
        Me.digout1ComboBox.SelectedEnum = -1
        '
        'digout1levelLabel
        '
        resources.ApplyResources(Me.digout1levelLabel, "digout1levelLabel")
        Me.digout1levelLabel.Name = "digout1levelLabel"
        '
        'digout2levelLabel
        '
        resources.ApplyResources(Me.digout2levelLabel, "digout2levelLabel")
        Me.digout2levelLabel.Name = "digout2levelLabel"
        '
        'digout1Label
        '
        resources.ApplyResources(Me.digout1Label, "digout1Label")
        Me.digout1Label.Name = "digout1Label"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'line1
        '
        resources.ApplyResources(Me.line1, "line1")
        Me.line1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line1.Name = "line1"
        Me.line1.TabStop = False
        '
        'dig1no
        '
        resources.ApplyResources(Me.dig1no, "dig1no")
        Me.dig1no.Name = "dig1no"
        '
        'line2
        '
        resources.ApplyResources(Me.line2, "line2")
        Me.line2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line2.Name = "line2"
        Me.line2.TabStop = False
        '
        'dig1com
        '
        resources.ApplyResources(Me.dig1com, "dig1com")
        Me.dig1com.Name = "dig1com"
        '
        'line3
        '
        resources.ApplyResources(Me.line3, "line3")
        Me.line3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line3.Name = "line3"
        Me.line3.TabStop = False
        '
        'dig1nc
        '
        resources.ApplyResources(Me.dig1nc, "dig1nc")
        Me.dig1nc.Name = "dig1nc"
        '
        'line5
        '
        resources.ApplyResources(Me.line5, "line5")
        Me.line5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line5.Name = "line5"
        Me.line5.TabStop = False
        '
        'dig2com
        '
        resources.ApplyResources(Me.dig2com, "dig2com")
        Me.dig2com.Name = "dig2com"
        '
        'line4
        '
        resources.ApplyResources(Me.line4, "line4")
        Me.line4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line4.Name = "line4"
        Me.line4.TabStop = False
        '
        'dig2no
        '
        resources.ApplyResources(Me.dig2no, "dig2no")
        Me.dig2no.Name = "dig2no"
        '
        'digout2Label
        '
        resources.ApplyResources(Me.digout2Label, "digout2Label")
        Me.digout2Label.Name = "digout2Label"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Units1Label
        '
        resources.ApplyResources(Me.Units1Label, "Units1Label")
        Me.Units1Label.Name = "Units1Label"
        '
        'Units2Label
        '
        resources.ApplyResources(Me.Units2Label, "Units2Label")
        Me.Units2Label.Name = "Units2Label"
        '
        'dig1ontimeTextBox
        '
        resources.ApplyResources(Me.dig1ontimeTextBox, "dig1ontimeTextBox")
        Me.dig1ontimeTextBox.KeepFocusWhenInvalid = False
        Me.dig1ontimeTextBox.Name = "dig1ontimeTextBox"
        Me.dig1ontimeTextBox.OverrideParameterBounds = False
        Me.dig1ontimeTextBox.ParameterID = New ZenmeTro.ParameterID(0, 382, ParameterType.RealParameter)
        Me.dig1ontimeTextBox.ParameterNumber = 382
        Me.dig1ontimeTextBox.PortNumber = 0
        Me.dig1ontimeTextBox.UserEngMaxValue = "0"
        Me.dig1ontimeTextBox.UserEngMinValue = "0"
        Me.dig1ontimeTextBox.UserInternalMaxValue = 0
        Me.dig1ontimeTextBox.UserInternalMinValue = 0
        '
        'dig1offtimeTextBox
        '
        resources.ApplyResources(Me.dig1offtimeTextBox, "dig1offtimeTextBox")
        Me.dig1offtimeTextBox.KeepFocusWhenInvalid = False
        Me.dig1offtimeTextBox.Name = "dig1offtimeTextBox"
        Me.dig1offtimeTextBox.OverrideParameterBounds = False
        Me.dig1offtimeTextBox.ParameterID = New ZenmeTro.ParameterID(0, 383, ParameterType.RealParameter)
        Me.dig1offtimeTextBox.ParameterNumber = 383
        Me.dig1offtimeTextBox.PortNumber = 0
        Me.dig1offtimeTextBox.UserEngMaxValue = "0"
        Me.dig1offtimeTextBox.UserEngMinValue = "0"
        Me.dig1offtimeTextBox.UserInternalMaxValue = 0
        Me.dig1offtimeTextBox.UserInternalMinValue = 0
        '
        'dig2ontimeTextBox
        '
        resources.ApplyResources(Me.dig2ontimeTextBox, "dig2ontimeTextBox")
        Me.dig2ontimeTextBox.KeepFocusWhenInvalid = False
        Me.dig2ontimeTextBox.Name = "dig2ontimeTextBox"
        Me.dig2ontimeTextBox.OverrideParameterBounds = False
        Me.dig2ontimeTextBox.ParameterID = New ZenmeTro.ParameterID(0, 386, ParameterType.RealParameter)
        Me.dig2ontimeTextBox.ParameterNumber = 386
        Me.dig2ontimeTextBox.PortNumber = 0
        Me.dig2ontimeTextBox.UserEngMaxValue = "0"
        Me.dig2ontimeTextBox.UserEngMinValue = "0"
        Me.dig2ontimeTextBox.UserInternalMaxValue = 0
        Me.dig2ontimeTextBox.UserInternalMinValue = 0
        '
        'dig2offtimeTextBox
        '
        resources.ApplyResources(Me.dig2offtimeTextBox, "dig2offtimeTextBox")
        Me.dig2offtimeTextBox.KeepFocusWhenInvalid = False
        Me.dig2offtimeTextBox.Name = "dig2offtimeTextBox"
        Me.dig2offtimeTextBox.OverrideParameterBounds = False
        Me.dig2offtimeTextBox.ParameterID = New ZenmeTro.ParameterID(0, 387, ParameterType.RealParameter)
        Me.dig2offtimeTextBox.ParameterNumber = 387
        Me.dig2offtimeTextBox.PortNumber = 0
        Me.dig2offtimeTextBox.UserEngMaxValue = "0"
        Me.dig2offtimeTextBox.UserEngMinValue = "0"
        Me.dig2offtimeTextBox.UserInternalMaxValue = 0
        Me.dig2offtimeTextBox.UserInternalMinValue = 0
        '
        'ontimeLabel
        '
        resources.ApplyResources(Me.ontimeLabel, "ontimeLabel")
        Me.ontimeLabel.Name = "ontimeLabel"
        '
        'ontime2Label
        '
        resources.ApplyResources(Me.ontime2Label, "ontime2Label")
        Me.ontime2Label.Name = "ontime2Label"
        '
        'offtimeLabel
        '
        resources.ApplyResources(Me.offtimeLabel, "offtimeLabel")
        Me.offtimeLabel.Name = "offtimeLabel"
        '
        'offtime2Label
        '
        resources.ApplyResources(Me.offtime2Label, "offtime2Label")
        Me.offtime2Label.Name = "offtime2Label"
        '
        'ontimeLabel2
        '
        resources.ApplyResources(Me.ontimeLabel2, "ontimeLabel2")
        Me.ontimeLabel2.Name = "ontimeLabel2"
        '
        'offtimeLabel2
        '
        resources.ApplyResources(Me.offtimeLabel2, "offtimeLabel2")
        Me.offtimeLabel2.Name = "offtimeLabel2"
        '
        'ontime2Label2
        '
        resources.ApplyResources(Me.ontime2Label2, "ontime2Label2")
        Me.ontime2Label2.Name = "ontime2Label2"
        '
        'offtime2Label2
        '
        resources.ApplyResources(Me.offtime2Label2, "offtime2Label2")
        Me.offtime2Label2.Name = "offtime2Label2"
        '
        'dig1Panel
        '
        resources.ApplyResources(Me.dig1Panel, "dig1Panel")
        Me.dig1Panel.Controls.Add(Me.DigOut1Indicator)
        Me.dig1Panel.Controls.Add(Me.offtimeLabel)
        Me.dig1Panel.Controls.Add(Me.PictureBox6)
        Me.dig1Panel.Controls.Add(Me.dig1nc)
        Me.dig1Panel.Controls.Add(Me.line3)
        Me.dig1Panel.Controls.Add(Me.ontimeLabel2)
        Me.dig1Panel.Controls.Add(Me.offtimeLabel2)
        Me.dig1Panel.Controls.Add(Me.dig1no)
        Me.dig1Panel.Controls.Add(Me.line1)
        Me.dig1Panel.Controls.Add(Me.digout1levelLabel)
        Me.dig1Panel.Controls.Add(Me.digout1ComboBox)
        Me.dig1Panel.Controls.Add(Me.digout1levelTextBox)
        Me.dig1Panel.Controls.Add(Me.Units1Label)
        Me.dig1Panel.Controls.Add(Me.dig1ontimeTextBox)
        Me.dig1Panel.Controls.Add(Me.dig1offtimeTextBox)
        Me.dig1Panel.Controls.Add(Me.line2)
        Me.dig1Panel.Controls.Add(Me.ontimeLabel)
        Me.dig1Panel.Controls.Add(Me.dig1com)
        Me.dig1Panel.Controls.Add(Me.digout1Label)
        Me.dig1Panel.Controls.Add(Me.GroupBox2)
        Me.dig1Panel.Name = "dig1Panel"
        '
        'DigOut1Indicator
        '
        resources.ApplyResources(Me.DigOut1Indicator, "DigOut1Indicator")
        Me.DigOut1Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigOut1Indicator.Name = "DigOut1Indicator"
        Me.DigOut1Indicator.TabStop = False
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'dig2Panel
        '
        resources.ApplyResources(Me.dig2Panel, "dig2Panel")
        Me.dig2Panel.Controls.Add(Me.DigOut2Indicator)
        Me.dig2Panel.Controls.Add(Me.PictureBox7)
        Me.dig2Panel.Controls.Add(Me.offtime2Label)
        Me.dig2Panel.Controls.Add(Me.ontime2Label2)
        Me.dig2Panel.Controls.Add(Me.offtime2Label2)
        Me.dig2Panel.Controls.Add(Me.digout2levelLabel)
        Me.dig2Panel.Controls.Add(Me.digout2ComboBox)
        Me.dig2Panel.Controls.Add(Me.digout2levelTextBox)
        Me.dig2Panel.Controls.Add(Me.Units2Label)
        Me.dig2Panel.Controls.Add(Me.line5)
        Me.dig2Panel.Controls.Add(Me.dig2ontimeTextBox)
        Me.dig2Panel.Controls.Add(Me.digout2Label)
        Me.dig2Panel.Controls.Add(Me.dig2offtimeTextBox)
        Me.dig2Panel.Controls.Add(Me.dig2no)
        Me.dig2Panel.Controls.Add(Me.line4)
        Me.dig2Panel.Controls.Add(Me.dig2com)
        Me.dig2Panel.Controls.Add(Me.ontime2Label)
        Me.dig2Panel.Controls.Add(Me.GroupBox3)
        Me.dig2Panel.Name = "dig2Panel"
        '
        'DigOut2Indicator
        '
        resources.ApplyResources(Me.DigOut2Indicator, "DigOut2Indicator")
        Me.DigOut2Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigOut2Indicator.Name = "DigOut2Indicator"
        Me.DigOut2Indicator.TabStop = False
        '
        'PictureBox7
        '
        resources.ApplyResources(Me.PictureBox7, "PictureBox7")
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabStop = False
        '
        'Units3Label
        '
        resources.ApplyResources(Me.Units3Label, "Units3Label")
        Me.Units3Label.Name = "Units3Label"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'PictureBox5
        '
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'digout3Label
        '
        resources.ApplyResources(Me.digout3Label, "digout3Label")
        Me.digout3Label.Name = "digout3Label"
        '
        'digout3levelTextBox
        '
        resources.ApplyResources(Me.digout3levelTextBox, "digout3levelTextBox")
        Me.digout3levelTextBox.KeepFocusWhenInvalid = False
        Me.digout3levelTextBox.Name = "digout3levelTextBox"
        Me.digout3levelTextBox.OverrideParameterBounds = False
        Me.digout3levelTextBox.ParameterID = New ZenmeTro.ParameterID(0, 389, ParameterType.RealParameter)
        Me.digout3levelTextBox.ParameterNumber = 389
        Me.digout3levelTextBox.PortNumber = 0
        Me.digout3levelTextBox.UserEngMaxValue = "0"
        Me.digout3levelTextBox.UserEngMinValue = "0"
        Me.digout3levelTextBox.UserInternalMaxValue = 0
        Me.digout3levelTextBox.UserInternalMinValue = 0
        '
        'digout3ComboBox
        '
        resources.ApplyResources(Me.digout3ComboBox, "digout3ComboBox")
        Me.digout3ComboBox.AllowReserved = False
        Me.digout3ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digout3ComboBox.HideReserved = True
        Me.digout3ComboBox.KeepFocusWhenInvalid = False
        Me.digout3ComboBox.Name = "digout3ComboBox"
        Me.digout3ComboBox.ParameterID = New ZenmeTro.ParameterID(0, 388, ParameterType.RealParameter)
        Me.digout3ComboBox.ParameterNumber = 388
        Me.digout3ComboBox.PortNumber = 0
        Me.digout3ComboBox.SelectedEnum = -1
        '
        'digout3levelLabel
        '
        resources.ApplyResources(Me.digout3levelLabel, "digout3levelLabel")
        Me.digout3levelLabel.Name = "digout3levelLabel"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'offtime3Label2
        '
        resources.ApplyResources(Me.offtime3Label2, "offtime3Label2")
        Me.offtime3Label2.Name = "offtime3Label2"
        '
        'ontime3Label2
        '
        resources.ApplyResources(Me.ontime3Label2, "ontime3Label2")
        Me.ontime3Label2.Name = "ontime3Label2"
        '
        'offtime3Label
        '
        resources.ApplyResources(Me.offtime3Label, "offtime3Label")
        Me.offtime3Label.Name = "offtime3Label"
        '
        'ontime3Label
        '
        resources.ApplyResources(Me.ontime3Label, "ontime3Label")
        Me.ontime3Label.Name = "ontime3Label"
        '
        'dig3offtimeTextBox
        '
        resources.ApplyResources(Me.dig3offtimeTextBox, "dig3offtimeTextBox")
        Me.dig3offtimeTextBox.KeepFocusWhenInvalid = False
        Me.dig3offtimeTextBox.Name = "dig3offtimeTextBox"
        Me.dig3offtimeTextBox.OverrideParameterBounds = False
        Me.dig3offtimeTextBox.ParameterID = New ZenmeTro.ParameterID(0, 391, ParameterType.RealParameter)
        Me.dig3offtimeTextBox.ParameterNumber = 391
        Me.dig3offtimeTextBox.PortNumber = 0
        Me.dig3offtimeTextBox.UserEngMaxValue = "0"
        Me.dig3offtimeTextBox.UserEngMinValue = "0"
        Me.dig3offtimeTextBox.UserInternalMaxValue = 0
        Me.dig3offtimeTextBox.UserInternalMinValue = 0
        '
        'dig3ontimeTextBox
        '
        resources.ApplyResources(Me.dig3ontimeTextBox, "dig3ontimeTextBox")
        Me.dig3ontimeTextBox.KeepFocusWhenInvalid = False
        Me.dig3ontimeTextBox.Name = "dig3ontimeTextBox"
        Me.dig3ontimeTextBox.OverrideParameterBounds = False
        Me.dig3ontimeTextBox.ParameterID = New ZenmeTro.ParameterID(0, 390, ParameterType.RealParameter)
        Me.dig3ontimeTextBox.ParameterNumber = 390
        Me.dig3ontimeTextBox.PortNumber = 0
        Me.dig3ontimeTextBox.UserEngMaxValue = "0"
        Me.dig3ontimeTextBox.UserEngMinValue = "0"
        Me.dig3ontimeTextBox.UserInternalMaxValue = 0
        Me.dig3ontimeTextBox.UserInternalMinValue = 0
        '
        'dig3Panel
        '
        resources.ApplyResources(Me.dig3Panel, "dig3Panel")
        Me.dig3Panel.Controls.Add(Me.DigOut3Indicator)
        Me.dig3Panel.Controls.Add(Me.PictureBox2)
        Me.dig3Panel.Controls.Add(Me.Label6)
        Me.dig3Panel.Controls.Add(Me.PictureBox4)
        Me.dig3Panel.Controls.Add(Me.Label7)
        Me.dig3Panel.Controls.Add(Me.PictureBox5)
        Me.dig3Panel.Controls.Add(Me.digout3Label)
        Me.dig3Panel.Controls.Add(Me.digout3levelTextBox)
        Me.dig3Panel.Controls.Add(Me.digout3ComboBox)
        Me.dig3Panel.Controls.Add(Me.Units3Label)
        Me.dig3Panel.Controls.Add(Me.offtime3Label2)
        Me.dig3Panel.Controls.Add(Me.ontime3Label2)
        Me.dig3Panel.Controls.Add(Me.offtime3Label)
        Me.dig3Panel.Controls.Add(Me.ontime3Label)
        Me.dig3Panel.Controls.Add(Me.dig3offtimeTextBox)
        Me.dig3Panel.Controls.Add(Me.dig3ontimeTextBox)
        Me.dig3Panel.Controls.Add(Me.digout3levelLabel)
        Me.dig3Panel.Controls.Add(Me.GroupBox1)
        Me.dig3Panel.Name = "dig3Panel"
        '
        'DigOut3Indicator
        '
        resources.ApplyResources(Me.DigOut3Indicator, "DigOut3Indicator")
        Me.DigOut3Indicator.BackColor = System.Drawing.Color.Silver
        Me.DigOut3Indicator.Name = "DigOut3Indicator"
        Me.DigOut3Indicator.TabStop = False
        '
        'PF700H_DigitalOut_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.dig2Panel)
        Me.Controls.Add(Me.dig1Panel)
        Me.Controls.Add(Me.dig3Panel)
        Me.Controls.Add(Me.titleLabel)
        Me.Name = "PF700H_DigitalOut_Page"
        CType(Me.line1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dig1Panel.ResumeLayout(False)
        Me.dig1Panel.PerformLayout()
        CType(Me.DigOut1Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dig2Panel.ResumeLayout(False)
        Me.dig2Panel.PerformLayout()
        CType(Me.DigOut2Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dig3Panel.ResumeLayout(False)
        Me.dig3Panel.PerformLayout()
        CType(Me.DigOut3Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents digout2levelTextBox As SylaTec.ParameterTextBox
    Protected WithEvents digout1levelTextBox As SylaTec.ParameterTextBox
    Protected WithEvents digout2ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digout1ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digout1levelLabel As System.Windows.Forms.Label
    Protected WithEvents digout2levelLabel As System.Windows.Forms.Label
    Protected WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Protected WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Protected WithEvents line1 As System.Windows.Forms.PictureBox
    Protected WithEvents line2 As System.Windows.Forms.PictureBox
    Protected WithEvents line3 As System.Windows.Forms.PictureBox
    Protected WithEvents line5 As System.Windows.Forms.PictureBox
    Protected WithEvents line4 As System.Windows.Forms.PictureBox
    Protected WithEvents Units1Label As System.Windows.Forms.Label
    Protected WithEvents Units2Label As System.Windows.Forms.Label
    Protected WithEvents dig1ontimeTextBox As SylaTec.ParameterTextBox
    Protected WithEvents dig1offtimeTextBox As SylaTec.ParameterTextBox
    Protected WithEvents dig2ontimeTextBox As SylaTec.ParameterTextBox
    Protected WithEvents dig2offtimeTextBox As SylaTec.ParameterTextBox
    Protected WithEvents ontimeLabel As System.Windows.Forms.Label
    Protected WithEvents ontime2Label As System.Windows.Forms.Label
    Protected WithEvents offtimeLabel As System.Windows.Forms.Label
    Protected WithEvents offtime2Label As System.Windows.Forms.Label
    Protected WithEvents ontimeLabel2 As System.Windows.Forms.Label
    Protected WithEvents offtimeLabel2 As System.Windows.Forms.Label
    Protected WithEvents ontime2Label2 As System.Windows.Forms.Label
    Protected WithEvents offtime2Label2 As System.Windows.Forms.Label
    Protected WithEvents digout1Label As System.Windows.Forms.Label
    Protected WithEvents digout2Label As System.Windows.Forms.Label
    Protected WithEvents dig1no As System.Windows.Forms.Label
    Protected WithEvents dig1com As System.Windows.Forms.Label
    Protected WithEvents dig1nc As System.Windows.Forms.Label
    Protected WithEvents dig2com As System.Windows.Forms.Label
    Protected WithEvents dig2no As System.Windows.Forms.Label
    Protected WithEvents dig1Panel As System.Windows.Forms.Panel
    Protected WithEvents dig2Panel As System.Windows.Forms.Panel
    Protected WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Protected WithEvents Label6 As System.Windows.Forms.Label
    Protected WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Protected WithEvents Label7 As System.Windows.Forms.Label
    Protected WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Protected WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Protected WithEvents Units3Label As System.Windows.Forms.Label
    Protected WithEvents digout3levelLabel As System.Windows.Forms.Label
    Protected WithEvents digout3ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digout3levelTextBox As SylaTec.ParameterTextBox
    Protected WithEvents offtime3Label2 As System.Windows.Forms.Label
    Protected WithEvents ontime3Label2 As System.Windows.Forms.Label
    Protected WithEvents offtime3Label As System.Windows.Forms.Label
    Protected WithEvents ontime3Label As System.Windows.Forms.Label
    Friend WithEvents dig3offtimeTextBox As SylaTec.ParameterTextBox
    Protected WithEvents digout3Label As System.Windows.Forms.Label
    Friend WithEvents dig3ontimeTextBox As SylaTec.ParameterTextBox
    Protected WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Protected WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents dig3Panel As System.Windows.Forms.Panel
    Friend WithEvents DigOut1Indicator As System.Windows.Forms.PictureBox
    Friend WithEvents DigOut2Indicator As System.Windows.Forms.PictureBox
    Friend WithEvents DigOut3Indicator As System.Windows.Forms.PictureBox

End Class
