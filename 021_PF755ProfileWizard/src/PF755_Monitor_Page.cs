/*
 * Shows live drive status on a wizard page: OnLoad creates an acquisition update for five drive
 * parameters and puts a tooltip on each status-bit label, OnPageShow offers to save pending
 * changes from earlier pages and then starts polling, and OnPageUnshow stops polling. Each polled
 * batch goes to m_AcqUpdate_ParametersUpdate, which tests single bits of three status words. Each
 * tested bit colours its own indicator green or silver through SetBackColorPicBox, and the low
 * five bits of the trajectory word fill the active-step box. The handler may run off the UI
 * thread, so every control write checks InvokeRequired and marshals through Invoke.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

using ZenmeTro;
using SylaTec;

using PF755_StartupWizard;


namespace PF755ProfileWizard
{
    public partial class PF755_Monitor_Page : WizardPage
    {
        /// <summary>
        /// Drive parameter numbers used twice: as the subscription list in OnLoad and as the case
        /// labels in the update handler. A change here changes both. The handler matches on
        /// ParameterID.Number alone, not the port.
        /// </summary>
        private const int TrajectoryStatusParam = 1210;
        private const int UnitsTraveledParam = 1212;
        private const int FeedbackVelocityParam = 3;
        private const int ActivePDisableParam = 730;
        private const int SystemStatusParam = 935;

        /// <summary>
        /// Created in OnLoad. OnPageShow calls StartUpdates on it without a null check, so OnLoad
        /// must have run before the page is first shown.
        /// </summary>
        private IRAAcquisitionUpdate    m_AcqUpdate;
        /// <summary>
        /// Obtained with an 'as' cast, so it is null when the host wizard is not a
        /// PF755_ProfileWizard. OnPageUnshow then skips InitializeValues.
        /// </summary>
        private PF755_ProfileWizard     m_ProfileWizard;

        /// <summary>
        /// Has the same signature as SetBackColorPicBox, so that method can hand itself to
        /// Control.Invoke and run again on the UI thread.
        /// </summary>
        private delegate void SetBackColorPicBox_Del(PictureBox pictureBox, bool bEnabled);

        public PF755_Monitor_Page()
        {
            InitializeComponent();
        }

        protected override void OnLoad(EventArgs e)
        {
            // The base class runs first; the Wizard, DeviceAccessObj and portNumber used below
            // come from it.
            base.OnLoad(e);

            m_ProfileWizard = (this.Wizard as PF755_ProfileWizard);

            // Each load gets its own acquisition object, with LostCommEvent as the
            // communication-loss callback. That callback has an empty body, so losing the link
            // changes nothing on this page.
            m_AcqUpdate = DeviceAccessObj.GetNewAcquisitionUpdate(LostCommEvent);
            List<ParameterID> updateList = new List<ParameterID>();
            updateList.Add(new ParameterID(portNumber, TrajectoryStatusParam, ParameterType.RealParameter));
            updateList.Add(new ParameterID(portNumber, UnitsTraveledParam, ParameterType.RealParameter));
            updateList.Add(new ParameterID(portNumber, FeedbackVelocityParam, ParameterType.RealParameter));
            updateList.Add(new ParameterID(portNumber, SystemStatusParam, ParameterType.RealParameter));
            updateList.Add(new ParameterID(portNumber, ActivePDisableParam, ParameterType.RealParameter));
            // Only registers the list; no values arrive until OnPageShow calls StartUpdates.
            m_AcqUpdate.Parameters.AddUpdate(updateList);

            m_AcqUpdate.ParametersUpdate += this.m_AcqUpdate_ParametersUpdate;
            // P1212 and P3 have no case in this page's handler. These two subscriptions pass the
            // same polled values to the wizard's cached parameter objects.
            m_AcqUpdate.ParametersUpdate += Wizard.GetCachedParameter(portNumber, UnitsTraveledParam).ParameterUpdateDelegate;
            m_AcqUpdate.ParametersUpdate += Wizard.GetCachedParameter(portNumber, FeedbackVelocityParam).ParameterUpdateDelegate;

            // Set the tool-tips on the status bit indicators.
            // Trajectory status word
            Wizard.WizardToolTip.SetToolTip(ActiveStepLabel,
                "[P" + TrajectoryStatusParam + " - " + Wizard.GetCachedParameter(0, TrajectoryStatusParam).pi.strName + "]");
            // The label and the text box get the same tooltip: the trajectory parameter number and
            // its name, looked up on port 0.
            Wizard.WizardToolTip.SetToolTip(ActiveStepTextBox,
                "[P" + TrajectoryStatusParam + " - " + Wizard.GetCachedParameter(0, TrajectoryStatusParam).pi.strName + "]");

            int paramNum = TrajectoryStatusParam;
            int bitNum;
            string trajState;

            // Trajectory status word
            paramNum = TrajectoryStatusParam;
            // Read once from port 0 and passed as the name argument to every bit tooltip below,
            // including the P730 and P935 ones.
            string trajParamName = Wizard.GetCachedParameter(0, paramNum).pi.strName;

            // Each block asks the drive for the text of one bit and formats the bitParam resource.
            // The arguments are, in order: parameter number, bit number, a newline, the parameter
            // name and that bit's text. The label number matches the bit, and the handler uses the
            // same bit for the indicator, e.g. bit 8 of P1210 goes to sts08Label and
            // sts08Indicator.
            bitNum = 8;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts08Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 9;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts09Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 10;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts10Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 11;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts11Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 12;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts12Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 13;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts13Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 14;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts14Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 15;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts15Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 16;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts16Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 17;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts17Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 18;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts18Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 19;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts19Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            // ActivePDisable
            paramNum = ActivePDisableParam;
            // Only bit 3 of P730 is shown. Its tooltip and sts3Indicator both use that bit.
            bitNum = 3;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts3Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            // System status word
            paramNum = SystemStatusParam;

            // P935 gets seven bits: 0, 1, 6, 7, 20, 26 and 27. Each one is paired with the sts
            // label and indicator of the same number.
            bitNum = 0;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts0Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 1;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts1Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 6;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts6Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 7;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts7Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 20;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts20Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 26;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts26Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));

            bitNum = 27;
            DeviceAccessObj.GetEnumText(this.portNumber, paramNum, bitNum, out trajState);
            Wizard.WizardToolTip.SetToolTip(sts27Label, String.Format(My.Resources.PF755_Monitor_Page2.bitParam,
                paramNum, bitNum, Environment.NewLine, trajParamName, trajState));
        }

        // Parameters update event handler
        private void m_AcqUpdate_ParametersUpdate(object sender, Parameters_ValIDEventArgs e)
        {
            // A batch can hold any mix of the five polled parameters. Values with no case here,
            // P1212 and P3, fall through the switch untouched.
            for (int i = 0; i < e.ParameterInfo.Count; i++)
            {
                int portParamNum = e.ParameterInfo[i].ParameterID.Number;

                switch (portParamNum)
                {
                    case SystemStatusParam:
                        // A bit counts as set when its masked value is non-zero. For example, an
                        // InternalValue of 0x41 (65) lights sts0 and sts6 and leaves sts1, sts7,
                        // sts20, sts26 and sts27 silver. Every call may do its own synchronous
                        // Invoke.
                        SetBackColorPicBox(sts0Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 0)) != 0));
                        SetBackColorPicBox(sts1Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 1)) != 0));
                        SetBackColorPicBox(sts6Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 6)) != 0));
                        SetBackColorPicBox(sts7Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 7)) != 0));
                        SetBackColorPicBox(sts20Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 20)) != 0));
                        SetBackColorPicBox(sts26Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 26)) != 0));
                        SetBackColorPicBox(sts27Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 27)) != 0));
                        break;

                    case ActivePDisableParam:
                        // Only bit 3 is tested; all other P730 bits are ignored.
                        SetBackColorPicBox(sts3Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 3)) != 0));
                        break;

                    case TrajectoryStatusParam:
                        // The mask keeps 0..31. For example, 0x123 (291) gives step 3; bit 8 (256)
                        // is also set, so sts08 lights below, and bit 5 (32) is not shown
                        // anywhere.
                        int activeStep = e.ParameterInfo[i].InternalValue & 0x1f;   // lower 5 bits hold the current step number.
                        // Invoke blocks the polling thread until the UI thread has set the text.
                        // If the window handle does not exist yet, the value is dropped and the
                        // next poll supplies it.
                        if (ActiveStepTextBox.InvokeRequired)
                        {
                            if (IsHandleCreated)
                            {
                                this.Invoke((MethodInvoker)delegate { ActiveStepTextBox.Text = activeStep.ToString(); });
                            }
                        }
                        else
                        {
                            ActiveStepTextBox.Text = activeStep.ToString();
                        }

                        // Bits 8 through 19 map one to one onto the indicators sts08 to sts19, the
                        // same pairing as the tooltips built in OnLoad.
                        SetBackColorPicBox(sts08Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 8)) != 0));
                        SetBackColorPicBox(sts09Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 9)) != 0));
                        SetBackColorPicBox(sts10Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 10)) != 0));
                        SetBackColorPicBox(sts11Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 11)) != 0));
                        SetBackColorPicBox(sts12Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 12)) != 0));
                        SetBackColorPicBox(sts13Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 13)) != 0));
                        SetBackColorPicBox(sts14Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 14)) != 0));
                        SetBackColorPicBox(sts15Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 15)) != 0));
                        SetBackColorPicBox(sts16Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 16)) != 0));
                        SetBackColorPicBox(sts17Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 17)) != 0));
                        SetBackColorPicBox(sts18Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 18)) != 0));
                        SetBackColorPicBox(sts19Indicator, ((e.ParameterInfo[i].InternalValue & (1 << 19)) != 0));
                        break;
                }
            }
        }

        /// <summary>
        /// Off the UI thread this method passes itself, through the delegate, to Invoke; the second
        /// call sees InvokeRequired false and sets the colour. Without a window handle the update
        /// is silently discarded.
        /// </summary>
        private void SetBackColorPicBox(PictureBox pictureBox, bool bEnabled)
        {
            if (pictureBox.InvokeRequired)
            {
                if (IsHandleCreated)
                {
                    SetBackColorPicBox_Del d = new SetBackColorPicBox_Del(SetBackColorPicBox);
                    this.Invoke(d, new object[] { pictureBox, bEnabled });
                }
            }
            else
            {
                if (bEnabled)
                {
                    // Green means set. Silver means clear, the same colour the designer gives
                    // every indicator at start.
                    pictureBox.BackColor = Color.LimeGreen;
                }
                else
                {
                    pictureBox.BackColor = Color.Silver;
                }
            }
        }


        // Lost communications delegate.
        private void LostCommEvent(object sender, CommLostEventArgs e)
        {
        }

        public override void OnPageShow()
        {
            // With no Wizard the page returns before polling starts, so no indicators update.
            if (Wizard == null) return;

            // A SpeedUnits value of 0 selects the Hz units text; any other value selects RPM.
            String speedUnits = (((int)(Wizard as PF755_ProfileWizard).StepsInformation.SpeedUnits == 0) ? My.Resources.PF755_Step_Page2.P300_Hz : My.Resources.PF755_Step_Page2.P300_RPM);

            SpeedFeedbackDescUnits.Units = speedUnits;

            System.Collections.ArrayList changes = null;
            DialogResult dialogResult = System.Windows.Forms.DialogResult.None;
            bool bAreErrors;

            // The save prompt applies only when the device is writable. In read-only mode the page
            // goes straight to the step read and polling.
            if (DeviceAccessObj.ReadOnlyMode == false)
            {
                // Gathers changes made up to the page before this one, taken as this page's index
                // in Pages minus one.
                changes = Wizard.GetPendingChangesPriorToPage(Wizard.GetPage(((System.Collections.ArrayList)(Wizard.Pages)).IndexOf(this) - 1), false);
                bAreErrors = (WizardErrorProvider.TotalErrors > 0);

                // The prompt appears only when there are changes and no validation errors. Its
                // default button is the third one, Cancel.
                if (changes.Count > 0 && bAreErrors == false)
                {
                    dialogResult = MessageBox.Show(Wizard, My.Resources.PF755_Monitor_Page2.AskToSaveChanges, "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);

                    if (dialogResult == DialogResult.Yes)
                    {
                        // When the write reports major errors, the answer is turned into Cancel,
                        // so the wizard steps back a page. The two lines after this still run
                        // either way, clearing InitValueList and marking values uninitialised.
                        SylaTec.WriteResult saveResult = this.Wizard.ApplyChanges();

                        if ((saveResult.HasMajorErrors) == true)
                        {
                            dialogResult = System.Windows.Forms.DialogResult.Cancel;
                        }
                        
                        m_ProfileWizard.InitValueList.Clear();
                        m_ProfileWizard.AreValuesInitialized = false;
                    }

                    // Cancel returns to the previous page and leaves before StartUpdates, so
                    // polling never begins on this visit. A No answer continues with the changes
                    // unsaved.
                    if (dialogResult == DialogResult.Cancel)
                    {
                        Wizard.SetCurrentPage(((System.Collections.ArrayList)(Wizard.Pages)).IndexOf(this) - 1);
                        return;
                    }
                }
                else
                {
                    // When errors exist, the user is only warned. The page stays shown and polling
                    // still starts.
                    if (bAreErrors == true)
                    {
                        MessageBox.Show(Wizard, My.Resources.PF755_Monitor_Page2.ErrorsExist, "", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    }
                }
            }

            int value = 0;
            // A single direct read, so the step number shows before the first polled batch
            // arrives. A non-zero return code leaves the text box as it was.
            if (DeviceAccessObj.GetParameterValue(portNumber, TrajectoryStatusParam, out value) == 0)
            {
                int activeStep = value & 0x1f;  // lower 5 bits hold the current step number.
                ActiveStepTextBox.Text = activeStep.ToString();
            }

            // Starts the updates registered in OnLoad with rate argument 500 and AtRate priority.
            // Each show starts polling and each unshow stops it.
            m_AcqUpdate.Parameters.StartUpdates(500, UpdatePriority.AtRate);

            base.OnPageShow();
        }

        /// <summary>
        /// Stops polling when the page is left, then asks the profile wizard to InitializeValues,
        /// as long as both objects exist.
        /// </summary>
        public override void OnPageUnshow()
        {
            if (m_AcqUpdate != null)
            {
                m_AcqUpdate.Parameters.StopUpdates();
            }

            if (m_ProfileWizard != null)
                m_ProfileWizard.InitializeValues();
            base.OnPageUnshow();
        }
    }


}
