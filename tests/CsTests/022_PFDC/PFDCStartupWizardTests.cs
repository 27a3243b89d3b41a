/*
 * Tests the PF DC start-up wizard: an analog input setting, the current regulator self-tune, the
 * tune's wait for unapplied changes, and a link lost while tuning. Every value written to P452 is
 * recorded through the drive's ParameterChanged event, so a test can see whether the tune wrote it
 * and in what order. OpenAt shows the wizard and clicks Next a given number of times, optionally
 * over a custom device access.
 */
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CsTests;
using RADrvAPIDE;
using Xunit;
using ZenmeTro;
using Wizard = PFDCStartupWizard.PFDCStartupWizard;

/// <summary>The PowerFlex DC start-up wizard over its stand-in drive (pfdc.txt), which takes port 0 for each test.</summary>
public class PFDCStartupWizardTests : DriveTest
{
    /// <summary>
    /// Filled in write order by the constructor's handler; an empty list means nothing was written
    /// to P452.
    /// </summary>
    readonly List<int> m_writes452 = new List<int>();

    public PFDCStartupWizardTests() : base("pfdc")
    {
        m_drive.ParameterChanged += (s, e) => { if (e.Number == 452) m_writes452.Add(e.Value); };
    }

    static Wizard OpenAt(int page, DeviceAccess da = null)
    {
        // A null access falls back to the default one from Access().
        Wizard w = Shown(new Wizard(da ?? Access()));
        for (int i = 0; i < page; i++) Click(w, "nextButton");
        return w;
    }

    [Fact]
    public void AnAnalogInputConfigShowsItsSwitchAndIsWrittenOnFinish()
    {
        using (Wizard w = OpenAt(2))
        {
            ComboBox config = Find<ComboBox>(w.CurrentPage, "AnalogIn1ConfigComboBox");
            config.SelectedIndex = 3;
            // The switch hint for the chosen configuration comes from the info provider, not the
            // error provider.
            Assert.Equal("Analog input 2 is set for a current signal: set switch S2 on the control board to current.", w.WizardInfoProvider.GetError(config));
            Click(w, "finishButton");
        }
        Assert.Equal(3, Read(76));
    }

    [Fact]
    public void TheCurrentRegulatorTuneRunsOnlyWhenAskedAndReadsBackItsResults()
    {
        using (Wizard w = OpenAt(4))
        {
            Pump(50);
            // Fifty pumps on the tune page write nothing to P452, so opening the page does not
            // start a tune.
            Assert.Empty(m_writes452);
            using (new ModalCloser("OK"))
            {
                Find<Button>(w.CurrentPage, "SelfTuneButton").PerformClick();
                // The tune button stays disabled while tuning. Up to 100 pumps wait for it to come
                // back while the closer answers OK.
                for (int i = 0; i < 100 && !Find<Button>(w.CurrentPage, "SelfTuneButton").Enabled; i++) Pump();
            }
            // The tune sets P452 to 1 and then back to 0.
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
            // An unapplied cached change to P179 must keep the tune blocked until Apply writes it.
            w.SetCachedParameter(0, 179, "30.0");
            for (int i = 0; i < 4; i++) Click(w, "nextButton");
            Assert.False(Find<Button>(w.CurrentPage, "SelfTuneButton").Enabled);
            Assert.Equal("Apply the pending changes (Apply button) before tuning.", Find<Label>(w.CurrentPage, "infoLabel").Text);
            Click(w, "applyButton");
            Assert.True(Find<Button>(w.CurrentPage, "SelfTuneButton").Enabled);
        }
    }

    /// <summary>The drive's access whose online query fails once the link is lost.</summary>
    sealed class LinkLostAccess : DeviceAccessDE
    {
        /// <summary>
        /// Set by the test's handler once the tune parameter is written as 1, and never reset.
        /// </summary>
        public bool Lost;
        public LinkLostAccess() : base(0, eClientApp.OEM) { }
        public override int IsDeviceOnline(out bool bDeviceIsOnline)
        {
            int ret = base.IsDeviceOnline(out bDeviceIsOnline);
            // While Lost is set, the result is -1 whatever the base call returned.
            return Lost ? -1 : ret;
        }
    }

    [Theory, InlineData(4, 452), InlineData(5, 1027)]
    public void ALinkLostDuringATuneLeavesItsThreadRunning(int page, int tuneParameter)
    {
        LinkLostAccess da = new LinkLostAccess();
        // The |= keeps Lost true through any later writes to the parameter.
        m_drive.ParameterChanged += (s, e) => da.Lost |= e.Number == tuneParameter && e.Value == 1;
        using (Wizard w = OpenAt(page, da))
        {
            using (new ModalCloser("OK"))
            {
                Find<Button>(w.CurrentPage, "SelfTuneButton").PerformClick();
                for (int i = 0; i < 100 && !Find<Button>(w.CurrentPage, "SelfTuneButton").Enabled; i++) Pump();
            }
            Pump(50);
            Assert.True(da.Lost);
            // Reads the page's private m_Thread and expects it to be alive after the tune button
            // has come back and 50 more pumps have run.
            Assert.True(((Thread)w.CurrentPage.GetType().GetField("m_Thread", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(w.CurrentPage)).IsAlive);
        }
    }
}
