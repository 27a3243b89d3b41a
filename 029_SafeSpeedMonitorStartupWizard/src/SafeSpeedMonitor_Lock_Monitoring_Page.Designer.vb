Partial Class SafeSpeedMonitor_Lock_Monitoring_Page

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LockMonitoringGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LockMonitorInputLabel As System.Windows.Forms.Label
    Friend WithEvents LockMonitoringCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LMRadioButton_7 As System.Windows.Forms.RadioButton
    Friend WithEvents LMRadioButton_6 As System.Windows.Forms.RadioButton
    Friend WithEvents LMRadioButton_5 As System.Windows.Forms.RadioButton
    Friend WithEvents LMRadioButton_4 As System.Windows.Forms.RadioButton
    Friend WithEvents LMRadioButton_3 As System.Windows.Forms.RadioButton
    Friend WithEvents LMRadioButton_2 As System.Windows.Forms.RadioButton
    Friend WithEvents LMRadioButton_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Lock_Monitoring_Page))
        Me.Label1 = New System.Windows.Forms.Label
        Me.LockMonitoringGroupBox = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LMRadioButton_7 = New System.Windows.Forms.RadioButton
        Me.LMRadioButton_6 = New System.Windows.Forms.RadioButton
        Me.LMRadioButton_5 = New System.Windows.Forms.RadioButton
        Me.LMRadioButton_4 = New System.Windows.Forms.RadioButton
        Me.LMRadioButton_3 = New System.Windows.Forms.RadioButton
        Me.LMRadioButton_2 = New System.Windows.Forms.RadioButton
        Me.LMRadioButton_1 = New System.Windows.Forms.RadioButton
        Me.LockMonitorInputLabel = New System.Windows.Forms.Label
        Me.LockMonitoringCheckBox = New System.Windows.Forms.CheckBox
        Me.LockMonitoringGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'LockMonitoringGroupBox
        '
        Me.LockMonitoringGroupBox.AccessibleDescription = Nothing
        Me.LockMonitoringGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.LockMonitoringGroupBox, "LockMonitoringGroupBox")
        Me.LockMonitoringGroupBox.BackgroundImage = Nothing
        Me.LockMonitoringGroupBox.Controls.Add(Me.Label2)
        Me.LockMonitoringGroupBox.Controls.Add(Me.LMRadioButton_7)
        Me.LockMonitoringGroupBox.Controls.Add(Me.LMRadioButton_6)
        Me.LockMonitoringGroupBox.Controls.Add(Me.LMRadioButton_5)
        Me.LockMonitoringGroupBox.Controls.Add(Me.LMRadioButton_4)
        Me.LockMonitoringGroupBox.Controls.Add(Me.LMRadioButton_3)
        Me.LockMonitoringGroupBox.Controls.Add(Me.LMRadioButton_2)
        Me.LockMonitoringGroupBox.Controls.Add(Me.LMRadioButton_1)
        Me.LockMonitoringGroupBox.Controls.Add(Me.LockMonitorInputLabel)
        Me.LockMonitoringGroupBox.Font = Nothing
        Me.LockMonitoringGroupBox.Name = "LockMonitoringGroupBox"
        Me.LockMonitoringGroupBox.TabStop = False
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'LMRadioButton_7
        '
        Me.LMRadioButton_7.AccessibleDescription = Nothing
        Me.LMRadioButton_7.AccessibleName = Nothing
        resources.ApplyResources(Me.LMRadioButton_7, "LMRadioButton_7")
        Me.LMRadioButton_7.BackgroundImage = Nothing
        Me.LMRadioButton_7.Font = Nothing
        Me.LMRadioButton_7.Name = "LMRadioButton_7"
        Me.LMRadioButton_7.TabStop = True
        Me.LMRadioButton_7.UseVisualStyleBackColor = True
        '
        'LMRadioButton_6
        '
        Me.LMRadioButton_6.AccessibleDescription = Nothing
        Me.LMRadioButton_6.AccessibleName = Nothing
        resources.ApplyResources(Me.LMRadioButton_6, "LMRadioButton_6")
        Me.LMRadioButton_6.BackgroundImage = Nothing
        Me.LMRadioButton_6.Font = Nothing
        Me.LMRadioButton_6.Name = "LMRadioButton_6"
        Me.LMRadioButton_6.TabStop = True
        Me.LMRadioButton_6.UseVisualStyleBackColor = True
        '
        'LMRadioButton_5
        '
        Me.LMRadioButton_5.AccessibleDescription = Nothing
        Me.LMRadioButton_5.AccessibleName = Nothing
        resources.ApplyResources(Me.LMRadioButton_5, "LMRadioButton_5")
        Me.LMRadioButton_5.BackgroundImage = Nothing
        Me.LMRadioButton_5.Font = Nothing
        Me.LMRadioButton_5.Name = "LMRadioButton_5"
        Me.LMRadioButton_5.TabStop = True
        Me.LMRadioButton_5.UseVisualStyleBackColor = True
        '
        'LMRadioButton_4
        '
        Me.LMRadioButton_4.AccessibleDescription = Nothing
        Me.LMRadioButton_4.AccessibleName = Nothing
        resources.ApplyResources(Me.LMRadioButton_4, "LMRadioButton_4")
        Me.LMRadioButton_4.BackgroundImage = Nothing
        Me.LMRadioButton_4.Font = Nothing
        Me.LMRadioButton_4.Name = "LMRadioButton_4"
        Me.LMRadioButton_4.TabStop = True
        Me.LMRadioButton_4.UseVisualStyleBackColor = True
        '
        'LMRadioButton_3
        '
        Me.LMRadioButton_3.AccessibleDescription = Nothing
        Me.LMRadioButton_3.AccessibleName = Nothing
        resources.ApplyResources(Me.LMRadioButton_3, "LMRadioButton_3")
        Me.LMRadioButton_3.BackgroundImage = Nothing
        Me.LMRadioButton_3.Font = Nothing
        Me.LMRadioButton_3.Name = "LMRadioButton_3"
        Me.LMRadioButton_3.TabStop = True
        Me.LMRadioButton_3.UseVisualStyleBackColor = True
        '
        'LMRadioButton_2
        '
        Me.LMRadioButton_2.AccessibleDescription = Nothing
        Me.LMRadioButton_2.AccessibleName = Nothing
        resources.ApplyResources(Me.LMRadioButton_2, "LMRadioButton_2")
        Me.LMRadioButton_2.BackgroundImage = Nothing
        Me.LMRadioButton_2.Font = Nothing
        Me.LMRadioButton_2.Name = "LMRadioButton_2"
        Me.LMRadioButton_2.TabStop = True
        Me.LMRadioButton_2.UseVisualStyleBackColor = True
        '
        'LMRadioButton_1
        '
        Me.LMRadioButton_1.AccessibleDescription = Nothing
        Me.LMRadioButton_1.AccessibleName = Nothing
        resources.ApplyResources(Me.LMRadioButton_1, "LMRadioButton_1")
        Me.LMRadioButton_1.BackgroundImage = Nothing
        Me.LMRadioButton_1.Font = Nothing
        Me.LMRadioButton_1.Name = "LMRadioButton_1"
        Me.LMRadioButton_1.TabStop = True
        Me.LMRadioButton_1.UseVisualStyleBackColor = True
        '
        'LockMonitorInputLabel
        '
        Me.LockMonitorInputLabel.AccessibleDescription = Nothing
        Me.LockMonitorInputLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.LockMonitorInputLabel, "LockMonitorInputLabel")
        Me.LockMonitorInputLabel.Font = Nothing
        Me.LockMonitorInputLabel.Name = "LockMonitorInputLabel"
        '
        'LockMonitoringCheckBox
        '
        Me.LockMonitoringCheckBox.AccessibleDescription = Nothing
        Me.LockMonitoringCheckBox.AccessibleName = Nothing
        resources.ApplyResources(Me.LockMonitoringCheckBox, "LockMonitoringCheckBox")
        Me.LockMonitoringCheckBox.BackgroundImage = Nothing
        Me.LockMonitoringCheckBox.Font = Nothing
        Me.LockMonitoringCheckBox.Name = "LockMonitoringCheckBox"
        Me.LockMonitoringCheckBox.UseVisualStyleBackColor = True
        '
        'SafeSpeedMonitor_Lock_Monitoring_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.LockMonitoringCheckBox)
        Me.Controls.Add(Me.LockMonitoringGroupBox)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Lock_Monitoring_Page"
        Me.LockMonitoringGroupBox.ResumeLayout(False)
        Me.LockMonitoringGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
