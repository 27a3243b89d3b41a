Imports DriveStub
Imports RADrvAPIDE
Imports ZenmeTro
Imports PF4StartupWizard

''' <summary>The PF4 start-up wizard (005) on its stand-in drive.</summary>
Public Class PF4WizardTests
    Private ReadOnly m_Drive As Drive

    Public Sub New()
        Drive.Clear()
        m_Drive = Drive.Load("pf4")
    End Sub

    Private Function Open() As PF4StartupWizard.PF4StartupWizard
        Dim w As New PF4StartupWizard.PF4StartupWizard(New DeviceAccessDE(0, eClientApp.OEM))
        w.Show()
        Application.DoEvents()
        Return w
    End Function

    <Fact>
    Public Sub StartSourceChoiceIsWrittenOnFinish()
        Using w = Open()
            WizardUi.Show(Of PF4_DigitalIn_Page)(w, "startComboBox").SelectedEnum = 2
            WizardUi.Press(w, "Finish")
            Dim value As Integer
            m_Drive.Read(36, value)
            Assert.Equal(2, value)
        End Using
    End Sub

    <Fact>
    Public Sub InputLampsFollowTheDigitalInputStatus()
        Using w = Open()
            Dim lamp1 As PictureBox = WizardUi.Show(Of PF4_DigitalIn_Page)(w, "DigIn1Indicator")
            Dim lamp2 As PictureBox = lamp1.Parent.Controls.Find("DigIn2Indicator", False)(0)
            For Each p14 As Integer In {2, 1}
                m_Drive.Set(m_Drive.Find(14), p14)
                Dim lit As PictureBox = If(p14 = 1, lamp1, lamp2), dark As PictureBox = If(p14 = 1, lamp2, lamp1)
                Dim until As Date = Date.Now.AddSeconds(3)
                Do While lit.BackColor <> Drawing.Color.LimeGreen AndAlso Date.Now < until
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                Loop
                Assert.Equal(Drawing.Color.LimeGreen, lit.BackColor)
                Assert.Equal(Drawing.Color.Silver, dark.BackColor)
            Next
            w.Close()
        End Using
    End Sub
End Class
