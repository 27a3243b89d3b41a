''' <summary>
''' Lets a user run the drive from the wizard page to check which way the motor turns, and records
''' the outcome and any parameter changes for the wizard's summary. OnLoad fills parametersToWrite
''' and snapshots them into STOREDVALUES, and OnPageShow starts or stops the driveControl polling
''' loop depending on whether the device is online and writable. Pressing start or jog first pushes
''' every listed cached parameter to the drive, and start also clears digital inputs 361–366 after
''' saving them. OnPageUnshow stops the drive and waits on parameter 210 before putting those inputs
''' back. It then builds APPLIEDCHANGESCHANGES, which GetAppliedChanges returns alongside the yes/no
''' test result text.
''' </summary>
Public Class PF700H_DirectionTest_Page
    Inherits SylaTec.WizardPage

    ''' <summary>
    ''' Captured on every OnPageShow before any drive control starts; nothing in this class reads it
    ''' back.
    ''' </summary>
    Protected originalJogReferenceText As String
    ''' <summary>
    ''' Filled from the device in EnableDriveControl and passed to driveControl, so its unit text
    ''' reflects the drive at the time control restarts.
    ''' </summary>
    Protected referenceAndFeedbackInfo As StructReferenceOrFeedBackInfo
    ''' <summary>
    ''' Set only by OnWizardCancel; once True, OnPageUnshow skips the change summary and
    ''' DisableDriveControl leaves the controls' enabled state alone.
    ''' </summary>
    Protected bCanceled As Boolean = False

    ''' <summary>
    ''' Holds one StoredValue per entry in parametersToWrite, built once on the first
    ''' CreatePendingChanges(True) call and then read to produce the change text.
    ''' </summary>
    Protected STOREDVALUES As New Collection

    ''' <summary>
    ''' True after OnLoad and whenever the page becomes invisible; the next start or jog press
    ''' writes every listed parameter to the drive and clears it.
    ''' </summary>
    Protected needToWriteParameters As Boolean
    ''' <summary>
    ''' Empty until the user answers the direction question; GetAppliedChanges uses its emptiness to
    ''' tell an unfinished test from a finished one.
    ''' </summary>
    Protected APPLIEDCHANGESTEXT As String = ""
    Protected APPLIEDCHANGESCHANGES As String = ""

    ''' <summary>
    ''' Added to the connected port number to get the speed reference value CheckForReference
    ''' expects, e.g. port 2 gives 2 + 17 = 19 in parameter 90.
    ''' </summary>
    Protected CONNECTEDTHROUGHPORT1_MINUS1 As Integer = 17
    ''' <summary>
    ''' Cleared on each OnPageShow so CheckForReference asks the speed reference question at most
    ''' once per page visit.
    ''' </summary>
    Protected DoNotBotherSpeedRef As Boolean

    Protected parametersToWrite As New Collection

    ''' <summary>
    ''' Starts True and goes False while start or jog is held; the status handler enables the speed
    ''' reference combo only when this is True and feedback reads zero.
    ''' </summary>
    Protected currentlyStopping As Boolean = True

    ''' <summary>
    ''' Values of parameters 361–366 saved on the first start press so OnPageUnshow can write them
    ''' back; DigInsSet marks that a saved set is pending restore.
    ''' </summary>
    Protected DigIn1 As Integer
    Protected DigIn2 As Integer
    Protected DigIn3 As Integer
    Protected DigIn4 As Integer
    Protected DigIn5 As Integer
    Protected DigIn6 As Integer
    Protected DigInsSet As Boolean = False

    ''' <summary>
    ''' Set on start press and never reset on release, so OnPageUnshow knows a start happened during
    ''' this visit and the digital inputs may need restoring.
    ''' </summary>
    Protected wMouseDown As Boolean = False

    ''' <summary>
    ''' Creates updated strings that contain what was changed when the user proceeds to the next page
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function GetAppliedChanges() As System.Collections.ArrayList

        'Create the strings
        Dim l_array As New ArrayList

        ' A finished test yields its result line plus the change text; an unfinished one with
        ' changes yields the "not completed" line instead; with neither, the list is empty.
        If APPLIEDCHANGESTEXT.Length > 0 Then
            l_array.Add(APPLIEDCHANGESTEXT)
            l_array.Add(APPLIEDCHANGESCHANGES)
        ElseIf APPLIEDCHANGESCHANGES.Length > 0 Then
            l_array.Add(My.Resources.PF700H_DirectionTest_Page2.DirectionTestNotCompleted)
            l_array.Add(APPLIEDCHANGESCHANGES)
        End If

        Return l_array

    End Function


    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Called when the wizard is loaded the 1ist time (only). 
    ''' This is where page specific parameters should be created and wizard-page specific hardware should be initialized.
    ''' </summary>
    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
    End Sub


    ''' <summary>
    ''' Called before the page is shown.  This is where page controls should be
    ''' initialized with their parameter values.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub OnPageShow()
        Dim speedUnits As Integer

        Dim is_online As Boolean
        ' The online flag comes back through the ByRef argument; the two flags select one of three
        ' layouts: the control tab, or the offline tab with an offline or read-only message.
        DeviceAccessObj.IsDeviceOnline(is_online)

        Dim readonly_mode As Boolean
        readonly_mode = DeviceAccessObj.ReadOnlyMode

        originalJogReferenceText = jogRefTextBox.Text

        ' Tab 1 holds the live drive controls and tab 0 the offline notice; the tab headers are
        ' hidden at run time, so this index is the only way to switch them.
        If is_online And Not readonly_mode Then 'online and NOT read only
            Me.TabControl1.SelectedIndex = 1
            ' Reload references
            EnableDriveControl()
        Else
            If Not readonly_mode Then 'offline
                Me.DisableDriveControl()
                Me.TabControl1.SelectedIndex = 0
                Me.offlineLabel.Text = My.Resources.PF700H_DirectionTest_Page2.DriveOffline
            Else 'read only mode
                Me.DisableDriveControl()
                Me.TabControl1.SelectedIndex = 0
                Me.offlineLabel.Text = My.Resources.PF700H_DirectionTest_Page2.ReadOnlyMode
            End If
        End If

        ' Reset here so each new visit to the page can ask again about the speed reference source.
        DoNotBotherSpeedRef = False

        ' Parameter 79 value 0 or 2 selects Hz and any other value RPM for both unit labels; this
        ' runs after EnableDriveControl, so it replaces the unit text set there.
        speedUnits = Wizard.GetCachedParameter(portNumber, 79).pi.nValue
        If speedUnits = 0 Or speedUnits = 2 Then
            Me.referenceUnitsLabel.Text = My.Resources.PF700H_DirectionTest_Page2.Hz
            Me.jogReferenceUnitsLabel.Text = My.Resources.PF700H_DirectionTest_Page2.Hz
        Else
            Me.referenceUnitsLabel.Text = My.Resources.PF700H_DirectionTest_Page2.RPM
            Me.jogReferenceUnitsLabel.Text = My.Resources.PF700H_DirectionTest_Page2.RPM
        End If

    End Sub


    Public Overrides Sub OnWizardCancel()
        ' Only flags the cancel; the flag is acted on later in OnPageUnshow and
        ' DisableDriveControl.
        Me.bCanceled = True

    End Sub


    Public Overrides Sub OnPageUnshow()

        ' Stopping control first also sends the stop command and a zero reference before the
        ' digital inputs are restored below.
        If driveControl.ControlThreadIsRunning Then
            DisableDriveControl()
        End If

        If wMouseDown Then
            wMouseDown = False
            Dim valueStruct As Integer
            Dim retVal As Integer = -1
            Dim count As Integer = 0

            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            ' Polls parameter 210 up to 15 times, 1.5 s apart (at most about 22.5 s), stopping
            ' early once a read succeeds with bit value 2 clear.
            While count < 15
                retVal = Me.DeviceAccessObj.GetParameterValue(Me.portNumber, 210, valueStruct)
                If retVal = 0 And (valueStruct And 2) = 0 Then
                    count = 15
                Else
                    count = count + 1
                    System.Threading.Thread.Sleep(1500)
                    ' A failed or not-yet-clear read forces retVal back to -1, so after 15 misses
                    ' the restore below is skipped and the inputs stay zeroed.
                    retVal = -1
                End If
            End While
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

            ' Restores the six saved input values only when the last poll succeeded and a saved
            ' set exists, then marks the set as used so it is not written twice.
            If retVal = 0 AndAlso DigInsSet Then
                Me.Wizard.WriteInternalValueToParameter(DigIn1, 361, Me.portNumber, False)
                Me.Wizard.WriteInternalValueToParameter(DigIn2, 362, Me.portNumber, False)
                Me.Wizard.WriteInternalValueToParameter(DigIn3, 363, Me.portNumber, False)
                Me.Wizard.WriteInternalValueToParameter(DigIn4, 364, Me.portNumber, False)
                Me.Wizard.WriteInternalValueToParameter(DigIn5, 365, Me.portNumber, False)
                Me.Wizard.WriteInternalValueToParameter(DigIn6, 366, Me.portNumber, False)
                DigInsSet = False
            End If
        End If

        ' A cancelled wizard needs no summary, so the change text is left as it was.
        If Me.bCanceled Then
            Exit Sub
        End If

        ' False means a start or jog press already wrote the parameters since the last time the
        ' page was hidden, so every stored parameter is summarised; otherwise only the jog
        ' reference is.
        If needToWriteParameters = False Then
            CreatePendingChanges(False)
            Exit Sub
        End If

        CreatePendingChangesJog()

    End Sub

    ''' <summary>
    ''' Enables all drive widgets, then hands driveControl fresh reference and feedback info and the
    ''' current reference text before starting its loop with DeviceAccessObj and 5.
    ''' </summary>
    Protected Sub EnableDriveControl()
        explanationLabel.Enabled = True
        startBtn.Enabled = True
        stopBtn.Enabled = True
        referenceTextBox.Enabled = True
        referenceLabel.Enabled = True
        referenceUnitsLabel.Enabled = True
        jogBtn.Enabled = True
        jogRefTextBox.Enabled = True
        jogReferenceLabel.Enabled = True
        jogReferenceUnitsLabel.Enabled = True
        fdbckTextBox.Enabled = True
        statusTextBox.Enabled = True

        ' Restart the driveControl:
        ' - Get the reference and feedback names, etc.

        DeviceAccessObj.GetReferenceOrFeedBackInfo(referenceAndFeedbackInfo)
        ' Must come before StartDriveControl so the loop scales and labels reference and feedback
        ' with the drive's current units.
        driveControl.SetReferenceAndFeedbackInfo(referenceAndFeedbackInfo)
        Me.referenceUnitsLabel.Text = referenceAndFeedbackInfo.strRefUnit

        driveControl.SetDriveReferenceText(Me.referenceTextBox.Text)
        driveControl.StartDriveControl(DeviceAccessObj, 5)
    End Sub

    Protected Sub DisableDriveControl()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ' Logic command 1 with a zero reference is set before the loop stops, so the last value
        ' sent to the drive is this one rather than a start or jog command.
        driveControl.DriveLogicCommand = 1
        driveControl.DriveReference = 0
        driveControl.StopDriveControl()
        ' On cancel the page is going away, so only the cursor is restored and the widgets keep
        ' their state.
        If bCanceled Then
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Exit Sub
        End If
        explanationLabel.Enabled = False
        startBtn.Enabled = False
        stopBtn.Enabled = False
        referenceTextBox.Enabled = False
        referenceLabel.Enabled = False
        referenceUnitsLabel.Enabled = False
        jogBtn.Enabled = False
        jogRefTextBox.Enabled = False
        jogReferenceLabel.Enabled = False
        jogReferenceUnitsLabel.Enabled = False
        fdbckTextBox.Enabled = False
        statusTextBox.Enabled = False
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when a radio button is unchecked, so the handler runs only for the
    ''' one that became checked.
    ''' </summary>
    Protected Sub yesRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles yesRadioButton.CheckedChanged
        If yesRadioButton.Checked Then
            yesRadioButtonHandler()
        End If
    End Sub

    ''' <summary>
    ''' Overridable so a derived page can change what a passed test records; this sets the result
    ''' text GetAppliedChanges reports first.
    ''' </summary>
    Protected Overridable Sub yesRadioButtonHandler()
        Me.completedPicture.Visible = True
        Me.completedLabel.Text = My.Resources.PF700H_DirectionTest_Page2.TestPassed
        APPLIEDCHANGESTEXT = My.Resources.PF700H_DirectionTest_Page2.DirectionTestCompleted & System.Environment.NewLine
        Me.AgainLabel.Visible = True
        Me.AgainButton.Visible = True
    End Sub

    ''' <summary>
    ''' Same pattern as the yes button: only the newly checked state triggers the wiring message.
    ''' </summary>
    Protected Sub noRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles noRadioButton.CheckedChanged
        If noRadioButton.Checked Then
            swapDirection()
        End If

    End Sub

    ''' <summary>
    ''' Shows the rewiring message and records the failed-direction text; also called from
    ''' AgainButton, so the message can be shown again without rechecking the radio button.
    ''' </summary>
    Protected Overridable Sub swapDirection()
        Me.completedPicture.Visible = False
        Me.completedLabel.Text = My.Resources.PF700H_DirectionTest_Page2.TestFailed
        MessageBox.Show(My.Resources.PF700H_DirectionTest_Page2.WireMessage, My.Resources.PF700H_DirectionTest_Page2.WireTitle)
        APPLIEDCHANGESTEXT = My.Resources.PF700H_DirectionTest_Page2.DirectionTestWire & System.Environment.NewLine
        Me.AgainLabel.Visible = True
        Me.AgainButton.Visible = True
    End Sub

    ''' <summary>
    ''' Order matters: digital inputs are cleared, the speed reference is checked, and pending
    ''' parameters are written before the run command is set.
    ''' </summary>
    Protected Sub startBtn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles startBtn.MouseDown
        wMouseDown = True
        Me.Cursor = Cursors.WaitCursor
        ' Only the first press per visit saves and zeroes the inputs; later presses would
        ' otherwise save the zeros and lose the user's values.
        If Not DigInsSet Then
            DigIn1 = Wizard.GetCachedParameter(portNumber, 361).InternalValue
            DigIn2 = Wizard.GetCachedParameter(portNumber, 362).InternalValue
            DigIn3 = Wizard.GetCachedParameter(portNumber, 363).InternalValue
            DigIn4 = Wizard.GetCachedParameter(portNumber, 364).InternalValue
            DigIn5 = Wizard.GetCachedParameter(portNumber, 365).InternalValue
            DigIn6 = Wizard.GetCachedParameter(portNumber, 366).InternalValue

            ' Writes only inputs that are not already zero, saving a device write for each input
            ' that is already zero.
            If DigIn1 <> 0 Then Wizard.WriteInternalValueToParameter(0, 361, portNumber, False)
            If DigIn2 <> 0 Then Wizard.WriteInternalValueToParameter(0, 362, portNumber, False)
            If DigIn3 <> 0 Then Wizard.WriteInternalValueToParameter(0, 363, portNumber, False)
            If DigIn4 <> 0 Then Wizard.WriteInternalValueToParameter(0, 364, portNumber, False)
            If DigIn5 <> 0 Then Wizard.WriteInternalValueToParameter(0, 365, portNumber, False)
            If DigIn6 <> 0 Then Wizard.WriteInternalValueToParameter(0, 366, portNumber, False)
            DigInsSet = True
        End If

        ' Makes the status handler keep the speed reference combo disabled while the drive may be
        ' turning.
        currentlyStopping = False
        CheckForReference()

        ' Each listed parameter's cached value from the wizard is written to the drive, so edits
        ' made on other pages take effect before the motor runs.
        If needToWriteParameters Then
            For Each nParameter As Integer In parametersToWrite
                Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, nParameter).pi.nValue, nParameter, portNumber, False)
            Next
            needToWriteParameters = False
        End If

        ' Refreshes the reference right before the run command so the drive uses the text shown
        ' now, not an earlier value.
        driveControl.SetDriveReferenceText(referenceTextBox.Text)
        ' Command 18 is held only while the button is down; MouseUp sets it back to 0.
        driveControl.DriveLogicCommand = 18
        ' The direction question unlocks only after the motor has been commanded to run at least
        ' once.
        noRadioButton.Enabled = True
        yesRadioButton.Enabled = True
        motorDirectionQuestionLabel.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Protected Sub startBtn_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles startBtn.MouseUp
        ' Releasing the button clears the command to 0.
        driveControl.DriveLogicCommand = 0
    End Sub

    Protected Sub stopBtn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles stopBtn.MouseDown
        ' Held as long as the stop button is down; release clears it.
        driveControl.DriveLogicCommand = 9  'Stop
    End Sub

    Protected Sub stopBtn_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles stopBtn.MouseUp
        driveControl.DriveLogicCommand = 0
        ' Marks the drive as stopping so the speed reference combo can re-enable once feedback
        ' reaches zero.
        currentlyStopping = True
    End Sub

    Protected Sub jogBtn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles jogBtn.MouseDown
        currentlyStopping = False
        ' Locks the speed reference choice while jogging; the status handler unlocks it later.
        If speedReferenceComboBox.Visible Then speedReferenceComboBox.Enabled = False

        ' Same pending-write step as the start button, so jogging also runs with the wizard's
        ' cached settings; jog does not clear the digital inputs.
        If needToWriteParameters = True Then
            For Each nParameter As Integer In parametersToWrite
                Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, nParameter).pi.nValue, nParameter, portNumber, False)
            Next
            needToWriteParameters = False
        End If

        ' Command 20 is held only while the jog button is down.
        driveControl.DriveLogicCommand = 20
        noRadioButton.Enabled = True
        yesRadioButton.Enabled = True
        motorDirectionQuestionLabel.Enabled = True
    End Sub

    Protected Sub jogBtn_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles jogBtn.MouseUp
        ' Release clears the command and lets the combo re-enable once feedback is zero.
        driveControl.DriveLogicCommand = 0
        currentlyStopping = True

    End Sub

    ''' <summary>
    ''' Raised by driveControl on each status update; refreshes the combo state, the feedback text,
    ''' the run buttons and the status text.
    ''' </summary>
    Protected Sub driveControl_ReceivedStatusMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedStatusMessage

        If speedReferenceComboBox.Visible Then
            ' Zero feedback alone is not enough; a start or jog still held keeps the combo locked.
            If driveControl.DriveFeedback = 0 And currentlyStopping Then
                speedReferenceComboBox.Enabled = True
            Else
                speedReferenceComboBox.Enabled = False
            End If
        End If

        fdbckTextBox.Text = driveControl.DriveFeedbackText

        ' Bit value 128 of the logic status disables both run buttons until a later status message
        ' shows it clear.
        If (driveControl.DriveLogicStatus And 128) <> 0 Then 'Disabled
            jogBtn.Enabled = False
            startBtn.Enabled = False
        Else
            jogBtn.Enabled = True
            startBtn.Enabled = True
        End If

        Dim statusText As String = ""
        ' A nonzero return from the status read shows the lost-communication text instead of stale
        ' status.
        If DeviceAccessObj.GetDeviceStatusText(Me.portNumber, statusText) = 0 Then
            statusTextBox.Text = statusText.Trim
        Else
            statusTextBox.Text = My.Resources.PF700H_DirectionTest_Page2.LostComm
        End If

    End Sub

    ''' <summary>
    ''' Any error message from the control loop is treated as lost communication: the user is told,
    ''' and control is stopped and the widgets disabled.
    ''' </summary>
    Protected Sub driveControl_ReceivedErrorMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedErrorMessage
        MessageBox.Show(My.Resources.PF700H_DirectionTest_Page2.CommLossMessage, My.Resources.PF700H_DirectionTest_Page2.CommLossTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Me.DisableDriveControl()
    End Sub

    ''' <summary>
    ''' Each hide marks the parameters for rewriting, since other pages may change the cached values
    ''' before this page is used again.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        If Not Me.Visible Then
            needToWriteParameters = True
        End If
        MyBase.OnVisibleChanged(e)
    End Sub

    ''' <summary>
    ''' With first True it builds STOREDVALUES once, and only if it is empty; with first False it
    ''' rebuilds the summary text from every stored value and sets Dirty.
    ''' </summary>
    Protected Sub CreatePendingChanges(ByVal first As Boolean)
        'Create the strings here (base hold values, base text)

        Dim parameter As Integer
        Dim saved_param As StoredValue

        If first And STOREDVALUES.Count = 0 Then

            For Each parameter In parametersToWrite
                STOREDVALUES.Add(New StoredValue(parameter, portNumber, Wizard, DeviceAccessObj))
            Next

        ElseIf Not first Then
            ' Each nonempty per-parameter string is appended after three spaces; an empty result
            ' becomes the "no changes" line and clears Dirty.
            APPLIEDCHANGESCHANGES = ""

            For Each saved_param In STOREDVALUES
                If saved_param.CreateUpdatedString.Length > 0 Then
                    APPLIEDCHANGESCHANGES = APPLIEDCHANGESCHANGES & "   " & saved_param.CreateUpdatedString
                End If
            Next

            If APPLIEDCHANGESCHANGES = "" Then
                Me.Dirty = False
                APPLIEDCHANGESCHANGES = My.Resources.PF700H_DirectionTest_Page2.NoChangesMade & System.Environment.NewLine
            Else
                Me.Dirty = True
                APPLIEDCHANGESCHANGES = My.Resources.PF700H_DirectionTest_Page2.ChangesMade & System.Environment.NewLine & APPLIEDCHANGESCHANGES
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same summary as CreatePendingChanges(False) but limited to parameter 100, so only a jog
    ''' reference change is reported and sets Dirty.
    ''' </summary>
    Protected Sub CreatePendingChangesJog()
        'Create the strings here (base hold values, base text)

        Dim saved_param As StoredValue
        APPLIEDCHANGESCHANGES = ""

        For Each saved_param In STOREDVALUES
            ' Stored values for all other parameters are skipped here.
            If saved_param.savedParameter = 100 Then
                If saved_param.CreateUpdatedString.Length > 0 Then
                    APPLIEDCHANGESCHANGES = APPLIEDCHANGESCHANGES & "   " & saved_param.CreateUpdatedString
                End If
            End If
        Next

        If APPLIEDCHANGESCHANGES = "" Then
            Me.Dirty = False
            APPLIEDCHANGESCHANGES = My.Resources.PF700H_DirectionTest_Page2.NoChangesMade & System.Environment.NewLine
        Else
            Me.Dirty = True
            APPLIEDCHANGESCHANGES = My.Resources.PF700H_DirectionTest_Page2.ChangesMade & System.Environment.NewLine & APPLIEDCHANGESCHANGES
        End If
    End Sub


    ''' <summary>
    ''' Shows the wiring message again; the result text stays the failed one.
    ''' </summary>
    Private Sub AgainButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AgainButton.Click
        swapDirection()
    End Sub


    Private Sub speedReferenceComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles speedReferenceComboBox.SelectedIndexChanged
        ' The selection can change before the page is placed in the wizard; writing is held off
        ' until it has a parent.
        If Not Me.Parent Is Nothing Then 'Only Write out if we are alive...
            speedReferenceComboBox.WriteToParameter()
        End If
    End Sub

    ''' <summary>
    ''' When the combo is hidden, compares parameter 90 with connected port + 17 and offers once to
    ''' set it; DoNotBotherSpeedRef then blocks further prompts this visit.
    ''' </summary>
    Private Sub CheckForReference()
        If Not DoNotBotherSpeedRef And speedReferenceComboBox.Visible = False Then
            Dim conPort, speedRef As Integer
            Dim promptStr As String
            Dim answer As MsgBoxResult

            DeviceAccessObj.GetConnectedPortValue(conPort)
            DeviceAccessObj.GetParameterValue(portNumber, 90, speedRef)

            ' Example: connected port 3 expects 20; a read of 18 prompts, while 20 passes
            ' silently.
            If (conPort + CONNECTEDTHROUGHPORT1_MINUS1) <> speedRef Then
                promptStr = String.Format(My.Resources.PF700H_DirectionTest_Page2.SpeedReferenceMessage, conPort.ToString)
                answer = MsgBox(promptStr, MsgBoxStyle.YesNo, My.Resources.PF700H_DirectionTest_Page2.SpeedReferenceTitle)
                If answer = MsgBoxResult.Yes Then
                    ' After writing, the engineering-value string is read back from the drive so
                    ' the wizard cache shows the value the drive now holds.
                    Wizard.WriteInternalValueToParameter(conPort + CONNECTEDTHROUGHPORT1_MINUS1, 90, portNumber, False)
                    Dim getValStr As String = ""
                    DeviceAccessObj.GetParameterEngineerValueString(portNumber, 90, getValStr)
                    Wizard.SetCachedParameter(Me.portNumber, 90, getValStr)
                End If
            End If
            ' Set whether or not the user agreed or a prompt appeared, so the check runs once per
            ' visit.
            DoNotBotherSpeedRef = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the one-time speed reference check and revalidates the reference on each edit; skipped
    ''' before Wizard is assigned.
    ''' </summary>
    Private Sub referenceTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles referenceTextBox.TextChanged
        If Not Wizard Is Nothing Then
            CheckForReference()
            ' A True return marks the text as not a legal reference and shows the error icon;
            ' False clears it.
            If driveControl.SetDriveReferenceText(referenceTextBox.Text) Then
                Wizard.WizardErrorProvider.SetError(referenceTextBox, My.Resources.PF700H_DirectionTest_Page2.NonLegalRefValue)
            Else
                Wizard.WizardErrorProvider.SetError(referenceTextBox, "")
            End If
        End If
    End Sub

    Private Sub jogRefTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles jogRefTextBox.TextChanged
        ' Writes the jog reference only once the device object exists and the page has loaded, so
        ' setting the initial text does not cause a write.
        If Not DeviceAccessObj Is Nothing And WizardPageLoaded Then
            jogRefTextBox.WriteToParameter()
        End If
    End Sub

    Private Sub PF700H_DirectionTest_Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Me.DesignMode Then
            ' A header height of 1 hides the tab strip at run time; in the designer the control
            ' tab is selected instead so it can be edited.
            TabControl1.ItemSize = New System.Drawing.Size(0, 1)
        Else
            TabControl1.SelectedIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' In the designer only the base load runs, because Wizard and DeviceAccessObj are not
    ''' available there.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        CautionText.Rtf = My.Resources.PF700H_DirectionTest_Page2.CautionText
        ' Every number added here is written to the drive before a start or jog and gets a
        ' StoredValue for the change summary; 49 is added first, then the rest below.
        parametersToWrite.Add(49)
        Wizard.WizardToolTip.SetToolTip(jogBtn, My.Resources.PF700H_DirectionTest_Page2.JogTooltip)
        Wizard.WizardToolTip.SetToolTip(stopBtn, My.Resources.PF700H_DirectionTest_Page2.StopTooltip)
        Wizard.WizardToolTip.SetToolTip(startBtn, My.Resources.PF700H_DirectionTest_Page2.StartTooltip)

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
        parametersToWrite.Add(90)  'Speed Reference
        parametersToWrite.Add(100) 'Jog Reference

        ' Forces the first start or jog to write every listed parameter.
        needToWriteParameters = True
        ' Must follow the list setup, because the snapshot covers only parameters already in
        ' parametersToWrite.
        Me.CreatePendingChanges(True)

        Dim p As Integer
        DeviceAccessObj.GetConnectedPortValue(p)
        ' A negative connected port shows the speed reference combo, which also stops
        ' CheckForReference from prompting; otherwise the motor data text is shown.
        If p < 0 Then
            Me.speedReferenceComboBox.Visible = True
            Me.speedReferenceComboBox.Enabled = True
            Me.motorcontrolLabel.Visible = True
        Else
            Me.MotorDataTextBox.Text = My.Resources.PF700H_DirectionTest_Page2.MotorDataText
        End If

        ' Cleared after setup so loading the page is not counted as a user change.
        Me.Dirty = False
        MyBase.OnLoad(e)
    End Sub

End Class
