''' <summary>
''' Runs the motor from the wizard (start, stop, jog) so the user can confirm its direction. The motor
''' data is written to the drive before the first run, and the changes are reported from StoredValue
''' snapshots taken on load.
''' </summary>
Public Class PF40P_DirectionTest_Page
    ' P38 value that takes the speed reference from the communication port.
    Protected Const COMM_PORT_REF As Integer = 5

    ''' <summary>
    ''' OnPageShow fills this from the device and hands it to driveControl.
    ''' </summary>
    Protected referenceAndFeedbackInfo As StructReferenceOrFeedBackInfo
    ''' <summary>
    ''' There is one snapshot per parameter, taken at load. CreatePendingChanges compares them with
    ''' the current values.
    ''' </summary>
    Protected STOREDVALUES As New Collection
    Protected parametersToWrite As New Collection
    ''' <summary>
    ''' This is True at first and again after each visit, so the motor data is written once per
    ''' visit.
    ''' </summary>
    Protected needToWriteParameters As Boolean = True
    ''' <summary>
    ''' OnPageShow resets this, so the speed reference question is asked at most once per visit.
    ''' </summary>
    Protected DoNotBotherSpeedRef As Boolean
    ''' <summary>
    ''' This holds the pass or fail verdict. APPLIEDCHANGESCHANGES holds the change report, and
    ''' GetAppliedChanges combines the two.
    ''' </summary>
    Protected APPLIEDCHANGESTEXT As String = ""
    Protected APPLIEDCHANGESCHANGES As String = ""

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        portNumber = CType(parent, PF40PStartupWizard).m_Port
        jogRefTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        ' The tab strip is shrunk to one pixel high. Tabs are switched only in code, in
        ' OnPageShow.
        TabControl1.ItemSize = New System.Drawing.Size(0, 1)
        CautionText.Text = My.Resources.PF40P_DirectionTest_Page2.CautionText
        Wizard.WizardToolTip.SetToolTip(startBtn, My.Resources.PF40P_DirectionTest_Page2.StartTooltip)
        Wizard.WizardToolTip.SetToolTip(stopBtn, My.Resources.PF40P_DirectionTest_Page2.StopTooltip)
        Wizard.WizardToolTip.SetToolTip(jogBtn, My.Resources.PF40P_DirectionTest_Page2.JogTooltip)

        ' Motor data and control set on the earlier pages, then the speed reference and jog frequency.
        For Each parameter As Integer In New Integer() {31, 32, 33, 126, 125, 84, 85, 86, 87, 88, 38, 78}
            ' The same list, in the same order, is both written to the drive and snapshotted.
            parametersToWrite.Add(parameter)
            STOREDVALUES.Add(New StoredValue(parameter, portNumber, Wizard, DeviceAccessObj))
        Next

        Me.Dirty = False
        MyBase.OnLoad(e)
    End Sub

    Public Overrides Function GetAppliedChanges() As System.Collections.ArrayList
        Dim l_array As New ArrayList
        ' With a verdict, both texts are added even if the report is empty. With only changes, a
        ' not-completed note comes before them. With neither, the list is empty.
        If APPLIEDCHANGESTEXT.Length > 0 Then
            l_array.Add(APPLIEDCHANGESTEXT)
            l_array.Add(APPLIEDCHANGESCHANGES)
        ElseIf APPLIEDCHANGESCHANGES.Length > 0 Then
            l_array.Add(My.Resources.PF40P_DirectionTest_Page2.DirectionTestNotCompleted)
            l_array.Add(APPLIEDCHANGESCHANGES)
        End If
        Return l_array
    End Function

    Public Overrides Sub OnPageShow()
        Dim is_online As Boolean
        DeviceAccessObj.IsDeviceOnline(is_online)
        DoNotBotherSpeedRef = False
        ' Tab 1 holds the test controls and tab 0 the reason they are unavailable.
        If is_online And Not DeviceAccessObj.ReadOnlyMode Then
            TabControl1.SelectedIndex = 1
            DeviceAccessObj.GetReferenceOrFeedBackInfo(referenceAndFeedbackInfo)
            driveControl.SetReferenceAndFeedbackInfo(referenceAndFeedbackInfo)
            driveControl.StartDriveControl(DeviceAccessObj, 5)
        Else
            TabControl1.SelectedIndex = 0
            If DeviceAccessObj.ReadOnlyMode Then
                offlineLabel.Text = My.Resources.PF40P_DirectionTest_Page2.ReadOnlyMode
            Else
                offlineLabel.Text = My.Resources.PF40P_DirectionTest_Page2.DriveOffline
            End If
        End If
    End Sub

    Public Overrides Sub OnPageUnshow()
        ' Leaving the page stops control only if it runs. It also rearms the parameter write for
        ' the next visit and rebuilds the change report.
        If driveControl.ControlThreadIsRunning Then DisableDriveControl()
        needToWriteParameters = True
        CreatePendingChanges()
    End Sub

    Protected Sub DisableDriveControl()
        ' The reference is zeroed and command 1 sent before the control thread stops.
        driveControl.DriveLogicCommand = 1
        driveControl.DriveReference = 0
        driveControl.StopDriveControl()
    End Sub

    ' Writes the wizard's cached motor data to the drive once per visit, before the motor first turns.
    Protected Sub WriteParameters()
        ' This runs first, so an accepted P38 change is in the cache before the write, and P38 is
        ' in the list. It goes out in the same pass.
        CheckForReference()
        If needToWriteParameters Then
            For Each nParameter As Integer In parametersToWrite
                Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, nParameter).pi.nValue, nParameter, portNumber, False)
            Next
            needToWriteParameters = False
        End If
    End Sub

    ' The drive must take its speed reference from this connection for the test to turn the motor.
    Protected Sub CheckForReference()
        If DoNotBotherSpeedRef Then Exit Sub
        DoNotBotherSpeedRef = True
        ' AndAlso shows the question only when P38 is not already 5. The flag is set before
        ' asking, so a No is not asked again this visit. Only the cached value changes here.
        If Wizard.GetCachedParameter(portNumber, 38).InternalValue <> COMM_PORT_REF AndAlso _
           MsgBox(My.Resources.PF40P_DirectionTest_Page2.SpeedReferenceMessage, MsgBoxStyle.YesNo, My.Resources.PF40P_DirectionTest_Page2.SpeedReferenceTitle) = MsgBoxResult.Yes Then
            Wizard.GetCachedParameter(portNumber, 38).SetInternalValue(COMM_PORT_REF)
        End If
    End Sub

    Protected Sub startBtn_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles startBtn.MouseDown
        WriteParameters()
        ' A True return is treated as an illegal reference. The motor does not start, but the
        ' parameters have already been written.
        If driveControl.SetDriveReferenceText(referenceTextBox.Text) Then
            Wizard.WizardErrorProvider.SetError(referenceTextBox, My.Resources.PF40P_DirectionTest_Page2.NonLegalRefValue)
            Exit Sub
        End If
        Wizard.WizardErrorProvider.SetError(referenceTextBox, "")
        ' Command 18 stays set until Btn_MouseUp clears it.
        driveControl.DriveLogicCommand = 18
        ' The answer buttons are enabled only after a run or jog has been sent.
        yesRadioButton.Enabled = True
        noRadioButton.Enabled = True
    End Sub

    Protected Sub jogBtn_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles jogBtn.MouseDown
        WriteParameters()
        ' Jog does not check the reference text.
        driveControl.DriveLogicCommand = 20
        yesRadioButton.Enabled = True
        noRadioButton.Enabled = True
    End Sub

    Protected Sub stopBtn_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles stopBtn.MouseDown
        ' Stop acts on press, and the release then clears the command to 0.
        driveControl.DriveLogicCommand = 9
    End Sub

    ' Run and jog are held only while the button is pressed.
    Protected Sub Btn_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles startBtn.MouseUp, jogBtn.MouseUp, stopBtn.MouseUp
        driveControl.DriveLogicCommand = 0
    End Sub

    Protected Sub driveControl_ReceivedStatusMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedStatusMessage
        fdbckTextBox.Text = driveControl.DriveFeedbackText
        Dim statusText As String = ""
        ' A return of 0 counts as success, and any other return shows the lost-communication text.
        If DeviceAccessObj.GetDeviceStatusText(portNumber, statusText) = 0 Then
            statusTextBox.Text = statusText.Trim
        Else
            statusTextBox.Text = My.Resources.PF40P_DirectionTest_Page2.LostComm
        End If
    End Sub

    Protected Sub driveControl_ReceivedErrorMessage(ByVal sender As Object, ByVal e As System.EventArgs) Handles driveControl.ReceivedErrorMessage
        MessageBox.Show(My.Resources.PF40P_DirectionTest_Page2.CommLossMessage, My.Resources.PF40P_DirectionTest_Page2.CommLossTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' After comm loss, control stops but the write and question flags stay as they are until
        ' the page is left.
        DisableDriveControl()
    End Sub

    Protected Sub yesRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles yesRadioButton.CheckedChanged, noRadioButton.CheckedChanged
        ' Both buttons share this handler, and it also fires on uncheck. The last choice wins, and
        ' a No shows the wiring message every time it is chosen.
        If yesRadioButton.Checked Then
            APPLIEDCHANGESTEXT = My.Resources.PF40P_DirectionTest_Page2.TestPassed
        ElseIf noRadioButton.Checked Then
            APPLIEDCHANGESTEXT = My.Resources.PF40P_DirectionTest_Page2.TestFailed
            MsgBox(My.Resources.PF40P_DirectionTest_Page2.WireMessage, MsgBoxStyle.OkOnly, My.Resources.PF40P_DirectionTest_Page2.WireTitle)
        End If
    End Sub

    Protected Sub CreatePendingChanges()
        ' The report is rebuilt from scratch on every call, so it reflects only the current values
        ' against the load snapshots.
        APPLIEDCHANGESCHANGES = ""
        For Each saved_param As StoredValue In STOREDVALUES
            APPLIEDCHANGESCHANGES = APPLIEDCHANGESCHANGES & saved_param.CreateUpdatedString()
        Next
        Me.Dirty = APPLIEDCHANGESCHANGES <> ""
        ' Unlike the auto-tune page, no "no changes" text is added. An empty report stays empty,
        ' and GetAppliedChanges then leaves it out when there is no verdict.
        If Me.Dirty Then
            APPLIEDCHANGESCHANGES = My.Resources.PF40P_DirectionTest_Page2.ChangesMade & System.Environment.NewLine & APPLIEDCHANGESCHANGES
        End If
    End Sub
End Class
