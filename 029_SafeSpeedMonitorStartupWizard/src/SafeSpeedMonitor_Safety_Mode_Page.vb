Option Explicit On
Imports System.ComponentModel
Imports SylaTec
Imports ZenmeTro

Public Class SafeSpeedMonitor_Safety_Mode_Page
    Inherits SylaTec.WizardPage


#Region "Public Methods"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        HoverDescription.Text = ""
        ' Both description labels start empty and are filled by hovering over a control or by
        ' SetSafetyLabel.
        SafetyModeDescription.Text = ""
    End Sub


    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        '========================================================================
        ' Add any initialization after the InitializeComponent() call
        '========================================================================
        HoverDescription.Text = ""
        SafetyModeDescription.Text = ""
        ' Store this page's port number
        MyBase.portNumber = CType(parent, SafeSpeedMonitorStartupWizard).PortNumber
    End Sub


    ''' <summary>
    ''' Position of the device in the cascaded chain. Parameter 20 stores this value minus one.
    ''' </summary>
    Public Enum DeviceMode
        DisableDevice = 0
        SingleDevice = 1
        FirstDevice = 2
        MiddleDevice = 3
        LastDevice = 4
    End Enum
#End Region

    ''' <summary>
    ''' Parameter numbers are used both to look up the cached parameters and in the tooltip text.
    ''' </summary>
    Private Param_SafetyMode As Integer = 21
    Private Param_CascadedConfig As Integer = 20
    Private CurrentDeviceMode As DeviceMode = DeviceMode.DisableDevice
    Private CurrentSafetyMode As Integer = 0
    ''' <summary>
    ''' True while SetupForSafetyMode is changing controls, so the CheckedChanged handlers ignore
    ''' those changes.
    ''' </summary>
    Private InSetupForSafetyMode As Boolean = False

    '*******************************************************************************************************************
    ':NAME:         OnLoad
    '*******************************************************************************************************************
    ':DESCRIPTION:  Load event for this page.  Performs one-time initializations.
    '               Enters parameter change events
    '*******************************************************************************************************************
    '*******************************************************************************************************************
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Design-time rendering skips everything that needs the wizard and its cached parameters.
        If Me.DesignMode = True Then
            ' Draw the page
            MyBase.OnLoad(e)
            Return
        End If

        ' This help info will serve as the parameters tool tips
        Wizard.WizardToolTip.SetToolTip(RadioSelect_DisableDevice, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(RadioSelect_SingleDevice, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(RadioSelect_FirstDevice, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(StopType_SafeStop, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(StopType_SLS, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(SafetyFunctionsBox, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(SafetyOptionsBox, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Safety_StatusOnly, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Safety_DM, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Safety_ESM, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(SafetyModeDescLabel, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(SafetyModeLabel, "[" + Param_SafetyMode.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_SafetyMode).pi.strName + "]")

        ' These help parts serve as the module # parameters tool tips
        Wizard.WizardToolTip.SetToolTip(RadioSelect_MiddleDevice, "[" + Param_CascadedConfig.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(RadioSelect_LastDevice, "[" + Param_CascadedConfig.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).pi.strName + "]")

        ' Add to the ParameterValueChangeEvent handler for the parameters used on this page
        AddHandler Wizard.GetCachedParameter(portNumber, Param_SafetyMode).ParameterValueChangeEvent, AddressOf ChangeEventSafetyMode
        AddHandler Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).ParameterValueChangeEvent, AddressOf ChangeEventCascadedConfig


        ' Prepare the page to show current configuration settings.
        CurrentSafetyMode = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue
        ' The stored cascaded value is one less than DeviceMode. For example, a stored 0 gives
        ' SingleDevice (1) and a stored 3 gives LastDevice (4).
        CurrentDeviceMode = CType(Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue + 1, DeviceMode)
        ' The page is built from the cached values, not from control defaults. That way it opens
        ' on the drive's current configuration.
        SetupForSafetyMode(CurrentSafetyMode, CType(CurrentDeviceMode, Integer))

        MyBase.OnLoad(e)
    End Sub

    '*******************************************************************************************************************
    ':NAME:         ApplyChanges
    '*******************************************************************************************************************
    ':DESCRIPTION:  Performs the conversion of all items within this page that require
    '               individual parameter reads or writes to the drive.  All other pages
    '               override this base function to perform the page specific processing.
    '*******************************************************************************************************************
    '               All Events that disable controls that result in a change request to
    '               write their "hidden" parameter value must be disabled by this point
    '               or the write of this "hidden" parameter may inadvertantly overwrite
    '               a valid change that was just written.
    '*******************************************************************************************************************
    '1 INPUT:       None
    '1 OUTPUT:      WriteResult object
    '*******************************************************************************************************************
    Public Overrides Function ApplyChanges() As SylaTec.WriteResult
        ' This variable will hold the resulting status from the writes performed
        Dim Result As SylaTec.WriteResult

        ' If the Wizard page has not been loaded. Exit the write callback
        If Not WizardPageLoaded Then
            ' Before the page is loaded no control or cached value has been changed by it, so an
            ' empty result is returned and nothing is written.
            Return New SylaTec.WriteResult
        End If

        ' Perform the base WriteResult task of writing all changed values on page
        ' Check to see if any missing or bad values were detected.  If so, return with results.
        Result = MyBase.ApplyChanges()
        ' The base class writes the page's other changed values first. A major error there stops
        ' the page from writing the safety parameters.
        If Result.HasMajorErrors Then
            Return Result
        End If
        ' Perform page specific writes here.....
        ' NOTE:  Once a change is written to the drive it is no longer dirty for 
        '        page Exit query - everything really is properly applied!
        '        For "hidden" parameter changes, controls must be disabled
        '        before returning from ApplyChanges() so that an unwanted
        '        "hidden" change request is not written to the drive after
        '        the write that comes from here occurs.


        ' Write the Safety_Mode
        ' The handlers only change the cached values, and this is where they reach the drive. The
        ' safety mode is written before the cascaded configuration.
        Result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue, Param_SafetyMode)
        ' A failed safety mode write stops the cascaded configuration write, so the drive never
        ' receives a new configuration without its mode.
        If Result.HasMajorErrors Then
            Return Result
        End If

        'Write the Cascaded Config
        Result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue, Param_CascadedConfig)
        If Result.HasMajorErrors Then
            Return Result
        End If


        ' Dirty is cleared only when there are no errors at all. Minor errors leave the page
        ' marked as changed.
        If Not Result.HasAnyErrors Then
            ' Mark the page as clean
            Dirty = False
        End If

        ' Finally, return the result object
        Return Result
    End Function
    '*******************************************************************************************************************
    ':NAME:         GetPendingChanges
    '*******************************************************************************************************************
    ':DESCRIPTION:  Determines which parameters on the page have changed but have
    '               not yet been written to the drive.
    '*******************************************************************************************************************
    '               This function is called by the base page class override ApplyChanges().
    '*******************************************************************************************************************
    '1 INPUT:       None
    '1 OUTPUT:      ArrayList of WizardChangeParameterInfo objects for changed parameters
    '               that need to be written when this page is exited.
    '*******************************************************************************************************************
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim PendingChanges As New System.Collections.ArrayList
        Dim tempAry As System.Collections.ArrayList

        ' Add changes from the base class
        PendingChanges.AddRange(MyBase.GetPendingChanges)

        ' Uses RADriveWizardControls.RADriveAPIForm.GetPendingChangesForParameter(paramNum, curEngValue) with
        ' each parameter on the page.  Pass paramNum = the parameter number and curEngValue = the numeric part of
        ' one of the controls associated with the parameter.  Note that this assumes the control value would
        ' map number-for-number with the engineering value.
        tempAry = Wizard.GetPendingChangesForParameter(Param_SafetyMode, Wizard.GetCachedParameter(portNumber, Param_SafetyMode).piEng.strEngValue)
        ' The cached engineering values of parameters 21 and 20 are compared against the drive to
        ' list what is still unwritten.
        PendingChanges.AddRange(tempAry)
        tempAry = Wizard.GetPendingChangesForParameter(Param_CascadedConfig, Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).piEng.strEngValue)
        PendingChanges.AddRange(tempAry)

        Return PendingChanges
    End Function
    '*******************************************************************************************************************
    ':NAME:         ChangeEventSafetyMode
    '*******************************************************************************************************************
    ':DESCRIPTION:  Event routine to event handler for parameter change event passed
    '               from the underlying parameter (property) object.
    '*******************************************************************************************************************
    '               These events fire BOTH when the screen control data is changed
    '               and when the underlying parameter data is changed for any reason
    '               (including change via control data update, "hidden" parameter
    '               sets due to other control state change events or parameter data
    '               being set from the drive (read) or defaults.
    '*******************************************************************************************************************
    '               Changes to the parameter may be coming from configuration file
    '               reads, default sets or other nonuser related operations.
    '*******************************************************************************************************************
    '1 INPUT:       sender = The Parameter object that generated the calling event
    '               e = Event arguments passed by the sending object
    '1 OUTPUT:      None
    '*******************************************************************************************************************
    Private Sub ChangeEventSafetyMode(ByVal sender As Object, ByVal e As ParameterValueEventArgs)

        ' This also runs when the value comes from a drive read, a defaults load or this page's
        ' own writes. The rebuild runs under the InSetupForSafetyMode lock, so it does not write
        ' back.
        CurrentSafetyMode = e.InternalValue

        ' Add the Safety_Mode change routines
        ' Prepare the page to show a change to the Safety Mode.
        SetupForSafetyMode(CurrentSafetyMode, CType(CurrentDeviceMode, Integer))

    End Sub
    '*******************************************************************************************************************
    ':NAME:         ChangeEventCascadedConfig
    '*******************************************************************************************************************
    ':DESCRIPTION:  Event routine to event handler for parameter change event passed
    '               from the underlying parameter (property) object.
    '*******************************************************************************************************************
    '               These events fire BOTH when the screen control data is changed
    '               and when the underlying parameter data is changed for any reason
    '               (including change via control data update, "hidden" parameter
    '               sets due to other control state change events or parameter data
    '               being set from the drive (read) or defaults.
    '*******************************************************************************************************************
    '               Changes to the parameter may be coming from configuration file
    '               reads, default sets or other nonuser related operations.
    '*******************************************************************************************************************
    '1 INPUT:       sender = The Parameter object that generated the calling event
    '               e = Event arguments passed by the sending object
    '1 OUTPUT:      None
    '*******************************************************************************************************************
    Private Sub ChangeEventCascadedConfig(ByVal sender As Object, ByVal e As ParameterValueEventArgs)
        ' The page is rebuilt from the cached safety mode with the new device mode. When the two
        ' disagree, the safety mode decides which device button is shown.
        CurrentDeviceMode = CType(e.InternalValue + 1, DeviceMode)

        ' Prepare the page to show a change to the cascaded configuration.
        SetupForSafetyMode(CurrentSafetyMode, CType(CurrentDeviceMode, Integer))

    End Sub

    Private Sub SetupForSafetyMode(ByVal SafetyMode As Integer, ByVal CascadedConfig As Integer)

        ' Lock out the DevMode and SafetyFunc checkbox changes
        InSetupForSafetyMode = True
        ' Mode 0 is the disabled device: no stop type, every option cleared and locked.
        If SafetyMode = 0 Then

            ' Do the DM SLS Off Stat OnState
            SafetyFunctionsBox.Enabled = False
            StopType_SafeStop.Checked = False
            StopType_SLS.Checked = False

            Safety_StatusOnly.Checked = False
            Safety_StatusOnly.Enabled = False
            Safety_DM.Checked = False
            Safety_DM.Enabled = False
            Safety_ESM.Checked = False
            Safety_ESM.Enabled = False

            ' Note, the DevMode and SafetyFunc checkbox changes do not change the SM
            RadioSelect_DisableDevice.Checked = True

        ElseIf SafetyMode = 1 Or SafetyMode = 2 Then

            ' Do the FirstLast SafeStop Off(Off/On)
            If CascadedConfig = 1 Then
                ' Modes 1 and 2 are shared by Single and First. Only the device mode passed in
                ' picks the button, and any value other than 1 selects First. For example, a
                ' stored Middle device with mode 2 shows First here, and the round-trip check
                ' still passes.
                RadioSelect_SingleDevice.Checked = True
            Else
                RadioSelect_FirstDevice.Checked = True
            End If
            SafetyFunctionsBox.Enabled = True
            StopType_SafeStop.Checked = True
            Safety_StatusOnly.Checked = False
            Safety_StatusOnly.Enabled = False
            Safety_ESM.Checked = False
            Safety_ESM.Enabled = False

            If SafetyMode = 1 Then
                Safety_DM.Checked = False
                Safety_DM.Enabled = True
            Else
                Safety_DM.Checked = True
                Safety_DM.Enabled = True
            End If

        ElseIf SafetyMode <= 7 And SafetyMode >= 3 Then

            ' Do the FirstLast SLS Off(Off/On)
            If CascadedConfig = 1 Then
                RadioSelect_SingleDevice.Checked = True
            Else
                RadioSelect_FirstDevice.Checked = True
            End If
            SafetyFunctionsBox.Enabled = True
            StopType_SLS.Checked = True

            ' Status Only excludes DM and ESM, so mode 7 forces both off and locks them.
            If SafetyMode = 7 Then
                Safety_StatusOnly.Checked = True
                Safety_StatusOnly.Enabled = True
                ' Force DM and ESM to off!!!!!!!!
                Safety_ESM.Checked = False
                Safety_ESM.Enabled = False
                Safety_DM.Checked = False
                Safety_DM.Enabled = False

            Else

                Safety_StatusOnly.Checked = False
                Safety_StatusOnly.Enabled = True

                ' Within SLS, modes 3 and 4 have ESM off while 5 and 6 have it on. DM is on for
                ' the even modes 4 and 6.
                If SafetyMode <= 4 Then
                    Safety_ESM.Checked = False
                    Safety_ESM.Enabled = True
                    If SafetyMode = 3 Then
                        Safety_DM.Checked = False
                        Safety_DM.Enabled = True
                    Else
                        Safety_DM.Checked = True
                        Safety_DM.Enabled = True
                    End If
                Else
                    Safety_ESM.Checked = True
                    Safety_ESM.Enabled = True
                    If SafetyMode = 5 Then
                        Safety_DM.Checked = False
                        Safety_DM.Enabled = True
                    Else
                        Safety_DM.Checked = True
                        Safety_DM.Enabled = True
                    End If
                End If

            End If


        ElseIf SafetyMode <= 10 And SafetyMode >= 8 Then

            ' Do button state changes for the Augmented SM modes (8-10)
            If CascadedConfig = 3 Then
                ' Modes 8 to 10 exist only for Middle and Last devices, so the device mode is
                ' forced to one of them here. Any value other than Middle selects Last.
                CurrentDeviceMode = DeviceMode.MiddleDevice
                RadioSelect_MiddleDevice.Checked = True
            Else
                CurrentDeviceMode = DeviceMode.LastDevice
                RadioSelect_LastDevice.Checked = True
            End If
            Safety_DM.Checked = False
            Safety_DM.Enabled = False
            Safety_ESM.Checked = False
            Safety_ESM.Enabled = False

            ' DM and ESM do not apply to Middle or Last devices. Status Only is offered only with
            ' SLS (modes 9 and 10).
            If SafetyMode = 8 Then
                SafetyFunctionsBox.Enabled = True
                StopType_SafeStop.Checked = True
                Safety_StatusOnly.Checked = False
                Safety_StatusOnly.Enabled = False
            ElseIf SafetyMode = 9 Then
                SafetyFunctionsBox.Enabled = True
                StopType_SLS.Checked = True
                Safety_StatusOnly.Checked = False
                Safety_StatusOnly.Enabled = True
            Else
                SafetyFunctionsBox.Enabled = True
                StopType_SLS.Checked = True
                Safety_StatusOnly.Checked = True
                Safety_StatusOnly.Enabled = True
            End If

        Else

            ' Something is wrong with the SM.  Set to a default state.
            CurrentDeviceMode = DeviceMode.DisableDevice
            ' Only the device mode variable is reset here. The device radio buttons keep whatever
            ' they showed, and the mode number still goes to SetSafetyLabel unchanged.
            SafetyFunctionsBox.Enabled = False
            StopType_SafeStop.Checked = False
            StopType_SLS.Checked = False
            Safety_StatusOnly.Checked = False
            Safety_StatusOnly.Enabled = False
            Safety_DM.Checked = False
            Safety_DM.Enabled = False
            Safety_ESM.Checked = False
            Safety_ESM.Enabled = False

        End If

        ' Update the HMI
        SetSafetyLabel(CurrentSafetyMode)

        ' Ensure the safety mode control is correct
        Dim tmp As Integer = GetSafetyMode()
        ' Round-trip check: the controls set above must read back as the same mode through
        ' GetSafetyMode. A mode outside 0..10 always fails this check, because the fallback branch
        ' leaves the device buttons as they were and GetSafetyMode can only return 0 to 10.
        If CurrentSafetyMode <> tmp Then

            MessageBox.Show("Error generating safety mode")

        End If


        ' The lock is released only after every Checked and Enabled change above. None of the
        ' CheckedChanged handlers fired in between may recompute the mode or write a parameter,
        ' because that would raise the change events that called this routine in the first place.
        InSetupForSafetyMode = False

    End Sub

    ''' <summary>
    ''' Inverse of SetupForSafetyMode. Single or First gives 1 or 2 for Safe Stop (DM off or on), 7
    ''' for Status Only, and 3 to 6 for SLS (DM adds 1, ESM adds 2). Middle or Last gives 8 for Safe
    ''' Stop, 9 for SLS, and 10 for SLS with Status Only. Any change to one mapping must be made in
    ''' both routines.
    ''' </summary>
    Private Function GetSafetyMode() As Integer

        ' Given the current buttons state, after the DM button change is applied,
        ' get the SM value to display.

        ' Trigger on Device Mode
        If RadioSelect_DisableDevice.Checked = True Then
            Return 0

        ElseIf RadioSelect_FirstDevice.Checked = True Or RadioSelect_SingleDevice.Checked = True Then

            ' Trigger on SS function type
            If StopType_SafeStop.Checked = True Then

                If Safety_DM.Checked = False Then
                    Return 1
                Else
                    Return 2
                End If

            ElseIf Safety_StatusOnly.Checked = True Then

                ' Status Only outranks DM and ESM, so mode 7 is returned whatever those boxes
                ' show.
                Return 7

            Else
                ' Trigger on DM checkbox only on the SLS group of Safety Modes
                If Safety_DM.Checked = False Then
                    If Safety_ESM.Checked = False Then
                        Return 3
                    Else
                        Return 5
                    End If
                Else
                    If Safety_ESM.Checked = False Then
                        Return 4
                    Else
                        Return 6
                    End If
                End If

            End If

        Else

            ' Running as a middle/last device
            ' Trigger on SS function type
            If StopType_SafeStop.Checked = True Then

                ' Reached for Middle, for Last, and also when no device button is checked. DM and
                ' ESM are not read in this group.
                Return 8

            Else
                If Safety_StatusOnly.Checked = False Then
                    Return 9
                Else
                    Return 10
                End If
            End If


        End If


    End Function
    ''' <summary>
    ''' Precondition: CurrentDeviceMode must already hold the newly selected device. This routine
    ''' applies the option rules for that device. Options that were already enabled keep their
    ''' checked state, so an earlier user choice survives a device change where it is still allowed.
    ''' </summary>
    Private Sub SetStateAfterDeviceModeSelect()
        ' This routine is called after a DM event has occured.
        ' CurrentDeviceMode should be phrased first before calling for proper operation


        ' Here drive mode has been changed.  Need to initiate the SLS , DM, and StatOnly checkboxes 
        ' Seperate the behavior based on the type of drive mode selected...
        If CurrentDeviceMode = DeviceMode.DisableDevice Then

            ' In this state, no checkboxes can be set.  SafetyFunctionsBox disabled
            SafetyFunctionsBox.Enabled = False
            StopType_SafeStop.Checked = False
            StopType_SLS.Checked = False
            Safety_StatusOnly.Checked = False
            Safety_StatusOnly.Enabled = False
            Safety_DM.Checked = False
            Safety_DM.Enabled = False
            Safety_ESM.Checked = False
            Safety_ESM.Enabled = False

        ElseIf (CurrentDeviceMode = DeviceMode.SingleDevice) Or (CurrentDeviceMode = DeviceMode.FirstDevice) Then

            ' In this state, all checkboxes available.  StopType must be set to SS or SLS or StatusOnly

            ' DM has no effect on the behavior of the SLS/SS, and StatOnly checkboxes
            ' All checkboxes are operational.  The StatOnly checkbox, when checked, disables the other 2.

            ' Set the SafetyFuncBox if it isn't already
            If SafetyFunctionsBox.Enabled = False Then
                ' Coming from DisableDevice the stop type group is empty, so Safe Stop is chosen
                ' as the default. Otherwise GetSafetyMode would fall through to an SLS mode with
                ' no stop type selected.
                SafetyFunctionsBox.Enabled = True
                StopType_SafeStop.Checked = True
            End If

            ' Safe Stop offers only DM, so Status Only and ESM are cleared and locked.
            If StopType_SLS.Checked = False Then

                ' SLS is not checked.  No other options available

                '   Stat Only must be unchecked and disabled
                Safety_StatusOnly.Checked = False
                Safety_StatusOnly.Enabled = False
                '   ESM must be set and disabled
                Safety_ESM.Checked = False
                Safety_ESM.Enabled = False
                '   DM must be set to last state... if it isn't necessary, set the state.
                If Safety_DM.Enabled = False Then
                    ' DM is cleared only when it was locked before. If it was already available,
                    ' the user's last choice is kept.
                    Safety_DM.Checked = False
                    Safety_DM.Enabled = True
                End If

            Else

                ' SLS is checked.  Now check it's children SS and StaOnly.  
                If Safety_StatusOnly.Enabled = False Then

                    ' Enable StatOnly. 
                    Safety_StatusOnly.Checked = False
                    Safety_StatusOnly.Enabled = True

                End If

                ' Status Only rules out DM and ESM. Otherwise both options become available, and
                ' any that were locked are unchecked first.
                If Safety_StatusOnly.Checked = False Then

                    ' The Stat only checkbox is unchecked, hence both the DM and ESM checkboxes must be enabled.
                    If Safety_DM.Enabled = False Then
                        Safety_DM.Checked = False
                        Safety_DM.Enabled = True
                    End If
                    If Safety_ESM.Enabled = False Then
                        Safety_ESM.Checked = False
                        Safety_ESM.Enabled = True
                    End If

                Else

                    ' The Stat only checkbox is checked, hence both the DM and ESM checkboxes must be unchecked and disabled
                    Safety_DM.Checked = False
                    Safety_DM.Enabled = False
                    Safety_ESM.Checked = False
                    Safety_ESM.Enabled = False

                End If

            End If

        Else

            ' In this state, DM and ESM options aren't available, and one checkbox has to be set.

            ' Set the SafetyFuncBox if it isn't already
            If SafetyFunctionsBox.Enabled = False Then
                ' Same default as for Single and First, so a device coming from DisableDevice
                ' starts at mode 8.
                SafetyFunctionsBox.Enabled = True
                StopType_SafeStop.Checked = True
            End If

            ' DM and ESM are never part of modes 8 to 10, so they are always cleared here.
            Safety_DM.Checked = False
            Safety_DM.Enabled = False

            Safety_ESM.Checked = False
            Safety_ESM.Enabled = False


            ' SLS is the only other option here.  If the page is initializing or returning to the original state 
            ' Then It's possible SLS has never been enabled related to DM usage. Need to enable it!
            If StopType_SLS.Checked = False Then
                ' Status Only is offered only with SLS (mode 10). With Safe Stop it stays cleared
                ' and locked.
                Safety_StatusOnly.Checked = False
                Safety_StatusOnly.Enabled = False
            Else
                If Safety_StatusOnly.Enabled = False Then
                    Safety_StatusOnly.Checked = False
                    Safety_StatusOnly.Enabled = True
                End If
            End If


        End If


    End Sub

#Region "Button Change Events"

    Private Sub RadioSelect_DisableDevice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioSelect_DisableDevice.CheckedChanged
        ' Changes made by SetupForSafetyMode are skipped here, so only user actions write the
        ' parameters.
        If InSetupForSafetyMode = True Then Exit Sub

        ' CheckedChanged fires for the button being unchecked as well as the one being checked.
        ' Only the newly checked button carries out the change.
        If RadioSelect_DisableDevice.Checked = True Then
            ' Set the state
            CurrentDeviceMode = DeviceMode.DisableDevice
            ' The option rules must be applied before GetSafetyMode reads the controls. Otherwise
            ' the mode would be computed from options the new device cannot use.
            SetStateAfterDeviceModeSelect()

            ' Do the safety mode change
            CurrentSafetyMode = GetSafetyMode()

            ' Update the HMI
            SetSafetyLabel(CurrentSafetyMode)


            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue <> CurrentSafetyMode Then
                ' The cached value is written only when it differs. This keeps Dirty false and
                ' avoids a change event when the selection already matches.
                Wizard.GetCachedParameter(portNumber, Param_SafetyMode).SetInternalValue(CurrentSafetyMode)
                Dirty = True
            End If
            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue <> CurrentDeviceMode Then
                Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).SetInternalValue(CurrentDeviceMode)
                Dirty = True
            End If

        End If

    End Sub

    Private Sub RadioSelect_SingleDevice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioSelect_SingleDevice.CheckedChanged
        If InSetupForSafetyMode = True Then Exit Sub
        If RadioSelect_SingleDevice.Checked = True Then
            ' Set the state
            CurrentDeviceMode = DeviceMode.SingleDevice
            SetStateAfterDeviceModeSelect()

            ' Do the safety mode change
            CurrentSafetyMode = GetSafetyMode()

            ' Update the HMI
            SetSafetyLabel(CurrentSafetyMode)

            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue <> CurrentSafetyMode Then
                Wizard.GetCachedParameter(portNumber, Param_SafetyMode).SetInternalValue(CurrentSafetyMode)
                Dirty = True
            End If
            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue <> CurrentDeviceMode - 1 Then
                Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).SetInternalValue(CurrentDeviceMode - 1)
                Dirty = True
            End If

        End If

    End Sub

    Private Sub RadioSelect_FirstDevice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioSelect_FirstDevice.CheckedChanged
        If InSetupForSafetyMode = True Then Exit Sub
        If RadioSelect_FirstDevice.Checked = True Then
            ' Set the state
            CurrentDeviceMode = DeviceMode.FirstDevice
            SetStateAfterDeviceModeSelect()

            ' Do the safety mode change
            CurrentSafetyMode = GetSafetyMode()

            ' Update the HMI
            SetSafetyLabel(CurrentSafetyMode)


            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue <> CurrentSafetyMode Then
                Wizard.GetCachedParameter(portNumber, Param_SafetyMode).SetInternalValue(CurrentSafetyMode)
                Dirty = True
            End If
            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue <> CurrentDeviceMode - 1 Then
                Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).SetInternalValue(CurrentDeviceMode - 1)
                Dirty = True
            End If

        End If
    End Sub

    Private Sub RadioSelect_MiddleDevice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioSelect_MiddleDevice.CheckedChanged
        If InSetupForSafetyMode = True Then Exit Sub
        If RadioSelect_MiddleDevice.Checked = True Then
            ' Set the state
            CurrentDeviceMode = DeviceMode.MiddleDevice
            SetStateAfterDeviceModeSelect()

            ' Do the safety mode change
            CurrentSafetyMode = GetSafetyMode()

            ' Update the HMI
            SetSafetyLabel(CurrentSafetyMode)

            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue <> CurrentSafetyMode Then
                Wizard.GetCachedParameter(portNumber, Param_SafetyMode).SetInternalValue(CurrentSafetyMode)
                Dirty = True
            End If
            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue <> CurrentDeviceMode - 1 Then
                Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).SetInternalValue(CurrentDeviceMode - 1)
                Dirty = True
            End If

        End If

    End Sub

    Private Sub RadioSelect_LastDevice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioSelect_LastDevice.CheckedChanged
        If InSetupForSafetyMode = True Then Exit Sub
        If RadioSelect_LastDevice.Checked = True Then
            ' Set the state
            CurrentDeviceMode = DeviceMode.LastDevice
            SetStateAfterDeviceModeSelect()

            ' Do the safety mode change
            CurrentSafetyMode = GetSafetyMode()

            ' Update the HMI
            SetSafetyLabel(CurrentSafetyMode)

            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue <> CurrentSafetyMode Then
                Wizard.GetCachedParameter(portNumber, Param_SafetyMode).SetInternalValue(CurrentSafetyMode)
                Dirty = True
            End If
            ' Do the parameter write
            If Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).InternalValue <> CurrentDeviceMode - 1 Then
                Wizard.GetCachedParameter(portNumber, Param_CascadedConfig).SetInternalValue(CurrentDeviceMode - 1)
                Dirty = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' A single handler serves all stop type and option controls. Only the safety mode is written
    ''' here, because the device mode cannot change from these controls.
    ''' </summary>
    Private Sub SafetyOptions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopType_SLS.CheckedChanged, StopType_SafeStop.CheckedChanged, Safety_StatusOnly.CheckedChanged, Safety_DM.CheckedChanged, Safety_ESM.CheckedChanged
        If InSetupForSafetyMode = True Then Exit Sub

        ' Get the current checkbox state
        CurrentSafetyMode = GetSafetyMode()

        ' Update the HMI
        SetSafetyLabel(CurrentSafetyMode)

        ' Do the parameter write
        If Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue <> CurrentSafetyMode Then
            Wizard.GetCachedParameter(portNumber, Param_SafetyMode).SetInternalValue(CurrentSafetyMode)
            Dirty = True
        End If

    End Sub

    Private Sub SetSafetyLabel(ByVal SafetyMode As String)
        SafetyModeLabel.Text = SafetyMode.ToString

        ' The mode is converted between string and number implicitly. This works for the integer
        ' text passed in by this page.
        Select Case SafetyMode
            Case 0
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode0

            Case 1
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode1

            Case 2
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode2

            Case 3
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode3

            Case 4
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode4

            Case 5
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode5

            Case 6
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode6

            Case 7
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode7
            Case 8
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode8
            Case 9
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode9
            Case 10
                SafetyModeDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyMode10
            ' For a value outside 0..10 the number label is updated but the description keeps its
            ' previous text.
            Case Else
                ' SM is out of range!!!!

        End Select


    End Sub

#End Region

#Region "MouseOver"

    Private Sub Safety_ESM_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Safety_ESM.MouseEnter

        HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyFunction_ESM

    End Sub
    Private Sub Safety_ESM_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Safety_ESM.MouseLeave

        HoverDescription.Text = ""

    End Sub
    Private Sub Safety_DM_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Safety_DM.MouseEnter

        HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyFunction_DM

    End Sub
    Private Sub Safety_DM_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Safety_DM.MouseLeave

        HoverDescription.Text = ""

    End Sub

    ''' <summary>
    ''' Status Only has its own description for Middle and Last devices, since there it combines
    ''' with modes 9 and 10 rather than mode 7.
    ''' </summary>
    Private Sub Safety_StatusOnly_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Safety_StatusOnly.MouseEnter

        ' Use different desc if we are on a middle/last dm
        If CurrentDeviceMode = DeviceMode.MiddleDevice Or CurrentDeviceMode = DeviceMode.LastDevice Then
            HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyFunction_StatusOnly_Slave
        Else
            HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.SafetyFunction_StatusOnly_SLS
        End If

    End Sub
    Private Sub Safety_StatusOnly_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Safety_StatusOnly.MouseLeave

        HoverDescription.Text = ""

    End Sub
    Private Sub RadioSelect_DisableDevice_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_DisableDevice.MouseEnter

        HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.DeviceMode_Disable

    End Sub
    Private Sub RadioSelect_DisableDevice_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_DisableDevice.MouseLeave

        HoverDescription.Text = ""

    End Sub
    Private Sub RadioSelect_FirstDevice_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_FirstDevice.MouseEnter

        HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.DeviceMode_First

    End Sub
    Private Sub RadioSelect_FirstDevice_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_FirstDevice.MouseLeave

        HoverDescription.Text = ""

    End Sub
    Private Sub RadioSelect_LastDevice_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_LastDevice.MouseEnter

        HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.DeviceMode_Last

    End Sub
    Private Sub RadioSelect_LastDevice_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_LastDevice.MouseLeave

        HoverDescription.Text = ""

    End Sub
    Private Sub RadioSelect_MiddleDevice_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_MiddleDevice.MouseEnter

        HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.DeviceMode_Middle

    End Sub
    Private Sub RadioSelect_MiddleDevice_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_MiddleDevice.MouseLeave

        HoverDescription.Text = ""

    End Sub
    Private Sub RadioSelect_SingleDevice_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_SingleDevice.MouseEnter

        HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.DeviceMode_Single

    End Sub
    Private Sub RadioSelect_SingleDevice_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSelect_SingleDevice.MouseLeave

        HoverDescription.Text = ""

    End Sub
    Private Sub StopType_SafeStop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopType_SafeStop.MouseEnter

        HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.StopType_SafeStop

    End Sub
    Private Sub StopType_SafeStop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopType_SafeStop.MouseLeave

        HoverDescription.Text = ""

    End Sub
    Private Sub StopType_SLS_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopType_SLS.MouseEnter

        HoverDescription.Text = My.Resources.SafeSpeedMonitor_Safety_Mode_Page_Page2.StopType_SLS

    End Sub
    Private Sub StopType_SLS_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopType_SLS.MouseLeave

        HoverDescription.Text = ""

    End Sub
#End Region

End Class
