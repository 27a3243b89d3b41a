Imports PF700HStartupWizard

''' <summary>The PF700H start-up wizard (006) on its stand-in drive.</summary>
Public Class PF700HWizardTests
    Inherits WizardTests(Of PF700HStartupWizard.PF700HStartupWizard)

    Public Sub New()
        MyBase.New("pf700h")
    End Sub

    <Fact>
    Public Sub BrowserListsAndLaunchesTheWizardForTheDrive()
        HostBrowser.AssertListsAndLaunches(GetType(PF700HStartupWizard.PF700HStartupWizard))
    End Sub

    <Fact>
    Public Sub PendingChangesListOnlyTheChangedParameters()
        Using w = Open()
            ' Index 1 of the direction box changes parameter 190; parameter 320 is never touched,
            ' so it must not appear in the pending list.
            WizardUi.Show(Of PF700H_RampRates_Page)(w, "directionmethodComboBox").SelectedIndex = 1
            Dim pending As String = WizardUi.Show(Of SylaTec.PendingChangesPage)(w, "pendingChangesTextBox").Text
            Assert.Contains("Parameter 190 [Direction Mode] from Unipolar to Bipolar", pending)
            Assert.DoesNotContain("Parameter 320", pending)
        End Using
    End Sub

    <Fact>
    Public Sub RampRatesAndDigitalInputsOpenWithoutErrors()
        Using w = Open()
            Dim maxSpeed As Control = WizardUi.Show(Of PF700H_RampRates_Page)(w, "maxspeedTextBox")
            ' An empty string means the page loaded without an error on that control.
            Assert.Equal("", w.WizardErrorProvider.GetError(maxSpeed))
            Dim terminals As Control = WizardUi.Show(Of PF700H_DigitalIn_Page)(w, "TerminalBlock")
            Assert.Equal("", w.WizardErrorProvider.GetError(terminals))
            Assert.True(w.CanFinish())
        End Using
    End Sub

    <Fact>
    Public Sub MotorDataEntryIsWrittenOnFinish()
        Using w = Open()
            ' F1 formats in the current culture, so the entry matches the separator the box
            ' parses. The drive then stores ten times the shown volts: 400.0 becomes 4000.
            WizardUi.Enter(WizardUi.Show(Of PF700H_MotorData_Page)(w, "motornpvoltsTextBox"), 400.0.ToString("F1"))
            WizardUi.Press(w, "Finish")
            Assert.Equal(4000, Value(41))
        End Using
    End Sub

    <Fact>
    Public Sub MotorDataEntryAboveTheDriveRatingIsRefused()
        Using w = Open(), closer As New ModalCloser()
            ' 500.0 is above the allowed range, so finishing writes nothing and shows no modal
            ' message, and P41 keeps 4600.
            WizardUi.Enter(WizardUi.Show(Of PF700H_MotorData_Page)(w, "motornpvoltsTextBox"), 500.0.ToString("F1"))
            WizardUi.Press(w, "Finish")
            Assert.Empty(closer.Texts)
            Assert.Equal(4600, Value(41))
        End Using
    End Sub

    <Fact>
    Public Sub ResetPageRestoresTheDriveDefaults()
        ' P41 is moved away from 4600 before opening, so the reset has to bring it back;
        ' afterwards bit 128 of P209 must also be set.
        m_Drive.Write(41, 4000)
        Using w = Open(), closer As New ModalCloser("Yes")
            WizardUi.Press(w, "Reset to Defaults")
            Assert.Equal(4600, Value(41))
            Assert.Equal(128, Value(209) And 128)
        End Using
    End Sub
    <Fact>
    Public Sub PackedSignalTypeAndSquareRootBitsSurviveFinish()
        ' P320 and P321 both start at 1; after loading (index 1 shown) and finishing, each must
        ' still read 1.
        m_Drive.Write(320, 1)
        m_Drive.Write(321, 1)
        Using w = Open()
            Assert.Equal(1, WizardUi.Show(Of PF700H_SpeedTorqueControl_Page)(w, "signaltype1ComboBox").SelectedIndex)
            WizardUi.Press(w, "Finish")
            Assert.Equal(1, Value(320))
            Assert.Equal(1, Value(321))
        End Using
    End Sub

    <Fact>
    Public Sub ClampedMotorVoltsAndBrakeLevelAreReported()
        ' Values stored above the allowed range are clamped on load, and the info messages must
        ' name the bounds they moved to.
        m_Drive.Write(41, 6900)
        m_Drive.Write(158, 300)
        Using w = Open()
            Assert.Contains("480.0", w.WizardInfoProvider.GetError(WizardUi.Show(Of PF700H_MotorData_Page)(w, "motornpvoltsTextBox")))
            Assert.Contains("22.0", w.WizardInfoProvider.GetError(WizardUi.Show(Of PF700VC_StopBrakeModes_Page)(w, "dcbrakelevelTextBox")))
        End Using
    End Sub

    <Fact>
    Public Sub ActualAccelTimeFollowsACorrectedEntry()
        Using w = Open()
            Dim accel As Control = WizardUi.Show(Of PF700H_RampRates_Page)(w, "acceltime1TextBox")
            ' Entering 0.0 and then 20.0 must leave the second accel box showing 20.0.
            WizardUi.Enter(accel, 0.0.ToString("F1"))
            WizardUi.Enter(accel, 20.0.ToString("F1"))
            Assert.Equal(20.0.ToString("F1"), WizardUi.Show(Of PF700H_RampRates_Page)(w, "acceltime2TextBox").Text)
        End Using
    End Sub

    <Fact>
    Public Sub DigitalInputsWithAPresetOutOfRangeAreNotLeft()
        Using w = Open(), closer As New ModalCloser()
            ' 70.0 is outside the preset range, so pressing Next must show exactly one modal
            ' message.
            WizardUi.Enter(WizardUi.Show(Of PF700H_DigitalIn_Page)(w, "preset1TextBox"), 70.0.ToString("F1"))
            WizardUi.Press(w, "Next >")
            Assert.Equal(1, closer.Texts.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AutoTuneSummaryStaysWholeWhenReadAgain()
        Using w = Open(), closer As New ModalCloser()
            Dim tune As Button = WizardUi.Show(Of PF700H_AutoTune_Page)(w, "StaticTuneButton")
            Dim idle As String = tune.Text
            tune.PerformClick()
            ' The button text returns to its idle text when the tune ends; the wait is limited to
            ' 20.
            WaitFor(Function() tune.Text = idle, 20)
            Dim page As PF700H_AutoTune_Page = w.Pages.OfType(Of PF700H_AutoTune_Page)().First()
            Dim report As Object() = page.GetAppliedChanges().ToArray()
            Assert.Equal("Static tune completed.", report(0))
            ' Reading the applied changes a second time must give the same array.
            Assert.Equal(report, page.GetAppliedChanges().ToArray())
        End Using
    End Sub
End Class
