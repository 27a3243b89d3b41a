using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CsTests;
using DriveStub;
using GalroLia;
using Microsoft.Win32;
using RADrvAPIDE;
using SylaTec;
using Xunit;
using ZenmeTro;
using Wizard = PF753_StartupWizard.PF753_StartupWizard;

/// <summary>The PF753 start-up wizard over the PowerFlex 753 stand-in drive (pf753.txt), which takes port 0 for each test.</summary>
public class PF753StartupWizardTests : IDisposable
{
    readonly Drive[] m_others = Drive.All.Where(d => d.Ports.Contains(0)).ToArray();
    readonly Drive m_drive;

    public PF753StartupWizardTests()
    {
        foreach (Drive d in m_others) d.SetRegistered(false);
        m_drive = Drive.Load("pf753");
    }

    public void Dispose()
    {
        m_drive.SetRegistered(false);
        foreach (Drive d in m_others) d.SetRegistered(true);
    }

    static void Pump()
    {
        for (int i = 0; i < 10; i++) { Application.DoEvents(); Thread.Sleep(20); }
    }

    static T Find<T>(Control c, string name) where T : Control
    {
        return (T)c.Controls.Find(name, true).Single();
    }

    static void Click(Wizard w, string button)
    {
        ((Button)typeof(TreeWizardForm).GetField(button, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(w)).PerformClick();
        Pump();
    }

    /// <summary>What the host's installer leaves for the browser's version check: an install folder holding a host executable of version 5.02 or later.</summary>
    static void InstallHost()
    {
        string dir = Path.Combine(Path.GetTempPath(), "pf753host") + Path.DirectorySeparatorChar;
        Directory.CreateDirectory(dir);
        File.Copy(typeof(Microsoft.VisualBasic.Interaction).Assembly.Location, dir + "DriveExplorer Lite.exe", true);
        using (RegistryKey rk = Registry.LocalMachine.CreateSubKey(@"Software\Fenlevio Automation\DriveExplorer Lite"))
            rk.SetValue("InstallPath", dir);
    }

    [Fact]
    public void TheBrowserListsAndLaunchesItAndAChosenStartSourceReachesTheDriveOnFinish()
    {
        InstallHost();
        DeviceAccess da = new DeviceAccessDE(0, eClientApp.OEM);
        BrowserForm browser = new BrowserForm(ref da);
        browser.SetDeviceAsReadOnly(false);
        browser.SetClientLevel((int)(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2));
        CompatibleWizardCollection list = new CompatibleWizardCollection();
        browser.GetCompatibleWizards(1, ref list);
        CompatibleWizard cw = list.Cast<CompatibleWizard>().Single(x => x.Class == typeof(Wizard).FullName);

        string shown = null;
        var timer = new System.Windows.Forms.Timer { Interval = 300 };
        timer.Tick += (s, e) =>
        {
            Wizard w = Application.OpenForms.OfType<Wizard>().FirstOrDefault();
            if (w == null) return;
            timer.Stop();
            PopupParameterHolder holder = Find<PopupParameterHolder>(w, "StartParamHolder");
            Control selector = (Control)holder.CollapsibleControl;
            Find<ComboBox>(selector, "SlotComboBox").SelectedIndex = 1;
            Find<ComboBox>(selector, "ParameterComboBox").SelectedIndex = 0;
            Find<ComboBox>(selector, "BitComboBox").SelectedIndex = 2;
            holder.CollapsibleControl.ApplyChanges();
            shown = holder.CollapsibleControl.DisplayString;
            Click(w, "finishButton");
        };
        int ret;
        using (new ModalCloser("Run", typeof(RADrvWizardConfirm)))
        {
            timer.Start();
            Assert.Equal(0, browser.LaunchModalFormHWND(0, cw.Assembly, cw.Class, out ret));
        }
        int value;
        m_drive.Read(161, out value);
        Assert.Equal("Port 0: Digital In Sts, bit 2 - Digital In 2", shown);
        Assert.Equal((int)DialogResult.OK, ret);
        Assert.Equal(22002, value);
    }

    [Theory]
    [InlineData(1)]
    [InlineData(0)]
    public void DirectionModeChoosesTheJogRowsAndFinishClearsTheOtherJogInputs(int directionMode)
    {
        m_drive.Write(308, directionMode);
        m_drive.Write(166, 22001);
        m_drive.Write(167, 22003);
        m_drive.Write(168, 22004);
        bool fwdRev = directionMode == 1;
        using (Wizard w = new Wizard(new DeviceAccessDE(0, eClientApp.OEM)))
        {
            w.Show();
            Pump();
            Click(w, "nextButton");
            Assert.Equal(!fwdRev, Find<ParameterDescUnits>(w, "Jog1DescUnits").Enabled);
            Assert.Equal(fwdRev, Find<ParameterDescUnits>(w, "Jog1ForwardDescUnits").Enabled);
            Assert.Equal(fwdRev, Find<ParameterDescUnits>(w, "Jog1ReverseDescUnits").Enabled);
            Click(w, "nextButton"); // leaving the page enables the rows again, so Finish writes the cleared inputs
            Click(w, "finishButton");
        }
        int jog, fwd, rev;
        m_drive.Read(166, out jog);
        m_drive.Read(167, out fwd);
        m_drive.Read(168, out rev);
        Assert.Equal(fwdRev ? new[] { 0, 22003, 22004 } : new[] { 22001, 0, 0 }, new[] { jog, fwd, rev });
    }
}
