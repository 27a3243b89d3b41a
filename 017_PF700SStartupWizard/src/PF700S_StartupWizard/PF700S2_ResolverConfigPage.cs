/*
 * Builds a page with a single drop-down list bound to parameter 250 on port 0, with a label and a
 * description. Position, size and text for each control come from the page's resources.
 * Construction is all the page does.
 */
using System.Windows.Forms;
using SylaTec;

namespace PF700S_StartupWizard
{
    /// <summary>
    /// Set-up page of a resolver on the feedback option: the resolver type (P250).
    /// </summary>
    public class PF700S2_ResolverConfigPage : WizardPage
    {
        private Label PageDescriptionLabel, resolverTypeLabel;
        private ParameterComboBox resolverTypeComboBox;

        public PF700S2_ResolverConfigPage()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_ResolverConfigPage));
            PageDescriptionLabel = new Label();
            resolverTypeLabel = new Label();
            resolverTypeComboBox = new ParameterComboBox();
            SuspendLayout();
            resolverTypeComboBox.ParameterNumber = 250;
            resolverTypeComboBox.PortNumber = 0;
            // DropDownList lets the user pick only from the listed choices and not type a value.
            resolverTypeComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            PageDescriptionLabel.Name = "PageDescriptionLabel";
            resolverTypeLabel.Name = "resolverTypeLabel";
            resolverTypeComboBox.Name = "resolverTypeComboBox";
            // Each control's resources are looked up by the name set just above, so those names
            // must match the .resx keys.
            foreach (Control c in new Control[] { PageDescriptionLabel, resolverTypeLabel, resolverTypeComboBox })
            {
                resources.ApplyResources(c, c.Name);
                Controls.Add(c);
            }
            Name = "PF700S2_ResolverConfigPage";
            // "$this" applies the page's own properties from the same resource file.
            resources.ApplyResources(this, "$this");
            ResumeLayout(false);
        }
    }
}
