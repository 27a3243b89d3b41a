Imports DriveStub
Imports RADrvAPIDE
Imports ZenmeTro
Imports PF525StartupWizard

''' <summary>The PF525 start-up wizard (010) on its stand-in drive.</summary>
Public Class PF525WizardTests
    Private ReadOnly m_Drive As Drive

    Public Sub New()
        Drive.Clear()
        m_Drive = Drive.Load("pf525")
    End Sub

    <Fact>
    Public Sub LanguageChoiceIsWrittenOnFinish()
        Using w As New PF525StartupWizard.PF525StartupWizard(New DeviceAccessDE(0, eClientApp.OEM))
            w.Show()
            WizardUi.Show(Of PF525_Language_Page)(w, "cmbLanguage").SelectedEnum = 3
            WizardUi.Press(w, "Finish")
            Dim value As Integer
            m_Drive.Read(30, value)
            Assert.Equal(3, value)
        End Using
    End Sub
End Class
