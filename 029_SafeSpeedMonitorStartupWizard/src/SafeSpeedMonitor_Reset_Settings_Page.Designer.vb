Partial Class SafeSpeedMonitor_Reset_Settings_Page
    Inherits SylaTec.WizardPage

    'Overrides dispose so that components are disposed if necessary
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If

        ' Make sure that the base class dispose is called, if appropriate...
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Reset_Settings_Page))
        Me.Label1 = New System.Windows.Forms.Label
        Me.ResetTypeGroupBox = New System.Windows.Forms.GroupBox
        Me.ResetTypeRadioButton_ManualMonitored = New System.Windows.Forms.RadioButton
        Me.ResetTypeRadioButton_Manual = New System.Windows.Forms.RadioButton
        Me.ResetTypeRadioButton_Automatic = New System.Windows.Forms.RadioButton
        Me.PageTabs = New System.Windows.Forms.TabControl
        Me.DisabledTabControl = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.EnabledTabControl = New System.Windows.Forms.TabPage
        Me.ResetTypeGroupBox.SuspendLayout()
        Me.PageTabs.SuspendLayout()
        Me.DisabledTabControl.SuspendLayout()
        Me.EnabledTabControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ResetTypeGroupBox
        '
        Me.ResetTypeGroupBox.AccessibleDescription = Nothing
        Me.ResetTypeGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.ResetTypeGroupBox, "ResetTypeGroupBox")
        Me.ResetTypeGroupBox.BackgroundImage = Nothing
        Me.ResetTypeGroupBox.Controls.Add(Me.ResetTypeRadioButton_ManualMonitored)
        Me.ResetTypeGroupBox.Controls.Add(Me.ResetTypeRadioButton_Manual)
        Me.ResetTypeGroupBox.Controls.Add(Me.ResetTypeRadioButton_Automatic)
        Me.ResetTypeGroupBox.Font = Nothing
        Me.ResetTypeGroupBox.Name = "ResetTypeGroupBox"
        Me.ResetTypeGroupBox.TabStop = False
        '
        'ResetTypeRadioButton_ManualMonitored
        '
        Me.ResetTypeRadioButton_ManualMonitored.AccessibleDescription = Nothing
        Me.ResetTypeRadioButton_ManualMonitored.AccessibleName = Nothing
        resources.ApplyResources(Me.ResetTypeRadioButton_ManualMonitored, "ResetTypeRadioButton_ManualMonitored")
        Me.ResetTypeRadioButton_ManualMonitored.BackgroundImage = Nothing
        Me.ResetTypeRadioButton_ManualMonitored.Font = Nothing
        Me.ResetTypeRadioButton_ManualMonitored.Name = "ResetTypeRadioButton_ManualMonitored"
        Me.ResetTypeRadioButton_ManualMonitored.UseVisualStyleBackColor = True
        '
        'ResetTypeRadioButton_Manual
        '
        Me.ResetTypeRadioButton_Manual.AccessibleDescription = Nothing
        Me.ResetTypeRadioButton_Manual.AccessibleName = Nothing
        resources.ApplyResources(Me.ResetTypeRadioButton_Manual, "ResetTypeRadioButton_Manual")
        Me.ResetTypeRadioButton_Manual.BackgroundImage = Nothing
        Me.ResetTypeRadioButton_Manual.Font = Nothing
        Me.ResetTypeRadioButton_Manual.Name = "ResetTypeRadioButton_Manual"
        Me.ResetTypeRadioButton_Manual.UseVisualStyleBackColor = True
        '
        'ResetTypeRadioButton_Automatic
        '
        Me.ResetTypeRadioButton_Automatic.AccessibleDescription = Nothing
        Me.ResetTypeRadioButton_Automatic.AccessibleName = Nothing
        resources.ApplyResources(Me.ResetTypeRadioButton_Automatic, "ResetTypeRadioButton_Automatic")
        Me.ResetTypeRadioButton_Automatic.BackgroundImage = Nothing
        Me.ResetTypeRadioButton_Automatic.Checked = True
        Me.ResetTypeRadioButton_Automatic.Font = Nothing
        Me.ResetTypeRadioButton_Automatic.Name = "ResetTypeRadioButton_Automatic"
        Me.ResetTypeRadioButton_Automatic.TabStop = True
        Me.ResetTypeRadioButton_Automatic.UseVisualStyleBackColor = True
        '
        'PageTabs
        '
        Me.PageTabs.AccessibleDescription = Nothing
        Me.PageTabs.AccessibleName = Nothing
        resources.ApplyResources(Me.PageTabs, "PageTabs")
        Me.PageTabs.BackgroundImage = Nothing
        Me.PageTabs.Controls.Add(Me.DisabledTabControl)
        Me.PageTabs.Controls.Add(Me.EnabledTabControl)
        Me.PageTabs.Font = Nothing
        Me.PageTabs.Name = "PageTabs"
        Me.PageTabs.SelectedIndex = 0
        Me.PageTabs.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'DisabledTabControl
        '
        Me.DisabledTabControl.AccessibleDescription = Nothing
        Me.DisabledTabControl.AccessibleName = Nothing
        resources.ApplyResources(Me.DisabledTabControl, "DisabledTabControl")
        Me.DisabledTabControl.BackgroundImage = Nothing
        Me.DisabledTabControl.Controls.Add(Me.Label2)
        Me.DisabledTabControl.Font = Nothing
        Me.DisabledTabControl.Name = "DisabledTabControl"
        Me.DisabledTabControl.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'EnabledTabControl
        '
        Me.EnabledTabControl.AccessibleDescription = Nothing
        Me.EnabledTabControl.AccessibleName = Nothing
        resources.ApplyResources(Me.EnabledTabControl, "EnabledTabControl")
        Me.EnabledTabControl.BackgroundImage = Nothing
        Me.EnabledTabControl.Controls.Add(Me.ResetTypeGroupBox)
        Me.EnabledTabControl.Font = Nothing
        Me.EnabledTabControl.Name = "EnabledTabControl"
        Me.EnabledTabControl.UseVisualStyleBackColor = True
        '
        'SafeSpeedMonitor_Reset_Settings_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.PageTabs)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Reset_Settings_Page"
        Me.ResetTypeGroupBox.ResumeLayout(False)
        Me.ResetTypeGroupBox.PerformLayout()
        Me.PageTabs.ResumeLayout(False)
        Me.DisabledTabControl.ResumeLayout(False)
        Me.DisabledTabControl.PerformLayout()
        Me.EnabledTabControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ResetTypeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ResetTypeRadioButton_ManualMonitored As System.Windows.Forms.RadioButton
    Friend WithEvents ResetTypeRadioButton_Manual As System.Windows.Forms.RadioButton
    Friend WithEvents ResetTypeRadioButton_Automatic As System.Windows.Forms.RadioButton
    Friend WithEvents PageTabs As System.Windows.Forms.TabControl
    Friend WithEvents DisabledTabControl As System.Windows.Forms.TabPage
    Friend WithEvents EnabledTabControl As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
