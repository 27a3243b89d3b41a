/*
 * Builds a page whose only input is a text box bound to parameter 260 on port 0, shown with a
 * label and a description. Position, size and text for each control come from the page's
 * resources. The page has no logic beyond construction.
 */
using System.Windows.Forms;
using SylaTec;

namespace PF700S_StartupWizard
{
    /// <summary>
    /// Set-up page of a linear Stegmann Hiperface encoder on port 1 of the feedback option: its resolution (P260).
    /// </summary>
    public class PF700S2_LinearConfigPage : WizardPage
    {
        private Label PageDescriptionLabel, linearResolutionLabel;
        private ParameterTextBox linearResolutionParameterTextBox;

        public PF700S2_LinearConfigPage()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_LinearConfigPage));
            PageDescriptionLabel = new Label();
            linearResolutionLabel = new Label();
            linearResolutionParameterTextBox = new ParameterTextBox();
            // Layout stays suspended while the controls are configured and added, then resumes
            // once, without forcing an immediate layout pass.
            SuspendLayout();
            linearResolutionParameterTextBox.ParameterNumber = 260;
            linearResolutionParameterTextBox.PortNumber = 0;
            // The names must be set before the loop, because ApplyResources uses c.Name as the key
            // prefix. A name the .resx lacks leaves that control with its defaults.
            PageDescriptionLabel.Name = "PageDescriptionLabel";
            linearResolutionLabel.Name = "linearResolutionLabel";
            linearResolutionParameterTextBox.Name = "linearResolutionParameterTextBox";
            foreach (Control c in new Control[] { PageDescriptionLabel, linearResolutionLabel, linearResolutionParameterTextBox })
            {
                resources.ApplyResources(c, c.Name);
                Controls.Add(c);
            }
            Name = "PF700S2_LinearConfigPage";
            // The "$this" entries set the page's own properties, such as its size.
            resources.ApplyResources(this, "$this");
            ResumeLayout(false);
        }
    }
}
