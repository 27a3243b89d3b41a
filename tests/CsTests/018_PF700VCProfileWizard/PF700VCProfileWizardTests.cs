/*
 * Tests the PF700VC profile wizard: the welcome page's gate on required settings, editing one
 * step, the homing input conflict check, and the speeds and ramp a step computes for its graph.
 * One wizard is built per test, and Open applies drive presets before showing it. Enter fires
 * validation the way leaving a text box does, which is when a parameter text box takes its text.
 * Finish results are read back from the drive.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CsTests;
using DriveStub;
using PF700VCProfileWizard;
using SylaTec;
using Xunit;
using Wizard = PF700VCProfileWizard.PF700VC_ProfileWizard;

/// <summary>The PF700VC profile wizard over the PowerFlex 700VC stand-in drive (pf700vc.txt), which takes port 0 for each test.</summary>
public class PF700VCProfileWizardTests : DriveTest
{
    readonly Wizard m_wizard;

    public PF700VCProfileWizardTests() : base("pf700vc")
    {
        m_wizard = new Wizard(Access());
    }

    public override void Dispose()
    {
        m_wizard.Dispose();
        base.Dispose();
    }

    void Open(params Action<Drive>[] setup)
    {
        // The presets run before Shown, so the wizard's first read of the drive already sees them.
        foreach (Action<Drive> s in setup) s(m_drive);
        Shown(m_wizard);
    }

    T Find<T>(string name) where T : Control { return Find<T>(m_wizard, name); }

    void Click(string button) { Click(m_wizard, button); }

    /// <summary>What leaving a text box does: validating (a parameter text box takes its text) and validated.</summary>
    static void Enter(Control box, string text)
    {
        box.Text = text;
        // OnValidating and OnValidated are protected, so they are called by reflection, in the
        // order a focus change raises them.
        typeof(Control).GetMethod("OnValidating", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(box, new object[] { new CancelEventArgs() });
        typeof(Control).GetMethod("OnValidated", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(box, new object[] { EventArgs.Empty });
        Pump();
    }

    [Fact]
    public void TheWelcomePageHoldsTheUserUntilTheRequiredSettingsAreAcceptedAndFinishWritesThem()
    {
        Open();
        Click("nextButton");
        // Until the required settings are accepted, Next leaves the wizard on page 0.
        Assert.Equal(0, m_wizard.Pages.IndexOf(m_wizard.CurrentPage));
        Assert.Equal(3, Find<ListBox>("RequiredSettingsListBox").Items.Count);

        Find<CheckBox>("RequiredSettingsCheckBox").Checked = true;
        Pump();
        Click("nextButton");
        Assert.Equal(1, m_wizard.Pages.IndexOf(m_wizard.CurrentPage));
        Click("finishButton");
        // Finish writes 7 to P88 and 1 to P190, and clears bit 64 of P238.
        Assert.Equal(new[] { 7, 1, 0 }, new[] { Read(88), Read(190), Read(238) & 64 });
    }

    [Fact]
    public void AStepsTypeSpeedAndTimeAreEditedOnItsPageAndWrittenOnFinish()
    {
        Open();
        Find<CheckBox>("RequiredSettingsCheckBox").Checked = true;
        // Page 2 edits the first step, Steps[0], which the assertion below reads from the model.
        m_wizard.SetCurrentPage(2);
        Pump();
        Control step = m_wizard.CurrentPage;
        ((ParameterComboBox)step.Controls.Find("StepTypeComboBox", true).Single()).SelectedEnum = (int)StepTypeEnums.Vel_TimeBlend;
        Enter(step.Controls.Find("StepSpeedTextBox", true).Single(), "45.0");
        Enter(step.Controls.Find("ValueTextBox", true).Single(), "8.00");
        // The value reaches the step model as soon as its box validates, before Finish.
        Assert.Equal(8.0, m_wizard.StepsInformation.Steps[0].Value);

        Click("finishButton");
        // Values are written scaled: Vel_TimeBlend as 2, 45.0 as 450 and 8.00 as 800.
        Assert.Equal(new[] { 2, 450, 800 }, new[] { Read(720), Read(721), Read(724) });
    }

    [Fact]
    public void HomingRefusesTwoHomeLimitInputsAndFinishWritesNothing()
    {
        Open(d => d.Write(259, 1 << 17));
        Find<CheckBox>("RequiredSettingsCheckBox").Checked = true;
        m_wizard.SetCurrentPage(1);
        Pump();
        ParameterComboBox in5 = Find<ParameterComboBox>("DigitalIn5ComboBox"), in6 = Find<ParameterComboBox>("DigitalIn6ComboBox");
        // Giving both digital inputs the same function, 50, puts an error on the selections label
        // and blocks Finish.
        in5.SelectedEnum = 50;
        in6.SelectedEnum = 50;
        Pump();
        Assert.NotEqual("", m_wizard.WizardErrorProvider.GetError(Find<Label>("DigInSelectionsLabel")));
        Assert.False(m_wizard.CanFinish());
        Click("finishButton");
        Assert.True(m_wizard.Visible);
        // The refused Finish leaves P365 and P366 at 0 and P88 at 1.
        Assert.Equal(new[] { 0, 0, 1 }, new[] { Read(365), Read(366), Read(88) });

        // Clearing one input removes the conflict, and Finish is allowed again.
        in6.SelectedEnum = 0;
        Pump();
        Assert.True(m_wizard.CanFinish());
    }

    [Fact]
    public void AStepsSpeedIsDrawnOutsideTheSkipBandAndWithinTheSpeedLimits()
    {
        // Skip 30 Hz with a 4 Hz band (28 to 32), minimum 5 Hz, maximum 60 Hz, reverse limit -20 Hz.
        Open(d => d.Write(84, 300), d => d.Write(87, 40), d => d.Write(81, 50), d => d.Write(454, -200));
        StepInfo step = m_wizard.StepsInformation.Steps[0];
        // Each pair is the entered speed and the drawn speed. Inside the band a speed goes to the
        // nearer edge, and 30, the centre, goes to the lower edge 28. Above 60 it is capped at 60,
        // below -20 at -20, and 3 is raised to the 5 Hz minimum. 45 passes unchanged.
        foreach (double[] c in new[] { new[] { 29.0, 28 }, new[] { 31.0, 32 }, new[] { 30.0, 28 }, new[] { 70.0, 60 }, new[] { -50.0, -20 }, new[] { 3.0, 5 }, new[] { 45.0, 45 } })
        {
            step.Velocity = c[0];
            Assert.Equal(c[1], step.Velocity_Graph, 3);
            string info;
            step.ErrorStrings.TryGetValue(StepInfo.ErrorIconUpdateKey.VelocityInfo, out info);
            // A velocity info message exists exactly when the drawn speed differs from the entered
            // one.
            Assert.Equal(c[0] != c[1], !string.IsNullOrEmpty(info));
        }
    }

    [Theory]
    [InlineData(0, 30.0, 2.0, 15.0)]  // linear: 30 Hz at 60 Hz per 4 s takes 2 s, 15 Hz after 1 s
    [InlineData(50, 30.0, 4.0, 3.75)] // S-curve half the accel time: 2 s more, starting as a parabola
    [InlineData(50, 6.0, 1.79, 3.66)] // too short for both S parts: they meet half way, at 0.89 s
    public void AStepsRampUpFollowsTheSCurve(int sCurve, double speed, double rampTime, double speedAfter1s)
    {
        // P722 at 400 gives the 4 s acceleration time the cases assume, and P146 takes the S-curve
        // setting from each case.
        Open(d => d.Write(146, sCurve), d => d.Write(722, 400));
        StepInfo step = m_wizard.StepsInformation.Steps[0];
        step.Velocity = speed;
        // Only the ramp-up part of the step's curve is examined.
        PointF[] ramp = step.GetVelocityValues()[(int)StepInfo.IntraStepParts.RampUp].ToArray();

        Assert.Equal(new PointF(0, 0), ramp[0]);
        Assert.Equal(speed, ramp.Last().Y, 3);
        Assert.Equal(rampTime, ramp.Last().X, 2);
        // Between consecutive points, neither time nor speed may decrease.
        Assert.True(ramp.Zip(ramp.Skip(1), (a, b) => b.X >= a.X && b.Y >= a.Y).All(x => x));
        PointF before = ramp.Last(p => p.X <= 1), after = ramp.First(p => p.X >= 1);
        // Linearly interpolates the speed at 1 s between the points around it. When a point sits
        // exactly at 1 s, before and after are that same point and its speed is used.
        double at1s = after.X == before.X ? after.Y : before.Y + (after.Y - before.Y) * (1 - before.X) / (after.X - before.X);
        // Checked to one decimal place; for example, 15 Hz after 1 s on the linear ramp of 15 Hz
        // per second.
        Assert.Equal(speedAfter1s, at1s, 1);
    }
}
