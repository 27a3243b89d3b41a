Partial Public Class SafeSpeedMonitor_Safe_Stop_Page
    Inherits SylaTec.WizardPage

    Friend WithEvents safestopCustomGraph As SylaTec.CustomGraph
    Friend WithEvents PulseGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PulseTestOff As System.Windows.Forms.RadioButton
    Friend WithEvents PulseTestOn As System.Windows.Forms.RadioButton
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents SafeStopTypeParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents SafeStopTypeParameterComboBox As SylaTec.ParameterComboBox
    Friend WithEvents SafeStopInputParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents SafeStopInputParameterComboBox As SylaTec.ParameterComboBox
    Friend WithEvents StandstillPositionParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents StandstillPositionParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents StandstillSpeedParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents StandstillSpeedParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents StopDecelToleranceParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents StopDecelToleranceParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents DecelReferenceSpeedParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents DecelReferenceSpeedParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents MaxStopTimeParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents MaxStopTimeParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents StopMonitoringDelayParameterDescUnits As SylaTec.ParameterDescUnits
    Friend WithEvents StopMonitoringDelayParameterTextBox As SylaTec.ParameterTextBox
    Friend WithEvents titleLabel As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Safe_Stop_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.SafeStopTypeParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.SafeStopTypeParameterComboBox = New SylaTec.ParameterComboBox
        Me.SafeStopInputParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.SafeStopInputParameterComboBox = New SylaTec.ParameterComboBox
        Me.StandstillPositionParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.StandstillPositionParameterTextBox = New SylaTec.ParameterTextBox
        Me.StandstillSpeedParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.StandstillSpeedParameterTextBox = New SylaTec.ParameterTextBox
        Me.StopDecelToleranceParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.StopDecelToleranceParameterTextBox = New SylaTec.ParameterTextBox
        Me.DecelReferenceSpeedParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.DecelReferenceSpeedParameterTextBox = New SylaTec.ParameterTextBox
        Me.MaxStopTimeParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.MaxStopTimeParameterTextBox = New SylaTec.ParameterTextBox
        Me.StopMonitoringDelayParameterDescUnits = New SylaTec.ParameterDescUnits
        Me.StopMonitoringDelayParameterTextBox = New SylaTec.ParameterTextBox
        Me.safestopCustomGraph = New SylaTec.CustomGraph
        Me.PulseGroupBox = New System.Windows.Forms.GroupBox
        Me.PulseTestOff = New System.Windows.Forms.RadioButton
        Me.PulseTestOn = New System.Windows.Forms.RadioButton
        Me.SafeStopTypeParameterDescUnits.SuspendLayout()
        Me.SafeStopInputParameterDescUnits.SuspendLayout()
        Me.StandstillPositionParameterDescUnits.SuspendLayout()
        Me.StandstillSpeedParameterDescUnits.SuspendLayout()
        Me.StopDecelToleranceParameterDescUnits.SuspendLayout()
        Me.DecelReferenceSpeedParameterDescUnits.SuspendLayout()
        Me.MaxStopTimeParameterDescUnits.SuspendLayout()
        Me.StopMonitoringDelayParameterDescUnits.SuspendLayout()
        Me.PulseGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        Me.titleLabel.AccessibleDescription = Nothing
        Me.titleLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'SafeStopTypeParameterDescUnits
        '
        Me.SafeStopTypeParameterDescUnits.AccessibleDescription = Nothing
        Me.SafeStopTypeParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeStopTypeParameterDescUnits, "SafeStopTypeParameterDescUnits")
        Me.SafeStopTypeParameterDescUnits.BackgroundImage = Nothing
        Me.SafeStopTypeParameterDescUnits.Controls.Add(Me.SafeStopTypeParameterComboBox)
        Me.SafeStopTypeParameterDescUnits.Font = Nothing
        Me.SafeStopTypeParameterDescUnits.Name = "SafeStopTypeParameterDescUnits"
        Me.SafeStopTypeParameterDescUnits.Units = Nothing
        '
        'SafeStopTypeParameterComboBox
        '
        Me.SafeStopTypeParameterComboBox.AccessibleDescription = Nothing
        Me.SafeStopTypeParameterComboBox.AccessibleName = Nothing
        Me.SafeStopTypeParameterComboBox.AllowReserved = False
        resources.ApplyResources(Me.SafeStopTypeParameterComboBox, "SafeStopTypeParameterComboBox")
        Me.SafeStopTypeParameterComboBox.BackgroundImage = Nothing
        Me.SafeStopTypeParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SafeStopTypeParameterComboBox.Font = Nothing
        Me.SafeStopTypeParameterComboBox.FormattingEnabled = True
        Me.SafeStopTypeParameterComboBox.HideReserved = True
        Me.SafeStopTypeParameterComboBox.KeepFocusWhenInvalid = False
        Me.SafeStopTypeParameterComboBox.Name = "SafeStopTypeParameterComboBox"
        Me.SafeStopTypeParameterComboBox.ParameterID = New ZenmeTro.ParameterID(0, 45, ParameterType.RealParameter)
        Me.SafeStopTypeParameterComboBox.ParameterNumber = 45
        Me.SafeStopTypeParameterComboBox.PortNumber = 0
        Me.SafeStopTypeParameterComboBox.SelectedEnum = -1
        '
        'SafeStopInputParameterDescUnits
        '
        Me.SafeStopInputParameterDescUnits.AccessibleDescription = Nothing
        Me.SafeStopInputParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.SafeStopInputParameterDescUnits, "SafeStopInputParameterDescUnits")
        Me.SafeStopInputParameterDescUnits.BackgroundImage = Nothing
        Me.SafeStopInputParameterDescUnits.Controls.Add(Me.SafeStopInputParameterComboBox)
        Me.SafeStopInputParameterDescUnits.Font = Nothing
        Me.SafeStopInputParameterDescUnits.Name = "SafeStopInputParameterDescUnits"
        Me.SafeStopInputParameterDescUnits.Units = Nothing
        '
        'SafeStopInputParameterComboBox
        '
        Me.SafeStopInputParameterComboBox.AccessibleDescription = Nothing
        Me.SafeStopInputParameterComboBox.AccessibleName = Nothing
        Me.SafeStopInputParameterComboBox.AllowReserved = False
        resources.ApplyResources(Me.SafeStopInputParameterComboBox, "SafeStopInputParameterComboBox")
        Me.SafeStopInputParameterComboBox.BackgroundImage = Nothing
        Me.SafeStopInputParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SafeStopInputParameterComboBox.Font = Nothing
        Me.SafeStopInputParameterComboBox.FormattingEnabled = True
        Me.SafeStopInputParameterComboBox.HideReserved = True
        Me.SafeStopInputParameterComboBox.KeepFocusWhenInvalid = False
        Me.SafeStopInputParameterComboBox.Name = "SafeStopInputParameterComboBox"
        Me.SafeStopInputParameterComboBox.ParameterID = New ZenmeTro.ParameterID(0, 44, ParameterType.RealParameter)
        Me.SafeStopInputParameterComboBox.ParameterNumber = 44
        Me.SafeStopInputParameterComboBox.PortNumber = 0
        Me.SafeStopInputParameterComboBox.SelectedEnum = -1
        '
        'StandstillPositionParameterDescUnits
        '
        Me.StandstillPositionParameterDescUnits.AccessibleDescription = Nothing
        Me.StandstillPositionParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.StandstillPositionParameterDescUnits, "StandstillPositionParameterDescUnits")
        Me.StandstillPositionParameterDescUnits.BackgroundImage = Nothing
        Me.StandstillPositionParameterDescUnits.Controls.Add(Me.StandstillPositionParameterTextBox)
        Me.StandstillPositionParameterDescUnits.Font = Nothing
        Me.StandstillPositionParameterDescUnits.Name = "StandstillPositionParameterDescUnits"
        Me.StandstillPositionParameterDescUnits.Units = Nothing
        '
        'StandstillPositionParameterTextBox
        '
        Me.StandstillPositionParameterTextBox.AccessibleDescription = Nothing
        Me.StandstillPositionParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.StandstillPositionParameterTextBox, "StandstillPositionParameterTextBox")
        Me.StandstillPositionParameterTextBox.BackgroundImage = Nothing
        Me.StandstillPositionParameterTextBox.Font = Nothing
        Me.StandstillPositionParameterTextBox.KeepFocusWhenInvalid = False
        Me.StandstillPositionParameterTextBox.Name = "StandstillPositionParameterTextBox"
        Me.StandstillPositionParameterTextBox.OverrideParameterBounds = False
        Me.StandstillPositionParameterTextBox.ParameterID = New ZenmeTro.ParameterID(0, 49, ParameterType.RealParameter)
        Me.StandstillPositionParameterTextBox.ParameterNumber = 49
        Me.StandstillPositionParameterTextBox.PortNumber = 0
        Me.StandstillPositionParameterTextBox.UserEngMaxValue = "0"
        Me.StandstillPositionParameterTextBox.UserEngMinValue = "0"
        Me.StandstillPositionParameterTextBox.UserInternalMaxValue = 0
        Me.StandstillPositionParameterTextBox.UserInternalMinValue = 0
        '
        'StandstillSpeedParameterDescUnits
        '
        Me.StandstillSpeedParameterDescUnits.AccessibleDescription = Nothing
        Me.StandstillSpeedParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.StandstillSpeedParameterDescUnits, "StandstillSpeedParameterDescUnits")
        Me.StandstillSpeedParameterDescUnits.BackgroundImage = Nothing
        Me.StandstillSpeedParameterDescUnits.Controls.Add(Me.StandstillSpeedParameterTextBox)
        Me.StandstillSpeedParameterDescUnits.Font = Nothing
        Me.StandstillSpeedParameterDescUnits.Name = "StandstillSpeedParameterDescUnits"
        Me.StandstillSpeedParameterDescUnits.Units = Nothing
        '
        'StandstillSpeedParameterTextBox
        '
        Me.StandstillSpeedParameterTextBox.AccessibleDescription = Nothing
        Me.StandstillSpeedParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.StandstillSpeedParameterTextBox, "StandstillSpeedParameterTextBox")
        Me.StandstillSpeedParameterTextBox.BackgroundImage = Nothing
        Me.StandstillSpeedParameterTextBox.Font = Nothing
        Me.StandstillSpeedParameterTextBox.KeepFocusWhenInvalid = False
        Me.StandstillSpeedParameterTextBox.Name = "StandstillSpeedParameterTextBox"
        Me.StandstillSpeedParameterTextBox.OverrideParameterBounds = False
        Me.StandstillSpeedParameterTextBox.ParameterID = New ZenmeTro.ParameterID(0, 48, ParameterType.RealParameter)
        Me.StandstillSpeedParameterTextBox.ParameterNumber = 48
        Me.StandstillSpeedParameterTextBox.PortNumber = 0
        Me.StandstillSpeedParameterTextBox.UserEngMaxValue = "0"
        Me.StandstillSpeedParameterTextBox.UserEngMinValue = "0"
        Me.StandstillSpeedParameterTextBox.UserInternalMaxValue = 0
        Me.StandstillSpeedParameterTextBox.UserInternalMinValue = 0
        '
        'StopDecelToleranceParameterDescUnits
        '
        Me.StopDecelToleranceParameterDescUnits.AccessibleDescription = Nothing
        Me.StopDecelToleranceParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.StopDecelToleranceParameterDescUnits, "StopDecelToleranceParameterDescUnits")
        Me.StopDecelToleranceParameterDescUnits.BackgroundImage = Nothing
        Me.StopDecelToleranceParameterDescUnits.Controls.Add(Me.StopDecelToleranceParameterTextBox)
        Me.StopDecelToleranceParameterDescUnits.Font = Nothing
        Me.StopDecelToleranceParameterDescUnits.Name = "StopDecelToleranceParameterDescUnits"
        Me.StopDecelToleranceParameterDescUnits.Units = Nothing
        '
        'StopDecelToleranceParameterTextBox
        '
        Me.StopDecelToleranceParameterTextBox.AccessibleDescription = Nothing
        Me.StopDecelToleranceParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.StopDecelToleranceParameterTextBox, "StopDecelToleranceParameterTextBox")
        Me.StopDecelToleranceParameterTextBox.BackgroundImage = Nothing
        Me.StopDecelToleranceParameterTextBox.Font = Nothing
        Me.StopDecelToleranceParameterTextBox.KeepFocusWhenInvalid = False
        Me.StopDecelToleranceParameterTextBox.Name = "StopDecelToleranceParameterTextBox"
        Me.StopDecelToleranceParameterTextBox.OverrideParameterBounds = False
        Me.StopDecelToleranceParameterTextBox.ParameterID = New ZenmeTro.ParameterID(0, 51, ParameterType.RealParameter)
        Me.StopDecelToleranceParameterTextBox.ParameterNumber = 51
        Me.StopDecelToleranceParameterTextBox.PortNumber = 0
        Me.StopDecelToleranceParameterTextBox.UserEngMaxValue = "0"
        Me.StopDecelToleranceParameterTextBox.UserEngMinValue = "0"
        Me.StopDecelToleranceParameterTextBox.UserInternalMaxValue = 0
        Me.StopDecelToleranceParameterTextBox.UserInternalMinValue = 0
        '
        'DecelReferenceSpeedParameterDescUnits
        '
        Me.DecelReferenceSpeedParameterDescUnits.AccessibleDescription = Nothing
        Me.DecelReferenceSpeedParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.DecelReferenceSpeedParameterDescUnits, "DecelReferenceSpeedParameterDescUnits")
        Me.DecelReferenceSpeedParameterDescUnits.BackgroundImage = Nothing
        Me.DecelReferenceSpeedParameterDescUnits.Controls.Add(Me.DecelReferenceSpeedParameterTextBox)
        Me.DecelReferenceSpeedParameterDescUnits.Font = Nothing
        Me.DecelReferenceSpeedParameterDescUnits.Name = "DecelReferenceSpeedParameterDescUnits"
        Me.DecelReferenceSpeedParameterDescUnits.Units = Nothing
        '
        'DecelReferenceSpeedParameterTextBox
        '
        Me.DecelReferenceSpeedParameterTextBox.AccessibleDescription = Nothing
        Me.DecelReferenceSpeedParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.DecelReferenceSpeedParameterTextBox, "DecelReferenceSpeedParameterTextBox")
        Me.DecelReferenceSpeedParameterTextBox.BackgroundImage = Nothing
        Me.DecelReferenceSpeedParameterTextBox.Font = Nothing
        Me.DecelReferenceSpeedParameterTextBox.KeepFocusWhenInvalid = False
        Me.DecelReferenceSpeedParameterTextBox.Name = "DecelReferenceSpeedParameterTextBox"
        Me.DecelReferenceSpeedParameterTextBox.OverrideParameterBounds = False
        Me.DecelReferenceSpeedParameterTextBox.ParameterID = New ZenmeTro.ParameterID(0, 50, ParameterType.RealParameter)
        Me.DecelReferenceSpeedParameterTextBox.ParameterNumber = 50
        Me.DecelReferenceSpeedParameterTextBox.PortNumber = 0
        Me.DecelReferenceSpeedParameterTextBox.UserEngMaxValue = "0"
        Me.DecelReferenceSpeedParameterTextBox.UserEngMinValue = "0"
        Me.DecelReferenceSpeedParameterTextBox.UserInternalMaxValue = 0
        Me.DecelReferenceSpeedParameterTextBox.UserInternalMinValue = 0
        '
        'MaxStopTimeParameterDescUnits
        '
        Me.MaxStopTimeParameterDescUnits.AccessibleDescription = Nothing
        Me.MaxStopTimeParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxStopTimeParameterDescUnits, "MaxStopTimeParameterDescUnits")
        Me.MaxStopTimeParameterDescUnits.BackgroundImage = Nothing
        Me.MaxStopTimeParameterDescUnits.Controls.Add(Me.MaxStopTimeParameterTextBox)
        Me.MaxStopTimeParameterDescUnits.Font = Nothing
        Me.MaxStopTimeParameterDescUnits.Name = "MaxStopTimeParameterDescUnits"
        Me.MaxStopTimeParameterDescUnits.Units = Nothing
        '
        'MaxStopTimeParameterTextBox
        '
        Me.MaxStopTimeParameterTextBox.AccessibleDescription = Nothing
        Me.MaxStopTimeParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.MaxStopTimeParameterTextBox, "MaxStopTimeParameterTextBox")
        Me.MaxStopTimeParameterTextBox.BackgroundImage = Nothing
        Me.MaxStopTimeParameterTextBox.Font = Nothing
        Me.MaxStopTimeParameterTextBox.KeepFocusWhenInvalid = False
        Me.MaxStopTimeParameterTextBox.Name = "MaxStopTimeParameterTextBox"
        Me.MaxStopTimeParameterTextBox.OverrideParameterBounds = False
        Me.MaxStopTimeParameterTextBox.ParameterID = New ZenmeTro.ParameterID(0, 47, ParameterType.RealParameter)
        Me.MaxStopTimeParameterTextBox.ParameterNumber = 47
        Me.MaxStopTimeParameterTextBox.PortNumber = 0
        Me.MaxStopTimeParameterTextBox.UserEngMaxValue = "0"
        Me.MaxStopTimeParameterTextBox.UserEngMinValue = "0"
        Me.MaxStopTimeParameterTextBox.UserInternalMaxValue = 0
        Me.MaxStopTimeParameterTextBox.UserInternalMinValue = 0
        '
        'StopMonitoringDelayParameterDescUnits
        '
        Me.StopMonitoringDelayParameterDescUnits.AccessibleDescription = Nothing
        Me.StopMonitoringDelayParameterDescUnits.AccessibleName = Nothing
        resources.ApplyResources(Me.StopMonitoringDelayParameterDescUnits, "StopMonitoringDelayParameterDescUnits")
        Me.StopMonitoringDelayParameterDescUnits.BackgroundImage = Nothing
        Me.StopMonitoringDelayParameterDescUnits.Controls.Add(Me.StopMonitoringDelayParameterTextBox)
        Me.StopMonitoringDelayParameterDescUnits.Font = Nothing
        Me.StopMonitoringDelayParameterDescUnits.Name = "StopMonitoringDelayParameterDescUnits"
        Me.StopMonitoringDelayParameterDescUnits.Units = Nothing
        '
        'StopMonitoringDelayParameterTextBox
        '
        Me.StopMonitoringDelayParameterTextBox.AccessibleDescription = Nothing
        Me.StopMonitoringDelayParameterTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.StopMonitoringDelayParameterTextBox, "StopMonitoringDelayParameterTextBox")
        Me.StopMonitoringDelayParameterTextBox.BackgroundImage = Nothing
        Me.StopMonitoringDelayParameterTextBox.Font = Nothing
        Me.StopMonitoringDelayParameterTextBox.KeepFocusWhenInvalid = False
        Me.StopMonitoringDelayParameterTextBox.Name = "StopMonitoringDelayParameterTextBox"
        Me.StopMonitoringDelayParameterTextBox.OverrideParameterBounds = False
        Me.StopMonitoringDelayParameterTextBox.ParameterID = New ZenmeTro.ParameterID(0, 46, ParameterType.RealParameter)
        Me.StopMonitoringDelayParameterTextBox.ParameterNumber = 46
        Me.StopMonitoringDelayParameterTextBox.PortNumber = 0
        Me.StopMonitoringDelayParameterTextBox.UserEngMaxValue = "0"
        Me.StopMonitoringDelayParameterTextBox.UserEngMinValue = "0"
        Me.StopMonitoringDelayParameterTextBox.UserInternalMaxValue = 0
        Me.StopMonitoringDelayParameterTextBox.UserInternalMinValue = 0
        '
        'safestopCustomGraph
        '
        Me.safestopCustomGraph.AccessibleDescription = Nothing
        Me.safestopCustomGraph.AccessibleName = Nothing
        resources.ApplyResources(Me.safestopCustomGraph, "safestopCustomGraph")
        Me.safestopCustomGraph.BackgroundImage = Nothing
        Me.safestopCustomGraph.Font = Nothing
        Me.safestopCustomGraph.Name = "safestopCustomGraph"
        Me.safestopCustomGraph.ShowAxisNumbers = True
        Me.safestopCustomGraph.ShowGraph = True
        Me.safestopCustomGraph.XAxisColor = System.Drawing.Color.Black
        Me.safestopCustomGraph.XAxisRangeToZero = 0.0R
        Me.safestopCustomGraph.XAxisRangeZeroTo = 75.0R
        Me.safestopCustomGraph.YAxisColor = System.Drawing.Color.Black
        Me.safestopCustomGraph.YAxisRangeToZero = 0.0R
        Me.safestopCustomGraph.YAxisRangeZeroTo = 35.0R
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
        'SafeSpeedMonitor_Safe_Stop_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.PulseGroupBox)
        Me.Controls.Add(Me.safestopCustomGraph)
        Me.Controls.Add(Me.StandstillPositionParameterDescUnits)
        Me.Controls.Add(Me.StandstillSpeedParameterDescUnits)
        Me.Controls.Add(Me.StopDecelToleranceParameterDescUnits)
        Me.Controls.Add(Me.DecelReferenceSpeedParameterDescUnits)
        Me.Controls.Add(Me.MaxStopTimeParameterDescUnits)
        Me.Controls.Add(Me.StopMonitoringDelayParameterDescUnits)
        Me.Controls.Add(Me.SafeStopInputParameterDescUnits)
        Me.Controls.Add(Me.SafeStopTypeParameterDescUnits)
        Me.Controls.Add(Me.titleLabel)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Safe_Stop_Page"
        Me.SafeStopTypeParameterDescUnits.ResumeLayout(False)
        Me.SafeStopInputParameterDescUnits.ResumeLayout(False)
        Me.StandstillPositionParameterDescUnits.ResumeLayout(False)
        Me.StandstillPositionParameterDescUnits.PerformLayout()
        Me.StandstillSpeedParameterDescUnits.ResumeLayout(False)
        Me.StandstillSpeedParameterDescUnits.PerformLayout()
        Me.StopDecelToleranceParameterDescUnits.ResumeLayout(False)
        Me.StopDecelToleranceParameterDescUnits.PerformLayout()
        Me.DecelReferenceSpeedParameterDescUnits.ResumeLayout(False)
        Me.DecelReferenceSpeedParameterDescUnits.PerformLayout()
        Me.MaxStopTimeParameterDescUnits.ResumeLayout(False)
        Me.MaxStopTimeParameterDescUnits.PerformLayout()
        Me.StopMonitoringDelayParameterDescUnits.ResumeLayout(False)
        Me.StopMonitoringDelayParameterDescUnits.PerformLayout()
        Me.PulseGroupBox.ResumeLayout(False)
        Me.PulseGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
