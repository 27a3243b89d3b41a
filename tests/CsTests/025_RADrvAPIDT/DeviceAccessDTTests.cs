using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataEngineering;
using DriveStub;
using GalroLia;
using RADrvAPIDT;
using Xunit;
using ZenmeTro;

public class DeviceAccessDTTests
{
    static readonly Drive s_drive = LoadDrive();
    readonly DeviceAccessDT m_da = new DeviceAccessDT(s_drive.Instance, eClientApp.DriveTools);

    static Drive LoadDrive()
    {
        string path = Path.GetTempFileName();
        File.WriteAllText(path, "port: 0\nfamily: 0x81\nrevision: 2.001\nproduct: DT Test Drive\n" +
            "41 | Accel Time 1 | Secs | 0 | 36000 | 100 | 2 | w\n90 | Speed Ref A Sel | | 0 | 2 | 1 | 0 | wl | enum=Analog In 1;Analog In 2;Preset Spd 1\n");
        return Drive.Load(path);
    }

    [Fact]
    public void WrittenValueReadsBackRawAndAsEngineeringString()
    {
        int raw;
        string eng;
        Assert.Equal(0, m_da.SetParameterValue(0, 41, 250));
        Assert.Equal(0, m_da.GetParameterValue(0, 41, out raw));
        Assert.Equal(0, m_da.GetParameterEngineerValueString(0, 41, out eng));
        Assert.Equal(250, raw);
        Assert.Equal(2.5.ToString("F2"), eng);
        Assert.Equal(0, m_da.SetParameterEngineerValueString(0, 41, 3.75.ToString()));
        m_da.GetParameterValue(0, 41, out raw);
        Assert.Equal(375, raw);
    }

    [Fact]
    public void OutOfRangeWriteIsRefusedWithMinusOne()
    {
        int raw;
        m_da.SetParameterValue(0, 41, 100);
        Assert.Equal(-1, m_da.SetParameterValue(0, 41, 36001));
        m_da.GetParameterValue(0, 41, out raw);
        Assert.Equal(100, raw);
    }

    [Fact]
    public void EnumTextNamesTheValue()
    {
        string text;
        Assert.Equal(0, m_da.GetEnumText(0, 90, 2, out text));
        Assert.Equal("Preset Spd 1", text);
    }

    [Fact]
    public void AcquisitionUpdateDeliversValueChangedOnDrive()
    {
        var got = new List<ParameterValue_ID>();
        IRAAcquisitionUpdate au = m_da.GetNewAcquisitionUpdate(null);
        try
        {
            au.ParametersUpdate += (s, e) => got.AddRange(e.ParameterInfo);
            au.Parameters.AddUpdate(new List<ParameterID> { new ParameterID(0, 90, ParameterType.RealParameter) });
            au.Parameters.StartUpdates(100, UpdatePriority.Normal);
            s_drive.Set(s_drive.Find(90), 2);
            var watch = Stopwatch.StartNew();
            while (!got.Exists(v => v.InternalValue == 2) && watch.ElapsedMilliseconds < 5000)
                Application.DoEvents();
            Assert.Contains(got, v => v.InternalValue == 2 && v.ParameterID.Number == 90);
        }
        finally
        {
            au.Dispose();
        }
    }
}

public class BrowserOverDTTests
{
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
        if (!trusted.IsTrusted(file)) trusted.AddTrustedItem(file);
        int ret;
        Assert.Equal(0, new CoWizardBrowseDriveTools().LaunchWizard(test.Instance, file, typeof(GalroLiaTests.FitWizard).FullName, false, out ret));
        Assert.IsType<DeviceAccessDT>(GalroLiaTests.TestWizard.Given);
    }
}
