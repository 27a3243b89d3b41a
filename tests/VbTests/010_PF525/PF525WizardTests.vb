Imports System.Reflection
Imports PF525StartupWizard

''' <summary>The PF525 start-up wizard (010) on its stand-in drive.</summary>
Public Class PF525WizardTests
    Inherits WizardTests(Of PF525StartupWizard.PF525StartupWizard)

    Public Sub New()
        MyBase.New("pf525")
    End Sub

    <Fact>
    Public Sub LanguageChoiceIsWrittenOnFinish()
        ' Chooses enum 3 in cmbLanguage, presses Finish and reads parameter 30 back, which must
        ' then be 3.
        Assert.Equal(3, ChosenOnFinish(Of PF525_Language_Page)("cmbLanguage", 3, 30))
    End Sub

    <Fact>
    Public Sub DirectionTestShowsTheDriveStatusAndFeedback()
        Using w = Open()
            Dim status As TextBox = WizardUi.Show(Of PF525_DirectionTest_Page)(w, "statusTextBox")
            ' Show has already made the direction-test page current, so CurrentPage searches that
            ' same page for the feedback box.
            Dim feedback As TextBox = w.CurrentPage.Controls.Find("fdbckTextBox", True)(0)
            ' The status box fills in after the page appears, so the test waits for it before
            ' checking both boxes.
            WaitFor(Function() status.Text <> "")
            Assert.NotEqual("", status.Text)
            Assert.NotEqual("", feedback.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DirectionTestPutsTheStartSourceBackOnLeavingThePage()
        ' "Yes" answers any dialog that the start, stop or leaving the page brings up.
        Using w = Open(), closer As New ModalCloser("Yes")
            Dim status As TextBox = WizardUi.Show(Of PF525_DirectionTest_Page)(w, "statusTextBox")
            WaitFor(Function() status.Text <> "")
            ' Push raises MouseDown and MouseUp because the page acts on those rather than on
            ' Click.
            Push(w, "startBtn")
            ' Clearing the status lets the next WaitFor detect a fresh update after the start.
            status.Text = ""
            WaitFor(Function() status.Text <> "")
            Push(w, "stopBtn")
            WizardUi.Press(w, "Next >")
            ' Leaving the page must put parameter 46 back to 1 after the motor was started and
            ' stopped.
            Assert.Equal(1, Value(46))
        End Using
    End Sub

    <Fact>
    Public Sub DirectionTestSummaryListsEachChangeOnceAfterASecondVisit()
        Using w = Open()
            WizardUi.Show(Of PF525_DirectionTest_Page)(w, "jogBtn")
            ' Cached values are passed as text; 20.0 formatted with F2 follows the current
            ' culture, as the page's own boxes do.
            w.SetCachedParameter(0, 31, "400")
            w.SetCachedParameter(0, 431, 20.0.ToString("F2"))
            Push(w, "jogBtn")
            WizardUi.Press(w, "Next >")
            WizardUi.Show(Of PF525_DirectionTest_Page)(w, "jogBtn")
            WizardUi.Press(w, "Next >")
            ' The page is entered and left twice, yet GetAppliedChanges must still list P31 and
            ' P431 once each rather than once per visit.
            Dim summary As String = String.Concat(w.Pages.OfType(Of PF525_DirectionTest_Page)().First().GetAppliedChanges().ToArray())
            ' The bracket is escaped so the pattern matches the literal text "P31 [";
            ' Assert.Single needs exactly one match.
            Assert.Single(Text.RegularExpressions.Regex.Matches(summary, "P31 \["))
            Assert.Single(Text.RegularExpressions.Regex.Matches(summary, "P431 \["))
        End Using
    End Sub

    <Fact>
    Public Sub DirectionTestPutsTheStartSourceBackAfterAJog()
        Using w = Open()
            WizardUi.Show(Of PF525_DirectionTest_Page)(w, "jogBtn")
            ' A jog on its own, without start and stop, must also leave parameter 46 at 1 after
            ' Next.
            Push(w, "jogBtn")
            WizardUi.Press(w, "Next >")
            Assert.Equal(1, Value(46))
        End Using
    End Sub

    <Fact>
    Public Sub DirectionTestKeepsTheStartSourceWhenNoneIsExpected()
        Dim other As String = IO.Path.GetTempFileName()
        ' Writes a drive description that holds only port 1 and family 25, and loads it next to
        ' the pf525 drive without clearing.
        IO.File.WriteAllText(other, "port: 1" & vbLf & "family: 25" & vbLf)
        DriveStub.Drive.Load(other)
        IO.File.Delete(other)
        ' Points the pf525 drive's connected port at 1. The test then expects no dialog during the
        ' jog (Texts empty) and parameter 46 still at 1.
        m_Drive.Info("connectedport") = "1"
        Using w = Open(), closer As New ModalCloser("Ignore")
            WizardUi.Show(Of PF525_DirectionTest_Page)(w, "jogBtn")
            Push(w, "jogBtn")
            Assert.Empty(closer.Texts)
            Assert.Equal(1, Value(46))
        End Using
    End Sub

    <Fact>
    Public Sub PresetFrequencyOfAReferenceIsWrittenFromAnotherTab()
        Using w = Open()
            Dim ref1 As SylaTec.ParameterComboBox = WizardUi.Show(Of PF525_SpeedControl_Page)(w, "cmbSpeedReference")
            ' Enum 7 in the reference box goes with the preset-0 box. Enter commits 12.00 through
            ' validation, and the tab is switched away before Finish.
            ref1.SelectedEnum = 7
            WizardUi.Enter(w.CurrentPage.Controls.Find("preset0TextBox", True)(0), "12.00")
            CType(w.CurrentPage.Controls.Find("TabControl1", True)(0), TabControl).SelectedIndex = 1
            WizardUi.Press(w, "Finish")
            ' The entered 12.00 is stored as 1200, with two implied decimal places.
            Assert.Equal(1200, Value(410))
        End Using
    End Sub

    ''' <summary>Presses and releases the page's button (the page acts on MouseDown and MouseUp).</summary>
    Private Shared Sub Push(ByVal w As SylaTec.TreeWizardForm, ByVal button As String)
        ' Searches all of the current page's descendants; indexing (0) throws if no control has
        ' that name.
        Dim b As Control = w.CurrentPage.Controls.Find(button, True)(0)
        For Each e As String In {"OnMouseDown", "OnMouseUp"}
            ' Each event is raised with the left button, one click at (1, 1) and no wheel delta.
            GetType(Control).GetMethod(e, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
        Next
    End Sub
End Class
