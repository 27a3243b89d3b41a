Partial Class SafeSpeedMonitor_Feedback_Discrepancy_Page

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PageTabs As System.Windows.Forms.TabControl
    Friend WithEvents DisabledTabControl As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EnabledTabControl As System.Windows.Forms.TabPage
    Friend WithEvents FeedbackSpeedRatioParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents FeedbackSpeedRatioParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents SpeedToleranceParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents SpeedToleranceParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents PositionToleranceParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents PositionToleranceParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Feedback_Discrepancy_Page))
        Me.Label1 = New System.Windows.Forms.Label
        Me.PageTabs = New System.Windows.Forms.TabControl
        Me.DisabledTabControl = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.EnabledTabControl = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.SpeedToleranceParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.SpeedToleranceParameterTextBox = New SylaTec.ParameterTextBox
        Me.PositionToleranceParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.PositionToleranceParameterTextBox = New SylaTec.ParameterTextBox
        Me.FeedbackSpeedRatioParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.FeedbackSpeedRatioParameterTextBox = New SylaTec.ParameterTextBox
        Me.PageTabs.SuspendLayout()
        Me.DisabledTabControl.SuspendLayout()
        Me.EnabledTabControl.SuspendLayout()
        Me.SpeedToleranceParameterDescUnits.SuspendLayout()
        Me.PositionToleranceParameterDescUnits.SuspendLayout()
        Me.FeedbackSpeedRatioParameterDescUnits.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        Me.EnabledTabControl.Controls.Add(Me.Label3)
        Me.EnabledTabControl.Controls.Add(Me.SpeedToleranceParameterDescUnits)
        Me.EnabledTabControl.Controls.Add(Me.PositionToleranceParameterDescUnits)
        Me.EnabledTabControl.Controls.Add(Me.FeedbackSpeedRatioParameterDescUnits)
        Me.EnabledTabControl.Font = Nothing
        Me.EnabledTabControl.Name = "EnabledTabControl"
        Me.EnabledTabControl.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'SpeedToleranceParameterDescUnits
        '
        Me.SpeedToleranceParameterDescUnits.AccessibleDescription = Nothing
        Me.SpeedToleranceParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.SpeedToleranceParameterDescUnits, "SpeedToleranceParameterDescUnits")
        Me.SpeedToleranceParameterDescUnits.BackgroundImage = Nothing
        Me.SpeedToleranceParameterDescUnits.Controls.Add(Me.SpeedToleranceParameterTextBox)
        Me.SpeedToleranceParameterDescUnits.Font = Nothing
        Me.SpeedToleranceParameterDescUnits.Name = "SpeedToleranceParameterDescUnits"
        Me.SpeedToleranceParameterDescUnits.Units = Nothing
        '
        'SpeedToleranceParameterTextBox
        '
        Me.SpeedToleranceParameterTextBox.AccessibleDescription = Nothing
        Me.SpeedToleranceParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SpeedToleranceParameterTextBox, "SpeedToleranceParameterTextBox")
        Me.SpeedToleranceParameterTextBox.BackgroundImage = Nothing
        Me.SpeedToleranceParameterTextBox.Font = Nothing
        Me.SpeedToleranceParameterTextBox.KeepFocusWhenInvalid = False
        Me.SpeedToleranceParameterTextBox.Name = "SpeedToleranceParameterTextBox"
        Me.SpeedToleranceParameterTextBox.OverrideParameterBounds = False
        Me.SpeedToleranceParameterTextBox.ParameterID = New ParameterID(0, 40, CType(1I, ParameterType))
        Me.SpeedToleranceParameterTextBox.ParameterNumber = 40
        Me.SpeedToleranceParameterTextBox.PortNumber = 0
        Me.SpeedToleranceParameterTextBox.UserEngMaxValue = "0"
        Me.SpeedToleranceParameterTextBox.UserEngMinValue = "0"
        Me.SpeedToleranceParameterTextBox.UserInternalMaxValue = 0
        Me.SpeedToleranceParameterTextBox.UserInternalMinValue = 0
        '
        'PositionToleranceParameterDescUnits
        '
        Me.PositionToleranceParameterDescUnits.AccessibleDescription = Nothing
        Me.PositionToleranceParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.PositionToleranceParameterDescUnits, "PositionToleranceParameterDescUnits")
        Me.PositionToleranceParameterDescUnits.BackgroundImage = Nothing
        Me.PositionToleranceParameterDescUnits.Controls.Add(Me.PositionToleranceParameterTextBox)
        Me.PositionToleranceParameterDescUnits.Font = Nothing
        Me.PositionToleranceParameterDescUnits.Name = "PositionToleranceParameterDescUnits"
        Me.PositionToleranceParameterDescUnits.Units = Nothing
        '
        'PositionToleranceParameterTextBox
        '
        Me.PositionToleranceParameterTextBox.AccessibleDescription = Nothing
        Me.PositionToleranceParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.PositionToleranceParameterTextBox, "PositionToleranceParameterTextBox")
        Me.PositionToleranceParameterTextBox.BackgroundImage = Nothing
        Me.PositionToleranceParameterTextBox.Font = Nothing
        Me.PositionToleranceParameterTextBox.KeepFocusWhenInvalid = False
        Me.PositionToleranceParameterTextBox.Name = "PositionToleranceParameterTextBox"
        Me.PositionToleranceParameterTextBox.OverrideParameterBounds = False
        Me.PositionToleranceParameterTextBox.ParameterID = New ParameterID(0, 41, CType(1I, ParameterType))
        Me.PositionToleranceParameterTextBox.ParameterNumber = 41
        Me.PositionToleranceParameterTextBox.PortNumber = 0
        Me.PositionToleranceParameterTextBox.UserEngMaxValue = "0"
        Me.PositionToleranceParameterTextBox.UserEngMinValue = "0"
        Me.PositionToleranceParameterTextBox.UserInternalMaxValue = 0
        Me.PositionToleranceParameterTextBox.UserInternalMinValue = 0
        '
        'FeedbackSpeedRatioParameterDescUnits
        '
        Me.FeedbackSpeedRatioParameterDescUnits.AccessibleDescription = Nothing
        Me.FeedbackSpeedRatioParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackSpeedRatioParameterDescUnits, "FeedbackSpeedRatioParameterDescUnits")
        Me.FeedbackSpeedRatioParameterDescUnits.BackgroundImage = Nothing
        Me.FeedbackSpeedRatioParameterDescUnits.Controls.Add(Me.FeedbackSpeedRatioParameterTextBox)
        Me.FeedbackSpeedRatioParameterDescUnits.Font = Nothing
        Me.FeedbackSpeedRatioParameterDescUnits.Name = "FeedbackSpeedRatioParameterDescUnits"
        Me.FeedbackSpeedRatioParameterDescUnits.Units = Nothing
        '
        'FeedbackSpeedRatioParameterTextBox
        '
        Me.FeedbackSpeedRatioParameterTextBox.AccessibleDescription = Nothing
        Me.FeedbackSpeedRatioParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.FeedbackSpeedRatioParameterTextBox, "FeedbackSpeedRatioParameterTextBox")
        Me.FeedbackSpeedRatioParameterTextBox.BackgroundImage = Nothing
        Me.FeedbackSpeedRatioParameterTextBox.Font = Nothing
        Me.FeedbackSpeedRatioParameterTextBox.KeepFocusWhenInvalid = False
        Me.FeedbackSpeedRatioParameterTextBox.Name = "FeedbackSpeedRatioParameterTextBox"
        Me.FeedbackSpeedRatioParameterTextBox.OverrideParameterBounds = False
        Me.FeedbackSpeedRatioParameterTextBox.ParameterID = New ParameterID(0, 39, CType(1I, ParameterType))
        Me.FeedbackSpeedRatioParameterTextBox.ParameterNumber = 39
        Me.FeedbackSpeedRatioParameterTextBox.PortNumber = 0
        Me.FeedbackSpeedRatioParameterTextBox.UserEngMaxValue = "0"
        Me.FeedbackSpeedRatioParameterTextBox.UserEngMinValue = "0"
        Me.FeedbackSpeedRatioParameterTextBox.UserInternalMaxValue = 0
        Me.FeedbackSpeedRatioParameterTextBox.UserInternalMinValue = 0
        '
        'SafeSpeedMonitor_Feedback_Discrepancy_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.PageTabs)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Feedback_Discrepancy_Page"
        Me.PageTabs.ResumeLayout(False)
        Me.DisabledTabControl.ResumeLayout(False)
        Me.DisabledTabControl.PerformLayout()
        Me.EnabledTabControl.ResumeLayout(False)
        Me.SpeedToleranceParameterDescUnits.ResumeLayout(False)
        Me.SpeedToleranceParameterDescUnits.PerformLayout()
        Me.PositionToleranceParameterDescUnits.ResumeLayout(False)
        Me.PositionToleranceParameterDescUnits.PerformLayout()
        Me.FeedbackSpeedRatioParameterDescUnits.ResumeLayout(False)
        Me.FeedbackSpeedRatioParameterDescUnits.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
