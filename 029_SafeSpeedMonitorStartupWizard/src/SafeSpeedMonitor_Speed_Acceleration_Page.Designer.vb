<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SafeSpeedMonitor_Speed_Acceleration_Page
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

    Friend WithEvents MaxSpeedEnabledLabel As System.Windows.Forms.Label
    Friend WithEvents MaxSpeedGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MaxAccelerationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MaxAccelerationEnabledLabel As System.Windows.Forms.Label
    Friend WithEvents MaxSpeedStopTypeRadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents MaxSpeedStopTypeRadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents MaxSpeedStopTypeLabel As System.Windows.Forms.Label
    Friend WithEvents SafeMaxSpeedParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents SafeMaxSpeedParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents MaxSpeedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SafeAccelLimitParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents SafeAccelLimitParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents MaxAccelerationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MaxAccelerationStopTypeLabel As System.Windows.Forms.Label
    Friend WithEvents MaxAccelerationStopTypeRadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents MaxAccelerationStopTypeRadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Speed_Acceleration_Page))
        Me.Label1 = New System.Windows.Forms.Label
        Me.MaxSpeedEnabledLabel = New System.Windows.Forms.Label
        Me.MaxSpeedGroupBox = New System.Windows.Forms.GroupBox
        Me.MaxSpeedStopTypeRadioButton2 = New System.Windows.Forms.RadioButton
        Me.MaxSpeedStopTypeRadioButton1 = New System.Windows.Forms.RadioButton
        Me.MaxSpeedStopTypeLabel = New System.Windows.Forms.Label
        Me.SafeMaxSpeedParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.SafeMaxSpeedParameterTextBox = New SylaTec.ParameterTextBox
        Me.MaxSpeedCheckBox = New System.Windows.Forms.CheckBox
        Me.MaxAccelerationGroupBox = New System.Windows.Forms.GroupBox
        Me.MaxAccelerationStopTypeLabel = New System.Windows.Forms.Label
        Me.MaxAccelerationStopTypeRadioButton2 = New System.Windows.Forms.RadioButton
        Me.SafeAccelLimitParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.SafeAccelLimitParameterTextBox = New SylaTec.ParameterTextBox
        Me.MaxAccelerationStopTypeRadioButton1 = New System.Windows.Forms.RadioButton
        Me.MaxAccelerationCheckBox = New System.Windows.Forms.CheckBox
        Me.MaxAccelerationEnabledLabel = New System.Windows.Forms.Label
        Me.MaxSpeedGroupBox.SuspendLayout()
        Me.SafeMaxSpeedParameterDescUnits.SuspendLayout()
        Me.MaxAccelerationGroupBox.SuspendLayout()
        Me.SafeAccelLimitParameterDescUnits.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'MaxSpeedEnabledLabel
        '
        Me.MaxSpeedEnabledLabel.AccessibleDescription = Nothing
        Me.MaxSpeedEnabledLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxSpeedEnabledLabel, "MaxSpeedEnabledLabel")
        Me.MaxSpeedEnabledLabel.Font = Nothing
        Me.MaxSpeedEnabledLabel.Name = "MaxSpeedEnabledLabel"
        '
        'MaxSpeedGroupBox
        '
        Me.MaxSpeedGroupBox.AccessibleDescription = Nothing
        Me.MaxSpeedGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxSpeedGroupBox, "MaxSpeedGroupBox")
        Me.MaxSpeedGroupBox.BackgroundImage = Nothing
        Me.MaxSpeedGroupBox.Controls.Add(Me.MaxSpeedStopTypeRadioButton2)
        Me.MaxSpeedGroupBox.Controls.Add(Me.MaxSpeedStopTypeRadioButton1)
        Me.MaxSpeedGroupBox.Controls.Add(Me.MaxSpeedStopTypeLabel)
        Me.MaxSpeedGroupBox.Controls.Add(Me.SafeMaxSpeedParameterDescUnits)
        Me.MaxSpeedGroupBox.Font = Nothing
        Me.MaxSpeedGroupBox.Name = "MaxSpeedGroupBox"
        Me.MaxSpeedGroupBox.TabStop = False
        '
        'MaxSpeedStopTypeRadioButton2
        '
        Me.MaxSpeedStopTypeRadioButton2.AccessibleDescription = Nothing
        Me.MaxSpeedStopTypeRadioButton2.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxSpeedStopTypeRadioButton2, "MaxSpeedStopTypeRadioButton2")
        Me.MaxSpeedStopTypeRadioButton2.BackgroundImage = Nothing
        Me.MaxSpeedStopTypeRadioButton2.Font = Nothing
        Me.MaxSpeedStopTypeRadioButton2.Name = "MaxSpeedStopTypeRadioButton2"
        Me.MaxSpeedStopTypeRadioButton2.TabStop = True
        Me.MaxSpeedStopTypeRadioButton2.UseVisualStyleBackColor = True
        '
        'MaxSpeedStopTypeRadioButton1
        '
        Me.MaxSpeedStopTypeRadioButton1.AccessibleDescription = Nothing
        Me.MaxSpeedStopTypeRadioButton1.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxSpeedStopTypeRadioButton1, "MaxSpeedStopTypeRadioButton1")
        Me.MaxSpeedStopTypeRadioButton1.BackgroundImage = Nothing
        Me.MaxSpeedStopTypeRadioButton1.Font = Nothing
        Me.MaxSpeedStopTypeRadioButton1.Name = "MaxSpeedStopTypeRadioButton1"
        Me.MaxSpeedStopTypeRadioButton1.TabStop = True
        Me.MaxSpeedStopTypeRadioButton1.UseVisualStyleBackColor = True
        '
        'MaxSpeedStopTypeLabel
        '
        Me.MaxSpeedStopTypeLabel.AccessibleDescription = Nothing
        Me.MaxSpeedStopTypeLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxSpeedStopTypeLabel, "MaxSpeedStopTypeLabel")
        Me.MaxSpeedStopTypeLabel.Font = Nothing
        Me.MaxSpeedStopTypeLabel.Name = "MaxSpeedStopTypeLabel"
        '
        'SafeMaxSpeedParameterDescUnits
        '
        Me.SafeMaxSpeedParameterDescUnits.AccessibleDescription = Nothing
        Me.SafeMaxSpeedParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeMaxSpeedParameterDescUnits, "SafeMaxSpeedParameterDescUnits")
        Me.SafeMaxSpeedParameterDescUnits.BackgroundImage = Nothing
        Me.SafeMaxSpeedParameterDescUnits.Controls.Add(Me.SafeMaxSpeedParameterTextBox)
        Me.SafeMaxSpeedParameterDescUnits.Font = Nothing
        Me.SafeMaxSpeedParameterDescUnits.Name = "SafeMaxSpeedParameterDescUnits"
        Me.SafeMaxSpeedParameterDescUnits.Units = Nothing
        '
        'SafeMaxSpeedParameterTextBox
        '
        Me.SafeMaxSpeedParameterTextBox.AccessibleDescription = Nothing
        Me.SafeMaxSpeedParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeMaxSpeedParameterTextBox, "SafeMaxSpeedParameterTextBox")
        Me.SafeMaxSpeedParameterTextBox.BackgroundImage = Nothing
        Me.SafeMaxSpeedParameterTextBox.Font = Nothing
        Me.SafeMaxSpeedParameterTextBox.KeepFocusWhenInvalid = False
        Me.SafeMaxSpeedParameterTextBox.Name = "SafeMaxSpeedParameterTextBox"
        Me.SafeMaxSpeedParameterTextBox.OverrideParameterBounds = False
        Me.SafeMaxSpeedParameterTextBox.ParameterID = New ZenmeTro.ParameterID(0, 62, CType(1, ParameterType))
        Me.SafeMaxSpeedParameterTextBox.ParameterNumber = 62
        Me.SafeMaxSpeedParameterTextBox.PortNumber = 0
        Me.SafeMaxSpeedParameterTextBox.UserEngMaxValue = "0"
        Me.SafeMaxSpeedParameterTextBox.UserEngMinValue = "0"
        Me.SafeMaxSpeedParameterTextBox.UserInternalMaxValue = CType(0, Long)
        Me.SafeMaxSpeedParameterTextBox.UserInternalMinValue = CType(0, Long)
        '
        'MaxSpeedCheckBox
        '
        Me.MaxSpeedCheckBox.AccessibleDescription = Nothing
        Me.MaxSpeedCheckBox.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxSpeedCheckBox, "MaxSpeedCheckBox")
        Me.MaxSpeedCheckBox.BackgroundImage = Nothing
        Me.MaxSpeedCheckBox.Font = Nothing
        Me.MaxSpeedCheckBox.Name = "MaxSpeedCheckBox"
        Me.MaxSpeedCheckBox.UseVisualStyleBackColor = True
        '
        'MaxAccelerationGroupBox
        '
        Me.MaxAccelerationGroupBox.AccessibleDescription = Nothing
        Me.MaxAccelerationGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxAccelerationGroupBox, "MaxAccelerationGroupBox")
        Me.MaxAccelerationGroupBox.BackgroundImage = Nothing
        Me.MaxAccelerationGroupBox.Controls.Add(Me.MaxAccelerationStopTypeLabel)
        Me.MaxAccelerationGroupBox.Controls.Add(Me.MaxAccelerationStopTypeRadioButton2)
        Me.MaxAccelerationGroupBox.Controls.Add(Me.SafeAccelLimitParameterDescUnits)
        Me.MaxAccelerationGroupBox.Controls.Add(Me.MaxAccelerationStopTypeRadioButton1)
        Me.MaxAccelerationGroupBox.Font = Nothing
        Me.MaxAccelerationGroupBox.Name = "MaxAccelerationGroupBox"
        Me.MaxAccelerationGroupBox.TabStop = False
        '
        'MaxAccelerationStopTypeLabel
        '
        Me.MaxAccelerationStopTypeLabel.AccessibleDescription = Nothing
        Me.MaxAccelerationStopTypeLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxAccelerationStopTypeLabel, "MaxAccelerationStopTypeLabel")
        Me.MaxAccelerationStopTypeLabel.Font = Nothing
        Me.MaxAccelerationStopTypeLabel.Name = "MaxAccelerationStopTypeLabel"
        '
        'MaxAccelerationStopTypeRadioButton2
        '
        Me.MaxAccelerationStopTypeRadioButton2.AccessibleDescription = Nothing
        Me.MaxAccelerationStopTypeRadioButton2.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxAccelerationStopTypeRadioButton2, "MaxAccelerationStopTypeRadioButton2")
        Me.MaxAccelerationStopTypeRadioButton2.BackgroundImage = Nothing
        Me.MaxAccelerationStopTypeRadioButton2.Font = Nothing
        Me.MaxAccelerationStopTypeRadioButton2.Name = "MaxAccelerationStopTypeRadioButton2"
        Me.MaxAccelerationStopTypeRadioButton2.TabStop = True
        Me.MaxAccelerationStopTypeRadioButton2.UseVisualStyleBackColor = True
        '
        'SafeAccelLimitParameterDescUnits
        '
        Me.SafeAccelLimitParameterDescUnits.AccessibleDescription = Nothing
        Me.SafeAccelLimitParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeAccelLimitParameterDescUnits, "SafeAccelLimitParameterDescUnits")
        Me.SafeAccelLimitParameterDescUnits.BackgroundImage = Nothing
        Me.SafeAccelLimitParameterDescUnits.Controls.Add(Me.SafeAccelLimitParameterTextBox)
        Me.SafeAccelLimitParameterDescUnits.Font = Nothing
        Me.SafeAccelLimitParameterDescUnits.Name = "SafeAccelLimitParameterDescUnits"
        Me.SafeAccelLimitParameterDescUnits.Units = Nothing
        '
        'SafeAccelLimitParameterTextBox
        '
        Me.SafeAccelLimitParameterTextBox.AccessibleDescription = Nothing
        Me.SafeAccelLimitParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeAccelLimitParameterTextBox, "SafeAccelLimitParameterTextBox")
        Me.SafeAccelLimitParameterTextBox.BackgroundImage = Nothing
        Me.SafeAccelLimitParameterTextBox.Font = Nothing
        Me.SafeAccelLimitParameterTextBox.KeepFocusWhenInvalid = False
        Me.SafeAccelLimitParameterTextBox.Name = "SafeAccelLimitParameterTextBox"
        Me.SafeAccelLimitParameterTextBox.OverrideParameterBounds = False
        Me.SafeAccelLimitParameterTextBox.ParameterID = New ZenmeTro.ParameterID(0, 65, CType(1, ParameterType))
        Me.SafeAccelLimitParameterTextBox.ParameterNumber = 65
        Me.SafeAccelLimitParameterTextBox.PortNumber = 0
        Me.SafeAccelLimitParameterTextBox.UserEngMaxValue = "0"
        Me.SafeAccelLimitParameterTextBox.UserEngMinValue = "0"
        Me.SafeAccelLimitParameterTextBox.UserInternalMaxValue = CType(0, Long)
        Me.SafeAccelLimitParameterTextBox.UserInternalMinValue = CType(0, Long)
        '
        'MaxAccelerationStopTypeRadioButton1
        '
        Me.MaxAccelerationStopTypeRadioButton1.AccessibleDescription = Nothing
        Me.MaxAccelerationStopTypeRadioButton1.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxAccelerationStopTypeRadioButton1, "MaxAccelerationStopTypeRadioButton1")
        Me.MaxAccelerationStopTypeRadioButton1.BackgroundImage = Nothing
        Me.MaxAccelerationStopTypeRadioButton1.Font = Nothing
        Me.MaxAccelerationStopTypeRadioButton1.Name = "MaxAccelerationStopTypeRadioButton1"
        Me.MaxAccelerationStopTypeRadioButton1.TabStop = True
        Me.MaxAccelerationStopTypeRadioButton1.UseVisualStyleBackColor = True
        '
        'MaxAccelerationCheckBox
        '
        Me.MaxAccelerationCheckBox.AccessibleDescription = Nothing
        Me.MaxAccelerationCheckBox.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxAccelerationCheckBox, "MaxAccelerationCheckBox")
        Me.MaxAccelerationCheckBox.BackgroundImage = Nothing
        Me.MaxAccelerationCheckBox.Font = Nothing
        Me.MaxAccelerationCheckBox.Name = "MaxAccelerationCheckBox"
        Me.MaxAccelerationCheckBox.UseVisualStyleBackColor = True
        '
        'MaxAccelerationEnabledLabel
        '
        Me.MaxAccelerationEnabledLabel.AccessibleDescription = Nothing
        Me.MaxAccelerationEnabledLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxAccelerationEnabledLabel, "MaxAccelerationEnabledLabel")
        Me.MaxAccelerationEnabledLabel.Font = Nothing
        Me.MaxAccelerationEnabledLabel.Name = "MaxAccelerationEnabledLabel"
        '
        'SafeSpeedMonitor_Speed_Acceleration_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.MaxAccelerationCheckBox)
        Me.Controls.Add(Me.MaxSpeedCheckBox)
        Me.Controls.Add(Me.MaxAccelerationEnabledLabel)
        Me.Controls.Add(Me.MaxAccelerationGroupBox)
        Me.Controls.Add(Me.MaxSpeedGroupBox)
        Me.Controls.Add(Me.MaxSpeedEnabledLabel)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Speed_Acceleration_Page"
        Me.MaxSpeedGroupBox.ResumeLayout(False)
        Me.MaxSpeedGroupBox.PerformLayout()
        Me.SafeMaxSpeedParameterDescUnits.ResumeLayout(False)
        Me.SafeMaxSpeedParameterDescUnits.PerformLayout()
        Me.MaxAccelerationGroupBox.ResumeLayout(False)
        Me.MaxAccelerationGroupBox.PerformLayout()
        Me.SafeAccelLimitParameterDescUnits.ResumeLayout(False)
        Me.SafeAccelLimitParameterDescUnits.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
