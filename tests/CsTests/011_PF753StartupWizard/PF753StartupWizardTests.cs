using System.Linq;
using System.Windows.Forms;
using CsTests;
using GalroLia;
using SylaTec;
using Xunit;
using Wizard = PF753_StartupWizard.PF753_StartupWizard;

/// <summary>The PF753 start-up wizard over the PowerFlex 753 stand-in drive (pf753.txt), which takes port 0 for each test.</summary>
public class PF753StartupWizardTests : DriveTest
{
    public PF753StartupWizardTests() : base("pf753") { }

    [Fact]
    public void TheBrowserListsAndLaunchesItAndAChosenStartSourceReachesTheDriveOnFinish()
    {
        CompatibleWizard[] listed;
        BrowserForm browser = Browser(out listed);
        CompatibleWizard cw = listed.Single(x => x.Class == typeof(Wizard).FullName);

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
        Assert.Equal("Port 0: Digital In Sts, bit 2 - Digital In 2", shown);
        Assert.Equal((int)DialogResult.OK, ret);
        Assert.Equal(22002, Read(161));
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
        using (Wizard w = Shown(new Wizard(Access())))
        {
            Click(w, "nextButton");
            Assert.Equal(!fwdRev, Find<ParameterDescUnits>(w, "Jog1DescUnits").Enabled);
            Assert.Equal(fwdRev, Find<ParameterDescUnits>(w, "Jog1ForwardDescUnits").Enabled);
            Assert.Equal(fwdRev, Find<ParameterDescUnits>(w, "Jog1ReverseDescUnits").Enabled);
            Click(w, "nextButton"); // leaving the page enables the rows again, so Finish writes the cleared inputs
            Click(w, "finishButton");
        }
        Assert.Equal(fwdRev ? new[] { 0, 22003, 22004 } : new[] { 22001, 0, 0 }, new[] { Read(166), Read(167), Read(168) });
    }
}
