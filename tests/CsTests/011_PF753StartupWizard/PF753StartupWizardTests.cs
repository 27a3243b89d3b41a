/*
 * Drives the PF753 start-up wizard against the drive loaded from pf753 at port 0, both launched
 * directly and through the drive tools' browser, and checks what Finish writes back. A shared
 * helper picks a start input in the pop-up selector and clicks Finish. Each test then reads
 * parameters from the drive after the wizard has closed, so the values checked are the ones
 * written on Finish.
 */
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
        string shown = null;
        // Launch shows the wizard, runs the action on it and returns its dialog result as an int.
        // The selection's display text is captured inside the action, while the wizard is still
        // open.
        int ret = Launch<Wizard>(w => shown = ChooseDigitalInput2AsStartAndFinish(w));
        Assert.Equal("Port 0: Digital In Sts, bit 2 - Digital In 2", shown);
        Assert.Equal((int)DialogResult.OK, ret);
        Assert.Equal(22002, Read(161));
    }

    [Fact]
    public void OverDTTheStartPopUpOffersThePortInputAndBitsAndFinishWritesTheChoice()
    {
        string shown = null;
        int ret;
        // WhenShown runs the same selection once the browser opens the wizard. The ModalCloser
        // presses Run on the RADrvWizardConfirm dialog that LaunchWizard can show.
        using (new WhenShown<Wizard>(w => shown = ChooseDigitalInput2AsStartAndFinish(w)))
        using (new ModalCloser("Run", typeof(RADrvWizardConfirm)))
            Assert.Equal(0, new CoWizardBrowseDriveTools().LaunchWizard(m_drive.Instance, typeof(Wizard).Assembly.Location, typeof(Wizard).FullName, false, out ret));
        Assert.Equal("Port 0: Digital In Sts, bit 2 - Digital In 2", shown);
        Assert.Equal((int)DialogResult.OK, ret);
        Assert.Equal(22002, Read(161));
    }

    /// <summary>Picks port 0, P220, bit 2 in the DI Start pop-up, applies it and clicks Finish; returns the row's text.</summary>
    static string ChooseDigitalInput2AsStartAndFinish(Wizard w)
    {
        PopupParameterHolder holder = Find<PopupParameterHolder>(w, "StartParamHolder");
        Control selector = (Control)holder.CollapsibleControl;
        Find<ComboBox>(selector, "SlotComboBox").SelectedIndex = 1;
        Find<ComboBox>(selector, "ParameterComboBox").SelectedIndex = 0;
        Find<ComboBox>(selector, "BitComboBox").SelectedIndex = 2;
        // ApplyChanges commits the three combo box choices, so the DisplayString read next shows
        // the chosen row rather than the one the page opened with.
        holder.CollapsibleControl.ApplyChanges();
        string shown = holder.CollapsibleControl.DisplayString;
        Click(w, "finishButton");
        return shown;
    }

    [Theory]
    [InlineData(1)]
    [InlineData(0)]
    public void DirectionModeChoosesTheJogRowsAndFinishOnThatPageClearsTheOtherJogInputs(int directionMode)
    {
        // All three jog inputs are preset to non-zero values, so Finish must visibly clear the
        // ones the direction mode leaves unused.
        m_drive.Write(308, directionMode);
        m_drive.Write(166, 22001);
        m_drive.Write(167, 22003);
        m_drive.Write(168, 22004);
        bool fwdRev = directionMode == 1;
        bool[] enabled = null;
        int ret = Launch<Wizard>(w =>
        {
            Click(w, "nextButton");
            enabled = new[] { "Jog1DescUnits", "Jog1ForwardDescUnits", "Jog1ReverseDescUnits" }.Select(n => Find<ParameterDescUnits>(w, n).Enabled).ToArray();
            Click(w, "finishButton");
        });
        Assert.Equal(new[] { !fwdRev, fwdRev, fwdRev }, enabled);
        Assert.Equal((int)DialogResult.OK, ret);
        // With mode 1, the single jog input P166 goes from 22001 to 0 while P167 and P168 keep
        // 22003 and 22004. With mode 0 it is the other way round: 22001, 0, 0.
        Assert.Equal(fwdRev ? new[] { 0, 22003, 22004 } : new[] { 22001, 0, 0 }, new[] { Read(166), Read(167), Read(168) });
    }
}
