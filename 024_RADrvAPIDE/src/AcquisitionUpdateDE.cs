using System;
using System.Collections.Generic;
using System.Text;
using ZenmeTro;
 
using System.Timers;
using System.Threading;

namespace RADrvAPIDE
{
    /// <summary>
    /// Manages polling of passive drive information such as commanded reference and MCA Logic Status.
    /// </summary>
    public class AcquisitionUpdateDE : AcquisitionUpdate
    {
        //Objects to store details to poll
        private ParameterAcquisitionDE m_parameters;
        private StatusAcquisitionCollectionDE m_status;
        private ControlAcquisitionCollectionDE m_control;
        protected System.Windows.Forms.Control m_AsyncControl; //Control used to create delegate calls for asynchrous calls

        //Objects for parameter updates
        DeviceAccessDE m_DeviceAccessObj;
        internal delegate void DoOnStatusFeedbackUpdate_del(StatusFeedbackEventArgs e);
        internal delegate void DoOnCommLost_del(CommLostEventArgs e);
        internal delegate void DoOnLostControl_del(LostControlEventArgs e);
        private Dictionary<int, bool> m_bStsFdbk_Started = new Dictionary<int, bool>();
        private Dictionary<int, bool> m_bStsFdbk_ForUpdates = new Dictionary<int, bool>();
        private Dictionary<int, bool> m_bStsFdbk_ForControl = new Dictionary<int, bool>();
        private Dictionary<int, bool> m_StsFdbk_NeedsUpdated = new Dictionary<int, bool>();
        private bool m_bParametersUpdating;
        protected internal bool m_bParametersUpdateAtRate;
        private System.Timers.Timer m_ParameterTimer;
        private List<ParameterID> m_ToAddToParamUpdate = new List<ParameterID>();
        private bool m_bIsSIConnection;
        private CentralUpdateDE m_CentralUpdate;

        protected Object m_ParamTimerUpdateObj = new object();

        //Objects for control updates
        private Dictionary<int, bool> m_bControl_Started = new Dictionary<int, bool>();
        private List<System.Timers.Timer> m_ControlTimers = new List<System.Timers.Timer>();
        private List<Object> m_ControlTimersUpdateObjs = new List<object>();
        private List<bool> m_ControlTimersDoControl = new List<bool>();

        protected internal DeviceAccessDE DeviceAccessObj
        {
            get
            {
                return m_DeviceAccessObj;
            }
        }

        /// <summary>
        /// Constructor for the AcquisitionUpdateDE class.  This should not be called by the user; use the "Acquisition" object on
        /// the DeviceAccess class instead.  The constructor sets up the StatusAcquisitionDE objects and their member objects.
        /// </summary>
        /// <param name="deviceAccessDE">The DeviceAccessDE object that this object's method will affect. The user should call Aquisition object on DeviceAccess instead of using this constructor.</param>
        /// <param name="eh">The function to handle any communication errors, as defined in RADrvAPI.CommLostDlg</param>
        /// <param name="centralUpdate">A static singleton (one instance per application) object that centrally manages updates for DeviceAccessDE objects in order to ensure the port is not overly-used</param>
        protected internal AcquisitionUpdateDE(DeviceAccessDE deviceAccessDE, CommLostEventHandler eh, CentralUpdateDE centralUpdate)
            : base(deviceAccessDE, eh)
        {
            m_DeviceAccessObj = deviceAccessDE;
            // A hidden control is created here so events from timer threads can be posted with
            // BeginInvoke to this creating thread. Its handle must exist before BeginInvoke is
            // used. The control also serves as the lock for parameter updates.
            m_AsyncControl = new System.Windows.Forms.Control();
            m_AsyncControl.CreateControl();

            m_CentralUpdate = centralUpdate;
            m_CentralUpdate.Connect(this);

            m_ParameterTimer = new System.Timers.Timer();
            m_ParameterTimer.Elapsed += new ElapsedEventHandler(m_ParameterTimer_Elapsed);

            m_parameters = new ParameterAcquisitionDE(this);

            // create the status acquisition collection based upon the ports actually in use
            int[] ports;
            DeviceAccessObj.GetPortsInUse(out ports);

            // The handler is removed before it is added, so the device never holds it twice, even
            // if it was added earlier.
            deviceAccessDE.LinkWrittenEvent -= m_CentralUpdate.LinkWasWritten;
            deviceAccessDE.LinkWrittenEvent += m_CentralUpdate.LinkWasWritten;

            // initialize list to all nulls
            List<StatusAcquisition> list = new List<StatusAcquisition>(ZenmeTro.DeviceAccess.PortCount);
            List<ControlAcquisition> tempControlList = new List<ControlAcquisition>(ZenmeTro.DeviceAccess.PortCount);
            // Every per-port table is filled for all PortCount ports, not only those in use, so
            // any valid port index works. Ports that are not in use keep null status and control
            // entries.
            for (int i = 0; i < ZenmeTro.DeviceAccess.PortCount; ++i)
            {
                list.Add(null);
                m_bStsFdbk_Started[i] = false;
                m_bStsFdbk_ForUpdates[i] = false;
                m_bStsFdbk_ForControl[i] = false;
                tempControlList.Add(null);
                m_bControl_Started[i] = false;

                m_ControlTimers.Add(new System.Timers.Timer());
                m_ControlTimers[i].Elapsed += new ElapsedEventHandler(m_ControlTimers_Elapsed);

                m_ControlTimersUpdateObjs.Add(new object());
                m_ControlTimersDoControl.Add(false);

            }

            // now fill in the ports that are in use

            for (int i = 0; i < ports.Length; ++i)
            {
                list[ports[i]] = new StatusAcquisitionDE(this, ports[i]);
            }

            // save the results away
            m_status = new StatusAcquisitionCollectionDE(list);
            //Create Control object
            bool multiDriveMode = false;
            bool npb = DeviceAccessObj.ReadOnlyMode;
            DeviceAccessObj.IsMultiDriveMode(out multiDriveMode);
            try
            {
                // If the SI query throws, the connection is treated as non-SI.
                LibWrap.IsSIConnection(out m_bIsSIConnection);
            }catch
            {
                m_bIsSIConnection = false;
            }
            bool bIsOnline=false;
            DeviceAccessObj.IsDeviceOnline(out bIsOnline);

            // Control is offered only on port 0, and only when the device is online and not in
            // read-only mode. Otherwise every control entry stays null.
            npb |= (!bIsOnline);

            if (!npb)
                tempControlList[0] = new ControlAcquisitionDE(this, 0);
            m_control = new ControlAcquisitionCollectionDE(tempControlList);
        }
        /// <summary>
        /// The finalizer runs the same cleanup, so timers stop and the object leaves the central
        /// update even when Dispose is not called.
        /// </summary>
        ~AcquisitionUpdateDE()
        {
            DoDispose();
        }

        /// <summary>
        /// Destroys this object and it's member objects
        /// </summary>
        public override void Dispose()
        {
            DoDispose();
            base.Dispose();
                
        }

        protected void DoDispose()
        {
            // Every cleanup step swallows its own exception, so a failure in one step still lets
            // the later steps run.
            try
            {
                StopParameterUpdates();
            }
            catch
            {
            }

            // stop the control timers before disconnecting from CentralUpdate
            for (int i = 0; i < DeviceAccess.PortCount; i++)
            {
                try
                {
                    m_ControlTimers[i].Stop();
                }
                catch
                {
                }
            }
            // disconnect from the central update list
            try
            {
                m_CentralUpdate.Disconnect(this);
            }
            catch
            {
            }

        }

        /// <summary>
        /// This function runs whenever there is a Status Feedback update from the drive, and calls the similar virtual function in the base class
        /// </summary>
        /// <param name="e">Information about the status feedback update including the port number in use and new status code sent from the drive</param>
        protected internal void OnStatusFeedbackUpdate(StatusFeedbackEventArgs e)
        {
            base.OnStatusFeedbackUpdate(e);
        }

        /// <summary>
        /// This function runs whenever there is a Comms Lost event (e.g. I/O error during a status feedback update), and calls the similar virtual function in the base class
        /// </summary>
        /// <param name="e">Information about the Comms Lost event, including the port number in use</param>
        protected internal void OnCommLost(CommLostEventArgs e)
        {
            base.OnCommLost(e);
            
        }

        /// <summary>
        /// Internal function to start the recurring polling of the parameters.  It redirects the appropriate call to the CentralUpdateDE function
        /// </summary>
        /// <param name="UpdateRate">
        /// The parameter update interval in ms; values below 1 ms are treated as 1 ms.
        /// </param>
        /// <param name="Priority">
        /// Update priority: 
        /// LowPriority updates are in the "background", occurring when the thread does not need to do anything else. 
        /// HighPriority updates occur at an update rate that is not guaranteed to be met, but they will occur more often on average.
        /// </param>
        /// <returns>Error code from function call</returns>
        /// <remarks>
        /// Priority is included as a second parameter to allow the user to set the update rate and retain priority
        /// </remarks>
        internal int StartParameterUpdates(int UpdateRate, UpdatePriority Priority)
        {
            if (m_bParametersUpdating)
            {
                return 0;
            }
            else
            {
                lock (m_AsyncControl)
                {
                    m_bParametersUpdateAtRate = Priority == UpdatePriority.AtRate;

                    m_CentralUpdate.SetParameterUpdateInterval(this, Math.Max(1, UpdateRate));
                    m_CentralUpdate.AddParameters(this, m_ToAddToParamUpdate);
                    m_ToAddToParamUpdate.Clear();
                    // The local timer only collects values the central update has already read, so
                    // it runs at the same interval that line 229 gives the central update.
                    m_ParameterTimer.Interval = Math.Max(1, UpdateRate);
                    m_ParameterTimer.Start();
                    m_bParametersUpdating = true;
                }
            }
            return 0;
        }

        /// <summary>
        /// Internal function to stop the recurring polling of the parameters.  It redirects the appropriate call to the CentralUpdate function
        /// </summary>
        /// <returns>Error code from function call</returns>
        internal int StopParameterUpdates()
        {
             // Stopping keeps the current parameter IDs in the local queue, so a later
             // StartParameterUpdates resumes polling the same set.
             if (m_bParametersUpdating)
            {
                lock (m_AsyncControl)
                {
                    List<ParameterID> paramIds;
                    m_CentralUpdate.GetParameters(this, out paramIds);
                    m_ToAddToParamUpdate.Clear();
                    m_ToAddToParamUpdate.AddRange(paramIds);
                    m_CentralUpdate.RemoveParameters(this, paramIds);
                    m_ParameterTimer.Stop();
                    m_bParametersUpdating = false;
                }
            }
            return 0;
        }

        /// <summary>
        /// Internal function to add new Parameter IDs to the list of parameters to poll.  It redirects the appropriate call to the CentralUpdate function.
        /// </summary>
        /// <param name="ParameterIDs">A stack of the RADrvAPI.ParameterID's to add (append) to current list</param>
        /// <returns>Error code from function call</returns>
        internal int AddParameterUpdates(List<ParameterID> ParameterIDs)
        {
            //ensure thread-safe updates
            lock (m_AsyncControl)
            {
                // While stopped, IDs are only queued locally, and duplicates are skipped. While
                // running they go straight to the central update, and any duplicate handling there
                // is up to it.
                if (m_bParametersUpdating)
                    m_CentralUpdate.AddParameters(this, ParameterIDs);
                else
                {
                    foreach (ParameterID p in ParameterIDs)
                    {
                        if (!m_ToAddToParamUpdate.Contains(p))
                        {
                            m_ToAddToParamUpdate.Add(p);
                        }
                    }
                }
            }
            return 0;
        }

        /// <summary>
        /// Internal function to remove Parameter IDs from the list of parameters to poll.  It redirects the appropriate call to the CentralUpdate function.
        /// </summary>
        /// <param name="ParameterIDs">A stack of the RADrvAPI.ParameterID's for removal from list</param>
        /// <returns>Error code from function call</returns>
        internal int RemoveParameterUpdates(List<ParameterID> ParameterIDs)
        {
            //ensure thread-safe updates
            lock (m_AsyncControl)
            {
                // Walks backwards so RemoveAt does not shift entries that have not been checked
                // yet.
                for (int i = m_ToAddToParamUpdate.Count - 1; i >= 0; i--)
                {
                    if (ParameterIDs.Contains(m_ToAddToParamUpdate[i]))
                        m_ToAddToParamUpdate.RemoveAt(i);
                }
                // The central update is asked to remove the IDs even when polling is stopped. Its
                // return value is the result, even if the IDs were only in the local queue.
                return m_CentralUpdate.RemoveParameters(this, ParameterIDs);
            }
        }

        /// <summary>
        /// Internal function to inquire about the Parameter IDs to poll.  It redirects the appropriate call to the CentralUpdate function.
        /// </summary>
        /// <param name="ParameterIDs">Output; the stack of the RADrvAPI.ParameterID's found in the list</param>
        /// <returns>Error code from function call</returns>
        internal int GetParameterUpdates(out List<ParameterID> ParameterIDs)
        {
            //ensure thread-safe updates
            lock (m_AsyncControl)
            {
                // The result joins the IDs the central update holds with those queued locally, so
                // callers see the full set whether polling is running or not. The queued IDs are
                // added only when the central call returns 0.
                int retVal = m_CentralUpdate.GetParameters(this, out ParameterIDs);
                if (retVal == 0)
                {
                    ParameterIDs.AddRange(m_ToAddToParamUpdate);
                }
                return retVal;
            }
        }

        /// <summary>
        /// Internal function to start recurring polling of the feedback and parameters.
        /// </summary>
        /// <param name="nPortValue">The port the feedback and parameters are read from.</param>
        /// <returns>Error code from function call</returns>
        internal int StartStatusUpdates(int nPortValue)
        {
            // call through centrl update
            return m_CentralUpdate.StartStatusUpdates(this, nPortValue);
        }

        /// <summary>
        /// Internal function to stop recurring polling of the feedback.
        /// </summary>
        /// <param name="nPortValue">The port the feedback is read from.</param>
        /// <returns>Error code from function call</returns>
        internal int StopStatusUpdates(int nPortValue)
        {
            // call through central update
            return m_CentralUpdate.StopStatusUpdates(this, nPortValue);
        }

        /// <summary>
        /// Internal function used to find the description of the LogicStatus feedback from the drive
        /// </summary>
        /// <param name="nPortValue">The port number on which to poll for the logic status feedback</param>
        /// <param name="strStatusText">The string version of the logic status, as a reference to an output string</param>
        /// <returns>Error code from function call</returns>
        internal int GetStatusText(int nPortValue, out string strStatusText)
        {
            return DeviceAccessObj.GetDeviceStatusText(nPortValue, out strStatusText);
        }

        /// <summary>
        /// Internal function used to get the Port Device's support bits (only in DE version)
        /// </summary>
        /// <param name="nPortValue">The device port number</param>
        /// <param name="supportBits">The ProductOptionSupportBits representing the device's ability to support various products</param>
        /// <returns>Error code from function call</returns>
        internal int GetDeviceSupportBits(int nPortValue, out ProductOptionSupportBits supportBits)
        {
            return DeviceAccessObj.GetPortDeviceSupportBits(nPortValue, out supportBits);
        }

        /// <summary>
        /// Internal function to start a drive Control sequence.  Sets the control state, writes the command and reference, starts the control timer and hands the port to the CentralUpdate.
        /// </summary>
        /// <param name="nPortValue">The port number in use</param>
        /// <param name="DriveControlTimeout">Input and output; the timeout in ms in which the device must be controlled.  If the DriveControlTimeout is &lt; 1000, it is forced to be 1000.</param>
        /// <returns>Error code</returns>
        internal int StartControl(int nPortValue, ref int DriveControlTimeout)
        {
            // Values under 1000 ms are raised to 1000 before being used. The raised value is
            // written back to the caller through ref.
            if (DriveControlTimeout < 1000)
                DriveControlTimeout = 1000;
            ControlAcquisitionDE control;
            lock (m_ControlTimersUpdateObjs[nPortValue])
            {
                // Starting a port that is already under control returns 0 and writes nothing.
                if (m_ControlTimersDoControl[nPortValue])
                    return 0;

                control = Control[nPortValue] as ControlAcquisitionDE;
                // The drive's control state takes whole seconds, so the timeout is divided by 1000
                // and truncated. For example, 2500 ms becomes 2.
                if (this.DeviceAccessObj.SetControlState((int)(DriveControlTimeout / 1000)) != 0)
                {
                    this.m_AsyncControl.BeginInvoke(new DoOnLostControl_del(this.OnLostControl), new object[] { new LostControlEventArgs(nPortValue, My.Resources.RADrvAPIDEResource.control_write_error) });
                    return -1;
                }
                // The read is used only as a communication check: if it fails, start is aborted.
                // The values it reads are discarded.
                int nStatus;
                int nRef;
                if (this.DeviceAccessObj.GetLogicStatusAndFeedBack(out nStatus, out nRef) != 0)
                {
                    this.m_AsyncControl.BeginInvoke(new DoOnLostControl_del(this.OnLostControl), new object[] { new LostControlEventArgs(nPortValue, My.Resources.RADrvAPIDEResource.logicStatus_fdbk_read_error) });
                    return -1;
                }
                // A zero command and reference are written first, so the drive takes control from
                // a no-action state before the object's own command is sent.
                if (this.DeviceAccessObj.SetLogicCommandAndReference(0, 0) != 0)
                {
                    this.m_AsyncControl.BeginInvoke(new DoOnLostControl_del(this.OnLostControl), new object[] { new LostControlEventArgs(nPortValue, string.Format(My.Resources.RADrvAPIDEResource.command_write_error, 0)) });
                    return -1;
                }
                if (this.DeviceAccessObj.SetLogicCommandAndReference(control.LogicCommand, control.Reference) != 0)
                {
                    this.m_AsyncControl.BeginInvoke(new DoOnLostControl_del(this.OnLostControl), new object[] { new LostControlEventArgs(nPortValue, string.Format(My.Resources.RADrvAPIDEResource.command_write_error, nPortValue)) });
                    return -1;
                }
                // The command is re-sent at half the control timeout, so at least one resend lands
                // inside each timeout window. For example, a 2000 ms timeout gives a 1000 ms
                // resend interval.
                this.m_ControlTimers[nPortValue].Interval = DriveControlTimeout / 2;
                this.m_ControlTimers[nPortValue].Start();
                // The flag is set only after every write has succeeded. The failure paths above
                // return without starting the timer or informing the central update.
                this.m_ControlTimersDoControl[nPortValue] = true;
                this.m_CentralUpdate.StartControl(this, nPortValue);
            }
            return 0;
        }




        /// <summary>
        /// Internal function to stop a drive Control sequence.  Takes the drive out of control, and sets many other timers, etc.
        /// </summary>
        /// <param name="nPortValue">The port number in use</param>
        /// <returns>Error code</returns>
        internal int StopControl(int nPortValue)
        {
            ControlAcquisitionDE control;
            lock (m_ControlTimersUpdateObjs[nPortValue])
            {
                if (!m_ControlTimersDoControl[nPortValue])
                    return 0;

                control = Control[nPortValue] as ControlAcquisitionDE;
                // The current command is sent once more, then zero, and only then is the control
                // state cleared. This way the drive gets no-action before it leaves remote
                // control.
                if (this.DeviceAccessObj.SetLogicCommandAndReference(control.LogicCommand, control.Reference) != 0)
                {
                    this.m_AsyncControl.BeginInvoke(new DoOnLostControl_del(this.OnLostControl), new object[] { new LostControlEventArgs(nPortValue, string.Format(My.Resources.RADrvAPIDEResource.command_write_error, nPortValue)) });
                    return -1;
                }
                if (this.DeviceAccessObj.SetLogicCommandAndReference(0, 0) != 0)
                {
                    this.m_AsyncControl.BeginInvoke(new DoOnLostControl_del(this.OnLostControl), new object[] { new LostControlEventArgs(nPortValue, string.Format(My.Resources.RADrvAPIDEResource.command_write_error, 0)) });
                    return -1;
                }
                if (this.DeviceAccessObj.SetControlState(0) != 0)
                {
                    this.m_AsyncControl.BeginInvoke(new DoOnLostControl_del(this.OnLostControl), new object[] { new LostControlEventArgs(nPortValue, string.Format(My.Resources.RADrvAPIDEResource.command_write_error, 0)) });
                    return -1;
                }
                // If any write above fails, the method returns before this point. The timer and
                // flag are left as they were, and cleanup is left to OnLostControl, which was
                // queued on the control's thread.
                this.m_ControlTimers[nPortValue].Stop();
                this.m_ControlTimersDoControl[nPortValue] = false;
                this.m_CentralUpdate.StopControl(this, nPortValue);
            }
            return 0;
        }

        /// <summary>
        /// Event that occurs when we lost control due to comm error
        /// </summary>
        /// <param name="e">Class containing LostControlEventArgs</param>
        protected internal void OnLostControl(LostControlEventArgs e)
        {
            // first disable control, stop timers, mark us as off control, etc.
            try
            {
                lock (m_ControlTimersUpdateObjs[e.PortNumber])
                {
                    m_ControlTimers[e.PortNumber].Stop();
                    m_ControlTimersDoControl[e.PortNumber] = false;
                    m_CentralUpdate.StopControl(this, e.PortNumber);
                }
            }
            catch
            {
            }

            // then call base's event handlers
            base.OnLostControl(e);

        }

        /// <summary>
        /// Converts an integer to a 32-bit float of the same bit pattern (the same way control does it).
        /// This is useful if using with SI cards.
        /// </summary>
        /// <param name="i">Integer to convert</param>
        /// <returns>Single of the same bit pattern</returns>
        /// <remarks>The float representation is the only representation of floating points
        /// that SMARTDrive uses, but it uses the integer c++ type.  Converting back
        /// and forth can change the actual value of the number, so this function is
        /// necessary to translate the logic simulator, when it is altering a floating
        /// point value.</remarks>
        public float ConvertIntToFloatBitwise(int i)
        {
            // return a float whose bit pattern is that of the given integer

            // sign bit set: convert the magnitude and negate it
            if ((i & unchecked((Int32)0x80000000)) == (unchecked((Int32)0x80000000)))
            {
                i &= 0x7FFFFFFF;
                Single temp = System.BitConverter.ToSingle(System.BitConverter.GetBytes(i), 0);
                return (-1f * temp);
            }
            return System.BitConverter.ToSingle(System.BitConverter.GetBytes(i), 0);
        }

        /// <summary>
        /// Converts a float into an integer of the same bit pattern (the same way the SMARTDrive does it).
        /// This is useful if using with SI cards.
        /// </summary>
        /// <param name="f">Float (single) to convert</param>
        /// <returns>Integer of the same bit pattern</returns>
        /// <remarks>The float representation is the only representation of floating points
        /// that SMARTDrive uses, but it uses the integer c++ type.  Converting back
        /// and forth can change the actual value of the number, so this function is
        /// necessary to translate the logic simulator, when it is altering a floating
        /// point value.</remarks>
        public int ConvertFloatToIntBitwise(float f)
        {
            // return an int  whose bit pattern is that of the given float (single)
            return System.BitConverter.ToInt32(System.BitConverter.GetBytes(f), 0);
        }


        #region DE_only_functions


        /// <summary>
        /// Sets the Logic Command and Reference sent to the drive.
        /// </summary>
        /// <param name="nPortValue">The port number in use</param>
        /// <param name="nLogicCommand">The 32-bit Logic Command to send</param>
        /// <param name="nReference">The 32-bit Reference Value to send</param>
        /// <returns>Error code</returns>
        internal int SetLogicCommandAndReference(int nPortValue, int nLogicCommand, int nReference)
        {
            // The reference is range-checked against the limits from the last status read of this
            // port. That status must exist, or the lookup throws.
            StatusAcquisitionDE statusAcqDE = Status[nPortValue] as StatusAcquisitionDE;
            StructReferenceOrFeedBackInfo refInfo = statusAcqDE.RefAndFdbkInfo;

            // On an SI connection the reference and its limits hold float bit patterns, so they
            // are compared as floats. Otherwise they are compared as signed integers. Out of range
            // returns -1 and nothing is written.
            if (m_bIsSIConnection ) {
                if ( (ConvertIntToFloatBitwise(nReference) < ConvertIntToFloatBitwise(refInfo.nRefMinValue))
                || (ConvertIntToFloatBitwise(nReference) > ConvertIntToFloatBitwise(refInfo.nRefMaxValue)))
                return -1;
            }else if (nReference < refInfo.nRefMinValue || nReference > refInfo.nRefMaxValue) {
                return -1;
            }
                    lock (m_ControlTimersUpdateObjs[nPortValue])
                    {
                            // When the port is not under control, nothing is sent, yet 0 is
                            // returned. ControlAcquisitionDE then stores the values, and
                            // StartControl sends them.
                            if (!m_ControlTimersDoControl[nPortValue])
                            return 0;

                            if (this.DeviceAccessObj.SetLogicCommandAndReference(nLogicCommand, nReference) != 0)
                            {
                                        // The flag is cleared at once, under the lock, so the
                                        // timer stops re-sending before the queued OnLostControl
                                        // runs.
                                        m_ControlTimersDoControl[nPortValue] = false;
                                        this.m_AsyncControl.BeginInvoke(new DoOnLostControl_del(this.OnLostControl), new object[] { new LostControlEventArgs(nPortValue, string.Format(My.Resources.RADrvAPIDEResource.command_write_error, nPortValue)) });
                                        return -1;
                            }
                    }
            return 0;
        }
        #endregion

        #region Timer_events
        /// <summary>
        /// This is the event on timeout from the control timer.  It sets the command and reference again; if that fails, control is reported as lost.
        /// NOTE: It is crucial that the timeout interval for this timer is smaller than the control timeout...else if there's an error, the drive will drop out of control and not be able to be re-enabled.
        /// </summary>
        /// <param name="sender">System.Timers.Timer</param>
        /// <param name="e">System.Timers.EventArgs</param>
        private void m_ControlTimers_Elapsed(object sender, ElapsedEventArgs e)
        {
            
            // get control and port numbers
            int port = m_ControlTimers.IndexOf((System.Timers.Timer)sender);

            if (port == -1)
                return;

            // get the lock for this port
            if (Monitor.TryEnter(m_ControlTimersUpdateObjs[port]))
            {
                 try
                {
                    // A tick can still arrive after the flag is cleared, because Stop does not
                    // cancel an Elapsed call already queued.
                    if (!m_ControlTimersDoControl[port])
                        return;

                    ControlAcquisitionDE thisControl = Control[port] as ControlAcquisitionDE;
                    // resend command
                    if (DeviceAccessObj.SetLogicCommandAndReference(thisControl.LogicCommand, thisControl.Reference) != 0)
                    {
                        m_ControlTimersDoControl[port] = false;
                        // fire lost control
                        this.m_AsyncControl.BeginInvoke(new DoOnLostControl_del(this.OnLostControl), new object[] { new LostControlEventArgs(port, string.Format(My.Resources.RADrvAPIDEResource.command_write_error, port)) });
                       
                    }
                }
                finally
                {
                    Monitor.Exit(m_ControlTimersUpdateObjs[port]);
                }
            }
        }

        #endregion

        #region inherited properties

        public override IParametersAcquisition Parameters
        {
            get { return m_parameters; }
        }

        public override StatusAcquisitionCollection Status
        {
            get { return m_status; }
        }

        public override ControlAcquisitionCollection Control
        {
            get { return m_control; }
        }

        #endregion
        private delegate void DoOnParamUpdate_del(Parameters_ValIDEventArgs e);

        private void m_ParameterTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            // we need to lock so we can be sure the previous update is done
            // we use try so we dont queue up the event twice
            if (Monitor.TryEnter(m_ParamTimerUpdateObj))
            {
                try
                {
                    if (!m_bParametersUpdating)
                        return;

                    List<ParameterValue_ID> vals = m_CentralUpdate.GetLastValues(this);

                    // No event is raised when there are no new values. The results are posted to
                    // the control's thread with BeginInvoke, so handlers run there rather than on
                    // the timer thread.
                    if (vals.Count > 0)
                    {
                        //prepare to make async call
                        DoOnParamUpdate_del method = new DoOnParamUpdate_del(OnParametersUpdate);
                        object[] m_objArray = new object[1];
                        m_objArray[0] = new Parameters_ValIDEventArgs(vals);
                        this.m_AsyncControl.BeginInvoke(method, m_objArray);
                    }
                }
                finally
                {
                    Monitor.Exit(m_ParamTimerUpdateObj);
                }
            }
        
        }

    }// end of AcquisitionUpdateDE class


    ///<summary>
    ///A class that holds all the functions the user may call to acquire passive drive control information
    /// </summary>
    public class ControlAcquisitionCollectionDE : ControlAcquisitionCollection
    {
        /// <summary>
        /// Constructor for the ControlAcquisitionCollectionDE class
        /// </summary>
        /// <param name="list">List of control acquisitions</param>
        internal ControlAcquisitionCollectionDE(IList<ControlAcquisition> list)
            : base(list)
        {
        }

        /// <summary>
        /// The ControlAcquisitionDE for a given port
        /// </summary>
        /// <param name="nPortValue">The port number, in the range of [0,RADrvAPI.DeviceAccess.PortCount-1], that the user wants to use</param>
        /// <returns>The RADrvAPIDE.ControlAcquisitionDE object.  Null if the nPortValue is invalid, or if no control object exists for the port.</returns>
        public override ControlAcquisition this[int nPortValue]
        {
            get
            {
                // Out-of-range ports give null instead of an exception.
                if (nPortValue < 0
                    || nPortValue >= Count)
                {
                    return null;
                }
                return Items[nPortValue];
            }
        }

    } // end of ControlAcquisitionCollectionDE clas

    ///<summary>
    ///A class that holds all the functions the user may call to acquire passive drive control and feedback information
    /// </summary>
    public class StatusAcquisitionCollectionDE : StatusAcquisitionCollection
    {
        /// <summary>
        /// Constructor for the StatusAcquisitionCollectionDE class
        /// </summary>
        /// <param name="list">List of status acquisitions</param>
        internal StatusAcquisitionCollectionDE(IList<StatusAcquisition> list)
            : base(list)
        {
        }

        /// <summary>
        /// The StatusAcquisitionDE for a given port
        /// </summary>
        /// <param name="nPortValue">The port number, in the range of [0,RADrvAPI.DeviceAccess.PortCount-1], that the user wants to use</param>
        /// <returns>The RADrvAPIDE.StatusAcquisitionDE object.  Null if the nPortValue is invalid, if the port is unsupported, or if the port is not in use.</returns>
        public override StatusAcquisition this[int nPortValue]
        {
            get
            {
                // Out-of-range ports give null instead of an exception.
                if (nPortValue < 0
                    || nPortValue >= Count)
                {
                    return null;
                }
                return Items[nPortValue];
            }
        }

    } // end of StatusAcquisitionCollectionDE class

    /// <summary>
    /// Manages the polling of parameters from the drive
    /// </summary>
    public class ParameterAcquisitionDE : IParametersAcquisition
    {
        private AcquisitionUpdateDE m_AcqUpdateDE;
        protected internal List<ParameterID> m_UpdatingParameters = new List<ParameterID>();

        /// <summary>
        /// Constructor for the ParameterAcquisitionDE class
        /// </summary>
        /// <param name="actUpdateDE">The RADrvAPIDE.AcquisitionUpdateDE object containing this ParameterAcquisitionDE</param>
        internal ParameterAcquisitionDE(AcquisitionUpdateDE actUpdateDE)
        {
            m_AcqUpdateDE = actUpdateDE;
        }

        /// <summary>
        /// See RADrvAPI.IParametersAcquisition.StartUpdates
        /// </summary>
        public int StartUpdates(int UpdateRate, UpdatePriority Priority)
        {
            return m_AcqUpdateDE.StartParameterUpdates(UpdateRate, Priority);
        }

        /// <summary>
        /// See RADrvAPI.IParametersAcquisition.StopUpdates
        /// </summary>
        public int StopUpdates()
        {
            return m_AcqUpdateDE.StopParameterUpdates();
        }

        /// <summary>
        /// See RADrvAPI.IParametersAcquisition.AddRemoveParameters.AddUpdates
        /// </summary>
        public int AddUpdate(List<ParameterID> ParameterIDs)
        {
            return m_AcqUpdateDE.AddParameterUpdates(ParameterIDs);
        }

        /// <summary>
        /// See RADrvAPI.IParametersAcquisition.AddRemoveParameters.RemoveUpdate
        /// </summary>
        public int RemoveUpdate(List<ParameterID> ParameterIDs)
        {
            return m_AcqUpdateDE.RemoveParameterUpdates(ParameterIDs);
        }

        /// <summary>
        /// See RADrvAPI.IParametersAcquisition.AddRemoveParameters.GetUpdate
        /// </summary>
        public int GetUpdate(out List<ParameterID> ParameterIDs)
        {
            return m_AcqUpdateDE.GetParameterUpdates(out ParameterIDs);
        }
    } // end of ParameterAcquisitionDE Class


    /// <summary>
    /// A class that contains all the functions the user may call to poll drive status information.
    /// </summary>
    public class StatusAcquisitionDE : StatusAcquisition
    {
        /// <summary>
        /// The output object from the last read completion; includes information NEW to the DE driver
        /// </summary>
        public StructReferenceOrFeedBackInfo RefAndFdbkInfo
        {
            get
            {
                return Last_ReferenceAndFeedbackInfo;
            }
        }


        private AcquisitionUpdateDE m_AcqUpdateDE;

        /// <summary>
        /// Constructor for the StatusAcquisitionDE class
        /// </summary>
        /// <param name="acqUpdateDE">The RADrvAPI.AcquisitionUpdate.AcquisitionUpdateDE object containing this StatusAcquisitionDE</param>
        /// <param name="nPortNumber">The port number in use for the status acquisition</param>
        internal StatusAcquisitionDE(AcquisitionUpdateDE acqUpdateDE, int nPortNumber)
            : base(acqUpdateDE.DeviceAccessObj, nPortNumber)
        {
            m_AcqUpdateDE = acqUpdateDE;
        }

        /// <summary>
        /// See RADrvAPI.StatusAcquisition.StartUpdates
        /// </summary>
        /// 
        public override int StartUpdates()
        {
            return m_AcqUpdateDE.StartStatusUpdates(PortNumber);
        }

        /// <summary>
        /// See RADrvAPI.StatusAcquisition.StopUpdates
        /// </summary>
        public override int StopUpdates()
        {
            return m_AcqUpdateDE.StopStatusUpdates(PortNumber);
        }

        /// <summary>
        /// See RADrvAPI.StatusAcquisition.GetStatusText
        /// </summary>
        public override int GetStatusText(out string strStatusText)
        {
            return m_AcqUpdateDE.GetStatusText(PortNumber, out strStatusText);
        }

    }// end of StatusAcquisitionDE Class


    /// <summary>
    /// A class that contains all the functions the user may call to control the drive.
    /// </summary>
    public class ControlAcquisitionDE : ControlAcquisition
    {
        private AcquisitionUpdateDE m_AcqUpdateDE;

        internal int m_Status;
        internal int m_Reference;
        internal int m_Command;
        internal int m_Feedback;
        internal string m_strStatus = "";
        internal string m_strFeedback = "";

        internal bool m_bIsSIConnection;

        /// <summary>
        /// Constructor for the ControlAcquisitionDE class
        /// </summary>
        /// <param name="acqUpdateDE">The RADrvAPI.AcquisitionUpdate.AcquisitionUpdateDE object containing this ControlAcquisitionDE</param>
        /// <param name="nPortNumber">The port number in use for the control acquisition</param>
        internal ControlAcquisitionDE(AcquisitionUpdateDE acqUpdateDE, int nPortNumber)
            : base(acqUpdateDE.DeviceAccessObj, nPortNumber, acqUpdateDE.Status[nPortNumber])
        {
            m_AcqUpdateDE = acqUpdateDE;
            try
            {
                LibWrap.IsSIConnection(out m_bIsSIConnection);
            }
            catch
            {
                m_bIsSIConnection = false;
            }
        }


        /// <summary>
        /// Starts drive control for port
        /// </summary>
        /// <param name="DriveControlTimeout"> The timeout in ms in which the device must be controlled. Input and output; the timeout in ms in which the device must be controlled.  If the DriveControlTimeout is &lt; 1000, it is forced to be 1000.</param>
        /// <returns>Error code</returns>
        public override int StartControl(ref int DriveControlTimeout)
        {
            // by default command is no action
            m_Command = 0;
            m_Reference = 0;
            // start the control object
            int ret = base.StartControl(ref DriveControlTimeout);
            if (ret != 0)
                return ret;
            return m_AcqUpdateDE.StartControl(this.PortNumber, ref DriveControlTimeout);
        }

        /// <summary>
        /// Stops drive control for port
        /// </summary>
        /// <returns>Error code</returns>
        public override int StopControl()
        {
            return m_AcqUpdateDE.StopControl(this.PortNumber);
        }

        /// <summary>
        /// Sets the Reference 
        ///  Throws an exception if it could not be set for any reason.
        /// </summary>
        public override int Reference
        {
            get
            {
                return m_Reference;
            }

            set
            {
                // The stored command and reference change only when the call succeeds. A failure
                // throws and leaves the stored values unchanged.
                if (SetLogicCommandAndReference(m_Command, value) != 0)
                {
                    throw new Exception(My.Resources.RADrvAPIDEResource.Reference_Error);
                }
            }
        }//end of set

        /// <summary>
        /// Sets the Reference in terms of unit/time
        ///  Throws an exception if it could not be set for any reason.
        /// </summary>
        public override string ReferenceText
        {
            get
            {
                try
                {
                    // If the conversion throws, an empty string is returned instead.
                    return base.StatusAcq.ReferenceToText(m_Reference, m_bIsSIConnection);
                }
                catch
                {
                    return "";
                }
            }
            set
            {
                Reference = StatusAcq.TextToReference(value, m_bIsSIConnection);
            }//End of set
        }//End of __property

        /// <summary>
        /// Sets the 32-bit Logic Command
        ///  Throws an exception if it could not be set for any reason.
        /// </summary>
        public override int LogicCommand
        {
            get
            {
                return m_Command;
            }

            set
            {
                if (SetLogicCommandAndReference(value, m_Reference) != 0)
                {
                    throw new Exception(My.Resources.RADrvAPIDEResource.LogicCommand_Error);
                }
            }
        }

        /// <summary>
        /// Sets the Logic Command and Reference paramaters
        /// </summary>
        /// <param name="nLogicCommand">The 32-bit Logic Command to send, e.g. 0x0080 to Start</param>
        /// <param name="nReference">The 32-bit Reference Value to send like RPM</param>
        /// <returns>Error code</returns>
        public override int SetLogicCommandAndReference(int nLogicCommand, int nReference)
        {
            // Stores the values only when the write succeeds, or when the port is not yet under
            // control. The timer re-sends these stored values.
            int retVal = m_AcqUpdateDE.SetLogicCommandAndReference(this.PortNumber, nLogicCommand, nReference);
            if (retVal == 0)
            {
                m_Command = nLogicCommand;
                m_Reference = nReference;
            }
            return retVal;
        }

        /// <summary>
        /// Sets the Logic Command and Reference paramaters, where the Reference is written in the reference format (e.g. "1000 rpm")
        /// </summary>
        /// <param name="nLogicCommand">The 32-bit Logic Command to send</param>
        /// <param name="strReference">The Reference as text</param>
        /// <returns>Error code</returns>
        public override int SetLogicCommandAndReference(int nLogicCommand, string strReference)
        {
            // Goes through the integer overload, so the stored command and reference are
            // updated the same way and the timer re-sends the new values.
            int refInt = StatusAcq.TextToReference(strReference, m_bIsSIConnection);
            return SetLogicCommandAndReference(nLogicCommand, refInt);
        }


        /// <summary>
        /// Gets the MCA Logic Status in hexadecimal representation.
        /// NOTE: Unlike Feedback features, which also has a string description, LogicStatus does not have a hexadecimal description, and thus can only be read in Hex.
        /// </summary>
        /// <returns>MCA Logic Status in rotor-reference frame (Hexadecimal)</returns>
        public override int LogicStatus
        {
            get
            {
                return m_Status;
            }
        }

        /// <summary>
        /// Gets the status text from the currently defined MCALogicStatus feedback.
        /// </summary>
        /// <returns>MCA Logic Status description received in rotor-reference frame as ASCII text</returns>
        public override string StatusText
        {
            get
            {
                return m_strStatus;
            }
        }

        /// <summary>
        /// Gets the currently defined Feedback.
        /// </summary>
        /// <returns>Feedback in rotor-reference frame (Decimal)</returns>
        public override int Feedback
        {
            get
            {
                return m_Feedback;
            }
        }

        /// <summary>
        /// Gets the status text from the currently defined feedback.
        /// </summary>
        /// <returns>Feedback description as ASCII text in rotor-reference frame</returns>
        public override string FeedbackText
        {
            get
            {
                return m_strFeedback;
            }
        }
    } // end of ContolAcquisitionDE Class
} // end of RADrvAPIDE
