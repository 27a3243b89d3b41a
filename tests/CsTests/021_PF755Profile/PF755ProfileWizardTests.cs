/*
 * Checks the PF755 profile wizard's homing page, step editing from the summary, which steps it
 * counts as used, and one monitor lamp, against the 755 drive at port 0. Settings are either
 * preset on the drive before the wizard opens, or made on a page and read back from the drive
 * after Finish.
 */
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using PF755ProfileWizard;
using SylaTec;
using Xunit;
using Wizard = PF755ProfileWizard.PF755_ProfileWizard;

/// <summary>The PF755 profile wizard: the homing page, the steps and the summary, over the 755 stand-in drive.</summary>
public class PF755ProfileWizardTests : PF755Drive
{
    [Fact]
    public void HomingTurnedOnWithAFindHomeSpeedAndStartStepIsWrittenOnFinish()
    {
        m_drive.Write(734, 22001);
        using (Wizard w = Shown(new Wizard(Access())))
        {
            w.SetCurrentPage(1);
            Pump();
            // The enable control is a composite, so its inner true radio button is clicked.
            Find<RadioButton>(Find<ParameterRadioButton>(w, "EnableHomingRadioButton"), "trueRadioButton").PerformClick();
            Find<ParameterTextBox>(w, "FindHomeSpeedTextBox").Text = 7.5.ToString("F2");
            Find<NumericUpDown>(w, "StartingStepNumericUpDown").Value = 5;
            Pump();
            Click(w, "finishButton");
        }
        Assert.Equal(750, Read(735));
        // Start step 5 and bit 11 are both expected in P1213: 0x800 | 5 = 2053.
        Assert.Equal(0x800 | 5, Read(1213));
    }

    [Fact]
    public void AStepEditedInTheSummaryIsWrittenOnFinish()
    {
        using (Wizard w = Shown(new Wizard(Access())))
        {
            w.SetCurrentPage(18);
            Pump();
            StepInfo step = w.StepsInformation.Steps[1];
            // The type and speed of Steps[1] are set on the model directly, the speed as text with
            // two decimals (12.50), which Finish writes as 1250.
            step.StepType_string = "1";
            step.Velocity = 12.5.ToString("F2");
            Pump();
            Click(w, "finishButton");
        }
        Assert.Equal(1, Read(1240));
        Assert.Equal(1250, Read(1241));
    }

    [Fact]
    public void TheStepsUsedRunFromTheStartStepAlongNextUpToAnEndStep()
    {
        // With start step 3 and the next-step links preset on the drive, the used steps are
        // expected as 2, 3 and 5, listed in step order.
        m_drive.Write(1213, 3);
        m_drive.Write(1250, 1);
        m_drive.Write(1257, 5);
        m_drive.Write(1270, 4);
        m_drive.Write(1277, 2);
        using (Wizard w = Shown(new Wizard(Access())))
        {
            Assert.Equal(new[] { 2, 3, 5 }, w.StepsInformation.Steps.Where(s => s.IsStepUsed).Select(s => s.Step));
            Assert.True(w.StepsInformation.Steps[4].IsStepParamUsed(6));
            Assert.False(w.StepsInformation.Steps[2].IsStepParamUsed(6));
        }
    }

    [Fact]
    public void TheMonitorLightsThePositionDisabledLampFromBit3OfP730()
    {
        m_drive.Set(m_drive.Find(730), 1 << 3);
        using (Wizard w = Shown(new Wizard(Access())))
        {
            w.SetCurrentPage(20);
            // Pump(75) gives the monitor page time to poll P730 before the lamp colour is checked.
            Pump(75);
            Assert.Equal(Color.LimeGreen, Find<PictureBox>(w, "sts3Indicator").BackColor);
        }
    }
}
