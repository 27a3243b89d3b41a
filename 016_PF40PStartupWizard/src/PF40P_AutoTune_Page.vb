''' <summary>
''' Static and rotate auto-tune. A tune writes the motor data, sets TuneParameter (P127) to the tune type
''' and starts the drive; the drive sets it back to 0 when the tune is done and leaves its results in the
''' two result boxes' parameters (P128, P129). The page then stops the drive and waits for P6 bit 0
''' (running) to clear. PF525_AutoTune_Page (010) is this page on other parameter numbers.
''' </summary>
Public Class PF40P_AutoTune_Page
    Protected referenceAndFeedbackInfo As StructReferenceOrFeedBackInfo
    ''' <summary>
    ''' The snapshots are taken only on the first tune and reused after that, so changes are always
    ''' reported against the values from before the first tune.
    ''' </summary>
    Protected STOREDVALUES As New Collection
    ''' <summary>
    ''' GetAppliedChanges returns these two texts, and an empty one is left out of its list.
    ''' </summary>
    Protected APPLIEDCHANGESTESTS As String = ""
    Protected APPLIEDCHANGESCHANGES As String = ""
    ''' <summary>
    ''' The tune buttons write these parameters from the wizard's cache to the drive before every
    ''' tune.
    ''' </summary>
    Protected parametersToWrite() As Integer = {31, 32, 33, 126, 125}
    Protected TuneParameter As Integer = 127
    ' TuneType is 0 when idle, 1 for static and 2 for rotate. TuneStep 1 waits for the tune, 2 for the stop.
    Protected TuneType As Integer
    Protected TuneStep As Integer
    ''' <summary>
    ''' This counts status messages since the last step change and serves as the timeout: 1000
    ''' messages for the tune, 200 for the stop.
    ''' </summary>
    Protected Counter As Integer

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        portNumber = parent.PortNumber
        irvoltagedropTextBox.PortNumber = portNumber
        fluxcurrentrefTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer no device or cache is read, and only the base OnLoad runs.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        CautionText.Text = My.Resources.PF40P_AutoTune_Page2.Caution
        Wizard.WizardToolTip.SetToolTip(irvoltagedropLabel, "[P" & irvoltagedropTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, irvoltagedropTextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(fluxcurrentrefLabel, "[P" & fluxcurrentrefTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, fluxcurrentrefTextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(StaticTuneButton, My.Resources.PF40P_AutoTune_Page2.InitStatic)
        Wizard.WizardToolTip.SetToolTip(RotateTuneButton, My.Resources.PF40P_AutoTune_Page2.InitRotate)
        Me.Dirty = False
        MyBase.OnLoad(e)
    End Sub

    Public Overrides Function GetAppliedChanges() As System.Collections.ArrayList
        Dim appliedChangeList As New ArrayList
        ' The tune result comes first and the change report second. With no finished tune, the
        ' list is empty.
        If APPLIEDCHANGESTESTS <> "" Then appliedChangeList.Add(APPLIEDCHANGESTESTS)
        If APPLIEDCHANGESCHANGES <> "" Then appliedChangeList.Add(APPLIEDCHANGESCHANGES)
        Return appliedChangeList
    End Function

    Public Overrides Sub OnPageShow()
        Dim bIsDeviceOnline As Boolean
        DeviceAccessObj.IsDeviceOnline(bIsDeviceOnline)
        ' Tuning is possible only when online and writable. When it is not, infoLabel takes the
        ' place of the panel and gives the reason.
        testPanel.Enabled = bIsDeviceOnline And Not DeviceAccessObj.ReadOnlyMode
        infoLabel.Visible = Not testPanel.Enabled
        If testPanel.Enabled Then
            DeviceAccessObj.GetReferenceOrFeedBackInfo(referenceAndFeedbackInfo)
            driveControl.SetReferenceAndFeedbackInfo(referenceAndFeedbackInfo)
            ' Status messages from this control advance the tune in
            ' driveControl_ReceivedStatusMessage, so nothing moves a tune forward until it is
            ' started.
            driveControl.StartDriveControl(DeviceAccessObj, 5)
        ElseIf DeviceAccessObj.ReadOnlyMode Then
            infoLabel.Text = My.Resources.PF40P_AutoTune_Page2.ReadOnlyMode
        Else
            infoLabel.Text = My.Resources.PF40P_AutoTune_Page2.DriveOffline
        End If
    End Sub

    Public Overrides Sub OnPageUnshow()
        ' The drive is sent logic command 1 only while the control thread runs. Resetting TuneStep
        ' to 0 makes later status messages do nothing.
        If driveControl.ControlThreadIsRunning Then
            driveControl.DriveLogicCommand = 1
            driveControl.StopDriveControl()
        End If
        TuneStep = 0
        TuneType = 0
        StaticTuneButton.Enabled = True
        RotateTuneButton.Enabled = True
    End Sub

    Protected Sub driveControl_ReceivedErrorMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedErrorMessage
        MessageBox.Show(My.Resources.PF40P_AutoTune_Page2.ControlErrorMessage, My.Resources.PF40P_AutoTune_Page2.ControlError, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' A control error ends any tune by the same path as leaving the page.
        OnPageUnshow()
    End Sub

    Protected Sub TuneButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StaticTuneButton.Click, RotateTuneButton.Click
        ' Only one tune runs at a time, and clicks while TuneStep is nonzero are ignored.
        If TuneStep <> 0 Then Exit Sub
        ' For example, a click on RotateTuneButton sets TuneType 2, and that is the value written
        ' to P127.
        TuneType = If(sender Is StaticTuneButton, 1, 2)
        CType(sender, Button).Text = My.Resources.PF40P_AutoTune_Page2.PleaseWait
        ' Only the clicked button stays enabled. Clicking it again is caught by the TuneStep
        ' guard.
        StaticTuneButton.Enabled = sender Is StaticTuneButton
        RotateTuneButton.Enabled = sender Is RotateTuneButton
        If STOREDVALUES.Count = 0 Then
            ' This snapshots seven parameters: the five to write plus the two result boxes'
            ' parameters.
            For Each item As Integer In parametersToWrite.Concat(New Integer() {irvoltagedropTextBox.ParameterNumber, fluxcurrentrefTextBox.ParameterNumber})
                STOREDVALUES.Add(New StoredValue(item, portNumber, Wizard, DeviceAccessObj))
            Next
        End If
        For Each item As Integer In parametersToWrite
            Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, item).pi.nValue, item, portNumber, False)
        Next
        ' The tune type is written straight to the drive, not through the cache.
        DeviceAccessObj.SetParameterValue(portNumber, TuneParameter, TuneType)
        Counter = 0
        TuneStep = 1
        ' Command 18 is set and then cleared to 0 at once. It is the same command the direction
        ' test page sends while its start button is held.
        driveControl.DriveLogicCommand = 18
        driveControl.DriveLogicCommand = 0
    End Sub

    Protected Sub driveControl_ReceivedStatusMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedStatusMessage
        Dim value As Integer
        ' Every status message counts, even when no tune runs.
        Counter = Counter + 1
        If TuneStep = 1 Then
            DeviceAccessObj.GetParameterValue(portNumber, TuneParameter, value)
            ' While P127 still reads the tune type, the wait goes on. After 1000 messages it ends
            ' anyway, and only a value of 0 counts as done. For example, rotate with P127 still 2
            ' at message 1001 reports a timeout.
            If value = TuneType And Counter <= 1000 Then Exit Sub
            Dim done As Boolean = value = 0
            Dim result As String = If(done, My.Resources.PF40P_AutoTune_Page2.TestCompleteYes, My.Resources.PF40P_AutoTune_Page2.TestCompleteTimeout)
            If TuneType = 1 Then
                staticcompletedLabel.Text = result
                APPLIEDCHANGESTESTS = If(done, My.Resources.PF40P_AutoTune_Page2.StaticSuccess, My.Resources.PF40P_AutoTune_Page2.StaticTimeout)
            Else
                rotatecompletedLabel.Text = result
                APPLIEDCHANGESTESTS = If(done, My.Resources.PF40P_AutoTune_Page2.RotateSuccess, My.Resources.PF40P_AutoTune_Page2.RotateTimeout)
            End If
            Counter = 0
            TuneStep = 2
            ' Command 9 is pulsed the same way. It is the command the direction test's stop button
            ' sends.
            driveControl.DriveLogicCommand = 9
            driveControl.DriveLogicCommand = 0
        ElseIf TuneStep = 2 Then
            DeviceAccessObj.GetParameterValue(portNumber, 6, value)
            ' If P6 bit 0 is still set after 200 messages, the user is warned, but the report and
            ' reset still run.
            If (value And 1) <> 0 And Counter <= 200 Then Exit Sub
            If (value And 1) <> 0 Then MsgBox(My.Resources.PF40P_AutoTune_Page2.UnableToStop)
            ' The tuned values are read back and reported against the snapshot.
            APPLIEDCHANGESCHANGES = ""
            For Each item As StoredValue In STOREDVALUES
                APPLIEDCHANGESCHANGES = APPLIEDCHANGESCHANGES & item.CreateUpdatedString()
            Next
            ' Dirty is set only when at least one snapshot gives nonempty text. With none, the
            ' report becomes the no-changes message.
            Me.Dirty = APPLIEDCHANGESCHANGES <> ""
            APPLIEDCHANGESCHANGES = If(Me.Dirty, My.Resources.PF40P_AutoTune_Page2.ChangesMade & System.Environment.NewLine & APPLIEDCHANGESCHANGES, My.Resources.PF40P_AutoTune_Page2.NoChanges)
            ' The result boxes are refreshed from the cache so they show the tuned values.
            irvoltagedropTextBox.Text = Wizard.GetCachedParameter(portNumber, irvoltagedropTextBox.ParameterNumber).Value
            fluxcurrentrefTextBox.Text = Wizard.GetCachedParameter(portNumber, fluxcurrentrefTextBox.ParameterNumber).Value
            StaticTuneButton.Text = My.Resources.PF40P_AutoTune_Page2.StaticTune
            RotateTuneButton.Text = My.Resources.PF40P_AutoTune_Page2.RotateTune
            StaticTuneButton.Enabled = True
            RotateTuneButton.Enabled = True
            ' Back to idle, so either button can start a new tune.
            TuneStep = 0
            TuneType = 0
        End If
    End Sub
End Class
