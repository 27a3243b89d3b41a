' This page edits a feedback mode setting and two feedback voltage monitoring settings for one
' port, and keeps them in the wizard's cached parameters. The mode switches a second encoder on or
' off and picks one of three modes. The constructor binds every parameter control to the parent
' wizard's port. OnLoad subscribes to mode changes and copies cached values into the checkbox,
' radio buttons and combo boxes. User actions write back into the cache and set Dirty only when a
' value really differs. ApplyChanges writes the three hand-handled parameters after the base
' apply, and GetPendingChanges lists them. SetupFeedbackMode is where a mode value becomes control
' state.
Imports ZenmeTro
Imports SylaTec
Public Class SafeSpeedMonitor_Feedback_Mode_Page

#Region " Parameter numbers "
    ''' <summary>
    ''' The mode number and both voltage monitoring numbers are read and written explicitly by this
    ''' page's handlers, ApplyChanges and GetPendingChanges, instead of only through bound controls.
    ''' </summary>
    Private Const Param_FeedbackMode As Integer = 27
    Private Const Param_1_OverSpeedResponse As Integer = 24
    Private Const Param_1_FeedbackType As Integer = 28
    Private Const Param_1_FeedbackUnits As Integer = 29
    Private Const Param_1_FeedbackResolution As Integer = 31
    Private Const Param_1_FeedbackPolarity As Integer = 30
    Private Const Param_1_FeedbackVoltageMonitoring As Integer = 32
    Private Const Param_2_FeedbackVoltageMonitoring As Integer = 37
#End Region

    ''' <summary>
    ''' Builds the designer controls only; portNumber keeps its default and no control is rebound to
    ''' a port.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' The parent must be a SafeSpeedMonitorStartupWizard, or CType throws InvalidCastException; a
    ''' Nothing parent fails when PortNumber is read.
    ''' </summary>
    Public Sub New(ByVal parent As TreeWizardForm)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Get Axis number from Parent
        portNumber = CType(parent, SafeSpeedMonitorStartupWizard).PortNumber

        ' Each ParameterID is rebuilt with the number and type set in the designer but with this
        ' page's port, so the control describes the parameter on the right port.
        FeedbackVoltageMonParameterDescUnits.ParameterID = New ParameterID(portNumber, FeedbackVoltageMonParameterDescUnits.ParameterID.Number, FeedbackVoltageMonParameterDescUnits.ParameterID.Type)

        FeedbackPolarityParameterDescUnits.ParameterID = New ParameterID(portNumber, FeedbackPolarityParameterDescUnits.ParameterID.Number, FeedbackPolarityParameterDescUnits.ParameterID.Type)
        FeedbackPolarityParameterComboBox.PortNumber = portNumber
        FeedbackResolutionParameterDescUnits.ParameterID = New ParameterID(portNumber, FeedbackResolutionParameterDescUnits.ParameterID.Number, FeedbackResolutionParameterDescUnits.ParameterID.Type)
        FeedbackResolutionParameterTextBox.PortNumber = portNumber
        FeedbackUnitsParameterDescUnits.ParameterID = New ParameterID(portNumber, FeedbackUnitsParameterDescUnits.ParameterID.Number, FeedbackUnitsParameterDescUnits.ParameterID.Type)
        FeedbackUnitsParameterComboBox.PortNumber = portNumber
        FeedbackTypeParameterDescUnits.ParameterID = New ParameterID(portNumber, FeedbackTypeParameterDescUnits.ParameterID.Number, FeedbackTypeParameterDescUnits.ParameterID.Type)
        FeedbackTypeParameterComboBox.PortNumber = portNumber
        OverSpeed1ParameterDescUnits.ParameterID = New ParameterID(portNumber, OverSpeed1ParameterDescUnits.ParameterID.Number, OverSpeed1ParameterDescUnits.ParameterID.Type)
        OverSpeed1ParameterComboBox.PortNumber = portNumber

        ' The voltage monitoring description controls only get a new ID, because their combo boxes
        ' are handled by this page's own SelectedIndexChanged handlers, which map item text to
        ' values.
        FeedbackVoltageMon2ParameterDescUnits.ParameterID = New ParameterID(portNumber, FeedbackVoltageMon2ParameterDescUnits.ParameterID.Number, FeedbackVoltageMon2ParameterDescUnits.ParameterID.Type)

        FeedbackPolarity2ParameterDescUnits.ParameterID = New ParameterID(portNumber, FeedbackPolarity2ParameterDescUnits.ParameterID.Number, FeedbackPolarity2ParameterDescUnits.ParameterID.Type)
        FeedbackPolarity2ParameterComboBox.PortNumber = portNumber
        FeedbackUnits2ParameterDescUnits.ParameterID = New ParameterID(portNumber, FeedbackUnits2ParameterDescUnits.ParameterID.Number, FeedbackUnits2ParameterDescUnits.ParameterID.Type)
        FeedbackUnits2ParameterComboBox.PortNumber = portNumber
        FeedbackResolution2ParameterDescUnits.ParameterID = New ParameterID(portNumber, FeedbackResolution2ParameterDescUnits.ParameterID.Number, FeedbackResolution2ParameterDescUnits.ParameterID.Type)
        FeedbackResolution2ParameterTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer only the base load runs, so no cached parameter is touched.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
        Else
            Dim Value As Integer

            'Add tooltips (set here due to localization issues)
            Wizard.WizardToolTip.SetToolTip(FeedbackModeGroupBox, "[" & Param_FeedbackMode.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).pi.strName & "]")
            ' Every mode-related control gets the same tooltip text, built as "[number - name]"
            ' from the mode parameter number and its cached name.
            Wizard.WizardToolTip.SetToolTip(EnableEncoder2, "[" & Param_FeedbackMode.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(FeedbackModeRadioButton_1, "[" & Param_FeedbackMode.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(FeedbackModeRadioButton_2, "[" & Param_FeedbackMode.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(FeedbackModeRadioButton_3, "[" & Param_FeedbackMode.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).pi.strName & "]")

            'Add parameter value change event handlers for managing updates while the page is loaded
            AddHandler Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).ParameterValueChangeEvent, AddressOf ChangeEventFeedbackMode
            'Setup the page to reflect the current parameter values
            Value = Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue
            ' Setting the controls here fires their CheckedChanged handlers, but those mark the
            ' page dirty only when the cache differs. A valid cached mode therefore loads clean,
            ' while an out-of-range mode is reset to 0 and marks the page dirty.
            SetupFeedbackMode(Value)
            ' The voltage combos are filled after the mode; a cached voltage outside the listed
            ' set is forced to 0 and marks the page dirty.
            SetFeedbackVoltageMonitoring()
            ' The base load runs last, after the controls already show the cached values.
            MyBase.OnLoad(e)
        End If
    End Sub

    'Over-ridden Methods
    Public Overrides Function ApplyChanges() As WriteResult

        Dim bCheckLimits As Boolean = False

        'If page is not loaded then exit
        If WizardPageLoaded = False Then Return New WriteResult

        ' Both encoder 2 description controls are enabled before the base apply. GetPendingChanges
        ' lists these two parameters itself only while they are disabled, and SetupFeedbackMode at
        ' the end disables them again if encoder 2 is off.
        FeedbackPolarity2ParameterDescUnits.Enabled = True
        FeedbackResolution2ParameterDescUnits.Enabled = True

        Dim Result As WriteResult

        'Call base to apply changes
        Result = MyBase.ApplyChanges()

        ' Results add up with +=, and the method returns at the first major error. The order is
        ' mode, voltage 1, voltage 2, so a failure leaves the later parameters unwritten and Dirty
        ' unchanged.
        If Result.HasMajorErrors Then Return Result
        Result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue, Param_FeedbackMode)
        If Result.HasMajorErrors Then Return Result
        Result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).InternalValue, Param_1_FeedbackVoltageMonitoring)
        If Result.HasMajorErrors Then Return Result
        Result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).InternalValue, Param_2_FeedbackVoltageMonitoring)
        If Result.HasMajorErrors Then Return Result

        'Reset dirty state
        If Result.HasAnyErrors = False Then
            ' Dirty is cleared only when there are no errors of any kind, so minor errors keep the
            ' page marked as changed.
            Dirty = False
        End If

        ' The controls are set again from the cached mode after writing. This restores the enabled
        ' states that were forced on before the base apply.
        SetupFeedbackMode(Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue)

        Return Result

    End Function
    ''' <summary>
    ''' Starts from the base list and appends the explicitly handled parameters, each described by
    ''' its cached engineering string.
    ''' </summary>
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim list As New ArrayList()
        list.AddRange(MyBase.GetPendingChanges)

        list.AddRange(Wizard.GetPendingChangesForParameter(Param_FeedbackMode, Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).piEng.strEngValue))
        list.AddRange(Wizard.GetPendingChangesForParameter(Param_1_FeedbackVoltageMonitoring, Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).piEng.strEngValue))
        list.AddRange(Wizard.GetPendingChangesForParameter(Param_2_FeedbackVoltageMonitoring, Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).piEng.strEngValue))
        ' The encoder 2 polarity and resolution entries are added only while their description
        ' controls are disabled. For example, with encoder 2 off (mode 0), both are disabled, so
        ' both are listed, with resolution forced to "0" and polarity set to enum 0.
        If FeedbackPolarity2ParameterDescUnits.Enabled = False Then list.AddRange(Wizard.GetPendingChangesForParameter(FeedbackPolarity2ParameterDescUnits.ParameterID.Number, Wizard.GetCachedParameter(portNumber, FeedbackPolarity2ParameterDescUnits.ParameterID.Number).piEng.strEngValue))
        If FeedbackResolution2ParameterDescUnits.Enabled = False Then list.AddRange(Wizard.GetPendingChangesForParameter(FeedbackResolution2ParameterDescUnits.ParameterID.Number, Wizard.GetCachedParameter(portNumber, FeedbackResolution2ParameterDescUnits.ParameterID.Number).piEng.strEngValue))

        Return list
    End Function
    ''' <summary>
    ''' No page-specific setup; the base does all the work.
    ''' </summary>
    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
    End Sub

    'Private methods

    Private Sub SetFeedback2Resolution()
        ' With encoder 2 on, its resolution range is overridden to run from 1 up to encoder 1's
        ' cached resolution. For example, if encoder 1 is cached at 1024, encoder 2 accepts 1 to
        ' 1024.
        If EnableEncoder2.Checked = True Then
            FeedbackResolution2ParameterDescUnits.Enabled = True
            FeedbackResolution2ParameterTextBox.OverrideParameterBounds = True
            FeedbackResolution2ParameterTextBox.UserEngMinValue = "1"
            'Same max value as feedback resolution
            FeedbackResolution2ParameterTextBox.UserEngMaxValue = Wizard.GetCachedParameter(portNumber, FeedbackResolutionParameterTextBox.ParameterNumber).piEng.strEngValue

            ' "0" is the value written in the off state and lies below the new minimum of 1, so it
            ' is raised to "1".
            If FeedbackResolution2ParameterTextBox.Text = "0" Then FeedbackResolution2ParameterTextBox.Text = "1"
        Else
            'if unchecked, set resolution to disabled and force to 0
            FeedbackResolution2ParameterTextBox.OverrideParameterBounds = False
            ' With encoder 2 off, the bounds override is dropped and the resolution is disabled
            ' and forced to "0", which is the value GetPendingChanges then reports.
            FeedbackResolution2ParameterDescUnits.Enabled = False
            FeedbackResolution2ParameterTextBox.Text = "0"
        End If

        'refresh displayed page values
        Me.Refresh()
    End Sub
    'Event handlers
    Private Sub FeedbackModeRadioButton_1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FeedbackModeRadioButton_1.CheckedChanged
        ' The handler does nothing without a Wizard, because all state lives in its cache. Only
        ' the newly checked button acts, and the event from the button being unchecked is ignored.
        If Wizard Is Nothing Then Exit Sub
        If FeedbackModeRadioButton_1.Checked = True Then
            ' The value is compared before it is set, so when SetupFeedbackMode checks the button
            ' for an existing mode, the page is not marked dirty.
            If Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue <> 1 Then
                Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).SetInternalValue(1)
                Dirty = True
            End If
        End If
    End Sub

    Private Sub FeedbackModeRadioButton_2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FeedbackModeRadioButton_2.CheckedChanged
        If Wizard Is Nothing Then Exit Sub
        If FeedbackModeRadioButton_2.Checked = True Then
            If Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue <> 2 Then
                Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).SetInternalValue(2)
                Dirty = True
            End If
        End If
    End Sub

    Private Sub FeedbackModeRadioButton_3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FeedbackModeRadioButton_3.CheckedChanged
        If Wizard Is Nothing Then Exit Sub
        If FeedbackModeRadioButton_3.Checked = True Then
            If Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue <> 3 Then
                Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).SetInternalValue(3)
                Dirty = True
            End If
        End If
    End Sub

    Private Sub FeedbackUnits2ParameterComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FeedbackUnits2ParameterComboBox.SelectedIndexChanged
        ' Reads the cached units value rather than the combo's index: 0 shows pulses/rev, and any
        ' other value shows pulses/mm.
        If Wizard.GetCachedParameter(portNumber, FeedbackUnits2ParameterComboBox.ParameterNumber).InternalValue = 0 Then
            FeedbackResolution2ParameterDescUnits.Units = "pulses/rev"
        Else
            FeedbackResolution2ParameterDescUnits.Units = "pulses/mm"
        End If
    End Sub
    Private Sub FeedbackUnitsParameterComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FeedbackUnitsParameterComboBox.SelectedIndexChanged
        ' Same mapping for encoder 1's resolution label: cached units 0 gives pulses/rev, anything
        ' else gives pulses/mm.
        If Wizard.GetCachedParameter(portNumber, FeedbackUnitsParameterComboBox.ParameterNumber).InternalValue = 0 Then
            FeedbackResolutionParameterDescUnits.Units = "pulses/rev"
        Else
            FeedbackResolutionParameterDescUnits.Units = "pulses/mm"
        End If
    End Sub

    ''' <summary>
    ''' The encoder 2 maximum is worked out again only when
    ''' the user leaves the encoder 1 resolution box.
    ''' </summary>
    Private Sub FeedbackResolutionParameterTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FeedbackResolutionParameterTextBox.LostFocus
        ' The whole encoder 2 resolution setup runs again. Besides the new maximum, the text is
        ' forced back to "0" when encoder 2 is off, or raised from "0" to "1" when it is on.
        SetFeedback2Resolution()
    End Sub

    'Change event handler for updating settings while the page is active. Deals with out-of-tree changes
    Private Sub ChangeEventFeedbackMode(ByVal sender As Object, ByVal e As ParameterValueEventArgs)
        ' The event arguments carry the new mode value, and the controls are set again from it.
        SetupFeedbackMode(e.InternalValue)
    End Sub

    'Configures the GUI according to value of the feedback mode
    Private Sub SetupFeedbackMode(ByVal FeedbackModeValue As Integer)
        ' Modes 1 to 3 show the encoder 2 panel, check the matching radio button and enable
        ' polarity; mode 0 hides the panel, clears all three buttons and disables polarity.
        Select Case FeedbackModeValue
            Case 0
                EnableEncoder2.Checked = False
                Encoder2Panel.Visible = False
                FeedbackModeRadioButton_1.Checked = False
                FeedbackModeRadioButton_2.Checked = False
                FeedbackModeRadioButton_3.Checked = False
                FeedbackPolarity2ParameterDescUnits.Enabled = False
            Case 1
                EnableEncoder2.Checked = True
                Encoder2Panel.Visible = True
                FeedbackModeRadioButton_1.Checked = True
                FeedbackPolarity2ParameterDescUnits.Enabled = True
            Case 2
                EnableEncoder2.Checked = True
                Encoder2Panel.Visible = True
                FeedbackModeRadioButton_2.Checked = True
                FeedbackPolarity2ParameterDescUnits.Enabled = True
            Case 3
                EnableEncoder2.Checked = True
                Encoder2Panel.Visible = True
                FeedbackModeRadioButton_3.Checked = True
                FeedbackPolarity2ParameterDescUnits.Enabled = True
            Case Else
                'Out of range values are set to zero
                If Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).SetInternalValue(0)
                    Dirty = True
                End If
                EnableEncoder2.Checked = False
                Encoder2Panel.Visible = False
                FeedbackModeRadioButton_1.Checked = False
                FeedbackModeRadioButton_2.Checked = False
                FeedbackModeRadioButton_3.Checked = False
                FeedbackPolarity2ParameterDescUnits.Enabled = False
        End Select
        ' Runs for every mode, because the checkbox state may have just changed and the resolution
        ' enabled state, bounds and text depend on it.
        SetFeedback2Resolution()
    End Sub

    ''' <summary>
    ''' Unchecking clears every radio button, sets mode 0 and resets encoder 2 polarity. Checking
    ''' picks the radio button from the cached mode. This handler does not run the resolution setup;
    ''' SetupFeedbackMode does that.
    ''' </summary>
    Private Sub EnableEncoder2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableEncoder2.CheckedChanged
        If EnableEncoder2.Checked = False Then
            Encoder2Panel.Visible = False
            FeedbackModeRadioButton_1.Checked = False
            FeedbackModeRadioButton_2.Checked = False
            FeedbackModeRadioButton_3.Checked = False

            'Check if the value has changed
            If Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).SetInternalValue(0)
                Dirty = True
            End If
            ' Polarity goes back to enum 0 whenever encoder 2 is switched off.
            FeedbackPolarity2ParameterComboBox.SelectedEnum = 0
        Else
            Encoder2Panel.Visible = True
            Select Case Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue
                Case 1
                    FeedbackModeRadioButton_1.Checked = True
                Case 2
                    FeedbackModeRadioButton_2.Checked = True
                Case 3
                    FeedbackModeRadioButton_3.Checked = True
                Case Else
                    ' If the cache holds 0 or an out-of-range value, the mode becomes 1. For
                    ' example, ticking the box while the mode is 0 sets mode 1, checks button 1
                    ' and marks the page dirty. The cache is set before the button so the radio
                    ' handler finds 1 already there.
                    Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).SetInternalValue(1)
                    FeedbackModeRadioButton_1.Checked = True
                    Dirty = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Maps item text to a voltage value, for example "12V" becomes 12. Any other item, including
    ''' no selection, becomes 0. Dirty is set only when the cached value actually changes.
    ''' </summary>
    Private Sub FeedbackVoltageMonComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FeedbackVoltageMonComboBox.SelectedIndexChanged
        If Wizard Is Nothing Then Exit Sub
        Select Case FeedbackVoltageMonComboBox.SelectedItem
            Case "0V"
                If Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).SetInternalValue(0)
                    Dirty = True
                End If
            Case "5V"
                If Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).InternalValue <> 5 Then
                    Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).SetInternalValue(5)
                    Dirty = True
                End If
            Case "9V"
                If Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).InternalValue <> 9 Then
                    Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).SetInternalValue(9)
                    Dirty = True
                End If
            Case "12V"
                If Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).InternalValue <> 12 Then
                    Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).SetInternalValue(12)
                    Dirty = True
                End If
            Case "14V"
                If Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).InternalValue <> 14 Then
                    Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).SetInternalValue(14)
                    Dirty = True
                End If
            Case Else
                If Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).SetInternalValue(0)
                    Dirty = True
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Same text-to-value mapping as the first voltage combo, but for the second voltage monitoring
    ''' parameter.
    ''' </summary>
    Private Sub FeedbackVoltageMon2ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FeedbackVoltageMon2ComboBox.SelectedIndexChanged
        If Wizard Is Nothing Then Exit Sub
        Select Case FeedbackVoltageMon2ComboBox.SelectedItem
            Case "0V"
                If Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).SetInternalValue(0)
                    Dirty = True
                End If
            Case "5V"
                If Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).InternalValue <> 5 Then
                    Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).SetInternalValue(5)
                    Dirty = True
                End If
            Case "9V"
                If Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).InternalValue <> 9 Then
                    Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).SetInternalValue(9)
                    Dirty = True
                End If
            Case "12V"
                If Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).InternalValue <> 12 Then
                    Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).SetInternalValue(12)
                    Dirty = True
                End If
            Case "14V"
                If Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).InternalValue <> 14 Then
                    Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).SetInternalValue(14)
                    Dirty = True
                End If
            Case Else
                If Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).SetInternalValue(0)
                    Dirty = True
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Works in the opposite direction from the combo handlers, reading the cached engineering
    ''' string. Select Case compares whole strings exactly, so "12" selects "12V", while a string
    ''' such as "12.0" falls to Case Else.
    ''' </summary>
    Private Sub SetFeedbackVoltageMonitoring()
        'Get value from Param_1_FeedbackVoltageMonitoring
        Select Case Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).piEng.strEngValue
            Case "0"
                ' Setting SelectedItem fires the combo handler, which writes back only a differing
                ' value, so a value that already matches leaves Dirty unchanged.
                FeedbackVoltageMonComboBox.SelectedItem = "0V"
            Case "5"
                FeedbackVoltageMonComboBox.SelectedItem = "5V"
            Case "9"
                FeedbackVoltageMonComboBox.SelectedItem = "9V"
            Case "12"
                FeedbackVoltageMonComboBox.SelectedItem = "12V"
            Case "14"
                FeedbackVoltageMonComboBox.SelectedItem = "14V"
            Case Else
                ' An unmatched string shows "0V", sets the cache to 0 and marks the page dirty, so
                ' the corrected value gets written by ApplyChanges.
                FeedbackVoltageMonComboBox.SelectedItem = "0V"
                Wizard.GetCachedParameter(portNumber, Param_1_FeedbackVoltageMonitoring).SetInternalValue(0)
                Dirty = True
        End Select

        'Same for param2
        Select Case Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).piEng.strEngValue
            Case "0"
                FeedbackVoltageMon2ComboBox.SelectedItem = "0V"
            Case "5"
                FeedbackVoltageMon2ComboBox.SelectedItem = "5V"
            Case "9"
                FeedbackVoltageMon2ComboBox.SelectedItem = "9V"
            Case "12"
                FeedbackVoltageMon2ComboBox.SelectedItem = "12V"
            Case "14"
                FeedbackVoltageMon2ComboBox.SelectedItem = "14V"
            Case Else
                ' Same fallback for the second voltage: the combo shows "0V", the cache is set to
                ' 0 and the page is marked dirty.
                FeedbackVoltageMon2ComboBox.SelectedItem = "0V"
                Wizard.GetCachedParameter(portNumber, Param_2_FeedbackVoltageMonitoring).SetInternalValue(0)
                Dirty = True
        End Select

        ' Repaints the page after both combos have been set.
        Me.Refresh()
    End Sub


End Class
