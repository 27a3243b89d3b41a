Imports DriveStub
Imports RADrvAPIDE
Imports ZenmeTro

''' <summary>A wizard test class over its stand-in drive, the only drive loaded, fresh for each test.</summary>
Public MustInherit Class WizardTests(Of TWizard As SylaTec.TreeWizardForm)
    Protected ReadOnly m_Drive As Drive

    Protected Sub New(ByVal description As String)
        Drive.Clear()
        m_Drive = Drive.Load(description)
    End Sub

    ''' <summary>The wizard on the drive at port 0 for that client.</summary>
    Private Shared Function Create(ByVal client As eClientApp) As TWizard
        Return DirectCast(Activator.CreateInstance(GetType(TWizard), New DeviceAccessDE(0, client)), TWizard)
    End Function

    Protected Shared Function Open(Optional ByVal client As eClientApp = eClientApp.OEM) As TWizard
        Dim w As TWizard = Create(client)
        w.Show()
        Application.DoEvents()
        Return w
    End Function

    ''' <summary>Runs the message loop until the condition holds, five seconds (or the seconds given) at most.</summary>
    Protected Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 5)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While Not condition() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Protected Function Value(ByVal number As Integer) As Integer
        m_Drive.Read(number, Value)
    End Function

    ''' <summary>Chooses the enum in the page's box, presses Finish and reads the parameter back.</summary>
    Protected Function ChosenOnFinish(Of TPage As SylaTec.WizardPage)(ByVal control As String, ByVal choice As Integer, ByVal number As Integer) As Integer
        Using w = Open()
            WizardUi.Show(Of TPage)(w, control).SelectedEnum = choice
            WizardUi.Press(w, "Finish")
            Return Value(number)
        End Using
    End Function

    ''' <summary>Chooses enum 2 in the page's box, then presses Finish while the drive runs (refused with a message, nothing written) and once it stops (written).</summary>
    Protected Sub AssertFinishRefusedWhileTheDriveRuns(Of TPage As SylaTec.WizardPage)(ByVal control As String, ByVal number As Integer)
        Using w = Open(), closer As New ModalCloser()
            WizardUi.Show(Of TPage)(w, control).SelectedEnum = 2
            m_Drive.SetCommandAndReference(2, 100)
            WizardUi.Press(w, "Finish")
            Assert.Equal(1, closer.Texts.Count)
            Assert.Equal(0, Value(number))
            m_Drive.SetCommandAndReference(1, 0)
            WizardUi.Press(w, "Finish")
            Assert.Equal(2, Value(number))
        End Using
    End Sub

    ''' <summary>In multi-drive mode the wizard for that client holds the pages that run the motor, or leaves them out.</summary>
    Protected Sub AssertMotorRunningPages(ByVal client As eClientApp, ByVal included As Boolean, ByVal ParamArray pages() As Type)
        m_Drive.Info("multidrive") = "true"
        Using w = Create(client)
            For Each page As Type In pages
                Assert.Equal(included, w.Pages.Cast(Of Object)().Any(Function(p) page.IsInstanceOfType(p)))
            Next
        End Using
    End Sub
End Class
