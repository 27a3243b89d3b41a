''' <summary>
''' Restores the drive's factory defaults: ResetParameter (P41) = 1 starts the reset and the drive sets
''' it back to 0 once the defaults are in place. PF525_ResetParameters_Page (010) resets through P53.
''' </summary>
Public Class PF40P_ResetParameters_Page
    Private m_bResetComplete As Boolean = False
    Protected ResetParameter As Integer = 41

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        Me.portNumber = parent.PortNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        descriptionLabel.Text = My.Resources.PF40P_ResetParameters_Page2.ResetDescription
        explanationLabel.Text = My.Resources.PF40P_ResetParameters_Page2.ResetExplanation
        Wizard.WizardToolTip.SetToolTip(defaultsButton, "[P" & ResetParameter & " - " & Wizard.GetCachedParameter(portNumber, ResetParameter).pi.strName & "]")

        ' The reset is offered only online and not read-only; otherwise the panel says why not.
        Dim bOnline As Boolean
        DeviceAccessObj.IsDeviceOnline(bOnline)
        resetPanel.Visible = bOnline And Not DeviceAccessObj.ReadOnlyMode
        offlinePanel.Visible = Not resetPanel.Visible
        If DeviceAccessObj.ReadOnlyMode Then
            offlineLabel.Text = My.Resources.PF40P_ResetParameters_Page2.ReadOnlyLabel
        Else
            offlineLabel.Text = My.Resources.PF40P_ResetParameters_Page2.OfflineLabel
        End If

        Dirty = False
        MyBase.OnLoad(e)
    End Sub

    Public Overrides Function GetAppliedChanges() As System.Collections.ArrayList
        Dim al As New ArrayList
        If m_bResetComplete Then al.Add(My.Resources.PF40P_ResetParameters_Page2.ParametersReset)
        Return al
    End Function

    Protected Sub defaultsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles defaultsButton.Click
        If MsgBox(My.Resources.PF40P_ResetParameters_Page2.ResetParametersQuestion, vbYesNo, My.Resources.PF40P_ResetParameters_Page2.ResetParametersTitle) <> MsgBoxResult.Yes Then Exit Sub
        completedPicture.Visible = False
        m_bResetComplete = False

        ' Waits up to about 10 s for ResetParameter to read back 0 (Ready/Idle).
        Dim data As Integer = 1
        Dim loops As Integer = 0
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        If DeviceAccessObj.SetParameterValue(portNumber, ResetParameter, 1) = 0 Then
            While data <> 0 And loops < 10
                If DeviceAccessObj.GetParameterValue(portNumber, ResetParameter, data) <> 0 Then data = 1
                loops = loops + 1
                If data <> 0 Then System.Threading.Thread.Sleep(1000)
            End While
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default

        If data = 0 Then
            DeviceAccessObj.ClearDeviceFaultOrEvent(portNumber)
            ' Every page reloads the defaults from the drive.
            Wizard.RefreshPages()
            completedLabel.Text = My.Resources.PF40P_ResetParameters_Page2.StatusResetYes
            completedPicture.Visible = True
            m_bResetComplete = True
        Else
            MsgBox(My.Resources.PF40P_ResetParameters_Page2.CannotReset)
            completedLabel.Text = ""
        End If
    End Sub
End Class
