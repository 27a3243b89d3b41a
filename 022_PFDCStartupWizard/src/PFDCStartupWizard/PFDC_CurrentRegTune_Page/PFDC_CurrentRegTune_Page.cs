using System;
using System.Drawing;
using System.Windows.Forms;
using SylaTec;
using ZenmeTro;
using System.ComponentModel;
using System.Threading;
using System.Resources;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace PFDCStartupWizard.PFDC_CurrentRegTune_Page
{
public partial class PFDC_CurrentRegTune_Page : PFDC_WizardPage
{
    #region Constructors

    public PFDC_CurrentRegTune_Page()
    {

        // This call is required by the Windows Form Designer.
        InitializeComponent();
    }

    #endregion

    #region Parameter constants

    // Odd commands
    protected enum LogicCommands : int
    {
        ClearCommand = 0,
        Stop = 0x1,
        Start = 0x2,
        Jog = 0x4,
        ClearFault = 0x8,
        Forward = 0x10,
        Reverse = 0x20
    }

    // Odd Status bits
    protected enum StatusResults : int
    {
        Ready = 0x1,
        Active = 0x2,
        CommandedDir = 0x4,
        ActualDir = 0x8,
        Accelerating = 0x10,
        Decelerating = 0x20,
        Alarm = 0x40,
        Faulted = 0x80,
        AtSpeed = 0x100
    }

    const int TuningParam = 452;

    #endregion

    #region Local class variables

    // To make sure we are loaded (not in DesignMode) and can
    // talk to the drive
    private bool m_bAbleToTune;

    // So GetAppliedChanges will know if anything was tuned
    private bool m_bTuningStarted = false;

    // Thread to update the status window
    protected Thread m_Thread;

    // Keep track of the thread info
    protected volatile bool m_bKeepThreadRunning = true;

    // Make sure only one error is shown
    private bool m_bShowingError = false;

    // Wait to get update info from DriveControl
    protected ManualResetEvent m_WaitForUpdate = new ManualResetEvent(false);

    // Track the number of errors in the WaitOne loop
    private int m_nWaitsFailed;

    // Track the direction for the progress marquee
    private int ProgressMove = 1;

    // These are the steps we keep track of in the tuning
    // process. We can be anywhere in this sequence when
    // one of the DONE or CANCEL buttons are pressed.
    protected enum TuningSteps
    {
        NoTuning = 0,
        FirstStep = 1,
        _1_StopDrive = 1,
        _2_SetTuneParams_StartDrive,
        _3_WaitForTuneParamReset,
        _4_EnsureDriveIsStopped,
        _5_UpdateAllInfo,
        AfterLastStep
    };
    protected TuningSteps CurrentStepInTuning = TuningSteps.NoTuning;

    // These are the possible final results - 
    // They will determine the final check mark or stop sign
    protected enum TuningResults
    {
        TuningSuccess,
        UserCancel,
        DriveFault,
        ControlError
    };
    protected TuningResults TuneResult;

    // Keep track of what changes were made
    protected enum AppliedChangesEnum : int
    {
        TuneResult = -1,
        PagesWroteValues = -2
    }

    private Dictionary<int, string> AppliedChangesDict = new Dictionary<int, string>();

    private delegate void noArgDel();

    #endregion

    #region Base class overrides

    protected override void OnLoad(EventArgs e)
    {
        base.OnLoad(e);

        // We woun't want to update if we are not
        // loaded and online    
        if (DesignMode) return;

        SetupStopTuneDlg();

        string val;
        DeviceAccessObj.GetEnumText(portNumber, TuningParam, 0, out val);
        TuneEndText.Text = String.Format(My.Resources.PFDC_CurrentRegTune_Page2.TuneEndText, val.Trim());

        SelfTuneButton.Text = My.Resources.PFDC_CurrentRegTune_Page2.Go;

        Wizard.WizardPageWasUpdated += new WizardPageEventHandler(Wizard_WizardPageWasUpdated);

        // Turn on the tool tips for the labels to show format of Parameter # + Parameter Name
        int nParNum = ArmInductanceTextBox.ParameterNumber;
        Wizard.WizardToolTip.SetToolTip(ArmInductanceLabel, "[P" + nParNum.ToString() + " - " + Wizard.GetCachedParameter(0, nParNum).pi.strName + "]");

        nParNum = ArmResistanceTextBox.ParameterNumber;
        Wizard.WizardToolTip.SetToolTip(ArmResistanceLabel, "[P" + nParNum.ToString() + " - " + Wizard.GetCachedParameter(0, nParNum).pi.strName + "]");

        Wizard.CPWritesPendingChanged += new EventHandler(Wizard_CPWritesPendingChanged);
    }

    private void Wizard_CPWritesPendingChanged(object sender, EventArgs e)
    {
        // Changing the pending changes can change if we are able to 
        // run. Only when we are not running do we care though.
        if (Visible && CurrentStepInTuning == TuningSteps.NoTuning)
        {
            UpdateAbleToRun();
            StartPrepForTune();
        }
    }

    /// <summary>
    /// Tuning is allowed only when the drive is online, writable, has no pending cached writes and
    /// parameter 1403 is 0; the infoLabel text follows the same order, so the first unmet condition
    /// is the one shown.
    /// </summary>
    private void UpdateAbleToRun()
    {
        // We do this to indicate the current status of the drive
        bool bOnline = false;
        int ret = DeviceAccessObj.IsDeviceOnline(out bOnline);
        // A failed online query throws; the worker thread's final step catches it.
        if (ret < 0) throw new Exception(DeviceAccessObj.LastError);

        m_bAbleToTune = bOnline;
        m_bAbleToTune &= !DeviceAccessObj.ReadOnlyMode;
        m_bAbleToTune &= !Wizard.CachedParameterWritesPending;

        bool bStartInhibits = false;
        if (m_bAbleToTune)
        {
            //If we can, double check for start inhibits
            int val = Wizard.RefreshAndGetCachedParameter(portNumber, 1403).InternalValue;
            bStartInhibits |= !(val == 0);
        }
        m_bAbleToTune &= !bStartInhibits;

        infoLabel.Visible = !m_bAbleToTune;
        checkPanel.Visible = m_bAbleToTune;
        SelfTuneButton.Enabled = m_bAbleToTune;

        // Tab 1 holds the start-inhibit list and tab 0 the results; the tab headers are shrunk, so
        // this index alone chooses what is shown.
        ResultsTabControl.SelectedIndex = (bStartInhibits ? 1 : 0);

        if (m_bAbleToTune == true)
            return;

        infoLabel.BringToFront();

        if (!bOnline)
            infoLabel.Text = My.Resources.PFDC_CurrentRegTune_Page2.DriveOffline;
        else if (DeviceAccessObj.ReadOnlyMode)
            infoLabel.Text = My.Resources.PFDC_CurrentRegTune_Page2.ReadOnlyMode;
        else if (Wizard.CachedParameterWritesPending)
            infoLabel.Text = My.Resources.PFDC_CurrentRegTune_Page2.ApplyChangesNeeded;
        else
        {
            infoLabel.Text = My.Resources.PFDC_CurrentRegTune_Page2.StartInhibits;

            // After loading, only checked items, the active inhibits, are kept; removing from the
            // end keeps the lower indexes valid.
            StartInhibitsListView.LoadItems();
            for (int i = StartInhibitsListView.Items.Count - 1; i >= 0; i--)
            {
                if (StartInhibitsListView.Items[i].Checked == false)
                    StartInhibitsListView.Items.RemoveAt(i);
            }
        }
    }

    private void Wizard_WizardPageWasUpdated(object sender, WizardPageEventArgs e)
    {
        // If we are going away, stop the thread
        if (e.Page == this && e.Change == PageChange.Unshown)
        {
            m_bKeepThreadRunning = false;
            m_WaitForUpdate.Set();
            StopThread();
        }
    }

    private void SetupStopTuneDlg()
    {
        // Setup the dialog
        StopTuneDlg = new CancelWaitDialog(My.Resources.PFDC_CurrentRegTune_Page2.TuningText, My.Resources.PFDC_CurrentRegTune_Page2.Cancel, My.Resources.PFDC_CurrentRegTune_Page2.CancelEtc, false);

        // Setup labels and TextBoxes
        Label lbl;
        StopTuneDlg.AddLabel(My.Resources.PFDC_CurrentRegTune_Page2.TuningInfo, out lbl);

        // Setup marquee
        StopTuneDlg.AddControl<ProgressBar>(out ProgressMarquee);

        StopTuneDlg.AddLabel(My.Resources.PFDC_CurrentRegTune_Page2.Progress_StopDrive, out TuningStepLabel);

        StopTuneDlg.AddLabel_Control<TextBox>(My.Resources.PFDC_CurrentRegTune_Page2.Status, out lbl, out StatusTextBox);

        StopTuneDlg.AddLabel_Control<TextBox>(My.Resources.PFDC_CurrentRegTune_Page2.Speed, out lbl, out SpeedTextBox);

        // TextBoxes are only for displaying text - can't change them here
        StatusTextBox.ReadOnly = true;
        SpeedTextBox.ReadOnly = true;

        ProgressMarquee.RightToLeftLayout = true;

        int MaxWidth = 0;
        MaxWidth = Math.Max(MaxWidth, TextRenderer.MeasureText(My.Resources.PFDC_CurrentRegTune_Page2.Progress_StopDrive, this.Font).Width);
        MaxWidth = Math.Max(MaxWidth, TextRenderer.MeasureText(My.Resources.PFDC_CurrentRegTune_Page2.Progress_StartDrive, this.Font).Width);
        MaxWidth = Math.Max(MaxWidth, TextRenderer.MeasureText(My.Resources.PFDC_CurrentRegTune_Page2.Progress_WaitForTune, this.Font).Width);
        MaxWidth = Math.Max(MaxWidth, TextRenderer.MeasureText(My.Resources.PFDC_CurrentRegTune_Page2.Progress_Stop2_Success, this.Font).Width);
        MaxWidth = Math.Max(MaxWidth, TextRenderer.MeasureText(My.Resources.PFDC_CurrentRegTune_Page2.Progress_Stop2_Fault, this.Font).Width);
        MaxWidth = Math.Max(MaxWidth, TextRenderer.MeasureText(My.Resources.PFDC_CurrentRegTune_Page2.Progress_UpdateInfo, this.Font).Width);
        MaxWidth = Math.Max(MaxWidth, TextRenderer.MeasureText(My.Resources.PFDC_CurrentRegTune_Page2.TuningInfo, this.Font).Width);

        // The 5 adds a little room to the widest step text so the marquee is wider than any label
        // it sits with.
        MaxWidth += 5;

        ProgressMarquee.Width = MaxWidth;
        return;

    }

    public override System.Collections.ArrayList GetAppliedChanges()
    {
        ArrayList AppliedChanges = base.GetAppliedChanges();

        // If the tuning was not started, nothing has changed.
        if (m_bTuningStarted == false)
            return AppliedChanges;

        foreach (string val in AppliedChangesDict.Values)
        {
            AppliedChanges.Add(val);
        }

        // The no-changes line is added when only the tune result was recorded, meaning neither
        // read-back produced any parameter writes.
        if ((AppliedChangesDict.Count == 0) || (AppliedChangesDict.Count == 1 && AppliedChangesDict.ContainsKey((int)AppliedChangesEnum.TuneResult)))
            AppliedChanges.Add(My.Resources.PFDC_CurrentRegTune_Page2.NoChangesMade);

        return AppliedChanges;
    }

    public override void OnWizardCancel()
    {
        base.OnWizardCancel();

        // Stop the thread
        m_bKeepThreadRunning = false;
        m_WaitForUpdate.Set();

        DisableDriveControl();

        StopThread();
        return;
    }

    public override void OnPageShow()
    {
        base.OnPageShow();

        // The tab headers are not used, so shrink them out of sight
        if (!DesignMode)
            ResultsTabControl.ItemSize = new Size(0,1);

        // First find out if we are supposed to be here at all
        UpdateAbleToRun();
        StartPrepForTune();

        return;
    }

    private void StartPrepForTune()
    {
        // The worker thread and drive control start only when tuning is allowed, so the progress
        // dialog is never updated while the drive is offline or inhibited.
        if (!DesignMode && m_bAbleToTune)
        {
            // Get the text from the Drive Logic Status
            // and Start the control and update status thread
            EnableDriveControl();
            StartThread();
        }
        
        // Show the note only for this setting of parameter 469
        if (Wizard.GetCachedParameter(0, 469).InternalValue == 2)
        {
            NoPowerText.Visible = true;
        }
        else
        {
            NoPowerText.Visible = false;
        }

    }

    /// <summary>
    ///     Starts the drive control with a fixed reference
    /// </summary>
    private void EnableDriveControl()
    {
        // Returning early keeps a second call from restarting a control session that is already
        // running.
        if (driveControl.ControlThreadIsRunning)
            return;

        m_WaitForUpdate.Reset();

        StructReferenceOrFeedBackInfo refFdbkInfo;
        DeviceAccessObj.GetReferenceOrFeedBackInfo(out refFdbkInfo);
        driveControl.SetReferenceAndFeedbackInfo(refFdbkInfo);

        // The drive control runs with a fixed reference of 5.
        driveControl.SetDriveReferenceText("5");
        driveControl.StartDriveControl(DeviceAccessObj, 5);

        return;
    }

    public override void OnPageUnshow()
    {
        base.OnPageUnshow();

        // Stop the control
        DisableDriveControl();

        // Reset the tune bit, just so the user doesn't have
        // to worry about it when they come back
        DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 0);

        // Wakes the worker so it checks the loop conditions without waiting up to 2 seconds.
        m_WaitForUpdate.Set();    // It is ok if nothing happens after this
        return;
    }

    /// <summary>
    ///     Stops the drive and the drive control
    /// </summary>
    private void DisableDriveControl()
    {
        if (!driveControl.ControlThreadIsRunning)
            return;

        Cursor.Current = Cursors.WaitCursor;
        // The stop command and a zero reference are set before the control is stopped.
        driveControl.DriveLogicCommand = 1;     // Stop
        driveControl.DriveReference = 0;
        driveControl.StopDriveControl();
        Cursor.Current = Cursors.Default;
        return;
    }

    #endregion

    #region MyStop dialog form controls

    /// <summary>
    ///     Reset the marquee and show the stop form.
    /// </summary>
    private void ShowStopForm()
    {
        ProgressMarquee.RightToLeft = RightToLeft.No;
        ProgressMarquee.Value = 0;

        StopTuneDlg.ShowForm(this);

        return;
    }

    private void CloseStopForm()
    {
        StopTuneDlg.CloseForm();
        return;
    }

    #endregion

    #region Threading functions

    protected void StartThread()
    {
        // Kill the thread and wait until it is stopped
        if (m_Thread != null)
            StopThread();

        this.m_bKeepThreadRunning = true;      // Set this flag so the thread will be alive
        this.m_Thread = new Thread(this.UpdateTuneStatus_Thread);
        m_Thread.Name = "Current_Reg_Tune";

        // We need to set everything right for the extra thread
        m_Thread.CurrentUICulture = Thread.CurrentThread.CurrentUICulture;

        // Start the thread
        m_Thread.Start();
        return;
    }

    protected void StopThread()
    {
        if (m_Thread == null)
            return;

        // Kill the thread and wait until it is stopped
        this.m_bKeepThreadRunning = false;

        try
        {
            // Define the timeout for Thread.join. Without a timeout join will freeze
            // for couple of seconds if called too aggressively (e.g. the Wizard is opened and closed in rapid succession).
            if (m_Thread.IsAlive)
            {
                // Join waits at most one second; a thread that is still running after that is
                // aborted, and any exception from this is ignored.
                if (!m_Thread.Join(1000))
                {
                    // If the thread doesn't exit after the timeout, abort it
                    m_Thread.Abort();
                }
            }

            m_Thread = null;
        }
        catch { }

        return;
    }

    #endregion

    #region Tuning

    /// <summary>
    ///     Pressed the SELF TUNE button - start the process.
    /// </summary>
    private void SelfTuneButton_Click(object sender, EventArgs e)
    {
        // Make sure they want to proceed
        DialogResult ans = MessageBox.Show(My.Resources.PFDC_CurrentRegTune_Page2.StartSelfTune, My.Resources.PFDC_CurrentRegTune_Page2.StartSelfTuneCaption, MessageBoxButtons.OKCancel);
        if (ans != DialogResult.OK)
            return;

        ArmInductanceTextBox.Enabled = false;
        ArmResistanceTextBox.Enabled = false;

        // Once set, this flag stays on for the page's life, so GetAppliedChanges reports results
        // from any earlier tune.
        m_bTuningStarted = true;

        SelfTuneButton.Enabled = false;
        SelfTuneButton.Text = My.Resources.PFDC_CurrentRegTune_Page2.PleaseWait;

        TuningStepLabel.Text = My.Resources.PFDC_CurrentRegTune_Page2.Progress_StopDrive;

        TuneResult = TuningResults.TuningSuccess;

        // Start the stop-form and control
        StopDrive();

        // The stop is sent before the step is reset, so the worker's first step waits for that
        // stop to take effect.
        CurrentStepInTuning = TuningSteps.FirstStep;

        ShowStopForm();
        return;
    }

    private void StartDrive()
    {
        // Start and Forward are sent together and then cleared, so the command acts as a single
        // pulse and is not left latched.
        driveControl.DriveLogicCommand = (int)LogicCommands.Forward | (int)LogicCommands.Start;
        driveControl.DriveLogicCommand = (int)LogicCommands.ClearCommand;
        return;
    }

    private void StopDrive()
    {
        // Stop is sent with ClearFault so a fault left by the tune is also cleared, then the
        // command is cleared the same way as in StartDrive.
        driveControl.DriveLogicCommand = (int)LogicCommands.Stop | (int)LogicCommands.ClearFault;
        driveControl.DriveLogicCommand = (int)LogicCommands.ClearCommand;
        return;
    }

    #endregion

    #region Tuning thread methods

    /// <summary>
    /// A flag keeps overlapping errors to one message box; the tune is ended as ControlError and
    /// the status handler is called so the worker wakes and runs the final step.
    /// </summary>
    private void driveControl_ReceivedErrorMessage(object sender, EventArgs e)
    {
        if (m_bShowingError) return;
        m_bShowingError = true;
        try
        {
            TuneResult = TuningResults.ControlError;
            CurrentStepInTuning = TuningSteps._5_UpdateAllInfo;

            driveControl_ReceivedStatusMessage(null, null);

            CloseStopForm();

            // The button stays disabled until the worker's final step or UpdateAbleToRun enables
            // it again.
            SelfTuneButton.Enabled = false;

            // Stop the control
            DisableDriveControl();

            MessageBox.Show(My.Resources.PFDC_CurrentRegTune_Page2.ControlErrorMessage, My.Resources.PFDC_CurrentRegTune_Page2.ControlError, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        finally
        {
            m_bShowingError = false;
        }
        return;
    }

    /// <summary>
    ///     Do nothing with the message - just update
    /// </summary>
    private void driveControl_ReceivedStatusMessage(object sender, EventArgs e)
    {
        m_WaitForUpdate.Set();

        return;
    }

    /// <summary>
    ///     The main thread method for updating the output status and speed
    /// </summary>
    private void UpdateTuneStatus_Thread()
    {
        m_nWaitsFailed = 0;
        // The loop runs on a worker thread and exits when the page is disposed, hidden, or
        // m_bKeepThreadRunning is cleared; each stop path also sets m_WaitForUpdate so the wait
        // below returns at once instead of blocking for up to 2 seconds.
        while (this != null && !this.IsDisposed && this.Visible && m_bKeepThreadRunning)
        {
            // ReceivedStatusMessage will set event when a message is received
            // but after 2 seconds, update the display 
            if (!m_WaitForUpdate.WaitOne(2000, false) && CurrentStepInTuning != TuningSteps.NoTuning)
            {
                // One missed 2-second wait is tolerated; a second in a row, with no status message
                // from DriveControl, counts as lost contact, so the tune bit is cleared, the drive
                // is told to stop and the sequence jumps to the final step with ControlError.
                if (m_nWaitsFailed > 0)
                {
                    TuneResult = TuningResults.ControlError;
                    CurrentStepInTuning = TuningSteps._5_UpdateAllInfo;

                    DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 0);
                    driveControl.DriveLogicCommand = (int)LogicCommands.Stop | (int)LogicCommands.ClearFault;
                    driveControl.DriveLogicCommand = (int)LogicCommands.ClearCommand;

                    StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, new object[] { My.Resources.PFDC_CurrentRegTune_Page2.Progress_UpdateInfo });
                }

                // This counter is reset only when an update arrives without a pending cancel, so a
                // cancel request neither clears nor advances it.
                m_nWaitsFailed++;
            }
            else if (StopTuneDlg.CancelRequested)
            {
                // A cancel can arrive at any step; it clears the tune bit and stops the drive
                // first, then jumps straight to the final step so results are still read back and
                // recorded.
                TuneResult = TuningResults.UserCancel;
                CurrentStepInTuning = TuningSteps._5_UpdateAllInfo;

                DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 0);
                driveControl.DriveLogicCommand = (int)LogicCommands.Stop | (int)LogicCommands.ClearFault;
                driveControl.DriveLogicCommand = (int)LogicCommands.ClearCommand;

                StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, new object[] { My.Resources.PFDC_CurrentRegTune_Page2.Progress_UpdateInfo });
            }
            else
                m_nWaitsFailed = 0;

            // Each pass runs at most one step, so one step advances per status message, or about
            // every 2 seconds when none come.
            switch (CurrentStepInTuning)
            {
                // FirstStep and _1_StopDrive share the value 1, so this case covers the stop
                // issued by SelfTuneButton_Click.
                case TuningSteps.FirstStep:
                    // Wait until the drive is no longer active before going to the next step
                    if ((driveControl.DriveLogicStatus & (int)StatusResults.Active) == 0)
                    {
                        CurrentStepInTuning = TuningSteps._2_SetTuneParams_StartDrive;
                        StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, new object[] { My.Resources.PFDC_CurrentRegTune_Page2.Progress_StartDrive });
                    }
                    break;

                // Writing 1 to TuningParam requests the self-tune and the Start command then runs
                // it; this step runs once and moves on without waiting for the drive.
                case TuningSteps._2_SetTuneParams_StartDrive:
                    // Start the tune
                    DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 1);

                    // and start the drive
                    StartDrive();

                    CurrentStepInTuning = TuningSteps._3_WaitForTuneParamReset;
                    StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, new object[] { My.Resources.PFDC_CurrentRegTune_Page2.Progress_WaitForTune });
                    break;

                // The tune is taken as finished when the drive has reset TuningParam to 0; a
                // failed read (ret not 0) just keeps waiting.
                case TuningSteps._3_WaitForTuneParamReset:
                    // Wait for the tuning to be done
                    int nValue;
                    int ret = DeviceAccessObj.GetParameterValue(portNumber, TuningParam, out nValue);

                    if (ret == 0 && nValue == 0)
                    {
                        TuneResult = TuningResults.TuningSuccess;
                        StopDrive();
                        CurrentStepInTuning = TuningSteps._4_EnsureDriveIsStopped;
                        StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, new object[] { My.Resources.PFDC_CurrentRegTune_Page2.Progress_Stop2_Success });
                    }

                    // The fault check comes after the completion check, so if both hold in the
                    // same pass the result is DriveFault.
                    if ((driveControl.DriveLogicStatus & (int)StatusResults.Faulted) != 0)
                    {
                        TuneResult = TuningResults.DriveFault;
                        StopDrive();
                        CurrentStepInTuning = TuningSteps._4_EnsureDriveIsStopped;
                        StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, new object[] { My.Resources.PFDC_CurrentRegTune_Page2.Progress_Stop2_Fault });
                    }

                    // Resistance and inductance are read back on every pass while waiting, so the
                    // cached values track what the drive reports during the tune; read failures
                    // are not checked here and nValue keeps its last value.
                    nValue = 0;
                    SylaTec.CachedParameter cpArmResistance = null;
                    DeviceAccessObj.GetParameterValue(0, ArmResistanceTextBox.ParameterNumber, out nValue);
                    cpArmResistance = Wizard.GetCachedParameter(0, ArmResistanceTextBox.ParameterNumber);
                    cpArmResistance.SetInternalValue(nValue);
                    cpArmResistance.DriveInternalValue = nValue;

                    System.Threading.Thread.Sleep(0);

                    SylaTec.CachedParameter cpArmInductance = null;
                    DeviceAccessObj.GetParameterValue(0, ArmInductanceTextBox.ParameterNumber, out nValue);
                    cpArmInductance = Wizard.GetCachedParameter(0, ArmInductanceTextBox.ParameterNumber);
                    cpArmInductance.SetInternalValue(nValue);
                    cpArmInductance.DriveInternalValue = nValue;
                    break;

                // Waits for the Active bit to clear after the stop so results are only gathered
                // with the drive stopped; if Active never clears, this step repeats until the user
                // cancels or contact is lost.
                case TuningSteps._4_EnsureDriveIsStopped:
                    // Wait until the drive has stopped (just in case)
                    if ((driveControl.DriveLogicStatus & (int)StatusResults.Active) == 0)
                    {
                        CurrentStepInTuning = TuningSteps._5_UpdateAllInfo;
                        StopTuneDlg.EditControlMember(TuningStepLabel, "Text", BindingFlags.SetProperty, new object[] { My.Resources.PFDC_CurrentRegTune_Page2.Progress_UpdateInfo });
                    }
                    break;

                // This step runs on the worker thread, so control changes go through
                // StopTuneDlg.EditControlMember or this.Invoke.
                case TuningSteps._5_UpdateAllInfo:
                    noArgDel del = null;

                    // Update info message
                    bool b = false;
                    string str = "";

                    // Whatever the outcome, the result text is stored under the TuneResult key,
                    // which GetAppliedChanges treats as not being a parameter change.
                    switch (TuneResult)
                    {
                        case TuningResults.TuningSuccess:
                            b = true;
                            str = My.Resources.PFDC_CurrentRegTune_Page2.TestCompleteYes;
                            AppliedChangesDict[(int)AppliedChangesEnum.TuneResult] = My.Resources.PFDC_CurrentRegTune_Page2.Result_Success;
                            break;

                        case TuningResults.DriveFault:
                            b = false;
                            str = My.Resources.PFDC_CurrentRegTune_Page2.TestCompleteFault;
                            AppliedChangesDict[(int)AppliedChangesEnum.TuneResult] = My.Resources.PFDC_CurrentRegTune_Page2.Result_Fault;
                            break;

                        case TuningResults.UserCancel:
                            b = false;
                            str = My.Resources.PFDC_CurrentRegTune_Page2.TestCompleteCancel;
                            AppliedChangesDict[(int)AppliedChangesEnum.TuneResult] = My.Resources.PFDC_CurrentRegTune_Page2.Result_Cancel;
                            break;

                        case TuningResults.ControlError:
                        default:
                            b = false;
                            str = My.Resources.PFDC_CurrentRegTune_Page2.TestCompleteError;
                            AppliedChangesDict[(int)AppliedChangesEnum.TuneResult] = My.Resources.PFDC_CurrentRegTune_Page2.Result_Error;
                            break;
                    }

                    //bool
                    StopTuneDlg.EditControlMember(staticcompletedPicture, "Visible", BindingFlags.SetProperty, new object[] { b });

                    //string
                    StopTuneDlg.EditControlMember(staticcompletedLabel, "Text", BindingFlags.SetProperty, new object[] { str });

                    // Reset the tune bit
                    DeviceAccessObj.SetParameterValue(portNumber, TuningParam, 0);

                    // Both result boxes were disabled when the tune started and are enabled again
                    // here, even if their read-back fails.
                    var textBoxes = new ParameterTextBox[] { ArmInductanceTextBox, ArmResistanceTextBox };
                    ParameterTextBox ptb;
                    foreach (var tb in textBoxes)
                    {
                        if (tb is ParameterTextBox)
                        {
                            ptb = (tb as ParameterTextBox);

                            if(DeviceAccessObj.GetParameterValue(ptb.PortNumber, ptb.ParameterNumber, out nValue) == 0)
                            {
                                Wizard.GetCachedParameter(ptb.PortNumber, ptb.ParameterNumber).Refresh();

                                ArrayList changeArray = Wizard.GetAppliedChangesForParameter(ptb.ParameterNumber, ptb.PortNumber);
                                // Each parameter gets its own range of ten keys, so for parameter
                                // 453 the keys are 4530 to 4539 and for 454 they are 4540 to 4549;
                                // repeated tunes overwrite the same keys instead of adding new
                                // ones.
                                int dictPos = ptb.ParameterNumber * 10;
                                // Don't need to show more than 10 writes
                                for (int i = 0; i < changeArray.Count && i < 10; i++)
                                {
                                    AppliedChangesDict[dictPos] = changeArray[i] as string;
                                    dictPos++;
                                }
                            }

                            // Make delegate (must be done on main thread on account we are en extra thread)
                            if (del == null)
                                del = new noArgDel(() => { ptb.Enabled = true; } );

                            this.Invoke(del);
                        }
                    }
                    // Setting NoTuning here keeps the loop alive but idle; a missed wait then
                    // neither counts as a failure nor stops the drive.
                    CurrentStepInTuning = TuningSteps.NoTuning;

                    // This must be done on the main thread
                    StopTuneDlg.EditControlMember(SelfTuneButton, "Text", BindingFlags.SetProperty, new object[] { My.Resources.PFDC_CurrentRegTune_Page2.Go });
                    noArgDel enableButtonDel = new noArgDel(() => { SelfTuneButton.Enabled = true; });

                    this.Invoke(enableButtonDel);
                    CloseStopForm();
                    // The run state is checked again on the UI thread, since the tune may have
                    // raised start inhibits or changed pending writes. A failed online query (link
                    // lost) throws back here; the tune result already shows, so the thread goes on.
                    try
                    {
                        this.Invoke(new noArgDel(UpdateAbleToRun));
                    }
                    catch { }
                    break;

                case TuningSteps.NoTuning:
                    break;
            }

            // Status, speed and the marquee are only updated while the dialog is up; the marquee
            // bounces by flipping RightToLeft at the maximum, because the ProgressMarquee.Value
            // read here only rises.
            if (CurrentStepInTuning != TuningSteps.NoTuning)
            {
                // Update the speed and status
                String sStatus;
                if (DeviceAccessObj.GetDeviceStatusText(portNumber, out sStatus) == 0)
                    StopTuneDlg.EditControlMember(StatusTextBox, "Text", BindingFlags.SetProperty, new object[] { sStatus });

                StopTuneDlg.EditControlMember(SpeedTextBox, "Text", BindingFlags.SetProperty, new object[] { driveControl.DriveFeedbackText });

                // Update the marquee
                if (ProgressMarquee.Value == ProgressMarquee.Maximum)
                {
                    RightToLeft rtl = RightToLeft.Yes;
                    ProgressMove = -1;
                    if (ProgressMarquee.RightToLeft == RightToLeft.Yes)
                    {
                        rtl = RightToLeft.No;
                    }
                    StopTuneDlg.EditControlMember(ProgressMarquee, "RightToLeft", BindingFlags.SetProperty, new object[] { rtl });
                }
                else if (ProgressMarquee.Value == ProgressMarquee.Minimum)
                    ProgressMove = 1;

                StopTuneDlg.EditControlMember(ProgressMarquee, "Increment", BindingFlags.InvokeMethod, new object[] { ProgressMove });
            }

            // Resetting after the steps means a status message that arrived while a step was
            // running is lost; the next pass then waits for a new message or the 2-second timeout.
            m_WaitForUpdate.Reset();
        }

        return;
    }
    #endregion
}
}
