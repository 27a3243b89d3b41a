/*
 * Builds one wizard page per profile step, with nine labelled rows bound to the step's drive
 * parameters: a combo box for the type and text boxes for the rest. Once loaded it follows the
 * type parameter in the wizard's cache and enables only the rows that type uses. Each time the
 * page is shown, it sets the velocity row's units from the homing page's speed units.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using SylaTec;
using PF755ProfileWizard.PF755_HomeCommonPage;

namespace PF755ProfileWizard.PF755_StepPage
{
    /// <summary>
    /// One profile step's parameters (type, velocity, accel and decel time, value, dwell, batch, next step, action);
    /// those its step type does not use are disabled.
    /// </summary>
    public class PF755_Step_Page : WizardPage
    {
        private readonly ParameterDescUnits[] m_Rows = new ParameterDescUnits[Enum.GetValues(typeof(StepParamEnums)).Length];

        public PF755_Step_Page(int step)
        {
            TreeItemText = string.Format(My.Resources.PF755_Step_Page2.StepTitle, step);
            Size = new Size(500, 380);
            Controls.Add(new Label { Text = TreeItemText, Font = new Font(Font.FontFamily, 14.25F), Bounds = new Rectangle(0, 0, 480, 26) });
            // Step 3 starts at 1230 + 2 x 10 = 1250, so its rows are bound to 1250 through 1258.
            int first = StepInfo.FirstStepFirstParam + (step - 1) * StepInfo.StepParamSeperation;
            foreach (StepParamEnums p in Enum.GetValues(typeof(StepParamEnums)))
            {
                ParameterID id = new ParameterID(0, first + (int)p, ParameterType.RealParameter);
                Control input = p == StepParamEnums.Type
                    ? (Control)new ParameterComboBox { ParameterID = id, DropDownStyle = ComboBoxStyle.DropDownList }
                    : new ParameterTextBox { ParameterID = id };
                input.SetBounds(250, 2, 150, 20);
                ParameterDescUnits row = new ParameterDescUnits { Width = 470 };
                row.Controls.Add(input);
                // Rows stack 30 pixels apart below the heading, so the Action row (8) sits at y =
                // 276.
                row.Bounds = new Rectangle(10, 36 + 30 * (int)p, 470, 26);
                m_Rows[(int)p] = row;
                Controls.Add(row);
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (DesignMode) return;
            // The handler listens on the wizard's cached type parameter rather than on the combo
            // box, so any change that reaches that cache refreshes the enabled rows.
            Wizard.GetCachedParameter(m_Rows[(int)StepParamEnums.Type].ParameterID).ParameterValueChangeEvent += delegate { UpdateUsedParameters(); };
            UpdateUsedParameters();
        }

        public override void OnPageShow()
        {
            m_Rows[(int)StepParamEnums.Velocity].Units = ((PF755_ProfileWizard)Wizard).StepsInformation.SpeedUnits == PF755_HomeCommon_Page.SpeedUnitsTypes.Hz
                ? My.Resources.PF755_Step_Page2.P300_Hz : My.Resources.PF755_Step_Page2.P300_RPM;
            base.OnPageShow();
        }

        private void UpdateUsedParameters()
        {
            // For example, type 0 (Vel_End) leaves only the type and decel time rows enabled.
            StepTypeEnums type = (StepTypeEnums)Wizard.GetCachedParameter(m_Rows[(int)StepParamEnums.Type].ParameterID).InternalValue;
            foreach (StepParamEnums p in Enum.GetValues(typeof(StepParamEnums)))
            {
                m_Rows[(int)p].Enabled = AllStepsInformation.IsParameterUsed(type, p);
            }
        }
    }
}
