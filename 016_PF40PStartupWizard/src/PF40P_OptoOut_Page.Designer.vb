<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF40P_OptoOut_Page
    Inherits SylaTec.WizardPage

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_OptoOut_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.optoout1levelTextBox = New SylaTec.ParameterTextBox
        Me.optoout1ComboBox = New SylaTec.ParameterComboBox
        Me.optoout1levelLabel = New System.Windows.Forms.Label
        Me.optoout1Label = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optooutlevel1Label = New System.Windows.Forms.Label
        Me.opto1Panel = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optoout2levelLabel = New System.Windows.Forms.Label
        Me.optoout2ComboBox = New SylaTec.ParameterComboBox
        Me.optoout2levelTextBox = New SylaTec.ParameterTextBox
        Me.optooutlevel2Label = New System.Windows.Forms.Label
        Me.optoout2Label = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optooutLogicComboBox = New SylaTec.ParameterComboBox
        Me.optooutLogicLabel = New System.Windows.Forms.Label
        Me.opto1Panel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'optoout1levelTextBox
        '
        Me.optoout1levelTextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.optoout1levelTextBox, "optoout1levelTextBox")
        Me.optoout1levelTextBox.Name = "optoout1levelTextBox"
        Me.optoout1levelTextBox.OverrideParameterBounds = False
        Me.optoout1levelTextBox.ParameterNumber = 59
        Me.optoout1levelTextBox.PortNumber = 0
        Me.optoout1levelTextBox.UserEngMaxValue = "0"
        Me.optoout1levelTextBox.UserEngMinValue = "0"
        Me.optoout1levelTextBox.UserInternalMaxValue = 0
        Me.optoout1levelTextBox.UserInternalMinValue = 0
        '
        'optoout1ComboBox
        '
        Me.optoout1ComboBox.AllowReserved = False
        Me.optoout1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.optoout1ComboBox.HideReserved = True
        Me.optoout1ComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.optoout1ComboBox, "optoout1ComboBox")
        Me.optoout1ComboBox.Name = "optoout1ComboBox"
        Me.optoout1ComboBox.ParameterNumber = 58
        Me.optoout1ComboBox.PortNumber = 0
        Me.optoout1ComboBox.SelectedEnum = -1
        '
        'optoout1levelLabel
        '
        resources.ApplyResources(Me.optoout1levelLabel, "optoout1levelLabel")
        Me.optoout1levelLabel.Name = "optoout1levelLabel"
        '
        'optoout1Label
        '
        resources.ApplyResources(Me.optoout1Label, "optoout1Label")
        Me.optoout1Label.Name = "optoout1Label"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'optooutlevel1Label
        '
        resources.ApplyResources(Me.optooutlevel1Label, "optooutlevel1Label")
        Me.optooutlevel1Label.Name = "optooutlevel1Label"
        '
        'opto1Panel
        '
        resources.ApplyResources(Me.opto1Panel, "opto1Panel")
        Me.opto1Panel.Controls.Add(Me.optoout1levelLabel)
        Me.opto1Panel.Controls.Add(Me.optoout1ComboBox)
        Me.opto1Panel.Controls.Add(Me.optoout1levelTextBox)
        Me.opto1Panel.Controls.Add(Me.optooutlevel1Label)
        Me.opto1Panel.Controls.Add(Me.optoout1Label)
        Me.opto1Panel.Controls.Add(Me.GroupBox2)
        Me.opto1Panel.Name = "opto1Panel"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.optoout2levelLabel)
        Me.Panel1.Controls.Add(Me.optoout2ComboBox)
        Me.Panel1.Controls.Add(Me.optoout2levelTextBox)
        Me.Panel1.Controls.Add(Me.optooutlevel2Label)
        Me.Panel1.Controls.Add(Me.optoout2Label)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Name = "Panel1"
        '
        'optoout2levelLabel
        '
        resources.ApplyResources(Me.optoout2levelLabel, "optoout2levelLabel")
        Me.optoout2levelLabel.Name = "optoout2levelLabel"
        '
        'optoout2ComboBox
        '
        Me.optoout2ComboBox.AllowReserved = False
        Me.optoout2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.optoout2ComboBox.HideReserved = True
        Me.optoout2ComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.optoout2ComboBox, "optoout2ComboBox")
        Me.optoout2ComboBox.Name = "optoout2ComboBox"
        Me.optoout2ComboBox.ParameterNumber = 61
        Me.optoout2ComboBox.PortNumber = 0
        Me.optoout2ComboBox.SelectedEnum = -1
        '
        'optoout2levelTextBox
        '
        Me.optoout2levelTextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.optoout2levelTextBox, "optoout2levelTextBox")
        Me.optoout2levelTextBox.Name = "optoout2levelTextBox"
        Me.optoout2levelTextBox.OverrideParameterBounds = False
        Me.optoout2levelTextBox.ParameterNumber = 62
        Me.optoout2levelTextBox.PortNumber = 0
        Me.optoout2levelTextBox.UserEngMaxValue = "0"
        Me.optoout2levelTextBox.UserEngMinValue = "0"
        Me.optoout2levelTextBox.UserInternalMaxValue = 0
        Me.optoout2levelTextBox.UserInternalMinValue = 0
        '
        'optooutlevel2Label
        '
        resources.ApplyResources(Me.optooutlevel2Label, "optooutlevel2Label")
        Me.optooutlevel2Label.Name = "optooutlevel2Label"
        '
        'optoout2Label
        '
        resources.ApplyResources(Me.optoout2Label, "optoout2Label")
        Me.optoout2Label.Name = "optoout2Label"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'optooutLogicComboBox
        '
        Me.optooutLogicComboBox.AllowReserved = False
        Me.optooutLogicComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.optooutLogicComboBox.HideReserved = True
        Me.optooutLogicComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.optooutLogicComboBox, "optooutLogicComboBox")
        Me.optooutLogicComboBox.Name = "optooutLogicComboBox"
        Me.optooutLogicComboBox.ParameterNumber = 64
        Me.optooutLogicComboBox.PortNumber = 0
        Me.optooutLogicComboBox.SelectedEnum = -1
        '
        'optooutLogicLabel
        '
        resources.ApplyResources(Me.optooutLogicLabel, "optooutLogicLabel")
        Me.optooutLogicLabel.Name = "optooutLogicLabel"
        '
        'PF40P_OptoOut_Page
        '
        Me.Controls.Add(Me.optooutLogicLabel)
        Me.Controls.Add(Me.optooutLogicComboBox)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.opto1Panel)
        Me.Controls.Add(Me.titleLabel)
        Me.Name = "PF40P_OptoOut_Page"
        resources.ApplyResources(Me, "$this")
        Me.opto1Panel.ResumeLayout(False)
        Me.opto1Panel.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents optoout1levelTextBox As SylaTec.ParameterTextBox
    Protected WithEvents optoout1ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents optoout1levelLabel As System.Windows.Forms.Label
    Protected WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Protected WithEvents optooutlevel1Label As System.Windows.Forms.Label
    Protected WithEvents optoout1Label As System.Windows.Forms.Label
    Protected WithEvents Panel1 As System.Windows.Forms.Panel
    Protected WithEvents optoout2levelLabel As System.Windows.Forms.Label
    Protected WithEvents optoout2ComboBox As SylaTec.ParameterComboBox
    Protected WithEvents optoout2levelTextBox As SylaTec.ParameterTextBox
    Protected WithEvents optooutlevel2Label As System.Windows.Forms.Label
    Protected WithEvents optoout2Label As System.Windows.Forms.Label
    Protected WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Protected WithEvents optooutLogicComboBox As SylaTec.ParameterComboBox
    Protected WithEvents optooutLogicLabel As System.Windows.Forms.Label
    Protected WithEvents opto1Panel As System.Windows.Forms.Panel
End Class
