''' <summary>
''' The technical support wizard's window: an UploadThread writes the support report of the drive into it on a thread of
''' its own (the SCANport upload over SCANport, the DPI upload otherwise); Stop ends the upload at its next check, Finish
''' is enabled when it is done.
''' </summary>
<ZenmeTro.WizardType(ZenmeTro.WizardTypes.Diagnostic), _
 ZenmeTro.SupportedClientVersionAttribute("5.02,-1,-1,1.00"), _
 ZenmeTro.WizardDescTip("RADrvTechSupportWizard.Resources", GetType(MainForm)), _
 ZenmeTro.SupportedClientLevels(ZenmeTro.ClientLevelFlags.SupportsLevel1 Or ZenmeTro.ClientLevelFlags.SupportsLevel2), _
 ZenmeTro.CompatibleDevices(ZenmeTro.BrandCodes.ALL_BRANDS, ZenmeTro.SupportedConnections.ON_LINE, _
                            ZenmeTro.AccessModes.READ_ONLY, "-1:1.0")> _
Public Class MainForm
    Inherits Form

    Private myDeviceAccess As ZenmeTro.DeviceAccess
    Private myUpload As New UploadThread
    ''' <summary>
    ''' Written on the UI thread by Stop and by closing, and read from the upload thread through
    ''' StopThread and ThreadSafeAppendText.
    ''' </summary>
    Private myStop As Boolean
    Private WithEvents reportTextBox As New TextBox
    Private WithEvents finishButton As New Button
    Private WithEvents stopButton As New Button

    Public Sub New(ByVal da As ZenmeTro.DeviceAccess)
        Dim rm As New Resources.ResourceManager("RADrvTechSupportWizard.Resources", GetType(MainForm).Assembly)
        myDeviceAccess = da
        Text = rm.GetString("WizardDescription")
        ClientSize = New Drawing.Size(640, 480)
        reportTextBox.Multiline = True
        reportTextBox.ReadOnly = True
        reportTextBox.ScrollBars = ScrollBars.Both
        reportTextBox.WordWrap = False
        reportTextBox.SetBounds(8, 8, 624, 428)
        reportTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        stopButton.Text = rm.GetString("Stop")
        stopButton.SetBounds(476, 446, 75, 25)
        finishButton.Text = rm.GetString("Finish")
        finishButton.SetBounds(557, 446, 75, 25)
        finishButton.Enabled = False
        stopButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        finishButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Controls.AddRange(New Control() {reportTextBox, stopButton, finishButton})
        ' The upload is given the device and this window before OnShown starts its thread, so it
        ' can report back through ThreadSafeAppendText and ThreadSafeFinishEnable.
        myUpload.Init(myDeviceAccess, Me)
    End Sub

    ''' <summary>True once Stop is pressed or the window closes: the upload ends at its next check.</summary>
    Public ReadOnly Property StopThread() As Boolean
        Get
            Return myStop
        End Get
    End Property

    Public Sub ThreadSafeAppendText(ByVal text As String)
        ' Checked again when a marshalled call re-enters on the UI thread, so text still queued
        ' when Stop is pressed is dropped too.
        If myStop Then
            Exit Sub
        End If
        If InvokeRequired Then
            ' Invoke blocks the upload thread until the UI thread has appended, so the report
            ' keeps the order in which it was written.
            Invoke(New Action(Of String)(AddressOf ThreadSafeAppendText), text)
        Else
            reportTextBox.AppendText(text)
        End If
    End Sub

    Public Sub ThreadSafeFinishEnable()
        If InvokeRequired Then
            ' Leaves the buttons as Stop does: Finish enabled and Stop disabled.
            Invoke(New MethodInvoker(AddressOf ThreadSafeFinishEnable))
        Else
            finishButton.Enabled = True
            stopButton.Enabled = False
        End If
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        Dim protocol As ZenmeTro.ProtocolFlags
        myDeviceAccess.GetProtocol(protocol)
        ' SCANport connections use SPUpload; every other protocol uses DPIUpload.
        Dim upload As New Threading.Thread(If(protocol = ZenmeTro.ProtocolFlags.SCANport, _
            New Threading.ThreadStart(AddressOf myUpload.SPUpload), New Threading.ThreadStart(AddressOf myUpload.DPIUpload)))
        ' As a background thread it does not keep the process alive if the window closes before
        ' the upload ends.
        upload.IsBackground = True
        upload.Start()
    End Sub

    Private Sub stopButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles stopButton.Click
        myStop = True
        ' Finish is usable at once, even though the upload runs on until it next reads StopThread.
        finishButton.Enabled = True
        stopButton.Enabled = False
    End Sub

    Private Sub finishButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles finishButton.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' Set however the window closes, so an upload still running stops at its next check and
        ' appends nothing more.
        myStop = True
        MyBase.OnFormClosing(e)
    End Sub
End Class
