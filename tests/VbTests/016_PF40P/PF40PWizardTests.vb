Imports ZenmeTro
Imports PF40PStartupWizard

''' <summary>The PF40P start-up wizard (016) on its stand-in drive.</summary>
Public Class PF40PWizardTests
    Inherits WizardTests(Of PF40PStartupWizard.PF40PStartupWizard)

    ''' <summary>
    ''' Loads the "pf40p" drive description as the only drive.
    ''' </summary>
    Public Sub New()
        MyBase.New("pf40p")
    End Sub

    <Fact>
    Public Sub BrowserListsAndLaunchesTheWizardForTheDrive()
        ' The browser must list this class and launch it on port 0, past the trust prompt.
        HostBrowser.AssertListsAndLaunches(GetType(PF40PStartupWizard.PF40PStartupWizard))
    End Sub

    <Fact>
    Public Sub RelayOutputChoiceIsWrittenOnFinish()
        ' Enum 2 in relayout1ComboBox must reach P55 on Finish.
        Assert.Equal(2, ChosenOnFinish(Of PF40P_RelayOut_Page)("relayout1ComboBox", 2, 55))
    End Sub

    <Fact>
    Public Sub FinishIsRefusedWhileTheDriveRunsAndAllowedOnceItStops()
        ' The same refused-then-allowed Finish check as PF523, here on relayout1ComboBox and P55.
        AssertFinishRefusedWhileTheDriveRuns(Of PF40P_RelayOut_Page)("relayout1ComboBox", 55)
    End Sub

    <Theory>
    <InlineData(eClientApp.ACPremierDI, False)>
    <InlineData(eClientApp.OEM, True)>
    Public Sub MotorRunningPagesAreLeftOutForPremierClientsInMultiDriveMode(ByVal client As eClientApp, ByVal included As Boolean)
        ' An ACPremierDI client in multi-drive mode must leave out the direction test and autotune
        ' pages, while OEM keeps both.
        AssertMotorRunningPages(client, included, GetType(PF40P_DirectionTest_Page), GetType(PF40P_AutoTune_Page))
    End Sub
End Class
