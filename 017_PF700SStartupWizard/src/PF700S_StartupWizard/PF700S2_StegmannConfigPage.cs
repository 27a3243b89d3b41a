/*
 * Builds a page with one text box bound to parameter 257 on port 0, with a label and a
 * description. Position, size and text for each control come from the page's resources. The page
 * itself holds no logic beyond construction.
 */
using System.Windows.Forms;
using SylaTec;

namespace PF700S_StartupWizard
{
    /// <summary>
    /// Set-up page of a Stegmann Hiperface encoder on the feedback option: its sine/cosine cycles per revolution (P257).
    /// </summary>
    public class PF700S2_StegmannConfigPage : WizardPage
    {
        private Label PageDescriptionLabel, stegmannPPRLabel;
        private ParameterTextBox stegmannPPRParameterTextBox;

        public PF700S2_StegmannConfigPage()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_StegmannConfigPage));
            PageDescriptionLabel = new Label();
            stegmannPPRLabel = new Label();
            stegmannPPRParameterTextBox = new ParameterTextBox();
            // Layout is suspended until every control has been configured and added, then resumed
            // once without a forced layout pass.
            SuspendLayout();
            stegmannPPRParameterTextBox.ParameterNumber = 257;
            stegmannPPRParameterTextBox.PortNumber = 0;
            PageDescriptionLabel.Name = "PageDescriptionLabel";
            stegmannPPRLabel.Name = "stegmannPPRLabel";
            stegmannPPRParameterTextBox.Name = "stegmannPPRParameterTextBox";
            // ApplyResources keys on c.Name, so each name set above must match the .resx, or that
            // control keeps its defaults.
            foreach (Control c in new Control[] { PageDescriptionLabel, stegmannPPRLabel, stegmannPPRParameterTextBox })
            {
                resources.ApplyResources(c, c.Name);
                Controls.Add(c);
            }
            Name = "PF700S2_StegmannConfigPage";
            // "$this" applies the page's own properties, such as its size.
            resources.ApplyResources(this, "$this");
            ResumeLayout(false);
        }
    }
}
