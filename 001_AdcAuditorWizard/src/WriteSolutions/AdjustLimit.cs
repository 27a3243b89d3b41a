/*
 * Lays out a label and one button for a refused write. A click adds a parameter editor bound to
 * the limiting parameter and subscribes to that parameter's cached value. Each change of that
 * value is written through m_deviceAccess. Only a successful write flags the failure item,
 * refreshes the page and adds an Edit log entry.
 */
using System.Drawing;
using System.Windows.Forms;
using ZenmeTro;
using RADrvAPIDT;
using SylaTec;
using AdcAuditorWizard.Properties;

namespace AdcAuditorWizard.WriteSolutions
{
    /// <summary>
    /// Remedy for a value the device refused because another parameter limits it: tells which (m_LabelText) and, on its
    /// button, edits that limiting parameter; an accepted edit is written to the project, flagged on the failure item and logged.
    /// A subclass's Init sets the parameters and the texts, then calls this one.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class AdjustLimit : UserControl, IAdcAuditorSolution
    {
        protected ParameterID m_effectedParameter;
        protected ParameterID m_limitingParameter;
        protected AdcAuditorForm m_form;
        protected WriteErrSolPage m_page;
        protected DeviceAccessAdcDt m_deviceAccess;
        protected string m_buttonText;
        protected string m_LabelText;
        private WriteFailureItem m_itemFailure;
        private CachedParameter m_cp;

        public virtual void Init(WriteFailureItem itemFailure)
        {
            m_itemFailure = itemFailure;
            // Width must already be set, since the label's height comes from measuring the text
            // wrapped to that width.
            Label label = new Label { Text = m_LabelText, Location = new Point(0, 0), Size = TextRenderer.MeasureText(m_LabelText, Font, new Size(Width, 0), TextFormatFlags.WordBreak) };
            Controls.Add(label);
            Button button = new Button { Text = m_buttonText, AutoSize = true, Location = new Point(0, label.Bottom + 6) };
            Controls.Add(button);
            Height = button.Bottom + 4;
            button.Click += delegate
            {
                // Disabling the button keeps a second click from adding another editor and
                // subscribing twice.
                button.Enabled = false;
                ParameterTextBox editor = new ParameterTextBox { Width = 150, Location = new Point(button.Right + 10, button.Top) };
                Controls.Add(editor);
                editor.ParameterID = m_limitingParameter;
                editor.Initialize();
                m_cp = m_form.GetCachedParameter(m_limitingParameter);
                // Every later change of the cached value now raises LimitChanged.
                m_cp.ParameterValue_IDChangeEvent += LimitChanged;
            };
        }

        private void LimitChanged(object sender, ParameterValue_IDChangeEventArgs e)
        {
            // A write that m_deviceAccess refuses leaves the item unflagged and nothing logged.
            if (m_deviceAccess.SetParameterValue(e.ParameterValue_ID.ParameterID, e.ParameterValue_ID.InternalValue) != DpiErrors.Okay)
                return;
            m_itemFailure.IsEdited = true;
            m_page.UpdateEdited();
            m_form.AdcInfo.ActionLog.Add(new LogEntry
            {
                Description = string.Format(Resources.SetPar, m_limitingParameter.Port, m_limitingParameter.Number, m_cp.pi.strName.Trim(), e.ParameterValue_ID.EngineeringValue),
                LogType = LogType.Edit
            });
        }

        protected override void Dispose(bool disposing)
        {
            // Detaching the handler means the cached parameter's event no longer references this
            // control after disposal.
            if (m_cp != null)
                m_cp.ParameterValue_IDChangeEvent -= LimitChanged;
            base.Dispose(disposing);
        }
    }
}
