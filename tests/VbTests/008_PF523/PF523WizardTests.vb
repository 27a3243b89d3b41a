Imports System.Reflection
Imports DriveStub
Imports RADrvAPIDE
Imports ZenmeTro
Imports PF523StartupWizard
Imports PF525StartupWizard

''' <summary>The PF523 start-up wizard (008, with the PF525 pages of 010) on its stand-in drive.</summary>
Public Class PF523WizardTests
    Private ReadOnly m_Drive As Drive

    Public Sub New()
        Drive.Clear()
        m_Drive = Drive.Load("pf523")
    End Sub

    Private Function Open(Optional ByVal client As eClientApp = eClientApp.OEM) As PF523Startup
        Dim w As New PF523Startup(New DeviceAccessDE(0, client))
        w.Show()
        Application.DoEvents()
        Return w
    End Function

    Private Function Value(ByVal number As Integer) As Integer
        m_Drive.Read(number, Value)
    End Function

    <Fact>
    Public Sub FinishIsRefusedWhileTheDriveRunsAndAllowedOnceItStops()
        Using w = Open(), closer As New ModalCloser()
            WizardUi.Show(Of PF523_RelayOut_Page)(w, "cmbFunction").SelectedEnum = 2
            m_Drive.SetCommandAndReference(2, 100)
            WizardUi.Press(w, "Finish")
            Assert.Equal(1, closer.Texts.Count)
            Assert.Equal(0, Value(76))
            m_Drive.SetCommandAndReference(1, 0)
            WizardUi.Press(w, "Finish")
            Assert.Equal(2, Value(76))
        End Using
    End Sub

    <Theory>
    <InlineData(eClientApp.RMF, False)>
    <InlineData(eClientApp.OEM, True)>
    Public Sub MotorRunningPagesAreLeftOutForRmfBmfSmfClientsInMultiDriveMode(ByVal client As eClientApp, ByVal included As Boolean)
        m_Drive.Info("multidrive") = "true"
        Using w As New PF523Startup(New DeviceAccessDE(0, client))
            Assert.Equal(included, w.Pages.OfType(Of PF525_DirectionTest_Page)().Any())
            Assert.Equal(included, w.Pages.OfType(Of PF525_AutoTune_Page)().Any())
        End Using
    End Sub

    <Fact>
    Public Sub TheSameInputFunctionOnTwoInputsIsMarked()
        Using w = Open()
            Dim input2 As SylaTec.ParameterComboBox = WizardUi.Show(Of PF523_DigitalIn_Page)(w, "digin2ComboBox")
            input2.SelectedEnum = 11
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(input2, {EventArgs.Empty})
            Dim terminal2 As Control = w.Pages.OfType(Of PF523_DigitalIn_Page)().First().Controls.Find("diginnum2", True)(0)
            Assert.NotEqual("", w.WizardErrorProvider.GetError(terminal2))
        End Using
    End Sub
End Class
