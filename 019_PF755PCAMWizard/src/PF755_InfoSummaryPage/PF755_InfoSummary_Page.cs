/*
 * Lists, each time the page is shown, the cached value of every cam setting parameter, one per
 * line in a read-only box. The auxiliary cam's end point and type are listed only when that cam is
 * in use, and otherwise a note says it is unused.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using SylaTec;

namespace PF755_PCAMWizard.PF755_InfoSummaryPage
{
    /// <summary>The cam settings chosen so far (control, scaling, slopes, end points and types), before the cams are edited.</summary>
    public class PF755_InfoSummary_Page : WizardPage
    {
        private readonly TextBox m_Summary = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Bounds = new Rectangle(10, 40, 470, 320) };

        public PF755_InfoSummary_Page()
        {
            PageRows.Title(this, My.Resources.Resources.InfoSummary);
            Controls.Add(m_Summary);
        }

        public override void OnPageShow()
        {
            AllCamInfo info = ((PF755_PCAMWizard)Wizard).AllCamInformation;
            // Fixed parameter numbers come first, then the numbers that AllCamInfo supplies, in
            // the order listed.
            List<int> parameters = new List<int> { 1391, 1392, 1393, 1394, 1395, 1403, 1404, info.PointZeroXParam, info.PointZeroYParam, info.MainEndPointParam, info.MainTypeParam };
            if (info.UseAuxCam)
            {
                parameters.AddRange(new[] { info.AuxEndPointParam, info.AuxTypeParam });
            }
            List<string> lines = new List<string>();
            foreach (int n in parameters)
            {
                CachedParameter p = Wizard.GetCachedParameter(0, n);
                // For example, "P1391 - name: value", using the cached value, not the drive's.
                lines.Add("P" + n + " - " + p.pi.strName + ": " + p.Value);
            }
            if (!info.UseAuxCam)
            {
                lines.Add(My.Resources.Resources.InfoAuxCamUnused);
            }
            // Replaces the whole text on each show, so earlier values do not linger.
            m_Summary.Lines = lines.ToArray();
            base.OnPageShow();
        }
    }
}
