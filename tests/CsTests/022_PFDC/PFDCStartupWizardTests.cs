using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CsTests;
using DriveStub;
using RADrvAPIDE;
using SylaTec;
using Xunit;
using ZenmeTro;
using Wizard = PFDCStartupWizard.PFDCStartupWizard;

/// <summary>The PowerFlex DC start-up wizard over its stand-in drive (pfdc.txt), which takes port 0 for each test.</summary>
public class PFDCStartupWizardTests : IDisposable
{
    readonly Drive[] m_others = Drive.All.Where(d => d.Ports.Contains(0)).ToArray();
    readonly Drive m_drive;
    readonly List<int> m_writes452 = new List<int>();

    public PFDCStartupWizardTests()
    {
        foreach (Drive d in m_others) d.SetRegistered(false);
        m_drive = Drive.Load("pfdc");
        m_drive.ParameterChanged += (s, e) => { if (e.Number == 452) m_writes452.Add(e.Value); };
    }

    public void Dispose()
    {
        m_drive.SetRegistered(false);
        foreach (Drive d in m_others) d.SetRegistered(true);
    }

    static void Pump(int n = 10)
    {
        for (int i = 0; i < n; i++) { Application.DoEvents(); Thread.Sleep(20); }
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

    static Wizard OpenAt(int page)
    {
        Wizard w = new Wizard(new DeviceAccessDE(0, eClientApp.OEM));
        w.Show();
        Pump();
        for (int i = 0; i < page; i++) Click(w, "nextButton");
        return w;
    }

    [Fact]
    public void AnAnalogInputConfigShowsItsSwitchAndIsWrittenOnFinish()
    {
        int value;
        using (Wizard w = OpenAt(2))
        {
            ComboBox config = Find<ComboBox>(w.CurrentPage, "AnalogIn1ConfigComboBox");
            config.SelectedIndex = 3;
            Assert.Equal("Analog input 2 is set for a current signal: set switch S2 on the control board to current.", w.WizardInfoProvider.GetError(config));
            Click(w, "finishButton");
        }
        m_drive.Read(76, out value);
        Assert.Equal(3, value);
    }

    [Fact]
    public void TheCurrentRegulatorTuneRunsOnlyWhenAskedAndReadsBackItsResults()
    {
        using (Wizard w = OpenAt(4))
        {
            Pump(50);
            Assert.Empty(m_writes452);
            using (new ModalCloser("OK"))
            {
                Find<Button>(w.CurrentPage, "SelfTuneButton").PerformClick();
                for (int i = 0; i < 100 && !Find<Button>(w.CurrentPage, "SelfTuneButton").Enabled; i++) Pump();
            }
            Assert.Equal(new[] { 1, 0 }, m_writes452.Take(2));
            Assert.Equal("0.500", Find<Control>(w.CurrentPage, "ArmResistanceTextBox").Text);
            Assert.Equal("5.80", Find<Control>(w.CurrentPage, "ArmInductanceTextBox").Text);
            Assert.Contains("Tune completed.", w.CurrentPage.GetAppliedChanges().Cast<string>());
        }
    }

    [Fact]
    public void TheTuneWaitsForPendingChangesToBeApplied()
    {
        using (Wizard w = OpenAt(0))
        {
            w.SetCachedParameter(0, 179, "30.0");
            for (int i = 0; i < 4; i++) Click(w, "nextButton");
            Assert.False(Find<Button>(w.CurrentPage, "SelfTuneButton").Enabled);
            Assert.Equal("Apply the pending changes (Apply button) before tuning.", Find<Label>(w.CurrentPage, "infoLabel").Text);
            Click(w, "applyButton");
            Assert.True(Find<Button>(w.CurrentPage, "SelfTuneButton").Enabled);
        }
    }
}
