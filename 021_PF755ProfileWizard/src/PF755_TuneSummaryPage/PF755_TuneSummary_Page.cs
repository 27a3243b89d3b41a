/*
 * Shows a read-only summary of the profile's steps and the active tuning parameters. OnLoad binds
 * the grid to the wizard's step list and maps each DisplayIndexAttribute index to the column the
 * grid generated. OnPageShow then reorders the columns, shades unused steps and parameters,
 * restores saved widths and points the Kp/Ki boxes at the parameters for the motor control type.
 * OnPageUnshow saves the widths, and the save button writes the grid to CSV in display order, so
 * OnLoad must run before the other two.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using SylaTec;
using MotorControlTypes = PF755ProfileWizard.PF755_HomeCommonPage.PF755_HomeCommon_Page.MotorControlTypes;

namespace PF755ProfileWizard.PF755_TuneSummaryPage
{
    public partial class PF755_TuneSummary_Page : WizardPage
    {
        /// <summary>
        /// These are widths by column collection position 0 to 9. A negative entry leaves that
        /// column's width unchanged.
        /// </summary>
        System.Collections.Generic.List<int> m_ColumnWidths = new System.Collections.Generic.List<int>();
        /// <summary>
        /// Maps an attribute display index to a real grid column index. Add throws if two
        /// properties share an Index.
        /// </summary>
        System.Collections.Generic.Dictionary<int, int> m_IndexLookup = new System.Collections.Generic.Dictionary<int, int>();
        private PF755_ProfileWizard m_ProfileWizard;

        public PF755_TuneSummary_Page()
        {
            InitializeComponent();
        }
        #region "Events"

        protected override void OnLoad(EventArgs e)
        {
            if (this.DesignMode)
            {
                base.OnLoad(e);
                return;
            }

            // The step list, motor type and lookup all come through this wizard reference.
            m_ProfileWizard = Wizard as PF755_ProfileWizard;
            // Set the datasource to use the steps in the profile.
            // All of the properties will automatically be added as
            // columns to the table.
            this.dataGridView1.DataSource = m_ProfileWizard.StepsInformation.Steps;

            // Find all of the valid properties and record the corresponding column indexes
            foreach (PropertyInfo pinfo in m_ProfileWizard.StepsInformation.Steps[0].GetType().GetProperties())
            {
                DisplayIndexAttribute DisplayIndex;
                // Properties without the attribute give null and are left out of the lookup.
                DisplayIndex = System.Attribute.GetCustomAttribute(pinfo, typeof(DisplayIndexAttribute)) as DisplayIndexAttribute;

                // The columns are found by the property they show (Mono names them by their header).
                foreach (DataGridViewColumn column in this.dataGridView1.Columns)
                {
                    if (DisplayIndex != null && column.DataPropertyName == pinfo.Name)
                    {
                        // For example, a property marked with index 3 whose generated column sits
                        // at grid position 5 adds the entry 3 → 5.
                        m_IndexLookup.Add(DisplayIndex.Index, column.Index);
                    }
                }
            }

            // The base call comes last, so Load handlers run after the lookup is built.
            base.OnLoad(e);
        }

        #endregion

        public void SetColWidths(System.Collections.Generic.List<int> newWidths)
        {
            // The caller's list is kept by reference, so OnPageUnshow later overwrites that same
            // list.
            m_ColumnWidths = newWidths;
        }

        public System.Collections.Generic.List<int> GetColWidths()
        {
            // Returns the live list, not a copy.
            return m_ColumnWidths;
        }

        #region "PF755_TuneSummary_Page_WizardPage Implementations"

        public override void OnPageShow()
        {
            int idx;
            bool stepUsed = true;
            StepInfo currStep;
            base.OnPageShow();
            // With fewer than 16 steps, the page returns before any ordering, styling, width or
            // Kp/Ki work.
            if(m_ProfileWizard.StepsInformation.Steps == null ||
                m_ProfileWizard.StepsInformation.Steps.Count < 16)
            {
                return;
            }
            // Ensure that the parameters are displayed in the indexes that are listed.
            for (int x = 0; x <= 9; x++)
            {
                if (m_IndexLookup.ContainsKey(x))
                {
                    // Display indexes are assigned in ascending order, and any missing index is
                    // skipped.
                    dataGridView1.Columns[m_IndexLookup[x]].DisplayIndex = x;
                }
            }

            // An empty style keeps the grid's default look, and every used cell shares this one
            // object.
            DataGridViewCellStyle stepUsedStyle = new DataGridViewCellStyle();

            DataGridViewCellStyle stepNotUsedStyle = new DataGridViewCellStyle();
            stepNotUsedStyle.BackColor = System.Drawing.SystemColors.Control;

            for (int x = 0; x < 16; x++)
            {
                currStep = m_ProfileWizard.StepsInformation.Steps[x];
                stepUsed = currStep.IsStepUsed;
                // Display indexes 3 to 9 are shaded per parameter, while 0 to 2 below follow the
                // whole step's usage. Every index used here must exist in the lookup.
                for (idx = 3; idx <= 9; idx++)
                {
                    if (currStep.IsStepParamUsed(idx))
                    {
                        dataGridView1[m_IndexLookup[idx], x].Style = stepUsedStyle;
                    }
                    else
                    {
                        dataGridView1[m_IndexLookup[idx], x].Style = stepNotUsedStyle;
                    }
                }//end for() cols.
                if (stepUsed)
                {
                    dataGridView1[m_IndexLookup[0], x].Style = stepUsedStyle;
                    dataGridView1[m_IndexLookup[1], x].Style = stepUsedStyle;
                    dataGridView1[m_IndexLookup[2], x].Style = stepUsedStyle;
                    dataGridView1[m_IndexLookup[0], x].ToolTipText = "";
                    dataGridView1[m_IndexLookup[1], x].ToolTipText = "";
                    dataGridView1[m_IndexLookup[2], x].ToolTipText = "";
                }
                else
                {
                    dataGridView1[m_IndexLookup[0], x].Style = stepNotUsedStyle;
                    dataGridView1[m_IndexLookup[1], x].Style = stepNotUsedStyle;
                    dataGridView1[m_IndexLookup[2], x].Style = stepNotUsedStyle;
                    // Only the first three cells of an unused step get the resource tooltip. Used
                    // steps have theirs cleared so a stale tip does not remain.
                    dataGridView1[m_IndexLookup[0], x].ToolTipText = My.Resources.PF755_TuneSummary_Page2.StepNotUsed;
                    dataGridView1[m_IndexLookup[1], x].ToolTipText = My.Resources.PF755_TuneSummary_Page2.StepNotUsed;
                    dataGridView1[m_IndexLookup[2], x].ToolTipText = My.Resources.PF755_TuneSummary_Page2.StepNotUsed;
                }
            }//end for() rows.

            // Widths are applied by collection position, not display index. For example, {120, -1,
            // 80} sets column 0 to 120, leaves column 1 and sets column 2 to 80.
            for (int x = 0; x < m_ColumnWidths.Count && x <= 9; x++)
            {
                if (m_ColumnWidths[x] >= 0)
                {
                    this.dataGridView1.Columns[x].Width = m_ColumnWidths[x];
                }
            }
            UpdateKp_KiControls();
        }

        /// <summary>
        /// Sets the Kp/Ki Parameter Text boxes to point to the active parameters.
        /// </summary>
        void UpdateKp_KiControls()
        {
            // The two FV motor control types read parameters 647/645, and every other type reads
            // 664/663.
            if (m_ProfileWizard.StepsInformation.MotorControl == MotorControlTypes.Induction_FV ||
                m_ProfileWizard.StepsInformation.MotorControl == MotorControlTypes.PM_FV)
            {
                KiSpeedLoopTextBox.ParameterID = new ParameterID(0,647, ParameterType.RealParameter);
                KpSpeedLoopTextBox.ParameterID = new ParameterID(0,645, ParameterType.RealParameter);
            }
            else
            {
                 KiSpeedLoopTextBox.ParameterID = new ParameterID(0,664, ParameterType.RealParameter);
                 KpSpeedLoopTextBox.ParameterID = new ParameterID(0, 663, ParameterType.RealParameter);
            }

            // The description labels take the same IDs, so they stay in step with their boxes.
            KiSpeedLoopDescUnits.ParameterID = KiSpeedLoopTextBox.ParameterID;
            KpSpeedLoopDescUnits.ParameterID = KpSpeedLoopTextBox.ParameterID;
        }

        public override void OnPageUnshow()
        {
            base.OnPageUnshow();
            for (int x = 0; x <= 9; x++)
            {
                // On the first unshow the list grows to ten entries, and later calls overwrite
                // them in place.
                if (m_ColumnWidths.Count <= x)
                {
                    m_ColumnWidths.Add(dataGridView1.Columns[x].Width);
                }
                else
                {
                    m_ColumnWidths[x] = dataGridView1.Columns[x].Width;
                }
            }
        }
        #endregion
        #region Other Events
        private void SaveSummaryButton_Click(object sender, EventArgs e)
        {
            // Any result other than OK writes nothing.
            DialogResult dRes = this.saveFileDialog1.ShowDialog();
            if (dRes == System.Windows.Forms.DialogResult.OK)
            {
                StreamWriter fStream;
                // Opening happens before the try, so a failure to create the file propagates from
                // this handler with nothing open.
                fStream = new StreamWriter(this.saveFileDialog1.FileName);
                try
                {
                    // write all of the columns at the top of the file
                    for (int i = 0; i < this.dataGridView1.Columns.Count; i++)
                    {
                        // Column i of the file is the column at display index i. Every field is
                        // quoted and followed by a comma, including the last, so "Step" and
                        // "Speed" give "Step","Speed",.
                        fStream.Write("\"" + this.dataGridView1.Columns[m_IndexLookup[i]].HeaderText + "\",");
                    }
                    fStream.Write("\r\n");

                    //write all of the rows
                    for (int j = 0; j < this.dataGridView1.Rows.Count; j++)
                    {
                        for (int i = 0; i < this.dataGridView1.Columns.Count; i++)
                        {
                            // A null cell value is written as an empty field. The finally block
                            // still closes the file.
                            fStream.Write("\"" + Convert.ToString(this.dataGridView1[m_IndexLookup[i], j].Value) + "\",");
                        }
                        // Rows end in CRLF, the same as the header line.
                        fStream.Write("\r\n");
                    }
                }
                finally
                {
                    fStream.Close();
                    fStream.Dispose();

                }
            }
        }
        #endregion
    }   //End of Class

} //End of Namespace
