Imports SylaTec
Imports ZenmeTro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF700H_AnalogOut_Page
    Inherits SylaTec.WizardPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents analogout1loTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogout1hiTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogout1selectComboBox As SylaTec.ParameterComboBox
    Protected WithEvents analogout1loLabel As System.Windows.Forms.Label
    Protected WithEvents analogout1selectLabel As System.Windows.Forms.Label
    Protected WithEvents digin2Label As System.Windows.Forms.Label
    Protected WithEvents digin1Label As System.Windows.Forms.Label
    Protected WithEvents Label2 As System.Windows.Forms.Label
    Protected WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Protected WithEvents line1 As System.Windows.Forms.PictureBox
    Protected WithEvents line2 As System.Windows.Forms.PictureBox
    Protected WithEvents absoluteComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents outputmodeComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents outputmodeLabel As System.Windows.Forms.Label
    Protected WithEvents absoluteLabel As System.Windows.Forms.Label
    Protected WithEvents analog1outhiLabel As System.Windows.Forms.Label
    Protected WithEvents analog1outloLabel2 As System.Windows.Forms.Label
    Protected WithEvents analog1outhiLabel2 As System.Windows.Forms.Label
    Protected WithEvents Anlg1num2 As System.Windows.Forms.Label
    Protected WithEvents Anlg1num1 As System.Windows.Forms.Label
    Protected WithEvents analogout1setpointLabel As System.Windows.Forms.Label
    Protected WithEvents analogout1setpointTextBox As SylaTec.ParameterTextBox
    Protected WithEvents PictureBox As System.Windows.Forms.PictureBox
    Protected WithEvents analogout1setpointLabel2 As System.Windows.Forms.Label
    Protected WithEvents Label4 As System.Windows.Forms.Label
    Protected WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Protected WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Protected WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Protected WithEvents Label5 As System.Windows.Forms.Label
    Protected WithEvents Label6 As System.Windows.Forms.Label
    Protected WithEvents Label7 As System.Windows.Forms.Label
    Protected WithEvents analogout2loTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogout2hiTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogout2selectComboBox As SylaTec.ParameterComboBox
    Protected WithEvents outputmodeComboBox2 As System.Windows.Forms.ComboBox
    Protected WithEvents absoluteComboBox2 As System.Windows.Forms.ComboBox
    Protected WithEvents analog2outhiLabel2 As System.Windows.Forms.Label
    Protected WithEvents analog2outloLabel2 As System.Windows.Forms.Label
    Protected WithEvents analog2outhiLabel As System.Windows.Forms.Label
    Protected WithEvents analogout2loLabel As System.Windows.Forms.Label
    Protected WithEvents absolute2Label As System.Windows.Forms.Label
    Protected WithEvents outputmode2Label As System.Windows.Forms.Label
    Protected WithEvents analogout2selectLabel As System.Windows.Forms.Label
    Protected WithEvents anlg2Panel As System.Windows.Forms.Panel
    Protected WithEvents analogout2setpointTextBox As SylaTec.ParameterTextBox
    Protected WithEvents analogout2setpointLabel2 As System.Windows.Forms.Label
    Protected WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Protected WithEvents Label1 As System.Windows.Forms.Label
    Protected WithEvents analogout2setpointLabel As System.Windows.Forms.Label
    Protected WithEvents Label3 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700H_AnalogOut_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.analogout1loTextBox = New SylaTec.ParameterTextBox
        Me.analogout1hiTextBox = New SylaTec.ParameterTextBox
        Me.analogout1selectComboBox = New SylaTec.ParameterComboBox
        Me.analog1outhiLabel = New System.Windows.Forms.Label
        Me.analogout1loLabel = New System.Windows.Forms.Label
        Me.analogout1selectLabel = New System.Windows.Forms.Label
        Me.Anlg1num2 = New System.Windows.Forms.Label
        Me.Anlg1num1 = New System.Windows.Forms.Label
        Me.digin2Label = New System.Windows.Forms.Label
        Me.digin1Label = New System.Windows.Forms.Label
        Me.line1 = New System.Windows.Forms.PictureBox
        Me.line2 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.absoluteComboBox = New System.Windows.Forms.ComboBox
        Me.outputmodeComboBox = New System.Windows.Forms.ComboBox
        Me.outputmodeLabel = New System.Windows.Forms.Label
        Me.absoluteLabel = New System.Windows.Forms.Label
        Me.analog1outloLabel2 = New System.Windows.Forms.Label
        Me.analog1outhiLabel2 = New System.Windows.Forms.Label
        Me.analogout1setpointTextBox = New SylaTec.ParameterTextBox
        Me.analogout1setpointLabel = New System.Windows.Forms.Label
        Me.analogout1setpointLabel2 = New System.Windows.Forms.Label
        Me.PictureBox = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.analogout2loTextBox = New SylaTec.ParameterTextBox
        Me.analogout2hiTextBox = New SylaTec.ParameterTextBox
        Me.analogout2selectComboBox = New SylaTec.ParameterComboBox
        Me.analog2outhiLabel = New System.Windows.Forms.Label
        Me.analogout2loLabel = New System.Windows.Forms.Label
        Me.analogout2selectLabel = New System.Windows.Forms.Label
        Me.absolute2Label = New System.Windows.Forms.Label
        Me.outputmode2Label = New System.Windows.Forms.Label
        Me.outputmodeComboBox2 = New System.Windows.Forms.ComboBox
        Me.absoluteComboBox2 = New System.Windows.Forms.ComboBox
        Me.analog2outhiLabel2 = New System.Windows.Forms.Label
        Me.analog2outloLabel2 = New System.Windows.Forms.Label
        Me.anlg2Panel = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.analogout2setpointLabel = New System.Windows.Forms.Label
        Me.analogout2setpointLabel2 = New System.Windows.Forms.Label
        Me.analogout2setpointTextBox = New SylaTec.ParameterTextBox
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.line1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.anlg2Panel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'analogout1loTextBox
        '
        resources.ApplyResources(Me.analogout1loTextBox, "analogout1loTextBox")
        Me.analogout1loTextBox.KeepFocusWhenInvalid = False
        Me.analogout1loTextBox.Name = "analogout1loTextBox"
        Me.analogout1loTextBox.OverrideParameterBounds = False
        Me.analogout1loTextBox.ParameterID = New ParameterID(0, 344, ParameterType.RealParameter)
        Me.analogout1loTextBox.ParameterNumber = 344
        Me.analogout1loTextBox.PortNumber = 0
        Me.analogout1loTextBox.UserEngMaxValue = "0"
        Me.analogout1loTextBox.UserEngMinValue = "0"
        Me.analogout1loTextBox.UserInternalMaxValue = 0
        Me.analogout1loTextBox.UserInternalMinValue = 0
        '
        'analogout1hiTextBox
        '
        resources.ApplyResources(Me.analogout1hiTextBox, "analogout1hiTextBox")
        Me.analogout1hiTextBox.KeepFocusWhenInvalid = False
        Me.analogout1hiTextBox.Name = "analogout1hiTextBox"
        Me.analogout1hiTextBox.OverrideParameterBounds = False
        Me.analogout1hiTextBox.ParameterID = New ParameterID(0, 343, ParameterType.RealParameter)
        Me.analogout1hiTextBox.ParameterNumber = 343
        Me.analogout1hiTextBox.PortNumber = 0
        Me.analogout1hiTextBox.UserEngMaxValue = "0"
        Me.analogout1hiTextBox.UserEngMinValue = "0"
        Me.analogout1hiTextBox.UserInternalMaxValue = 0
        Me.analogout1hiTextBox.UserInternalMinValue = 0
        '
        'analogout1selectComboBox
        '
        resources.ApplyResources(Me.analogout1selectComboBox, "analogout1selectComboBox")
        Me.analogout1selectComboBox.AllowReserved = False
        Me.analogout1selectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.analogout1selectComboBox.HideReserved = True
        Me.analogout1selectComboBox.KeepFocusWhenInvalid = False
        Me.analogout1selectComboBox.Name = "analogout1selectComboBox"
        Me.analogout1selectComboBox.ParameterID = New ParameterID(0, 342, ParameterType.RealParameter)
        Me.analogout1selectComboBox.ParameterNumber = 342
        Me.analogout1selectComboBox.PortNumber = 0
        Me.analogout1selectComboBox.SelectedEnum = -1
        '
        'analog1outhiLabel
        '
        resources.ApplyResources(Me.analog1outhiLabel, "analog1outhiLabel")
        Me.analog1outhiLabel.Name = "analog1outhiLabel"
        '
        'analogout1loLabel
        '
        resources.ApplyResources(Me.analogout1loLabel, "analogout1loLabel")
        Me.analogout1loLabel.Name = "analogout1loLabel"
        '
        'analogout1selectLabel
        '
        resources.ApplyResources(Me.analogout1selectLabel, "analogout1selectLabel")
        Me.analogout1selectLabel.Name = "analogout1selectLabel"
        '
        'Anlg1num2
        '
        resources.ApplyResources(Me.Anlg1num2, "Anlg1num2")
        Me.Anlg1num2.Name = "Anlg1num2"
        '
        'Anlg1num1
        '
        resources.ApplyResources(Me.Anlg1num1, "Anlg1num1")
        Me.Anlg1num1.Name = "Anlg1num1"
        '
        'digin2Label
        '
        resources.ApplyResources(Me.digin2Label, "digin2Label")
        Me.digin2Label.Name = "digin2Label"
        '
        'digin1Label
        '
        resources.ApplyResources(Me.digin1Label, "digin1Label")
        Me.digin1Label.Name = "digin1Label"
        '
        'line1
        '
        resources.ApplyResources(Me.line1, "line1")
        Me.line1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line1.Name = "line1"
        Me.line1.TabStop = False
        '
        'line2
        '
        resources.ApplyResources(Me.line2, "line2")
        Me.line2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.line2.Name = "line2"
        Me.line2.TabStop = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'absoluteComboBox
        '
        resources.ApplyResources(Me.absoluteComboBox, "absoluteComboBox")
        Me.absoluteComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.absoluteComboBox.Items.AddRange(New Object() {resources.GetString("absoluteComboBox.Items"), resources.GetString("absoluteComboBox.Items1")})
        Me.absoluteComboBox.Name = "absoluteComboBox"
        '
        'outputmodeComboBox
        '
        resources.ApplyResources(Me.outputmodeComboBox, "outputmodeComboBox")
        Me.outputmodeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.outputmodeComboBox.Items.AddRange(New Object() {resources.GetString("outputmodeComboBox.Items"), resources.GetString("outputmodeComboBox.Items1")})
        Me.outputmodeComboBox.Name = "outputmodeComboBox"
        '
        'outputmodeLabel
        '
        resources.ApplyResources(Me.outputmodeLabel, "outputmodeLabel")
        Me.outputmodeLabel.Name = "outputmodeLabel"
        '
        'absoluteLabel
        '
        resources.ApplyResources(Me.absoluteLabel, "absoluteLabel")
        Me.absoluteLabel.Name = "absoluteLabel"
        '
        'analog1outloLabel2
        '
        resources.ApplyResources(Me.analog1outloLabel2, "analog1outloLabel2")
        Me.analog1outloLabel2.Name = "analog1outloLabel2"
        '
        'analog1outhiLabel2
        '
        resources.ApplyResources(Me.analog1outhiLabel2, "analog1outhiLabel2")
        Me.analog1outhiLabel2.Name = "analog1outhiLabel2"
        '
        'analogout1setpointTextBox
        '
        resources.ApplyResources(Me.analogout1setpointTextBox, "analogout1setpointTextBox")
        Me.analogout1setpointTextBox.KeepFocusWhenInvalid = False
        Me.analogout1setpointTextBox.Name = "analogout1setpointTextBox"
        Me.analogout1setpointTextBox.OverrideParameterBounds = False
        Me.analogout1setpointTextBox.ParameterID = New ParameterID(0, 377, ParameterType.RealParameter)
        Me.analogout1setpointTextBox.ParameterNumber = 377
        Me.analogout1setpointTextBox.PortNumber = 0
        Me.analogout1setpointTextBox.UserEngMaxValue = "0"
        Me.analogout1setpointTextBox.UserEngMinValue = "0"
        Me.analogout1setpointTextBox.UserInternalMaxValue = 0
        Me.analogout1setpointTextBox.UserInternalMinValue = 0
        '
        'analogout1setpointLabel
        '
        resources.ApplyResources(Me.analogout1setpointLabel, "analogout1setpointLabel")
        Me.analogout1setpointLabel.Name = "analogout1setpointLabel"
        '
        'analogout1setpointLabel2
        '
        resources.ApplyResources(Me.analogout1setpointLabel2, "analogout1setpointLabel2")
        Me.analogout1setpointLabel2.Name = "analogout1setpointLabel2"
        '
        'PictureBox
        '
        resources.ApplyResources(Me.PictureBox, "PictureBox")
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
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
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'analogout2loTextBox
        '
        resources.ApplyResources(Me.analogout2loTextBox, "analogout2loTextBox")
        Me.analogout2loTextBox.KeepFocusWhenInvalid = False
        Me.analogout2loTextBox.Name = "analogout2loTextBox"
        Me.analogout2loTextBox.OverrideParameterBounds = False
        Me.analogout2loTextBox.ParameterID = New ParameterID(0, 347, ParameterType.RealParameter)
        Me.analogout2loTextBox.ParameterNumber = 347
        Me.analogout2loTextBox.PortNumber = 0
        Me.analogout2loTextBox.UserEngMaxValue = "0"
        Me.analogout2loTextBox.UserEngMinValue = "0"
        Me.analogout2loTextBox.UserInternalMaxValue = 0
        Me.analogout2loTextBox.UserInternalMinValue = 0
        '
        'analogout2hiTextBox
        '
        resources.ApplyResources(Me.analogout2hiTextBox, "analogout2hiTextBox")
        Me.analogout2hiTextBox.KeepFocusWhenInvalid = False
        Me.analogout2hiTextBox.Name = "analogout2hiTextBox"
        Me.analogout2hiTextBox.OverrideParameterBounds = False
        Me.analogout2hiTextBox.ParameterID = New ParameterID(0, 346, ParameterType.RealParameter)
        Me.analogout2hiTextBox.ParameterNumber = 346
        Me.analogout2hiTextBox.PortNumber = 0
        Me.analogout2hiTextBox.UserEngMaxValue = "0"
        Me.analogout2hiTextBox.UserEngMinValue = "0"
        Me.analogout2hiTextBox.UserInternalMaxValue = 0
        Me.analogout2hiTextBox.UserInternalMinValue = 0
        '
        'analogout2selectComboBox
        '
        resources.ApplyResources(Me.analogout2selectComboBox, "analogout2selectComboBox")
        Me.analogout2selectComboBox.AllowReserved = False
        Me.analogout2selectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.analogout2selectComboBox.HideReserved = True
        Me.analogout2selectComboBox.KeepFocusWhenInvalid = False
        Me.analogout2selectComboBox.Name = "analogout2selectComboBox"
        Me.analogout2selectComboBox.ParameterID = New ParameterID(0, 345, ParameterType.RealParameter)
        Me.analogout2selectComboBox.ParameterNumber = 345
        Me.analogout2selectComboBox.PortNumber = 0
        Me.analogout2selectComboBox.SelectedEnum = -1
        '
        'analog2outhiLabel
        '
        resources.ApplyResources(Me.analog2outhiLabel, "analog2outhiLabel")
        Me.analog2outhiLabel.Name = "analog2outhiLabel"
        '
        'analogout2loLabel
        '
        resources.ApplyResources(Me.analogout2loLabel, "analogout2loLabel")
        Me.analogout2loLabel.Name = "analogout2loLabel"
        '
        'analogout2selectLabel
        '
        resources.ApplyResources(Me.analogout2selectLabel, "analogout2selectLabel")
        Me.analogout2selectLabel.Name = "analogout2selectLabel"
        '
        'absolute2Label
        '
        resources.ApplyResources(Me.absolute2Label, "absolute2Label")
        Me.absolute2Label.Name = "absolute2Label"
        '
        'outputmode2Label
        '
        resources.ApplyResources(Me.outputmode2Label, "outputmode2Label")
        Me.outputmode2Label.Name = "outputmode2Label"
        '
        'outputmodeComboBox2
        '
        resources.ApplyResources(Me.outputmodeComboBox2, "outputmodeComboBox2")
        Me.outputmodeComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.outputmodeComboBox2.Items.AddRange(New Object() {resources.GetString("outputmodeComboBox2.Items"), resources.GetString("outputmodeComboBox2.Items1")})
        Me.outputmodeComboBox2.Name = "outputmodeComboBox2"
        '
        'absoluteComboBox2
        '
        resources.ApplyResources(Me.absoluteComboBox2, "absoluteComboBox2")
        Me.absoluteComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.absoluteComboBox2.Items.AddRange(New Object() {resources.GetString("absoluteComboBox2.Items"), resources.GetString("absoluteComboBox2.Items1")})
        Me.absoluteComboBox2.Name = "absoluteComboBox2"
        '
        'analog2outhiLabel2
        '
        resources.ApplyResources(Me.analog2outhiLabel2, "analog2outhiLabel2")
        Me.analog2outhiLabel2.Name = "analog2outhiLabel2"
        '
        'analog2outloLabel2
        '
        resources.ApplyResources(Me.analog2outloLabel2, "analog2outloLabel2")
        Me.analog2outloLabel2.Name = "analog2outloLabel2"
        '
        'anlg2Panel
        '
        resources.ApplyResources(Me.anlg2Panel, "anlg2Panel")
        Me.anlg2Panel.Controls.Add(Me.Label3)
        Me.anlg2Panel.Controls.Add(Me.PictureBox1)
        Me.anlg2Panel.Controls.Add(Me.analogout2setpointLabel)
        Me.anlg2Panel.Controls.Add(Me.analogout2setpointLabel2)
        Me.anlg2Panel.Controls.Add(Me.analogout2setpointTextBox)
        Me.anlg2Panel.Controls.Add(Me.PictureBox3)
        Me.anlg2Panel.Controls.Add(Me.outputmode2Label)
        Me.anlg2Panel.Controls.Add(Me.outputmodeComboBox2)
        Me.anlg2Panel.Controls.Add(Me.PictureBox4)
        Me.anlg2Panel.Controls.Add(Me.Label5)
        Me.anlg2Panel.Controls.Add(Me.absoluteComboBox2)
        Me.anlg2Panel.Controls.Add(Me.Label6)
        Me.anlg2Panel.Controls.Add(Me.analog2outhiLabel2)
        Me.anlg2Panel.Controls.Add(Me.Label7)
        Me.anlg2Panel.Controls.Add(Me.analog2outloLabel2)
        Me.anlg2Panel.Controls.Add(Me.analogout2loTextBox)
        Me.anlg2Panel.Controls.Add(Me.analogout2hiTextBox)
        Me.anlg2Panel.Controls.Add(Me.Label4)
        Me.anlg2Panel.Controls.Add(Me.analogout2selectComboBox)
        Me.anlg2Panel.Controls.Add(Me.analog2outhiLabel)
        Me.anlg2Panel.Controls.Add(Me.analogout2loLabel)
        Me.anlg2Panel.Controls.Add(Me.analogout2selectLabel)
        Me.anlg2Panel.Controls.Add(Me.absolute2Label)
        Me.anlg2Panel.Controls.Add(Me.GroupBox1)
        Me.anlg2Panel.Name = "anlg2Panel"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'analogout2setpointLabel
        '
        resources.ApplyResources(Me.analogout2setpointLabel, "analogout2setpointLabel")
        Me.analogout2setpointLabel.Name = "analogout2setpointLabel"
        '
        'analogout2setpointLabel2
        '
        resources.ApplyResources(Me.analogout2setpointLabel2, "analogout2setpointLabel2")
        Me.analogout2setpointLabel2.Name = "analogout2setpointLabel2"
        '
        'analogout2setpointTextBox
        '
        resources.ApplyResources(Me.analogout2setpointTextBox, "analogout2setpointTextBox")
        Me.analogout2setpointTextBox.KeepFocusWhenInvalid = False
        Me.analogout2setpointTextBox.Name = "analogout2setpointTextBox"
        Me.analogout2setpointTextBox.OverrideParameterBounds = False
        Me.analogout2setpointTextBox.ParameterID = New ParameterID(0, 378, ParameterType.RealParameter)
        Me.analogout2setpointTextBox.ParameterNumber = 378
        Me.analogout2setpointTextBox.PortNumber = 0
        Me.analogout2setpointTextBox.UserEngMaxValue = "0"
        Me.analogout2setpointTextBox.UserEngMinValue = "0"
        Me.analogout2setpointTextBox.UserInternalMaxValue = 0
        Me.analogout2setpointTextBox.UserInternalMinValue = 0
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PF700H_AnalogOut_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox)
        Me.Controls.Add(Me.analogout1setpointLabel2)
        Me.Controls.Add(Me.analogout1setpointLabel)
        Me.Controls.Add(Me.analogout1setpointTextBox)
        Me.Controls.Add(Me.analog1outhiLabel2)
        Me.Controls.Add(Me.analog1outloLabel2)
        Me.Controls.Add(Me.absoluteLabel)
        Me.Controls.Add(Me.outputmodeLabel)
        Me.Controls.Add(Me.outputmodeComboBox)
        Me.Controls.Add(Me.absoluteComboBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.line2)
        Me.Controls.Add(Me.line1)
        Me.Controls.Add(Me.Anlg1num2)
        Me.Controls.Add(Me.Anlg1num1)
        Me.Controls.Add(Me.digin2Label)
        Me.Controls.Add(Me.digin1Label)
        Me.Controls.Add(Me.analogout1loTextBox)
        Me.Controls.Add(Me.analogout1hiTextBox)
        Me.Controls.Add(Me.analogout1selectComboBox)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.analog1outhiLabel)
        Me.Controls.Add(Me.analogout1loLabel)
        Me.Controls.Add(Me.analogout1selectLabel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.anlg2Panel)
        Me.Name = "PF700H_AnalogOut_Page"
        CType(Me.line1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.line2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.anlg2Panel.ResumeLayout(False)
        Me.anlg2Panel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
