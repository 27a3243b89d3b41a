/*
 * Rebuilds a scrolling list each time the page is shown, from every port's configuration problems
 * and refused writes. Each refused write is paired with remedy controls or texts chosen from the
 * validator's failure flags. Checkboxes toggle a port's usage flag directly. Remedy controls write
 * to the project and call UpdateEdited, which marks pending cached parameters as matching and tags
 * the edited headings.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using ZenmeTro;
using SylaTec;
using AdcAuditorWizard.Properties;
using AdcAuditorWizard.WriteSolutions;

namespace AdcAuditorWizard
{
    /// <summary>
    /// Lists the setting problems the check found (a setting that fixes one can be changed here) and the writes the device
    /// refused, each with its remedies: EditValue and AdjustLimitMin change the project's values, the others tell what to do.
    /// </summary>
    public class WriteErrSolPage : WizardPage
    {
        private readonly AdcAuditorForm m_form;
        private readonly FlowLayoutPanel m_list = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoScroll = true };
        /// <summary>
        /// Maps each write-failure heading label to its item so UpdateEdited can tag the headings
        /// of edited items. It is cleared along with the list on each show.
        /// </summary>
        private readonly Dictionary<Label, WriteFailureItem> m_failures = new Dictionary<Label, WriteFailureItem>();

        /// <summary>True once something was changed since the download began.</summary>
        public bool HasEdits { get; set; }

        public WriteErrSolPage(AdcAuditorForm form)
            : base(form)
        {
            m_form = form;
            PageLayout.Build(this, Resources.WriteErrTitle, Resources.WriteErrText, m_list,
                PageLayout.Button(Resources.Finish, delegate { m_form.ShowSummaryPage(); }),
                PageLayout.Button(Resources.RetryDownload, delegate { m_form.TryStartDownload(); }),
                PageLayout.Button(Resources.Help, delegate { m_form.RequestHelp(this); }));
        }

        /// <summary>A solution wrote a value to the project: it counts as the value the project holds, to be downloaded again.</summary>
        public void UpdateEdited()
        {
            HasEdits = true;
            // Iterates a copy of the pending write keys; ids with no existing cached parameter are
            // skipped.
            foreach (ParameterID id in m_form.PendingCachedParameterWrites.Keys.ToList())
            {
                CachedParameter cp = m_form.GetExistingCachedParameter(id);
                if (cp != null)
                    cp.DriveInternalValue = cp.InternalValue;
            }
            // EndsWith keeps the Edited suffix from being appended again when UpdateEdited runs
            // more than once.
            foreach (KeyValuePair<Label, WriteFailureItem> failure in m_failures)
                if (failure.Value.IsEdited && !failure.Key.Text.EndsWith(Resources.Edited))
                    failure.Key.Text += Resources.Edited;
        }

        public override void OnPageShow()
        {
            base.OnPageShow();
            // Iterates a copy because disposing a control removes it from m_list.Controls.
            foreach (Control control in m_list.Controls.Cast<Control>().ToList())
                control.Dispose();
            m_failures.Clear();
            // Leaves room for the vertical scrollbar plus a small margin, so wrapped labels and
            // remedy controls fit without horizontal scrolling.
            int width = m_list.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 10;
            foreach (AdcPortInfo port in m_form.AdcInfo.PortInfo.Values)
            {
                foreach (MisConfigInfo problem in port.AdcConfigProblems)
                {
                    Add(string.Format(Resources.ConfigProblem_X, port.PortNumber, problem.Description), true, width);
                    Add(problem.FullText, false, width);
                    // A problem gets a checkbox only if it names a usage flag and the port that
                    // owns it.
                    if (problem.OptionSetting != AdcUsageSetting.A_AdcDisabled && problem.Owner != null)
                    {
                        CheckBox change = new CheckBox { Text = Resources.ChangeSetting, Checked = problem.IsEdited, AutoSize = true };
                        MisConfigInfo changed = problem;
                        change.CheckedChanged += delegate
                        {
                            // XOR flips the flag each time the box changes. Usage 1 with
                            // OptionSetting 2 becomes 3 when checked and 1 again when unchecked.
                            changed.Owner.Usage ^= changed.OptionSetting;
                            changed.IsEdited = change.Checked;
                            HasEdits = true;
                        };
                        m_list.Controls.Add(change);
                    }
                }
                foreach (DpiMsg msg in port.FailedMessages)
                {
                    WriteFailureItem item = new WriteFailureItem(msg);
                    m_failures[Add(string.Format(Resources.WriteFailed_X, port.PortNumber, ValidateDevice.GetWriteDescription(msg)), true, width)] = item;
                    FailureCases failure = m_form.Validator.GetFailureModes(msg);
                    // Enum.GetValues returns the flags in ascending value order, so remedies
                    // appear in that order. For example, failure 0x401 yields the EditValue
                    // control and then the DidYouRemember text.
                    foreach (FailureCases remedy in Enum.GetValues(typeof(FailureCases)))
                    {
                        if (remedy == FailureCases.Success || (failure & remedy) == 0)
                            continue;
                        // Only ChangeValue and ChangeLimitParameter_Min have interactive controls;
                        // every other flag shows the text stored under Solution_ plus its name.
                        Control solution = remedy == FailureCases.ChangeValue ? new EditValue()
                            : remedy == FailureCases.ChangeLimitParameter_Min ? new AdjustLimitMin() : null;
                        if (solution == null)
                        {
                            Add(Resources.ResourceManager.GetString("Solution_" + remedy, Resources.Culture), false, width);
                            continue;
                        }
                        // Width is set before Init because AdjustLimit measures its wrapped label
                        // against the control's width.
                        solution.Width = width;
                        m_list.Controls.Add(solution);
                        ((IAdcAuditorSolution)solution).Init(item);
                    }
                }
            }
        }

        private Label Add(string text, bool heading, int width)
        {
            // MaximumSize with zero height caps only the width, so AutoSize wraps long text onto
            // more lines. Headings get a larger top margin.
            Label label = new Label { Text = text, AutoSize = true, MaximumSize = new Size(width, 0), Margin = new Padding(3, heading ? 10 : 2, 3, 2) };
            if (heading)
                label.Font = new Font(Font, FontStyle.Bold);
            m_list.Controls.Add(label);
            return label;
        }
    }
}
