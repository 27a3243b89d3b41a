<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SafeSpeedMonitor_Safe_Limit_Speed_Page
    Inherits SylaTec.WizardPage

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Safe_Limit_Speed_Page))
        Me.Label1 = New System.Windows.Forms.Label
        Me.PageTabs = New System.Windows.Forms.TabControl
        Me.DisabledTabControl = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.EnabledTabControl = New System.Windows.Forms.TabPage
        Me.PulseGroupBox = New System.Windows.Forms.GroupBox
        Me.PulseTestOff = New System.Windows.Forms.RadioButton
        Me.PulseTestOn = New System.Windows.Forms.RadioButton
        Me.safelimitspeedCustomGraph = New SylaTec.CustomGraph
        Me.SpeedHysteresisParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.SpeedHysteresisParameterTextBox = New SylaTec.ParameterTextBox
        Me.LimitSpeedInputParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.LimitSpeedInputParameterComboBox = New SylaTec.ParameterComboBox
        Me.SafeSpeedLimitParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.SafeSpeedLimitParameterTextBox = New SylaTec.ParameterTextBox
        Me.LimitSpeedMonDelayParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.LimitSpeedMonDelayParameterTextBox = New SylaTec.ParameterTextBox
        Me.PageTabs.SuspendLayout()
        Me.DisabledTabControl.SuspendLayout()
        Me.EnabledTabControl.SuspendLayout()
        Me.PulseGroupBox.SuspendLayout()
        Me.SpeedHysteresisParameterDescUnits.SuspendLayout()
        Me.LimitSpeedInputParameterDescUnits.SuspendLayout()
        Me.SafeSpeedLimitParameterDescUnits.SuspendLayout()
        Me.LimitSpeedMonDelayParameterDescUnits.SuspendLayout()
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
        Me.EnabledTabControl.Controls.Add(Me.PulseGroupBox)
        Me.EnabledTabControl.Controls.Add(Me.safelimitspeedCustomGraph)
        Me.EnabledTabControl.Controls.Add(Me.SpeedHysteresisParameterDescUnits)
        Me.EnabledTabControl.Controls.Add(Me.LimitSpeedInputParameterDescUnits)
        Me.EnabledTabControl.Controls.Add(Me.SafeSpeedLimitParameterDescUnits)
        Me.EnabledTabControl.Controls.Add(Me.LimitSpeedMonDelayParameterDescUnits)
        Me.EnabledTabControl.Font = Nothing
        Me.EnabledTabControl.Name = "EnabledTabControl"
        Me.EnabledTabControl.UseVisualStyleBackColor = True
        '
        'PulseGroupBox
        '
        Me.PulseGroupBox.AccessibleDescription = Nothing
        Me.PulseGroupBox.AccessibleName = Nothing
        resources.ApplyResources(Me.PulseGroupBox, "PulseGroupBox")
        Me.PulseGroupBox.BackgroundImage = Nothing
        Me.PulseGroupBox.Controls.Add(Me.PulseTestOff)
        Me.PulseGroupBox.Controls.Add(Me.PulseTestOn)
        Me.PulseGroupBox.Font = Nothing
        Me.PulseGroupBox.Name = "PulseGroupBox"
        Me.PulseGroupBox.TabStop = False
        '
        'PulseTestOff
        '
        Me.PulseTestOff.AccessibleDescription = Nothing
        Me.PulseTestOff.AccessibleName = Nothing
        resources.ApplyResources(Me.PulseTestOff, "PulseTestOff")
        Me.PulseTestOff.BackgroundImage = Nothing
        Me.PulseTestOff.Font = Nothing
        Me.PulseTestOff.Name = "PulseTestOff"
        Me.PulseTestOff.TabStop = True
        Me.PulseTestOff.UseVisualStyleBackColor = True
        '
        'PulseTestOn
        '
        Me.PulseTestOn.AccessibleDescription = Nothing
        Me.PulseTestOn.AccessibleName = Nothing
        resources.ApplyResources(Me.PulseTestOn, "PulseTestOn")
        Me.PulseTestOn.BackgroundImage = Nothing
        Me.PulseTestOn.Font = Nothing
        Me.PulseTestOn.Name = "PulseTestOn"
        Me.PulseTestOn.TabStop = True
        Me.PulseTestOn.UseVisualStyleBackColor = True
        '
        'safelimitspeedCustomGraph
        '
        Me.safelimitspeedCustomGraph.AccessibleDescription = Nothing
        Me.safelimitspeedCustomGraph.AccessibleName = Nothing
        resources.ApplyResources(Me.safelimitspeedCustomGraph, "safelimitspeedCustomGraph")
        Me.safelimitspeedCustomGraph.BackgroundImage = Nothing
        Me.safelimitspeedCustomGraph.Font = Nothing
        Me.safelimitspeedCustomGraph.Name = "safelimitspeedCustomGraph"
        Me.safelimitspeedCustomGraph.ShowAxisNumbers = True
        Me.safelimitspeedCustomGraph.ShowGraph = True
        Me.safelimitspeedCustomGraph.XAxisColor = System.Drawing.Color.Black
        Me.safelimitspeedCustomGraph.XAxisRangeToZero = 0
        Me.safelimitspeedCustomGraph.XAxisRangeZeroTo = 40
        Me.safelimitspeedCustomGraph.YAxisColor = System.Drawing.Color.Black
        Me.safelimitspeedCustomGraph.YAxisRangeToZero = 0
        Me.safelimitspeedCustomGraph.YAxisRangeZeroTo = 20
        '
        'SpeedHysteresisParameterDescUnits
        '
        Me.SpeedHysteresisParameterDescUnits.AccessibleDescription = Nothing
        Me.SpeedHysteresisParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.SpeedHysteresisParameterDescUnits, "SpeedHysteresisParameterDescUnits")
        Me.SpeedHysteresisParameterDescUnits.BackgroundImage = Nothing
        Me.SpeedHysteresisParameterDescUnits.Controls.Add(Me.SpeedHysteresisParameterTextBox)
        Me.SpeedHysteresisParameterDescUnits.Font = Nothing
        Me.SpeedHysteresisParameterDescUnits.Name = "SpeedHysteresisParameterDescUnits"
        Me.SpeedHysteresisParameterDescUnits.Units = Nothing
        '
        'SpeedHysteresisParameterTextBox
        '
        Me.SpeedHysteresisParameterTextBox.AccessibleDescription = Nothing
        Me.SpeedHysteresisParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SpeedHysteresisParameterTextBox, "SpeedHysteresisParameterTextBox")
        Me.SpeedHysteresisParameterTextBox.BackgroundImage = Nothing
        Me.SpeedHysteresisParameterTextBox.Font = Nothing
        Me.SpeedHysteresisParameterTextBox.KeepFocusWhenInvalid = False
        Me.SpeedHysteresisParameterTextBox.Name = "SpeedHysteresisParameterTextBox"
        Me.SpeedHysteresisParameterTextBox.OverrideParameterBounds = False
        Me.SpeedHysteresisParameterTextBox.ParameterID = New ParameterID(0, 56, ParameterType.RealParameter)
        Me.SpeedHysteresisParameterTextBox.ParameterNumber = 56
        Me.SpeedHysteresisParameterTextBox.PortNumber = 0
        Me.SpeedHysteresisParameterTextBox.UserEngMaxValue = "0"
        Me.SpeedHysteresisParameterTextBox.UserEngMinValue = "0"
        Me.SpeedHysteresisParameterTextBox.UserInternalMaxValue = 0
        Me.SpeedHysteresisParameterTextBox.UserInternalMinValue = 0
        '
        'LimitSpeedInputParameterDescUnits
        '
        Me.LimitSpeedInputParameterDescUnits.AccessibleDescription = Nothing
        Me.LimitSpeedInputParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.LimitSpeedInputParameterDescUnits, "LimitSpeedInputParameterDescUnits")
        Me.LimitSpeedInputParameterDescUnits.BackgroundImage = Nothing
        Me.LimitSpeedInputParameterDescUnits.Controls.Add(Me.LimitSpeedInputParameterComboBox)
        Me.LimitSpeedInputParameterDescUnits.Font = Nothing
        Me.LimitSpeedInputParameterDescUnits.Name = "LimitSpeedInputParameterDescUnits"
        Me.LimitSpeedInputParameterDescUnits.Units = Nothing
        '
        'LimitSpeedInputParameterComboBox
        '
        Me.LimitSpeedInputParameterComboBox.AccessibleDescription = Nothing
        Me.LimitSpeedInputParameterComboBox.AccessibleName = Nothing
        Me.LimitSpeedInputParameterComboBox.AllowReserved = False
        resources.ApplyResources(Me.LimitSpeedInputParameterComboBox, "LimitSpeedInputParameterComboBox")
        Me.LimitSpeedInputParameterComboBox.BackgroundImage = Nothing
        Me.LimitSpeedInputParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LimitSpeedInputParameterComboBox.Font = Nothing
        Me.LimitSpeedInputParameterComboBox.FormattingEnabled = True
        Me.LimitSpeedInputParameterComboBox.HideReserved = True
        Me.LimitSpeedInputParameterComboBox.KeepFocusWhenInvalid = False
        Me.LimitSpeedInputParameterComboBox.Name = "LimitSpeedInputParameterComboBox"
        Me.LimitSpeedInputParameterComboBox.ParameterID = New ParameterID(0, 52, ParameterType.RealParameter)
        Me.LimitSpeedInputParameterComboBox.ParameterNumber = 52
        Me.LimitSpeedInputParameterComboBox.PortNumber = 0
        Me.LimitSpeedInputParameterComboBox.SelectedEnum = -1
        '
        'SafeSpeedLimitParameterDescUnits
        '
        Me.SafeSpeedLimitParameterDescUnits.AccessibleDescription = Nothing
        Me.SafeSpeedLimitParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeSpeedLimitParameterDescUnits, "SafeSpeedLimitParameterDescUnits")
        Me.SafeSpeedLimitParameterDescUnits.BackgroundImage = Nothing
        Me.SafeSpeedLimitParameterDescUnits.Controls.Add(Me.SafeSpeedLimitParameterTextBox)
        Me.SafeSpeedLimitParameterDescUnits.Font = Nothing
        Me.SafeSpeedLimitParameterDescUnits.Name = "SafeSpeedLimitParameterDescUnits"
        Me.SafeSpeedLimitParameterDescUnits.Units = Nothing
        '
        'SafeSpeedLimitParameterTextBox
        '
        Me.SafeSpeedLimitParameterTextBox.AccessibleDescription = Nothing
        Me.SafeSpeedLimitParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeSpeedLimitParameterTextBox, "SafeSpeedLimitParameterTextBox")
        Me.SafeSpeedLimitParameterTextBox.BackgroundImage = Nothing
        Me.SafeSpeedLimitParameterTextBox.Font = Nothing
        Me.SafeSpeedLimitParameterTextBox.KeepFocusWhenInvalid = False
        Me.SafeSpeedLimitParameterTextBox.Name = "SafeSpeedLimitParameterTextBox"
        Me.SafeSpeedLimitParameterTextBox.OverrideParameterBounds = False
        Me.SafeSpeedLimitParameterTextBox.ParameterID = New ParameterID(0, 55, ParameterType.RealParameter)
        Me.SafeSpeedLimitParameterTextBox.ParameterNumber = 55
        Me.SafeSpeedLimitParameterTextBox.PortNumber = 0
        Me.SafeSpeedLimitParameterTextBox.UserEngMaxValue = "0"
        Me.SafeSpeedLimitParameterTextBox.UserEngMinValue = "0"
        Me.SafeSpeedLimitParameterTextBox.UserInternalMaxValue = 0
        Me.SafeSpeedLimitParameterTextBox.UserInternalMinValue = 0
        '
        'LimitSpeedMonDelayParameterDescUnits
        '
        Me.LimitSpeedMonDelayParameterDescUnits.AccessibleDescription = Nothing
        Me.LimitSpeedMonDelayParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.LimitSpeedMonDelayParameterDescUnits, "LimitSpeedMonDelayParameterDescUnits")
        Me.LimitSpeedMonDelayParameterDescUnits.BackgroundImage = Nothing
        Me.LimitSpeedMonDelayParameterDescUnits.Controls.Add(Me.LimitSpeedMonDelayParameterTextBox)
        Me.LimitSpeedMonDelayParameterDescUnits.Font = Nothing
        Me.LimitSpeedMonDelayParameterDescUnits.Name = "LimitSpeedMonDelayParameterDescUnits"
        Me.LimitSpeedMonDelayParameterDescUnits.Units = Nothing
        '
        'LimitSpeedMonDelayParameterTextBox
        '
        Me.LimitSpeedMonDelayParameterTextBox.AccessibleDescription = Nothing
        Me.LimitSpeedMonDelayParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.LimitSpeedMonDelayParameterTextBox, "LimitSpeedMonDelayParameterTextBox")
        Me.LimitSpeedMonDelayParameterTextBox.BackgroundImage = Nothing
        Me.LimitSpeedMonDelayParameterTextBox.Font = Nothing
        Me.LimitSpeedMonDelayParameterTextBox.KeepFocusWhenInvalid = False
        Me.LimitSpeedMonDelayParameterTextBox.Name = "LimitSpeedMonDelayParameterTextBox"
        Me.LimitSpeedMonDelayParameterTextBox.OverrideParameterBounds = False
        Me.LimitSpeedMonDelayParameterTextBox.ParameterID = New ParameterID(0, 53, ParameterType.RealParameter)
        Me.LimitSpeedMonDelayParameterTextBox.ParameterNumber = 53
        Me.LimitSpeedMonDelayParameterTextBox.PortNumber = 0
        Me.LimitSpeedMonDelayParameterTextBox.UserEngMaxValue = "0"
        Me.LimitSpeedMonDelayParameterTextBox.UserEngMinValue = "0"
        Me.LimitSpeedMonDelayParameterTextBox.UserInternalMaxValue = 0
        Me.LimitSpeedMonDelayParameterTextBox.UserInternalMinValue = 0
        '
        'SafeSpeedMonitor_Safe_Limit_Speed_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.PageTabs)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Safe_Limit_Speed_Page"
        Me.PageTabs.ResumeLayout(False)
        Me.DisabledTabControl.ResumeLayout(False)
        Me.DisabledTabControl.PerformLayout()
        Me.EnabledTabControl.ResumeLayout(False)
        Me.PulseGroupBox.ResumeLayout(False)
        Me.PulseGroupBox.PerformLayout()
        Me.SpeedHysteresisParameterDescUnits.ResumeLayout(False)
        Me.SpeedHysteresisParameterDescUnits.PerformLayout()
        Me.LimitSpeedInputParameterDescUnits.ResumeLayout(False)
        Me.SafeSpeedLimitParameterDescUnits.ResumeLayout(False)
        Me.SafeSpeedLimitParameterDescUnits.PerformLayout()
        Me.LimitSpeedMonDelayParameterDescUnits.ResumeLayout(False)
        Me.LimitSpeedMonDelayParameterDescUnits.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents safelimitspeedCustomGraph As SylaTec.CustomGraph
    Friend WithEvents PulseGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PulseTestOff As System.Windows.Forms.RadioButton
    Friend WithEvents PulseTestOn As System.Windows.Forms.RadioButton
    Private components As System.ComponentModel.IContainer
    Friend WithEvents PageTabs As System.Windows.Forms.TabControl
    Friend WithEvents DisabledTabControl As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EnabledTabControl As System.Windows.Forms.TabPage
    Friend WithEvents SpeedHysteresisParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents SpeedHysteresisParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents LimitSpeedInputParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents LimitSpeedInputParameterComboBox As SylaTec.ParameterComboBox
    Friend WithEvents SafeSpeedLimitParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents SafeSpeedLimitParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents LimitSpeedMonDelayParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents LimitSpeedMonDelayParameterTextBox As SylaTec.ParameterTextBox

    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
