<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF700H_MotorData_Page
    Inherits SylaTec.WizardPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Protected WithEvents motornppowerTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornpflaTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornpvoltsTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornphertzTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornprpmTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motorpolesTextBox As SylaTec.ParameterTextBox
    Protected WithEvents powerunitsLabel As System.Windows.Forms.Label
    Protected WithEvents motornppowerLabel As System.Windows.Forms.Label
    Protected WithEvents motornpflaLabel As System.Windows.Forms.Label
    Protected WithEvents motornpvoltsLabel As System.Windows.Forms.Label
    Protected WithEvents motornphertzLabel As System.Windows.Forms.Label
    Protected WithEvents motornprpmLabel As System.Windows.Forms.Label
    Protected WithEvents motorpolesLabel As System.Windows.Forms.Label
    Protected WithEvents motornprpmLabel2 As System.Windows.Forms.Label
    Protected WithEvents motornpflaLabel2 As System.Windows.Forms.Label
    Protected WithEvents motornpvoltsLabel2 As System.Windows.Forms.Label
    Protected WithEvents motornphertzLabel2 As System.Windows.Forms.Label
    Protected WithEvents motornppowerLabel2 As System.Windows.Forms.Label
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents powerunitsComboBox As SylaTec.ParameterComboBox
    Protected WithEvents powerunitsComboBox2 As System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700H_MotorData_Page))
        Me.motornppowerTextBox = New SylaTec.ParameterTextBox
        Me.motornpflaTextBox = New SylaTec.ParameterTextBox
        Me.motornpvoltsTextBox = New SylaTec.ParameterTextBox
        Me.motornphertzTextBox = New SylaTec.ParameterTextBox
        Me.motornprpmTextBox = New SylaTec.ParameterTextBox
        Me.motorpolesTextBox = New SylaTec.ParameterTextBox
        Me.powerunitsLabel = New System.Windows.Forms.Label
        Me.motornppowerLabel = New System.Windows.Forms.Label
        Me.motornpflaLabel = New System.Windows.Forms.Label
        Me.motornpvoltsLabel = New System.Windows.Forms.Label
        Me.motornphertzLabel = New System.Windows.Forms.Label
        Me.motornprpmLabel = New System.Windows.Forms.Label
        Me.motorpolesLabel = New System.Windows.Forms.Label
        Me.motornprpmLabel2 = New System.Windows.Forms.Label
        Me.motornpflaLabel2 = New System.Windows.Forms.Label
        Me.motornpvoltsLabel2 = New System.Windows.Forms.Label
        Me.motornphertzLabel2 = New System.Windows.Forms.Label
        Me.motornppowerLabel2 = New System.Windows.Forms.Label
        Me.titleLabel = New System.Windows.Forms.Label
        Me.powerunitsComboBox = New SylaTec.ParameterComboBox
        Me.powerunitsComboBox2 = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'motornppowerTextBox
        '
        resources.ApplyResources(Me.motornppowerTextBox, "motornppowerTextBox")
        Me.motornppowerTextBox.KeepFocusWhenInvalid = False
        Me.motornppowerTextBox.Name = "motornppowerTextBox"
        Me.motornppowerTextBox.OverrideParameterBounds = False
        Me.motornppowerTextBox.ParameterID = New ParameterID(CType(0, Short), 45, ParameterType.RealParameter)
        Me.motornppowerTextBox.ParameterNumber = 45
        Me.motornppowerTextBox.PortNumber = 0
        Me.motornppowerTextBox.UserEngMaxValue = "0"
        Me.motornppowerTextBox.UserEngMinValue = "0"
        Me.motornppowerTextBox.UserInternalMaxValue = 0
        Me.motornppowerTextBox.UserInternalMinValue = 0
        '
        'motornpflaTextBox
        '
        resources.ApplyResources(Me.motornpflaTextBox, "motornpflaTextBox")
        Me.motornpflaTextBox.KeepFocusWhenInvalid = False
        Me.motornpflaTextBox.Name = "motornpflaTextBox"
        Me.motornpflaTextBox.OverrideParameterBounds = False
        Me.motornpflaTextBox.ParameterID = New ParameterID(CType(0, Short), 42, ParameterType.RealParameter)
        Me.motornpflaTextBox.ParameterNumber = 42
        Me.motornpflaTextBox.PortNumber = 0
        Me.motornpflaTextBox.UserEngMaxValue = "0"
        Me.motornpflaTextBox.UserEngMinValue = "0"
        Me.motornpflaTextBox.UserInternalMaxValue = 0
        Me.motornpflaTextBox.UserInternalMinValue = 0
        '
        'motornpvoltsTextBox
        '
        resources.ApplyResources(Me.motornpvoltsTextBox, "motornpvoltsTextBox")
        Me.motornpvoltsTextBox.KeepFocusWhenInvalid = False
        Me.motornpvoltsTextBox.Name = "motornpvoltsTextBox"
        Me.motornpvoltsTextBox.OverrideParameterBounds = False
        Me.motornpvoltsTextBox.ParameterID = New ParameterID(CType(0, Short), 41, ParameterType.RealParameter)
        Me.motornpvoltsTextBox.ParameterNumber = 41
        Me.motornpvoltsTextBox.PortNumber = 0
        Me.motornpvoltsTextBox.UserEngMaxValue = "0"
        Me.motornpvoltsTextBox.UserEngMinValue = "0"
        Me.motornpvoltsTextBox.UserInternalMaxValue = 0
        Me.motornpvoltsTextBox.UserInternalMinValue = 0
        '
        'motornphertzTextBox
        '
        resources.ApplyResources(Me.motornphertzTextBox, "motornphertzTextBox")
        Me.motornphertzTextBox.KeepFocusWhenInvalid = False
        Me.motornphertzTextBox.Name = "motornphertzTextBox"
        Me.motornphertzTextBox.OverrideParameterBounds = False
        Me.motornphertzTextBox.ParameterID = New ParameterID(CType(0, Short), 43, ParameterType.RealParameter)
        Me.motornphertzTextBox.ParameterNumber = 43
        Me.motornphertzTextBox.PortNumber = 0
        Me.motornphertzTextBox.UserEngMaxValue = "0"
        Me.motornphertzTextBox.UserEngMinValue = "0"
        Me.motornphertzTextBox.UserInternalMaxValue = 0
        Me.motornphertzTextBox.UserInternalMinValue = 0
        '
        'motornprpmTextBox
        '
        resources.ApplyResources(Me.motornprpmTextBox, "motornprpmTextBox")
        Me.motornprpmTextBox.KeepFocusWhenInvalid = False
        Me.motornprpmTextBox.Name = "motornprpmTextBox"
        Me.motornprpmTextBox.OverrideParameterBounds = False
        Me.motornprpmTextBox.ParameterID = New ParameterID(CType(0, Short), 44, ParameterType.RealParameter)
        Me.motornprpmTextBox.ParameterNumber = 44
        Me.motornprpmTextBox.PortNumber = 0
        Me.motornprpmTextBox.UserEngMaxValue = "0"
        Me.motornprpmTextBox.UserEngMinValue = "0"
        Me.motornprpmTextBox.UserInternalMaxValue = 0
        Me.motornprpmTextBox.UserInternalMinValue = 0
        '
        'motorpolesTextBox
        '
        resources.ApplyResources(Me.motorpolesTextBox, "motorpolesTextBox")
        Me.motorpolesTextBox.KeepFocusWhenInvalid = False
        Me.motorpolesTextBox.Name = "motorpolesTextBox"
        Me.motorpolesTextBox.OverrideParameterBounds = False
        Me.motorpolesTextBox.ParameterID = New ParameterID(CType(0, Short), 49, ParameterType.RealParameter)
        Me.motorpolesTextBox.ParameterNumber = 49
        Me.motorpolesTextBox.PortNumber = 0
        Me.motorpolesTextBox.UserEngMaxValue = "0"
        Me.motorpolesTextBox.UserEngMinValue = "0"
        Me.motorpolesTextBox.UserInternalMaxValue = 0
        Me.motorpolesTextBox.UserInternalMinValue = 0
        '
        'powerunitsLabel
        '
        resources.ApplyResources(Me.powerunitsLabel, "powerunitsLabel")
        Me.powerunitsLabel.Name = "powerunitsLabel"
        '
        'motornppowerLabel
        '
        resources.ApplyResources(Me.motornppowerLabel, "motornppowerLabel")
        Me.motornppowerLabel.Name = "motornppowerLabel"
        '
        'motornpflaLabel
        '
        resources.ApplyResources(Me.motornpflaLabel, "motornpflaLabel")
        Me.motornpflaLabel.Name = "motornpflaLabel"
        '
        'motornpvoltsLabel
        '
        resources.ApplyResources(Me.motornpvoltsLabel, "motornpvoltsLabel")
        Me.motornpvoltsLabel.Name = "motornpvoltsLabel"
        '
        'motornphertzLabel
        '
        resources.ApplyResources(Me.motornphertzLabel, "motornphertzLabel")
        Me.motornphertzLabel.Name = "motornphertzLabel"
        '
        'motornprpmLabel
        '
        resources.ApplyResources(Me.motornprpmLabel, "motornprpmLabel")
        Me.motornprpmLabel.Name = "motornprpmLabel"
        '
        'motorpolesLabel
        '
        resources.ApplyResources(Me.motorpolesLabel, "motorpolesLabel")
        Me.motorpolesLabel.Name = "motorpolesLabel"
        '
        'motornprpmLabel2
        '
        resources.ApplyResources(Me.motornprpmLabel2, "motornprpmLabel2")
        Me.motornprpmLabel2.Name = "motornprpmLabel2"
        '
        'motornpflaLabel2
        '
        resources.ApplyResources(Me.motornpflaLabel2, "motornpflaLabel2")
        Me.motornpflaLabel2.Name = "motornpflaLabel2"
        '
        'motornpvoltsLabel2
        '
        resources.ApplyResources(Me.motornpvoltsLabel2, "motornpvoltsLabel2")
        Me.motornpvoltsLabel2.Name = "motornpvoltsLabel2"
        '
        'motornphertzLabel2
        '
        resources.ApplyResources(Me.motornphertzLabel2, "motornphertzLabel2")
        Me.motornphertzLabel2.Name = "motornphertzLabel2"
        '
        'motornppowerLabel2
        '
        resources.ApplyResources(Me.motornppowerLabel2, "motornppowerLabel2")
        Me.motornppowerLabel2.Name = "motornppowerLabel2"
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'powerunitsComboBox
        '
        resources.ApplyResources(Me.powerunitsComboBox, "powerunitsComboBox")
        Me.powerunitsComboBox.AllowReserved = False
        Me.powerunitsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.powerunitsComboBox.HideReserved = True
        Me.powerunitsComboBox.KeepFocusWhenInvalid = False
        Me.powerunitsComboBox.Name = "powerunitsComboBox"
        Me.powerunitsComboBox.ParameterID = New ParameterID(CType(0, Short), 46, ParameterType.RealParameter)
        Me.powerunitsComboBox.ParameterNumber = 46
        Me.powerunitsComboBox.PortNumber = 0
        Me.powerunitsComboBox.SelectedEnum = -1
        '
        'powerunitsComboBox2
        '
        resources.ApplyResources(Me.powerunitsComboBox2, "powerunitsComboBox2")
        Me.powerunitsComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.powerunitsComboBox2.Items.AddRange(New Object() {resources.GetString("powerunitsComboBox2.Items"), resources.GetString("powerunitsComboBox2.Items1")})
        Me.powerunitsComboBox2.Name = "powerunitsComboBox2"
        '
        'PF700H_MotorData_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.powerunitsComboBox)
        Me.Controls.Add(Me.motornppowerLabel2)
        Me.Controls.Add(Me.motornphertzLabel2)
        Me.Controls.Add(Me.motornpvoltsLabel2)
        Me.Controls.Add(Me.motornpflaLabel2)
        Me.Controls.Add(Me.motornprpmLabel2)
        Me.Controls.Add(Me.motorpolesLabel)
        Me.Controls.Add(Me.motornprpmLabel)
        Me.Controls.Add(Me.motornphertzLabel)
        Me.Controls.Add(Me.motornpvoltsLabel)
        Me.Controls.Add(Me.motornpflaLabel)
        Me.Controls.Add(Me.motornppowerLabel)
        Me.Controls.Add(Me.powerunitsLabel)
        Me.Controls.Add(Me.motorpolesTextBox)
        Me.Controls.Add(Me.motornprpmTextBox)
        Me.Controls.Add(Me.motornphertzTextBox)
        Me.Controls.Add(Me.motornpvoltsTextBox)
        Me.Controls.Add(Me.motornpflaTextBox)
        Me.Controls.Add(Me.motornppowerTextBox)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.powerunitsComboBox2)
        Me.Name = "PF700H_MotorData_Page"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
