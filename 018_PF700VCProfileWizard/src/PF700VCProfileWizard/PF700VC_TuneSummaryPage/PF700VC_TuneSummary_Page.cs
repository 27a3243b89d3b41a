/*
 * Builds a read-only summary page with three tuning parameters and a grid bound to the wizard's
 * list of steps. OnLoad maps each DisplayIndex attribute on a StepInfo property to the grid column
 * bound to that property. OnPageShow uses that map to order the columns, shade the cells a step
 * does not use and reapply the stored widths. OnPageUnshow records the widths, and the save button
 * writes the mapped columns to a CSV file. OnLoad must run before OnPageShow, because the wizard
 * reference and the map are only set there.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using SylaTec;

namespace PF700VCProfileWizard.PF700VC_TuneSummaryPage
{
    /// <summary>
    /// Summary of the profile: the speed loop tuning (Ki P445, Kp P446, desired bandwidth P449) and a grid of the sixteen
    /// steps, columns in their DisplayIndex order, the cells a step does not use greyed; the grid can be saved as CSV.
    /// The form keeps the column widths in the exe configuration (SetColWidths / GetColWidths).
    /// </summary>
    public class PF700VC_TuneSummary_Page : WizardPage
    {
        /// <summary>
        /// Widths indexed by grid column index, not by display position; a zero or negative entry
        /// leaves that column's width as it is.
        /// </summary>
        private List<int> m_ColumnWidths = new List<int>();
        /// <summary>
        /// Key is the DisplayIndex attribute value and value is the grid column index; it is filled
        /// once in OnLoad and read by every later method.
        /// </summary>
        private readonly Dictionary<int, int> m_IndexLookup = new Dictionary<int, int>();
        private readonly DataGridView m_Grid = new DataGridView { AllowUserToAddRows = false, AllowUserToDeleteRows = false, ReadOnly = true, Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right, Bounds = new Rectangle(3, 140, 529, 355) };
        private readonly Button m_SaveButton = new Button { Text = "Save...", Bounds = new Rectangle(3, 110, 75, 25) };
        private PF700VC_ProfileWizard m_ProfileWizard;

        public PF700VC_TuneSummary_Page()
        {
            TreeItemText = "Summary";
            Size = new Size(535, 500);
            Controls.Add(new Label { Text = "Profile Summary", Font = new Font(Font.FontFamily, 14.25F), Bounds = new Rectangle(0, 0, 535, 26) });
            // Rows are 24 px apart from y 32, so they sit at 32, 56 and 80, above the save button
            // at 110.
            int y = 32;
            foreach (int param in new[] { 445, 446, 449 })
            {
                // The label is named so that OnLoad can find it through Controls[name] and put in
                // the drive's parameter name.
                Controls.Add(new Label { Name = "Tune" + param + "Label", Bounds = new Rectangle(3, y + 3, 200, 20) });
                Controls.Add(new ParameterTextBox(param) { ReadOnly = true, Bounds = new Rectangle(210, y, 100, 20) });
                y += 24;
            }
            m_SaveButton.Click += SaveSummaryButton_Click;
            Controls.Add(m_SaveButton);
            Controls.Add(m_Grid);
        }

        protected override void OnLoad(EventArgs e)
        {
            // In the designer there is no wizard, so the cast and the parameter lookups are
            // skipped.
            if (DesignMode) { base.OnLoad(e); return; }
            m_ProfileWizard = (PF700VC_ProfileWizard)Wizard;
            foreach (int param in new[] { 445, 446, 449 })
                Controls["Tune" + param + "Label"].Text = Wizard.GetCachedParameter(0, param).pi.strName;
            m_Grid.DataSource = m_ProfileWizard.StepsInformation.Steps;
            foreach (PropertyInfo pinfo in typeof(StepInfo).GetProperties())
            {
                DisplayIndexAttribute index = Attribute.GetCustomAttribute(pinfo, typeof(DisplayIndexAttribute)) as DisplayIndexAttribute;
                // Properties without the attribute or without a column are left out; if two
                // properties share an index, the later one overwrites the earlier.
                if (index != null && m_Grid.Columns.Contains(pinfo.Name))
                    m_IndexLookup[index.Index] = m_Grid.Columns[pinfo.Name].Index;
            }
            base.OnLoad(e);
        }

        /// <summary>
        /// Stores the caller's list itself; it takes effect at the next OnPageShow.
        /// </summary>
        public void SetColWidths(List<int> newWidths) { m_ColumnWidths = newWidths; }

        public List<int> GetColWidths() { return m_ColumnWidths; }

        public override void OnPageShow()
        {
            base.OnPageShow();
            // Assigns display positions in ascending order; for example, index 0 on a property
            // bound to column 3 puts column 3 first.
            for (int index = 0; index < m_Grid.Columns.Count; index++)
                if (m_IndexLookup.ContainsKey(index))
                    m_Grid.Columns[m_IndexLookup[index]].DisplayIndex = index;
            DataGridViewCellStyle notUsed = new DataGridViewCellStyle { BackColor = SystemColors.Control };
            for (int row = 0; row < m_Grid.Rows.Count; row++)
            {
                // Grid rows match Steps by position because the grid is bound to that same list.
                StepInfo step = m_ProfileWizard.StepsInformation.Steps[row];
                foreach (KeyValuePair<int, int> column in m_IndexLookup)
                {
                    // Display positions 0 and 1 depend only on whether the step is used; the other
                    // columns also need the step to use that parameter, which is asked by display
                    // index.
                    bool used = column.Key < 2 ? step.IsStepUsed : step.IsStepUsed && step.IsStepParamUsed(column.Key);
                    m_Grid[column.Value, row].Style = used ? m_Grid.DefaultCellStyle : notUsed;
                }
            }
            // Applies only as many widths as both the list and the grid have.
            for (int col = 0; col < m_ColumnWidths.Count && col < m_Grid.Columns.Count; col++)
                if (m_ColumnWidths[col] > 0)
                    m_Grid.Columns[col].Width = m_ColumnWidths[col];
            m_Grid.Invalidate();
        }

        public override void OnPageUnshow()
        {
            base.OnPageUnshow();
            // A fresh list replaces the stored one, so a list passed to SetColWidths is not
            // modified.
            m_ColumnWidths = new List<int>();
            foreach (DataGridViewColumn column in m_Grid.Columns)
                m_ColumnWidths.Add(column.Width);
        }

        private void SaveSummaryButton_Click(object sender, EventArgs e)
        {
            using (SaveFileDialog dialog = new SaveFileDialog { DefaultExt = "csv", FileName = "ProfileStepSummary.csv", Filter = "Comma Separated Values (*.csv)|*.csv" })
            {
                // Cancelling writes nothing.
                if (dialog.ShowDialog(this) != DialogResult.OK) return;
                // The chosen file is overwritten if it exists.
                using (StreamWriter writer = new StreamWriter(dialog.FileName))
                {
                    // Header cells follow display positions 0, 1, 2 and so on. Each cell is quoted
                    // and followed by a comma, the last one included, and lines end in CRLF.
                    for (int i = 0; i < m_IndexLookup.Count; i++)
                        writer.Write("\"" + m_Grid.Columns[m_IndexLookup[i]].HeaderText + "\",");
                    writer.Write("\r\n");
                    for (int row = 0; row < m_Grid.Rows.Count; row++)
                    {
                        for (int i = 0; i < m_IndexLookup.Count; i++)
                            writer.Write("\"" + m_Grid[m_IndexLookup[i], row].FormattedValue + "\",");
                        writer.Write("\r\n");
                    }
                }
            }
        }
    }
}
