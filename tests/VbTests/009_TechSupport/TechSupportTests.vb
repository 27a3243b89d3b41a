Imports DriveStub
Imports RADrvAPIDE
Imports ZenmeTro

''' <summary>The technical support wizard (009) on the DPI stand-in drive (TechSupport.txt, one hour ahead of UTC).</summary>
Public Class TechSupportTests

    ''' <summary>
    ''' Each test starts from a freshly loaded "TechSupport" drive, so P7 or SCANport objects
    ''' changed by one test do not carry over into the next.
    ''' </summary>
    Public Sub New()
        Drive.Clear()
        Drive.Load("TechSupport")
    End Sub

    <Fact>
    Public Sub TheReportHoldsTheIdentityTheChangedParametersAndTheFaultQueueWithLocalTimes()
        Dim da As New DeviceAccessDE(0, eClientApp.OEM)
        ' Writing 250 to P7 on port 0 makes it a changed parameter, which the report shows as 2.50
        ' Secs; the untouched P8 must not be listed at all.
        da.SetParameterValue(0, 7, 250)
        Dim report As String = Upload(da)
        Assert.Contains("Family text: DPI Drive", report)
        Assert.Contains("P7 [Accel Time 1] = 2.50 Secs", report)
        Assert.DoesNotContain("P8 [", report)
        Assert.Contains("Fault Queue text: Motor Overload", report)
        Assert.Contains("Fault Queue time: " & New Date(2024, 3, 21, 15, 5, 30).ToString(), report)
        Assert.Contains("Alarm Queue text: Heatsink Hot", report)
        Assert.Contains("Upload complete", report)
        Assert.Contains(GetType(RADrvTechSupportWizard.MainForm).Assembly.FullName, report)
    End Sub

    <Fact>
    Public Sub AScanportUploadReportsTheLanguageApartFromTheFirmware()
        Dim d As Drive = Drive.ByPort(0)
        d.Info("protocol") = "SCANport"
        d.SetObject(1, 0, 4, {1, 0})
        d.SetObject(1, 1, 1, {42, 1})
        d.SetObject(1, 1, 2, {100, 0})
        Dim report As String = Upload(New DeviceAccessDE(0, eClientApp.OEM))
        ' ToString("0.00") formats with the current culture, as the report does, so the expected
        ' text matches whatever decimal separator is in use.
        Assert.Contains("Microprocessor 1 firmware version: " & 2.98.ToString("0.00"), report)
        Assert.Contains("Microprocessor 1 language: " & 1.0.ToString("0.00"), report)
    End Sub

    ''' <summary>The wizard's report once its upload has finished (20 s at most).</summary>
    Private Shared Function Upload(ByVal da As DeviceAccessDE) As String
        Using f As New RADrvTechSupportWizard.MainForm(da)
            f.Show()
            Dim finish As Button = f.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Finish")
            ' Finish is enabled once the upload has finished. The loop pumps messages so the
            ' upload's UI work can proceed, and gives up after 20 seconds.
            Dim until As Date = Date.Now.AddSeconds(20)
            While Not finish.Enabled AndAlso Date.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            ' If the wait timed out, this still returns whatever text the box holds, and the
            ' caller's asserts then fail. Single requires exactly one TextBox directly on the
            ' form.
            Return f.Controls.OfType(Of TextBox)().Single().Text
        End Using
    End Function
End Class
