/*
 * Checks how the PF700S start-up wizard builds its feedback pages from the primary and secondary
 * feedback selections held on the drive. It also checks how choices on those pages are packed into
 * bit fields of a drive parameter on Finish. Each test presets the drive before the wizard is
 * created, and some read the result back after the wizard is disposed.
 */
using System.Linq;
using System.Windows.Forms;
using CsTests;
using PF700S_StartupWizard;
using Xunit;
using Wizard = PF700S_StartupWizard.PF700S_StartupWizard;

/// <summary>The PF700S start-up wizard over the PowerFlex 700S stand-in drive (pf700s.txt), which takes port 0 for each test.</summary>
public class PF700SStartupWizardTests : DriveTest
{
    public PF700SStartupWizardTests() : base("pf700s") { }

    [Fact]
    public void TheChosenFeedbackDevicesGetTheirPagesAndPrimaryAndSecondaryMustDiffer()
    {
        // With bit 11 of P147, bit 16 of P153, primary 5 and secondary 1, the first three pages
        // are motor feedback, the primary device page and encoder 1.
        m_drive.Write(147, 1 << 11);
        m_drive.Write(153, 1 << 16);
        m_drive.Write(222, 5);
        m_drive.Write(223, 1);
        using (Wizard w = Shown(new Wizard(Access())))
        using (ModalCloser closer = new ModalCloser())
        {
            Assert.Equal(new[] { typeof(PF700S2_MotorFeedbackConfigPage), typeof(PF700S2_HeidenhainConfigPage), typeof(PF700S2_Encoder1ConfigPage) },
                w.Pages.Cast<object>().Take(3).Select(p => p.GetType()));
            // Index 5 makes the secondary equal to the primary, so Next shows one message box and
            // stays on the motor feedback page.
            Find<ComboBox>(w, "motorFeedbackSelectSecondaryComboBox").SelectedIndex = 5;
            Pump();
            Click(w, "nextButton");
            Assert.IsType<PF700S2_MotorFeedbackConfigPage>(w.CurrentPage);
            Assert.Equal(1, closer.Closed);
            Find<ComboBox>(w, "motorFeedbackSelectSecondaryComboBox").SelectedIndex = 0;
            Click(w, "nextButton");
            Assert.IsType<PF700S2_HeidenhainConfigPage>(w.CurrentPage);
            // After secondary 0 is chosen, the third page becomes the encoder 0 page.
            Assert.IsType<PF700S2_Encoder0ConfigPage>(w.GetPage(2));
        }
    }

    [Theory]
    [InlineData(0, 2)]
    [InlineData(2, 0)]
    public void WithoutTheFullOptionAnotherPrimaryFallsBackToEncoder0OrEncoder2(int secondary, int primary)
    {
        m_drive.Write(222, 1);
        // Without those option bits, primary 1 is replaced: secondary 0 yields primary 2 and
        // secondary 2 yields primary 0. An encoder 0 page appears only for primary 0.
        m_drive.Write(223, secondary);
        using (Wizard w = Shown(new Wizard(Access())))
        {
            Assert.Equal(primary, w.GetCachedParameter(0, 222).InternalValue);
            Assert.Equal(primary == 0, w.Pages.OfType<PF700S2_Encoder0ConfigPage>().Any());
        }
    }

    [Fact]
    public void TheEncoder0FilterChosenIsPackedIntoP233OnFinish()
    {
        m_drive.Write(233, 0x80);
        using (Wizard w = Shown(new Wizard(Access())))
        {
            Click(w, "nextButton");
            Find<ComboBox>(w, "encoder0FIRFilterComboBox").SelectedIndex = 3;
            Find<ComboBox>(w, "encoder0MultiplierAndDirectionComboBox").SelectedIndex = 2;
            Click(w, "finishButton");
        }
        // The preset 0x80 stays, FIR filter index 3 goes in from bit 10, and multiplier index 2
        // goes in from bit 4: 0x80 | 0xC00 | 0x20 = 0xCA0.
        Assert.Equal(0x80 | 3 << 10 | 2 << 4, Read(233));
    }

    [Fact]
    public void TheHeidenhainFilterSampleSizeChosenIsPackedIntoP263OnFinish()
    {
        m_drive.Write(147, 1 << 11);
        m_drive.Write(222, 5);
        using (Wizard w = Shown(new Wizard(Access())))
        {
            Click(w, "nextButton");
            Find<ComboBox>(w, "heidenhainFilterSampleSizeComboBox").SelectedIndex = 3;
            Click(w, "finishButton");
        }
        // Sample size index 3 lands at bit 10, so 3 << 10 = 3072, with the rest of P263 zero.
        Assert.Equal(3 << 10, Read(263));
    }
}
