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
End Class
