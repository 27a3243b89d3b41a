/*
 * Shows a grid of the project's offline ports with their ADC flags and safety password, and writes
 * edits back into the port objects held by AdcInfo. LoadSettings fills the grid and tags each row
 * with its port. ApplySettings copies the grid back into those ports and runs both for OK and
 * before an audit. After the auditor dialog closes, the grid is reloaded from the ports. The
 * combined device access built for an audit is kept on AdcInfo and disposed with this form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using AdcAuditorWizard.Properties;

namespace AdcAuditorWizard
{
    /// <summary>
    /// The host's ADC settings dialog: each port of the project with its ADC enabled, fail on error and safety password
    /// settings. Download to Device audits the connected device against the project and downloads it (AdcAuditorForm);
    /// the settings are the host's again only on OK.
    /// </summary>
    public class AdcSettingsForm : Form
    {
        private readonly AdcInfo m_adcInfo;
        private readonly DataGridView m_grid = new DataGridView { Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill };

        public AdcSettingsForm(IWin32Window parent, AdcInfo adcInfo)
        {
            m_adcInfo = adcInfo;
            Text = Resources.SettingsTitle;
            ClientSize = new Size(620, 340);
            StartPosition = FormStartPosition.CenterScreen;
            m_grid.Columns.Add(new DataGridViewTextBoxColumn { HeaderText = Resources.ColPort, ReadOnly = true });
            m_grid.Columns.Add(new DataGridViewTextBoxColumn { HeaderText = Resources.ColDevice, ReadOnly = true });
            m_grid.Columns.Add(new DataGridViewCheckBoxColumn { HeaderText = Resources.ColAdcEnabled });
            m_grid.Columns.Add(new DataGridViewCheckBoxColumn { HeaderText = Resources.ColFailOnError });
            m_grid.Columns.Add(new DataGridViewTextBoxColumn { HeaderText = Resources.ColPassword });
            // OK closes the dialog only when every password parsed; otherwise the dialog stays
            // open after the message.
            Button ok = PageLayout.Button(Resources.OK, delegate { if (ApplySettings()) DialogResult = DialogResult.OK; });
            Button cancel = PageLayout.Button(Resources.Cancel, null);
            cancel.DialogResult = DialogResult.Cancel;
            Button audit = PageLayout.Button(Resources.AuditButton, delegate { RunAuditor(); });
            // Auditing needs an online device connection, so the button is disabled when there is
            // none.
            audit.Enabled = adcInfo.OnlineDA != null;
            // With right-to-left flow, Cancel is rightmost, then OK, then the audit button.
            PageLayout.Build(this, Resources.SettingsTitle, Resources.SettingsIntro, m_grid, cancel, ok, audit);
            AcceptButton = ok;
            CancelButton = cancel;
            LoadSettings();
        }

        private void LoadSettings()
        {
            m_grid.Rows.Clear();
            foreach (AdcPortInfo port in m_adcInfo.PortInfo.Values)
            {
                // Ports absent from the offline project get no row, so ApplySettings never touches
                // them.
                if (!port.ExistsOffline)
                    continue;
                string device;
                m_adcInfo.OfflineDA.GetDeviceFamilyText(port.PortNumber, out device);
                m_grid.Rows.Add(port.PortNumber, device, (port.Usage & AdcUsageSetting.A_AdcEnabled) != 0,
                    (port.Usage & AdcUsageSetting.B_AdcFailOnError) != 0, port.SafetyPassword.ToString());
                // The Tag is how ApplySettings finds the port to write back to. Rows and ports
                // stay matched because the grid allows no added or deleted rows.
                m_grid.Rows[m_grid.Rows.Count - 1].Tag = port;
            }
        }

        /// <summary>Takes the grid's settings; false, once the user is told, when a safety password is no number (its cell shows
        /// the kept one again).</summary>
        private bool ApplySettings()
        {
            // Commits a cell still being edited so its value is read below.
            m_grid.EndEdit();
            foreach (DataGridViewRow row in m_grid.Rows)
            {
                AdcPortInfo port = (AdcPortInfo)row.Tag;
                // Unchecked and null cells both fail true.Equals and give 0; for example, both
                // boxes checked gives 1 | 2 = 3.
                port.Usage = (true.Equals(row.Cells[2].Value) ? AdcUsageSetting.A_AdcEnabled : 0) | (true.Equals(row.Cells[3].Value) ? AdcUsageSetting.B_AdcFailOnError : 0);
                int password;
                // Rows before a non-numeric password have already been written to their ports when
                // this returns false.
                if (int.TryParse(Convert.ToString(row.Cells[4].Value), out password))
                    port.SafetyPassword = password;
                else
                {
                    MessageBox.Show(this, string.Format(Resources.PasswordNotNumber, row.Cells[4].Value, port.PortNumber), Resources.SettingsTitle);
                    row.Cells[4].Value = port.SafetyPassword.ToString();
                    return false;
                }
            }
            return true;
        }

        /// <summary>Audits and downloads with the settings shown; what the auditor changed shows afterwards.</summary>
        private void RunAuditor()
        {
            if (!ApplySettings())
                return;
            // The combined device access is built once and reused by later audits from this
            // dialog.
            if (m_adcInfo.FullDA == null)
                m_adcInfo.FullDA = new RADrvAPIDT.DeviceAccessAdcDt(m_adcInfo.OfflineDA, m_adcInfo.OnlineDA);
            // Clears the previous download's state before each audit.
            m_adcInfo.ResetDownload();
            using (AdcAuditorForm auditor = new AdcAuditorForm(m_adcInfo))
                auditor.ShowDialog(this);
            // Reloads from the port objects so settings the auditor changed show in the grid.
            LoadSettings();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && m_adcInfo.FullDA != null)
                m_adcInfo.FullDA.Dispose();
            base.Dispose(disposing);
        }
    }
}
