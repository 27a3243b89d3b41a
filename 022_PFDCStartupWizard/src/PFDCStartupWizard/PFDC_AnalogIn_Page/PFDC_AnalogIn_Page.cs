/*
 * Sets up one analog input page of the wizard, reused for several inputs through its public
 * fields. OnLoad titles the page with InputNumber, binds the designer's controls to the caller's
 * parameter numbers, sets tooltips from cached parameter names, and disables tuning unless the
 * device is online and writable. The tune button writes 1 to the tune parameter, polls until the
 * device changes it, then refreshes the tune-scale value. The config selection chooses a voltage
 * or current jumper hint, shown beside the combo box and reported to the wiring summary. The
 * parameter fields, InputNumber and JumperText must be set before the page loads.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using SylaTec;
using My.Resources;

namespace PFDCStartupWizard.PFDC_AnalogIn_Page
{
    public partial class PFDC_AnalogIn_Page : PFDC_WizardPage
    {
        // Constants
        public enum AnalogInConfig
        {
            /// <summary>
            /// Member order matters: SelectedEnum values 0 and 1 are voltage modes, 2 and 3 are
            /// current modes, and both switches below rely on this.
            /// </summary>
            p_m_10V,
            _0_10V,
            _0_20mA,
            _4_20mA
        }

        // Externals
        public int   PortNumber;
        /// <summary>
        /// OnLoad copies these into the controls, replacing the designer's fixed numbers 70 to 74.
        /// </summary>
        public int   SelectParameter;
        public int   ConfigParameter;
        public int   ScaleParameter;
        public int   TuneScaleParameter;
        public int   OffsetParameter;
        public int   TuneParameter;

        // Locals
        public int      InputNumber = 1;
        /// <summary>
        /// Inserted into the jumper hint text after the input number.
        /// </summary>
        public string   JumperText = "";

        public PFDC_AnalogIn_Page()
        {
            InitializeComponent();
        }

        protected override void OnLoad(EventArgs e)
        {
            // The designer has no device or wizard to query, so only the base load runs.
            if (DesignMode)
            {
                base.OnLoad(e);
                return;
            }
            // show header
            string analogInText = string.Format(PFDC_AnalogIn_Page2.AnalogInputText, InputNumber);
            Label1.Text = analogInText;
            this.TreeItemText = analogInText;
            Wizard.UpdateNavTreeItemTextForPage(this);

            // update labels
            LineNumLabel1.Text = ((InputNumber * 2) - 1).ToString();
            LineNumLabel2.Text = ((InputNumber * 2)).ToString();
            AnalogIn1ConfigComboBox.ParameterNumber = ConfigParameter;
            AnalogIn1OffsetTextBox.ParameterNumber = OffsetParameter;
            AnalogIn1ScaleTextBox.ParameterNumber = ScaleParameter;
            AnalogIn1SelectComboBox.ParameterNumber = SelectParameter;
            AnalogIn1TuneScaleTextBox.ParameterNumber = TuneScaleParameter;
            line1.Height = 2;
            line2.Height = 2;

            // This array and Labels are paired by index, so both must keep the same order and
            // length.
            IParameterControl[] parmControls = { AnalogIn1SelectComboBox,
                                             AnalogIn1ConfigComboBox,
                                         AnalogIn1ScaleTextBox,
                                         AnalogIn1OffsetTextBox,
                                         AnalogIn1TuneScaleTextBox,
                                         };
            Label[] Labels = { AnalogIn1SelectLabel,
                            AnalogIn1ConfigLabel,
                            AnalogIn1ScaleLabel,
                            AnalogIn1OffsetLabel,
                            AnalogIn1TuneScaleLabel,
                            };
            for (int i = 0; i < parmControls.Length; i++)
            {
                // The first parameter ID the control reports becomes the tooltip, for example
                // "[P70 - name]".
                int parmNum = parmControls[i].GetUsedParameterIDs()[0].Number;
                Wizard.WizardToolTip.SetToolTip(Labels[i], ("[P" + parmNum.ToString() + " - "
                                            + Wizard.GetCachedParameter((int)PortType.LOCAL_PORT,
                                                                      parmNum).pi.strName + "]"));
            }
            Wizard.WizardToolTip.SetToolTip(AnalogIn1TuneLabel, ("[P" + TuneParameter.ToString() + " - "
                                           + Wizard.GetCachedParameter((int)PortType.LOCAL_PORT,
                                                                     TuneParameter).pi.strName + "]"));
            // init tune checkbox
            bool bOnline = false;
            // A negative result means the online query failed, and the exception stops the page
            // from loading.
            int nRetVal = DeviceAccessObj.IsDeviceOnline(out bOnline);
            if (nRetVal < 0)
                throw (new Exception(DeviceAccessObj.LastError));
            bool bEnabled = bOnline;
            bEnabled &= !DeviceAccessObj.ReadOnlyMode;
            // The button is only ever disabled here; nothing on this page enables it again.
            if (!bEnabled) AnalogIn1TuneButton.Enabled = false;
            base.OnLoad(e);
        }

        private void AnalogIn1TuneButton_Click(object sender, EventArgs e)
        {
            DoTuneParameter(TuneParameter, TuneScaleParameter);
            // The tune-scale box is enabled once a tune has run.
            AnalogIn1TuneScaleTextBox.Enabled = true;
        }

        private void DoTuneParameter(int nParameter, int nRefresh)
        {
            // Writing 1 starts tuning; the device signals completion by changing the value away
            // from 1.
            DeviceAccessObj.SetParameterValue(portNumber, nParameter, 1);
            Cursor.Current = Cursors.WaitCursor;
            System.Threading.Thread.Sleep(0);
            // wait for tuning to finish
            for (int iRetry = 0; iRetry < 20; iRetry++)
            {
                int iVal;
                DeviceAccessObj.GetParameterValue(portNumber, nParameter, out iVal);
                if (iVal != 1)
                    break;
                System.Threading.Thread.Sleep(50);
            }
            // Refreshing the cached tune-scale parameter lets its text box show the value the
            // device produced.
            Wizard.GetCachedParameter((int)PortType.LOCAL_PORT, nRefresh).Refresh();
            Cursor.Current = Cursors.Default;
        }

        private void AnalogIn1ConfigComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateConfigInfoIcon(AnalogIn1ConfigComboBox, JumperText);
        }

        private void UpdateConfigInfoIcon(ParameterComboBox comboBox, string sJumperText)
        {
            string hintText = "";
            // SelectedEnum of -1 (the designer default) or any value outside the enum leaves the
            // hint empty.
            switch (comboBox.SelectedEnum)
            {
                case (int)AnalogInConfig.p_m_10V:
                case (int)AnalogInConfig._0_10V:
                    hintText = string.Format(PFDC_AnalogIn_Page2.Circuit_JumperSetting_V, InputNumber, sJumperText);
                    break;
                case (int)AnalogInConfig._0_20mA:
                case (int)AnalogInConfig._4_20mA:
                    hintText = string.Format(PFDC_AnalogIn_Page2.Circuit_JumperSetting_C, InputNumber, sJumperText);
                    break;
                default:
                    break;
            }
            Wizard.WizardInfoProvider.SetError(comboBox, hintText);
        }

        /// <summary>
        /// Uses the same mode-to-hint choice as UpdateConfigInfoIcon, so both must change together.
        /// Inputs other than 1 to 3 add no entry, and an existing entry for the same switch is
        /// overwritten.
        /// </summary>
        public override void GetCircuitBoardWiring(ref Dictionary<CircuitBoardChanges, String> Wirings)
        {
            string hintText = "";
            switch (AnalogIn1ConfigComboBox.SelectedEnum)
            {
                case (int)AnalogInConfig.p_m_10V:
                case (int)AnalogInConfig._0_10V:
                    hintText = string.Format(PFDC_AnalogIn_Page2.Circuit_JumperSetting_V, InputNumber, JumperText);
                    break;
                case (int)AnalogInConfig._0_20mA:
                case (int)AnalogInConfig._4_20mA:
                    hintText = string.Format(PFDC_AnalogIn_Page2.Circuit_JumperSetting_C, InputNumber, JumperText);
                    break;
                default:
                    break;
            }
            switch (InputNumber)
            {
                case 1:
                    Wirings[CircuitBoardChanges.AnalogIn1Switch] = hintText;
                    break;
                case 2:
                    Wirings[CircuitBoardChanges.AnalogIn2Switch] = hintText;
                    break;
                case 3:
                    Wirings[CircuitBoardChanges.AnalogIn3Switch] = hintText;
                    break;
                default:
                    break;
            }
        }
    }
}
