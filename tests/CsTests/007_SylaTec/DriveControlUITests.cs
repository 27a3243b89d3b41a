using System.Windows.Forms;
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
            m_drive.SetRegistered(false);
            for (int i = 0; i < 20 && status.Enabled; i++) Pump();
            Assert.False(status.Enabled);
            Assert.False(Find<TextBox>(control, "fdbckTextBox").Enabled);
        }
    }
}
