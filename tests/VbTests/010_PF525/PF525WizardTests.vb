Imports PF525StartupWizard

''' <summary>The PF525 start-up wizard (010) on its stand-in drive.</summary>
Public Class PF525WizardTests
    Inherits WizardTests(Of PF525StartupWizard.PF525StartupWizard)

    Public Sub New()
        MyBase.New("pf525")
    End Sub

    <Fact>
    Public Sub LanguageChoiceIsWrittenOnFinish()
        Assert.Equal(3, ChosenOnFinish(Of PF525_Language_Page)("cmbLanguage", 3, 30))
    End Sub

    <Fact>
    Public Sub DirectionTestShowsTheDriveStatusAndFeedback()
        Using w = Open()
            Dim status As TextBox = WizardUi.Show(Of PF525_DirectionTest_Page)(w, "statusTextBox")
            Dim feedback As TextBox = w.CurrentPage.Controls.Find("fdbckTextBox", True)(0)
            WaitFor(Function() status.Text <> "")
            Assert.NotEqual("", status.Text)
            Assert.NotEqual("", feedback.Text)
        End Using
    End Sub
End Class
