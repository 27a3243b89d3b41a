Imports DriveStub
Imports RADrvAPIDE
Imports ZenmeTro
Imports PF40PStartupWizard

''' <summary>The PF40P start-up wizard (016) on its stand-in drive.</summary>
Public Class PF40PWizardTests
    Private ReadOnly m_Drive As Drive

    Public Sub New()
        Drive.Clear()
        m_Drive = Drive.Load("pf40p")
    End Sub

    Private Function Open(Optional ByVal client As eClientApp = eClientApp.OEM) As PF40PStartupWizard.PF40PStartupWizard
        Dim w As New PF40PStartupWizard.PF40PStartupWizard(New DeviceAccessDE(0, client))
        w.Show()
        Application.DoEvents()
        Return w
    End Function

    Private Function Value(ByVal number As Integer) As Integer
        m_Drive.Read(number, Value)
    End Function

    <Fact>
    Public Sub BrowserListsAndLaunchesTheWizardForTheDrive()
        HostBrowser.AssertListsAndLaunches(GetType(PF40PStartupWizard.PF40PStartupWizard))
    End Sub

    <Fact>
    Public Sub RelayOutputChoiceIsWrittenOnFinish()
        Using w = Open()
            WizardUi.Show(Of PF40P_RelayOut_Page)(w, "relayout1ComboBox").SelectedEnum = 2
            WizardUi.Press(w, "Finish")
            Assert.Equal(2, Value(55))
        End Using
    End Sub

    <Fact>
    Public Sub FinishIsRefusedWhileTheDriveRunsAndAllowedOnceItStops()
        Using w = Open(), closer As New ModalCloser()
            WizardUi.Show(Of PF40P_RelayOut_Page)(w, "relayout1ComboBox").SelectedEnum = 2
            m_Drive.SetCommandAndReference(2, 100)
            WizardUi.Press(w, "Finish")
            Assert.Equal(1, closer.Texts.Count)
            Assert.Equal(0, Value(55))
            m_Drive.SetCommandAndReference(1, 0)
            WizardUi.Press(w, "Finish")
            Assert.Equal(2, Value(55))
        End Using
    End Sub

    <Theory>
    <InlineData(eClientApp.ACPremierDI, False)>
    <InlineData(eClientApp.OEM, True)>
    Public Sub MotorRunningPagesAreLeftOutForPremierClientsInMultiDriveMode(ByVal client As eClientApp, ByVal included As Boolean)
        m_Drive.Info("multidrive") = "true"
        Using w As New PF40PStartupWizard.PF40PStartupWizard(New DeviceAccessDE(0, client))
            Assert.Equal(included, w.Pages.OfType(Of PF40P_DirectionTest_Page)().Any())
            Assert.Equal(included, w.Pages.OfType(Of PF40P_AutoTune_Page)().Any())
        End Using
    End Sub
End Class
