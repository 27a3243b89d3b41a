' Runs a motor rotation direction test on a wizard page: the user starts, stops or jogs the drive
' through driveControl, answers whether it turned the right way, and the page reports that result
' with a summary of parameter changes. On load it builds the list of parameters to push to the
' drive and snapshots each one as a StoredValue. The first Start or Jog press after loading, or
' after the page was hidden, writes the cached values of that list to the drive. Showing the page
' starts a thread that polls parameter 378 into a label. Leaving the page stops that thread and
' drive control, then rebuilds the change text from the snapshots.
Imports System.Threading
Imports SylaTec
Imports ZenmeTro
Imports System.Threading.Thread

''' <summary>
''' Wizard page for the rotation direction test. Start temporarily clears digital inputs 62, 63 and
''' 65 to 68 and may override start source 46, as Jog may too. Those originals are written back on
''' leaving the page, but only after Start was pressed or the start source overridden, and the drive
''' reports bit 0 of parameter 6 clear.
''' </summary>
Public Class PF525_DirectionTest_Page

    ''' <summary>
    ''' Copies the parent form's port into portNumber. OnLoad, the polling thread and every
    ''' parameter read or write on this page use that value.
    ''' </summary>
    Public Sub New(ByVal parent As TreeWizardForm)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Both parameter-bound controls are pointed at the same port so their reads and writes
        ' go to this drive.
        portNumber = parent.PortNumber
        jogRefTextBox.PortNumber = portNumber
        speedReferenceComboBox.PortNumber = portNumber

    End Sub

    ''' <summary>
    ''' Filled by EnableDriveControl from the device access object and handed to driveControl. Its
    ''' strRefUnit supplies the reference units label.
    ''' </summary>
    Protected referenceAndFeedbackInfo As StructReferenceOrFeedBackInfo
    ''' <summary>
    ''' Expected speed reference values that CheckForReference chooses from the connection. When the
    ''' combo box's parameter differs, the user is offered one of them.
    ''' </summary>
    Public Shared ReadOnly ETHERNET_SPEED_REF As Integer = 15
    Public Shared ReadOnly DSI_SPEED_REF As Integer = 3
    Public Shared ReadOnly NETWORK_OPTION_SPEED_REF As Integer = 4
    ''' <summary>
    ''' Start source values for parameter 46, chosen by GetStartSourceEnumForConnectedPort.
    ''' checkStartSource writes one of them when 46 differs.
    ''' </summary>
    Public Shared ReadOnly ETHERNET_START_SOURCE As Integer = 5 'External
    Public Shared ReadOnly DSI_START_SOURCE As Integer = 3 'Communications
    Public Shared ReadOnly NETWORK_OPTION_START_SOURCE As Integer = 4 'Network

    ''' <summary>
    ''' Set only by OnWizardCancel. It makes OnPageUnshow skip the change text and
    ''' DisableDriveControl skip disabling the controls.
    ''' </summary>
    Protected bCanceled As Boolean = False
    ''' <summary>
    ''' Holds one StoredValue per entry of parametersToWrite, in the same order, filled once by the
    ''' first CreatePendingChanges(True). StoredValueAppliedStrings runs parallel to it by index.
    ''' </summary>
    Protected STOREDVALUES As New Collection
    ''' <summary>
    ''' True means the cached values of parametersToWrite still have to be written on the next Start
    ''' or Jog press. It is set on load and whenever the page becomes hidden.
    ''' </summary>
    Protected needToWriteParameters As Boolean
    ''' <summary>
    ''' Result line set by the yes and no handlers. GetAppliedChanges uses its presence to decide
    ''' whether the test counts as done.
    ''' </summary>
    Protected APPLIEDCHANGESTEXT As String = ""
    ''' <summary>
    ''' Change summary built when the page is left. It always begins with either the no-changes or
    ''' the changes-made resource text.
    ''' </summary>
    Protected APPLIEDCHANGESCHANGES As String = ""
    ''' <summary>
    ''' Once True, CheckForReference does nothing. OnPageShow resets it, so the speed reference
    ''' check can run once per visit.
    ''' </summary>
    Protected DoNotBotherSpeedRef As Boolean
    ''' <summary>
    ''' Background thread running UpdateEncoder. It is Nothing before the first start and after
    ''' CloseThread.
    ''' </summary>
    Protected EncoderUpdater As Threading.Thread = Nothing
    ''' <summary>
    ''' Loop flag for UpdateEncoder, written from both the UI thread and the polling thread;
    ''' clearing it ends the loop.
    ''' </summary>
    Protected IndicatorUpdate As Boolean = False
    Protected StoredValueAppliedStrings As New ArrayList
    Protected parametersToWrite As Collection = New Collection
    ''' <summary>
    ''' True while no Start or Jog press is active. Together with zero feedback, it lets the status
    ''' handler re-enable the speed reference combo box.
    ''' </summary>
    Protected currentlyStopping As Boolean = True
    ''' <summary>
    ''' Original values of parameters 62, 63, 65 to 68 and 46, saved before they are overwritten so
    ''' OnPageUnshow can write them back.
    ''' </summary>
    Protected DigIn2, DigIn3, DigIn5, DigIn6, DigIn7, DigIn8, StartSource As Integer
    ''' <summary>
    ''' Set by each Start press and kept after the button is released, so it records that Start was
    ''' pressed during this visit.
    ''' </summary>
    Protected bMouseDown As Boolean = False
    ''' <summary>
    ''' True while the digital inputs hold the values written by the Start handler and the DigIn
    ''' fields hold the originals. It stops a second press from saving the already cleared values as
    ''' originals.
    ''' </summary>
    Protected DigInsSet As Boolean = False
    ''' <summary>
    ''' True once checkStartSource has overwritten parameter 46 and saved its original in
    ''' StartSource.
    ''' </summary>
    Protected StartSourceSet As Boolean = False

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer only the base load runs, because the code below talks to the device.
        If DesignMode Then MyBase.OnLoad(e) : Return
        CautionText.Rtf = My.Resources.PF525_DirectionTest_Page2.CautionText
        Wizard.WizardToolTip.SetToolTip(jogBtn, My.Resources.PF525_DirectionTest_Page2.JogTooltip)
        Wizard.WizardToolTip.SetToolTip(stopBtn, My.Resources.PF525_DirectionTest_Page2.StopTooltip)
        Wizard.WizardToolTip.SetToolTip(startBtn, My.Resources.PF525_DirectionTest_Page2.StartTooltip)

        'PF525 Direction Test Page
        parametersToWrite.Add(39)
        parametersToWrite.Add(530)
        parametersToWrite.Add(531)
        parametersToWrite.Add(532)
        parametersToWrite.Add(533)
        parametersToWrite.Add(534)
        parametersToWrite.Add(31)
        parametersToWrite.Add(32)
        parametersToWrite.Add(33)
        parametersToWrite.Add(34)
        parametersToWrite.Add(35)
        parametersToWrite.Add(36)
        parametersToWrite.Add(37)
        parametersToWrite.Add(431)
        parametersToWrite.Add(47)
        Dim connectedPort As Integer
        Dim family As Integer
        Dim productRev As Integer
        Dim IDType As Integer
        Dim device As Integer = Wizard.PortNumber 'Get the product code by the port of the connected device
        Dim pCatalogNumber As String = ""
        DeviceAccessObj.GetFamilyCode(portNumber, family)
        DeviceAccessObj.GetProductRev(device, productRev, IDType, pCatalogNumber)
        ' Family code 8 gets 535 only when productRev is at least 3, and never 536; any other
        ' family gets both. Example: family 8 with productRev 2 leaves the list at the fifteen
        ' entries added above.
        If (family <> 8) Then
            parametersToWrite.Add(535)
            parametersToWrite.Add(536)
        Else
            If (productRev >= 3) Then
                parametersToWrite.Add(535)
            End If
        End If
        ' Starts True so the first Start or Jog press writes the cached value of every listed
        ' parameter.
        needToWriteParameters = True

        ' Must follow the completed list: this first call snapshots one StoredValue per listed
        ' parameter, and later calls compare against those snapshots.
        CreatePendingChanges(True)
        connectedPort = 0
        'get portnumber connected
        DeviceAccessObj.GetConnectedPortValue(connectedPort)
        ' A negative connected port value shows the speed reference selector and its label;
        ' otherwise the motor data text is shown. The selector's Visible state later decides
        ' whether CheckForReference prompts at all.
        If connectedPort < 0 Then
            speedReferenceComboBox.Visible = True
            speedReferenceComboBox.Enabled = True
            motorcontrolLabel.Visible = True
        Else
            MotorDataTextBox.Text = My.Resources.PF525_DirectionTest_Page2.MotorDataText
        End If
        Dim hidden As Boolean
        ' When the drive marks parameter 378 as hidden, the encoder count is hidden too, and
        ' OnPageShow then never starts the polling thread.
        hidden = Wizard.GetCachedParameter(portNumber, 378).DescriptorAttributes.bParameterHiddenType
        If hidden = True Then
            Me.encoderCount.Visible = False
            Me.encoderCountLabel.Visible = False
        End If
        ' Loading counts as no user change, so the page starts clean before the base load runs.
        Me.Dirty = False
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Returns a title line followed by the change summary. A recorded test result is used as the
    ''' title; without one, the not-completed text is used. If neither text exists, the list is
    ''' empty.
    ''' </summary>
    Public Overrides Function GetAppliedChanges() As System.Collections.ArrayList
        Dim appliedChanges As New ArrayList
        If APPLIEDCHANGESTEXT.Length > 0 Then
            appliedChanges.Add(APPLIEDCHANGESTEXT)
            appliedChanges.Add(APPLIEDCHANGESCHANGES)
        Else
            If APPLIEDCHANGESCHANGES.Length > 0 Then
                appliedChanges.Add(My.Resources.PF525_DirectionTest_Page2.DirectionTestNotCompleted)
                appliedChanges.Add(APPLIEDCHANGESCHANGES)
            End If
        End If
        Return appliedChanges
    End Function

    ''' <summary>
    ''' Always empty, because this page reports its changes only after it is left, through
    ''' GetAppliedChanges.
    ''' </summary>
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim pendingChanges As New ArrayList
        Return pendingChanges
    End Function

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
    End Sub

    ''' <summary>
    ''' Runs on EncoderUpdater: reads parameter 378 as an engineering string every 500 ms and hands
    ''' it to SetLabelText. The first failed read ends the loop, and a message box shows the device
    ''' error when there is one.
    ''' </summary>
    Protected Sub UpdateEncoder()
        Dim value As String = ""
        Dim ret As Integer
        While IndicatorUpdate
            ret = DeviceAccessObj.GetParameterEngineerValueString(Me.portNumber, 378, value)
            If ret = 0 Then
                SetLabelText(Me.encoderCount, value)
                Threading.Thread.Sleep(500)
            Else
                IndicatorUpdate = False
                If DeviceAccessObj.LastError.Length > 0 Then
                    MsgBox(DeviceAccessObj.LastError)
                End If
            End If
        End While
    End Sub

    Protected Delegate Sub SetLabelText_Del(ByRef label As Label, ByRef Text As String)
    ''' <summary>
    ''' Marshals the update to the UI thread when it is called from the polling thread. If the page
    ''' has no handle yet, the text is dropped, because Invoke would throw.
    ''' </summary>
    Protected Sub SetLabelText(ByRef label As Label, ByRef Text As String)
        If label.InvokeRequired Then
            If IsHandleCreated Then
                Invoke(New SetLabelText_Del(AddressOf SetLabelText), New Object() {label, Text})
            End If
        Else
            label.Text = Text
        End If
    End Sub

    ''' <summary>
    ''' Chooses the tab by connection state. Online and writable shows the control tab and starts
    ''' drive control; otherwise the info tab shows why control is unavailable.
    ''' </summary>
    Public Overrides Sub OnPageShow()

        'Activate appropriate tab
        Dim drivePresent As Boolean
        DeviceAccessObj.IsDeviceOnline(drivePresent)
        Dim readOnlyMode As Boolean = DeviceAccessObj.ReadOnlyMode

        ' Read-only mode always shows the read-only text, whether or not the drive is online. The
        ' offline text appears only when the drive is offline and writable.
        If (drivePresent And Not readOnlyMode) Then
            'Show control tab
            Me.TabControl1.SelectedIndex = 1

            EnableDriveControl()

        ElseIf Not readOnlyMode Then
            DisableDriveControl()
            TabControl1.SelectedIndex = 0
            Me.offlineLabel.Text = My.Resources.PF525_DirectionTest_Page2.DriveOffline
        Else
            DisableDriveControl()
            TabControl1.SelectedIndex = 0
            Me.offlineLabel.Text = My.Resources.PF525_DirectionTest_Page2.ReadOnlyMode
        End If
        ' Re-arms the one-time speed reference check for this visit.
        DoNotBotherSpeedRef = False
        If (Me.encoderCount.Visible) Then
            Me.IndicatorUpdate = True
            ' CloseThread normally sets the field to Nothing, so each visit starts a fresh thread.
            If EncoderUpdater Is Nothing Then
                EncoderUpdater = New Threading.Thread(AddressOf Me.UpdateEncoder)
                ' Carries the UI culture to the new thread, so culture-dependent lookups there
                ' match the UI thread.
                EncoderUpdater.CurrentUICulture = Globalization.CultureInfo.CurrentUICulture
                EncoderUpdater.Start()
            End If
        End If
    End Sub

    Public Overrides Sub OnWizardCancel()
        Me.bCanceled = True
    End Sub

    ''' <summary>
    ''' Clears the loop flag, then waits up to one second for UpdateEncoder to finish its current
    ''' read or 500 ms sleep before aborting it. Any exception from the abort is ignored.
    ''' </summary>
    Public Sub CloseThread()
        IndicatorUpdate = False
        If EncoderUpdater IsNot Nothing Then
            If EncoderUpdater.IsAlive Then
                If Not EncoderUpdater.Join(1000) Then
                    Try
                        EncoderUpdater.Abort()
                    Catch ex As Exception

                    End Try
                End If
            End If
            EncoderUpdater = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Teardown order: stop polling, stop drive control, write back the overwritten parameters,
    ''' then rebuild the change text.
    ''' </summary>
    Public Overrides Sub OnPageUnshow()

        CloseThread()
        'Disable drive control if it is still running
        If (Me.driveControl.ControlThreadIsRunning) Then DisableDriveControl()

        ' The restore below runs only after a Start press or a start source override, and
        ' bMouseDown is cleared first so it runs once. It polls parameter 6 up to 45 times at
        ' 500 ms (about 22.5 s) for bit 0 to clear. If that never happens, nothing is restored and
        ' both flags stay set.
        If (bMouseDown Or StartSourceSet) Then
            bMouseDown = False
            Dim count As Integer = 0
            Dim DriveLogicStatus As Integer
            Dim getParameterRetVal As Integer = -1
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            While (count < 45)
                getParameterRetVal = DeviceAccessObj.GetParameterValue(portNumber, 6, DriveLogicStatus)
                ' A failed read always counts as a retry. Example: a status of 3 has bit 0 set, so
                ' the loop sleeps and tries again; a status of 2 ends the loop with
                ' getParameterRetVal at 0.
                If getParameterRetVal = 0 And (DriveLogicStatus And 1) = 0 Then
                    count = 45
                Else
                    count = count + 1
                    System.Threading.Thread.Sleep(500)
                    ' Reset so that using up all 45 tries leaves -1, which skips the restore
                    ' below.
                    getParameterRetVal = -1
                End If
            End While
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            If getParameterRetVal = 0 Then
                ' Writes the saved originals back and clears the flag, so a later Start press
                ' saves fresh values.
                If DigInsSet Then
                    Wizard.WriteInternalValueToParameter(DigIn2, 62, portNumber, False)
                    Wizard.WriteInternalValueToParameter(DigIn3, 63, portNumber, False)
                    Wizard.WriteInternalValueToParameter(DigIn5, 65, portNumber, False)
                    Wizard.WriteInternalValueToParameter(DigIn6, 66, portNumber, False)
                    Wizard.WriteInternalValueToParameter(DigIn7, 67, portNumber, False)
                    Wizard.WriteInternalValueToParameter(DigIn8, 68, portNumber, False)
                    DigInsSet = False
                End If
                If StartSourceSet Then
                    Wizard.WriteInternalValueToParameter(StartSource, 46, portNumber, False)
                    StartSourceSet = False
                End If
            End If
        End If

        If Me.bCanceled Then Return
        ' needToWriteParameters is still True here if no Start or Jog press has written the list
        ' since it was last set. That case takes the Jog variant, which reuses the stored text for
        ' most entries.
        If Not Me.needToWriteParameters Then
            CreatePendingChanges(False)
        Else
            'This is to handle an issue created by the fact that if you
            'go back, change the motor type from an induction to a synchronous motor,
            'the full change set will not be displayed by CreatePendingChanges due
            'the the weird way I am keeping a stack of storedvalues
            'which it um...doesn't handle quite right. This handles that                
            CreatePendingChangesJog()
        End If

    End Sub

    'Methods
    Protected Sub EnableDriveControl()
        ' Enables the manual control widgets, then gives driveControl the reference and feedback
        ' info and the current reference text before starting its control thread.
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor


        'enable controls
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

        Call DeviceAccessObj.GetReferenceOrFeedBackInfo(referenceAndFeedbackInfo)
        Me.driveControl.SetReferenceAndFeedbackInfo(referenceAndFeedbackInfo)
        Me.referenceUnitsLabel.Text = referenceAndFeedbackInfo.strRefUnit

        'Initialize drive control
        Me.driveControl.SetDriveReferenceText(referenceTextBox.Text)

        ' After this start, driveControl's status and error events arrive in the handlers further
        ' down.
        Me.driveControl.StartDriveControl(Me.DeviceAccessObj, 5)

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
    End Sub

    Protected Sub DisableDriveControl()
        ' The stop command and zero reference are set on driveControl before StopDriveControl is
        ' called.
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        'Set reference to zero and logic command to stop
        driveControl.DriveLogicCommand = 1
        driveControl.DriveReference = 0
        driveControl.StopDriveControl()

        ' On cancel the controls are left as they are, and only the cursor is reset.
        If bCanceled Then
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Return
        End If

        'disable controls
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
    ''' Records a passed result, which GetAppliedChanges then uses as the title line in place of the
    ''' not-completed text.
    ''' </summary>
    Protected Overridable Sub yesRadioButtonHandler()
        completedPicture.Visible = True
        completedLabel.Text = My.Resources.PF525_DirectionTest_Page2.TestPassed
        APPLIEDCHANGESTEXT = My.Resources.PF525_DirectionTest_Page2.DirectionTestCompleted & System.Environment.NewLine
    End Sub

    ''' <summary>
    ''' Records a failed result and shows the wiring message. It still counts as a recorded result
    ''' in GetAppliedChanges.
    ''' </summary>
    Protected Overridable Sub noRadioButtonHandler()
        completedPicture.Visible = False
        completedLabel.Text = My.Resources.PF525_DirectionTest_Page2.TestFailed
        MessageBox.Show(My.Resources.PF525_DirectionTest_Page2.WireMessage, My.Resources.PF525_DirectionTest_Page2.WireTitle)
        APPLIEDCHANGESTEXT = My.Resources.PF525_DirectionTest_Page2.DirectionTestWire & System.Environment.NewLine
    End Sub

    ''' <summary>
    ''' Runs while the button is pressed. It saves and clears the digital inputs once, may override
    ''' the start source, checks the speed reference and pushes pending parameters, then sets logic
    ''' command 18; MouseUp replaces that with 0.
    ''' </summary>
    Protected Sub startBtn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles startBtn.MouseDown
        bMouseDown = True
        Me.Cursor = Cursors.WaitCursor
        'Activate drive control

        If DigInsSet = False Then

            ' The originals come from the wizard's cached parameters, not from a fresh device
            ' read.
            DigIn2 = Wizard.GetCachedParameter(portNumber, 62).InternalValue
            DigIn3 = Wizard.GetCachedParameter(portNumber, 63).InternalValue
            DigIn5 = Wizard.GetCachedParameter(portNumber, 65).InternalValue
            DigIn6 = Wizard.GetCachedParameter(portNumber, 66).InternalValue
            DigIn7 = Wizard.GetCachedParameter(portNumber, 67).InternalValue
            DigIn8 = Wizard.GetCachedParameter(portNumber, 68).InternalValue

            ' Only non-zero inputs are written. A zero input already holds the target value, and
            ' its saved zero is simply written back on restore.
            If DigIn2 <> 0 Then
                Wizard.WriteInternalValueToParameter(0L, 62, portNumber, False)
            End If
            If DigIn3 <> 0 Then
                Wizard.WriteInternalValueToParameter(0L, 63, portNumber, False)
            End If
            If DigIn5 <> 0 Then
                Wizard.WriteInternalValueToParameter(0L, 65, portNumber, False)
            End If
            If DigIn6 <> 0 Then
                Wizard.WriteInternalValueToParameter(0L, 66, portNumber, False)
            End If
            If DigIn7 <> 0 Then
                Wizard.WriteInternalValueToParameter(0L, 67, portNumber, False)
            End If
            If DigIn8 <> 0 Then
                Wizard.WriteInternalValueToParameter(0L, 68, portNumber, False)
            End If
            DigInsSet = True
        End If
        checkStartSource()
        ' CheckForReference can show a Yes/No prompt, so the press may wait here before the run
        ' command is set.
        CheckForReference()

        currentlyStopping = False
        If Me.needToWriteParameters Then
            Dim parameterID As Integer
            ' Writes each listed parameter's cached nValue to the drive, then pauses 250 ms before
            ' the run command is set.
            For Each parameterID In Me.parametersToWrite
                Wizard.WriteInternalValueToParameter( _
                    Wizard.GetCachedParameter(Me.portNumber, parameterID).pi.nValue, parameterID, Me.portNumber, False)
            Next
            Me.needToWriteParameters = False
            System.Threading.Thread.Sleep(250)
        End If
        Me.driveControl.SetDriveReferenceText(referenceTextBox.Text)
        Me.driveControl.DriveLogicCommand = 18
        ' Answering yes or no becomes possible only after a run has been commanded.
        Me.noRadioButton.Enabled = True
        Me.yesRadioButton.Enabled = True
        Me.motorDirectionQuestionLabel.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Release sets command 0 but leaves currentlyStopping False; only the Stop or Jog release sets
    ''' it back to True.
    ''' </summary>
    Protected Sub startBtn_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles startBtn.MouseUp
        'Activate drive control
        Me.driveControl.DriveLogicCommand = 0

    End Sub

    ''' <summary>
    ''' Holding Stop sends command 9. Release clears the command and marks the drive as stopping.
    ''' </summary>
    Protected Sub stopBtn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles stopBtn.MouseDown
        Me.driveControl.DriveLogicCommand = 9
    End Sub

    Protected Sub stopBtn_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles stopBtn.MouseUp
        'Activate drive control
        Me.driveControl.DriveLogicCommand = 0
        currentlyStopping = True
    End Sub

    ''' <summary>
    ''' Unlike Start, Jog does not save or clear the digital inputs, does not set bMouseDown and
    ''' skips the speed reference check. It can still override the start source, and StartSourceSet
    ''' then makes OnPageUnshow restore it.
    ''' </summary>
    Protected Sub jogBtn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles jogBtn.MouseDown
        'Activate drive control
        currentlyStopping = False
        ' The selector is locked while jogging. The status handler unlocks it once feedback is
        ' zero and no press is active.
        If speedReferenceComboBox.Visible Then
            speedReferenceComboBox.Enabled = False
        End If
        If needToWriteParameters Then
            Dim parameterID As Integer
            For Each parameterID In Me.parametersToWrite
                Wizard.WriteInternalValueToParameter( _
                    Wizard.GetCachedParameter(Me.portNumber, parameterID).pi.nValue, parameterID, Me.portNumber, False)
            Next
            Me.needToWriteParameters = False
            System.Threading.Thread.Sleep(250)
        End If
        checkStartSource()
        Me.driveControl.DriveLogicCommand = 20
        Me.noRadioButton.Enabled = True
        Me.yesRadioButton.Enabled = True
        Me.motorDirectionQuestionLabel.Enabled = True
    End Sub

    Protected Sub jogBtn_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles jogBtn.MouseUp
        'Activate drive control
        Me.driveControl.DriveLogicCommand = 0
        currentlyStopping = True
    End Sub

    ''' <summary>
    ''' Handles each status update from driveControl: locks or unlocks the speed reference selector,
    ''' shows feedback and device status, and enables Start and Jog only when allowed.
    ''' </summary>
    Protected Sub driveControl_ReceivedStatusMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedStatusMessage
        If Me.speedReferenceComboBox.Visible Then
            If driveControl.DriveFeedback = 0 And currentlyStopping Then
                Me.speedReferenceComboBox.Enabled = True
            Else
                Me.speedReferenceComboBox.Enabled = False
            End If
        End If
        Dim actualConnectedPort As Integer
        Dim expectedStartSource As Integer
        Dim currentStartSource As Integer
        Dim deviceStatusString As String
        'Set control enable status based on control status
        Dim running As Boolean = (driveControl.DriveLogicStatus And 2) <> 0
        Dim startSourceEnumForConnectedPort As Boolean
        Dim faulted As Boolean
        Dim fwd As Boolean = (driveControl.DriveLogicStatus And 512) <> 0
        faulted = (driveControl.DriveLogicStatus And 128) <> 0
        Dim controlThreadIsRunning As Boolean = driveControl.ControlThreadIsRunning

        DeviceAccessObj.GetConnectedPortValue(actualConnectedPort)
        expectedStartSource = GetStartSourceEnumForConnectedPort()
        ' The cached value of 46 is compared with the start source chosen for the current
        ' connection.
        currentStartSource = Wizard.GetCachedParameter(portNumber, 46).InternalValue

        If (currentStartSource <> expectedStartSource) Then
            startSourceEnumForConnectedPort = False
        Else
            startSourceEnumForConnectedPort = True
        End If

        fdbckTextBox.Text = driveControl.DriveFeedbackText
        ' Start and Jog are enabled when the control thread runs, the drive is not faulted, and it
        ' is either not running, or running without the forward bit while 46 holds the expected
        ' start source. Example: a status of 514 disables both; a status of 2 with 46 matching
        ' enables them.
        If (controlThreadIsRunning And Not faulted And (Not running Or (running And Not fwd And startSourceEnumForConnectedPort))) Then
            jogBtn.Enabled = True
            startBtn.Enabled = True
        Else
            jogBtn.Enabled = False
            startBtn.Enabled = False
        End If

        deviceStatusString = ""
        ' A non-zero return from the status read is shown as lost communication.
        If (DeviceAccessObj.GetDeviceStatusText(portNumber, deviceStatusString) = 0) Then
            statusTextBox.Text = deviceStatusString.Trim()
        Else
            statusTextBox.Text = My.Resources.PF525_DirectionTest_Page2.LostComm
        End If
    End Sub

    ''' <summary>
    ''' Shows the communication loss message and shuts down drive control, which also disables the
    ''' controls unless the wizard was canceled.
    ''' </summary>
    Protected Sub driveControl_ReceivedErrorMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedErrorMessage
        MessageBox.Show(My.Resources.PF525_DirectionTest_Page2.CommLossMessage, My.Resources.PF525_DirectionTest_Page2.CommLossTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        DisableDriveControl()
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        ' Hiding the page re-arms the parameter write, so the first Start or Jog press after
        ' returning pushes the cached values again.
        If Not Me.Visible Then Me.needToWriteParameters = True
        MyBase.OnVisibleChanged(e)
    End Sub

    ''' <summary>
    ''' Called with True from OnLoad to take the snapshots once, and with False on leaving to build
    ''' the summary. A True call after STOREDVALUES is filled does nothing.
    ''' </summary>
    Protected Sub CreatePendingChanges(ByVal first As Boolean)

        If first And STOREDVALUES.Count = 0 Then
            Dim parameterID As Integer
            For Each parameterID In Me.parametersToWrite
                STOREDVALUES.Add(New StoredValue(parameterID, portNumber, Wizard, DeviceAccessObj))
                StoredValueAppliedStrings.Add("")
            Next
        ElseIf Not first Then

            'Create text for changes that were made.
            APPLIEDCHANGESCHANGES = ""
            ' The counter advances for every entry, so each slot of StoredValueAppliedStrings
            ' holds the text of the entry at the same position, or "" when it is unchanged.
            Dim counter As Short = 0
            Dim storedValue As StoredValue
            For Each storedValue In Me.STOREDVALUES
                StoredValueAppliedStrings(counter) = ""
                ' A non-empty update string is indented three spaces, kept in the slot for that
                ' entry and appended to the summary.
                If storedValue.CreateUpdatedString().Length > 0 Then
                    StoredValueAppliedStrings(counter) = "   " & storedValue.CreateUpdatedString()
                    APPLIEDCHANGESCHANGES = APPLIEDCHANGESCHANGES + StoredValueAppliedStrings(counter)
                End If
                counter = counter + 1
            Next
            ' Dirty follows whether any entry produced text.
            If APPLIEDCHANGESCHANGES = "" Then
                'there were intially no changed and the user didn't make any now
                Dirty = False
                APPLIEDCHANGESCHANGES = My.Resources.PF525_DirectionTest_Page2.NoChangesMade + System.Environment.NewLine
            Else
                'there were changes made this time
                Dirty = True
                APPLIEDCHANGESCHANGES = My.Resources.PF525_DirectionTest_Page2.ChangesMade + System.Environment.NewLine + APPLIEDCHANGESCHANGES
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the summary, reading fresh text only for parameters 431 and 47. Every other entry
    ''' reuses the text stored by the last CreatePendingChanges(False), or the empty text set at
    ''' snapshot time if none has run. Example: with nothing stored and 431 and 47 unchanged, the
    ''' result is the no-changes text.
    ''' </summary>
    Protected Sub CreatePendingChangesJog()

        'Create text for changes that were made.
        APPLIEDCHANGESCHANGES = ""
        Dim counter As Short = 0
        Dim storedValue As StoredValue
        For Each storedValue In Me.STOREDVALUES
            If storedValue.savedParameter = 431 Or storedValue.savedParameter = 47 Then
                If storedValue.CreateUpdatedString().Length > 0 Then
                    StoredValueAppliedStrings(counter) = "   " & storedValue.CreateUpdatedString()
                    APPLIEDCHANGESCHANGES = APPLIEDCHANGESCHANGES + StoredValueAppliedStrings(counter)
                End If
            Else
                APPLIEDCHANGESCHANGES = APPLIEDCHANGESCHANGES + StoredValueAppliedStrings(counter)
            End If
            counter = counter + 1
        Next
        If APPLIEDCHANGESCHANGES = "" Then
            'there were intially no changed and the user didn't make any now
            Dirty = False
            APPLIEDCHANGESCHANGES = My.Resources.PF525_DirectionTest_Page2.NoChangesMade + System.Environment.NewLine
        Else
            'there were changes made this time
            Dirty = True
            APPLIEDCHANGESCHANGES = My.Resources.PF525_DirectionTest_Page2.ChangesMade + System.Environment.NewLine + APPLIEDCHANGESCHANGES
        End If
    End Sub

    Private Sub speedReferenceComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles speedReferenceComboBox.SelectedIndexChanged
        'Prevents noncritical error from being raised in ComboBoxEnumEdit Class when
        'nothing is active.
        If Not Me.Parent Is Nothing Then
            ' Each selection is written straight to the drive parameter.
            Me.speedReferenceComboBox.WriteToParameter()
        End If
    End Sub
    ''' <summary>
    ''' Chooses the expected start source for the connection and writes it to 46 when it differs,
    ''' saving the original first.
    ''' </summary>
    Protected Sub checkStartSource()
        Dim connectedPort As Integer
        DeviceAccessObj.GetConnectedPortValue(connectedPort)
        Dim expectedStartSource As Integer = GetStartSourceEnumForConnectedPort()
        ' Only the first override records the original. If 46 already matches, or no start source
        ' is expected (0), StartSourceSet stays False and nothing is restored later.
        If (StartSourceSet = False) Then
            StartSource = Wizard.GetCachedParameter(portNumber, 46).InternalValue
            If (expectedStartSource > 0 And StartSource <> expectedStartSource) Then
                Wizard.WriteInternalValueToParameter(expectedStartSource, 46, portNumber, False)
                StartSourceSet = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Connected port 0 gives the Ethernet value when the wizard port is 0, otherwise DSI. Another
    ''' port gives DSI for family code 0, and for family code 30 gives the network option value on
    ''' wizard port 0 or DSI otherwise. Any other family returns 0, which callers treat as no
    ''' expected value.
    ''' </summary>
    Protected Function GetStartSourceEnumForConnectedPort() As Integer
        Dim productCode As Integer
        Dim actualConnectedPort As Integer
        DeviceAccessObj.GetConnectedPortValue(actualConnectedPort)
        Dim expectedStartSource As Integer = 0

        If (actualConnectedPort = 0) Then
            'Connected to ethernet
            If (Wizard.PortNumber = 0) Then
                expectedStartSource = ETHERNET_START_SOURCE
            Else
                expectedStartSource = DSI_START_SOURCE
            End If
        Else
            'Connected to some other drive
            DeviceAccessObj.GetFamilyCode(actualConnectedPort, productCode)
            If (productCode = 0) Then
                'Connected to DSI attached device. 
                expectedStartSource = DSI_START_SOURCE
            ElseIf (productCode = 30) Then
                'Connected to a network option
                If (Wizard.PortNumber = 0) Then
                    expectedStartSource = NETWORK_OPTION_START_SOURCE
                Else
                    expectedStartSource = DSI_START_SOURCE
                End If
            End If
        End If
        Return expectedStartSource
    End Function
    ''' <summary>
    ''' Runs once per visit and only while the selector is hidden. It maps the connection to a speed
    ''' reference the same way the start source is mapped, and asks before writing. Example: with
    ''' connected port 0 and wizard port 0 it expects 15, so a drive holding 3 prompts the user to
    ''' change it to 15.
    ''' </summary>
    Private Sub CheckForReference()
        If Not Me.DoNotBotherSpeedRef And Not speedReferenceComboBox.Visible Then
            Me.speedReferenceComboBox.Enabled = True
            Dim expectedSpeedRef As Integer
            Dim actualConnectedPort As Integer
            Dim actualSpeedRef As Integer
            DeviceAccessObj.GetParameterValue(portNumber, speedReferenceComboBox.ParameterNumber, actualSpeedRef)
            DeviceAccessObj.GetConnectedPortValue(actualConnectedPort)
            expectedSpeedRef = 0
            If (actualConnectedPort = 0) Then
                'Connected to ethernet
                If (Wizard.PortNumber = 0) Then
                    expectedSpeedRef = ETHERNET_SPEED_REF
                Else
                    expectedSpeedRef = DSI_SPEED_REF
                End If
            Else
                'Connected to some other drive
                Dim productCode As Integer
                DeviceAccessObj.GetFamilyCode(actualConnectedPort, productCode)
                If (productCode = 0) Then
                    'Connected to DSI attached device. 
                    expectedSpeedRef = DSI_SPEED_REF
                ElseIf (productCode = 30) Then
                    'Connected to a network option
                    If (Wizard.PortNumber = 0) Then
                        expectedSpeedRef = NETWORK_OPTION_SPEED_REF
                    Else
                        expectedSpeedRef = DSI_SPEED_REF
                    End If
                End If
            End If
            ' An expected value of 0 means no mapping applied, so nothing is asked.
            If (expectedSpeedRef > 0 And actualSpeedRef <> expectedSpeedRef) Then
                Dim messageString As String = String.Format(My.Resources.PF525_DirectionTest_Page2.SpeedReferenceMessage, expectedSpeedRef)
                Dim answer As MsgBoxResult
                answer = MsgBox(messageString, MsgBoxStyle.YesNo, My.Resources.PF525_DirectionTest_Page2.SpeedReferenceTitle)
                If (answer = MsgBoxResult.Yes) Then
                    'User wants to change speed ref
                    Wizard.WriteInternalValueToParameter(expectedSpeedRef, speedReferenceComboBox.ParameterNumber, portNumber, False)

                    'NOTE: This approach with the set cached parameter means that speed has to be able to write engineer, integer or "user"
                    '(which are generally references to numbered combo box or list box values). Special values like the stop values which just 
                    'have float values are NOT allowed.
                    Dim engstring As String = ""
                    ' Reads the written value back as an engineering string and stores it in the
                    ' wizard cache, so later cached reads of this parameter match the drive.
                    DeviceAccessObj.GetParameterEngineerValueString(portNumber, Me.speedReferenceComboBox.ParameterNumber, engstring)
                    Wizard.SetCachedParameter(Me.portNumber, Me.speedReferenceComboBox.ParameterNumber, engstring)

                End If
            End If
            Me.speedReferenceComboBox.Enabled = False
            ' Set even when the user answers No, so the prompt does not repeat until the page is
            ' shown again.
            DoNotBotherSpeedRef = True
        End If

    End Sub

    ''' <summary>
    ''' Acts only when the button becomes checked, so the event raised when it is unchecked does
    ''' nothing.
    ''' </summary>
    Private Sub yesRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles yesRadioButton.CheckedChanged
        If yesRadioButton.Checked Then
            yesRadioButtonHandler()
        End If
    End Sub

    Private Sub noRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles noRadioButton.CheckedChanged
        If noRadioButton.Checked Then
            noRadioButtonHandler()
        End If
    End Sub

    ''' <summary>
    ''' Passes the typed text to driveControl. A True return is flagged as an illegal value through
    ''' the error provider, and False clears the error. Returns early while Wizard is not set.
    ''' </summary>
    Private Sub referenceTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles referenceTextBox.TextChanged
        If Wizard Is Nothing Then Return
        If driveControl.SetDriveReferenceText(referenceTextBox.Text) Then
            Wizard.WizardErrorProvider.SetError(referenceTextBox, My.Resources.PF525_DirectionTest_Page2.NonLegalRefValue)
        Else
            Wizard.WizardErrorProvider.SetError(referenceTextBox, "")
        End If
    End Sub

    ''' <summary>
    ''' At run time the tab headers are shrunk to one pixel high, so tabs change only through
    ''' OnPageShow. In the designer the control tab is shown for editing.
    ''' </summary>
    Private Sub PF525_DirectionTest_Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not DesignMode Then
            TabControl1.ItemSize = New Size(0, 1)
        Else
            TabControl1.SelectedIndex = 1
        End If
    End Sub

    Private Sub jogRefTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jogRefTextBox.TextChanged
        ' Writes the jog reference to the drive on each edit, but only once the page has loaded
        ' and a device access object exists.
        If ((Not DeviceAccessObj Is Nothing) And WizardPageLoaded) Then
            Me.jogRefTextBox.WriteToParameter()
        End If
    End Sub
End Class
