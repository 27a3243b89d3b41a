Partial Class PF40P_DigitalIn_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_DigitalIn_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.startLabel = New System.Windows.Forms.Label
        Me.startComboBox = New SylaTec.ParameterComboBox
        Me.digin1Label = New System.Windows.Forms.Label
        Me.digin1ComboBox = New SylaTec.ParameterComboBox
        Me.DigIn1Indicator = New System.Windows.Forms.PictureBox
        Me.digin2Label = New System.Windows.Forms.Label
        Me.digin2ComboBox = New SylaTec.ParameterComboBox
        Me.DigIn2Indicator = New System.Windows.Forms.PictureBox
        Me.digin3Label = New System.Windows.Forms.Label
        Me.digin3ComboBox = New SylaTec.ParameterComboBox
        Me.DigIn3Indicator = New System.Windows.Forms.PictureBox
        Me.digin4Label = New System.Windows.Forms.Label
        Me.digin4ComboBox = New SylaTec.ParameterComboBox
        Me.DigIn4Indicator = New System.Windows.Forms.PictureBox
        Me.preset0Label = New System.Windows.Forms.Label
        Me.preset0TextBox = New SylaTec.ParameterTextBox
        Me.preset0Label2 = New System.Windows.Forms.Label
        Me.preset1Label = New System.Windows.Forms.Label
        Me.preset1TextBox = New SylaTec.ParameterTextBox
        Me.preset1Label2 = New System.Windows.Forms.Label
        Me.preset2Label = New System.Windows.Forms.Label
        Me.preset2TextBox = New SylaTec.ParameterTextBox
        Me.preset2Label2 = New System.Windows.Forms.Label
        Me.preset3Label = New System.Windows.Forms.Label
        Me.preset3TextBox = New SylaTec.ParameterTextBox
        Me.preset3Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.startLabel, "startLabel")
        Me.startLabel.Name = "startLabel"
        resources.ApplyResources(Me.startComboBox, "startComboBox")
        Me.startComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.startComboBox.ParameterNumber = 36
        Me.startComboBox.Name = "startComboBox"
        resources.ApplyResources(Me.digin1Label, "digin1Label")
        Me.digin1Label.Name = "digin1Label"
        resources.ApplyResources(Me.digin1ComboBox, "digin1ComboBox")
        Me.digin1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin1ComboBox.ParameterNumber = 51
        Me.digin1ComboBox.Name = "digin1ComboBox"
        resources.ApplyResources(Me.DigIn1Indicator, "DigIn1Indicator")
        Me.DigIn1Indicator.Name = "DigIn1Indicator"
        resources.ApplyResources(Me.digin2Label, "digin2Label")
        Me.digin2Label.Name = "digin2Label"
        resources.ApplyResources(Me.digin2ComboBox, "digin2ComboBox")
        Me.digin2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin2ComboBox.ParameterNumber = 52
        Me.digin2ComboBox.Name = "digin2ComboBox"
        resources.ApplyResources(Me.DigIn2Indicator, "DigIn2Indicator")
        Me.DigIn2Indicator.Name = "DigIn2Indicator"
        resources.ApplyResources(Me.digin3Label, "digin3Label")
        Me.digin3Label.Name = "digin3Label"
        resources.ApplyResources(Me.digin3ComboBox, "digin3ComboBox")
        Me.digin3ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin3ComboBox.ParameterNumber = 53
        Me.digin3ComboBox.Name = "digin3ComboBox"
        resources.ApplyResources(Me.DigIn3Indicator, "DigIn3Indicator")
        Me.DigIn3Indicator.Name = "DigIn3Indicator"
        resources.ApplyResources(Me.digin4Label, "digin4Label")
        Me.digin4Label.Name = "digin4Label"
        resources.ApplyResources(Me.digin4ComboBox, "digin4ComboBox")
        Me.digin4ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.digin4ComboBox.ParameterNumber = 54
        Me.digin4ComboBox.Name = "digin4ComboBox"
        resources.ApplyResources(Me.DigIn4Indicator, "DigIn4Indicator")
        Me.DigIn4Indicator.Name = "DigIn4Indicator"
        resources.ApplyResources(Me.preset0Label, "preset0Label")
        Me.preset0Label.Name = "preset0Label"
        resources.ApplyResources(Me.preset0TextBox, "preset0TextBox")
        Me.preset0TextBox.ParameterNumber = 70
        Me.preset0TextBox.Name = "preset0TextBox"
        resources.ApplyResources(Me.preset0Label2, "preset0Label2")
        Me.preset0Label2.Name = "preset0Label2"
        resources.ApplyResources(Me.preset1Label, "preset1Label")
        Me.preset1Label.Name = "preset1Label"
        resources.ApplyResources(Me.preset1TextBox, "preset1TextBox")
        Me.preset1TextBox.ParameterNumber = 71
        Me.preset1TextBox.Name = "preset1TextBox"
        resources.ApplyResources(Me.preset1Label2, "preset1Label2")
        Me.preset1Label2.Name = "preset1Label2"
        resources.ApplyResources(Me.preset2Label, "preset2Label")
        Me.preset2Label.Name = "preset2Label"
        resources.ApplyResources(Me.preset2TextBox, "preset2TextBox")
        Me.preset2TextBox.ParameterNumber = 72
        Me.preset2TextBox.Name = "preset2TextBox"
        resources.ApplyResources(Me.preset2Label2, "preset2Label2")
        Me.preset2Label2.Name = "preset2Label2"
        resources.ApplyResources(Me.preset3Label, "preset3Label")
        Me.preset3Label.Name = "preset3Label"
        resources.ApplyResources(Me.preset3TextBox, "preset3TextBox")
        Me.preset3TextBox.ParameterNumber = 73
        Me.preset3TextBox.Name = "preset3TextBox"
        resources.ApplyResources(Me.preset3Label2, "preset3Label2")
        Me.preset3Label2.Name = "preset3Label2"
        Me.Controls.Add(Me.preset3Label2)
        Me.Controls.Add(Me.preset3TextBox)
        Me.Controls.Add(Me.preset3Label)
        Me.Controls.Add(Me.preset2Label2)
        Me.Controls.Add(Me.preset2TextBox)
        Me.Controls.Add(Me.preset2Label)
        Me.Controls.Add(Me.preset1Label2)
        Me.Controls.Add(Me.preset1TextBox)
        Me.Controls.Add(Me.preset1Label)
        Me.Controls.Add(Me.preset0Label2)
        Me.Controls.Add(Me.preset0TextBox)
        Me.Controls.Add(Me.preset0Label)
        Me.Controls.Add(Me.DigIn4Indicator)
        Me.Controls.Add(Me.digin4ComboBox)
        Me.Controls.Add(Me.digin4Label)
        Me.Controls.Add(Me.DigIn3Indicator)
        Me.Controls.Add(Me.digin3ComboBox)
        Me.Controls.Add(Me.digin3Label)
        Me.Controls.Add(Me.DigIn2Indicator)
        Me.Controls.Add(Me.digin2ComboBox)
        Me.Controls.Add(Me.digin2Label)
        Me.Controls.Add(Me.DigIn1Indicator)
        Me.Controls.Add(Me.digin1ComboBox)
        Me.Controls.Add(Me.digin1Label)
        Me.Controls.Add(Me.startComboBox)
        Me.Controls.Add(Me.startLabel)
        Me.Controls.Add(Me.titleLabel)
        resources.ApplyResources(Me, "$this")
        Me.Name = "PF40P_DigitalIn_Page"
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents startLabel As System.Windows.Forms.Label
    Protected WithEvents startComboBox As SylaTec.ParameterComboBox
    Protected WithEvents digin1Label As System.Windows.Forms.Label
    Protected WithEvents digin1ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents DigIn1Indicator As System.Windows.Forms.PictureBox
    Protected WithEvents digin2Label As System.Windows.Forms.Label
    Protected WithEvents digin2ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents DigIn2Indicator As System.Windows.Forms.PictureBox
    Protected WithEvents digin3Label As System.Windows.Forms.Label
    Protected WithEvents digin3ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents DigIn3Indicator As System.Windows.Forms.PictureBox
    Protected WithEvents digin4Label As System.Windows.Forms.Label
    Protected WithEvents digin4ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents DigIn4Indicator As System.Windows.Forms.PictureBox
    Protected WithEvents preset0Label As System.Windows.Forms.Label
    Protected WithEvents preset0TextBox As SylaTec.ParameterTextBox
    Protected WithEvents preset0Label2 As System.Windows.Forms.Label
    Protected WithEvents preset1Label As System.Windows.Forms.Label
    Protected WithEvents preset1TextBox As SylaTec.ParameterTextBox
    Protected WithEvents preset1Label2 As System.Windows.Forms.Label
    Protected WithEvents preset2Label As System.Windows.Forms.Label
    Protected WithEvents preset2TextBox As SylaTec.ParameterTextBox
    Protected WithEvents preset2Label2 As System.Windows.Forms.Label
    Protected WithEvents preset3Label As System.Windows.Forms.Label
    Protected WithEvents preset3TextBox As SylaTec.ParameterTextBox
    Protected WithEvents preset3Label2 As System.Windows.Forms.Label
End Class
