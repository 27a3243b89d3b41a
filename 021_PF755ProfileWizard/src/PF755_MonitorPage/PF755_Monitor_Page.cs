/*
 * Shows live drive status on a wizard page: a background acquisition polls several status words,
 * and each watched bit sets a small indicator to green or silver. Parameter 1210 also supplies a
 * masked step number. OnLoad creates the acquisition, registers the parameters and update
 * handlers, and builds tooltips from each bit's enum text. OnPageShow may first write pending
 * changes from earlier pages, then fills the step box with a direct read and starts polling;
 * OnPageUnshow stops polling. Updates can arrive off the UI thread, so every control write is
 * marshalled with Invoke and dropped while the page has no window handle.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SylaTec;
using ZenmeTro;

namespace PF755ProfileWizard.PF755_MonitorPage
{
    /// <summary>
    /// Wizard page that shows live drive status. An acquisition polls parameters 1210, 1212, 3, 730 and
    /// 935 while the page is visible, and each status bit is shown as a small coloured box with a
    /// label beside it.
    /// </summary>
    public class PF755_Monitor_Page : WizardPage
    {
        /// <summary>
        /// Null until OnLoad creates it. OnPageShow starts polling on it and OnPageUnshow stops it,
        /// which is why the unshow path checks for null.
        /// </summary>
        private IRAAcquisitionUpdate m_AcqUpdate = null;
        /// <summary>
        /// Set in OnLoad with an `as` cast, so it is null if the wizard is of another type.
        /// OnPageShow uses it after writing changes, and OnPageUnshow checks it before use.
        /// </summary>
        private PF755_ProfileWizard m_ProfileWizard;

        /// <summary>
        /// Disposed in Dispose only when it is non-null.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label TitleLabel;
        private SylaTec.ParameterDescUnits UnitsTraveledDescUnits;
        private SylaTec.ParameterTextBox UnitsTraveledTextBox;
        private System.Windows.Forms.GroupBox groupBox1;
        /// <summary>
        /// The number in each stsNN name is the bit it shows: bits 8 to 19 come from 1210, bit 3
        /// from 730, and bits 0, 1, 6, 7, 20, 26 and 27 from 935.
        /// </summary>
        internal System.Windows.Forms.PictureBox sts08Indicator;
        internal System.Windows.Forms.PictureBox sts09Indicator;
        internal System.Windows.Forms.PictureBox sts12Indicator;
        internal System.Windows.Forms.PictureBox sts19Indicator;
        internal System.Windows.Forms.PictureBox sts18Indicator;
        internal System.Windows.Forms.PictureBox sts14Indicator;
        internal System.Windows.Forms.PictureBox sts3Indicator;
        internal System.Windows.Forms.PictureBox sts13Indicator;
        /// <summary>
        /// OnLoad gives each of these labels a tooltip with the parameter, bit number and enum text
        /// of the bit its indicator shows.
        /// </summary>
        protected System.Windows.Forms.Label sts08Label;
        protected System.Windows.Forms.Label sts09Label;
        protected System.Windows.Forms.Label sts12Label;
        protected System.Windows.Forms.Label sts19Label;
        protected System.Windows.Forms.Label sts13Label;
        protected System.Windows.Forms.Label sts3Label;
        protected System.Windows.Forms.Label sts14Label;
        protected System.Windows.Forms.Label sts18Label;
        private System.Windows.Forms.Label DriveStatusLabel;
        private SylaTec.ParameterDescUnits SpeedFeedbackDescUnits;
        private SylaTec.ParameterTextBox SpeedFeedbackTextBox;
        internal System.Windows.Forms.PictureBox sts20Indicator;
        internal System.Windows.Forms.PictureBox sts27Indicator;
        protected System.Windows.Forms.Label sts20Label;
        protected System.Windows.Forms.Label sts27Label;
        /// <summary>
        /// A plain TextBox, not bound to a parameter, so the page writes it itself in OnPageShow
        /// and in the update handler.
        /// </summary>
        private System.Windows.Forms.TextBox ActiveStepTextBox;
        private System.Windows.Forms.Label ActiveStepLabel;
        protected System.Windows.Forms.Label sts16Label;
        protected System.Windows.Forms.Label sts15Label;
        protected System.Windows.Forms.Label sts11Label;
        protected System.Windows.Forms.Label sts10Label;
        internal System.Windows.Forms.PictureBox sts16Indicator;
        internal System.Windows.Forms.PictureBox sts15Indicator;
        internal System.Windows.Forms.PictureBox sts11Indicator;
        internal System.Windows.Forms.PictureBox sts10Indicator;
        protected System.Windows.Forms.Label sts17Label;
        internal System.Windows.Forms.PictureBox sts17Indicator;
        protected System.Windows.Forms.Label sts1Label;
        protected System.Windows.Forms.Label sts0Label;
        internal System.Windows.Forms.PictureBox sts1Indicator;
        internal System.Windows.Forms.PictureBox sts0Indicator;
        protected System.Windows.Forms.Label sts7Label;
        protected System.Windows.Forms.Label sts6Label;
        internal System.Windows.Forms.PictureBox sts7Indicator;
        internal System.Windows.Forms.PictureBox sts6Indicator;
        protected System.Windows.Forms.Label sts26Label;
        internal System.Windows.Forms.PictureBox sts26Indicator;

        /// <summary>
        /// Only builds the controls; the acquisition and tooltips need Wizard and DeviceAccessObj
        /// and are set up in OnLoad.
        /// </summary>
        public PF755_Monitor_Page()
        {
            InitializeComponent();
        }

        protected override void OnLoad(EventArgs e)
        {
            // Runs the base load first, so Wizard is available for the calls below.
            base.OnLoad(e);

            m_ProfileWizard = Wizard as PF755_ProfileWizard;

            // Create an acquisition
            m_AcqUpdate = DeviceAccessObj.GetNewAcquisitionUpdate(this.LostCommEvent);

            // Add parameters
            List<ParameterID> parameterList = new List<ParameterID>();
            // Each is read as a 32-bit integer on the page's port. This leaves room for the
            // highest bit tested in the handler, bit 27 of 935.
            parameterList.Add(new ParameterID(portNumber, 1210, ParameterType.Int32));
            parameterList.Add(new ParameterID(portNumber, 1212, ParameterType.Int32));
            parameterList.Add(new ParameterID(portNumber, 3, ParameterType.Int32));
            parameterList.Add(new ParameterID(portNumber, 935, ParameterType.Int32));
            parameterList.Add(new ParameterID(portNumber, 730, ParameterType.Int32));
            // Registering the list does not start polling; OnPageShow calls StartUpdates.
            m_AcqUpdate.Parameters.AddUpdate(parameterList);

            // Add a delegate to handle the acquired parameters
            m_AcqUpdate.ParametersUpdate += new ZenmeTro.Parameters_ValIDEventHandler(m_AcqUpdate_ParametersUpdate);
            // Three subscribers share one event, so each update batch goes to the page handler and
            // to both cached parameter delegates.
            m_AcqUpdate.ParametersUpdate += Wizard.GetCachedParameter(portNumber, 1212).ParameterUpdateDelegate;
            m_AcqUpdate.ParametersUpdate += Wizard.GetCachedParameter(portNumber, 3).ParameterUpdateDelegate;

            // The tooltip reads "[P1210 - " plus the cached parameter's name and a closing
            // bracket; the same text goes on the label and on the text box.
            Wizard.WizardToolTip.SetToolTip(ActiveStepLabel,
                    "[P" + 1210 + " - " + Wizard.GetCachedParameter(0, 1210).pi.strName + "]");
            Wizard.WizardToolTip.SetToolTip(ActiveStepTextBox,
                    "[P" + 1210 + " - " + Wizard.GetCachedParameter(0, 1210).pi.strName + "]");

            // Bit Parameters
            int iParameter = 1210;
            // iParameter, bitNo and strEnum are reused for every tooltip below; each block changes
            // only the bit and, at its group's start, the parameter.
            int bitNo = 8;
            // Read once from the cached 1210 parameter before the tooltip blocks.
            string strParamName = Wizard.GetCachedParameter(0, iParameter).pi.strName;
            string strEnum = null;
            // strEnum is passed by ref, so this call fills it with the text of bit bitNo of
            // iParameter before the format below uses it.
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            // The resource format gets five arguments in order: parameter, bit, a line break, name
            // and enum text. For this block they are 1210, 8, the line break, the 1210 name and
            // bit 8's text.
            Wizard.WizardToolTip.SetToolTip(sts08Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 9;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts09Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 10;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts10Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 11;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts11Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 12;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts12Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 13;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts13Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 14;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts14Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 15;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts15Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 16;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts16Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 17;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts17Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 18;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts18Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 19;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts19Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            // Bit 3 of 730 goes to sts3Label, matching the single 730 test in the update handler.
            iParameter = 730;
            bitNo = 3;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts3Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            // The 935 bits below (0, 1, 6, 7, 20, 26, 27) match the seven indicators the handler
            // sets for 935.
            iParameter = 935;
            bitNo = 0;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts0Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 1;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts1Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 6;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts6Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 7;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts7Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 20;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts20Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 26;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts26Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));

            bitNo = 27;
            DeviceAccessObj.GetEnumText(portNumber, iParameter, bitNo, ref strEnum);
            Wizard.WizardToolTip.SetToolTip(sts27Label, string.Format(My.Resources.PF755_Monitor_Page2.bitParam, iParameter, bitNo, Environment.NewLine, strParamName, strEnum));
        }

        // Any of the acquired parameters will call this
        private void m_AcqUpdate_ParametersUpdate(object sender, ZenmeTro.Parameters_ValIDEventArgs e)
        {
            // One update can carry several parameters. Only 730, 935 and 1210 are handled here; 1212
            // and 3 reach their text boxes through the cached parameter delegates added in OnLoad.
            for (int i = 0; i < e.ParameterInfo.Count; i++)
            {
                // There is no default case, so 1212, 3 and any other number pass through the loop
                // untouched.
                switch (e.ParameterInfo[i].ParameterID.Number)
                {
                    case 730:
                        // Each test masks a single bit: an InternalValue of 8 (binary 1000) has
                        // bit 3 set, so 8 & 8 is non-zero and sts3 turns green.
                        SetBackColorPicBox(sts3Indicator, (e.ParameterInfo[i].InternalValue & (1 << 3)) != 0);
                        break;
                    case 935:
                        SetBackColorPicBox(sts0Indicator, (e.ParameterInfo[i].InternalValue & (1 << 0)) != 0);
                        SetBackColorPicBox(sts1Indicator, (e.ParameterInfo[i].InternalValue & (1 << 1)) != 0);
                        SetBackColorPicBox(sts6Indicator, (e.ParameterInfo[i].InternalValue & (1 << 6)) != 0);
                        SetBackColorPicBox(sts7Indicator, (e.ParameterInfo[i].InternalValue & (1 << 7)) != 0);
                        // 1 << 20 is 1048576; the highest mask here, 1 << 27, is 134217728 and
                        // still fits in a positive int.
                        SetBackColorPicBox(sts20Indicator, (e.ParameterInfo[i].InternalValue & (1 << 20)) != 0);
                        SetBackColorPicBox(sts26Indicator, (e.ParameterInfo[i].InternalValue & (1 << 26)) != 0);
                        SetBackColorPicBox(sts27Indicator, (e.ParameterInfo[i].InternalValue & (1 << 27)) != 0);
                        break;
                    case 1210:
                        // Keeps the low five bits, so the step shown is 0 to 31. For example,
                        // 0x305 gives 0x305 & 0x1F = 5, and the same value also lights sts08 and
                        // sts09 below, because bits 8 and 9 are set.
                        string stepText = (e.ParameterInfo[i].InternalValue & 0x1F).ToString();
                        // Writing a control from the acquisition's thread is not allowed, so the
                        // text is marshalled to the UI thread.
                        if (ActiveStepTextBox.InvokeRequired)
                        {
                            // Invoke needs a window handle. Before the handle exists, or after it
                            // is gone, the update is skipped instead of thrown.
                            if (IsHandleCreated)
                                Invoke(new MethodInvoker(delegate { ActiveStepTextBox.Text = stepText; }));
                        }
                        else
                        {
                            ActiveStepTextBox.Text = stepText;
                        }
                        // Bits 8 to 19 each drive the indicator with the same number; each call
                        // marshals on its own if it is off the UI thread.
                        SetBackColorPicBox(sts08Indicator, (e.ParameterInfo[i].InternalValue & (1 << 8)) != 0);
                        SetBackColorPicBox(sts09Indicator, (e.ParameterInfo[i].InternalValue & (1 << 9)) != 0);
                        SetBackColorPicBox(sts10Indicator, (e.ParameterInfo[i].InternalValue & (1 << 10)) != 0);
                        SetBackColorPicBox(sts11Indicator, (e.ParameterInfo[i].InternalValue & (1 << 11)) != 0);
                        SetBackColorPicBox(sts12Indicator, (e.ParameterInfo[i].InternalValue & (1 << 12)) != 0);
                        SetBackColorPicBox(sts13Indicator, (e.ParameterInfo[i].InternalValue & (1 << 13)) != 0);
                        SetBackColorPicBox(sts14Indicator, (e.ParameterInfo[i].InternalValue & (1 << 14)) != 0);
                        SetBackColorPicBox(sts15Indicator, (e.ParameterInfo[i].InternalValue & (1 << 15)) != 0);
                        SetBackColorPicBox(sts16Indicator, (e.ParameterInfo[i].InternalValue & (1 << 16)) != 0);
                        SetBackColorPicBox(sts17Indicator, (e.ParameterInfo[i].InternalValue & (1 << 17)) != 0);
                        SetBackColorPicBox(sts18Indicator, (e.ParameterInfo[i].InternalValue & (1 << 18)) != 0);
                        SetBackColorPicBox(sts19Indicator, (e.ParameterInfo[i].InternalValue & (1 << 19)) != 0);
                        break;
                }
            }
        }

        // Handler for setting the Color of the PictureBox
        delegate void SetBackColorPicBox_Del(PictureBox pictureBox, bool bEnabled);
        /// <summary>
        /// Re-enters itself through Invoke. On the UI thread InvokeRequired is false, so the second
        /// pass takes the else branch and paints. Invoke blocks until the paint finishes, so a 935
        /// update makes seven separate round trips.
        /// </summary>
        private void SetBackColorPicBox(PictureBox pictureBox, bool bEnabled)
        {
            if (pictureBox.InvokeRequired)
            {
                // This is a worker thread so delegate the task.
                if (IsHandleCreated)
                {
                    SetBackColorPicBox_Del setBackColorPicBox = new SetBackColorPicBox_Del(SetBackColorPicBox);
                    // Invoke is called on the page rather than the picture box; both belong to the
                    // same UI thread, because the boxes are children of the page.
                    Invoke(setBackColorPicBox, new object[] { pictureBox, bEnabled });
                }
            }
            else
            {
                // This is the UI thread so perform the task.
                if (bEnabled)
                {
                    // Green means the bit is set.
                    pictureBox.BackColor = Color.LimeGreen;
                }
                else
                {
                    // Silver is also the designer's starting colour, so a cleared bit looks the
                    // same as one not yet updated.
                    pictureBox.BackColor = Color.Silver;
                }
            }
        }

        // Comm lost event
        private void LostCommEvent(Object sender, CommLostEventArgs e)
        {
        }

        // Override method
        public override void OnPageShow()
        {
            // Without a wizard the page shows nothing live: it returns before polling starts and
            // before the base class runs.
            if (Wizard == null)
                return;

            // A SpeedUnits value of 0 selects the Hz text and any other value selects the RPM
            // text; only the units label of the speed box changes.
            string SpeedUnits = (int)(Wizard as PF755_ProfileWizard).StepsInformation.SpeedUnits == 0 ? My.Resources.PF755_Step_Page2.P300_Hz : My.Resources.PF755_Step_Page2.P300_RPM;
            SpeedFeedbackDescUnits.Units = SpeedUnits;
            // Check for pending changes prior to going to this page.
            if (false == DeviceAccessObj.ReadOnlyMode)
            {
                // Collects the changes that are still pending up to the page before this one.
                ArrayList pendingChanges = Wizard.GetPendingChangesPriorToPage(Wizard.GetPage(Wizard.Pages.IndexOf(this) - 1), false);
                // The pending changes are references the actual parameter objects, 
                // so don't get caught in a endless loop.
                bool bErrorsExist = (WizardErrorProvider.TotalErrors > 0) ? true : false;
                // The save prompt appears only when there are pending changes and no validation
                // errors; with errors an error box is shown instead and the page still goes on to
                // monitor.
                if (pendingChanges.Count > 0 && !bErrorsExist)
                {
                    // Button3, Cancel, is the default, so pressing Enter sends the user back
                    // without writing anything.
                    DialogResult result = MessageBox.Show(Wizard,
                            My.Resources.PF755_Monitor_Page2.AskToSaveChanges, "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);
                    if (result == DialogResult.Yes)
                    {
                        SylaTec.WriteResult appliedChanges = Wizard.ApplyChanges();
                        // Major write errors turn Yes into Cancel, so the user returns to the
                        // previous page as if they had cancelled.
                        if (appliedChanges.HasMajorErrors)
                        {
                            result = DialogResult.Cancel;
                        }
                        // Runs after every write attempt, even one with major errors, so the
                        // wizard's cached initial values are rebuilt later rather than reused.
                        m_ProfileWizard.InitValueList.Clear();
                        m_ProfileWizard.AreValuesInitialized = false;
                    }
                    // Choosing No falls through to monitoring without writing.
                    if (result == DialogResult.Cancel)
                    {
                        // Return to previous page.
                        Wizard.SetCurrentPage(Wizard.Pages.IndexOf(this) - 1);
                        // Returning here skips StartUpdates and base.OnPageShow, so no polling
                        // runs while the user is sent back.
                        return;
                    }
                }
                else if (bErrorsExist)
                {
                    // An informational stop only; execution continues, and polling still starts
                    // below.
                    MessageBox.Show(Wizard,
                            My.Resources.PF755_Monitor_Page2.ErrorsExist, "", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }

            int iValue = 0;
            // A return of 0 counts as success; on any other result the step box keeps its earlier
            // text.
            if (DeviceAccessObj.GetParameterValue(portNumber, 1210, ref iValue) == 0)
            {
                // Uses the same five-bit mask as the update handler, so the step shows at once
                // instead of after the first poll.
                ActiveStepTextBox.Text = (iValue & 0x1F).ToString();
            }
            // Polling starts only here, with an interval argument of 500 and low priority, once
            // any save dialog has been resolved.
            m_AcqUpdate.Parameters.StartUpdates(500, UpdatePriority.Low);

            base.OnPageShow();
        }

        // Override method
        public override void OnPageUnshow()
        {
            // Checks for null because the page can be hidden before OnLoad has created the
            // acquisition.
            if (m_AcqUpdate != null)
            {
                // Stops polling, so no handler calls touch the controls while the page is hidden.
                m_AcqUpdate.Parameters.StopUpdates();
            }
            // Runs on every exit from the page once loaded, whether or not anything was written.
            if (m_ProfileWizard != null)
                m_ProfileWizard.InitializeValues();
            // The base call runs last, after polling has stopped and values have been
            // reinitialized.
            base.OnPageUnshow();
        }

        protected override void Dispose(bool disposing)
        {
            // Only the managed path releases components; the finalizer path goes straight to the
            // base class.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. Every indicator starts as a 9 by 9 silver square, with a left column at
        /// x 287 and a right column at x 402, and each label sits 15 pixels to the right of its
        /// square. The two parameter text boxes are read-only and bound to port 0, parameters 1212
        /// and 3.
        /// </summary>
        private void InitializeComponent()
        {
            this.TitleLabel = new System.Windows.Forms.Label();
            this.UnitsTraveledDescUnits = new SylaTec.ParameterDescUnits();
            this.UnitsTraveledTextBox = new SylaTec.ParameterTextBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.sts08Indicator = new System.Windows.Forms.PictureBox();
            this.sts09Indicator = new System.Windows.Forms.PictureBox();
            this.sts12Indicator = new System.Windows.Forms.PictureBox();
            this.sts19Indicator = new System.Windows.Forms.PictureBox();
            this.sts18Indicator = new System.Windows.Forms.PictureBox();
            this.sts14Indicator = new System.Windows.Forms.PictureBox();
            this.sts3Indicator = new System.Windows.Forms.PictureBox();
            this.sts13Indicator = new System.Windows.Forms.PictureBox();
            this.sts08Label = new System.Windows.Forms.Label();
            this.sts09Label = new System.Windows.Forms.Label();
            this.sts12Label = new System.Windows.Forms.Label();
            this.sts19Label = new System.Windows.Forms.Label();
            this.sts13Label = new System.Windows.Forms.Label();
            this.sts3Label = new System.Windows.Forms.Label();
            this.sts14Label = new System.Windows.Forms.Label();
            this.sts18Label = new System.Windows.Forms.Label();
            this.DriveStatusLabel = new System.Windows.Forms.Label();
            this.SpeedFeedbackDescUnits = new SylaTec.ParameterDescUnits();
            this.SpeedFeedbackTextBox = new SylaTec.ParameterTextBox();
            this.sts20Indicator = new System.Windows.Forms.PictureBox();
            this.sts27Indicator = new System.Windows.Forms.PictureBox();
            this.sts20Label = new System.Windows.Forms.Label();
            this.sts27Label = new System.Windows.Forms.Label();
            this.ActiveStepTextBox = new System.Windows.Forms.TextBox();
            this.ActiveStepLabel = new System.Windows.Forms.Label();
            this.sts16Label = new System.Windows.Forms.Label();
            this.sts15Label = new System.Windows.Forms.Label();
            this.sts11Label = new System.Windows.Forms.Label();
            this.sts10Label = new System.Windows.Forms.Label();
            this.sts16Indicator = new System.Windows.Forms.PictureBox();
            this.sts15Indicator = new System.Windows.Forms.PictureBox();
            this.sts11Indicator = new System.Windows.Forms.PictureBox();
            this.sts10Indicator = new System.Windows.Forms.PictureBox();
            this.sts17Label = new System.Windows.Forms.Label();
            this.sts17Indicator = new System.Windows.Forms.PictureBox();
            this.sts1Label = new System.Windows.Forms.Label();
            this.sts0Label = new System.Windows.Forms.Label();
            this.sts1Indicator = new System.Windows.Forms.PictureBox();
            this.sts0Indicator = new System.Windows.Forms.PictureBox();
            this.sts7Label = new System.Windows.Forms.Label();
            this.sts6Label = new System.Windows.Forms.Label();
            this.sts7Indicator = new System.Windows.Forms.PictureBox();
            this.sts6Indicator = new System.Windows.Forms.PictureBox();
            this.sts26Label = new System.Windows.Forms.Label();
            this.sts26Indicator = new System.Windows.Forms.PictureBox();
            this.UnitsTraveledDescUnits.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sts08Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts09Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts12Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts19Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts18Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts14Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts3Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts13Indicator)).BeginInit();
            this.SpeedFeedbackDescUnits.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sts20Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts27Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts16Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts15Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts11Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts10Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts17Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts1Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts0Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts7Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts6Indicator)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts26Indicator)).BeginInit();
            this.SuspendLayout();
            // 
            // TitleLabel
            // 
            this.TitleLabel.Dock = System.Windows.Forms.DockStyle.Top;
            this.TitleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TitleLabel.Location = new System.Drawing.Point(0, 0);
            this.TitleLabel.Name = "TitleLabel";
            this.TitleLabel.Size = new System.Drawing.Size(540, 24);
            this.TitleLabel.TabIndex = 0;
            this.TitleLabel.Text = "Monitor";
            // 
            // UnitsTraveledDescUnits
            // 
            this.UnitsTraveledDescUnits.Controls.Add(this.UnitsTraveledTextBox);
            this.UnitsTraveledDescUnits.Description = "Units Traveled:";
            this.UnitsTraveledDescUnits.Location = new System.Drawing.Point(34, 66);
            this.UnitsTraveledDescUnits.Name = "UnitsTraveledDescUnits";
            this.UnitsTraveledDescUnits.Size = new System.Drawing.Size(225, 20);
            this.UnitsTraveledDescUnits.TabIndex = 2;
            // 
            // UnitsTraveledTextBox
            // 
            this.UnitsTraveledTextBox.KeepFocusWhenInvalid = false;
            this.UnitsTraveledTextBox.Location = new System.Drawing.Point(89, 0);
            this.UnitsTraveledTextBox.Name = "UnitsTraveledTextBox";
            this.UnitsTraveledTextBox.OverrideParameterBounds = false;
            this.UnitsTraveledTextBox.ParameterID = new ParameterID(0, 1212, ParameterType.Int32);
            this.UnitsTraveledTextBox.ParameterNumber = 1212;
            this.UnitsTraveledTextBox.PortNumber = 0;
            this.UnitsTraveledTextBox.ReadOnly = true;
            this.UnitsTraveledTextBox.Size = new System.Drawing.Size(100, 20);
            this.UnitsTraveledTextBox.TabIndex = 1;
            this.UnitsTraveledTextBox.UserEngMaxValue = "0";
            this.UnitsTraveledTextBox.UserEngMinValue = "0";
            this.UnitsTraveledTextBox.UserInternalMaxValue = 0;
            this.UnitsTraveledTextBox.UserInternalMinValue = 0;
            // 
            // groupBox1
            // 
            this.groupBox1.Location = new System.Drawing.Point(6, 239);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(513, 8);
            this.groupBox1.TabIndex = 3;
            this.groupBox1.TabStop = false;
            // 
            // sts08Indicator
            // 
            this.sts08Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts08Indicator.Location = new System.Drawing.Point(287, 43);
            this.sts08Indicator.Name = "sts08Indicator";
            this.sts08Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts08Indicator.TabIndex = 4;
            this.sts08Indicator.TabStop = false;
            // 
            // sts09Indicator
            // 
            this.sts09Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts09Indicator.Location = new System.Drawing.Point(287, 69);
            this.sts09Indicator.Name = "sts09Indicator";
            this.sts09Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts09Indicator.TabIndex = 5;
            this.sts09Indicator.TabStop = false;
            // 
            // sts12Indicator
            // 
            this.sts12Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts12Indicator.Location = new System.Drawing.Point(287, 146);
            this.sts12Indicator.Name = "sts12Indicator";
            this.sts12Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts12Indicator.TabIndex = 6;
            this.sts12Indicator.TabStop = false;
            // 
            // sts19Indicator
            // 
            this.sts19Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts19Indicator.Location = new System.Drawing.Point(402, 172);
            this.sts19Indicator.Name = "sts19Indicator";
            this.sts19Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts19Indicator.TabIndex = 7;
            this.sts19Indicator.TabStop = false;
            // 
            // sts18Indicator
            // 
            this.sts18Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts18Indicator.Location = new System.Drawing.Point(402, 146);
            this.sts18Indicator.Name = "sts18Indicator";
            this.sts18Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts18Indicator.TabIndex = 11;
            this.sts18Indicator.TabStop = false;
            // 
            // sts14Indicator
            // 
            this.sts14Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts14Indicator.Location = new System.Drawing.Point(402, 43);
            this.sts14Indicator.Name = "sts14Indicator";
            this.sts14Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts14Indicator.TabIndex = 10;
            this.sts14Indicator.TabStop = false;
            // 
            // sts3Indicator
            // 
            this.sts3Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts3Indicator.Location = new System.Drawing.Point(287, 197);
            this.sts3Indicator.Name = "sts3Indicator";
            this.sts3Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts3Indicator.TabIndex = 9;
            this.sts3Indicator.TabStop = false;
            // 
            // sts13Indicator
            // 
            this.sts13Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts13Indicator.Location = new System.Drawing.Point(287, 172);
            this.sts13Indicator.Name = "sts13Indicator";
            this.sts13Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts13Indicator.TabIndex = 8;
            this.sts13Indicator.TabStop = false;
            // 
            // sts08Label
            // 
            this.sts08Label.Location = new System.Drawing.Point(302, 40);
            this.sts08Label.Name = "sts08Label";
            this.sts08Label.Size = new System.Drawing.Size(80, 16);
            this.sts08Label.TabIndex = 12;
            this.sts08Label.Text = "Enabled";
            // 
            // sts09Label
            // 
            this.sts09Label.Location = new System.Drawing.Point(302, 66);
            this.sts09Label.Name = "sts09Label";
            this.sts09Label.Size = new System.Drawing.Size(80, 16);
            this.sts09Label.TabIndex = 13;
            this.sts09Label.Text = "Running";
            // 
            // sts12Label
            // 
            this.sts12Label.Location = new System.Drawing.Point(302, 146);
            this.sts12Label.Name = "sts12Label";
            this.sts12Label.Size = new System.Drawing.Size(80, 16);
            this.sts12Label.TabIndex = 14;
            this.sts12Label.Text = "Holding";
            // 
            // sts19Label
            // 
            this.sts19Label.Location = new System.Drawing.Point(417, 172);
            this.sts19Label.Name = "sts19Label";
            this.sts19Label.Size = new System.Drawing.Size(80, 16);
            this.sts19Label.TabIndex = 15;
            this.sts19Label.Text = "Home Not Set";
            // 
            // sts13Label
            // 
            this.sts13Label.Location = new System.Drawing.Point(302, 169);
            this.sts13Label.Name = "sts13Label";
            this.sts13Label.Size = new System.Drawing.Size(80, 16);
            this.sts13Label.TabIndex = 16;
            this.sts13Label.Text = "In Position";
            // 
            // sts3Label
            // 
            this.sts3Label.Location = new System.Drawing.Point(302, 194);
            this.sts3Label.Name = "sts3Label";
            this.sts3Label.Size = new System.Drawing.Size(80, 16);
            this.sts3Label.TabIndex = 17;
            this.sts3Label.Text = "At Home";
            // 
            // sts14Label
            // 
            this.sts14Label.Location = new System.Drawing.Point(417, 43);
            this.sts14Label.Name = "sts14Label";
            this.sts14Label.Size = new System.Drawing.Size(80, 16);
            this.sts14Label.TabIndex = 18;
            this.sts14Label.Text = "Complete";
            // 
            // sts18Label
            // 
            this.sts18Label.Location = new System.Drawing.Point(417, 146);
            this.sts18Label.Name = "sts18Label";
            this.sts18Label.Size = new System.Drawing.Size(102, 16);
            this.sts18Label.TabIndex = 19;
            this.sts18Label.Text = "Velocity Override";
            // 
            // DriveStatusLabel
            // 
            this.DriveStatusLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F);
            this.DriveStatusLabel.Location = new System.Drawing.Point(3, 256);
            this.DriveStatusLabel.Name = "DriveStatusLabel";
            this.DriveStatusLabel.Size = new System.Drawing.Size(126, 23);
            this.DriveStatusLabel.TabIndex = 20;
            this.DriveStatusLabel.Text = "Drive Status";
            this.DriveStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // SpeedFeedbackDescUnits
            // 
            this.SpeedFeedbackDescUnits.Controls.Add(this.SpeedFeedbackTextBox);
            this.SpeedFeedbackDescUnits.Description = "Speed Feedback:";
            this.SpeedFeedbackDescUnits.Location = new System.Drawing.Point(21, 293);
            this.SpeedFeedbackDescUnits.Name = "SpeedFeedbackDescUnits";
            this.SpeedFeedbackDescUnits.Size = new System.Drawing.Size(238, 20);
            this.SpeedFeedbackDescUnits.TabIndex = 21;
            this.SpeedFeedbackDescUnits.Units = "Hz";
            // 
            // SpeedFeedbackTextBox
            // 
            this.SpeedFeedbackTextBox.KeepFocusWhenInvalid = false;
            this.SpeedFeedbackTextBox.Location = new System.Drawing.Point(97, 0);
            this.SpeedFeedbackTextBox.Name = "SpeedFeedbackTextBox";
            this.SpeedFeedbackTextBox.OverrideParameterBounds = false;
            this.SpeedFeedbackTextBox.ParameterID = new ParameterID(0, 3, ParameterType.Int32);
            this.SpeedFeedbackTextBox.ParameterNumber = 3;
            this.SpeedFeedbackTextBox.PortNumber = 0;
            this.SpeedFeedbackTextBox.ReadOnly = true;
            this.SpeedFeedbackTextBox.Size = new System.Drawing.Size(100, 20);
            this.SpeedFeedbackTextBox.TabIndex = 1;
            this.SpeedFeedbackTextBox.UserEngMaxValue = "0";
            this.SpeedFeedbackTextBox.UserEngMinValue = "0";
            this.SpeedFeedbackTextBox.UserInternalMaxValue = 0;
            this.SpeedFeedbackTextBox.UserInternalMinValue = 0;
            // 
            // sts20Indicator
            // 
            this.sts20Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts20Indicator.Location = new System.Drawing.Point(402, 293);
            this.sts20Indicator.Name = "sts20Indicator";
            this.sts20Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts20Indicator.TabIndex = 22;
            this.sts20Indicator.TabStop = false;
            // 
            // sts27Indicator
            // 
            this.sts27Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts27Indicator.Location = new System.Drawing.Point(402, 342);
            this.sts27Indicator.Name = "sts27Indicator";
            this.sts27Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts27Indicator.TabIndex = 23;
            this.sts27Indicator.TabStop = false;
            // 
            // sts20Label
            // 
            this.sts20Label.Location = new System.Drawing.Point(417, 293);
            this.sts20Label.Name = "sts20Label";
            this.sts20Label.Size = new System.Drawing.Size(80, 16);
            this.sts20Label.TabIndex = 26;
            this.sts20Label.Text = "DB Active";
            // 
            // sts27Label
            // 
            this.sts27Label.Location = new System.Drawing.Point(417, 342);
            this.sts27Label.Name = "sts27Label";
            this.sts27Label.Size = new System.Drawing.Size(80, 16);
            this.sts27Label.TabIndex = 27;
            this.sts27Label.Text = "Current Limit";
            // 
            // ActiveStepTextBox
            // 
            this.ActiveStepTextBox.Location = new System.Drawing.Point(123, 32);
            this.ActiveStepTextBox.Name = "ActiveStepTextBox";
            this.ActiveStepTextBox.ReadOnly = true;
            this.ActiveStepTextBox.Size = new System.Drawing.Size(100, 20);
            this.ActiveStepTextBox.TabIndex = 1;
            // 
            // ActiveStepLabel
            // 
            this.ActiveStepLabel.AutoSize = true;
            this.ActiveStepLabel.Location = new System.Drawing.Point(52, 35);
            this.ActiveStepLabel.Name = "ActiveStepLabel";
            this.ActiveStepLabel.Size = new System.Drawing.Size(65, 13);
            this.ActiveStepLabel.TabIndex = 30;
            this.ActiveStepLabel.Text = "Active Step:";
            // 
            // sts16Label
            // 
            this.sts16Label.Location = new System.Drawing.Point(417, 92);
            this.sts16Label.Name = "sts16Label";
            this.sts16Label.Size = new System.Drawing.Size(80, 16);
            this.sts16Label.TabIndex = 44;
            this.sts16Label.Text = "Resume";
            // 
            // sts15Label
            // 
            this.sts15Label.Location = new System.Drawing.Point(417, 66);
            this.sts15Label.Name = "sts15Label";
            this.sts15Label.Size = new System.Drawing.Size(80, 16);
            this.sts15Label.TabIndex = 43;
            this.sts15Label.Text = "Stopped";
            // 
            // sts11Label
            // 
            this.sts11Label.Location = new System.Drawing.Point(302, 118);
            this.sts11Label.Name = "sts11Label";
            this.sts11Label.Size = new System.Drawing.Size(80, 16);
            this.sts11Label.TabIndex = 40;
            this.sts11Label.Text = "Dwell";
            // 
            // sts10Label
            // 
            this.sts10Label.Location = new System.Drawing.Point(302, 92);
            this.sts10Label.Name = "sts10Label";
            this.sts10Label.Size = new System.Drawing.Size(80, 16);
            this.sts10Label.TabIndex = 39;
            this.sts10Label.Text = "Position Mode";
            // 
            // sts16Indicator
            // 
            this.sts16Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts16Indicator.Location = new System.Drawing.Point(402, 95);
            this.sts16Indicator.Name = "sts16Indicator";
            this.sts16Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts16Indicator.TabIndex = 36;
            this.sts16Indicator.TabStop = false;
            // 
            // sts15Indicator
            // 
            this.sts15Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts15Indicator.Location = new System.Drawing.Point(402, 69);
            this.sts15Indicator.Name = "sts15Indicator";
            this.sts15Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts15Indicator.TabIndex = 35;
            this.sts15Indicator.TabStop = false;
            // 
            // sts11Indicator
            // 
            this.sts11Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts11Indicator.Location = new System.Drawing.Point(287, 121);
            this.sts11Indicator.Name = "sts11Indicator";
            this.sts11Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts11Indicator.TabIndex = 32;
            this.sts11Indicator.TabStop = false;
            // 
            // sts10Indicator
            // 
            this.sts10Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts10Indicator.Location = new System.Drawing.Point(287, 95);
            this.sts10Indicator.Name = "sts10Indicator";
            this.sts10Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts10Indicator.TabIndex = 31;
            this.sts10Indicator.TabStop = false;
            // 
            // sts17Label
            // 
            this.sts17Label.Location = new System.Drawing.Point(417, 121);
            this.sts17Label.Name = "sts17Label";
            this.sts17Label.Size = new System.Drawing.Size(80, 16);
            this.sts17Label.TabIndex = 46;
            this.sts17Label.Text = "Restart Step";
            // 
            // sts17Indicator
            // 
            this.sts17Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts17Indicator.Location = new System.Drawing.Point(402, 121);
            this.sts17Indicator.Name = "sts17Indicator";
            this.sts17Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts17Indicator.TabIndex = 45;
            this.sts17Indicator.TabStop = false;
            // 
            // sts1Label
            // 
            this.sts1Label.Location = new System.Drawing.Point(302, 318);
            this.sts1Label.Name = "sts1Label";
            this.sts1Label.Size = new System.Drawing.Size(80, 16);
            this.sts1Label.TabIndex = 50;
            this.sts1Label.Text = "Active";
            // 
            // sts0Label
            // 
            this.sts0Label.Location = new System.Drawing.Point(302, 293);
            this.sts0Label.Name = "sts0Label";
            this.sts0Label.Size = new System.Drawing.Size(80, 16);
            this.sts0Label.TabIndex = 49;
            this.sts0Label.Text = "Ready";
            // 
            // sts1Indicator
            // 
            this.sts1Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts1Indicator.Location = new System.Drawing.Point(287, 318);
            this.sts1Indicator.Name = "sts1Indicator";
            this.sts1Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts1Indicator.TabIndex = 48;
            this.sts1Indicator.TabStop = false;
            // 
            // sts0Indicator
            // 
            this.sts0Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts0Indicator.Location = new System.Drawing.Point(287, 293);
            this.sts0Indicator.Name = "sts0Indicator";
            this.sts0Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts0Indicator.TabIndex = 47;
            this.sts0Indicator.TabStop = false;
            // 
            // sts7Label
            // 
            this.sts7Label.Location = new System.Drawing.Point(302, 367);
            this.sts7Label.Name = "sts7Label";
            this.sts7Label.Size = new System.Drawing.Size(80, 16);
            this.sts7Label.TabIndex = 54;
            this.sts7Label.Text = "Faulted";
            // 
            // sts6Label
            // 
            this.sts6Label.Location = new System.Drawing.Point(302, 342);
            this.sts6Label.Name = "sts6Label";
            this.sts6Label.Size = new System.Drawing.Size(80, 16);
            this.sts6Label.TabIndex = 53;
            this.sts6Label.Text = "Alarm";
            // 
            // sts7Indicator
            // 
            this.sts7Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts7Indicator.Location = new System.Drawing.Point(287, 367);
            this.sts7Indicator.Name = "sts7Indicator";
            this.sts7Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts7Indicator.TabIndex = 52;
            this.sts7Indicator.TabStop = false;
            // 
            // sts6Indicator
            // 
            this.sts6Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts6Indicator.Location = new System.Drawing.Point(287, 342);
            this.sts6Indicator.Name = "sts6Indicator";
            this.sts6Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts6Indicator.TabIndex = 51;
            this.sts6Indicator.TabStop = false;
            // 
            // sts26Label
            // 
            this.sts26Label.Location = new System.Drawing.Point(417, 318);
            this.sts26Label.Name = "sts26Label";
            this.sts26Label.Size = new System.Drawing.Size(80, 16);
            this.sts26Label.TabIndex = 56;
            this.sts26Label.Text = "At Limit";
            // 
            // sts26Indicator
            // 
            this.sts26Indicator.BackColor = System.Drawing.Color.Silver;
            this.sts26Indicator.Location = new System.Drawing.Point(402, 318);
            this.sts26Indicator.Name = "sts26Indicator";
            this.sts26Indicator.Size = new System.Drawing.Size(9, 9);
            this.sts26Indicator.TabIndex = 55;
            this.sts26Indicator.TabStop = false;
            // 
            // PF755_Monitor_Page
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.sts26Label);
            this.Controls.Add(this.sts26Indicator);
            this.Controls.Add(this.sts7Label);
            this.Controls.Add(this.sts6Label);
            this.Controls.Add(this.sts7Indicator);
            this.Controls.Add(this.sts6Indicator);
            this.Controls.Add(this.sts1Label);
            this.Controls.Add(this.sts0Label);
            this.Controls.Add(this.sts1Indicator);
            this.Controls.Add(this.sts0Indicator);
            this.Controls.Add(this.sts17Label);
            this.Controls.Add(this.sts17Indicator);
            this.Controls.Add(this.sts16Label);
            this.Controls.Add(this.sts15Label);
            this.Controls.Add(this.sts11Label);
            this.Controls.Add(this.sts10Label);
            this.Controls.Add(this.sts16Indicator);
            this.Controls.Add(this.sts15Indicator);
            this.Controls.Add(this.sts11Indicator);
            this.Controls.Add(this.sts10Indicator);
            this.Controls.Add(this.ActiveStepLabel);
            this.Controls.Add(this.ActiveStepTextBox);
            this.Controls.Add(this.sts27Label);
            this.Controls.Add(this.sts20Label);
            this.Controls.Add(this.sts27Indicator);
            this.Controls.Add(this.sts20Indicator);
            this.Controls.Add(this.SpeedFeedbackDescUnits);
            this.Controls.Add(this.DriveStatusLabel);
            this.Controls.Add(this.sts18Label);
            this.Controls.Add(this.sts14Label);
            this.Controls.Add(this.sts3Label);
            this.Controls.Add(this.sts13Label);
            this.Controls.Add(this.sts19Label);
            this.Controls.Add(this.sts12Label);
            this.Controls.Add(this.sts09Label);
            this.Controls.Add(this.sts08Label);
            this.Controls.Add(this.sts18Indicator);
            this.Controls.Add(this.sts14Indicator);
            this.Controls.Add(this.sts3Indicator);
            this.Controls.Add(this.sts13Indicator);
            this.Controls.Add(this.sts19Indicator);
            this.Controls.Add(this.sts12Indicator);
            this.Controls.Add(this.sts09Indicator);
            this.Controls.Add(this.sts08Indicator);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.UnitsTraveledDescUnits);
            this.Controls.Add(this.TitleLabel);
            this.Name = "PF755_Monitor_Page";
            this.Size = new System.Drawing.Size(540, 500);
            this.TreeItemText = "Monitor";
            this.UnitsTraveledDescUnits.ResumeLayout(false);
            this.UnitsTraveledDescUnits.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sts08Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts09Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts12Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts19Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts18Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts14Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts3Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts13Indicator)).EndInit();
            this.SpeedFeedbackDescUnits.ResumeLayout(false);
            this.SpeedFeedbackDescUnits.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sts20Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts27Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts16Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts15Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts11Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts10Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts17Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts1Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts0Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts7Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts6Indicator)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sts26Indicator)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
