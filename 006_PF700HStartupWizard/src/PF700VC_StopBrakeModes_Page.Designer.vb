<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF700VC_StopBrakeModes_Page
    Inherits SylaTec.WizardPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents dcbraketimeLabel2 As System.Windows.Forms.Label
    Protected WithEvents dcbrakelevelLabel2 As System.Windows.Forms.Label
    Protected WithEvents dbresistortypeLabel As System.Windows.Forms.Label
    Protected WithEvents dcbraketimeLabel As System.Windows.Forms.Label
    Protected WithEvents dcbrakelevelLabel As System.Windows.Forms.Label
    Protected WithEvents dcbraketimeTextBox As SylaTec.ParameterTextBox
    Protected WithEvents dbresistortypeComboBox As SylaTec.ParameterComboBox
    Protected WithEvents dcbrakelevelTextBox As SylaTec.ParameterTextBox
    Protected WithEvents stopmodeComboBox As SylaTec.ParameterComboBox
    Protected WithEvents busRegModeLabel As System.Windows.Forms.Label
    Protected WithEvents busRegModeComboBox As SylaTec.ParameterComboBox
    Protected WithEvents stopmodeLabel As System.Windows.Forms.Label

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700VC_StopBrakeModes_Page))
        Me.titleLabel = New System.Windows.Forms.Label()
        Me.dcbraketimeLabel2 = New System.Windows.Forms.Label()
        Me.dcbrakelevelLabel2 = New System.Windows.Forms.Label()
        Me.dbresistortypeLabel = New System.Windows.Forms.Label()
        Me.dcbraketimeLabel = New System.Windows.Forms.Label()
        Me.dcbrakelevelLabel = New System.Windows.Forms.Label()
        Me.dcbraketimeTextBox = New SylaTec.ParameterTextBox()
        Me.dbresistortypeComboBox = New SylaTec.ParameterComboBox()
        Me.dcbrakelevelTextBox = New SylaTec.ParameterTextBox()
        Me.stopmodeComboBox = New SylaTec.ParameterComboBox()
        Me.stopmodeLabel = New System.Windows.Forms.Label()
        Me.busRegModeLabel = New System.Windows.Forms.Label()
        Me.busRegModeComboBox = New SylaTec.ParameterComboBox()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'dcbraketimeLabel2
        '
        resources.ApplyResources(Me.dcbraketimeLabel2, "dcbraketimeLabel2")
        Me.dcbraketimeLabel2.Name = "dcbraketimeLabel2"
        '
        'dcbrakelevelLabel2
        '
        resources.ApplyResources(Me.dcbrakelevelLabel2, "dcbrakelevelLabel2")
        Me.dcbrakelevelLabel2.Name = "dcbrakelevelLabel2"
        '
        'dbresistortypeLabel
        '
        resources.ApplyResources(Me.dbresistortypeLabel, "dbresistortypeLabel")
        Me.dbresistortypeLabel.Name = "dbresistortypeLabel"
        '
        'dcbraketimeLabel
        '
        resources.ApplyResources(Me.dcbraketimeLabel, "dcbraketimeLabel")
        Me.dcbraketimeLabel.Name = "dcbraketimeLabel"
        '
        'dcbrakelevelLabel
        '
        resources.ApplyResources(Me.dcbrakelevelLabel, "dcbrakelevelLabel")
        Me.dcbrakelevelLabel.Name = "dcbrakelevelLabel"
        '
        'dcbraketimeTextBox
        '
        resources.ApplyResources(Me.dcbraketimeTextBox, "dcbraketimeTextBox")
        Me.dcbraketimeTextBox.KeepFocusWhenInvalid = False
        Me.dcbraketimeTextBox.Name = "dcbraketimeTextBox"
        Me.dcbraketimeTextBox.OverrideParameterBounds = False
        Me.dcbraketimeTextBox.ParameterID = New ParameterID(0, 159, ParameterType.RealParameter)
        Me.dcbraketimeTextBox.ParameterNumber = 159
        Me.dcbraketimeTextBox.PortNumber = 0
        Me.dcbraketimeTextBox.UserEngMaxValue = "0"
        Me.dcbraketimeTextBox.UserEngMinValue = "0"
        Me.dcbraketimeTextBox.UserInternalMaxValue = 0
        Me.dcbraketimeTextBox.UserInternalMinValue = 0
        '
        'dbresistortypeComboBox
        '
        resources.ApplyResources(Me.dbresistortypeComboBox, "dbresistortypeComboBox")
        Me.dbresistortypeComboBox.AllowReserved = False
        Me.dbresistortypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.dbresistortypeComboBox.HideReserved = True
        Me.dbresistortypeComboBox.KeepFocusWhenInvalid = False
        Me.dbresistortypeComboBox.Name = "dbresistortypeComboBox"
        Me.dbresistortypeComboBox.ParameterID = New ParameterID(0, 163, ParameterType.RealParameter)
        Me.dbresistortypeComboBox.ParameterNumber = 163
        Me.dbresistortypeComboBox.PortNumber = 0
        Me.dbresistortypeComboBox.SelectedEnum = CType(-1, Short)
        '
        'dcbrakelevelTextBox
        '
        resources.ApplyResources(Me.dcbrakelevelTextBox, "dcbrakelevelTextBox")
        Me.dcbrakelevelTextBox.KeepFocusWhenInvalid = False
        Me.dcbrakelevelTextBox.Name = "dcbrakelevelTextBox"
        Me.dcbrakelevelTextBox.OverrideParameterBounds = False
        Me.dcbrakelevelTextBox.ParameterID = New ParameterID(0, 158, ParameterType.RealParameter)
        Me.dcbrakelevelTextBox.ParameterNumber = 158
        Me.dcbrakelevelTextBox.PortNumber = 0
        Me.dcbrakelevelTextBox.UserEngMaxValue = "0"
        Me.dcbrakelevelTextBox.UserEngMinValue = "0"
        Me.dcbrakelevelTextBox.UserInternalMaxValue = 0
        Me.dcbrakelevelTextBox.UserInternalMinValue = 0
        '
        'stopmodeComboBox
        '
        resources.ApplyResources(Me.stopmodeComboBox, "stopmodeComboBox")
        Me.stopmodeComboBox.AllowReserved = False
        Me.stopmodeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.stopmodeComboBox.HideReserved = True
        Me.stopmodeComboBox.KeepFocusWhenInvalid = False
        Me.stopmodeComboBox.Name = "stopmodeComboBox"
        Me.stopmodeComboBox.ParameterID = New ParameterID(0, 155, ParameterType.RealParameter)
        Me.stopmodeComboBox.ParameterNumber = 155
        Me.stopmodeComboBox.PortNumber = 0
        Me.stopmodeComboBox.SelectedEnum = CType(-1, Short)
        '
        'stopmodeLabel
        '
        resources.ApplyResources(Me.stopmodeLabel, "stopmodeLabel")
        Me.stopmodeLabel.Name = "stopmodeLabel"
        '
        'busRegModeLabel
        '
        resources.ApplyResources(Me.busRegModeLabel, "busRegModeLabel")
        Me.busRegModeLabel.Name = "busRegModeLabel"
        '
        'busRegModeComboBox
        '
        resources.ApplyResources(Me.busRegModeComboBox, "busRegModeComboBox")
        Me.busRegModeComboBox.AllowReserved = False
        Me.busRegModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.busRegModeComboBox.HideReserved = True
        Me.busRegModeComboBox.KeepFocusWhenInvalid = False
        Me.busRegModeComboBox.Name = "busRegModeComboBox"
        Me.busRegModeComboBox.ParameterID = New ParameterID(0, 161, ParameterType.RealParameter)
        Me.busRegModeComboBox.ParameterNumber = 161
        Me.busRegModeComboBox.PortNumber = 0
        Me.busRegModeComboBox.SelectedEnum = CType(-1, Short)
        '
        'PF700VC_StopBrakeModes_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.busRegModeLabel)
        Me.Controls.Add(Me.busRegModeComboBox)
        Me.Controls.Add(Me.dcbraketimeLabel2)
        Me.Controls.Add(Me.dcbrakelevelLabel2)
        Me.Controls.Add(Me.dbresistortypeLabel)
        Me.Controls.Add(Me.dcbraketimeLabel)
        Me.Controls.Add(Me.dcbrakelevelLabel)
        Me.Controls.Add(Me.dcbraketimeTextBox)
        Me.Controls.Add(Me.dbresistortypeComboBox)
        Me.Controls.Add(Me.dcbrakelevelTextBox)
        Me.Controls.Add(Me.stopmodeLabel)
        Me.Controls.Add(Me.stopmodeComboBox)
        Me.Controls.Add(Me.titleLabel)
        Me.Name = "PF700VC_StopBrakeModes_Page"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
