''' <summary>
''' A wizard page that runs a drive's static or rotating auto-tune, shows the outcome and lists the
''' parameter changes the tune caused. OnLoad builds the list of parameters to push to the drive and
''' limits two editable text boxes by values derived from cached parameters 41 and 42. When the
''' drive is writable, OnPageShow saves parameters 361 to 366 and writes zero to them, and
''' OnPageUnshow writes the saved values back. OnPageShow starts driveControl only when the drive is
''' also online. A tune button takes a snapshot through CreatePendingChanges and sets TuneStep to 1;
''' after that, each ReceivedStatusMessage event moves the TuneStep state machine on by at most one
''' step: wait for stop, write parameters, start, wait, read the result, stop, then record changes.
''' GetAppliedChanges reports the text that the state machine and CreatePendingChanges build up.
''' </summary>
Public Class PF700H_AutoTune_Page
    Inherits SylaTec.WizardPage
    ''' <summary>
    ''' Filled from DeviceAccessObj in OnPageShow only when the drive is online and writable, then
    ''' handed to driveControl there and again in EnableDriveControl.
    ''' </summary>
    Protected referenceAndFeedbackInfo As StructReferenceOrFeedBackInfo

    'Dig Inputs
    Protected DigIn1 As Integer
    ''' <summary>
    ''' DigIn1 to DigIn6 hold the internal values of parameters 361 to 366 read in OnPageShow, so
    ''' OnPageUnshow can write them back after the page has zeroed them.
    ''' </summary>
    Protected DigIn2 As Integer
    Protected DigIn3 As Integer
    Protected DigIn4 As Integer
    Protected DigIn5 As Integer
    Protected DigIn6 As Integer

    ''' <summary>
    ''' StoredValue snapshots, added only while the collection is empty, so the values from before
    ''' the first tune remain the baseline for every later comparison on this page instance.
    ''' </summary>
    Protected STOREDVALUES As New Collection
    ''' <summary>
    ''' Test results text; every assignment ends in Environment.NewLine, which GetAppliedChanges
    ''' relies on when trimming.
    ''' </summary>
    Protected APPLIEDCHANGESTESTS As String = ""
    Protected APPLIEDCHANGESCHANGES As String = ""
    Protected myWizard As SylaTec.TreeWizardForm = Wizard
    ''' <summary>
    ''' Parameter numbers whose cached values are written to the drive in TuneStep 2 and snapshotted
    ''' by CreatePendingChanges, in the order they are added.
    ''' </summary>
    Protected parametersToWrite As New Collection
    ''' <summary>
    ''' 0 when idle, 1 for the static tune, 2 for the rotate tune; TuneStep 2 writes this value to
    ''' parameter 61.
    ''' </summary>
    Protected TuneType As Integer
    ''' <summary>
    ''' Current step, 0 to 6, of driveControl_ReceivedStatusMessage; the tune buttons act only at 0.
    ''' </summary>
    Protected TuneStep As Integer
    ''' <summary>
    ''' Counts status messages while a step waits; set to 0 whenever a wait begins.
    ''' </summary>
    Protected Counter As Integer

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' In the designer, no wizard cache or device is available, so everything below is skipped.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        TuneType = 0 'No Tune Currently Running
        TuneStep = 0 'Start Drive Running State

        CautionText.Rtf = My.Resources.PF700H_AutoTune_Page2.Caution

        ' Tooltips join the parameter number with the name held in the wizard cache, giving text
        ' of the form "[P62 - name]".
        Wizard.WizardToolTip.SetToolTip(irvoltagedropLabel, "[P62 - " & Wizard.GetCachedParameter(portNumber, 62).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(fluxcurrentrefLabel, "[P63 - " & Wizard.GetCachedParameter(portNumber, 63).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(StaticTuneButton, My.Resources.PF700H_AutoTune_Page2.InitStatic)
        Wizard.WizardToolTip.SetToolTip(RotateTuneButton, My.Resources.PF700H_AutoTune_Page2.InitRotate)

        'this ParameterTextBoxes hold values that can be changed based on physical parameters
        parametersToWrite.Add(49)
        irvoltagedropTextBox.OverrideParameterBounds = True
        fluxcurrentrefTextBox.OverrideParameterBounds = True
        Me.Dirty = False
        ' The limits are computed from parameters 41 and 42 as they are cached now; IsPageLegal
        ' computes them again later.
        ModifyMinMax()

        ' The order of these additions sets the order of the drive writes in TuneStep 2 and of the
        ' snapshots.
        parametersToWrite.Add(41)
        parametersToWrite.Add(42)
        parametersToWrite.Add(43)
        parametersToWrite.Add(44)
        parametersToWrite.Add(45)
        parametersToWrite.Add(46)
        parametersToWrite.Add(53)
        parametersToWrite.Add(69)
        parametersToWrite.Add(71)
        parametersToWrite.Add(72)
        parametersToWrite.Add(79)
        parametersToWrite.Add(80)

        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' The limits come from cached parameters 41 and 42, which can change after OnLoad, so they are
    ''' recomputed before base validation runs.
    ''' </summary>
    Public Overrides Function IsPageLegal() As Boolean
        ModifyMinMax()
        Return MyBase.IsPageLegal()
    End Function

    Public Overrides Function GetAppliedChanges() As System.Collections.ArrayList
        Dim appliedChangeList As New ArrayList

        If APPLIEDCHANGESTESTS <> "" Then
            ' This drops the trailing Environment.NewLine from the copy reported. The field keeps
            ' it, so every call reports the same text.
            appliedChangeList.Add(APPLIEDCHANGESTESTS.Substring(0, (APPLIEDCHANGESTESTS.Length - Environment.NewLine.Length)))
        End If

        If APPLIEDCHANGESCHANGES <> "" Then
            ' Trimmed the same way; CreatePendingChanges always ends this text with
            ' Environment.NewLine, so the length never drops below zero.
            appliedChangeList.Add(APPLIEDCHANGESCHANGES.Substring(0, (APPLIEDCHANGESCHANGES.Length - Environment.NewLine.Length)))
        End If

        Return appliedChangeList
    End Function
    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
    End Sub

    Protected Sub SetMinMax(ByRef myTextBox As SylaTec.ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        If myTextBox.ParameterNumber > 0 Then
            If Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
                myTextBox.Text = newMax
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_AutoTune_Page2.NewMaxChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
                myTextBox.Text = newMin
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_AutoTune_Page2.NewMinChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If
            ' The new limits are stored on the box whether or not a clamp happened.
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If
    End Sub
    Protected Sub ModifyMinMax()
        ' The IR voltage drop box may go up to half of parameter 41's internal value, and the flux
        ' current box up to the full internal value of parameter 42; both have a minimum of "0".
        SetMinMax(irvoltagedropTextBox, MultInternaltoEng(41, 0.5), "0")
        SetMinMax(fluxcurrentrefTextBox, MultInternaltoEng(42, 1), "0")
    End Sub

    ''' <summary>
    ''' Removes the error icon set by SetMinMax as soon as the user edits either box.
    ''' </summary>
    Private Sub UnsetInfoDueToTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles irvoltagedropTextBox.TextChanged, fluxcurrentrefTextBox.TextChanged
        Wizard.WizardInfoProvider.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Scales the cached internal value and converts the result to engineering text through
    ''' DeviceAccessObj. CInt rounds halves to even: 101 × 0.5 = 50.5 gives 50, and 103 × 0.5 = 51.5
    ''' gives 52.
    ''' </summary>
    Protected Function MultInternaltoEng(ByVal Parameter As Integer, ByVal MultFactor As Double) As String
        Dim DataSet As String = ""
        Dim DataSetInt As Integer = CInt(Wizard.GetCachedParameter(portNumber, Parameter).pi.nValue * MultFactor)
        DeviceAccessObj.ConvertParameterInternalValueToEngineer(portNumber, Parameter, DataSetInt, DataSet)
        Return DataSet
    End Function

    Public Overrides Sub OnPageShow()
        faultPanel.Visible = False
        testPanel.Visible = True
        'DigIn1
        DigIn1 = Wizard.GetCachedParameter(portNumber, 361).InternalValue
        ' The values are read before the writes below zero them, so the originals can be restored.
        DigIn2 = Wizard.GetCachedParameter(portNumber, 362).InternalValue
        DigIn3 = Wizard.GetCachedParameter(portNumber, 363).InternalValue
        DigIn4 = Wizard.GetCachedParameter(portNumber, 364).InternalValue
        DigIn5 = Wizard.GetCachedParameter(portNumber, 365).InternalValue
        DigIn6 = Wizard.GetCachedParameter(portNumber, 366).InternalValue


        Dim bIsDeviceOnline As Boolean
        DeviceAccessObj.IsDeviceOnline(bIsDeviceOnline)
        Dim [readOnly] As Boolean = DeviceAccessObj.ReadOnlyMode

        ' The inputs are zeroed whenever the drive is writable, even when it is offline;
        ' OnPageUnshow restores them under the same read-only test.
        If [readOnly] = False Then
            Wizard.WriteInternalValueToParameter(0, 361, portNumber, False)
            Wizard.WriteInternalValueToParameter(0, 362, portNumber, False)
            Wizard.WriteInternalValueToParameter(0, 363, portNumber, False)
            Wizard.WriteInternalValueToParameter(0, 364, portNumber, False)
            Wizard.WriteInternalValueToParameter(0, 365, portNumber, False)
            Wizard.WriteInternalValueToParameter(0, 366, portNumber, False)
        End If

        ' There are three outcomes: online and writable enables testing and starts drive control;
        ' writable but offline, or read-only, disables testPanel and shows the matching message.
        If bIsDeviceOnline = True And [readOnly] = False Then
            testPanel.Enabled = True
            infoLabel.Visible = False
            DeviceAccessObj.GetReferenceOrFeedBackInfo(referenceAndFeedbackInfo)
            driveControl.SetReferenceAndFeedbackInfo(referenceAndFeedbackInfo)
            EnableDriveControl()
        ElseIf [readOnly] = False Then
            testPanel.Enabled = False
            infoLabel.Visible = True
            infoLabel.Text = My.Resources.PF700H_AutoTune_Page2.DriveOffline
        Else
            testPanel.Enabled = False
            infoLabel.Visible = True
            infoLabel.Text = My.Resources.PF700H_AutoTune_Page2.ReadOnlyMode
        End If
    End Sub

    Public Overrides Sub OnPageUnshow()
        ' Re-enables the buttons disabled by a running tune or by
        ' driveControl_ReceivedErrorMessage.
        StaticTuneButton.Enabled = True
        RotateTuneButton.Enabled = True
        If driveControl.ControlThreadIsRunning = True Then
            DisableDriveControl()
        End If

        Dim [readOnly] As Boolean = DeviceAccessObj.ReadOnlyMode

        If [readOnly] = False Then
            ' Writes back the values saved in OnPageShow; if OnPageShow never ran, the fields
            ' still hold 0.
            Wizard.WriteInternalValueToParameter(DigIn1, 361, portNumber, False)
            Wizard.WriteInternalValueToParameter(DigIn2, 362, portNumber, False)
            Wizard.WriteInternalValueToParameter(DigIn3, 363, portNumber, False)
            Wizard.WriteInternalValueToParameter(DigIn4, 364, portNumber, False)
            Wizard.WriteInternalValueToParameter(DigIn5, 365, portNumber, False)
            Wizard.WriteInternalValueToParameter(DigIn6, 366, portNumber, False)
        End If

        DisableDriveControl()
    End Sub

    Protected Sub EnableDriveControl()
        driveControl.SetReferenceAndFeedbackInfo(referenceAndFeedbackInfo)
        driveControl.SetDriveReferenceText("5")
        driveControl.StartDriveControl(DeviceAccessObj, 5)
        ' The start inhibit check runs only after driveControl has been started.
        CheckStartInhibit()
    End Sub

    Protected Sub DisableDriveControl()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The command and the reference are set before StopDriveControl is called, with the wait
        ' cursor shown until that call returns.
        driveControl.DriveLogicCommand = 1
        driveControl.DriveReference = 0
        driveControl.StopDriveControl()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Protected Sub StartDrive()
        ' The command is set and then cleared straight away; StopDrive follows the same pattern
        ' with 9.
        driveControl.DriveLogicCommand = 18
        driveControl.DriveLogicCommand = 0
    End Sub

    Protected Sub StopDrive()
        driveControl.DriveLogicCommand = 9
        driveControl.DriveLogicCommand = 0
    End Sub

    Protected Sub driveControl_ReceivedErrorMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedErrorMessage
        System.Windows.Forms.MessageBox.Show(My.Resources.PF700H_AutoTune_Page2.ControlErrorMessage, My.Resources.PF700H_AutoTune_Page2.ControlError, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        ' After a control error both tune buttons stay disabled until OnPageUnshow enables them
        ' again.
        StaticTuneButton.Enabled = False
        RotateTuneButton.Enabled = False
        DisableDriveControl()
    End Sub

    Protected Sub CheckStartInhibit()
        faultPanel.Visible = False
        Dim value As Integer
        ' Parameter 214 is read directly from the drive: zero shows checkPanel and leaves testing
        ' enabled, while any other value disables testPanel and shows the inhibit message.
        DeviceAccessObj.GetParameterValue(Me.portNumber, 214, value)
        If value = 0 Then
            testPanel.Visible = True
            infoLabel.Visible = False
            checkPanel.Visible = True
        Else
            testPanel.Enabled = False
            infoLabel.Visible = True
            infoLabel.Text = My.Resources.PF700H_AutoTune_Page2.StartInhibits
        End If
    End Sub


    ''' <summary>
    ''' Runs once per status message from driveControl and moves TuneStep on by at most one step.
    ''' Step 1 waits for the drive to stop, step 2 writes parameters and starts the tune, step 3
    ''' waits for parameter 61 to leave TuneType, step 4 reads the result and stops the drive, step
    ''' 5 waits for the stop, and step 6 records changes and returns to idle.
    ''' </summary>
    Protected Sub driveControl_ReceivedStatusMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedStatusMessage

        If TuneStep = 0 Then 'if no tunes are running
        ElseIf TuneStep = 1 Then '1 is checking the status of an autotune.  3 is drive online already for an autotune.
            Dim driveStatus As Integer
            DeviceAccessObj.GetParameterValue(Me.portNumber, 210, driveStatus)
            ' The wait ends once the bit with value 2 in parameter 210 reads clear.
            If (driveStatus And 2) = 0 Then
                TuneStep = 2
            ElseIf Counter > 200 Then 'NOT STOPPING PROPERLY
                If TuneType = 1 Then
                    StaticTuneButton.Text = My.Resources.PF700H_AutoTune_Page2.StaticTune
                    RotateTuneButton.Enabled = True
                ElseIf TuneType = 2 Then
                    RotateTuneButton.Text = My.Resources.PF700H_AutoTune_Page2.RotateTune
                    StaticTuneButton.Enabled = True
                End If
                TuneStep = 0
                TuneType = 0
                Counter = 0
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox(My.Resources.PF700H_AutoTune_Page2.UnableToStop)
            End If
            Counter = Counter + 1
        ElseIf TuneStep = 2 Then
            'write params
            For Each Param As Integer In parametersToWrite
                ' Pushes each cached internal value to the drive, so values edited in the wizard
                ' are on the drive before the tune starts.
                Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param).pi.nValue, Param, portNumber, False)
            Next

            'Do the step we want the drive to start
            DeviceAccessObj.SetParameterValue(Me.portNumber, 61, TuneType)
            Counter = 0
            TuneStep = 3
            StartDrive()
        ElseIf TuneStep = 3 Then
            'wait for mode to change to tune type. wait up to X seconds.
            Dim tuneState As Integer = TuneType
            DeviceAccessObj.GetParameterValue(Me.portNumber, 61, tuneState)
            ' The step stays here while parameter 61 still equals TuneType, for at most about 1001
            ' messages, and then moves to step 4 whatever the value.
            If tuneState = TuneType And Counter <= 1000 Then
                Counter = Counter + 1
            Else
                TuneStep = 4
            End If
        ElseIf TuneStep = 4 Then
            Dim tuneState As Integer
            DeviceAccessObj.GetParameterValue(Me.portNumber, 61, tuneState)
            ' Parameter 61 back at 0 counts as completion, and the success text is appended, so
            ' results from several completed tunes add up.
            If tuneState = 0 Then
                If TuneType = 1 Then
                    staticcompletedLabel.Text = My.Resources.PF700H_AutoTune_Page2.TestCompleteYes
                    staticcompletedPicture.Visible = True
                    APPLIEDCHANGESTESTS = APPLIEDCHANGESTESTS & My.Resources.PF700H_AutoTune_Page2.StaticSuccess & Environment.NewLine
                ElseIf TuneType = 2 Then
                    rotatecompletedLabel.Text = My.Resources.PF700H_AutoTune_Page2.TestCompleteYes
                    rotatecompletedPicture.Visible = True
                    APPLIEDCHANGESTESTS = APPLIEDCHANGESTESTS & My.Resources.PF700H_AutoTune_Page2.RotateSuccess & Environment.NewLine
                End If
            ElseIf tuneState = 3 Then 'has converted to drive stop under control
                If TuneType = 1 Then
                    staticcompletedLabel.Text = My.Resources.PF700H_AutoTune_Page2.TestCompleteNo
                    ' Failure text replaces everything in APPLIEDCHANGESTESTS instead of appending
                    ' to it; the fault and timeout branches below do the same.
                    APPLIEDCHANGESTESTS = My.Resources.PF700H_AutoTune_Page2.StaticFailed & Environment.NewLine
                ElseIf TuneType = 2 Then
                    rotatecompletedLabel.Text = My.Resources.PF700H_AutoTune_Page2.TestCompleteNo
                    APPLIEDCHANGESTESTS = My.Resources.PF700H_AutoTune_Page2.RotateFailed & Environment.NewLine
                End If
                ' 2 ^ 7 is the Double 128, converted to Integer for the bit test on
                ' DriveLogicStatus. When the bit is set, the fault is cleared and faultPanel is
                ' shown in place of calculatePanel.
                Dim bit7 As Integer = 2 ^ 7 'under fault control
                If (driveControl.DriveLogicStatus And bit7) = bit7 Then
                    DeviceAccessObj.ClearDeviceFaultOrEvent(Me.portNumber)
                    faultPanel.Visible = True
                    calculatePanel.Visible = False
                    calculatePanel.Enabled = False
                Else
                    faultPanel.Visible = False
                    calculatePanel.Visible = True
                    calculatePanel.Enabled = True
                End If
            Else 'if there is a fault or the movement ends from timing out it should go to this branch
                Dim bit7 As Integer = 2 ^ 7 'under fault control
                ' The same bit separates a faulted tune from a timed-out one.
                If (driveControl.DriveLogicStatus And bit7) = bit7 Then
                    DeviceAccessObj.ClearDeviceFaultOrEvent(Me.portNumber)
                    If TuneType = 1 Then
                        staticcompletedLabel.Text = My.Resources.PF700H_AutoTune_Page2.TestCompleteFault
                        APPLIEDCHANGESTESTS = My.Resources.PF700H_AutoTune_Page2.StaticFaulted & Environment.NewLine
                    ElseIf TuneType = 2 Then
                        rotatecompletedLabel.Text = My.Resources.PF700H_AutoTune_Page2.TestCompleteFault
                        APPLIEDCHANGESTESTS = My.Resources.PF700H_AutoTune_Page2.RotateFaulted & Environment.NewLine
                    End If
                Else
                    If TuneType = 1 Then
                        staticcompletedLabel.Text = My.Resources.PF700H_AutoTune_Page2.TestCompleteTimeout
                        APPLIEDCHANGESTESTS = My.Resources.PF700H_AutoTune_Page2.StaticTimeout & Environment.NewLine
                    ElseIf TuneType = 2 Then
                        rotatecompletedLabel.Text = My.Resources.PF700H_AutoTune_Page2.TestCompleteTimeout
                        APPLIEDCHANGESTESTS = My.Resources.PF700H_AutoTune_Page2.RotateTimeout & Environment.NewLine
                    End If
                End If
            End If
            ' Every outcome stops the drive and moves to step 5 to wait for the stop.
            TuneStep = 5
            Counter = 0
            StopDrive()
        ElseIf TuneStep = 5 Then
            Dim driveStatus As Integer
            DeviceAccessObj.GetParameterValue(Me.portNumber, 210, driveStatus)
            ' The same stop wait and 200-message limit as step 1; a confirmed stop leads to step
            ' 6.
            If (driveStatus And 2) = 0 Then
                TuneStep = 6
            ElseIf Counter > 200 Then 'NOT STOPPING PROPERLY
                If TuneType = 1 Then
                    StaticTuneButton.Text = My.Resources.PF700H_AutoTune_Page2.StaticTune
                    RotateTuneButton.Enabled = True
                ElseIf TuneType = 2 Then
                    RotateTuneButton.Text = My.Resources.PF700H_AutoTune_Page2.RotateTune
                    StaticTuneButton.Enabled = True
                End If
                TuneStep = 0
                TuneType = 0
                Counter = 0
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                MsgBox(My.Resources.PF700H_AutoTune_Page2.UnableToStop)
            End If
            Counter = Counter + 1
        ElseIf TuneStep = 6 Then
            If TuneType = 1 Then
                ' CreatePendingChanges with first False compares the snapshots with current values
                ' and rebuilds the change text and the Dirty flag.
                CreatePendingChanges(False, False)
            ElseIf TuneType = 2 Then
                CreatePendingChanges(False, True)
            End If
            ' The boxes are reloaded from the cache's values for parameters 62 and 63, so they
            ' show the results of the tune.
            irvoltagedropTextBox.Text = Wizard.GetCachedParameter(portNumber, 62).Value.ToString
            fluxcurrentrefTextBox.Text = Wizard.GetCachedParameter(portNumber, 63).Value.ToString
            If TuneType = 1 Then
                StaticTuneButton.Text = My.Resources.PF700H_AutoTune_Page2.StaticTune
                RotateTuneButton.Enabled = True
            ElseIf TuneType = 2 Then
                RotateTuneButton.Text = My.Resources.PF700H_AutoTune_Page2.RotateTune
                StaticTuneButton.Enabled = True
            End If
            TuneStep = 0
            TuneType = 0
            Counter = 0
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub


    Protected Sub StaticTuneButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StaticTuneButton.Click
        ' Clicks are ignored unless the state machine is idle, so a tune can't be restarted while
        ' one is running.
        If TuneStep = 0 Then
            TuneType = 1
            StaticTuneButton.Text = My.Resources.PF700H_AutoTune_Page2.PleaseWait
            StaticTuneButton.Refresh()
            RotateTuneButton.Enabled = False
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Takes the baseline snapshot, which happens only on the first tune of this page
            ' instance.
            CreatePendingChanges(True, False)
            Counter = 0
            TuneStep = 1 'go to check if drive online waiting state
            ' The drive is stopped first, and step 1 waits for it to report stopped before any
            ' parameter is written.
            StopDrive()
        End If
    End Sub

    Protected Sub RotateTuneButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateTuneButton.Click
        If TuneStep = 0 Then
            TuneType = 2
            RotateTuneButton.Text = My.Resources.PF700H_AutoTune_Page2.PleaseWait
            RotateTuneButton.Refresh()
            StaticTuneButton.Enabled = False
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Takes the same snapshot as the static tune.
            CreatePendingChanges(True, False)
            Counter = 0
            TuneStep = 1 'go to check if drive online waiting state
            StopDrive()
        End If
    End Sub

    ''' <summary>
    ''' With first True, records a StoredValue for every parameter in parametersToWrite plus 62 and
    ''' 63, but only when none are stored yet. With first False, builds APPLIEDCHANGESCHANGES from
    ''' the snapshots and sets Dirty.
    ''' </summary>
    Protected Sub CreatePendingChanges(ByVal first As Boolean, ByVal rotate As Boolean)
        'Set values to original user values for the first time this page is loaded
        If first = True And STOREDVALUES.Count = 0 Then
            For Each item As Integer In parametersToWrite
                STOREDVALUES.Add(New StoredValue(item, portNumber, Wizard, DeviceAccessObj))
            Next
            STOREDVALUES.Add(New StoredValue(62, portNumber, Wizard, DeviceAccessObj))
            STOREDVALUES.Add(New StoredValue(63, portNumber, Wizard, DeviceAccessObj))
            'Get new values if the button has been pushed.
        ElseIf first = False Then
            ' The change text is rebuilt from scratch on each call, so it always reflects the
            ' current values against the first snapshot.
            APPLIEDCHANGESCHANGES = ""
            For Each item As StoredValue In STOREDVALUES
                ' Each non-empty CreateUpdatedString becomes its own line, indented by three
                ' spaces.
                If item.CreateUpdatedString.Length > 0 Then
                    APPLIEDCHANGESCHANGES = APPLIEDCHANGESCHANGES & "   " & item.CreateUpdatedString & Environment.NewLine
                End If
            Next
            ' Dirty is True only when at least one stored value reports a change; otherwise the
            ' text is just the NoChanges line.
            If APPLIEDCHANGESCHANGES = "" Then
                Me.Dirty = False
                APPLIEDCHANGESCHANGES = My.Resources.PF700H_AutoTune_Page2.NoChanges & Environment.NewLine
            Else
                Me.Dirty = True
                APPLIEDCHANGESCHANGES = My.Resources.PF700H_AutoTune_Page2.ChangesMade & Environment.NewLine & APPLIEDCHANGESCHANGES
            End If
        End If
    End Sub

End Class
