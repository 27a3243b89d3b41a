''' <summary>
''' A wizard page lets the user set three drive parameters through radio-button groups and holds
''' each choice in the wizard's parameter cache until ApplyChanges writes it to the drive. The
''' CheckedChanged handlers store the index of the checked button in the cache and mark the page
''' dirty. The Setup methods work the other way: they check the button that matches the cached
''' value. SetupDMInput and SetupDMOutput also enable or disable buttons and coerce cached values
''' from two other cached parameters, which are read in OnLoad and again whenever either one raises
''' its change event. Every cache access is keyed by portNumber, which the constructor that takes
''' the parent form sets.
''' </summary>
Public Class SafeSpeedMonitor_Door_Monitor_Page

    ''' <summary>
    ''' Parameter numbers are used both as cache keys and as the number shown in each tooltip. The
    ''' numbers are paired with the radio groups only through the handlers and Setup methods below.
    ''' </summary>
    Const Param_DMInput = 58
    Const Param_DMOutput = 57
    Const Param_PulseDoor = 74
    ''' <summary>
    ''' The page reads and subscribes to these two parameters but never writes them. They only steer
    ''' which input and output choices are allowed.
    ''' </summary>
    Const Param_CascadedConfig = 20
    Const Param_SafetyMode = 21

    ''' <summary>
    ''' This constructor leaves portNumber at its default, so only the constructor that takes the
    ''' parent form yields a page bound to a particular drive.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' portNumber selects which drive's cached parameters every later call reads and writes.
    ''' </summary>
    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'get number for this drive
        portNumber = parent.PortNumber

    End Sub

    ''' <summary>
    ''' In design mode there is no wizard or parameter cache, so loading stops after the base call.
    ''' Otherwise, each tooltip reads "[number - name]" with the name taken from the cached
    ''' parameter's info, for example "[58 - " plus that parameter's name plus "]".
    ''' </summary>
    Protected Overloads Overrides Sub OnLoad(ByVal e As System.EventArgs)

        Dim cascadedConfigValue As Integer
        Dim safetyModeValue As Integer

        If DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        'Setup the tooltips
        Wizard.WizardToolTip.SetToolTip(InputLabel, "[" & Param_DMInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMInRadioButton_1, "[" & Param_DMInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMInRadioButton_2, "[" & Param_DMInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMInRadioButton_3, "[" & Param_DMInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMInRadioButton_4, "[" & Param_DMInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMInRadioButton_5, "[" & Param_DMInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMInRadioButton_6, "[" & Param_DMInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMInRadioButton_7, "[" & Param_DMInput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMInput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(OutputLabel, "[" & Param_DMOutput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMOutput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMOutRadioButton_1, "[" & Param_DMOutput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMOutput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMOutRadioButton_2, "[" & Param_DMOutput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMOutput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(DMOutRadioButton_3, "[" & Param_DMOutput.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DMOutput).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(PulseGroupBox, "[" & Param_PulseDoor.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_PulseDoor).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(PulseTestOn, "[" & Param_PulseDoor.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_PulseDoor).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(PulseTestOff, "[" & Param_PulseDoor.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_PulseDoor).pi.strName & "]")

        'Add change event handler
        AddHandler Wizard.GetCachedParameter(portNumber, Param_SafetyMode).ParameterValueChangeEvent, New SylaTec.ParameterValueEventHandler(AddressOf ChangeEventSafetyMode)
        ' The handlers are attached before the current values are read, so a later change to
        ' either parameter re-runs the matching Setup methods while the page is alive.
        AddHandler Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).ParameterValueChangeEvent, New SylaTec.ParameterValueEventHandler(AddressOf ChangeEventCascadedConfig)

        'Get the cascaded configuration and safety mode
        cascadedConfigValue = Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue
        ' Values come from the cache rather than from the drive, so any edit made on another
        ' wizard page before this one loads is already reflected.
        safetyModeValue = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue

        ' SetupDMInput may coerce the cached input value and set Dirty during load, so a page can
        ' come up already dirty without any user action.
        SetupDMInput(safetyModeValue, cascadedConfigValue)
        SetupDMOutput(cascadedConfigValue)
        SetupPulseTest()

        ' The base OnLoad runs only after the controls reflect the cache, so anything it raises
        ' sees the final checked and enabled states.
        MyBase.OnLoad(e)

    End Sub

    ''' <summary>
    ''' Writes this page's three cached values to the drive and accumulates each write's result into
    ''' one WriteResult.
    ''' </summary>
    Public Overrides Function ApplyChanges() As SylaTec.WriteResult

        Dim ret As SylaTec.WriteResult

        ' A page that was never loaded has not touched the cache, so it writes nothing and reports
        ' an empty result.
        If Not WizardPageLoaded Then
            Return New SylaTec.WriteResult
        End If

        ' The base page's changes go first; a major error there stops the chain before any of this
        ' page's parameters are written.
        ret = MyBase.ApplyChanges()

        If ret.HasMajorErrors Then
            Return ret
        End If

        ' The writes run in a fixed order: input, then output, then pulse. Each one is skipped if
        ' an earlier one produced a major error, so a failure can leave earlier parameters written
        ' and later ones not.
        ret += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue, Param_DMInput)
        If ret.HasMajorErrors Then
            Return ret
        End If

        ret += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_DMOutput).InternalValue, Param_DMOutput)
        If ret.HasMajorErrors Then
            Return ret
        End If

        ret += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_PulseDoor).InternalValue, Param_PulseDoor)
        If ret.HasMajorErrors Then
            Return ret
        End If

        ' Dirty is cleared only when no error of any kind occurred. A minor error keeps the page
        ' dirty, so the changes stay pending for another attempt.
        If Not ret.HasAnyErrors Then
            Dirty = False
        End If

        Return (ret)

    End Function

    ''' <summary>
    ''' Builds the pending-change list from the base page's entries followed by one lookup per
    ''' parameter, in the same order ApplyChanges writes them. Each lookup uses the parameter's
    ''' engineering-value string from the cache.
    ''' </summary>
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList

        'This page makes some changes when changes are applied.
        Dim l As System.Collections.ArrayList

        'Include the base pending changes.
        l = New System.Collections.ArrayList
        l.AddRange(MyBase.GetPendingChanges)
        l.AddRange(Wizard.GetPendingChangesForParameter(Param_DMInput, Wizard.GetCachedParameter(portNumber, Param_DMInput).piEng.strEngValue))
        l.AddRange(Wizard.GetPendingChangesForParameter(Param_DMOutput, Wizard.GetCachedParameter(portNumber, Param_DMOutput).piEng.strEngValue))
        l.AddRange(Wizard.GetPendingChangesForParameter(Param_PulseDoor, Wizard.GetCachedParameter(portNumber, Param_PulseDoor).piEng.strEngValue))
        Return l

    End Function

    ''' <summary>
    ''' Each input button maps to the cached value one less than its suffix, so button 1 is 0 and
    ''' button 7 is 6. When the Setup methods check a button, the value already equals the target,
    ''' so Dirty is not set by that.
    ''' </summary>
    Private Sub DMInRadioButton_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMInRadioButton_1.CheckedChanged

        ' With no Wizard there is no cache to write, so the event is ignored.
        If Wizard IsNot Nothing Then
            If DMInRadioButton_1.Checked Then
                ' Comparing first means only a real change to the cache marks the page dirty.
                If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(0)
                    Dirty = True
                End If
            End If
        End If

    End Sub

    Private Sub DMInRadioButton_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMInRadioButton_2.CheckedChanged
        If Wizard IsNot Nothing Then
            If DMInRadioButton_2.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 1 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(1)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    Private Sub DMInRadioButton_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMInRadioButton_3.CheckedChanged
        If Wizard IsNot Nothing Then
            If DMInRadioButton_3.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 2 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(2)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    Private Sub DMInRadioButton_4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMInRadioButton_4.CheckedChanged
        If Wizard IsNot Nothing Then
            If DMInRadioButton_4.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 3 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(3)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    Private Sub DMInRadioButton_5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMInRadioButton_5.CheckedChanged
        If Wizard IsNot Nothing Then
            If DMInRadioButton_5.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 4 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(4)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    Private Sub DMInRadioButton_6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMInRadioButton_6.CheckedChanged
        If Wizard IsNot Nothing Then
            If DMInRadioButton_6.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 5 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(5)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    Private Sub DMInRadioButton_7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMInRadioButton_7.CheckedChanged
        If Wizard IsNot Nothing Then
            If DMInRadioButton_7.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 6 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(6)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Output buttons follow the same scheme as the input buttons: button 1 is 0, button 2 is 1 and
    ''' button 3 is 2.
    ''' </summary>
    Private Sub DMOutRadioButton_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMOutRadioButton_1.CheckedChanged

        If Wizard IsNot Nothing Then
            If DMOutRadioButton_1.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_DMOutput).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMOutput).SetInternalValue(0)
                    Dirty = True
                End If
            End If
        End If

    End Sub

    Private Sub DMOutRadioButton_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMOutRadioButton_2.CheckedChanged
        If Wizard IsNot Nothing Then
            If DMOutRadioButton_2.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_DMOutput).InternalValue <> 1 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMOutput).SetInternalValue(1)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    Private Sub DMOutRadioButton_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DMOutRadioButton_3.CheckedChanged
        If Wizard IsNot Nothing Then
            If DMOutRadioButton_3.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_DMOutput).InternalValue <> 2 Then
                    Wizard.GetCachedParameter(portNumber, Param_DMOutput).SetInternalValue(2)
                    Dirty = True
                End If
            End If
        End If
    End Sub


#Region " Change Event Handlers "
    ''' <summary>
    ''' Receives the new value in the event args and re-reads the other parameter from the cache.
    ''' Only the input group depends on this parameter, so the output group is not rebuilt.
    ''' </summary>
    Private Sub ChangeEventSafetyMode(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)

        Dim cascadedConfigValue As Integer

        cascadedConfigValue = Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue

        SetupDMInput(e.InternalValue, cascadedConfigValue)

    End Sub

    ''' <summary>
    ''' Both groups depend on this parameter, so both are rebuilt using the value from the event
    ''' args.
    ''' </summary>
    Private Sub ChangeEventCascadedConfig(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)

        Dim safetyModeValue As Integer

        safetyModeValue = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue

        SetupDMInput(safetyModeValue, e.InternalValue)
        SetupDMOutput(e.InternalValue)

    End Sub
#End Region


    ''' <summary>
    ''' Enables the input buttons allowed by the two controlling values and coerces the cached input
    ''' value into that allowed set. It then checks the button matching the result. For example,
    ''' with cascaded value 0, safety value 3 and cached input 4, the input is reset to 0, only
    ''' button 1 stays enabled, and button 1 is checked.
    ''' </summary>
    Private Sub SetupDMInput(ByVal SafetyModeValue As Integer, ByVal CascadedConfigValue As Integer)

        ' When the cascaded value is neither 0 nor 1 and the safety value is not one of 0, 8, 9 or
        ' 10, neither branch runs. The enabled states and the cached value are then left as they
        ' were, and only the re-selection at the end happens.
        If CascadedConfigValue = 0 Or CascadedConfigValue = 1 Then  'cascaded feedback is off or in-cabinet

            If SafetyModeValue = 1 Or SafetyModeValue = 3 Or SafetyModeValue = 5 Or SafetyModeValue = 7 Then
                'input must be disabled

                If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 0 Then
                    ' Dirty is set because the cache now differs from what was last applied, even
                    ' though the user did not click anything.
                    Dirty = True
                    Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(0)
                End If


                Me.DMInRadioButton_1.Enabled = True
                Me.DMInRadioButton_2.Enabled = False
                Me.DMInRadioButton_3.Enabled = False
                Me.DMInRadioButton_4.Enabled = False
                Me.DMInRadioButton_5.Enabled = False
                Me.DMInRadioButton_6.Enabled = False
                Me.DMInRadioButton_7.Enabled = False

            ElseIf SafetyModeValue = 2 Or SafetyModeValue = 4 Or SafetyModeValue = 6 Then
                'input cannot be disabled

                If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue = 0 Then
                    Dirty = True
                    ' Value 1 is the lowest choice still enabled in this branch, matching button
                    ' 2.
                    Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(1)
                End If

                Me.DMInRadioButton_1.Enabled = False
                Me.DMInRadioButton_2.Enabled = True
                Me.DMInRadioButton_3.Enabled = True
                Me.DMInRadioButton_4.Enabled = True
                Me.DMInRadioButton_5.Enabled = True
                Me.DMInRadioButton_6.Enabled = True
                Me.DMInRadioButton_7.Enabled = True

            Else
                ' everything is ok

                Me.DMInRadioButton_1.Enabled = True
                Me.DMInRadioButton_2.Enabled = True
                Me.DMInRadioButton_3.Enabled = True
                Me.DMInRadioButton_4.Enabled = True
                Me.DMInRadioButton_5.Enabled = True
                Me.DMInRadioButton_6.Enabled = True
                Me.DMInRadioButton_7.Enabled = True

            End If

        ElseIf SafetyModeValue = 0 Or SafetyModeValue = 8 Or SafetyModeValue = 9 Or SafetyModeValue = 10 Then
            'SLS, SMS, SMT, SBC
            If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue = 6 Then
                ' Value 6 belongs to button 7, which is disabled in this branch, so it falls back
                ' to 0. For example, with cascaded value 2, safety value 8 and cached input 6, the
                ' input becomes 0 and button 1 is checked.
                Dirty = True
                Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(0)
            End If

            Me.DMInRadioButton_1.Enabled = True
            Me.DMInRadioButton_2.Enabled = True
            Me.DMInRadioButton_3.Enabled = True
            Me.DMInRadioButton_4.Enabled = True
            Me.DMInRadioButton_5.Enabled = True
            Me.DMInRadioButton_6.Enabled = True
            Me.DMInRadioButton_7.Enabled = False

        End If

        'Find and check the correct DM input radio button
        Select Case Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue
            ' Setting Checked raises the matching CheckedChanged handler. Because the cache
            ' already holds that value, the handler does not mark the page dirty.
            Case 0
                DMInRadioButton_1.Checked = True
            Case 1
                DMInRadioButton_2.Checked = True
            Case 2
                DMInRadioButton_3.Checked = True
            Case 3
                DMInRadioButton_4.Checked = True
            Case 4
                DMInRadioButton_5.Checked = True
            Case 5
                DMInRadioButton_6.Checked = True
            Case 6
                DMInRadioButton_7.Checked = True
            Case Else
                ' An out-of-range value such as 9 survives the branches above when nothing coerced
                ' it. It then becomes 0 if button 1 is enabled, or 1 if button 1 is disabled, as
                ' in the safety values 2, 4 and 6 case.
                If DMInRadioButton_1.Enabled Then
                    If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 0 Then
                        Dirty = True
                        Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(0)
                    End If
                    DMInRadioButton_1.Checked = True
                Else
                    If Wizard.GetCachedParameter(portNumber, Param_DMInput).InternalValue <> 1 Then
                        Dirty = True
                        Wizard.GetCachedParameter(portNumber, Param_DMInput).SetInternalValue(1)
                    End If
                    DMInRadioButton_2.Checked = True
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Restricts the output group from the cascaded value alone. For cascaded value 1 or 2 the
    ''' cache is forced to 2 and only button 3 stays enabled; any other value enables all three
    ''' buttons and leaves the cache as it is.
    ''' </summary>
    Private Sub SetupDMOutput(ByVal CascadedConfigValue As Integer)

        If CascadedConfigValue = 1 Or CascadedConfigValue = 2 Then 'cascaded config is in-cabinet or cable
            'only "or" option is allowed so 

            If Wizard.GetCachedParameter(portNumber, Param_DMOutput).InternalValue <> 2 Then
                ' Value 2 corresponds to button 3, the only button left enabled in this branch.
                Wizard.GetCachedParameter(portNumber, Param_DMOutput).SetInternalValue(2)
                Dirty = True
            End If

            Me.DMOutRadioButton_1.Enabled = False
            Me.DMOutRadioButton_2.Enabled = False
            Me.DMOutRadioButton_3.Enabled = True

        Else
            'everything is ok, can have any setting

            Me.DMOutRadioButton_1.Enabled = True
            Me.DMOutRadioButton_2.Enabled = True
            Me.DMOutRadioButton_3.Enabled = True

        End If

        'Find and check the correct DM output radio button, except in error
        Select Case Wizard.GetCachedParameter(portNumber, Param_DMOutput).InternalValue
            ' The checked button follows the cached value, and the handler sees no change, so the
            ' assignment does not set Dirty.
            Case 0
                DMOutRadioButton_1.Checked = True
            Case 1
                DMOutRadioButton_2.Checked = True
            Case 2
                DMOutRadioButton_3.Checked = True
            ' Values outside 0 to 2 can reach this case only when the cascaded value is not 1 or
            ' 2, because that branch already forced 2. In that case button 2 is enabled, so the
            ' value is replaced with 1.
            Case Else
                'corrupt data, use first available setting
                If DMOutRadioButton_2.Enabled Then
                    'set for_or
                    If Wizard.GetCachedParameter(portNumber, Param_DMOutput).InternalValue <> 1 Then
                        Wizard.GetCachedParameter(portNumber, Param_DMOutput).SetInternalValue(1)
                        Dirty = True
                    End If
                    DMOutRadioButton_2.Checked = True
                Else
                    If Wizard.GetCachedParameter(portNumber, Param_DMOutput).InternalValue <> 2 Then
                        Wizard.GetCachedParameter(portNumber, Param_DMOutput).SetInternalValue(2)
                        Dirty = True
                    End If
                    DMOutRadioButton_3.Checked = True
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The pulse buttons map On to 0 and Off to 1. Checking one programmatically writes the same
    ''' value, so Dirty stays unchanged.
    ''' </summary>
    Private Sub PulseTestOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PulseTestOn.CheckedChanged
        If Wizard IsNot Nothing Then
            If PulseTestOn.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_PulseDoor).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_PulseDoor).SetInternalValue(0)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    Private Sub PulseTestOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PulseTestOff.CheckedChanged
        If Wizard IsNot Nothing Then
            If PulseTestOff.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_PulseDoor).InternalValue <> 1 Then
                    Wizard.GetCachedParameter(portNumber, Param_PulseDoor).SetInternalValue(1)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the pulse button matching the cache. Any value other than 0 or 1 is replaced with 0,
    ''' which selects On and marks the page dirty.
    ''' </summary>
    Private Sub SetupPulseTest()

        'Find and check the correct pulse radio button
        Select Case Wizard.GetCachedParameter(portNumber, Param_PulseDoor).InternalValue
            Case 0
                PulseTestOn.Checked = True
            Case 1
                PulseTestOff.Checked = True
            Case Else
                ' Only values other than 0 or 1 reach this case, so this comparison is always true
                ' here and the reset always happens.
                If Wizard.GetCachedParameter(portNumber, Param_PulseDoor).InternalValue <> 0 Then
                    Dirty = True
                    Wizard.GetCachedParameter(portNumber, Param_PulseDoor).SetInternalValue(0)
                End If
                PulseTestOn.Checked = True
        End Select

    End Sub

End Class
