''' <summary>
''' Wizard page for parameters 59 (lock monitoring enabled) and 60 (lock monitor input). The allowed
''' choices depend on parameters 21 (safety mode) and 20 (cascaded config), which this page only
''' reads.
''' </summary>
Public Class SafeSpeedMonitor_Lock_Monitoring_Page : Inherits SylaTec.WizardPage

#Region " Param's"

    ''' <summary>
    ''' These are device parameter numbers, used for cache lookups, writes and tooltips.
    ''' </summary>
    Private Const Param_CascadedConfig As Integer = 20
    Private Const Param_LockMonitoringEnabled As Integer = 59
    Private Const Param_SafetyMode As Integer = 21

    Private Const Param_LockMonitorInput As Integer = 60

#End Region

#Region " Constructors "

    ''' <summary>
    ''' This constructor does not assign portNumber.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' The port number the parent supplies selects the cached parameters that every call on this
    ''' page uses.
    ''' </summary>
    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
        MyBase.new()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.portNumber = parent.PortNumber
    End Sub

#End Region

#Region " OnLoad "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Dim localSafetyModeValue As Integer
        Dim localCascadedConfigValue As Integer


        ' In the designer there is no wizard or device to query, so only the base load runs.
        If DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        'Control ToolTips
        Wizard.WizardToolTip.SetToolTip(LockMonitoringCheckBox, _
                                        "[" & Param_LockMonitoringEnabled.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(LockMonitorInputLabel, _
                                        "[" & Param_LockMonitorInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(LMRadioButton_1, _
                                        "[" & Param_LockMonitorInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(LMRadioButton_2, _
                                        "[" & Param_LockMonitorInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(LMRadioButton_3, _
                                        "[" & Param_LockMonitorInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(LMRadioButton_4, _
                                        "[" & Param_LockMonitorInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(LMRadioButton_5, _
                                        "[" & Param_LockMonitorInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(LMRadioButton_6, _
                                        "[" & Param_LockMonitorInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(LMRadioButton_7, _
                                        "[" & Param_LockMonitorInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).pi.strName & "]")

        'Handle value change events
        AddHandler Wizard.GetCachedParameter(portNumber, Param_SafetyMode).ParameterValueChangeEvent, AddressOf ChangeEventSafetyMode
        ' These handlers rerun SetupLockMonitor whenever safety mode or cascade config changes
        ' elsewhere in the wizard, so the allowed choices on this page stay current.
        AddHandler Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).ParameterValueChangeEvent, AddressOf ChangeEventCascadedConfig

        'Set up form elements
        localSafetyModeValue = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue
        localCascadedConfigValue = Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue
        ' Controls are set from the cached parameter values after both handlers are attached.
        ' Dirty can already become true here if the cached values break the safety-mode or cascade
        ' rules.
        SetupLockMonitor(localSafetyModeValue, localCascadedConfigValue)

        MyBase.OnLoad(e)

    End Sub

#End Region

#Region " Apply Changes "

    'This routine tells the calling  program/page the number of changes that 
    '   have been made by the user in this page.
    Public Overrides Function ApplyChanges() As SylaTec.WriteResult
        Dim ret As SylaTec.WriteResult
        Dim restartNeeded As Boolean = False

        ''''''''''''''''''''''''''''''''''''
        'If page has not completed loading, then there is no need for further
        '   processing.
        If WizardPageLoaded = False Then
            ' A page that never loaded has no user changes, so an empty result is returned without
            ' touching the device.
            Return New SylaTec.WriteResult
        End If
        ''''''''''''''''''''''''''''''''''''

        ret = MyBase.ApplyChanges()
        ' Base-class errors stop the method before either parameter is written.
        If ret.HasMajorErrors Then
            Return ret
        End If

        '''''''''''''''''''''''''''''''''''''
        'Write Params
        ' The input is written before the enable flag. If this write reports a major error, the
        ' enable flag is not written at all.
        ret += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue, Param_LockMonitorInput)
        If ret.HasMajorErrors Then Return ret

        ret += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).InternalValue, Param_LockMonitoringEnabled)
        If ret.HasMajorErrors Then Return ret

        ' Dirty is cleared only when neither write reported any error. Minor errors keep the page
        ' dirty so the values are offered again.
        If ret.HasAnyErrors = False Then
            Dirty = False
        End If

        Return ret
    End Function

#End Region

#Region " Get Pending Changes "

    Public Overrides Function GetPendingChanges() As ArrayList
        Dim pendingList As New ArrayList
        pendingList.AddRange(MyBase.GetPendingChanges)

        ' Pending changes list base entries first, then the input, then the enable flag. Each
        ' entry uses the parameter's engineering value text.
        pendingList.AddRange(Wizard.GetPendingChangesForParameter(Param_LockMonitorInput, Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).piEng.strEngValue))
        pendingList.AddRange(Wizard.GetPendingChangesForParameter(Param_LockMonitoringEnabled, Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).piEng.strEngValue))

        Return pendingList
    End Function

#End Region

#Region " Value Change Events "

    ''' <summary>
    ''' The new safety mode comes from the event arguments. Cascade config is read from the cache,
    ''' since only one of the two changed.
    ''' </summary>
    Private Sub ChangeEventSafetyMode(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)
        Dim localCascadedConfigValue As Integer

        'Get current CascadedConfig value from Param object
        localCascadedConfigValue = Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue
        'Call common routine
        SetupLockMonitor(e.InternalValue, localCascadedConfigValue)
    End Sub

    ''' <summary>
    ''' The new cascade value comes from the event arguments. Safety mode is read from the cache.
    ''' </summary>
    Private Sub ChangeEventCascadedConfig(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)
        Dim localSafetyModeValue As Integer

        'Get current SafetyMode value from Param object
        localSafetyModeValue = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue
        'Call common routine
        SetupLockMonitor(localSafetyModeValue, e.InternalValue)
    End Sub

#End Region

#Region " Common Update Routine "

    Private Sub SetupLockMonitor(ByVal SafetyModeValue As Integer, _
                                 ByVal CascadedConfigValue As Integer)
        ' Safety modes 8, 9 and 10 and cascade setting 2 all force lock monitoring off. The enable
        ' parameter is cleared to 0 and the checkbox is locked so the user cannot turn it back on.
        ' The input parameter is then cleared by the next block, because the enable value is now
        ' 0.
        If (SafetyModeValue = 8) Or (SafetyModeValue = 9) Or (SafetyModeValue = 10) Or (CascadedConfigValue = 2) Then
            'IF Safety Mode = 8,9,10 or Cascaded Config = 2 
            'THEN Lock Monitor Check Box disable
            '
            'Check if we need to update parameter Lock Monitoring Enabled 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).InternalValue <> 0 Then
                ' SetInternalValue changes only the cached value. ApplyChanges sends it to the
                ' device later.
                Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).SetInternalValue(0)
                Dirty = True
            End If
            LockMonitoringCheckBox.Enabled = False
        Else
            'ELSE Lock Monitor Check Box should be enable
            LockMonitoringCheckBox.Enabled = True
        End If

        'Get current LockMonitoringEnabled value from Param object
        If (Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).InternalValue = 0) Then
            'If Lock Monitoring Enabled = 0 disable all fields allow
            '   user to check box.
            '
            'First, check if we need to update parameter Lock Monitor Input 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 0 Then
                ' The input is held at 0 whenever monitoring is off, so a disabled feature never
                ' keeps a stale input.
                Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(0)
                Dirty = True
            End If

            ' Setting Checked here fires LockMonitoringCheckBox_CheckedChanged. That handler
            ' writes the same zeros already stored above, so it changes nothing further.
            LockMonitoringCheckBox.Checked = False
            LockMonitoringGroupBox.Enabled = False

            ' Button 1 is checked while the group is disabled, so the page agrees with the stored
            ' input value of 0.
            LMRadioButton_1.Checked = True
        Else
            'If Lock Monitoring Enabled = 1 enable all fields
            '
            LockMonitoringCheckBox.Checked = True
            LockMonitoringGroupBox.Enabled = True

            'Set Radio button 1 selection based on safety mode selection
            If (SafetyModeValue = 0) Then
                'Disable safety mode 0 - None has "first input" limitations
                LMRadioButton_1.Enabled = True
            Else
                'Check if we need to update parameter Lock Monitor Input to 1 
                '   before disabling rotory button 1
                '   (this should only occure if a change (or beta) is pooled into the hardware) and
                '   safety mode selection that requires it (6,1)
                If (Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue = 0) Then
                    Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(1)
                    Dirty = True
                End If
                ' In a nonzero safety mode, button 1 stays disabled while monitoring is on.
                LMRadioButton_1.Enabled = False
            End If

            'Enable all other input radio buttons
            LMRadioButton_2.Enabled = True
            LMRadioButton_3.Enabled = True
            LMRadioButton_4.Enabled = True
            LMRadioButton_5.Enabled = True
            LMRadioButton_6.Enabled = True
            LMRadioButton_7.Enabled = True

            'Get current LockMonitorInput value from Param object and
            '   set corrosponding radio button.
            '
            Select Case Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue
                Case 0 'Select Radio Button 1
                    LMRadioButton_1.Checked = True
                Case 1 'Select Radio Button 2
                    LMRadioButton_2.Checked = True
                Case 2 'Select Radio Button 3
                    LMRadioButton_3.Checked = True
                Case 3 'Select Radio Button 4
                    LMRadioButton_4.Checked = True
                Case 4 'Select Radio Button 5
                    LMRadioButton_5.Checked = True
                Case 5 'Select Radio Button 6
                    LMRadioButton_6.Checked = True
                Case 6 'Select Radio Button 7
                    LMRadioButton_7.Checked = True
                ' A value outside 0..6, such as 7 or -1, is snapped back. It becomes 0 when button
                ' 1 is allowed, otherwise 1 (button 2). Either way the page always shows a valid
                ' selection and stores a matching value.
                Case Else 'Unknown (Should never occure!!!)
                    If LMRadioButton_1.Enabled = True Then
                        'Select Radio Button 1
                        If (Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 0) Then
                            Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(0)
                            Dirty = True
                        End If
                        LMRadioButton_1.Checked = True
                    Else
                        'Select Radio Button 2
                        If (Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 1) Then
                            Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(1)
                            Dirty = True
                        End If
                        LMRadioButton_2.Checked = True
                    End If
            End Select
        End If

    End Sub

#End Region

#Region " Checkbox Changed "

    ''' <summary>
    ''' Events can fire while Wizard is Nothing, and then there are no parameters to read or write.
    ''' </summary>
    Private Sub LockMonitoringCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LockMonitoringCheckBox.CheckedChanged
        If Wizard Is Nothing Then : Exit Sub
        End If

        ' The checkbox writes parameter 59 as 1 when checked and 0 when unchecked.
        If LockMonitoringCheckBox.Checked = True Then
            'Enable user to select lock monitor input
            LockMonitoringGroupBox.Enabled = True

            'Yes, enable user adjustment of Lock Monitor Input
            '
            'First, check if we need to update parameter LockMonitoringEnabled 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).InternalValue <> 1 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).SetInternalValue(1)
                Dirty = True
            End If

            ' Leaving safety mode 0 makes input 0 invalid. A stored 0 is moved to input 1 (button
            ' 2). A stored value that is already nonzero is left alone.
            If (Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue > 0) Then
                'If any safety mode is selected except 0, disable the selection
                '   of the first input input check box
                If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue = 0 Then
                    'Check if we need to update parameter LockMonitorInput 
                    '(this should only occur if a change (or beta) is pooled into the hardware): 
                    Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(1)
                    Dirty = True
                    ' Checking button 2 fires its handler, which finds the value already 1. Button
                    ' 1 is disabled only after the selection has moved off it.
                    LMRadioButton_2.Checked = True
                    LMRadioButton_1.Enabled = False
                End If
            Else
                ' Safety mode 0 allows input 0 again.
                LMRadioButton_1.Enabled = True
            End If
        Else
            'No, block user adjustment of Lock Monitor Input
            LockMonitoringGroupBox.Enabled = False

            'Check if we need to update parameter LockMonitoringEnabled 
            '(this should only occur if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitoringEnabled).SetInternalValue(0)
                Dirty = True
            End If

            'Check if we need to update parameter LockMonitorInput 
            '(this should only occur if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(0)
                Dirty = True
                LMRadioButton_1.Checked = True
                LMRadioButton_1.Enabled = False
            End If
        End If

    End Sub

#End Region

#Region " Radio Buttons Changed "

    ''' <summary>
    ''' Each radio button writes its own input value, its number minus one, and only when it becomes
    ''' checked. The button being unchecked fires too but is ignored. Values are written only when
    ''' they differ, so Dirty reflects a real change.
    ''' </summary>
    Private Sub LMRadioButton_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMRadioButton_1.CheckedChanged
        If Wizard Is Nothing Then : Exit Sub
        End If

        If LMRadioButton_1.Checked = True Then
            'Check if we need to update parameter LockMonitorInput 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(0)
                Dirty = True
            End If
        End If
    End Sub

    Private Sub LMRadioButton_2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMRadioButton_2.CheckedChanged
        If Wizard Is Nothing Then : Exit Sub
        End If

        If LMRadioButton_2.Checked = True Then
            'Check if we need to update parameter LockMonitorInput 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 1 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(1)
                Dirty = True
            End If
        End If
    End Sub

    Private Sub LMRadioButton_3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMRadioButton_3.CheckedChanged
        If Wizard Is Nothing Then : Exit Sub
        End If

        If LMRadioButton_3.Checked = True Then
            'Check if we need to update parameter LockMonitorInput 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 2 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(2)
                Dirty = True
            End If
        End If
    End Sub

    Private Sub LMRadioButton_4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMRadioButton_4.CheckedChanged
        If Wizard Is Nothing Then : Exit Sub
        End If

        If LMRadioButton_4.Checked = True Then
            'Check if we need to update parameter LockMonitorInput 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 3 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(3)
                Dirty = True
            End If
        End If
    End Sub

    Private Sub LMRadioButton_5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMRadioButton_5.CheckedChanged
        If Wizard Is Nothing Then : Exit Sub
        End If

        If LMRadioButton_5.Checked = True Then
            'Check if we need to update parameter LockMonitorInput 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 4 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(4)
                Dirty = True
            End If
        End If
    End Sub

    Private Sub LMRadioButton_6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMRadioButton_6.CheckedChanged
        If Wizard Is Nothing Then : Exit Sub
        End If

        If LMRadioButton_6.Checked = True Then
            'Check if we need to update parameter LockMonitorInput 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 5 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(5)
                Dirty = True
            End If
        End If
    End Sub

    Private Sub LMRadioButton_7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMRadioButton_7.CheckedChanged
        If Wizard Is Nothing Then : Exit Sub
        End If

        If LMRadioButton_7.Checked = True Then
            'Check if we need to update parameter LockMonitorInput 
            '   (this should only occure if a change (or beta) is pooled into the hardware): 
            If Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).InternalValue <> 6 Then
                Wizard.GetCachedParameter(portNumber, Param_LockMonitorInput).SetInternalValue(6)
                Dirty = True
            End If
        End If
    End Sub

#End Region

End Class
