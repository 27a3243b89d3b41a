/*
 * Shows one wizard page as a list of status items above a list of parameter rows, with a button
 * between them that opens the status setup dialog. Parameter rows are filled once when built and
 * read again each time the page is shown. Status rows are read at once on show and then each
 * second by a timer that runs only while the page is shown.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using SylaTec;

namespace Kinetix3_Configuration_Wizard
{
    /// <summary>
    /// A page of the Kinetix 3 wizard: the drive's status items on top (chosen in K3SetupStatusForm, read again
    /// every second while shown) and the page's parameters below, edited in place.
    /// </summary>
    public class K3Page : WizardPage
    {
        readonly K3ListView m_statusList = new K3ListView();
        readonly K3ListView m_paramList = new K3ListView();
        readonly Button m_statusSetup = new Button();
        /// <summary>
        /// A Windows Forms timer, so its ticks run on the UI thread and may touch the lists
        /// directly.
        /// </summary>
        readonly Timer m_timer = new Timer();
        public List<K3Parameter> K3Statuses;
        public readonly List<K3Parameter> Parameters = new List<K3Parameter>();

        public K3Page(K3ConfigurationWizard wizard, string name, params K3Parameter[] parameters) : base(wizard)
        {
            Name = treeItemText = name;
            Dock = DockStyle.Fill;
            m_statusList.IsStatusList = true;
            m_statusList.ParentPage = m_paramList.ParentPage = this;
            m_statusList.Dock = DockStyle.Top;
            m_statusList.Height = 160;
            m_statusSetup.Text = My.Resources.Resources.StatusSetup;
            m_statusSetup.Dock = DockStyle.Top;
            m_statusSetup.Click += delegate { new K3SetupStatusForm(this).ShowDialog(this); };
            // Docking lays out the last added control first, so the status list takes the top
            // edge, the button sits under it and the parameter list fills the rest.
            Controls.Add(m_paramList);
            Controls.Add(m_statusSetup);
            Controls.Add(m_statusList);
            foreach (K3Parameter p in parameters)
            {
                Parameters.Add(p);
                m_paramList.Items.Add(p.Item);
                p.Refresh();
            }
            // Each page gets its own status objects from a new read.
            K3Statuses = wizard.ReadStatuses();
            SetupStatusHidden();
            m_timer.Interval = 1000;
            m_timer.Tick += ProcessParamListView;
        }

        public K3ListView ParamList { get { return m_paramList; } }

        /// <summary>Lists the status groups and items that are not hidden.</summary>
        public void SetupStatusHidden()
        {
            m_statusList.Items.Clear();
            // A local copy is needed because a readonly field can be passed by ref only inside the
            // constructor.
            K3ListView list = m_statusList;
            foreach (K3Parameter status in K3Statuses)
            {
                if (status.IsHidden)
                    continue;
                // After Clear no member row is in a list, so this expands every group and inserts
                // its members that are not hidden; the cast relies on every status entry being a
                // group, as ReadStatuses builds them.
                m_statusList.Items.Add(status.Item);
                ((K3ParameterGroup)status).ProcessExpandCollapse(ref list);
            }
        }

        /// <summary>Reads the shown status items again.</summary>
        public void ProcessParamListView(object sender, EventArgs e)
        {
            foreach (K3Parameter status in K3Statuses)
                if (!status.IsHidden)
                    status.Refresh();
        }

        public override void OnPageShow()
        {
            foreach (K3Parameter p in Parameters)
                p.Refresh();
            // Reads the statuses at once instead of waiting a second for the first tick.
            ProcessParamListView(null, null);
            m_timer.Start();
        }

        public override void OnPageUnshow()
        {
            m_timer.Stop();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                m_timer.Dispose();
            base.Dispose(disposing);
        }
    }
}
