using System.Linq;
using System.Windows.Forms;
using DriveStub;
using CsTests;
using SylaTec;
using Xunit;

/// <summary>The start/stop/jog control on a wizard page over a drive at port 0 (the port the control watches).</summary>
public class DriveControlUITests : DriveTest
{
    class Wizard : TreeWizardForm
    {
        public Wizard() : base(Access()) { }
    }

    public DriveControlUITests() : base("pf4") { }

    [Fact]
    public void LosingTheDriveDisablesTheStatusAndFeedback()
    {
        using (Wizard wizard = new Wizard())
        {
            WizardPage page = new WizardPage(wizard);
            DriveControlUI control = new DriveControlUI();
            page.Controls.Add(control);
            wizard.AddPage(page);
            Shown(wizard);
            TextBox status = Find<TextBox>(control, "statusTextBox");
            for (int i = 0; i < 20 && status.Text == ""; i++) Pump();
            Assert.Equal("Stopped", status.Text);
            // Drives that other tests keep at port 0 are set aside, so that port is left with none.
            Drive[] others = Drive.All.Where(d => d.Ports.Contains(0)).ToArray();
            foreach (Drive d in others) d.SetRegistered(false);
            try
            {
                for (int i = 0; i < 20 && status.Enabled; i++) Pump();
                Assert.False(status.Enabled);
                Assert.False(Find<TextBox>(control, "fdbckTextBox").Enabled);
            }
            finally
            {
                foreach (Drive d in others) if (d != m_drive) d.SetRegistered(true);
            }
        }
    }
}
