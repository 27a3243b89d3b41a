using SylaTec;

namespace PF755_PCAMWizard.PF755_XAxisScalingPage
{
    /// <summary>The master (X) axis of the cam: its scale (P1392) and span (P1393).</summary>
    public class PF755_XAxisScaling_Page : WizardPage
    {
        public PF755_XAxisScaling_Page()
        {
            PageRows.Title(this, My.Resources.Resources.XAxisScaling);
            PageRows.Add(this, 0, PageRows.TextBox(1392));
            PageRows.Add(this, 1, PageRows.TextBox(1393));
        }
    }
}
