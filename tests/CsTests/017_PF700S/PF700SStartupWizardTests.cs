using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CsTests;
using DriveStub;
using PF700S_StartupWizard;
using RADrvAPIDE;
using SylaTec;
using Xunit;
using ZenmeTro;
using Wizard = PF700S_StartupWizard.PF700S_StartupWizard;

/// <summary>The PF700S start-up wizard over the PowerFlex 700S stand-in drive (pf700s.txt), which takes port 0 for each test.</summary>
public class PF700SStartupWizardTests : IDisposable
{
    readonly Drive[] m_others = Drive.All.Where(d => d.Ports.Contains(0)).ToArray();
    readonly Drive m_drive;

    public PF700SStartupWizardTests()
    {
        foreach (Drive d in m_others) d.SetRegistered(false);
        m_drive = Drive.Load("pf700s");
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

    static Wizard Open()
    {
        Wizard w = new Wizard(new DeviceAccessDE(0, eClientApp.OEM));
        w.Show();
        Pump();
        return w;
    }

    [Fact]
    public void TheChosenFeedbackDevicesGetTheirPagesAndPrimaryAndSecondaryMustDiffer()
    {
        m_drive.Write(147, 1 << 11);
        m_drive.Write(153, 1 << 16);
        m_drive.Write(222, 5);
        m_drive.Write(223, 1);
        using (Wizard w = Open())
        using (ModalCloser closer = new ModalCloser())
        {
            Assert.Equal(new[] { typeof(PF700S2_MotorFeedbackConfigPage), typeof(PF700S2_HeidenhainConfigPage), typeof(PF700S2_Encoder1ConfigPage) },
                w.Pages.Cast<object>().Take(3).Select(p => p.GetType()));
            Find<ComboBox>(w, "motorFeedbackSelectSecondaryComboBox").SelectedIndex = 5;
            Pump();
            Click(w, "nextButton");
            Assert.IsType<PF700S2_MotorFeedbackConfigPage>(w.CurrentPage);
            Assert.Equal(1, closer.Closed);
            Find<ComboBox>(w, "motorFeedbackSelectSecondaryComboBox").SelectedIndex = 0;
            Click(w, "nextButton");
            Assert.IsType<PF700S2_HeidenhainConfigPage>(w.CurrentPage);
            Assert.IsType<PF700S2_Encoder0ConfigPage>(w.GetPage(2));
        }
    }

    [Theory]
    [InlineData(0, 2)]
    [InlineData(2, 0)]
    public void WithoutTheFullOptionAnotherPrimaryFallsBackToEncoder0OrEncoder2(int secondary, int primary)
    {
        m_drive.Write(222, 1);
        m_drive.Write(223, secondary);
        using (Wizard w = Open())
        {
            Assert.Equal(primary, w.GetCachedParameter(0, 222).InternalValue);
            Assert.Equal(primary == 0, w.Pages.OfType<PF700S2_Encoder0ConfigPage>().Any());
        }
    }

    [Fact]
    public void TheEncoder0FilterChosenIsPackedIntoP233OnFinish()
    {
        m_drive.Write(233, 0x80);
        using (Wizard w = Open())
        {
            Click(w, "nextButton");
            Find<ComboBox>(w, "encoder0FIRFilterComboBox").SelectedIndex = 3;
            Find<ComboBox>(w, "encoder0MultiplierAndDirectionComboBox").SelectedIndex = 2;
            Click(w, "finishButton");
        }
        int value;
        m_drive.Read(233, out value);
        Assert.Equal(0x80 | 3 << 10 | 2 << 4, value);
    }
}
