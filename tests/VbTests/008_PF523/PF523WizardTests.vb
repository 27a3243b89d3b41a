Imports System.Reflection
Imports DriveStub
Imports ZenmeTro
Imports PF523StartupWizard
Imports PF525StartupWizard

''' <summary>The PF523 start-up wizard (008, with the PF525 pages of 010) on its stand-in drive.</summary>
Public Class PF523WizardTests
    Inherits WizardTests(Of PF523Startup)

    ''' <summary>
    ''' Loads the "pf523" drive description through the base constructor, which clears every drive
    ''' first, so each test starts with only this drive.
    ''' </summary>
    Public Sub New()
        MyBase.New("pf523")
    End Sub

    <Fact>
    Public Sub FinishIsRefusedWhileTheDriveRunsAndAllowedOnceItStops()
        ' Sets cmbFunction on the relay-output page to enum 2 and presses Finish twice. While the
        ' drive runs, exactly one message appears and parameter 76 stays 0; once the drive stops,
        ' 76 holds 2.
        AssertFinishRefusedWhileTheDriveRuns(Of PF523_RelayOut_Page)("cmbFunction", 76)
    End Sub

    <Fact>
    Public Sub ARunningDriveIsRefusedByTheWelcomePagesMessageAndTheWizardCloses()
        ' This is the same call the base helper uses to run the drive, so the welcome page finds
        ' the drive running as soon as the wizard opens.
        m_Drive.SetCommandAndReference(2, 100)
        Using closer As New ModalCloser("Run")
            ' The launch goes through the host browser. "Run" answers both the trust prompt and
            ' the wizard's own message, and the wizard then returns Cancel.
            Assert.Equal(CInt(DialogResult.Cancel), HostBrowser.Launch(GetType(PF523Startup)))
            Assert.Contains("Drive Running", closer.Texts)
        End Using
    End Sub

    <Theory>
    <InlineData(eClientApp.RMF, False)>
    <InlineData(eClientApp.OEM, True)>
    Public Sub MotorRunningPagesAreLeftOutForRmfBmfSmfClientsInMultiDriveMode(ByVal client As eClientApp, ByVal included As Boolean)
        AssertMotorRunningPages(client, included, GetType(PF525_DirectionTest_Page), GetType(PF525_AutoTune_Page))
    End Sub

    <Fact>
    Public Sub TheSameInputFunctionOnTwoInputsIsMarked()
        Using w = Open()
            Dim input2 As SylaTec.ParameterComboBox = WizardUi.Show(Of PF523_DigitalIn_Page)(w, "digin2ComboBox")
            input2.SelectedEnum = 11
            ' Setting SelectedEnum does not raise the commit event, so the protected ComboBox
            ' handler is invoked by reflection to make the page react as it does to a user's
            ' choice.
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(input2, {EventArgs.Empty})
            Dim terminal2 As Control = w.Pages.OfType(Of PF523_DigitalIn_Page)().First().Controls.Find("diginnum2", True)(0)
            ' The page marks the clash on the terminal label diginnum2, not on the combo box, so
            ' that label's error text must be non-empty.
            Assert.NotEqual("", w.WizardErrorProvider.GetError(terminal2))
        End Using
    End Sub

    <Fact>
    Public Sub AnInputLampFollowsItsStatusWhileTheOtherStatusCannotBeRead()
        Dim path As String = IO.Path.GetTempFileName()
        ' Copies pf525.txt without its lines that start with "13 |", so the drive loaded from the
        ' copy lacks that entry while entry 14 remains.
        IO.File.WriteAllLines(path, IO.File.ReadAllLines(IO.Path.Combine(Drive.Folder, "pf525.txt")).Where(Function(l) Not l.StartsWith("13 |")))
        ' Clears every loaded drive so that the trimmed copy is the only drive the wizard can
        ' open.
        Drive.Clear()
        Dim d As Drive = Drive.Load(path)
        IO.File.Delete(path)
        ' Sets entry 14 to 1, which should turn input 5's lamp green.
        d.Set(d.Find(14), 1)
        Using w = Open()
            Dim input5 As PictureBox = WizardUi.Show(Of PF523_DigitalIn_Page)(w, "DigIn5Indicator")
            ' The lamp changes through the message loop, so WaitFor pumps messages for up to five
            ' seconds; if the colour never turns, the assert below fails.
            WaitFor(Function() input5.BackColor = Drawing.Color.LimeGreen)
            Assert.Equal(Drawing.Color.LimeGreen, input5.BackColor)
        End Using
    End Sub
End Class
