<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class SafeSpeedMonitor_Safe_Direction_Monitoring_Page
    Inherits SylaTec.WizardPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents SafeDirectionMonitoringGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SafeDirectionMonitoringCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ReverseRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ForwardRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DirectionToleranceParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents DirectionToleranceParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents WhenLabel As System.Windows.Forms.Label
    Friend WithEvents WhenRadioButton_During As System.Windows.Forms.RadioButton
    Friend WithEvents WhenRadioButton_Always As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Safe_Direction_Monitoring_Page))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SafeDirectionMonitoringGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WhenRadioButton_Always = New System.Windows.Forms.RadioButton()
        Me.WhenRadioButton_During = New System.Windows.Forms.RadioButton()
        Me.WhenLabel = New System.Windows.Forms.Label()
        Me.DirectionToleranceParameterDescUnits = New SylaTec.ParameterDescUnits()
        Me.DirectionToleranceParameterTextBox = New SylaTec.ParameterTextBox()
        Me.ReverseRadioButton = New System.Windows.Forms.RadioButton()
        Me.ForwardRadioButton = New System.Windows.Forms.RadioButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.SafeDirectionMonitoringCheckBox = New System.Windows.Forms.CheckBox()
        Me.SafeDirectionMonitoringGroupBox.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.DirectionToleranceParameterDescUnits.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'SafeDirectionMonitoringGroupBox
        '
        Me.SafeDirectionMonitoringGroupBox.AccessibleDescription = Nothing
        Me.SafeDirectionMonitoringGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeDirectionMonitoringGroupBox, "SafeDirectionMonitoringGroupBox")
        Me.SafeDirectionMonitoringGroupBox.BackgroundImage = Nothing
        Me.SafeDirectionMonitoringGroupBox.Controls.Add(Me.Label2)
        Me.SafeDirectionMonitoringGroupBox.Controls.Add(Me.Panel1)
        Me.SafeDirectionMonitoringGroupBox.Controls.Add(Me.DirectionToleranceParameterDescUnits)
        Me.SafeDirectionMonitoringGroupBox.Controls.Add(Me.ReverseRadioButton)
        Me.SafeDirectionMonitoringGroupBox.Controls.Add(Me.ForwardRadioButton)
        Me.SafeDirectionMonitoringGroupBox.Controls.Add(Me.PictureBox2)
        Me.SafeDirectionMonitoringGroupBox.Controls.Add(Me.PictureBox1)
        Me.SafeDirectionMonitoringGroupBox.Font = Nothing
        Me.SafeDirectionMonitoringGroupBox.Name = "SafeDirectionMonitoringGroupBox"
        Me.SafeDirectionMonitoringGroupBox.TabStop = False
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Panel1
        '
        Me.Panel1.AccessibleDescription = Nothing
        Me.Panel1.AccessibleName = Nothing
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackgroundImage = Nothing
        Me.Panel1.Controls.Add(Me.WhenRadioButton_Always)
        Me.Panel1.Controls.Add(Me.WhenRadioButton_During)
        Me.Panel1.Controls.Add(Me.WhenLabel)
        Me.Panel1.Font = Nothing
        Me.Panel1.Name = "Panel1"
        '
        'WhenRadioButton_Always
        '
        Me.WhenRadioButton_Always.AccessibleDescription = Nothing
        Me.WhenRadioButton_Always.AccessibleName = Nothing
        resources.ApplyResources(Me.WhenRadioButton_Always, "WhenRadioButton_Always")
        Me.WhenRadioButton_Always.BackgroundImage = Nothing
        Me.WhenRadioButton_Always.Checked = True
        Me.WhenRadioButton_Always.Font = Nothing
        Me.WhenRadioButton_Always.Name = "WhenRadioButton_Always"
        Me.WhenRadioButton_Always.TabStop = True
        Me.WhenRadioButton_Always.UseVisualStyleBackColor = True
        '
        'WhenRadioButton_During
        '
        Me.WhenRadioButton_During.AccessibleDescription = Nothing
        Me.WhenRadioButton_During.AccessibleName = Nothing
        resources.ApplyResources(Me.WhenRadioButton_During, "WhenRadioButton_During")
        Me.WhenRadioButton_During.BackgroundImage = Nothing
        Me.WhenRadioButton_During.Font = Nothing
        Me.WhenRadioButton_During.Name = "WhenRadioButton_During"
        Me.WhenRadioButton_During.UseVisualStyleBackColor = True
        '
        'WhenLabel
        '
        Me.WhenLabel.AccessibleDescription = Nothing
        Me.WhenLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.WhenLabel, "WhenLabel")
        Me.WhenLabel.Font = Nothing
        Me.WhenLabel.Name = "WhenLabel"
        '
        'DirectionToleranceParameterDescUnits
        '
        Me.DirectionToleranceParameterDescUnits.AccessibleDescription = Nothing
        Me.DirectionToleranceParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.DirectionToleranceParameterDescUnits, "DirectionToleranceParameterDescUnits")
        Me.DirectionToleranceParameterDescUnits.BackgroundImage = Nothing
        Me.DirectionToleranceParameterDescUnits.Controls.Add(Me.DirectionToleranceParameterTextBox)
        Me.DirectionToleranceParameterDescUnits.Font = Nothing
        Me.DirectionToleranceParameterDescUnits.Name = "DirectionToleranceParameterDescUnits"
        '
        'DirectionToleranceParameterTextBox
        '
        Me.DirectionToleranceParameterTextBox.AccessibleDescription = Nothing
        Me.DirectionToleranceParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.DirectionToleranceParameterTextBox, "DirectionToleranceParameterTextBox")
        Me.DirectionToleranceParameterTextBox.BackgroundImage = Nothing
        Me.DirectionToleranceParameterTextBox.Font = Nothing
        Me.DirectionToleranceParameterTextBox.KeepFocusWhenInvalid = False
        Me.DirectionToleranceParameterTextBox.Name = "DirectionToleranceParameterTextBox"
        Me.DirectionToleranceParameterTextBox.OverrideParameterBounds = False
        Me.DirectionToleranceParameterTextBox.ParameterID = New ZenmeTro.ParameterID(0, 43, ParameterType.RealParameter)
        Me.DirectionToleranceParameterTextBox.ParameterNumber = 43
        Me.DirectionToleranceParameterTextBox.PortNumber = CType(0, UShort)
        Me.DirectionToleranceParameterTextBox.UserEngMaxValue = "0"
        Me.DirectionToleranceParameterTextBox.UserEngMinValue = "0"
        Me.DirectionToleranceParameterTextBox.UserInternalMaxValue = 0
        Me.DirectionToleranceParameterTextBox.UserInternalMinValue = 0
        '
        'ReverseRadioButton
        '
        Me.ReverseRadioButton.AccessibleDescription = Nothing
        Me.ReverseRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.ReverseRadioButton, "ReverseRadioButton")
        Me.ReverseRadioButton.BackgroundImage = Nothing
        Me.ReverseRadioButton.Font = Nothing
        Me.ReverseRadioButton.Name = "ReverseRadioButton"
        Me.ReverseRadioButton.UseVisualStyleBackColor = True
        '
        'ForwardRadioButton
        '
        Me.ForwardRadioButton.AccessibleDescription = Nothing
        Me.ForwardRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.ForwardRadioButton, "ForwardRadioButton")
        Me.ForwardRadioButton.BackgroundImage = Nothing
        Me.ForwardRadioButton.Checked = True
        Me.ForwardRadioButton.Font = Nothing
        Me.ForwardRadioButton.Name = "ForwardRadioButton"
        Me.ForwardRadioButton.TabStop = True
        Me.ForwardRadioButton.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.AccessibleDescription = Nothing
        Me.PictureBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackgroundImage = Nothing
        Me.PictureBox2.Font = Nothing
        Me.PictureBox2.ImageLocation = Nothing
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.AccessibleDescription = Nothing
        Me.PictureBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackgroundImage = Nothing
        Me.PictureBox1.Font = Nothing
        Me.PictureBox1.ImageLocation = Nothing
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'SafeDirectionMonitoringCheckBox
        '
        Me.SafeDirectionMonitoringCheckBox.AccessibleDescription = Nothing
        Me.SafeDirectionMonitoringCheckBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeDirectionMonitoringCheckBox, "SafeDirectionMonitoringCheckBox")
        Me.SafeDirectionMonitoringCheckBox.BackgroundImage = Nothing
        Me.SafeDirectionMonitoringCheckBox.Font = Nothing
        Me.SafeDirectionMonitoringCheckBox.Name = "SafeDirectionMonitoringCheckBox"
        Me.SafeDirectionMonitoringCheckBox.UseVisualStyleBackColor = True
        '
        'SafeSpeedMonitor_Safe_Direction_Monitoring_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.SafeDirectionMonitoringCheckBox)
        Me.Controls.Add(Me.SafeDirectionMonitoringGroupBox)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Safe_Direction_Monitoring_Page"
        Me.SafeDirectionMonitoringGroupBox.ResumeLayout(False)
        Me.SafeDirectionMonitoringGroupBox.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.DirectionToleranceParameterDescUnits.ResumeLayout(False)
        Me.DirectionToleranceParameterDescUnits.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
