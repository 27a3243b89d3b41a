' Shows the changes pending in the startup wizard, lets the user lock or unlock the device with a
' password, and applies the changes. OnPageShow picks the online or offline tab, fills that tab's
' pending-changes text, and starts a 250 ms subscription to the lock-state and fault parameters.
' The update handler keeps m_bLocked and the button states in step with the device, and Apply acts
' only while m_bLocked is False. Apply can switch the device to program mode (operating mode 0),
' calls the wizard's ApplyChanges, refreshes the text, then offers to switch back to run mode (1).
' OnPageUnshow disposes the subscription that OnPageShow created, so the two are expected to
' alternate.
Imports System.Text

Public Class SafeSpeedMonitor_Pending_Changes_Page
    Inherits SylaTec.WizardPage

    ''' <summary>
    ''' Parameter numbers on the device at portNumber. The lock-state and fault numbers are matched
    ''' against the IDs in incoming updates, so they must stay equal to the IDs subscribed in
    ''' OnPageShow.
    ''' </summary>
    Const Param_LockState As Integer = 5
    Const Param_FaultConfig As Integer = 70
    Const Param_Password As Integer = 1
    Const Param_OperatingMode As Integer = 6

    ''' <summary>
    ''' Starts True, so Apply does nothing until the first lock-state update reports an unlocked
    ''' device. Only the update handler changes it.
    ''' </summary>
    Private m_bLocked As Boolean = True

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Takes the port number from the owning wizard. The cast needs the parent to be a
    ''' SafeSpeedMonitorStartupWizard, or an InvalidCastException is thrown.
    ''' </summary>
    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
        InitializeComponent()
        Me.portNumber = CType(parent, SafeSpeedMonitorStartupWizard).PortNumber


    End Sub

    ''' <summary>
    ''' Parameter subscription owned by this page. Each OnPageShow creates a new one and
    ''' OnPageUnshow disposes it.
    ''' </summary>
    Private WithEvents m_AcqUpdate As ZenmeTro.AcquisitionUpdate

    Public Overrides Sub OnPageUnshow()
        m_AcqUpdate.Dispose()
    End Sub

    Public Overrides Sub OnPageShow()
        MyBase.OnPageShow()

        ' A tab header size of 0 by 1 hides the tab strip at run time. The code below then chooses
        ' between the online and offline tabs, while the designer still shows both tabs.
        If Not Me.DesignMode Then
            Me.PageTabs.ItemSize = New System.Drawing.Size(0, 1)
        End If

        ' Starts False, so the offline tab is the default unless the device reports itself online.
        Dim bDeviceOnline As Boolean = False

        DeviceAccessObj.IsDeviceOnline(bDeviceOnline)

        If bDeviceOnline Then
            Me.PageTabs.SelectTab(Me.OnlineTabControl)
            Me.pendingChangesTextBox2.Text = GetPendingChangesString()
        Else
            Me.PageTabs.SelectTab(Me.OfflineTabControl)
            Me.pendingChangesTextBox.Text = GetPendingChangesString()
        End If

        ' commLostEventHandler is passed in as the comm-loss callback for the new subscription.
        m_AcqUpdate = DeviceAccessObj.GetNewAcquisitionUpdate(AddressOf commLostEventHandler)

        Dim list As List(Of ParameterID) = New List(Of ParameterID)()
        ' Both IDs are requested as real parameters on this page's port. The update handler
        ' dispatches by ParameterID.Number, so any parameter added here needs a matching branch
        ' there.
        Dim LockStateParamID As ParameterID = New ParameterID(portNumber, Param_LockState, ParameterType.RealParameter)
        Dim FaultInfoParamID As ParameterID = New ParameterID(portNumber, Param_FaultConfig, ParameterType.RealParameter)

        list.Add(LockStateParamID)
        list.Add(FaultInfoParamID)

        m_AcqUpdate.Parameters.AddUpdate(list)

        AddHandler m_AcqUpdate.ParametersUpdate, AddressOf m_AcqUpdate_ParametersUpdate

        ' Polls every 250 ms at the highest priority. Each batch of values reaches
        ' m_AcqUpdate_ParametersUpdate.
        m_AcqUpdate.Parameters.StartUpdates(250, ZenmeTro.UpdatePriority.Highest)

    End Sub

    ''' <summary>
    ''' Runs once per update batch. For lock state it does not use the value in the event; it reads
    ''' parameter 5 from the device again. Only a read with error 0 and value 0 counts as unlocked.
    ''' For example, error 0 with value 0 enables Lock and Apply and disables Unlock, while value 1,
    ''' or any nonzero read error, shows the locked image and disables Apply.
    ''' </summary>
    Public Sub m_AcqUpdate_ParametersUpdate(ByVal sender As Object, ByVal e As ZenmeTro.Parameters_ValIDEventArgs) Handles m_AcqUpdate.ParametersUpdate
        For Each ParameterInfo As ParameterValue_ID In e.ParameterInfo
            If ParameterInfo.ParameterID.Number = Param_LockState Then
                Dim LockState As Integer = 0
                Dim iReadError As Integer = DeviceAccessObj.GetParameterValue(portNumber, Param_LockState, LockState)
                If (iReadError = 0 AndAlso LockState = 0) Then
                    Me.m_bLocked = False
                Else
                    Me.m_bLocked = True
                End If

                If (Me.m_bLocked) Then
                    Me.LockPictureBox.Image = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.Locked
                    Me.LockButton.Enabled = False
                    Me.UnlockButton.Enabled = True
                    Me.ApplyButton.Enabled = False
                Else
                    Me.LockPictureBox.Image = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.Unlocked
                    Me.LockButton.Enabled = True
                    Me.UnlockButton.Enabled = False
                    Me.ApplyButton.Enabled = True
                End If

            End If

            ' The fault row is shown only when the raw internal value is positive, and its text is
            ' the engineering value. An internal value of 0 or less hides both labels and clears
            ' the text.
            If ParameterInfo.ParameterID.Number = Param_FaultConfig Then
                If (ParameterInfo.InternalValue > 0) Then
                    Me.FaultInfoLabel.Visible = True
                    Me.FaultInfo70Label.Visible = True
                    Me.FaultInfo70Label.Text = ParameterInfo.EngineeringValue
                Else
                    Me.FaultInfoLabel.Visible = False
                    Me.FaultInfo70Label.Visible = False
                    Me.FaultInfo70Label.Text = ""
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Left empty, so losing communication changes nothing on the page. The last lock state and
    ''' fault display stay as they were.
    ''' </summary>
    Public Sub commLostEventHandler(ByVal sender As Object, ByVal e As ZenmeTro.CommLostEventArgs) Handles m_AcqUpdate.CommLost
        'COMM LOSS HANDLING
    End Sub

    ''' <summary>
    ''' Builds the text only when the page is loaded, attached to a wizard, current and visible. In
    ''' every other case, and when the list is Nothing or empty, the result is the NoPendingChanges
    ''' resource.
    ''' </summary>
    Private Function GetPendingChangesString() As String
        If Me.WizardPageLoaded And Not Me.Wizard Is Nothing And Me.Wizard.CurrentPage Is Me And Me.Visible Then
            Dim bMajorError As Boolean = False
            Dim pendingChanges As ArrayList
            Dim pendingChangesStringBuilder As StringBuilder = New StringBuilder

            ' Each entry is treated as a String by the For Each below. The False argument is
            ' passed through to the wizard unchanged.
            pendingChanges = Me.Wizard.GetPendingChangesPriorToPage(Me, False)

            If Not pendingChanges Is Nothing Then
                For Each str As String In pendingChanges
                    ' Every entry ends with a newline, so two entries give "a" + NewLine + "b" +
                    ' NewLine.
                    pendingChangesStringBuilder.AppendFormat("{0}" + System.Environment.NewLine, str)
                Next

                If pendingChangesStringBuilder.Length > 0 Then
                    Return pendingChangesStringBuilder.ToString()
                Else
                    Return My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.NoPendingChanges
                End If
            End If
        End If

        Return My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.NoPendingChanges
    End Function

    ''' <summary>
    ''' Writes the typed password to parameter 1 only if the wizard accepts it as legal for that
    ''' parameter. It then requests lock state 0 either way. If the device returns a nonzero error,
    ''' the WrongPassword message is shown. The lock image and buttons change later, through the
    ''' polling handler, not here.
    ''' </summary>
    Private Sub UnlockButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnlockButton.Click
        If (CType(Me.Wizard, SylaTec.RADrvAPIForm).IsParameterStringLegal(Me.passwordTextBox.Text, Param_Password, Me.portNumber)) Then
            Me.Wizard.WriteStringValueToParameter(Me.passwordTextBox.Text, Param_Password, Me.portNumber, False)
        End If

        Dim iError As Integer = DeviceAccessObj.SetParameterValue(Me.portNumber, Param_LockState, 0)
        If (iError <> 0) Then
            Dim message As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.WrongPassword
            Dim caption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle
            Dim resultMessageBox As DialogResult

            resultMessageBox = MessageBox.Show(message, caption)
        End If
    End Sub

    ''' <summary>
    ''' An illegal password stops at the IllegalValuePassword message, and lock state 1 is not
    ''' requested. When the password is legal, a nonzero error from the lock write is reported as
    ''' WrongPassword.
    ''' </summary>
    Private Sub LockButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LockButton.Click
        If (CType(Me.Wizard, SylaTec.RADrvAPIForm).IsParameterStringLegal(Me.passwordTextBox.Text, Param_Password, Me.portNumber)) Then
            Me.Wizard.WriteStringValueToParameter(Me.passwordTextBox.Text, Param_Password, Me.portNumber, False)

            Dim iError As Integer = DeviceAccessObj.SetParameterValue(Me.portNumber, Param_LockState, 1)
            If (iError <> 0) Then
                Dim message As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.WrongPassword
                Dim caption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle
                Dim resultMessageBox As DialogResult

                resultMessageBox = MessageBox.Show(message, caption)
            End If
        Else
            Dim message As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.IllegalValuePassword
            Dim caption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle
            Dim resultMessageBox As DialogResult

            resultMessageBox = MessageBox.Show(message, caption)

        End If
    End Sub

    Private Sub ForgotPasswordButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForgotPasswordButton.Click
        ' Reads cached parameter 18 after a refresh and formats its value as uppercase hex after
        ' "000". For example, nValue 255 gives "000FF".
        Dim SerialNumber As String = String.Format("000{0:X}", CType(Me.Wizard, SylaTec.RADrvAPIForm).RefreshAndGetCachedParameter(Me.portNumber, 18).pi.nValue)

        Dim bDeviceOnline As Boolean = False
        DeviceAccessObj.IsDeviceOnline(bDeviceOnline)

        ' The parent serial stays the UnknownSerialNumber text when the device is offline, when
        ' either request fails, or when the tested status bit is clear.
        Dim parentSerial As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.UnknownSerialNumber
        If (bDeviceOnline) Then
            Dim statusWord As Long = Nothing

            Dim data(128) As Byte
            Dim length As Integer = 0
            Dim requestError As Integer = DeviceAccessObj.SendGeneric(Me.portNumber, 0, 1, 0, 14, data, length)
            If (requestError <> 0) Then
                parentSerial = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.UnknownSerialNumber
            Else
                ' The first eight bytes of the reply are read as one Int64 in the machine's byte
                ' order, and the If below tests a single bit of it.
                statusWord = BitConverter.ToInt64(data, 0)
                If (CBool(statusWord And &H200000000000000)) Then ' Bit that tell us if password reset is enabled.
                    ' The second request reuses the same buffer, with length set back to 0 first.
                    length = 0
                    requestError = DeviceAccessObj.SendGeneric(Me.portNumber, 0, 1, 0, 18, data, length)
                    If (requestError <> 0) Then
                        parentSerial = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.UnknownSerialNumber
                    Else
                        ' Hex-encodes every byte of the buffer from index 0, not just the returned
                        ' length. Dropping the dashes turns bytes 0A 1B into "0A1B".
                        parentSerial = BitConverter.ToString(data, 0)
                        parentSerial = parentSerial.Replace("-", "")
                    End If
                End If

            End If
        End If

        ' The dialog receives both serial strings and this page. It is disposed once the modal
        ' dialog closes.
        Dim forgotPasswordDialog As SafeSpeedMonitor_Forgot_Password = New SafeSpeedMonitor_Forgot_Password(parentSerial, SerialNumber, Me)
        forgotPasswordDialog.ShowDialog()
        forgotPasswordDialog.Dispose()

    End Sub

    ''' <summary>
    ''' Expects hex text, which is converted to Int32 and then to decimal text; for example "1A"
    ''' becomes "26". Text that is not hex or does not fit in 32 bits throws into the Catch. On
    ''' success the value is written to parameter 19 as an engineering string, then 2 is written to
    ''' parameter 17. PasswordReset appears only if both writes return 0, and every failure path
    ''' shows InvalidVendorPassword.
    ''' </summary>
    Public Sub SetVendorPassword(ByVal sVendorPassword As String)
        Try
            sVendorPassword = Convert.ToString(Convert.ToInt32(sVendorPassword, 16))

            If (CType(Me.Wizard, SylaTec.RADrvAPIForm).IsParameterStringLegal(sVendorPassword, 19, Me.portNumber)) Then
                Dim iError As Integer = DeviceAccessObj.SetParameterEngineerValueString(Me.portNumber, 19, sVendorPassword)
                If (iError = 0) Then
                    iError = DeviceAccessObj.SetParameterValue(Me.portNumber, 17, 2)

                    If iError = 0 Then
                        Dim message As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.PasswordReset
                        Dim caption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.PasswordResetTitle
                        Dim resultMessageBox As DialogResult
                        resultMessageBox = MessageBox.Show(message, caption)
                    Else
                        Dim message As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.InvalidVendorPassword
                        Dim caption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle
                        Dim resultMessageBox As DialogResult

                        resultMessageBox = MessageBox.Show(message, caption)
                    End If
                Else
                    Dim message As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.InvalidVendorPassword
                    Dim caption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle
                    Dim resultMessageBox As DialogResult

                    resultMessageBox = MessageBox.Show(message, caption)
                End If
            Else
                Dim message As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.InvalidVendorPassword
                Dim caption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle
                Dim resultMessageBox As DialogResult

                resultMessageBox = MessageBox.Show(message, caption)
            End If
        Catch ex As Exception
            Dim message As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.InvalidVendorPassword
            Dim caption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle
            Dim resultMessageBox As DialogResult

            resultMessageBox = MessageBox.Show(message, caption)
        End Try
    End Sub

    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        ' Acts only when the polling handler last saw an unlocked device; otherwise the click does
        ' nothing.
        If Me.m_bLocked = False Then
            Dim errors As SylaTec.WriteResult

            ' A failed read counts as run mode, so the mode prompt runs unless the read yields 0.
            Dim val As Integer = 1
            If DeviceAccessObj.GetParameterValue(portNumber, Param_OperatingMode, val) <> 0 Then val = 1

            ' Answering No to this prompt leaves before anything is applied.
            If val <> 0 Then
                Dim message As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ProgramModePrompt
                Dim caption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ChangingModesTitle
                Dim resultMessageBox As DialogResult

                resultMessageBox = MessageBox.Show(message, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

                If resultMessageBox = Windows.Forms.DialogResult.No Then
                    Return
                Else
                    ' Apply does not go on below if this switch to program mode fails.
                    Dim iError As Integer = DeviceAccessObj.SetParameterValue(portNumber, Param_OperatingMode, 0)
                    If (iError <> 0) Then
                        Dim modeErrorMessage As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.WrongPassword
                        Dim modeErrorCaption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle

                        MessageBox.Show(modeErrorMessage, modeErrorCaption)
                        Return
                    End If
                End If
            End If

            ' Apply goes ahead whatever errors it returns. Only HasMajorErrors raises a message,
            ' and the online tab's text is refreshed in both cases.
            errors = Wizard.ApplyChanges()

            If errors.HasMajorErrors Then
                Dim applyErrorMessage As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorWhileApplying
                Dim applyErrorCaption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle

                MessageBox.Show(applyErrorMessage, applyErrorCaption)
            End If

            Me.pendingChangesTextBox2.Text = GetPendingChangesString()

            Dim runModeMessage As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.RunModePrompt
            Dim runModeCaption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ChangingModesTitle
            Dim runModeAnswer As DialogResult

            ' The run-mode prompt follows every apply, including when the device was already in
            ' program mode and no mode prompt came first. A failed write of 1 reuses the
            ' WrongPassword message.
            runModeAnswer = MessageBox.Show(runModeMessage, runModeCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

            If runModeAnswer = Windows.Forms.DialogResult.No Then
                Return
            Else
                Dim iError As Integer = DeviceAccessObj.SetParameterValue(portNumber, Param_OperatingMode, 1)
                If (iError <> 0) Then
                    Dim modeErrorMessage As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.WrongPassword
                    Dim modeErrorCaption As String = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.ErrorTitle

                    MessageBox.Show(modeErrorMessage, modeErrorCaption)
                End If
            End If
        End If
    End Sub
End Class
