Imports SafeSpeedMonitorStartupWizard

''' <summary>The safe speed monitor wizard (029 with 015's welcome page) on its stand-in safety monitor.</summary>
Public Class SafeSpeedMonitorWizardTests
    Inherits WizardTests(Of SafeSpeedMonitorStartupWizard.SafeSpeedMonitorStartupWizard)

    ''' <summary>
    ''' Loads the "SafeSpeedMonitor" description as the only device.
    ''' </summary>
    Public Sub New()
        MyBase.New("SafeSpeedMonitor")
    End Sub

    <Fact>
    Public Sub BrowserListsAndLaunchesTheWizardForTheSafetyMonitor()
        HostBrowser.AssertListsAndLaunches(GetType(SafeSpeedMonitorStartupWizard.SafeSpeedMonitorStartupWizard))
    End Sub

    <Fact>
    Public Sub SafetyModeChoiceReachesTheDriveOnFinish()
        Using w = Open(ZenmeTro.eClientApp.DriveExplorer)
            ' Checking the StopType_SLS option and pressing Finish must write 3 to parameter 21.
            WizardUi.Show(Of SafeSpeedMonitor_Safety_Mode_Page)(w, "StopType_SLS").Checked = True
            WizardUi.Press(w, "Finish")
            Assert.Equal(3, Value(21))
        End Using
    End Sub

    <Theory>
    <InlineData(True, False)>
    <InlineData(False, True)>
    Public Sub FinishIsShownOnlyForAnOfflineDevice(ByVal online As Boolean, ByVal shown As Boolean)
        ' Online is set before the wizard opens, so the Finish button's visibility is decided with
        ' it; Finish shows only when the device is offline.
        m_Drive.Online = online
        Using w = Open(ZenmeTro.eClientApp.DriveExplorer)
            Assert.Equal(shown, FindButton(w, "Finish").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PendingChangesPageUnlocksAndLocksOnlyWithTheRightPassword()
        m_Drive.Online = True
        ' With no button text, the closer closes each dialog and keeps its caption.
        Using w = Open(ZenmeTro.eClientApp.DriveExplorer), closer As New ModalCloser()
            Dim password = WizardUi.Show(Of SafeSpeedMonitor_Pending_Changes_Page)(w, "passwordTextBox")
            ' "1111" is the wrong password: Unlock leaves parameter 5 at 1 and raises an "Error"
            ' dialog. "1234" unlocks and writes 0.
            password.Text = "1111"
            ' Unlock enables only after the page reacts to the typed text, so the test pumps
            ' messages until it does.
            WaitFor(Function() FindButton(w, "Unlock").Enabled)
            WizardUi.Press(w, "Unlock")
            Assert.Equal(1, Value(5))
            Assert.Contains("Error", closer.Texts)
            password.Text = "1234"
            WizardUi.Press(w, "Unlock")
            Assert.Equal(0, Value(5))
            ' After a successful unlock, Lock enables; pressing it writes 1 to parameter 5 again.
            WaitFor(Function() FindButton(w, "Lock").Enabled)
            WizardUi.Press(w, "Lock")
            Assert.Equal(1, Value(5))
        End Using
    End Sub

    <Fact>
    Public Sub PendingChangesPageAppliesNothingWhenProgramModeIsRefused()
        m_Drive.Online = True
        Using w = Open(ZenmeTro.eClientApp.DriveExplorer), closer As New ModalCloser("Yes")
            WizardUi.Show(Of SafeSpeedMonitor_Safety_Mode_Page)(w, "StopType_SLS").Checked = True
            Dim apply As Button = WizardUi.Show(Of SafeSpeedMonitor_Pending_Changes_Page)(w, "ApplyButton")
            ' Controls(name) looks only among the apply button's siblings, so the password box
            ' must share that container.
            apply.Parent.Controls("passwordTextBox").Text = "1234"
            WizardUi.Press(w, "Unlock")
            ' Unlock disables once the unlock has taken effect.
            WaitFor(Function() Not FindButton(w, "Unlock").Enabled)
            ' Writing 1 to parameter 5 after the unlock makes program mode refused, so Apply must
            ' leave parameter 21 at 1 instead of writing the SLS value 3.
            m_Drive.Write(5, 1)
            ' Clicks Apply directly; "Yes" answers any confirmation it asks for.
            apply.PerformClick()
            Assert.Equal(1, Value(21))
        End Using
    End Sub

    <Fact>
    Public Sub DuringDirectionMonitoringIsTurnedOffInSafeStopMode()
        ' Parameter 42 starts at 3; the direction-monitoring box must open unchecked, and Finish
        ' writes 0.
        m_Drive.Write(42, 3)
        Using w = Open()
            Assert.False(WizardUi.Show(Of SafeSpeedMonitor_Safe_Direction_Monitoring_Page)(w, "SafeDirectionMonitoringCheckBox").Checked)
            WizardUi.Press(w, "Finish")
            Assert.Equal(0, Value(42))
        End Using
    End Sub

    <Fact>
    Public Sub StopMonitoringDelayIsZeroedInSafeLimitedSpeedAndEditableAgainInSafeStop()
        ' Parameter 21 starts at 3, the SLS value written in the earlier test, and 46 starts at
        ' 50. The delay box is disabled under SLS, enabled under SafeStop, and Finish under SLS
        ' writes 0 to 46.
        m_Drive.Write(21, 3)
        m_Drive.Write(46, 50)
        Using w = Open()
            Dim delay = WizardUi.Show(Of SafeSpeedMonitor_Safe_Stop_Page)(w, "StopMonitoringDelayParameterTextBox")
            Assert.False(delay.Enabled)
            WizardUi.Show(Of SafeSpeedMonitor_Safety_Mode_Page)(w, "StopType_SafeStop").Checked = True
            Assert.True(WizardUi.Show(Of SafeSpeedMonitor_Safe_Stop_Page)(w, "StopMonitoringDelayParameterTextBox").Enabled)
            WizardUi.Show(Of SafeSpeedMonitor_Safety_Mode_Page)(w, "StopType_SLS").Checked = True
            WizardUi.Press(w, "Finish")
            Assert.Equal(0, Value(46))
        End Using
    End Sub

    Private Shared Function FindButton(ByVal c As Control, ByVal text As String) As Button
        ' Depth-first search: each child yields itself if it is a button with that text
        ' (ampersands removed), otherwise the result of searching its own children. FirstOrDefault
        ' stops at the first hit and returns Nothing when no button matches.
        Return c.Controls.Cast(Of Control)().Select(Function(x) If(TypeOf x Is Button AndAlso x.Text.Replace("&", "") = text, DirectCast(x, Button), FindButton(x, text))).FirstOrDefault(Function(b) b IsNot Nothing)
    End Function
End Class
