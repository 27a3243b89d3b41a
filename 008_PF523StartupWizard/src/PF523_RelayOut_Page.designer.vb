Imports ZenmeTro

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF523_RelayOut_Page
    Inherits SylaTec.WizardPage

    'Descendents should remove this method and its InitializeComponent
    '  call if titleLabel isn't to be included in their design.
    Protected WithEvents titleLabel As System.Windows.Forms.Label

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF523_RelayOut_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.lblOffTime = New System.Windows.Forms.Label
        Me.lblOnTime = New System.Windows.Forms.Label
        Me.lblLevel = New System.Windows.Forms.Label
        Me.lblFunction = New System.Windows.Forms.Label
        Me.txtOffTime = New SylaTec.ParameterTextBox
        Me.txtOnTime = New SylaTec.ParameterTextBox
        Me.txtLevel = New SylaTec.ParameterTextBox
        Me.cmbFunction = New SylaTec.ParameterComboBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.R1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'lblOffTime
        '
        resources.ApplyResources(Me.lblOffTime, "lblOffTime")
        Me.lblOffTime.Name = "lblOffTime"
        '
        'lblOnTime
        '
        resources.ApplyResources(Me.lblOnTime, "lblOnTime")
        Me.lblOnTime.Name = "lblOnTime"
        '
        'lblLevel
        '
        resources.ApplyResources(Me.lblLevel, "lblLevel")
        Me.lblLevel.Name = "lblLevel"
        '
        'lblFunction
        '
        resources.ApplyResources(Me.lblFunction, "lblFunction")
        Me.lblFunction.Name = "lblFunction"
        '
        'txtOffTime
        '
        Me.txtOffTime.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtOffTime, "txtOffTime")
        Me.txtOffTime.Name = "txtOffTime"
        Me.txtOffTime.OverrideParameterBounds = False
        Me.txtOffTime.ParameterID = New ParameterID(0, 80, ParameterType.RealParameter)
        Me.txtOffTime.ParameterNumber = 80
        Me.txtOffTime.PortNumber = 0
        Me.txtOffTime.UserEngMaxValue = "0"
        Me.txtOffTime.UserEngMinValue = "0"
        Me.txtOffTime.UserInternalMaxValue = 0
        Me.txtOffTime.UserInternalMinValue = 0
        '
        'txtOnTime
        '
        Me.txtOnTime.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtOnTime, "txtOnTime")
        Me.txtOnTime.Name = "txtOnTime"
        Me.txtOnTime.OverrideParameterBounds = False
        Me.txtOnTime.ParameterID = New ParameterID(0, 79, ParameterType.RealParameter)
        Me.txtOnTime.ParameterNumber = 79
        Me.txtOnTime.PortNumber = 0
        Me.txtOnTime.UserEngMaxValue = "0"
        Me.txtOnTime.UserEngMinValue = "0"
        Me.txtOnTime.UserInternalMaxValue = 0
        Me.txtOnTime.UserInternalMinValue = 0
        '
        'txtLevel
        '
        Me.txtLevel.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.txtLevel, "txtLevel")
        Me.txtLevel.Name = "txtLevel"
        Me.txtLevel.OverrideParameterBounds = False
        Me.txtLevel.ParameterID = New ParameterID(0, 77, ParameterType.RealParameter)
        Me.txtLevel.ParameterNumber = 77
        Me.txtLevel.PortNumber = 0
        Me.txtLevel.UserEngMaxValue = "0"
        Me.txtLevel.UserEngMinValue = "0"
        Me.txtLevel.UserInternalMaxValue = 0
        Me.txtLevel.UserInternalMinValue = 0
        '
        'cmbFunction
        '
        Me.cmbFunction.AllowReserved = False
        Me.cmbFunction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFunction.FormattingEnabled = True
        Me.cmbFunction.HideReserved = True
        Me.cmbFunction.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbFunction, "cmbFunction")
        Me.cmbFunction.Name = "cmbFunction"
        Me.cmbFunction.ParameterID = New ParameterID(0, 76, ParameterType.RealParameter)
        Me.cmbFunction.ParameterNumber = 76
        Me.cmbFunction.PortNumber = 0
        Me.cmbFunction.SelectedEnum = -1
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.PF523StartupWizard.My.Resources.Resources.RelayTerminalO_C
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'R1
        '
        resources.ApplyResources(Me.R1, "R1")
        Me.R1.Name = "R1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'PF523_RelayOut_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.R1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblOffTime)
        Me.Controls.Add(Me.lblOnTime)
        Me.Controls.Add(Me.lblLevel)
        Me.Controls.Add(Me.lblFunction)
        Me.Controls.Add(Me.txtOffTime)
        Me.Controls.Add(Me.txtOnTime)
        Me.Controls.Add(Me.txtLevel)
        Me.Controls.Add(Me.cmbFunction)
        Me.Controls.Add(Me.titleLabel)
        Me.Name = "PF523_RelayOut_Page"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOffTime As System.Windows.Forms.Label
    Friend WithEvents lblOnTime As System.Windows.Forms.Label
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents lblFunction As System.Windows.Forms.Label
    Friend WithEvents txtOffTime As SylaTec.ParameterTextBox
    Friend WithEvents txtOnTime As SylaTec.ParameterTextBox
    Friend WithEvents txtLevel As SylaTec.ParameterTextBox
    Friend WithEvents cmbFunction As SylaTec.ParameterComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents R1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
