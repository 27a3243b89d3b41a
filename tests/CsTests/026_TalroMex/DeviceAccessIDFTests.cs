/*
 * Tests DeviceAccessIDF over DPI and DSI modules built on one stub drive. CreateInstance picks the
 * subclass from module kind, version and client, and returns null for the OEM client. Writes in
 * engineering units and raw values read back, and refused writes fail with -1 and a reason.
 * Status, feedback and control go through an acquisition update that delivers events while
 * messages are pumped. Tests that take the drive offline restore it in finally, because the drive
 * is static and shared.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DriveStub;
using GalroLia;
using RA.IDF.BasicObjects;
using RA.IDF.DataModel;
using RA.IDF.StdDrive.DPI;
using RA.IDF.StdDrive.DSI;
using TalroMex;
using Xunit;
using ZenmeTro;

public class DeviceAccessIDFTests
{
    /// <summary>
    /// Shared by every test in the class; the offline test must put Online back for the others.
    /// </summary>
    static readonly Drive s_drive = LoadDrive();

    static Drive LoadDrive()
    {
        string path = Path.GetTempFileName();
        // Parameter 1 is the feedback and parameter 2 the reference. P41 has two decimals and a
        // range of 0 to 36000, and P1 has one decimal, which sets how the feedback text is
        // formatted.
        File.WriteAllText(path, "port: 15\nfamily: 0x80\nreference: 2\nfeedback: 1\n1 | Output Frequency | Hz | -4000 | 4000 | 0 | 1\n" +
            "2 | Speed Reference | Hz | 0 | 4000 | 0 | 1 | w\n41 | Accel Time 1 | Secs | 0 | 36000 | 100 | 2 | w\n");
        return Drive.Load(path);
    }

    static DeviceAccessIDF Open(string family)
    {
        // Any name other than "dpi" gives a DSI module with version argument 1.
        return DeviceAccessIDF.CreateInstance(family == "dpi" ? DpiModule.Create(s_drive) : DsiModule.Create(s_drive, 1), eClientApp.ConfigReductionWin32);
    }

    [Fact]
    public void TheBrowserOverIdfListsAWizardAndLaunchesItOnTheModulesAccess()
    {
        DeviceAccess da = DeviceAccessIDF.CreateInstance(DpiModule.Create(Drive.ByPort(1) ?? Drive.Load("test")), eClientApp.ConfigReductionWin32);
        BrowserForm browser = new BrowserForm(ref da);
        browser.SetClientLevel((int)ClientLevelFlags.SupportsLevel1);
        browser.SetDeviceAsReadOnly(false);
        CompatibleWizardCollection list = new CompatibleWizardCollection();
        // The browser's launch and lookup check that a wizard fitting the module's drive is
        // offered.
        Assert.Equal(0, browser.GetCompatibleWizards(5, ref list));
        Assert.Contains(typeof(GalroLiaTests.FitWizard).FullName, list.Cast<CompatibleWizard>().Select(c => c.Class));
        string file = typeof(GalroLiaTests.FitWizard).Assembly.Location;
        RADrvWizardTrustList trusted = new RADrvWizardTrustList();
        if (!trusted.IsTrusted(file)) trusted.AddTrustedItem(file);
        int ret;
        Assert.Equal(0, browser.LaunchModalFormHWND(0, file, typeof(GalroLiaTests.FitWizard).FullName, out ret));
        // Assert.Same shows the wizard got the browser's own access object and not a copy.
        Assert.Same(da, GalroLiaTests.TestWizard.Given);
    }

    [Fact]
    public void CreateInstancePicksTheClassForTheModule()
    {
        Assert.IsType<DeviceAccessIDFDsi>(Open("dsi"));
        Assert.IsType<DeviceAccessIDFDpi>(Open("dpi"));
        // The three-argument overload with null picks the v3 DSI class when the module is made
        // with version 3.
        Assert.IsType<DeviceAccessIDFDsi_v3>(DeviceAccessIDF.CreateInstance(DsiModule.Create(s_drive, 3), eClientApp.ConfigReductionWin32, null));
        Assert.IsType<DeviceAccessIDFDpi_v2>(DeviceAccessIDF.CreateInstance(DpiModule.Create(s_drive), eClientApp.ConfigReductionWin32, null));
        // The OEM client gets no instance for an IDF module.
        Assert.Null(DeviceAccessIDF.CreateInstance(DsiModule.Create(s_drive, 1), eClientApp.OEM));
    }

    [Theory, InlineData("dsi"), InlineData("dpi")]
    public void WrittenValueReadsBack(string family)
    {
        DeviceAccessIDF da = Open(family);
        int raw;
        string eng;
        // With two decimals, "2.50" is stored raw as 250. F2 formats the number in the current
        // culture, so the separator matches what the parser expects.
        Assert.Equal(0, da.SetParameterEngineerValueString(0, 41, 2.5.ToString("F2")));
        Assert.Equal(0, da.GetParameterValue(0, 41, out raw));
        Assert.Equal(250, raw);
        Assert.Equal(0, da.SetParameterValue(0, 41, 375));
        // Raw 375 at two decimals reads back as 3.75.
        Assert.Equal(0, da.GetParameterEngineerValueString(0, 41, out eng));
        Assert.Equal(3.75.ToString("F2"), eng);
    }

    [Fact]
    public void ADsiParameterHasNoLinkAndAnUnknownOneFails()
    {
        int link;
        // A DSI parameter that exists reports success with link 0; parameter 999 does not exist,
        // so it fails.
        Assert.Equal(0, Open("dsi").GetParameterLinkValue(0, 41, out link));
        Assert.Equal(0, link);
        Assert.NotEqual(0, Open("dsi").GetParameterLinkValue(0, 999, out link));
    }

    [Fact]
    public void RefusedWriteFailsWithItsReasonAndKeepsTheValue()
    {
        DeviceAccessIDF da = Open("dsi");
        int raw;
        da.SetParameterValue(0, 41, 100);
        Assert.Equal(-1, da.SetParameterValue(0, 41, 36001));
        // The refused write leaves its reason in LastError, and the old raw value 100 remains.
        Assert.Contains("out of range", da.LastError);
        da.GetParameterValue(0, 41, out raw);
        Assert.Equal(100, raw);
    }

    [Theory, InlineData("dsi"), InlineData("dpi")]
    public void StatusAndFeedbackComeThroughStatusAcquisition(string family)
    {
        IRAAcquisitionUpdate au = Open(family).GetNewAcquisitionUpdate(null);
        StatusFeedbackEventArgs last = null;
        au.StatusFeedbackUpdate += (s, e) => last = e;
        try
        {
            // Control has to be started before a command is sent; the next test shows that writing
            // a command first throws.
            Assert.Equal(0, au.Control[0].StartControl());
            Assert.Equal(0, au.Control[0].SetLogicCommandAndReference(Command_PF70.Start | Command_PF70.Forward, 300));
            au.Status[0].StartUpdates();
            var watch = Stopwatch.StartNew();
            // Updates arrive as events through the message loop, so the loop pumps messages until
            // feedback 300 arrives or 5 seconds pass.
            while ((last == null || last.DriveFeedback != 300) && watch.ElapsedMilliseconds < 5000)
                Application.DoEvents();
            Assert.True(((Status_PF70)last.DriveLogicStatus).Running);
            // Raw feedback 300 on a one-decimal parameter shows as 30.0 in the current culture's
            // format.
            Assert.Equal(30.0.ToString("F1"), last.DriveFeedbackText);
            Assert.Equal("Running", last.DriveLogicStatusText);
            au.Control[0].StopControl();
        }
        finally
        {
            au.Dispose();
        }
    }

    [Theory, InlineData("dsi"), InlineData("dpi")]
    public void CommandWritesThatFailAreReported(string family)
    {
        IRAAcquisitionUpdate au = Open(family).GetNewAcquisitionUpdate(null);
        try
        {
            // Setting LogicCommand before StartControl throws.
            Assert.ThrowsAny<Exception>(() => au.Control[0].LogicCommand = Command_PF70.Start);
            Assert.Equal(0, au.Control[0].StartControl());
            s_drive.Online = false;
            // With the drive offline, the write inside StopControl fails and returns -1.
            Assert.Equal(-1, au.Control[0].StopControl());
        }
        finally
        {
            s_drive.Online = true;
            au.Dispose();
        }
    }

    [Theory, InlineData("dsi"), InlineData("dpi")]
    public void StatusAndControlOfADeviceAtPortOneAreFoundByItsPort(string family)
    {
        Module module = family == "dpi" ? DpiModule.Create(s_drive) : DsiModule.Create(s_drive, 1);
        // Port.Number has no public setter, so reflection moves the module's only device to port
        // 1; Single fails if there is not exactly one.
        typeof(Port).GetProperty("Number").SetValue(module.Data.Values.OfType<IDeviceInfo>().Single().Port, 1);
        IRAAcquisitionUpdate au = DeviceAccessIDF.CreateInstance(module, eClientApp.ConfigReductionWin32).GetNewAcquisitionUpdate(null);
        try
        {
            // Control and Status are indexed by port number, so index 1 must find the device moved
            // there.
            Assert.Equal(1, au.Control[1].PortNumber);
            Assert.Equal(1, au.Status[1].PortNumber);
        }
        finally
        {
            au.Dispose();
        }
    }
}
