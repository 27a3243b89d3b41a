using SylaTec;

namespace PF755_PCAMWizard.PF755_YAxisScalingPage
{
    /// <summary>The slave (Y) axis of the cam: its scale (P1394) and span (P1395).</summary>
    public class PF755_YAxisScaling_Page : WizardPage
    {
        public PF755_YAxisScaling_Page()
        {
            PageRows.Title(this, My.Resources.Resources.YAxisScaling);
            PageRows.Add(this, 0, PageRows.TextBox(1394));
            PageRows.Add(this, 1, PageRows.TextBox(1395));
        }
    }
}
