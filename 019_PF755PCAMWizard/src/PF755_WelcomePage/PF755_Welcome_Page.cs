using System.Drawing;
using System.Windows.Forms;
using SylaTec;

namespace PF755_PCAMWizard.PF755_WelcomePage
{
    /// <summary>First page: what the wizard sets up and in which order.</summary>
    public class PF755_Welcome_Page : WizardPage
    {
        public PF755_Welcome_Page()
        {
            PageRows.Title(this, My.Resources.Resources.WelcomeTitle);
            Controls.Add(new Label { Text = My.Resources.Resources.WelcomeText, Bounds = new Rectangle(10, 40, 470, 240) });
        }
    }
}
