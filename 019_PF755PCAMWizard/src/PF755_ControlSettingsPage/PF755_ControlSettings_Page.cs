/*
 * Shows the cam mode parameter and a checkbox for the auxiliary cam. The checkbox's state lives in
 * the wizard's shared AllCamInformation, not in the page.
 */
using System.Drawing;
using System.Windows.Forms;
using SylaTec;

namespace PF755_PCAMWizard.PF755_ControlSettingsPage
{
    /// <summary>How the position cam runs (P1391) and whether the auxiliary cam is used (its page is enabled and written only then).</summary>
    public class PF755_ControlSettings_Page : WizardPage
    {
        private const int PCAM_ModeParam = 1391;
        private readonly CheckBox m_UseAuxCam = new CheckBox();

        public PF755_ControlSettings_Page()
        {
            PageRows.Title(this, My.Resources.Resources.ControlSettings);
            PageRows.Add(this, 0, new ParameterComboBox { ParameterID = new ParameterID(0, PCAM_ModeParam, ParameterType.RealParameter), DropDownStyle = ComboBoxStyle.DropDownList });
            m_UseAuxCam.Text = My.Resources.Resources.UseAuxCam;
            m_UseAuxCam.Bounds = new Rectangle(10, 80, 470, 24);
            // Each change is written straight to the shared cam information.
            m_UseAuxCam.CheckedChanged += delegate { ((PF755_PCAMWizard)Wizard).AllCamInformation.UseAuxCam = m_UseAuxCam.Checked; };
            Controls.Add(m_UseAuxCam);
        }

        public override void OnPageShow()
        {
            // Setting Checked raises CheckedChanged, which writes back the same value, so the
            // shared flag stays authoritative.
            m_UseAuxCam.Checked = ((PF755_PCAMWizard)Wizard).AllCamInformation.UseAuxCam;
            base.OnPageShow();
        }
    }
}
