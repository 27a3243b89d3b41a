Partial Class SafeSpeedMonitor_Safety_Mode_Page

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Safety_Mode_Page))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DeviceModeGroupBox = New System.Windows.Forms.GroupBox()
        Me.RadioSelect_LastDevice = New System.Windows.Forms.RadioButton()
        Me.RadioSelect_MiddleDevice = New System.Windows.Forms.RadioButton()
        Me.RadioSelect_FirstDevice = New System.Windows.Forms.RadioButton()
        Me.RadioSelect_SingleDevice = New System.Windows.Forms.RadioButton()
        Me.RadioSelect_DisableDevice = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SafetyModeGroupBox = New System.Windows.Forms.GroupBox()
        Me.SafetyModeLabel = New System.Windows.Forms.Label()
        Me.SafetyModeDescLabel = New System.Windows.Forms.Label()
        Me.SafetyFunctionsBox = New System.Windows.Forms.GroupBox()
        Me.StopType_SLS = New System.Windows.Forms.RadioButton()
        Me.StopType_SafeStop = New System.Windows.Forms.RadioButton()
        Me.SafetyOptionsBox = New System.Windows.Forms.GroupBox()
        Me.Safety_ESM = New System.Windows.Forms.CheckBox()
        Me.Safety_DM = New System.Windows.Forms.CheckBox()
        Me.Safety_StatusOnly = New System.Windows.Forms.CheckBox()
        Me.HoverDescription = New System.Windows.Forms.Label()
        Me.SafetyModeDescription = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DeviceModeGroupBox.SuspendLayout()
        Me.SafetyModeGroupBox.SuspendLayout()
        Me.SafetyFunctionsBox.SuspendLayout()
        Me.SafetyOptionsBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'DeviceModeGroupBox
        '
        Me.DeviceModeGroupBox.AccessibleDescription = Nothing
        Me.DeviceModeGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.DeviceModeGroupBox, "DeviceModeGroupBox")
        Me.DeviceModeGroupBox.BackgroundImage = Nothing
        Me.DeviceModeGroupBox.Controls.Add(Me.RadioSelect_LastDevice)
        Me.DeviceModeGroupBox.Controls.Add(Me.RadioSelect_MiddleDevice)
        Me.DeviceModeGroupBox.Controls.Add(Me.RadioSelect_FirstDevice)
        Me.DeviceModeGroupBox.Controls.Add(Me.RadioSelect_SingleDevice)
        Me.DeviceModeGroupBox.Controls.Add(Me.RadioSelect_DisableDevice)
        Me.DeviceModeGroupBox.Font = Nothing
        Me.DeviceModeGroupBox.Name = "DeviceModeGroupBox"
        Me.DeviceModeGroupBox.TabStop = False
        '
        'RadioSelect_LastDevice
        '
        Me.RadioSelect_LastDevice.AccessibleDescription = Nothing
        Me.RadioSelect_LastDevice.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioSelect_LastDevice, "RadioSelect_LastDevice")
        Me.RadioSelect_LastDevice.BackgroundImage = Nothing
        Me.RadioSelect_LastDevice.Font = Nothing
        Me.RadioSelect_LastDevice.Name = "RadioSelect_LastDevice"
        Me.RadioSelect_LastDevice.TabStop = True
        Me.RadioSelect_LastDevice.UseVisualStyleBackColor = True
        '
        'RadioSelect_MiddleDevice
        '
        Me.RadioSelect_MiddleDevice.AccessibleDescription = Nothing
        Me.RadioSelect_MiddleDevice.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioSelect_MiddleDevice, "RadioSelect_MiddleDevice")
        Me.RadioSelect_MiddleDevice.BackgroundImage = Nothing
        Me.RadioSelect_MiddleDevice.Font = Nothing
        Me.RadioSelect_MiddleDevice.Name = "RadioSelect_MiddleDevice"
        Me.RadioSelect_MiddleDevice.TabStop = True
        Me.RadioSelect_MiddleDevice.UseVisualStyleBackColor = True
        '
        'RadioSelect_FirstDevice
        '
        Me.RadioSelect_FirstDevice.AccessibleDescription = Nothing
        Me.RadioSelect_FirstDevice.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioSelect_FirstDevice, "RadioSelect_FirstDevice")
        Me.RadioSelect_FirstDevice.BackgroundImage = Nothing
        Me.RadioSelect_FirstDevice.Font = Nothing
        Me.RadioSelect_FirstDevice.Name = "RadioSelect_FirstDevice"
        Me.RadioSelect_FirstDevice.TabStop = True
        Me.RadioSelect_FirstDevice.UseVisualStyleBackColor = True
        '
        'RadioSelect_SingleDevice
        '
        Me.RadioSelect_SingleDevice.AccessibleDescription = Nothing
        Me.RadioSelect_SingleDevice.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioSelect_SingleDevice, "RadioSelect_SingleDevice")
        Me.RadioSelect_SingleDevice.BackgroundImage = Nothing
        Me.RadioSelect_SingleDevice.Font = Nothing
        Me.RadioSelect_SingleDevice.Name = "RadioSelect_SingleDevice"
        Me.RadioSelect_SingleDevice.TabStop = True
        Me.RadioSelect_SingleDevice.UseVisualStyleBackColor = True
        '
        'RadioSelect_DisableDevice
        '
        Me.RadioSelect_DisableDevice.AccessibleDescription = Nothing
        Me.RadioSelect_DisableDevice.AccessibleName = Nothing
        resources.ApplyResources(Me.RadioSelect_DisableDevice, "RadioSelect_DisableDevice")
        Me.RadioSelect_DisableDevice.BackgroundImage = Nothing
        Me.RadioSelect_DisableDevice.Font = Nothing
        Me.RadioSelect_DisableDevice.Name = "RadioSelect_DisableDevice"
        Me.RadioSelect_DisableDevice.TabStop = True
        Me.RadioSelect_DisableDevice.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'SafetyModeGroupBox
        '
        Me.SafetyModeGroupBox.AccessibleDescription = Nothing
        Me.SafetyModeGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SafetyModeGroupBox, "SafetyModeGroupBox")
        Me.SafetyModeGroupBox.BackgroundImage = Nothing
        Me.SafetyModeGroupBox.Controls.Add(Me.SafetyModeLabel)
        Me.SafetyModeGroupBox.Font = Nothing
        Me.SafetyModeGroupBox.Name = "SafetyModeGroupBox"
        Me.SafetyModeGroupBox.TabStop = False
        '
        'SafetyModeLabel
        '
        Me.SafetyModeLabel.AccessibleDescription = Nothing
        Me.SafetyModeLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.SafetyModeLabel, "SafetyModeLabel")
        Me.SafetyModeLabel.Name = "SafetyModeLabel"
        '
        'SafetyModeDescLabel
        '
        Me.SafetyModeDescLabel.AccessibleDescription = Nothing
        Me.SafetyModeDescLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.SafetyModeDescLabel, "SafetyModeDescLabel")
        Me.SafetyModeDescLabel.Name = "SafetyModeDescLabel"
        '
        'SafetyFunctionsBox
        '
        Me.SafetyFunctionsBox.AccessibleDescription = Nothing
        Me.SafetyFunctionsBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SafetyFunctionsBox, "SafetyFunctionsBox")
        Me.SafetyFunctionsBox.BackgroundImage = Nothing
        Me.SafetyFunctionsBox.Controls.Add(Me.StopType_SLS)
        Me.SafetyFunctionsBox.Controls.Add(Me.StopType_SafeStop)
        Me.SafetyFunctionsBox.Font = Nothing
        Me.SafetyFunctionsBox.Name = "SafetyFunctionsBox"
        Me.SafetyFunctionsBox.TabStop = False
        '
        'StopType_SLS
        '
        Me.StopType_SLS.AccessibleDescription = Nothing
        Me.StopType_SLS.AccessibleName = Nothing
        resources.ApplyResources(Me.StopType_SLS, "StopType_SLS")
        Me.StopType_SLS.BackgroundImage = Nothing
        Me.StopType_SLS.Font = Nothing
        Me.StopType_SLS.Name = "StopType_SLS"
        Me.StopType_SLS.TabStop = True
        Me.StopType_SLS.UseVisualStyleBackColor = True
        '
        'StopType_SafeStop
        '
        Me.StopType_SafeStop.AccessibleDescription = Nothing
        Me.StopType_SafeStop.AccessibleName = Nothing
        resources.ApplyResources(Me.StopType_SafeStop, "StopType_SafeStop")
        Me.StopType_SafeStop.BackgroundImage = Nothing
        Me.StopType_SafeStop.Font = Nothing
        Me.StopType_SafeStop.Name = "StopType_SafeStop"
        Me.StopType_SafeStop.TabStop = True
        Me.StopType_SafeStop.UseVisualStyleBackColor = True
        '
        'SafetyOptionsBox
        '
        Me.SafetyOptionsBox.AccessibleDescription = Nothing
        Me.SafetyOptionsBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SafetyOptionsBox, "SafetyOptionsBox")
        Me.SafetyOptionsBox.BackgroundImage = Nothing
        Me.SafetyOptionsBox.Controls.Add(Me.Safety_ESM)
        Me.SafetyOptionsBox.Controls.Add(Me.Safety_DM)
        Me.SafetyOptionsBox.Controls.Add(Me.Safety_StatusOnly)
        Me.SafetyOptionsBox.Font = Nothing
        Me.SafetyOptionsBox.Name = "SafetyOptionsBox"
        Me.SafetyOptionsBox.TabStop = False
        '
        'Safety_ESM
        '
        Me.Safety_ESM.AccessibleDescription = Nothing
        Me.Safety_ESM.AccessibleName = Nothing
        resources.ApplyResources(Me.Safety_ESM, "Safety_ESM")
        Me.Safety_ESM.BackgroundImage = Nothing
        Me.Safety_ESM.Font = Nothing
        Me.Safety_ESM.Name = "Safety_ESM"
        Me.Safety_ESM.UseVisualStyleBackColor = True
        '
        'Safety_DM
        '
        Me.Safety_DM.AccessibleDescription = Nothing
        Me.Safety_DM.AccessibleName = Nothing
        resources.ApplyResources(Me.Safety_DM, "Safety_DM")
        Me.Safety_DM.BackgroundImage = Nothing
        Me.Safety_DM.Font = Nothing
        Me.Safety_DM.Name = "Safety_DM"
        Me.Safety_DM.UseVisualStyleBackColor = True
        '
        'Safety_StatusOnly
        '
        Me.Safety_StatusOnly.AccessibleDescription = Nothing
        Me.Safety_StatusOnly.AccessibleName = Nothing
        resources.ApplyResources(Me.Safety_StatusOnly, "Safety_StatusOnly")
        Me.Safety_StatusOnly.BackgroundImage = Nothing
        Me.Safety_StatusOnly.Font = Nothing
        Me.Safety_StatusOnly.Name = "Safety_StatusOnly"
        Me.Safety_StatusOnly.UseVisualStyleBackColor = True
        '
        'HoverDescription
        '
        Me.HoverDescription.AccessibleDescription = Nothing
        Me.HoverDescription.AccessibleName = Nothing
        resources.ApplyResources(Me.HoverDescription, "HoverDescription")
        Me.HoverDescription.Name = "HoverDescription"
        '
        'SafetyModeDescription
        '
        Me.SafetyModeDescription.AccessibleDescription = Nothing
        Me.SafetyModeDescription.AccessibleName = Nothing
        resources.ApplyResources(Me.SafetyModeDescription, "SafetyModeDescription")
        Me.SafetyModeDescription.Font = Nothing
        Me.SafetyModeDescription.Name = "SafetyModeDescription"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'SafeSpeedMonitor_Safety_Mode_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SafetyModeDescription)
        Me.Controls.Add(Me.HoverDescription)
        Me.Controls.Add(Me.SafetyOptionsBox)
        Me.Controls.Add(Me.SafetyFunctionsBox)
        Me.Controls.Add(Me.SafetyModeDescLabel)
        Me.Controls.Add(Me.SafetyModeGroupBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DeviceModeGroupBox)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Safety_Mode_Page"
        Me.DeviceModeGroupBox.ResumeLayout(False)
        Me.DeviceModeGroupBox.PerformLayout()
        Me.SafetyModeGroupBox.ResumeLayout(False)
        Me.SafetyModeGroupBox.PerformLayout()
        Me.SafetyFunctionsBox.ResumeLayout(False)
        Me.SafetyFunctionsBox.PerformLayout()
        Me.SafetyOptionsBox.ResumeLayout(False)
        Me.SafetyOptionsBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SafetyModeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SafetyModeLabel As System.Windows.Forms.Label
    Friend WithEvents SafetyModeDescLabel As System.Windows.Forms.Label
    Friend WithEvents RadioSelect_LastDevice As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSelect_MiddleDevice As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSelect_FirstDevice As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSelect_SingleDevice As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSelect_DisableDevice As System.Windows.Forms.RadioButton
    Friend WithEvents SafetyFunctionsBox As System.Windows.Forms.GroupBox
    Friend WithEvents StopType_SLS As System.Windows.Forms.RadioButton
    Friend WithEvents StopType_SafeStop As System.Windows.Forms.RadioButton
    Friend WithEvents SafetyOptionsBox As System.Windows.Forms.GroupBox
    Friend WithEvents Safety_ESM As System.Windows.Forms.CheckBox
    Friend WithEvents Safety_DM As System.Windows.Forms.CheckBox
    Friend WithEvents Safety_StatusOnly As System.Windows.Forms.CheckBox
    Friend WithEvents HoverDescription As System.Windows.Forms.Label
    Friend WithEvents SafetyModeDescription As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DeviceModeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
