/*
 * Runs the drive's speed regulator self-tune from a wizard page and shows the tuned results. A
 * button click stops the drive, opens a cancel dialog and moves CurrentStepInTuning to its first
 * step; a background thread then walks the TuningSteps, waking on each drive status message or
 * every 2 s. The UI thread and the worker share the step, the result, the keep-running flag and
 * the ManualResetEvent m_WaitForUpdate. The drive is started, stopped and faults are cleared by
 * pulsing DriveLogicCommand. Page show, page hide, wizard cancel and pending-write changes
 * re-check whether tuning may run and start or stop the drive control and the thread.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using System.Threading;

using ZenmeTro;
using SylaTec;

namespace PFDCStartupWizard.PFDC_SpeedRegTune_Page
{
    public partial class PFDC_SpeedRegTune_Page : PFDC_WizardPage
    {
        // Constants ----------------------------
        const int TuningParam = 1027;


        // Variables ----------------------------
        bool m_bAbleToTune = false;
        /// <summary>
        /// Set on the first confirmed tune and never cleared here; once true, GetAppliedChanges
        /// adds this page's result strings.
        /// </summary>
        bool m_bTuningStarted = false;
        /// <summary>
        /// The worker thread's state machine: NoTuning (0) means idle, steps 1 to 5 run in order,
        /// and AfterLastStep works out to 6.
        /// </summary>
        protected enum TuningSteps
        {
            /// <summary>
            /// FirstStep and _1_StopDrive are both 1, so the worker's "case FirstStep" is the
            /// stop-drive step.
            /// </summary>
            NoTuning = 0, FirstStep = NoTuning + 1, AfterLastStep = _5_UpdateAllInfo + 1,

            _1_StopDrive = FirstStep,
            _2_SetTuneParams_StartDrive,
            _3_WaitForTuneParamReset,
            _4_EnsureDriveIsStopped,
            _5_UpdateAllInfo
        };
        /// <summary>
        /// The outcome shown in step 5; it is set to TuningSuccess at start and replaced by a
        /// cancel, fault or control error on the way.
        /// </summary>
        protected enum TuningResults { TuningSuccess = 0, UserCancel, DriveFault, ControlError };
        /// <summary>
        /// Bit values written to driveControl.DriveLogicCommand; they are OR-ed together, so
        /// Start|Forward is 0x0012 and Stop|ClearFault is 0x0009.
        /// </summary>
        protected enum LogicCommands
        {
            ClearCommand = 0x0000, Stop = 0x0001, Start = 0x0002, Jog = 0x0004,
            ClearFault = 0x0008, Forward = 0x0010, Reverse = 0x0020
        };
        /// <summary>
        /// Bits read from driveControl.DriveLogicStatus; the worker only tests Active (0x0002) and
        /// Faulted (0x0080).
        /// </summary>
        [FlagsAttribute]
        protected enum StatusResults
        {
            Ready = 0x0001, Active = 0x0002, CommandedDir = 0x0004, ActualDir = 0x0008,
            Accelerating = 0x0010, Decelerating = 0x0020, Alarm = 0x0040, Faulted = 0x0080, AtSpeed = 0x0100
        };

        /// <summary>
        /// Written by the UI thread (button, error handler) and by the worker; NoTuning means no
        /// tune is in progress.
        /// </summary>
        protected TuningSteps CurrentStepInTuning;
        protected TuningResults TuneResult;
        /// <summary>
        /// Strings handed out by GetAppliedChanges. Negative keys come from AppliedChangesEnum, and
        /// positive keys are parameter number times 10 plus an index, so the two never collide.
        /// </summary>
        Dictionary<int, string> AppliedChangesDict = new Dictionary<int, string>();

        /// <summary>
        /// Reserved negative dictionary keys; only TuneResult (-1) is written by this page.
        /// </summary>
        protected enum AppliedChangesEnum
        {
            PagesWroteValues = -2, TuneResult = -1
        };

        /// <summary>
        /// Signature used with Control.Invoke to run small blocks on the UI thread from the worker.
        /// </summary>
        delegate void noArgDel();

        /// <summary>
        /// Guards driveControl_ReceivedErrorMessage against re-entry while its message box is open.
        /// </summary>
        bool m_bShowingError = false; 
        /// <summary>
        /// Loop condition for the worker; cleared together with setting m_WaitForUpdate so the
        /// thread notices at once instead of after its 2 s timeout.
        /// </summary>
        protected bool m_bKeepThreadRunning = true;
        protected Thread m_Thread = null;
        /// <summary>
        /// Set by each status message (and by the exit paths) to wake the worker; the worker resets
        /// it at the end of every pass.
        /// </summary>
        protected ManualResetEvent m_WaitForUpdate = new ManualResetEvent(false);
        /// <summary>
        /// Count of consecutive 2 s waits with no status message during a tune; the second one in a
        /// row ends the tune as a control error.
        /// </summary>
        int m_nWaitsFailed = 0;
        /// <summary>
        /// Step applied to the progress bar on each pass: +1 while filling, -1 after it has reached
        /// Maximum.
        /// </summary>
        int ProgressMove = 1;


        // Constructor ----------------------------
        public PFDC_SpeedRegTune_Page()
        {
            // Builds the designer controls; the tune dialog is built later in OnLoad, and not in
            // design mode.
            InitializeComponent();
        }

        #region Initialize and Kill the Tuning Dialog
        // Dialog
        protected CancelWaitDialog StopTuneDlg = null;
        /// <summary>
        /// These dialog controls are filled through SetupStopTuneDlg's out parameters and then
        /// updated from the worker with EditControlMember.
        /// </summary>
        protected ProgressBar ProgressMarquee;
        protected Label TuningStepLabel;
        protected TextBox StatusTextBox, SpeedTextBox;


        /// <summary>
        /// Creates the cancel dialog once per load, with its title, cancel texts, info label,
        /// progress bar, step label and read-only status and speed boxes.
        /// </summary>
        protected void SetupStopTuneDlg()
        {
            StopTuneDlg = new CancelWaitDialog(My.Resources.PFDC_SpeedRegTune_Page2.TuningText, 
                                               My.Resources.PFDC_SpeedRegTune_Page2.Cancel, 
                                               My.Resources.PFDC_SpeedRegTune_Page2.CancelEtc, false);
            Label tempLabel;
            StopTuneDlg.AddLabel(My.Resources.PFDC_SpeedRegTune_Page2.TuningInfo, out tempLabel);

            // The progress bar gets its width below, sized to the widest step message.
            StopTuneDlg.AddControl(out this.ProgressMarquee);
            StopTuneDlg.AddLabel(My.Resources.PFDC_SpeedRegTune_Page2.Progress_StopDrive, out this.TuningStepLabel);
            StopTuneDlg.AddLabel_Control<TextBox>(My.Resources.PFDC_SpeedRegTune_Page2.Status, out tempLabel, out this.StatusTextBox);
            StopTuneDlg.AddLabel_Control<TextBox>(My.Resources.PFDC_SpeedRegTune_Page2.Speed, out tempLabel, out this.SpeedTextBox);

            this.StatusTextBox.ReadOnly = true;
            this.SpeedTextBox.ReadOnly = true;
            // Needed so that setting RightToLeft on the bar mirrors its fill; the worker uses this
            // to make the bar bounce back and forth.
            this.ProgressMarquee.RightToLeftLayout = true;

            // Width calculations
            int width = 0;
            // Measures every step text the step label can show, in the page font, and keeps the
            // widest, so the bar is as wide as the longest message plus 5 pixels.
            width = Math.Max(width, TextRenderer.MeasureText(My.Resources.PFDC_SpeedRegTune_Page2.Progress_StopDrive, this.Font).Width);
            width = Math.Max(width, TextRenderer.MeasureText(My.Resources.PFDC_SpeedRegTune_Page2.Progress_StartDrive, this.Font).Width);
            width = Math.Max(width, TextRenderer.MeasureText(My.Resources.PFDC_SpeedRegTune_Page2.Progress_WaitForTune, this.Font).Width);
            width = Math.Max(width, TextRenderer.MeasureText(My.Resources.PFDC_SpeedRegTune_Page2.Progress_Stop2_Success, this.Font).Width);
            width = Math.Max(width, TextRenderer.MeasureText(My.Resources.PFDC_SpeedRegTune_Page2.Progress_Stop2_Fault, this.Font).Width);
            width = Math.Max(width, TextRenderer.MeasureText(My.Resources.PFDC_SpeedRegTune_Page2.Progress_UpdateInfo, this.Font).Width);
            width = Math.Max(width, TextRenderer.MeasureText(My.Resources.PFDC_SpeedRegTune_Page2.TuningInfo, this.Font).Width);
            // For example, if the widest text measures 240 pixels, the bar is 245 pixels wide.
            width += 5; // for the border, etc
            this.ProgressMarquee.Width = width;
        }

        /// <summary>
        /// Runs once when the page loads: builds the tune dialog, sets texts and tooltips and
        /// subscribes to wizard events.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // In the designer there is no wizard or drive, so everything below is skipped.
            if (DesignMode)
                return;
            SetupStopTuneDlg();

            // The free rotation text is loaded as RTF from resources.
            this.FreeRotationText.Rtf = My.Resources.PFDC_SpeedRegTune_Page2.FreeRotationText; 

            string ipName = Wizard.GetCachedParameter(portNumber, 1013).pi.strName;
            string impPage = Wizard.GetPage("PFDC_MotorData_Page").TreeItemText;

            this.SelfTuneButton.Text = My.Resources.PFDC_SpeedRegTune_Page2.Go;

            // Lets the page stop its worker when the wizard reports an upload across all pages.
            Wizard.WizardPageWasUpdated += new WizardPageEventHandler(Wizard_WizardPageWasUpdated);


            // Each tooltip names the parameter behind a label, in the form "[P1029 - name]", using
            // the cached parameter's name.
            int param = SelfTuneDirComboBox.ParameterNumber;
            Wizard.WizardToolTip.SetToolTip(SelfTuneDirLabel, "[P" + param.ToString() + " - " +
                                      Wizard.GetCachedParameter(0, param).pi.strName + "]");

            param = SelfTuneCurrentTextBox.ParameterNumber;
            Wizard.WizardToolTip.SetToolTip(SelfTuneCurrentLabel, "[P" + param.ToString() + " - " +
                                      Wizard.GetCachedParameter(0, param).pi.strName + "]");

            param = InertiaTextBox.ParameterNumber;
            Wizard.WizardToolTip.SetToolTip(InertiaLabel, "[P" + param.ToString() + " - " +
                                      Wizard.GetCachedParameter(0, param).pi.strName + "]");

            param = FrictionTextBox.ParameterNumber;
            Wizard.WizardToolTip.SetToolTip(FrictionLabel, "[P" + param.ToString() + " - " +
                                      Wizard.GetCachedParameter(0, param).pi.strName + "]");

            param = KpSpeedTextBox.ParameterNumber;
            Wizard.WizardToolTip.SetToolTip(KpSpeelLabel, "[P" + param.ToString() + " - " +
                                      Wizard.GetCachedParameter(0, param).pi.strName + "]");

            param = KiSpeedTextBox.ParameterNumber;
            Wizard.WizardToolTip.SetToolTip(KiSpeedLabel, "[P" + param.ToString() + " - " +
                                      Wizard.GetCachedParameter(0, param).pi.strName + "]");

            // Lets the page re-check its tune conditions when pending cached writes change.
            Wizard.CPWritesPendingChanged += new EventHandler(Wizard_CPWritesPendingChanged);
        }


        /// <summary>
        /// Re-evaluates only while the page is shown and no tune is running, so a tune in progress
        /// is not disturbed.
        /// </summary>
        void Wizard_CPWritesPendingChanged(object sender, EventArgs e)
        {
            if (Visible)
            {
                // A running tune keeps its current step; a restart here would re-enable the drive
                // control and restart the thread.
                if (CurrentStepInTuning == TuningSteps.NoTuning)
                {
                    UpdateAbleToRun();
                    StartPrepForTune();
                }
            }
        }
        #endregion

        /// <summary>
        /// Decides whether the Go button may be used and shows the reason if not. The checks in
        /// order are: drive online, not read-only, no pending writes other than this page's two,
        /// and no start inhibits.
        /// </summary>
        private void UpdateAbleToRun()
        {
            bool bDriveOnline = false;
            // A negative return means the online query itself failed, and the error text is thrown
            // to the caller.
            int retcode = DeviceAccessObj.IsDeviceOnline(out bDriveOnline);
            if (retcode < 0)
                throw new Exception(DeviceAccessObj.LastError);
            m_bAbleToTune = bDriveOnline;
            m_bAbleToTune = m_bAbleToTune && !DeviceAccessObj.ReadOnlyMode;

            if (Wizard.CachedParameterWritesPending)
            {
                // if the changed parameters are only the 2 that this page writes, it's ok. Anything else needs to be handled first though.
                foreach (ParameterID wp in Wizard.PendingCachedParameterWrites.Keys)
                {
                    // Pending writes are checked by ParameterID; only the direction and current
                    // parameters of this page's own controls may be pending.
                    if (wp != SelfTuneDirComboBox.ParameterID && wp != SelfTuneCurrentTextBox.ParameterID)
                    {
                        m_bAbleToTune = false;
                        break;
                    }
                }
            }

            // Set when parameter 1403 reads nonzero; it both blocks the tune and selects the
            // start-inhibits tab.
            bool bShowConfigTuneTab = false;
            int data = 0;
            if (m_bAbleToTune)
            {
                // enable/disable controls on page so can only tune when appropriate -- some things can't be checked on the page
                // check some bit fields too
                data = Wizard.RefreshAndGetCachedParameter(portNumber, 1403).InternalValue;
                // [1403] - Start Inhibits

                if (data != 0)
                    bShowConfigTuneTab = true;
            }


            // The start inhibits are read only when the other checks have passed, so an offline
            // drive is never queried for them.
            m_bAbleToTune = m_bAbleToTune && !bShowConfigTuneTab;

            // The info label and the result check panel are never shown together.
            infoLabel.Visible = !m_bAbleToTune;
            checkPanel.Visible = m_bAbleToTune;

            SelfTuneButton.Enabled = m_bAbleToTune;
            // Tab 1 lists start inhibits and tab 0 shows the tuned values; the headers are hidden
            // in OnPageShow, so this index is the only way the tab changes.
            ResultsTabControl.SelectedIndex = (bShowConfigTuneTab) ? 1 : 0;
            if (!m_bAbleToTune)
            {
                // Messages are chosen in order and only the first matching reason is shown; each
                // one returns early.
                infoLabel.BringToFront();
                // bDriveOnline stays false if the query returned nothing useful.
                if (!bDriveOnline)
                {
                    infoLabel.Text = My.Resources.PFDC_SpeedRegTune_Page2.DriveOffline; 
                    return;
                }

                if (DeviceAccessObj.ReadOnlyMode)
                {
                    infoLabel.Text = My.Resources.PFDC_SpeedRegTune_Page2.ReadOnlyMode; 
                    return;
                }

                if (Wizard.CachedParameterWritesPending)
                {
                    infoLabel.Text = My.Resources.PFDC_SpeedRegTune_Page2.ApplyChangesNeeded; 
                    return;
                }

                infoLabel.Text = My.Resources.PFDC_SpeedRegTune_Page2.StartInhibits; 
                // Update this info, so user can see why unable to start the tuning process
                this.StartInhibitsListView.LoadItems();

                // Only want to show the information that caused the tuning issue
                for (int nCnt = this.StartInhibitsListView.Items.Count - 1; nCnt >= 0; --nCnt)
                {
                    // Walks backwards so that RemoveAt does not shift items that have not been
                    // visited yet; only checked items stay in the list.
                    if (!this.StartInhibitsListView.Items[nCnt].Checked)
                        this.StartInhibitsListView.Items.RemoveAt(nCnt);
                }
                return;
            }
        }

        /// <summary>
        /// Another page or the wizard reports changes; only an upload across all pages for this
        /// page ends the worker.
        /// </summary>
        void Wizard_WizardPageWasUpdated(object sender, WizardPageEventArgs e)
        {
            if (e.Page == this)
            {
                // The flag and the event are set before StopThread so the worker leaves its wait
                // and its loop before the 1 s join runs out.
                if (e.Change == PageChange.UPLOADED_ACROSS_ALL)
                {
                    // tell the thread to quit
                    m_bKeepThreadRunning = false;
                    m_WaitForUpdate.Set();
                    StopThread();
                }
            }
        }

        /// <summary>
        /// Adds this page's results to the base list once a tune has been started.
        /// </summary>
        public override System.Collections.ArrayList GetAppliedChanges()
        {
            System.Collections.ArrayList alist = base.GetAppliedChanges();

            // The strings come from the dictionary, which step 5 fills from the wizard's
            // per-parameter changes, rather than from comparing notes.
            if (m_bTuningStarted)
            {
                // need to do this or the computer goes catatonic checking the notes for differnces
                foreach (string str in AppliedChangesDict.Values)
                {
                    alist.Add(str);
                }
                // If nothing beyond the tune result string was recorded, a "no changes made" line
                // is added; for example, a canceled tune with no parameter strings gives one
                // result line plus that line.
                if (AppliedChangesDict.Count == 0 || (AppliedChangesDict.Count == 1 && AppliedChangesDict.ContainsKey((int)AppliedChangesEnum.TuneResult)))
                    alist.Add(My.Resources.PFDC_SpeedRegTune_Page2.NoChangesMade);
            }
            return alist;
        }

        /// <summary>
        /// On wizard cancel the worker is woken and told to stop, the drive is commanded to stop
        /// and the thread is joined.
        /// </summary>
        public override void OnWizardCancel()
        {
            base.OnWizardCancel();
            // tell the thread to quit
            m_bKeepThreadRunning = false;
            m_WaitForUpdate.Set();
            DisableDriveControl();
            StopThread();        
        }

        /// <summary>
        /// Each time the page is shown it re-checks the conditions and, if tuning is possible,
        /// starts the drive control and the worker.
        /// </summary>
        public override void OnPageShow()
        {
            base.OnPageShow();
            if (!DesignMode)
            {
                // With a fixed size mode, a 1-pixel item height hides the tab headers so the user
                // cannot switch tabs.
                ResultsTabControl.ItemSize = new System.Drawing.Size(0, 1);
            }

            // UpdateAbleToRun must come first because StartPrepForTune relies on m_bAbleToTune.
            UpdateAbleToRun();
            StartPrepForTune();
        }

        /// <summary>
        /// Does nothing in design mode or when tuning is not allowed.
        /// </summary>
        private void StartPrepForTune()
        {
            if (!DesignMode)
            {
                if (m_bAbleToTune)
                {
                    EnableDriveControl();
                    StartThread();
                }
            }
        }

        /// <summary>
        /// Starts the drive control polling, which raises the status messages that wake the worker.
        /// </summary>
        private void EnableDriveControl()
        {
            // Calling it again while the control thread runs is ignored, so repeated shows do not
            // restart it.
            if (driveControl.ControlThreadIsRunning) return;

            // Clears any earlier signal so the worker's first wait reflects new status messages
            // only.
            m_WaitForUpdate.Reset();

            StructReferenceOrFeedBackInfo refinfo;
            DeviceAccessObj.GetReferenceOrFeedBackInfo(out refinfo);
            driveControl.SetReferenceAndFeedbackInfo(refinfo);
            driveControl.SetDriveReferenceText("5");
            // The control gets the drive's reference and feedback info before it starts.
            driveControl.StartDriveControl(DeviceAccessObj, 5);
        }

        /// <summary>
        /// When the page is hidden, the drive is stopped and the tune parameter cleared; the worker
        /// exits on its next pass because the page is no longer visible.
        /// </summary>
        public override void OnPageUnshow()
        {
            base.OnPageUnshow();

            DisableDriveControl();
            // This page is no longer visible -- make sure that in the case of the user moving up or computer down while
            // awaiting to start the tuning process that the drive doesn't try to tune
            DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 0);

            // make sure the thread knows to exit
            m_WaitForUpdate.Set();
        }

        /// <summary>
        /// Resets the bar to empty and left-to-right fill before showing the dialog, so each tune
        /// starts the bounce from the same place.
        /// </summary>
        protected void ShowStopForm()
        {
            this.ProgressMarquee.RightToLeft = RightToLeft.No;
            this.ProgressMarquee.Value = 0;
            StopTuneDlg.ShowForm(this);
        }

        protected void CloseStopForm()
        {
            StopTuneDlg.CloseForm();
        }

        /// <summary>
        /// Only one worker runs at a time; an existing one is stopped first.
        /// </summary>
        protected void StartThread()
        {
            if (null != m_Thread)
                StopThread();
            m_bKeepThreadRunning = true;
            m_Thread = new Thread( new ThreadStart(UpdateTuneStatus_Thread));
            m_Thread.Name = "Current_Reg_Tune"; // Max length: 16 chars
            // The worker reads resource strings, so it gets the UI thread's culture to show texts
            // in the same language.
            m_Thread.CurrentUICulture = Thread.CurrentThread.CurrentUICulture;
            m_Thread.Start();
        }

        /// <summary>
        /// Clears the run flag and gives the worker up to 1 s to finish before it is aborted.
        /// </summary>
        protected void StopThread()
        {
            if (null != m_Thread)
            {
                m_bKeepThreadRunning = false;
                try
                {
                    if (m_Thread.IsAlive)
                    {
                        // Join returns false after 1000 ms if the thread is still running.
                        if (!m_Thread.Join(1000))
                            m_Thread.Abort();
                    }
                    m_Thread = null;
                }
                catch
                { 
                    // just means that the thread is already dead...
                }
            }
        }

        /// <summary>
        /// Stops the drive and then the drive control polling; nothing happens if polling is not
        /// running.
        /// </summary>
        private void DisableDriveControl()
        {
            if (!driveControl.ControlThreadIsRunning)
                return;
            
            Cursor.Current = Cursors.WaitCursor;

            // A stop command and zero reference go out before polling stops, so the drive is left
            // stopped.
            driveControl.DriveLogicCommand = (int)LogicCommands.Stop;
            driveControl.DriveReference = 0;
            driveControl.StopDriveControl();

            Cursor.Current = Cursors.Default;
        }

        /// <summary>
        /// Starts a tune after the user confirms. The worker thread, already running from page
        /// show, picks up the step change.
        /// </summary>
        private void SelfTuneButton_Click(object sender, EventArgs e)
        {
            DialogResult result = MessageBox.Show(My.Resources.PFDC_SpeedRegTune_Page2.StartSelfTune, My.Resources.PFDC_SpeedRegTune_Page2.StartSelfTuneCaption, 
                MessageBoxButtons.OKCancel);
            // Any answer but OK leaves the page unchanged.
            if (result != DialogResult.OK) return;

            // Write the changes
            SelfTuneCurrentTextBox.WriteToParameter();
            // The direction and current chosen on the page are written to the drive before tuning
            // so that the tune uses them.
            SelfTuneDirComboBox.WriteToParameter();

            // The result boxes are locked while tuning; step 5 re-enables each one.
            InertiaTextBox.Enabled = false;
            FrictionTextBox.Enabled = false;
            KiSpeedTextBox.Enabled = false;
            KpSpeedTextBox.Enabled = false;

            m_bTuningStarted = true;
            SelfTuneButton.Enabled = false;
            SelfTuneButton.Text = My.Resources.PFDC_SpeedRegTune_Page2.PleaseWait;
            TuningStepLabel.Text = My.Resources.PFDC_SpeedRegTune_Page2.Progress_StopDrive;

            // The result starts as success and is changed only by cancel, fault or control error
            // paths.
            TuneResult = TuningResults.TuningSuccess;
            StopDrive();

            // Set after the stop command so the worker's first step waits for the drive to report
            // it is no longer active.
            CurrentStepInTuning = TuningSteps.FirstStep;

            ShowStopForm();
        }

        /// <summary>
        /// Pulses start in forward, 0x0012, then writes 0x0000 so no command stays set.
        /// </summary>
        private void StartDrive()
        {
            driveControl.DriveLogicCommand = (int)LogicCommands.Start | (int)LogicCommands.Forward;  // 0x10 and 0x02, start in forward
            driveControl.DriveLogicCommand = (int)LogicCommands.ClearCommand; // Clear the command
        }

        /// <summary>
        /// Used at tune start and when the drive reports done or faulted.
        /// </summary>
        private void StopDrive()
        {
            driveControl.DriveLogicCommand = (int)LogicCommands.Stop | (int)LogicCommands.ClearFault; // 0x0009 - Stop the control and clear faults
            driveControl.DriveLogicCommand = (int)LogicCommands.ClearCommand; // Clear the command
        }

        /// <summary>
        /// Handles a drive control error: any running tune is forced to end as a control error, the
        /// drive is stopped and the user is told.
        /// </summary>
        private void driveControl_ReceivedErrorMessage(object sender, EventArgs e)
        {
            // MessageBox.Show pumps messages, so another error event could arrive while the box is
            // open; the flag drops these.
            if (m_bShowingError)
                return;
            m_bShowingError = true;
            try
            {
                // Jumping to step 5 makes the worker write up the result and close the dialog on
                // its next pass.
                if (CurrentStepInTuning != TuningSteps.NoTuning)
                {
                    TuneResult = TuningResults.ControlError;
                    CurrentStepInTuning = TuningSteps._5_UpdateAllInfo;

                    // Calling the status handler sets the event so the worker runs step 5 at once
                    // instead of after up to 2 s.
                    driveControl_ReceivedStatusMessage(null, null);
                }
                // The button stays disabled until step 5 or a later UpdateAbleToRun enables it
                // again.
                SelfTuneButton.Enabled = false;

                DisableDriveControl();

                MessageBox.Show(My.Resources.PFDC_SpeedRegTune_Page2.ControlErrorMessage, My.Resources.PFDC_SpeedRegTune_Page2.ControlError,
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                m_bShowingError = false;
            }
        }

        /// <summary>
        /// Each status message from the drive control wakes the worker for one pass of the state
        /// machine.
        /// </summary>
        private void driveControl_ReceivedStatusMessage(object sender, EventArgs e)
        {
            m_WaitForUpdate.Set();
        }


        /// <summary>
        /// Worker loop: waits for a status message or 2 s, checks timeouts and cancel, runs the
        /// current step, then refreshes the dialog's status, speed and progress bar.
        /// </summary>
        private void UpdateTuneStatus_Thread()
        {
            // Waits are counted again from zero each time the thread starts.
            m_nWaitsFailed = 0;

            // let this thread keep running until told otherwise
            while (null != this && !IsDisposed && Visible && m_bKeepThreadRunning)
            {
                // if nothing has happened for 2 seconds, update the status again
                if (!m_WaitForUpdate.WaitOne(2000, false) && CurrentStepInTuning != TuningSteps.NoTuning)
                {
                    // No response in 2 sec
                    if (m_nWaitsFailed > 0)
                    {
                        // second time through after 2 sec wait
                        TuneResult = TuningResults.ControlError;
                        // With no status for two waits in a row (about 4 s), the tune ends as a
                        // control error, the tune parameter is cleared and the drive is stopped.
                        CurrentStepInTuning = TuningSteps._5_UpdateAllInfo;
                        // still need to make sure the drive knows it's done tuning
                        DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 0);
                        // and stop the drive
                        driveControl.DriveLogicCommand = (int)LogicCommands.Stop | (int)LogicCommands.ClearFault;
                        driveControl.DriveLogicCommand = (int)LogicCommands.ClearCommand;
                        StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, My.Resources.PFDC_SpeedRegTune_Page2.Progress_UpdateInfo);
                    }
                    // The first timeout only counts; the error path above runs on the next one.
                    ++m_nWaitsFailed;
                }
                else if (StopTuneDlg.CancelRequested && CurrentStepInTuning != TuningSteps.NoTuning)
                {
                    // A cancel in the dialog ends the tune the same way as a timeout, but with
                    // UserCancel as the result.
                    TuneResult = TuningResults.UserCancel;
                    CurrentStepInTuning = TuningSteps._5_UpdateAllInfo; 
                    DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 0);
                    driveControl.DriveLogicCommand = (int)LogicCommands.Stop | (int)LogicCommands.ClearFault;
                    driveControl.DriveLogicCommand = (int)LogicCommands.ClearCommand;
                    StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, My.Resources.PFDC_SpeedRegTune_Page2.Progress_UpdateInfo);
                }
                else
                {
                    // reset it since we got new information -- don't want to exit early if we just can't get the info to flow 
                    m_nWaitsFailed = 0;
                }

                // tempVar and drvvalue receive values read from the drive in the steps below.
                int tempVar;
                int drvvalue;
                switch (CurrentStepInTuning)
                {
                    // Step 1 waits until the drive is no longer active; for example, status 0x0003
                    // (Ready and Active) keeps waiting, and 0x0001 moves on.
                    case TuningSteps.FirstStep:
                        // This is tested on every pass, including timeout passes, so the step can
                        // move on even without a new message.
                        if ((driveControl.DriveLogicStatus & (int)StatusResults.Active) == 0)
                        {
                            CurrentStepInTuning = TuningSteps._2_SetTuneParams_StartDrive;
                            StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, My.Resources.PFDC_SpeedRegTune_Page2.Progress_StartDrive);
                        }
                        break;

                    // Runs once: the tune parameter is set to 1 with the drive stopped, and then
                    // the drive is started forward.
                    case TuningSteps._2_SetTuneParams_StartDrive:
                        // stopped in the first step, now set the tune param to 1
                        DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 1);
                        this.StartDrive();
                        CurrentStepInTuning = TuningSteps._3_WaitForTuneParamReset;
                        StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, My.Resources.PFDC_SpeedRegTune_Page2.Progress_WaitForTune);
                        break;

                    // Step 3 polls for the drive to reset the tune parameter to 0, watches for a
                    // fault and copies the current results into the cache on every pass.
                    case TuningSteps._3_WaitForTuneParamReset:
                        tempVar = 1;
                        // A failed read (nonzero return) is ignored and the drive is polled again
                        // next pass.
                        if (DeviceAccessObj.GetParameterValue(portNumber, TuningParam, out tempVar) == 0)
                        {
                            if (tempVar == 0)
                            {
                                // tuning done! (P1027 == 0)
                                TuneResult = TuningResults.TuningSuccess;
                                this.StopDrive();
                                CurrentStepInTuning = TuningSteps._4_EnsureDriveIsStopped;
                                StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, My.Resources.PFDC_SpeedRegTune_Page2.Progress_Stop2_Success);
                            }
                        }
                        // The fault test runs after the success test, so a pass that sees both
                        // ends as DriveFault.
                        if ((driveControl.DriveLogicStatus & (int)StatusResults.Faulted) != 0)
                        {
                            TuneResult = TuningResults.DriveFault;
                            this.StopDrive();
                            CurrentStepInTuning = TuningSteps._4_EnsureDriveIsStopped;
                            StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, My.Resources.PFDC_SpeedRegTune_Page2.Progress_Stop2_Fault);
                        }
                        // The four result parameters are read live into the cached values on each
                        // pass, so the page boxes follow the tune as it runs; a failed read leaves
                        // drvvalue as it was.
                        drvvalue = 0;
                        DeviceAccessObj.GetParameterValue(0, InertiaTextBox.ParameterNumber, out drvvalue);
                        CachedParameter cparam = Wizard.GetCachedParameter(0, InertiaTextBox.ParameterNumber);
                        cparam.SetInternalValue(drvvalue);
                        cparam.DriveInternalValue = drvvalue;
                        // Sleep(0) yields the rest of the time slice between the drive reads.
                        Thread.Sleep(0);
                        DeviceAccessObj.GetParameterValue(0, FrictionTextBox.ParameterNumber, out drvvalue);
                        cparam = Wizard.GetCachedParameter(0, FrictionTextBox.ParameterNumber);
                        cparam.SetInternalValue(drvvalue);
                        cparam.DriveInternalValue = drvvalue;
                        Thread.Sleep(0);
                        DeviceAccessObj.GetParameterValue(0, KpSpeedTextBox.ParameterNumber, out drvvalue);
                        cparam = Wizard.GetCachedParameter(0, KpSpeedTextBox.ParameterNumber);
                        cparam.SetInternalValue(drvvalue);
                        cparam.DriveInternalValue = drvvalue;
                        Thread.Sleep(0);
                        DeviceAccessObj.GetParameterValue(0, KiSpeedTextBox.ParameterNumber, out drvvalue);
                        cparam = Wizard.GetCachedParameter(0, KiSpeedTextBox.ParameterNumber);
                        cparam.SetInternalValue(drvvalue);
                        cparam.DriveInternalValue = drvvalue;

                        break;

                    // Step 4 waits for the Active bit to clear after the stop before moving on to
                    // the write-up.
                    case TuningSteps._4_EnsureDriveIsStopped:
                        if ((driveControl.DriveLogicStatus & (int)StatusResults.Active) == 0)
                        {
                            CurrentStepInTuning = TuningSteps._5_UpdateAllInfo;
                            StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, My.Resources.PFDC_SpeedRegTune_Page2.Progress_UpdateInfo);
                        }
                        break;

                    // Step 5 runs for every outcome: it shows the result, clears the tune
                    // parameter, records applied changes, unlocks the controls, closes the dialog
                    // and re-checks the conditions.
                    case TuningSteps._5_UpdateAllInfo:
                        // Created once and reused for each box in the loop below.
                        noArgDel showSelfTuneError = null;

                        bool bTuningSucceeded = false;
                        string strTestResultText = "";
                        switch (TuneResult)
                        {
                            // Each result sets the check-picture visibility, the completion text
                            // and the TuneResult dictionary entry; only success shows the picture.
                            case TuningResults.TuningSuccess:
                                bTuningSucceeded = true;
                                strTestResultText = My.Resources.PFDC_SpeedRegTune_Page2.TestCompleteYes;
                                AppliedChangesDict[(int)AppliedChangesEnum.TuneResult] = My.Resources.PFDC_SpeedRegTune_Page2.Result_Success; 
                                break;
                            case TuningResults.DriveFault:
                                bTuningSucceeded = false;
                                strTestResultText = My.Resources.PFDC_SpeedRegTune_Page2.TestCompleteFault;
                                AppliedChangesDict[(int)AppliedChangesEnum.TuneResult] = My.Resources.PFDC_SpeedRegTune_Page2.Result_Fault;
                                break;
                            case TuningResults.UserCancel:
                                bTuningSucceeded = false; 
                                strTestResultText = My.Resources.PFDC_SpeedRegTune_Page2.TestCompleteCancel;
                                AppliedChangesDict[(int)AppliedChangesEnum.TuneResult] = My.Resources.PFDC_SpeedRegTune_Page2.Result_Cancel;
                                break;
                            case TuningResults.ControlError:
                            default:
                                bTuningSucceeded = false; 
                                strTestResultText = My.Resources.PFDC_SpeedRegTune_Page2.TestCompleteError;
                                AppliedChangesDict[(int)AppliedChangesEnum.TuneResult] = My.Resources.PFDC_SpeedRegTune_Page2.Result_Error;
                                break;
                        }
                        // Page controls are changed from this thread through the dialog's
                        // EditControlMember.
                        StopTuneDlg.EditControlMember(staticcompletedPicture, "Visible", BindingFlags.SetProperty, bTuningSucceeded);
                        StopTuneDlg.EditControlMember(staticcompletedLabel, "Text", BindingFlags.SetProperty, strTestResultText);

                        // Cleared on every exit path, so a canceled or failed tune does not leave
                        // the drive with the tune parameter still set.
                        DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 0);
                        
                        ParameterTextBox ptb;
                        // Only ParameterTextBox children of the table count, so the four labels
                        // are skipped.
                        foreach (Control c in TuneValuesTable.Controls)
                        {
                            if (c is ParameterTextBox)
                            {
                                ptb = c as ParameterTextBox;

                                if (DeviceAccessObj.GetParameterValue(ptb.PortNumber, ptb.ParameterNumber, out drvvalue) == 0)
                                {
                                    // The cache is refreshed only when the drive read succeeds;
                                    // otherwise the box keeps its cached value and no change
                                    // strings are recorded for it.
                                    Wizard.GetCachedParameter(ptb.PortNumber, ptb.ParameterNumber).Refresh();

                                    System.Collections.ArrayList alist = Wizard.GetAppliedChangesForParameter(ptb.ParameterNumber, ptb.PortNumber);

                                    // Each parameter gets up to 10 keys from its number times 10;
                                    // for example, 87 uses 870 to 879 and 1014 uses 10140 to
                                    // 10149, so the four ranges do not overlap.
                                    int key = ptb.ParameterNumber * 10;
                                    for (int nCntr = 0; nCntr < alist.Count && nCntr < 10; ++nCntr)
                                    {
                                        AppliedChangesDict[key] = alist[nCntr] as string;
                                        key++;
                                    }
                                }

                                // The delegate captures the variable ptb, not its value, and
                                // Invoke runs it synchronously before ptb changes, so each pass
                                // enables the box currently in ptb.
                                if (null == showSelfTuneError)
                                    showSelfTuneError = delegate { ptb.Enabled = true; };


                                Invoke(showSelfTuneError);
                            }

                        }
                        // Going back to NoTuning stops the timeout and cancel checks and the
                        // dialog refresh below.
                        CurrentStepInTuning = TuningSteps.NoTuning;
                        StopTuneDlg.EditControlMember(SelfTuneButton, "Text", BindingFlags.SetProperty, My.Resources.PFDC_SpeedRegTune_Page2.Go);
                        Invoke((noArgDel)delegate { SelfTuneButton.Enabled = true; });
                        // The dialog closes only after the result and the button have been set.
                        CloseStopForm();

                        // UpdateAbleToRun touches page controls, so it is marshalled to the UI
                        // thread. A failed online query (link lost) throws back here; the tune
                        // result already shows, so the thread goes on.
                        try
                        {
                            Invoke(new noArgDel(UpdateAbleToRun));
                        }
                        catch { }
                        break;
                }

                // The dialog's status, speed and progress bar are only refreshed while a tune is
                // in progress.
                if (CurrentStepInTuning != TuningSteps.NoTuning)
                {
                    string temp;
                    // A nonzero return leaves the status box unchanged.
                    if (DeviceAccessObj.GetDeviceStatusText(portNumber, out temp) == 0)   // get the text string value
                        StopTuneDlg.EditControlMember(StatusTextBox, "Text", BindingFlags.SetProperty, temp);
                    StopTuneDlg.EditControlMember(SpeedTextBox, "Text", BindingFlags.SetProperty, driveControl.DriveFeedbackText);

                    // manually move the marqee in this process since it is normally an animation
                    if (this.ProgressMarquee.Value == this.ProgressMarquee.Maximum )
                    {
                        // Switch the movement from left to right or right to left
                        RightToLeft Movement = RightToLeft.Yes;
                        // At Maximum the step turns to -1 and the fill direction flips, so the
                        // emptying bar looks like it keeps moving; at Minimum it turns back to +1.
                        ProgressMove = -1;
                        if (this.ProgressMarquee.RightToLeft == RightToLeft.Yes)
                        {
                            Movement = RightToLeft.No;
                        }
                        // Flips between Yes and No each time the bar reaches Maximum.
                        StopTuneDlg.EditControlMember(this.ProgressMarquee, "RightToLeft", BindingFlags.SetProperty, Movement);
                    }
                    else if (this.ProgressMarquee.Value == this.ProgressMarquee.Minimum)
                    {
                        // move forward again
                        ProgressMove = 1;
                    }
                    // One step per pass, so with a 0 to 100 range the bar crosses once per 100
                    // status messages or timeouts.
                    StopTuneDlg.EditControlMember(this.ProgressMarquee, "Increment", BindingFlags.InvokeMethod, ProgressMove);
                }

                // Reset last, so any status message that arrives during this pass is lost only if
                // it came before this line; the next message wakes the loop again.
                m_WaitForUpdate.Reset();
            }
        }
    }
}
