Imports ZenmeTro
Imports SylaTec
Partial Class PF700H_MotorControl_Page
	Inherits SylaTec.WizardPage

    'Required by the Windows Form Designer
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected WithEvents motorcontrolLabel As System.Windows.Forms.Label
    Protected WithEvents slipcompLabel As System.Windows.Forms.Label
    Protected WithEvents startboostLabel As System.Windows.Forms.Label
	Protected WithEvents motorcontrolComboBox As SylaTec.ParameterComboBox
    Protected WithEvents slipcompComboBox As SylaTec.ParameterComboBox
	Protected WithEvents breakvoltageLabel As System.Windows.Forms.Label
	Protected WithEvents breakfrequencyLabel As System.Windows.Forms.Label
	Protected WithEvents startboostTextBox As SylaTec.ParameterTextBox
    Protected WithEvents breakvoltageTextBox As SylaTec.ParameterTextBox
    Protected WithEvents breakfrequencyTextBox As SylaTec.ParameterTextBox
	Protected WithEvents breakfrequencyLabel2 As System.Windows.Forms.Label
	Protected WithEvents startboostLabel2 As System.Windows.Forms.Label
	Protected WithEvents breakvoltageLabel2 As System.Windows.Forms.Label
	Protected WithEvents titleLabel As System.Windows.Forms.Label
	Protected WithEvents selectionsPanel As System.Windows.Forms.Panel
    Protected WithEvents adjVoltageLabel As System.Windows.Forms.Label
    Protected WithEvents speedunitsLabel As System.Windows.Forms.Label
    Protected WithEvents speedunitsComboBox As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700H_MotorControl_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.motorcontrolLabel = New System.Windows.Forms.Label
        Me.slipcompLabel = New System.Windows.Forms.Label
        Me.startboostLabel = New System.Windows.Forms.Label
        Me.motorcontrolComboBox = New SylaTec.ParameterComboBox
        Me.slipcompComboBox = New SylaTec.ParameterComboBox
        Me.breakvoltageLabel = New System.Windows.Forms.Label
        Me.breakfrequencyLabel = New System.Windows.Forms.Label
        Me.startboostTextBox = New SylaTec.ParameterTextBox
        Me.breakvoltageTextBox = New SylaTec.ParameterTextBox
        Me.breakfrequencyTextBox = New SylaTec.ParameterTextBox
        Me.breakfrequencyLabel2 = New System.Windows.Forms.Label
        Me.startboostLabel2 = New System.Windows.Forms.Label
        Me.breakvoltageLabel2 = New System.Windows.Forms.Label
        Me.selectionsPanel = New System.Windows.Forms.Panel
        Me.adjVoltageLabel = New System.Windows.Forms.Label
        Me.speedunitsLabel = New System.Windows.Forms.Label
        Me.speedunitsComboBox = New System.Windows.Forms.ComboBox
        Me.selectionsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'motorcontrolLabel
        '
        resources.ApplyResources(Me.motorcontrolLabel, "motorcontrolLabel")
        Me.motorcontrolLabel.Name = "motorcontrolLabel"
        '
        'slipcompLabel
        '
        resources.ApplyResources(Me.slipcompLabel, "slipcompLabel")
        Me.slipcompLabel.Name = "slipcompLabel"
        '
        'startboostLabel
        '
        resources.ApplyResources(Me.startboostLabel, "startboostLabel")
        Me.startboostLabel.Name = "startboostLabel"
        '
        'motorcontrolComboBox
        '
        Me.motorcontrolComboBox.AllowReserved = False
        Me.motorcontrolComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.motorcontrolComboBox.HideReserved = True
        Me.motorcontrolComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.motorcontrolComboBox, "motorcontrolComboBox")
        Me.motorcontrolComboBox.Name = "motorcontrolComboBox"
        Me.motorcontrolComboBox.ParameterID = New ParameterID(0, 53, CType(1, ParameterType))
        Me.motorcontrolComboBox.ParameterNumber = 53
        Me.motorcontrolComboBox.PortNumber = 0
        Me.motorcontrolComboBox.SelectedEnum = -1
        '
        'slipcompComboBox
        '
        Me.slipcompComboBox.AllowReserved = False
        Me.slipcompComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.slipcompComboBox.HideReserved = True
        Me.slipcompComboBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.slipcompComboBox, "slipcompComboBox")
        Me.slipcompComboBox.Name = "slipcompComboBox"
        Me.slipcompComboBox.ParameterID = New ParameterID(0, 80, CType(1, ParameterType))
        Me.slipcompComboBox.ParameterNumber = 80
        Me.slipcompComboBox.PortNumber = 0
        Me.slipcompComboBox.SelectedEnum = -1
        '
        'breakvoltageLabel
        '
        resources.ApplyResources(Me.breakvoltageLabel, "breakvoltageLabel")
        Me.breakvoltageLabel.Name = "breakvoltageLabel"
        '
        'breakfrequencyLabel
        '
        resources.ApplyResources(Me.breakfrequencyLabel, "breakfrequencyLabel")
        Me.breakfrequencyLabel.Name = "breakfrequencyLabel"
        '
        'startboostTextBox
        '
        Me.startboostTextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.startboostTextBox, "startboostTextBox")
        Me.startboostTextBox.Name = "startboostTextBox"
        Me.startboostTextBox.OverrideParameterBounds = False
        Me.startboostTextBox.ParameterID = New ParameterID(0, 69, CType(1, ParameterType))
        Me.startboostTextBox.ParameterNumber = 69
        Me.startboostTextBox.PortNumber = 0
        Me.startboostTextBox.UserEngMaxValue = "0"
        Me.startboostTextBox.UserEngMinValue = "0"
        Me.startboostTextBox.UserInternalMaxValue = 0
        Me.startboostTextBox.UserInternalMinValue = 0
        '
        'breakvoltageTextBox
        '
        Me.breakvoltageTextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.breakvoltageTextBox, "breakvoltageTextBox")
        Me.breakvoltageTextBox.Name = "breakvoltageTextBox"
        Me.breakvoltageTextBox.OverrideParameterBounds = False
        Me.breakvoltageTextBox.ParameterID = New ParameterID(0, 71, CType(1, ParameterType))
        Me.breakvoltageTextBox.ParameterNumber = 71
        Me.breakvoltageTextBox.PortNumber = 0
        Me.breakvoltageTextBox.UserEngMaxValue = "0"
        Me.breakvoltageTextBox.UserEngMinValue = "0"
        Me.breakvoltageTextBox.UserInternalMaxValue = 0
        Me.breakvoltageTextBox.UserInternalMinValue = 0
        '
        'breakfrequencyTextBox
        '
        Me.breakfrequencyTextBox.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.breakfrequencyTextBox, "breakfrequencyTextBox")
        Me.breakfrequencyTextBox.Name = "breakfrequencyTextBox"
        Me.breakfrequencyTextBox.OverrideParameterBounds = False
        Me.breakfrequencyTextBox.ParameterID = New ParameterID(0, 72, CType(1, ParameterType))
        Me.breakfrequencyTextBox.ParameterNumber = 72
        Me.breakfrequencyTextBox.PortNumber = 0
        Me.breakfrequencyTextBox.UserEngMaxValue = "0"
        Me.breakfrequencyTextBox.UserEngMinValue = "0"
        Me.breakfrequencyTextBox.UserInternalMaxValue = 0
        Me.breakfrequencyTextBox.UserInternalMinValue = 0
        '
        'breakfrequencyLabel2
        '
        resources.ApplyResources(Me.breakfrequencyLabel2, "breakfrequencyLabel2")
        Me.breakfrequencyLabel2.Name = "breakfrequencyLabel2"
        '
        'startboostLabel2
        '
        resources.ApplyResources(Me.startboostLabel2, "startboostLabel2")
        Me.startboostLabel2.Name = "startboostLabel2"
        '
        'breakvoltageLabel2
        '
        resources.ApplyResources(Me.breakvoltageLabel2, "breakvoltageLabel2")
        Me.breakvoltageLabel2.Name = "breakvoltageLabel2"
        '
        'selectionsPanel
        '
        Me.selectionsPanel.Controls.Add(Me.breakvoltageTextBox)
        Me.selectionsPanel.Controls.Add(Me.breakfrequencyTextBox)
        Me.selectionsPanel.Controls.Add(Me.startboostLabel2)
        Me.selectionsPanel.Controls.Add(Me.breakvoltageLabel2)
        Me.selectionsPanel.Controls.Add(Me.slipcompLabel)
        Me.selectionsPanel.Controls.Add(Me.startboostLabel)
        Me.selectionsPanel.Controls.Add(Me.breakfrequencyLabel2)
        Me.selectionsPanel.Controls.Add(Me.slipcompComboBox)
        Me.selectionsPanel.Controls.Add(Me.breakfrequencyLabel)
        Me.selectionsPanel.Controls.Add(Me.breakvoltageLabel)
        Me.selectionsPanel.Controls.Add(Me.startboostTextBox)
        resources.ApplyResources(Me.selectionsPanel, "selectionsPanel")
        Me.selectionsPanel.Name = "selectionsPanel"
        '
        'adjVoltageLabel
        '
        resources.ApplyResources(Me.adjVoltageLabel, "adjVoltageLabel")
        Me.adjVoltageLabel.Name = "adjVoltageLabel"
        '
        'speedunitsLabel
        '
        resources.ApplyResources(Me.speedunitsLabel, "speedunitsLabel")
        Me.speedunitsLabel.Name = "speedunitsLabel"
        '
        'speedunitsComboBox
        '
        Me.speedunitsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.speedunitsComboBox.Items.AddRange(New Object() {resources.GetString("speedunitsComboBox.Items"), resources.GetString("speedunitsComboBox.Items1")})
        resources.ApplyResources(Me.speedunitsComboBox, "speedunitsComboBox")
        Me.speedunitsComboBox.Name = "speedunitsComboBox"
        '
        'PF700H_MotorControl_Page
        '
        Me.Controls.Add(Me.speedunitsComboBox)
        Me.Controls.Add(Me.speedunitsLabel)
        Me.Controls.Add(Me.adjVoltageLabel)
        Me.Controls.Add(Me.motorcontrolComboBox)
        Me.Controls.Add(Me.motorcontrolLabel)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.selectionsPanel)
        Me.Name = "PF700H_MotorControl_Page"
        resources.ApplyResources(Me, "$this")
        Me.selectionsPanel.ResumeLayout(False)
        Me.selectionsPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
