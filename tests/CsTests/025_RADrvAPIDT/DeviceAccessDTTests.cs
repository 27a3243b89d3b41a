/*
 * Runs the shared DeviceAccessTests against DeviceAccessDT on a drive built from a temporary
 * profile on port 0. A second class checks that the browser, used with DriveTools, lists a wizard
 * fitting the test drive, leaves out one limited by client version, and launches through
 * CoWizardBrowseDriveTools on a DeviceAccessDT.
 */
using System.IO;
using System.Linq;
using CsTests;
using DriveStub;
using GalroLia;
using RADrvAPIDT;
using Xunit;
using ZenmeTro;

public class DeviceAccessDTTests : DeviceAccessTests
{
    /// <summary>
    /// Static, so every test in the class shares one drive and one profile file.
    /// </summary>
    static readonly Drive s_drive = LoadDrive();

    public DeviceAccessDTTests() : base(s_drive, new DeviceAccessDT(s_drive.Instance, eClientApp.DriveTools), 0) { }

    static Drive LoadDrive()
    {
        string path = Path.GetTempFileName();
        // One header line per field, then one line per parameter with '|'-separated columns. On
        // the P41 line, 0 and 36000 are the range bounds that the out-of-range test relies on. P90
        // carries its choices in the enum= list.
        File.WriteAllText(path, "port: 0\nfamily: 0x81\nrevision: 2.001\nproduct: DT Test Drive\n" +
            "41 | Accel Time 1 | Secs | 0 | 36000 | 100 | 2 | w\n90 | Speed Ref A Sel | | 0 | 2 | 1 | 0 | wl | enum=Analog In 1;Analog In 2;Preset Spd 1\n");
        return Drive.Load(path);
    }

    [Fact]
    public void OutOfRangeWriteIsRefusedWithMinusOne()
    {
        int raw;
        m_da.SetParameterValue(0, 41, 100);
        // For this access class a refused write returns -1 exactly, not just any non-zero value.
        Assert.Equal(-1, m_da.SetParameterValue(0, 41, 36001));
        m_da.GetParameterValue(0, 41, out raw);
        Assert.Equal(100, raw);
    }
}

public class BrowserOverDTTests
{
    /// <summary>
    /// Same family and connections as FitWizard, so only the SupportedClientVersion attribute can
    /// keep it out of the DriveTools list.
    /// </summary>
    [CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "128:1.0"), SupportedClientVersion("5.02,-1")]
    public class NoDTForm : GalroLiaTests.TestWizard { public NoDTForm(DeviceAccess da) : base(da) { } }

    [Fact]
    public void TheBrowserOverDTListsTheWizardsForDTAndLaunchesOneOnTheSchema()
    {
        Drive test = Drive.ByPort(1) ?? Drive.Load("test");
        DeviceAccess da = new DeviceAccessDT(test.Instance, eClientApp.DriveTools);
        BrowserForm browser = new BrowserForm(ref da);
        browser.SetClientLevel((int)ClientLevelFlags.SupportsLevel1);
        browser.SetDeviceAsReadOnly(false);
        CompatibleWizardCollection list = new CompatibleWizardCollection();
        Assert.Equal(0, browser.GetCompatibleWizards((int)eClientApp.DriveTools, ref list));
        string[] listed = list.Cast<CompatibleWizard>().Select(c => c.Class).ToArray();
        Assert.Contains(typeof(GalroLiaTests.FitWizard).FullName, listed);
        Assert.DoesNotContain(typeof(NoDTForm).FullName, listed);
        string file = typeof(NoDTForm).Assembly.Location;
        RADrvWizardTrustList trusted = new RADrvWizardTrustList();
        // Adds the test assembly to the trust list once, so the launch below does not stop for a
        // confirmation prompt.
        if (!trusted.IsTrusted(file)) trusted.AddTrustedItem(file);
        int ret;
        Assert.Equal(0, new CoWizardBrowseDriveTools().LaunchWizard(test.Instance, file, typeof(GalroLiaTests.FitWizard).FullName, false, out ret));
        // The wizard stores the access it was built with in the static Given, which shows the
        // launcher passed a DeviceAccessDT.
        Assert.IsType<DeviceAccessDT>(GalroLiaTests.TestWizard.Given);
    }
}
