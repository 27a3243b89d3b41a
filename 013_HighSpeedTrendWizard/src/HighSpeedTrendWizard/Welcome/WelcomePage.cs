/*
 * Fills the welcome page from its resource file: a zoomed picture and two labels are each
 * configured from the entries stored under their Name and added to the page, and the page itself
 * is configured last from the "$this" entries.
 */
using System.ComponentModel;
using System.Windows.Forms;
using SylaTec;

namespace HighSpeedTrendWizard.Welcome
{
    /// <summary>The first page: what the wizard does, beside the trend picture.</summary>
    public class WelcomePage : WizardPage
    {
        private readonly PictureBox pictureBox = new PictureBox { Name = "pictureBox", SizeMode = PictureBoxSizeMode.Zoom };
        private readonly Label titleLabel = new Label { Name = "titleLabel" };
        private readonly Label textLabel = new Label { Name = "textLabel" };

        public WelcomePage()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(WelcomePage));
            pictureBox.Image = My.Resources.Resources.trend_splash_1;
            foreach (Control c in new Control[] { pictureBox, titleLabel, textLabel })
            {
                // Entries are looked up by this name prefix, so each control's Name has to be set
                // before this call.
                resources.ApplyResources(c, c.Name);
                Controls.Add(c);
            }
            resources.ApplyResources(this, "$this");
        }
    }
}
