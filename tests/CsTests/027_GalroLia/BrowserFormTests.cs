/*
 * Tests the wizard browser on a DeviceAccessDE at port 1. Small self-closing wizard forms check
 * that the list is filtered by family, connection and client level. Launch tests cover trusted and
 * untrusted assemblies, missing files and ports, and the culture and apartment a modeless wizard
 * is made on. Each TestWizard records the access it got in a static field, so tests that check it
 * either reset it first or expect a fresh value.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using CsTests;
using DriveStub;
using GalroLia;
using GalroLiaTests;
using RADrvAPIDE;
using Xunit;
using ZenmeTro;

namespace GalroLiaTests
{
    /// <summary>Small wizard forms for the browser's filters (the test drive: family 128, revision 1.002, online); each closes as it opens.</summary>
    [WizardDescTip("PF753_StartupWizard.Resources", typeof(PF753_StartupWizard.PF753_StartupWizard))]
    public abstract class TestWizard : Form
    {
        /// <summary>
        /// Static and shared by all wizards and tests; only the last constructed wizard's access is
        /// kept.
        /// </summary>
        public static DeviceAccess Given;
        /// <summary>
        /// Closing from Load through BeginInvoke lets the form show and then shut itself, so a
        /// modal launch returns without user input.
        /// </summary>
        protected TestWizard(DeviceAccess da) { Given = da; Load += delegate { BeginInvoke(new Action(Close)); }; }
    }
    /// <summary>
    /// Family 128 with both connections, so it fits the test drive.
    /// </summary>
    [CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "128:1.0")]
    public class FitWizard : TestWizard { public FitWizard(DeviceAccess da) : base(da) { } }
    /// <summary>
    /// Family 129 does not match the drive, so it is never listed.
    /// </summary>
    [CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "129:1.0")]
    public class OtherFamilyWizard : TestWizard { public OtherFamilyWizard(DeviceAccess da) : base(da) { } }
    /// <summary>
    /// Offline only, while the drive is online, so it is left out.
    /// </summary>
    [CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.OFF_LINE, AccessModes.READ_WRITE, "128:1.0")]
    public class OfflineWizard : TestWizard { public OfflineWizard(DeviceAccess da) : base(da) { } }
    /// <summary>
    /// Listed only when the client level includes SupportsLevel2.
    /// </summary>
    [CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "128:1.0"), SupportedClientLevels(ClientLevelFlags.SupportsLevel2)]
    public class Level2Wizard : TestWizard { public Level2Wizard(DeviceAccess da) : base(da) { } }
    /// <summary>Notes the culture and apartment the wizard would be made on, then makes none.</summary>
    public class ModelessProbe : CoCOMWizard
    {
        /// <summary>
        /// Made is set when CreateWizard runs, so the test can wait for work done on another
        /// thread.
        /// </summary>
        public string Culture; public ApartmentState Apartment; public readonly ManualResetEvent Made = new ManualResetEvent(false);
        protected override void CreateWizard(out ICOMCompatibleWizard wizard, out DeviceAccess clone)
        { Culture = Thread.CurrentThread.CurrentUICulture.Name; Apartment = Thread.CurrentThread.GetApartmentState(); wizard = null; clone = null; Made.Set(); }
        protected override void DestroyWizard(ICOMCompatibleWizard wizard) { }
    }
}

public class BrowserFormTests
{
    /// <summary>
    /// Makes sure a drive exists on port 1 for the DeviceAccessDE instances below.
    /// </summary>
    static readonly Drive s_drive = Drive.ByPort(1) ?? Drive.Load("test");
    static readonly string s_file = typeof(FitWizard).Assembly.Location;
    /// <summary>
    /// xUnit makes a new class instance for each test, so each test gets its own access object.
    /// </summary>
    DeviceAccess m_da = new DeviceAccessDE(1, eClientApp.OEM);

    /// <summary>
    /// Defaults to both client levels; the browser is set writable before the level is applied.
    /// </summary>
    BrowserForm Browser(ClientLevelFlags level = ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2)
    {
        BrowserForm b = new BrowserForm(ref m_da);
        b.SetDeviceAsReadOnly(false);
        b.SetClientLevel((int)level);
        return b;
    }

    string[] Listed(ClientLevelFlags level)
    {
        CompatibleWizardCollection list = new CompatibleWizardCollection();
        Assert.Equal(0, Browser(level).GetCompatibleWizards(1, ref list));
        // Strips the namespace, keeps only names ending in "Wizard" and sorts them, so the list
        // can be compared with a fixed array whatever else the assembly holds.
        return list.Cast<CompatibleWizard>().Select(c => c.Class.Replace("GalroLiaTests.", "")).Where(c => c.EndsWith("Wizard")).OrderBy(c => c).ToArray();
    }

    [Fact]
    public void TheBrowserListsTheWizardsThatFitTheDriveFamilyConnectionAndClientLevel()
    {
        Assert.Equal(new[] { "FitWizard" }, Listed(ClientLevelFlags.SupportsLevel1));
        Assert.Equal(new[] { "FitWizard", "Level2Wizard" }, Listed(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2));
    }

    [Fact]
    public void ATrustedWizardLaunchesWithoutThePromptOnTheBrowsersDeviceAccess()
    {
        RADrvWizardTrustList trusted = new RADrvWizardTrustList();
        // Once the file is trusted, the confirmation dialog must not appear; the closer below
        // would press Cancel on it and count it.
        if (!trusted.IsTrusted(s_file)) trusted.AddTrustedItem(s_file);
        BrowserForm browser = Browser();
        // The browser's read-only setting reaches the wizard's access, as the access-mode check
        // after the launch shows.
        browser.SetDeviceAsReadOnly(true);
        int ret;
        using (ModalCloser closer = new ModalCloser("Cancel", typeof(RADrvWizardConfirm)))
        {
            Assert.Equal(0, browser.LaunchModalFormHWND(0, s_file, typeof(FitWizard).FullName, out ret));
            Assert.Equal(0, closer.Closed);
        }
        Assert.Same(m_da, TestWizard.Given);
        Assert.Equal(AccessModes.READ_ONLY, m_da.GetAccessMode());
        // The form closed itself without setting a result, so the modal launch reports Cancel.
        Assert.Equal((int)DialogResult.Cancel, ret);
    }

    [Fact]
    public void AnUntrustedWizardBringsThePromptAndCancelStopsTheLaunch()
    {
        // A copy under a fresh name is not on the trust list, which forces the prompt.
        string copy = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".dll");
        File.Copy(s_file, copy);
        // Cleared first, so a null afterwards proves no wizard was built.
        TestWizard.Given = null;
        int ret;
        using (ModalCloser closer = new ModalCloser("Cancel", typeof(RADrvWizardConfirm)))
        {
            // Pressing Cancel on the prompt makes the launch return -23.
            Assert.Equal(-23, Browser().LaunchModalFormHWND(0, copy, typeof(FitWizard).FullName, out ret));
            Assert.Equal(1, closer.Closed);
        }
        Assert.Null(TestWizard.Given);
        File.Delete(copy);
    }

    [Fact]
    public void AMissingWizardAssemblyOrDriveGivesTheErrorCodes()
    {
        int ret;
        using (Form host = new Form())
        using (ModalCloser closer = new ModalCloser())
        {
            // A missing assembly also gives -23 but shows no dialog.
            Assert.Equal(-23, Browser().LaunchModalFormHWND(0, "/nowhere/Wizard.dll", typeof(FitWizard).FullName, out ret));
            Assert.Equal(0, closer.Closed);
            // Port 99 has no drive, so the launch returns -1 after showing one dialog, which the
            // closer counts.
            Assert.Equal(-1, new CoWizardBrowseDriveExplorer().LaunchWizardHWND(host.Handle.ToInt32(), 99, s_file, typeof(FitWizard).FullName, false, out ret));
            Assert.Equal(1, closer.Closed);
        }
    }

    [Fact]
    public void AModelessWizardRunsInTheLanguageTheHostSetOnASingleThreadedApartment()
    {
        // Restores the test thread's UI culture afterwards, so the LCID set here cannot leak into
        // other tests whatever the calls do to it.
        System.Globalization.CultureInfo was = Thread.CurrentThread.CurrentUICulture;
        ModelessProbe w = new ModelessProbe();
        try
        {
            Assert.Equal(0, w.SetWizardLCID(0x407));
            Assert.Equal(0, w.LaunchWizardModeless(0));
        }
        finally { Thread.CurrentThread.CurrentUICulture = was; }
        // The wizard is made on another thread, so the test waits up to 5 seconds for Made before
        // reading what the probe recorded.
        Assert.True(w.Made.WaitOne(5000));
        // LCID 0x407 must become the de-DE UI culture on the wizard's thread.
        Assert.Equal("de-DE", w.Culture);
        Assert.Equal(ApartmentState.STA, w.Apartment);
    }
}
