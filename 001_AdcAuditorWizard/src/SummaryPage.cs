/*
 * Shows the download's outcome and every entry of the shared action log, rebuilt each time the
 * page is shown.
 */
using System.Windows.Forms;
using AdcAuditorWizard.Properties;

namespace AdcAuditorWizard
{
    /// <summary>Last page: whether the download succeeded and what was done.</summary>
    public class SummaryPage : SylaTec.WizardPage
    {
        private readonly AdcAuditorForm m_form;
        private readonly Label m_result = new Label { Dock = DockStyle.Top, Height = 24, Padding = new Padding(8, 4, 8, 0) };
        private readonly ListBox m_log = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false };

        public SummaryPage(AdcAuditorForm form)
            : base(form)
        {
            m_form = form;
            Panel content = new Panel();
            content.Controls.Add(m_log);
            // The log is added first, so as the last control docked it fills the space below the
            // top-docked result label.
            content.Controls.Add(m_result);
            PageLayout.Build(this, Resources.SummaryTitle, string.Empty, content,
                PageLayout.Button(Resources.Close, delegate { form.DialogResult = DialogResult.OK; form.Close(); }),
                PageLayout.Button(Resources.Help, delegate { form.RequestHelp(this); }));
        }

        public override void OnPageShow()
        {
            base.OnPageShow();
            m_result.Text = m_form.FinishSuccessful ? Resources.SummarySuccess : Resources.SummaryFailed;
            m_log.Items.Clear();
            // The key is Log_ plus the entry's LogType name, for example Log_Edit. A missing key
            // gives null, which the concatenation treats as empty.
            foreach (LogEntry entry in m_form.AdcInfo.ActionLog)
                m_log.Items.Add(Resources.ResourceManager.GetString("Log_" + entry.LogType, Resources.Culture) + ": " + entry.Description);
        }
    }
}
