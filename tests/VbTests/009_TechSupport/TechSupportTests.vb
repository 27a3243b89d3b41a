Imports DriveStub
Imports RADrvAPIDE
Imports ZenmeTro

''' <summary>The technical support wizard (009) on the DPI stand-in drive (TechSupport.txt, one hour ahead of UTC).</summary>
Public Class TechSupportTests

    Public Sub New()
        Drive.Clear()
        Drive.Load("TechSupport")
    End Sub

    <Fact>
    Public Sub TheReportHoldsTheIdentityTheChangedParametersAndTheFaultQueueWithLocalTimes()
        Dim da As New DeviceAccessDE(0, eClientApp.OEM)
        da.SetParameterValue(0, 7, 250)
        Using f As New RADrvTechSupportWizard.MainForm(da)
            f.Show()
            Dim finish As Button = f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Finish")
            Dim until As Date = Date.Now.AddSeconds(20)
            While Not finish.Enabled AndAlso Date.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Dim report As String = f.Controls.OfType(Of TextBox)().Single().Text
            Assert.Contains("Family text: DPI Drive", report)
            Assert.Contains("P7 [Accel Time 1] = 2.50 Secs", report)
            Assert.DoesNotContain("P8 [", report)
            Assert.Contains("Fault Queue text: Motor Overload", report)
            Assert.Contains("Fault Queue time: " & New Date(2024, 3, 21, 15, 5, 30).ToString(), report)
            Assert.Contains("Alarm Queue text: Heatsink Hot", report)
            Assert.Contains("Upload complete", report)
            Assert.Contains(GetType(RADrvTechSupportWizard.MainForm).Assembly.FullName, report)
        End Using
    End Sub
End Class
