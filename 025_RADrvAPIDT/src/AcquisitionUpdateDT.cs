/*
 * Collects drive data from a client connection and republishes it as status and feedback per port,
 * as parameter values with their links, and as drive control on port 0. Connection callbacks only
 * queue data under a lock and set one of two events. A background thread waits on those events,
 * builds event arguments and posts them through a hidden WinForms Control, so the On... handlers
 * run on the thread that created the object. Parameter values are batched in m_ParameterUpdates
 * and sent either when every needed parameter has arrived or when a one-shot timer fires.
 * Registration methods return 0 on success, -1 once the callback is gone and -2 after an
 * exception, whose message is kept in LastError.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Threading;
using ZenmeTro;
using COMWrapperDT;
using System.Timers;
using System.Windows.Forms;
using System.Diagnostics;
using RADrvAPIDT.My.Resources;


namespace RADrvAPIDT
{
    /// <summary>
    /// Two Monitor locks are used. m_AsyncControl guards connection, registration and
    /// pending-status state. m_ParameterUpdates guards the parameter batch and m_NeedHaveParams. A
    /// thread that already holds one of them can take it again, and several nested calls here rely
    /// on that, such as the start methods calling Connect and UpdateThread calling
    /// DoParameterUpdate.
    /// </summary>
    class AcquisitionUpdateDT : AcquisitionUpdate
    {
        /// <summary>
        /// Set in the constructor and nulled by DoDispose; the registration and control methods
        /// check it and return -1 once it is null.
        /// </summary>
        protected ClientDataCallBack m_ClientDataCallBack = null;
        /// <summary>
        /// Read by UpdateThread only right after each wake-up, so it has to be cleared before an
        /// event is set to end the thread; otherwise the thread simply goes back to waiting.
        /// </summary>
        protected bool m_bContinueThread = true;
        protected string m_strLastError;
        protected Thread m_Thread;
        /// <summary>
        /// Registered parameters, kept without duplicates; AddUpdate and RemoveUpdate keep it in
        /// step with m_NeedHaveParams, and StartParameterUpdates subscribes the whole list.
        /// </summary>
        protected List<ParameterID> m_UpdatingParameters = new List<ParameterID>();
        /// <summary>
        /// Hidden control with a window handle; it is the BeginInvoke target that moves handlers
        /// and device reads onto the creating thread, and it is also the lock object for connection
        /// and status state.
        /// </summary>
        protected Control m_AsyncControl = null;
        protected internal DeviceAccessDT DeviceAccessObj
        {
            get
            {
                return m_DeviceAccessObj;
            }
        }
        /// <summary>
        /// Index 0 of the WaitAny array; set when status feedback is queued, and by Dispose to wake
        /// the thread.
        /// </summary>
        protected ManualResetEvent m_UpdateStatus = new ManualResetEvent(false);
        /// <summary>
        /// Index 1; set when the parameter batch may be complete. UpdateThread resets it before
        /// deciding whether to send.
        /// </summary>
        protected ManualResetEvent m_UpdateParams = new ManualResetEvent(false);
        bool m_bConnected = false;
        /// <summary>
        /// True between StartParameterUpdates and StopParameterUpdates; AddUpdate and RemoveUpdate
        /// only change the callback's subscription while it is set.
        /// </summary>
        bool m_bParametersUpdating = false;
        /// <summary>
        /// AddNeed and RemoveNeed track which registered parameters are needed, and SetHave tracks
        /// which have arrived in the current batch. HaveAll decides an immediate send, and
        /// ClearHave restarts the count after each send.
        /// </summary>
        UpdatingParams m_NeedHaveParams = new UpdatingParams();

        /// <summary>
        /// Current batch with one entry per parameter, holding the latest value and link. Entries
        /// are replaced in place, so several callbacks before a send collapse into one value.
        /// </summary>
        Dictionary<ParameterID, ParameterValue_ID> m_ParameterUpdates = new Dictionary<ParameterID, ParameterValue_ID>();

        ParameterAcquisitionDT m_parameters;
        StatusAcquisitionCollectionDT m_status;
        ControlAcquisitionCollectionDT m_control;
        /// <summary>
        /// Message of the most recent caught exception plus the name of the method that caught it;
        /// a successful call does not clear it.
        /// </summary>
        public string LastError
        {
            get
            {
                return m_strLastError;
            }
        }
        /// <summary>
        /// One-shot deadline that is started when a batch is incomplete and that sends whatever has
        /// arrived when it expires. StartParameterUpdates sets its interval from the update rate;
        /// until then it is 490 ms.
        /// </summary>
        System.Timers.Timer m_ParameterUpdateTimer = new System.Timers.Timer();

        /// <summary>
        /// Set together with the timer start and cleared by DoParameterUpdate. An expiry that finds
        /// it false does nothing, so a batch already sent by UpdateThread is not sent again.
        /// </summary>
        bool m_bParameterUpdateTimerRequested = false;

        /// <summary>
        /// These are per-port flags keyed by port numbers 0 to PortCount-1, all false at first:
        /// whether the callback's feedback is running, and whether clients or control want it. A
        /// port outside that range has no key, and unboxing its null value to bool throws.
        /// </summary>
        Hashtable //of int, bool
            m_bStsFdbk_Started = new Hashtable();
        Hashtable //of int, bool
            m_bStsFdbk_ForUpdates = new Hashtable();
        Hashtable //of int, bool
            m_bStsFdbk_ForControl = new Hashtable();

        /// <summary>
        /// Latest unprocessed status per port; a newer callback for the same port overwrites the
        /// older one, so the thread only sees the last state.
        /// </summary>
        Hashtable //of int, StatusFeedbackEventArgs
            m_StsFdbk_NeedsUpdated = new Hashtable();

        /// <summary>
        /// Whether drive control has been started on each port; the constructor creates a
        /// ControlAcquisitionDT for port 0 only.
        /// </summary>
        Hashtable //of int, bool
            m_bControl_Started = new Hashtable();

        private DeviceAccessDT m_DeviceAccessObj;

        /// <summary>
        /// Last communication state reported for each port, so a Lost or Found event is posted only
        /// when a new status differs from it.
        /// </summary>
        List<bool> m_PortLostComm;
        /// <summary>
        /// Set while OnLostControl runs, so that a nested call from its own StopControl returns at
        /// once.
        /// </summary>
        bool bInLostControl;

        /// <summary>
        /// Callbacks are assigned and the worker thread is running before Connect, so anything the
        /// connection starts delivering already has a handler and a consumer.
        /// </summary>
        protected internal AcquisitionUpdateDT(DeviceAccessDT DeviceAccessObject, ClientDataCallBack clientDataCallBack, CommLostEventHandler eh)
            : base(DeviceAccessObject, eh)
        {
            // CreateControl forces a window handle, without which BeginInvoke throws. Posted calls
            // then run on this constructing thread, which needs a message loop for them to be
            // delivered.
            m_AsyncControl = new Control();
            m_AsyncControl.CreateControl();

            m_DeviceAccessObj = DeviceAccessObject;

            m_parameters = new ParameterAcquisitionDT(this);

            int[] PortsInUse;
            
            DeviceAccessObj.GetPortsInUse(out PortsInUse);

            // Every per-port structure is sized to PortCount and prefilled with null or false, so
            // ports not in use still have entries and the Hashtable casts elsewhere find their
            // keys.
            m_PortLostComm = new List<bool>(DeviceAccess.PortCount);

            List<StatusAcquisition> Status = new List<StatusAcquisition>(DeviceAccess.PortCount);
            // This local shadows the Control property inside the constructor; everywhere else
            // Control means the collection built from this list.
            List<ControlAcquisition> Control = new List<ControlAcquisition>(DeviceAccess.PortCount);
            for (int i = 0; i < DeviceAccess.PortCount; i++)
            {
                Status.Add(null);
                Control.Add(null);

                m_bStsFdbk_Started[i] = false;
                m_bStsFdbk_ForUpdates[i] = false;
                m_bStsFdbk_ForControl[i] = false;

                m_PortLostComm.Add(false);

                m_bControl_Started[i] = false;
            }


            // Status objects exist only for ports in use; each entry of PortsInUse must be below
            // PortCount or the list indexer throws.
            for (int i = 0; i < PortsInUse.Length; i++)
            {
                Status[PortsInUse[i]] = new StatusAcquisitionDT(this, PortsInUse[i]);
            }

            m_status = new StatusAcquisitionCollectionDT(Status);

            bool bMultiDrive = false;
            bool ReadOnlyMode = DeviceAccessObj.ReadOnlyMode;
            DeviceAccessObj.IsMultiDriveMode(out bMultiDrive);
            bool bOnline = false;
            DeviceAccessObj.IsDeviceOnline(out bOnline);
            // An offline device is treated as read-only. For example, online with ReadOnlyMode
            // false gives port 0 a ControlAcquisitionDT, while offline or read-only leaves every
            // Control entry null.
            ReadOnlyMode |= !bOnline;

            if (!ReadOnlyMode)
            {
                //don't allow 404 control
                Control[0] = new ControlAcquisitionDT(this, 0);
            }
            
            m_control = new ControlAcquisitionCollectionDT(Control);

            // With AutoReset false the timer fires once per start; UpdateThread arms it again only
            // when an incomplete batch needs a deadline.
            m_ParameterUpdateTimer.AutoReset = false;
            m_ParameterUpdateTimer.Interval = 490;
            m_ParameterUpdateTimer.Elapsed += new ElapsedEventHandler(m_ParameterUpdateTimer_Elapsed);

            m_ClientDataCallBack = clientDataCallBack;

            // Plain assignment replaces any delegate the callback object already held for these
            // notifications.
            m_ClientDataCallBack.ParameterUpdate = new Parameters_ValIDEventHandler(m_ClientDataCallBack_ParameterUpdate);
            m_ClientDataCallBack.StatusUpdate_Partial = new StatusFeedbackEventHandler(m_ClientDataCallBack_StatusUpdate_Partial);
            m_ClientDataCallBack.LostControlUpdate = new EventHandler(m_ClientDataCallBack_LostControl);
            m_ClientDataCallBack.LinkUpdate = new EventHandler<LinkEventArgs>(m_ClientDataCallBack_LinkUpdate);

            // Being a background thread it does not keep the process alive; Dispose still stops it
            // explicitly.
            m_Thread = new Thread(new ThreadStart(UpdateThread));
            m_Thread.Name = "DT_AsyncUpdate";
            m_Thread.IsBackground = true;
            m_Thread.Start();

            Connect();
        }

        /// <summary>
        /// Runs on the callback's thread and only records the newest status for the port before
        /// waking UpdateThread. Taking the m_AsyncControl lock keeps it from changing the table
        /// while the thread drains it.
        /// </summary>
        void m_ClientDataCallBack_StatusUpdate_Partial(object sender, StatusFeedbackEventArgs e)
        {
            lock (m_AsyncControl)
            {
                m_StsFdbk_NeedsUpdated[e.PortNumber] = e;
                m_UpdateStatus.Set();
            }
        }

        /// <summary>
        /// Only port 0 is handled, and only while control is started there. The work is posted so
        /// that StopControl and the base notification run on the control's thread, not on the
        /// callback's.
        /// </summary>
        void m_ClientDataCallBack_LostControl(object sender, EventArgs e)
        {
            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "Error - AcquisitionUpdateDT::m_ClientDataCallBack_LostControl");
            if ((bool)m_bControl_Started[0])
            {
                m_AsyncControl.BeginInvoke(new DoOnLostControl_del(OnLostControl), new object[] { new LostControlEventArgs(0, RADrvAPIDTResource.ControlLost) });
            }
        }
        /// <summary>
        /// Worker loop that handles one kind of work per wake-up. Status is processed entirely
        /// under m_AsyncControl. Parameter work only chooses between an immediate send and arming
        /// the deadline timer. All results reach clients through BeginInvoke.
        /// </summary>
        private void UpdateThread()
        {
            ManualResetEvent[] MREs = new ManualResetEvent[] { m_UpdateStatus, m_UpdateParams };
            // When both events are set WaitAny returns the lower index, so status is served first;
            // the parameter event stays set and is picked up on the next pass.
            int WaitAnyValue = WaitHandle.WaitAny(MREs);
            while (m_bContinueThread)
            {
                if (WaitAnyValue == 0)
                {
                    //StatusUpdate
                    if (m_StsFdbk_NeedsUpdated.Count > 0)
                    {
                        StatusFeedbackEventArgs[] StatusArgs;
                        String strText;
                        int StatusArgsCount = 0;
                        bool bCommLost;

                        // The table is copied into an array and cleared under the same lock the
                        // callback takes, so no status can slip in between reading and Clear.
                        lock (m_AsyncControl)
                        {

                            StatusArgs = new StatusFeedbackEventArgs[m_StsFdbk_NeedsUpdated.Count];

                            foreach (DictionaryEntry e in m_StsFdbk_NeedsUpdated)
                            {
                                // A status word with the 65536 bit set is taken as lost
                                // communication, and its status text is then left empty instead of
                                // being read from the device cache.
                                bCommLost = (((e.Value as StatusFeedbackEventArgs).DriveLogicStatus & 65536) == 65536);
                                if (bCommLost)
                                {
                                    strText = "";
                                }
                                else
                                {
                                    DeviceAccessObj.GetCachingStatusText((int)e.Key, out strText);
                                }

                                // For example, port 1 reports the bit set while m_PortLostComm[1]
                                // is false, so the flag becomes true and one Lost event is posted.
                                // Later statuses with the bit set post nothing until one arrives
                                // without it, which posts Found.
                                if (bCommLost != m_PortLostComm[(int)e.Key])
                                {
                                    m_PortLostComm[(int)e.Key] = bCommLost;

                                    m_AsyncControl.BeginInvoke(new DoOnCommLost_del(OnCommLost),
                                        new object[] { new CommLostEventArgs((int)e.Key,
                                            (bCommLost) ? CommLostTypes.Lost : CommLostTypes.Found)
                                        });
                                }

                                // The new argument carries the trimmed cached text, with null
                                // turned into an empty string, in place of the callback's own
                                // status text, along with the callback's status word and feedback
                                // values.
                                StatusArgs[StatusArgsCount] =
                                    new StatusFeedbackEventArgs(
                                        (int)e.Key,
                                        (e.Value as StatusFeedbackEventArgs).DriveLogicStatus,
                                        ((strText == null) ? "" : (strText.Trim())),
                                        (e.Value as StatusFeedbackEventArgs).DriveFeedback,
                                        (e.Value as StatusFeedbackEventArgs).DriveFeedbackText
                                    );
                                StatusArgsCount++;
                            }
                            m_StsFdbk_NeedsUpdated.Clear();

                            for (int i = 0; i < StatusArgsCount; i++)
                            {
                                // Clients are notified only for ports whose feedback is wanted for
                                // updates or control; the feedback is copied into the control
                                // object either way.
                                if ((bool)m_bStsFdbk_ForUpdates[StatusArgs[i].PortNumber] ||
                                    (bool)m_bStsFdbk_ForControl[StatusArgs[i].PortNumber])
                                {
                                    m_AsyncControl.BeginInvoke(new DoOnStatusFeedbackUpdate_del(OnStatusFeedbackUpdate), new object[] { StatusArgs[i] });
                                }

                                // Only port 0 can hold a ControlAcquisitionDT, so for other ports
                                // the cast gives null and nothing is copied. Exceptions are
                                // swallowed so that one port does not stop the rest of the batch.
                                try
                                {
                                    ControlAcquisitionDT cDT = Control[StatusArgs[i].PortNumber] as ControlAcquisitionDT;
                                    if (cDT != null)
                                    {
                                        cDT.m_Feedback = StatusArgs[i].DriveFeedback;
                                        cDT.m_strFeedback = StatusArgs[i].DriveFeedbackText;
                                        cDT.m_Status = StatusArgs[i].DriveLogicStatus;
                                        cDT.m_strStatus = StatusArgs[i].DriveLogicStatusText;
                                    }
                                }
                                catch
                                {
                                }
                            }
                        }
                    }
                    // Reset comes after the drain; a status that arrives later sets the event
                    // again.
                    m_UpdateStatus.Reset();
                }
                else if (WaitAnyValue == 1)
                {
                    //ParamUpdate
                    m_UpdateParams.Reset();
                    // HaveAll means every needed parameter has arrived, so the batch is sent now.
                    // Otherwise the first incomplete wake-up arms the timer, and later ones leave
                    // the running deadline alone.
                    lock (m_ParameterUpdates)
                    {
                        if (m_NeedHaveParams.HaveAll)
                        {
                            //update
                            DoParameterUpdate();
                        }
                        else if (!m_ParameterUpdateTimer.Enabled)
                        {
                            // The request flag is set before the timer starts, so the Elapsed
                            // handler always sees it.
                            m_bParameterUpdateTimerRequested = true;

                            m_ParameterUpdateTimer.Enabled = true;
                        }
                    }
                }
                // Waiting at the end of the loop means m_bContinueThread is checked right after
                // each wake-up, which is how Dispose ends the loop.
                WaitAnyValue = WaitHandle.WaitAny(MREs);
            }
        }

        /// <summary>
        /// System.Timers.Timer raises Elapsed on a thread-pool thread, so this send can overlap
        /// UpdateThread; DoParameterUpdate takes the m_ParameterUpdates lock to keep the two apart.
        /// </summary>
        void m_ParameterUpdateTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            if (m_bParameterUpdateTimerRequested)
            {
                DoParameterUpdate();
            }
        }
        /// <summary>
        /// Posts the whole batch as one Parameters_ValIDEventArgs to the control's thread, then
        /// starts a new batch and stops the deadline.
        /// </summary>
        private void DoParameterUpdate()
        {
            lock (m_ParameterUpdates)
            {
                // With nothing queued, only the timer is stopped and no event is posted.
                if (m_ParameterUpdates.Count == 0)
                {
                    m_ParameterUpdateTimer.Enabled = false;
                    return;
                }
                ParameterValue_ID[] ids = new ParameterValue_ID[m_ParameterUpdates.Count];
                // Values are copied into a new list before the dictionary is cleared, so the
                // posted event keeps its data.
                m_ParameterUpdates.Values.CopyTo(ids, 0);
                Parameters_ValIDEventArgs v = new Parameters_ValIDEventArgs(
                    new List<ParameterValue_ID>(ids)
                );

                m_AsyncControl.BeginInvoke(new DoOnParamUpdate_del(OnParametersUpdate), new object[] { v });

                m_ParameterUpdates.Clear();
                // Restarting the need tracking means the next batch is complete only when every
                // needed parameter arrives again.
                m_NeedHaveParams.ClearHave();

                m_ParameterUpdateTimer.Enabled = false;
                m_bParameterUpdateTimerRequested = false;
            }
        }

        /// <summary>
        /// Merges callback values into the batch. For example, a batch holding A receives A and B:
        /// A gets the new value, keeps its known link and counts as arrived, while B is added as-is
        /// and ReadLink_ValueSet is posted for [B] before B counts. The parameter event is set here
        /// only when no link read was queued.
        /// </summary>
        void m_ClientDataCallBack_ParameterUpdate(object sender, Parameters_ValIDEventArgs e)
        {
            //Lock till value (and link if cached or non-medium)
            List<ParameterID> needsLinkUpdate = null;
            lock (m_ParameterUpdates)
            {
                foreach (ParameterValue_ID v in e.ParameterInfo)
                {
                    if (m_ParameterUpdates.ContainsKey(v.ParameterID))
                    {
                        m_ParameterUpdates[v.ParameterID] = new ParameterValue_ID(
                                v.ParameterID, v.EngineeringValue, v.InternalValue, m_ParameterUpdates[v.ParameterID].ParameterLink);
                        m_NeedHaveParams.SetHave(v.ParameterID, true);
                    }
                    else
                    {
                        m_ParameterUpdates.Add(v.ParameterID, v);
                        if (needsLinkUpdate == null)
                        {
                            needsLinkUpdate = new List<ParameterID>();
                        }
                        needsLinkUpdate.Add(v.ParameterID);
                    }
                }
            }
            // The posted link read sets the parameter event itself when a read succeeds, so no Set
            // is needed on this path.
            if (needsLinkUpdate != null)
            {
                //don't use lock on link, value lock as it can cause deadlock if read request is needed
                m_AsyncControl.BeginInvoke(new del_ReadLink_ValueSet(ReadLink_ValueSet), new object[] { needsLinkUpdate });
            }
            else
            {
                m_UpdateParams.Set();
            }
        }
        protected delegate void del_ReadLink_ValueSet(List<ParameterID> parameters);
        /// <summary>
        /// Runs on the UI thread; m_ParameterUpdates is locked only around dictionary access, not
        /// during the link read (see the note in the caller).
        /// Only parameters whose link read returns 0 are marked complete.
        /// </summary>
        protected void ReadLink_ValueSet(List<ParameterID> parameters)
        {
            // Becomes true on the first successful link read, not only when all succeed; one
            // success is enough to wake UpdateThread, which then checks HaveAll.
            bool bHaveAll = false;

            foreach (ParameterID parameter in parameters)
            {
                bool bContains;
                lock (m_ParameterUpdates)
                {
                    bContains = m_ParameterUpdates.ContainsKey(parameter);
                }
                if (bContains)
                {
                    // The entry may have been sent and removed between the two locked checks; in
                    // that case the link just read is dropped.
                    int nLinkValue; if (0 == m_DeviceAccessObj.GetParameterLinkValue(parameter, out nLinkValue))
                    {
                        lock (m_ParameterUpdates)
                        {
                            if (m_ParameterUpdates.ContainsKey(parameter))
                            {
                                ParameterValue_ID value = m_ParameterUpdates[parameter];
                                value = new ParameterValue_ID(parameter, value.EngineeringValue, value.InternalValue,
                                    new ParameterID(parameter.Port, nLinkValue, parameter.Type)
                                );
                                m_ParameterUpdates[parameter] = value;

                                m_NeedHaveParams.SetHave(parameter, true);
                                bHaveAll = true;
                            }
                        }
                    }
                }
            }
            if (bHaveAll)
            {
                m_UpdateParams.Set();
            }
        }

        /// <summary>
        /// Applies a link change from the callback. An existing entry keeps its value and gets the
        /// new link, and a parameter not yet in the batch is added with a null engineering value
        /// and internal value 0. At low priority a link of 0 counts as complete: an existing value
        /// is marked arrived at once, while a new entry first has its value read on the control's
        /// thread.
        /// </summary>
        void m_ClientDataCallBack_LinkUpdate(object sender, LinkEventArgs e)
        {
            lock (m_ParameterUpdates)
            {
                if (m_ParameterUpdates.ContainsKey(e.Parameter))
                {
                    ParameterValue_ID val = m_ParameterUpdates[e.Parameter];
                    val = new ParameterValue_ID(e.Parameter, val.EngineeringValue, val.InternalValue,
                        new ParameterID(e.Parameter.Port, e.LinkValue, e.Parameter.Type)
                    );
                    
                    m_ParameterUpdates[e.Parameter] = val;

                    if ((e.LinkValue == 0) &&
                        (m_ClientDataCallBack.UpdatePriority == UpdatePriority.Low))
                    {
                        m_NeedHaveParams.SetHave(e.Parameter, true);
                        m_UpdateParams.Set();
                    }
                }
                else
                {
                    //add dummy value
                    ParameterValue_ID val = new ParameterValue_ID(e.Parameter, null, 0,
                        new ParameterID(e.Parameter.Port, e.LinkValue, e.Parameter.Type)
                    );
                    m_ParameterUpdates.Add(e.Parameter, val);

                    if ((e.LinkValue == 0) &&
                        (m_ClientDataCallBack.UpdatePriority == UpdatePriority.Low))
                    {
                        //need to get a value
                        m_AsyncControl.BeginInvoke(
                            new del_ReadValues_LinkClear(ReadValues_LinkClear),
                            new object[] { e.Parameter }
                        );
                    }
                }
            }
        }
        protected delegate void del_ReadValues_LinkClear(ParameterID parameter);
        /// <summary>
        /// Runs on the UI thread and reads the value directly from the drive; the entry is left
        /// unchanged if either the read or the conversion fails. m_ParameterUpdates is locked
        /// only around dictionary access, not during the read.
        /// </summary>
        protected void ReadValues_LinkClear(ParameterID parameter)
        {
            bool bContains;
            lock (m_ParameterUpdates)
            {
                bContains = m_ParameterUpdates.ContainsKey(parameter);
            }
            if (bContains)
            {
                string strEngineeringValue;
                int nInternalValue;
                if (
                    (0 == m_DeviceAccessObj.GetParameterValue(
                        parameter, out nInternalValue)) &&
                    (0 == m_DeviceAccessObj.ConvertParameterInternalValueToEngineer(
                        parameter, nInternalValue, out strEngineeringValue))
                    )
                {
                    lock (m_ParameterUpdates)
                    {
                        if (m_ParameterUpdates.ContainsKey(parameter))
                        {
                            ParameterValue_ID val = m_ParameterUpdates[parameter];
                            // The stored ParameterID and link are kept; only the internal value
                            // and its engineering text are replaced.
                            val = new ParameterValue_ID(val.ParameterID, strEngineeringValue, nInternalValue, val.ParameterLink);

                            m_ParameterUpdates[parameter] = val;
                            m_NeedHaveParams.SetHave(parameter, true);
                            m_UpdateParams.Set();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// A second call returns at once. Port 0 status feedback is started together with the
        /// connection and is stopped only by Disconnect.
        /// </summary>
        protected void Connect()
        {
            lock (m_AsyncControl)
            {
                if (m_bConnected)
                {
                    return;
                }
                m_ClientDataCallBack.ConnectToCallBack_StartDA();
                SetStatusFdbkUpdates_0(true);

                m_bConnected = true;
            }
        }
        /// <summary>
        /// Undoes things in this order: control, client status feedback, parameter updates, port 0
        /// feedback, then the connection. Each stage has its own try, so a failure in one still
        /// lets the later ones run.
        /// </summary>
        protected void Disconnect()
        {
            lock (m_AsyncControl)
            {
                try
                {
                    // The keys are copied first because StopControl and StopStatusFeedbackUpdates
                    // write to these same Hashtables, and writing to a Hashtable invalidates an
                    // enumerator over it.
                    foreach (int i in new ArrayList(m_bStsFdbk_ForControl.Keys))
                    {
                        if ((bool)m_bStsFdbk_ForControl[i])
                        {
                            StopControl(i);
                        }
                    }
                }
                catch
                { }
                try
                {
                    foreach (int i in new ArrayList(m_bStsFdbk_ForUpdates.Keys))
                    {
                        if ((bool)m_bStsFdbk_ForUpdates[i])
                        {
                            StopStatusFeedbackUpdates(i);
                        }
                    }
                }
                catch
                { }
                try
                {
                    StopParameterUpdates();
                }
                catch
                { }
                try
                {
                    SetStatusFdbkUpdates_0(false);
                }
                catch
                { }
                try
                {
                    // m_bConnected is cleared only after the disconnect call returns, so a
                    // disconnect that throws leaves the object marked connected.
                    if (m_bConnected && (m_ClientDataCallBack != null))
                    {
                        m_ClientDataCallBack.DisconnectCallBack_StopDA();

                        m_bConnected = false;
                    }
                }
                catch
                { }
            }
        }

        /// <summary>
        /// Shared by Dispose and the finalizer. Afterwards m_ClientDataCallBack is null, so the
        /// registration methods return -1.
        /// </summary>
        protected void DoDispose()
        {
            Disconnect();
            lock (m_AsyncControl)
            {
                if (m_ClientDataCallBack != null)
                {
                    m_ClientDataCallBack.Dispose();
                    m_ClientDataCallBack = null;
                }
            }
        }
        /// <summary>
        /// The flag is cleared before the status event is set, so the woken thread leaves its loop.
        /// The join waits at most one second before the thread is aborted.
        /// </summary>
        public override void Dispose()
        {
            DoDispose();
            lock (m_AsyncControl)
            {
                try
                {
                    if ((m_Thread != null) && (m_Thread.ThreadState != System.Threading.ThreadState.Unstarted))
                    {
                        m_bContinueThread = false;
                        m_UpdateStatus.Set();
                        if (!m_Thread.Join(1000))
                        {
                            m_Thread.Abort();
                        }
                    }
                    m_Thread = null;
                }
                catch
                { }
            }
            base.Dispose();
        }
        /// <summary>
        /// Same shutdown as Dispose except that the thread is only signalled to leave its loop and
        /// is not waited for.
        /// </summary>
        ~AcquisitionUpdateDT()
        {
            DoDispose();
            lock (m_AsyncControl)
            {
                try
                {
                    if ((m_Thread != null) && (m_Thread.ThreadState != System.Threading.ThreadState.Unstarted))
                    {
                        m_bContinueThread = false;
                        m_UpdateStatus.Set();
                    }
                    m_Thread = null;
                }
                catch
                { }
            }
        }

        /// <summary>
        /// Starts periodic delivery of all registered parameters and returns 0 without changes if
        /// it is already running. Online, the whole list is subscribed and unsolicited updates are
        /// started, and the two codes are ORed together. Offline, only unsolicited updates are
        /// started, and the values are read once from the device on the control's thread.
        /// </summary>
        internal int StartParameterUpdates(int UpdateRate, UpdatePriority Priority)
        {
            if (UpdateRate == 500)
            {
                //no exact division
                UpdateRate = 499;
            }
            lock (m_AsyncControl)
            {
                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);

                if (m_bParametersUpdating)
                {
                    return 0;
                }

                // Offline, Normal priority drops to Low, which is the priority under which link
                // updates with link 0 count as complete.
                if (!bOnline && (Priority == UpdatePriority.Normal))
                {
                    Priority = UpdatePriority.Low;
                }

                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        Connect();

                        // The update rate also becomes the batch deadline. A rate of 0 or less
                        // makes the Interval setter throw, which is caught and gives -2.
                        m_ParameterUpdateTimer.Interval = UpdateRate;

                        m_ClientDataCallBack.UpdateRate = Math.Max(UpdateRate, 1);
                        m_ClientDataCallBack.UpdatePriority = Priority;

                        int rVal = 0;

                        if (bOnline)
                        {
                            rVal |= m_ClientDataCallBack.AddUpdate(m_UpdatingParameters);

                        }
                        rVal |= m_ClientDataCallBack.StartUnsolicitedParamUpdate();

                        m_bParametersUpdating = true;

                        if (!bOnline)
                        {
                            m_AsyncControl.BeginInvoke(new del_InitialOfflineRead(InitialOfflineRead), new object[] { m_UpdatingParameters });
                        }
                        return rVal;
                    }
                    catch (System.Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::StartParameterUpdates()");
                        return -2;
                    }
                }
                else
                {
                    return -1;
                }
            }
        }

        private delegate void del_InitialOfflineRead(List<ParameterID> parameters);
        /// <summary>
        /// Reads value, engineering text and link for each parameter; a parameter failing any of
        /// the three reads is skipped and stays incomplete. Runs on the UI thread; m_ParameterUpdates
        /// is locked only around dictionary access, not during the reads.
        /// </summary>
        private void InitialOfflineRead(List<ParameterID> parameters)
        {
            int i, j;
            String s;
            ParameterValue_ID v;
            foreach(ParameterID pid in parameters)
            {
                if (
                    (0 == m_DeviceAccessObj.GetParameterValue(pid, out i)) &&
                    (0 == m_DeviceAccessObj.ConvertParameterInternalValueToEngineer(pid, i, out s)) &&
                    (0 == m_DeviceAccessObj.GetParameterLinkValue(pid, out j))
                    )
                {
                    v = new ParameterValue_ID(pid, s, i, new ParameterID(pid.Port, j, pid.Type));

                    lock (m_ParameterUpdates)
                    {
                        if (m_ParameterUpdates.ContainsKey(pid))
                        {
                            m_ParameterUpdates[pid] = v;
                        }
                        else
                        {
                            m_ParameterUpdates.Add(pid, v);
                        }
                        m_NeedHaveParams.SetHave(pid, true);
                    }
                }
            }
            // The event is set even if no read succeeded, so UpdateThread still checks HaveAll and
            // arms the deadline for an incomplete batch.
            m_UpdateParams.Set();
        }

        /// <summary>
        /// Returns 0 when updates are not running. The flag is cleared before any callback call, so
        /// even a throwing call leaves updates marked stopped. The returned code comes from the
        /// stop call alone.
        /// </summary>
        internal int StopParameterUpdates()
        {
            lock (m_AsyncControl)
            {
                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);

                if (!m_bParametersUpdating)
                {
                    return 0;
                }

                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        m_bParametersUpdating = false;

                        int rVal = 0;

                        if (bOnline)
                        {
                            m_ClientDataCallBack.RemoveUpdate(m_UpdatingParameters);
                        }
                        rVal |= m_ClientDataCallBack.StopUnsolicitedParamUpdate();

                        return rVal;
                    }
                    catch (System.Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::StopParameterUpdates()");
                        return -2;
                    }
                }
                else
                {
                    return -1;
                }
            }
        }

        /// <summary>
        /// Registers parameters. Only those not already registered stay in the local copy and are
        /// passed on. While updates run, they are subscribed at once when online or read once from
        /// the device when offline; otherwise they wait for StartParameterUpdates.
        /// </summary>
        internal int AddUpdate(List<ParameterID> Parameters)
        {
            lock (m_AsyncControl)
            {
                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);

                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        List<ParameterID> parameters = new List<ParameterID>(Parameters.ToArray());
                        // Walking backwards keeps RemoveAt from shifting entries not yet visited.
                        // A parameter repeated in the input is kept once: its last occurrence is
                        // registered, and the earlier ones then match it and are dropped.
                        for (int i = parameters.Count - 1; i >= 0; i--)
                        {
                            if (m_UpdatingParameters.Contains(parameters[i]))
                            {
                                parameters.RemoveAt(i);
                            }
                            else
                            {
                                m_UpdatingParameters.Add(parameters[i]);

                                m_NeedHaveParams.AddNeed(parameters[i]);
                            }
                        }

                        int rVal = 0;
                        
                        if (m_bParametersUpdating)
                        {
                            if (bOnline)
                            {
                                rVal = m_ClientDataCallBack.AddUpdate(parameters);
                            }
                            if (!bOnline)
                            {
                                m_AsyncControl.BeginInvoke(new del_InitialOfflineRead(InitialOfflineRead), new object[] { parameters });
                            }
                        }
                        return rVal;
                    }
                    catch (System.Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::AddUpdate()");
                        return -2;
                    }
                }
                else
                {
                    return -1;
                }
            }
        }

        /// <summary>
        /// Unregisters parameters. Those that were never registered are dropped from the local
        /// copy, so the callback only sees parameters it was given. The subscription changes only
        /// while updates run and the device is online.
        /// </summary>
        internal int RemoveUpdate(List<ParameterID> Parameters)
        {
            lock (m_AsyncControl)
            {
                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);

                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        List<ParameterID> parameters = new List<ParameterID>(Parameters);

                        int rVal = 0;
                        for (int i = parameters.Count - 1; i >= 0; i--)
                        {
                            // List.Remove deletes one occurrence and reports whether it found one;
                            // since the registered list holds no duplicates, one call is enough.
                            if (!m_UpdatingParameters.Remove(parameters[i]))
                            {
                                parameters.RemoveAt(i);
                            }
                            else
                            {
                                m_NeedHaveParams.RemoveNeed(parameters[i]);
                            }
                        }
                        
                        if (m_bParametersUpdating)
                        {
                            if (bOnline)
                            {
                                rVal = m_ClientDataCallBack.RemoveUpdate(parameters);
                            }
                        }
                        return rVal;
                    }
                    catch (System.Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::RemoveUpdate()");
                        return -2;
                    }
                }
                else
                {
                    return -1;
                }
            }
        }

        /// <summary>
        /// Returns a copy so the caller cannot change the registered list; Parameters is null
        /// whenever -1 or -2 is returned.
        /// </summary>
        internal int GetUpdate(out List<ParameterID> Parameters)
        {
            lock (m_AsyncControl)
            {
                Parameters = null;
                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        Parameters = new List<ParameterID>(m_UpdatingParameters.ToArray());
                        return 0;
                    }
                    catch (System.Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::GetUpdate()");
                        return -2;
                    }
                }
                else
                {
                    return -1;
                }
            }
        }

        /// <summary>
        /// Starts or stops port 0 feedback, which belongs to the connection rather than to client
        /// requests. Offline it returns 0 without changing anything. The started flag changes only
        /// on a 0 result, so it tracks what the callback accepted.
        /// </summary>
        int SetStatusFdbkUpdates_0(bool bStart)
        {
            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "AcquisitionUpdateDT.cs::SetStatusFdbkUpdates_0(, bStart =" + bStart);
            lock (m_AsyncControl)
            {
                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);
                if (!bOnline)
                {
                    return 0;
                }

                int rVal = 0;

                if (bStart)
                {
                    if (!(bool)m_bStsFdbk_Started[0])
                    {
                        rVal = m_ClientDataCallBack.StartStatusFeedbackUpdates(0);
                        if (rVal == 0)
                        {
                            m_bStsFdbk_Started[0] = true;
                        }
                    }
                }
                else
                {
                    if ((bool)m_bStsFdbk_Started[0])
                    {
                        rVal = m_ClientDataCallBack.StopStatusFeedbackUpdates(0);
                        if (rVal == 0)
                        {
                            m_bStsFdbk_Started[0] = false;
                        }
                    }
                }

                return rVal;
            }
        }

        /// <summary>
        /// Keeps a port's feedback running while either of its two users wants it: client updates
        /// or control. Example for port 2: starting for updates starts feedback and sets
        /// ForUpdates; starting for control only sets ForControl; stopping updates clears
        /// ForUpdates and feedback stays on; stopping control clears the last user and stops
        /// feedback.
        /// </summary>
        int SetStatusFdbkUpdates(int nPortNumber, bool bStart, bool bForUpdates)
        {
            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "AcquisitionUpdateDT.cs::SetStatusFdbkUpdates(nPortNumber = "+nPortNumber + ", bStart ="+bStart+", bForUpdates = "+bForUpdates+")");
            lock (m_AsyncControl)
            {
                int rVal = 0;

                if (bStart)
                {
                    // Port 0 is excluded because SetStatusFdbkUpdates_0 manages its feedback; only
                    // the usage flag is recorded for it. The usage flag is set even when the start
                    // call returns an error, and that error is returned.
                    if (!(bool)m_bStsFdbk_Started[nPortNumber] && (nPortNumber != 0))
                    {
                        rVal = m_ClientDataCallBack.StartStatusFeedbackUpdates(nPortNumber);
                        if (rVal == 0)
                        {
                            m_bStsFdbk_Started[nPortNumber] = true;
                        }
                    }
                    if (bForUpdates)
                    {
                        m_bStsFdbk_ForUpdates[nPortNumber] = true;
                    }
                    else
                    {
                        m_bStsFdbk_ForControl[nPortNumber] = true;
                    }
                }
                else
                {
                    if (bForUpdates)
                    {
                        m_bStsFdbk_ForUpdates[nPortNumber] = false;
                    }
                    else
                    {
                        m_bStsFdbk_ForControl[nPortNumber] = false;
                    }
                    if ((bool)m_bStsFdbk_Started[nPortNumber] &&
                        !(bool)m_bStsFdbk_ForUpdates[nPortNumber] &&
                        !(bool)m_bStsFdbk_ForControl[nPortNumber] && (nPortNumber != 0))
                    {
                        rVal = m_ClientDataCallBack.StopStatusFeedbackUpdates(nPortNumber);
                        if (rVal == 0)
                        {
                            m_bStsFdbk_Started[nPortNumber] = false;
                        }
                    }
                }

                return rVal;
            }
        }

        /// <summary>
        /// Offline it returns 0 and records nothing. Otherwise it makes sure the connection exists
        /// and marks the port's feedback as wanted for client updates. A port with no key in the
        /// flag tables throws when its flag is unboxed, giving -2.
        /// </summary>
        internal int StartStatusFeedbackUpdates(int nPortNumber)
        {
            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "AcquisitionUpdateDT.cs::StartStatusFeedbackUpdates(, nPortNumber =" + nPortNumber );
            lock (m_AsyncControl)
            {
                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);
                if (!bOnline)
                {
                    return 0;
                }
                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        Connect();

                        int rVal = 0;

                        rVal = SetStatusFdbkUpdates(nPortNumber, true, true);

                        return rVal;
                    }
                    catch (Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::StartStatusFeedbackUpdates()");
                        return -2;
                    }
                }
                else
                {
                    return -1;
                }
            }
        }

        protected internal int StopStatusFeedbackUpdates(int nPortNumber)
        {
            lock (m_AsyncControl)
            {
                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);
                if (!bOnline)
                {
                    return 0;
                }
                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        int rVal = 0;

                        rVal = SetStatusFdbkUpdates(nPortNumber, false, true);

                        // This drops queued status for every port, not just this one, under the
                        // same lock the worker drains with.
                        this.m_StsFdbk_NeedsUpdated.Clear();
                        return rVal;
                    }
                    catch (Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::StartStatusFeedbackUpdates()");
                        return -2;
                    }
                }
                else
                {
                    return -1;
                }
            }
        }

        /// <summary>
        /// Starts drive control: control is registered as a feedback user, the callback is asked to
        /// start control with the timeout, which it may change through ref, control is marked
        /// started, and then the cached command and reference are sent. Offline or already started
        /// returns 0 without doing anything.
        /// </summary>
        protected internal int StartControl(int nPortNumber, ref int DriveControlTimeout)
        {
            lock (m_AsyncControl)
            {
                Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "AcquisitionUpdateDT.cs::StartControl(, nPortNumber =" + nPortNumber + ", DriveControlTimeout =" + DriveControlTimeout);

                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);
                if (!bOnline)
                {
                    return 0;
                }
                if ((bool)m_bControl_Started[nPortNumber])
                {
                    return 0;
                }

                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        Connect();

                        int rVal = 0;

                        // If the port cannot be registered as a feedback user, control is not
                        // started and that code is returned.
                        rVal = SetStatusFdbkUpdates(nPortNumber, true, false);
                        if (rVal != 0)
                        {
                            return rVal;
                        }                        
                        rVal = m_ClientDataCallBack.StartControl(ref DriveControlTimeout);
                        if (rVal == 0)
                        {
                            // The started flag is set before the write below because
                            // SetLogicCommandAndReference sends nothing while it is false.
                            m_bControl_Started[nPortNumber] = true;
                            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "AcquisitionUpdateDT::StartControl m_bControl_Started[" + nPortNumber + "] == true");
                        }
                        else
                        {
                            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "ERROR AcquisitionUpdateDT::StartControl m_bControl_Started[" + nPortNumber + "] FAILED");
                            return rVal;
                        }

                        (Control[nPortNumber] as ControlAcquisitionDT).m_Command = 0;
                        (Control[nPortNumber] as ControlAcquisitionDT).m_Reference = 0;

                        //write back last cmd, ref (not zero! on restart of comms it would be zero)
                        rVal = SetLogicCommandAndReference(nPortNumber,
                            Control[nPortNumber].LogicCommand, Control[nPortNumber].Reference);

                        return rVal;
                    }
                    catch (Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::StartControl()");
                        return -2;
                    }
                }
                else
                {
                    return -1;
                }
            }
        }

        /// <summary>
        /// Stops control. Command and reference 0 are sent first, while control is still marked
        /// started, since the write is skipped for ports without started control. Then the port's
        /// control use of feedback is released and the callback stops control; the started flag is
        /// cleared only when that call returns 0.
        /// </summary>
        protected internal int StopControl(int nPortNumber)
        {
            lock (m_AsyncControl)
            {
                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);
                if (!bOnline)
                {
                    return 0;
                }
                if ((bool)m_bControl_Started[nPortNumber] == false)
                {
                    Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "AcquisitionUpdateDT::StopControl already stopped");
                    return 0;
                }

                Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "AcquisitionUpdateDT::StopControl 1");

                // A failed write calls OnLostControl, which calls StopControl again; the
                // bInLostControl guard stops that chain at the next level.
                SetLogicCommandAndReference(nPortNumber, 0, 0);

                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        int rVal = 0;
                        rVal = SetStatusFdbkUpdates(nPortNumber, false, false);
                        if (rVal != 0)
                        {
                            return rVal;
                        }
                        rVal = m_ClientDataCallBack.StopControl();

                        if (rVal == 0)
                        {
                            m_bControl_Started[nPortNumber] = false;
                        }
                        return rVal;
                    }
                    catch (Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::StopControl()");
                        return -2;
                    }
                }
                Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "ERROR AcquisitionUpdateDT::StopControl m_ClientDataCallBack == null");
                return -1;
            }
        }

        /// <summary>
        /// Sends a command and reference. Offline, or without started control, it returns 0 without
        /// sending. A non-zero result or an exception raises lost control on the calling thread,
        /// still holding m_AsyncControl, and that in turn stops control.
        /// </summary>
        internal int SetLogicCommandAndReference(int nPortNumber, int nLogicCommandValue, int nReferenceValue)
        {
            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "AcquisitionUpdateDT.cs::SetLogicCommandAndReference(nPortNumber = " + nPortNumber +
                ", nLogicCommandValue ="+nLogicCommandValue+", nReferenceValue = "+nReferenceValue+")");

            lock (m_AsyncControl)
            {
                bool bOnline = false;
                DeviceAccessObj.IsDeviceOnline(out bOnline);
                if (!bOnline)
                {
                    return 0;
                }
                if (!(bool)m_bControl_Started[nPortNumber])
                {
                    Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "ERROR AcquisitionUpdateDT::SetLogicCommandAndReference called w/o m_bControl_Started[]==true");
                    return 0;
                }
                if (m_ClientDataCallBack != null)
                {
                    try
                    {
                        int rVal = 0;
                        rVal = m_ClientDataCallBack.SetLogicCommandAndReference(nLogicCommandValue, nReferenceValue);

                        if (rVal != 0)
                        {
                            OnLostControl(new LostControlEventArgs(nPortNumber,
                                string.Format(RADrvAPIDTResource.NoSetCmdRef, nLogicCommandValue, nReferenceValue)));
                        }
                       
                        return rVal;
                    }
                    catch (Exception ex)
                    {
                        m_strLastError = ex.Message;
                        m_strLastError += System.Environment.NewLine + string.Format(RADrvAPIDTResource.in_function, "AcquisitionUpdateDT::SetLogicCommandAndReference()");
                        OnLostControl(new LostControlEventArgs(nPortNumber,
                                string.Format(RADrvAPIDTResource.NoSetCmdRef, nLogicCommandValue, nReferenceValue)));
                        return -2;
                    }
                }
                else
                {
                    return -1;
                }
            }
        }

        /// <summary>
        /// Reads the text directly from the device without taking a lock or checking the callback.
        /// </summary>
        internal int GetStatusText(int nPortNumber, out String strStatusText)
        {
            return DeviceAccessObj.GetDeviceStatusText(nPortNumber, out strStatusText);
        }

        /// <summary>
        /// Signatures of the handlers posted through m_AsyncControl.BeginInvoke.
        /// </summary>
        private delegate void DoOnParamUpdate_del(Parameters_ValIDEventArgs e);
        private delegate void DoOnStatusFeedbackUpdate_del(StatusFeedbackEventArgs e);
        private delegate void DoOnCommLost_del(CommLostEventArgs e);
        private delegate void DoOnLostControl_del(LostControlEventArgs e);

        /// <summary>
        /// Stops control on the port before passing the event to the base class. While this runs, a
        /// nested call caused by a failed zero write inside StopControl returns at once instead of
        /// recursing.
        /// </summary>
        protected override void OnLostControl(LostControlEventArgs e)
        {
            if (bInLostControl)
            {
                return;
            }
            bInLostControl = true;
            try
            {
                StopControl(e.PortNumber);
                base.OnLostControl(e);
            }
            finally
            {
                bInLostControl = false;
            }
        }

        /// <summary>
        /// These return the collections built in the constructor; UpdateThread and StartControl
        /// index the Control collection by port number.
        /// </summary>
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
    }
}
