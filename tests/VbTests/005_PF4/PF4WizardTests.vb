Imports PF4StartupWizard

''' <summary>The PF4 start-up wizard (005) on its stand-in drive.</summary>
Public Class PF4WizardTests
    Inherits WizardTests(Of PF4StartupWizard.PF4StartupWizard)

    Public Sub New()
        ' "pf4" selects the drive that the base test class opens the wizard against.
        MyBase.New("pf4")
    End Sub

    <Fact>
    Public Sub StartSourceChoiceIsWrittenOnFinish()
        Assert.Equal(2, ChosenOnFinish(Of PF4_DigitalIn_Page)("startComboBox", 2, 36))
    End Sub

    <Fact>
    Public Sub InputLampsFollowTheDigitalInputStatus()
        Using w = Open()
            Dim lamp1 As PictureBox = WizardUi.Show(Of PF4_DigitalIn_Page)(w, "DigIn1Indicator")
            Dim lamp2 As PictureBox = lamp1.Parent.Controls.Find("DigIn2Indicator", False)(0)
            ' Values 2 and then 1 are used, so each pass switches which lamp must be lit: 1 lights
            ' DigIn1 and 2 lights DigIn2.
            For Each p14 As Integer In {2, 1}
                m_Drive.Set(m_Drive.Find(14), p14)
                Dim lit As PictureBox = If(p14 = 1, lamp1, lamp2), dark As PictureBox = If(p14 = 1, lamp2, lamp1)
                ' Waits with a limit of 3 for the page to show the new status, then checks the lit
                ' lamp is LimeGreen and the other is Silver.
                WaitFor(Function() lit.BackColor = Drawing.Color.LimeGreen, 3)
                Assert.Equal(Drawing.Color.LimeGreen, lit.BackColor)
                Assert.Equal(Drawing.Color.Silver, dark.BackColor)
            Next
            w.Close()
        End Using
    End Sub
End Class
