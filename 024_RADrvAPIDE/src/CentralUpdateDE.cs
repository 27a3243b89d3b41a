/*
 * Acts as a shared polling hub between one device access object and any number of
 * AcquisitionUpdateDE subscribers. A 500 ms timer reads the status and feedback of each port and
 * caches the result per port, so subscribers share one device read. It then posts comm-lost and
 * status/feedback callbacks to subscribers through BeginInvoke on a hidden control that the
 * constructor creates. A separate background thread reads registered parameters on a schedule
 * ordered by time and keeps the newest value of each parameter in one shared table. GetLastValues
 * hands each subscriber only what changed since its previous call. Call Connect for a subscriber
 * before the Start/Stop methods or AddParameters, because those methods index the per-subscriber
 * flag table directly.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Timers;
using System.Threading;
using ZenmeTro;
using System.Diagnostics;
using System.Windows.Forms;


namespace RADrvAPIDE
{
    /// <summary>
    /// Owns the status timer and the parameter thread. Dispose stops both, and the finalizer does
    /// the same if Dispose was never called.
    /// </summary>
    public class CentralUpdateDE : IDisposable
    {

        /// <summary>
        /// Hidden control whose handle is created in the constructor. BeginInvoke on it runs
        /// subscriber callbacks on the thread that built this object, so that thread must run a
        /// message loop for callbacks to arrive. It is also the lock around creating, starting and
        /// tearing down the timer and the parameter thread.
        /// </summary>
        protected Control m_AsyncControl;

        /// <summary>
        /// Latest status and feedback read from one port, shared by every subscriber. The timer
        /// reuses these values for 250 ms before it reads the device again. The attribute only
        /// shapes how instances show in a debugger.
        /// </summary>
        [DebuggerDisplayAttribute("NotCommunicating = {NotCommunicating}, ID = {(Status > 0) ? ((Control_Status)Status).ToString() : \"\"}, Status = {StrStartus}, Feedback = {StrFeedback}, LastUpdate = {LastUpdate}.{LastUpdate.Millisecond}ms")]
        protected class PortStatus
        {
            /// <summary>
            /// Set by the timer when a device read on this port fails. The parameter thread checks
            /// it to skip reads on the port and drop their cached values.
            /// </summary>
            public bool NotCommunicating = false;
            /// <summary>
            /// Value of NotCommunicating at the end of the previous timer pass. A difference
            /// between the two triggers a comm-lost or comm-found callback.
            /// </summary>
            public bool PrevNotCommunicating = false;
            public int Status = 0;
            public int Feedback = 0;
            /// <summary>
            /// Event arguments built on the last pass, posted to each subscriber that wants status
            /// or control updates for this port.
            /// </summary>
            public ZenmeTro.StatusFeedbackEventArgs e = new ZenmeTro.StatusFeedbackEventArgs(0, 0, "", 0, "");
            /// <summary>
            /// Starts five seconds in the past so the first timer pass falls outside the 250 ms
            /// reuse window and reads the device.
            /// </summary>
            public DateTime LastUpdate = DateTime.UtcNow.AddSeconds(-5);
            public string StrStartus = "";
            public string StrFeedback = "";

        }//end class PortStatus

        /// <summary>
        /// Set of reasons to poll, one per subscriber and port. Each instance is itself the lock
        /// object guarding its UpdateReason.
        /// </summary>
        protected class LockableStatus
        {
            public StatusUpdateReasonState UpdateReason = StatusUpdateReasonState.Stopped;
        }//end class LockableStatus

        /// <summary>
        /// One PortStatus per port index, filled by the constructor and indexed directly by port
        /// number. Each entry is locked on its own.
        /// </summary>
        private volatile List<PortStatus> m_StatusLastUpdate = new List<PortStatus>();
        /// <summary>
        /// Maps each connected subscriber to its per-port flags, one entry per port. The dictionary
        /// itself is the lock for adding, removing and looking up subscribers.
        /// </summary>
        private volatile Dictionary<AcquisitionUpdateDE, List<LockableStatus>> m_AllStatus = new Dictionary<AcquisitionUpdateDE, List<LockableStatus>>();
        /// <summary>
        /// Held for the whole timer handler through TryEnter, so a tick that starts while the
        /// previous one is still running is skipped instead of waiting.
        /// </summary>
        private Object m_StatusTimerUpdateObj = new Object();

        /// <summary>
        /// One registration of a parameter by one subscriber. The same object sits in
        /// m_AllParameters and in the schedule lists, so RemoveParameters tells the thread to drop
        /// it by setting StopUpdating under the object's own lock.
        /// </summary>
        protected class ParamID_Interval
        {
            public int Interval;
            public ParameterID Parameter;
            /// <summary>
            /// Set by RemoveParameters. The thread then discards the entry without rescheduling it.
            /// </summary>
            public bool StopUpdating = false;
            /// <summary>
            /// Forces GetLastValues to return the next available value even if it equals the
            /// previous snapshot.
            /// </summary>
            public bool NotReadYet = false;
        }

        /// <summary>
        /// A parameter value paired with the UTC time at which it was read or copied.
        /// </summary>
        protected internal class DateTime_ValID
        {
            public ParameterValue_ID Value_ID;
            public DateTime Time;
        }

        /// <summary>
        /// Schedule of pending reads keyed by due time in UTC. Entries due at exactly the same
        /// instant share one list, and the thread always takes the earliest key first.
        /// </summary>
        private volatile SortedList<DateTime, List<ParamID_Interval>> m_ParamUpdateTimes = new SortedList<DateTime, List<ParamID_Interval>>();
        /// <summary>
        /// Newest value read for each parameter, shared by all subscribers. A key is removed when
        /// its port stops communicating or a read fails.
        /// </summary>
        private volatile Dictionary<ParameterID, DateTime_ValID> m_ParamLastUpdate = new Dictionary<ParameterID, DateTime_ValID>();
        /// <summary>
        /// Per-subscriber copy of the values that GetLastValues last saw, used to detect a change
        /// in internal value or link.
        /// </summary>
        private volatile Dictionary<AcquisitionUpdateDE, Dictionary<ParameterID, DateTime_ValID>> m_ParamPrevUpdate= new Dictionary<AcquisitionUpdateDE, Dictionary<ParameterID, DateTime_ValID>>();
        /// <summary>
        /// Parameters registered by each subscriber. The dictionary is the outer lock for parameter
        /// bookkeeping and is taken before m_ParamLastUpdate.
        /// </summary>
        private volatile Dictionary<AcquisitionUpdateDE, Dictionary<ParameterID, ParamID_Interval>> m_AllParameters = new Dictionary<AcquisitionUpdateDE, Dictionary<ParameterID, ParamID_Interval>>();
        /// <summary>
        /// Interval in milliseconds per subscriber, applied to the parameters it adds afterwards.
        /// Without an entry, AddParameters uses 1000.
        /// </summary>
        private volatile Dictionary<AcquisitionUpdateDE, int> m_ParameterUpdateIntervals = new Dictionary<AcquisitionUpdateDE, int>();

        private DeviceAccessDE m_DeviceAccessObj;
        protected DeviceAccessDE DeviceAccessObj
        {
            get { return m_DeviceAccessObj; }
        }//DeviceAccess


        /// <summary>
        /// Passed to FeedbackToText when feedback numbers are turned into text. It is false if the
        /// query throws.
        /// </summary>
        private bool m_bIsSIConnection;


        /// <summary>
        /// The status timer starts here and can tick before any subscriber connects, in which case
        /// a pass finds nothing to do. The parameter thread is only created here; AddParameters
        /// starts it.
        /// </summary>
        internal CentralUpdateDE(DeviceAccessDE deviceAccess)
        {
  
            m_DeviceAccessObj = deviceAccess;

            try
            {
                LibWrap.IsSIConnection(out m_bIsSIConnection);
            }
            catch
            {
                m_bIsSIConnection = false;
            }

            m_AsyncControl = new Control();
            // Forces the handle to exist now. BeginInvoke on a control without a handle fails, and
            // the handle ties callbacks to the current thread.
            m_AsyncControl.CreateControl();

            lock (m_AsyncControl)
            {

                //Create the status timer. Elapses every 500ms, and upon construction is started, to start the Open Status requests.
                m_StatusTimer = new System.Timers.Timer(500);
                m_StatusTimer.Elapsed += new ElapsedEventHandler(m_StatusTimer_Elapsed);
                m_StatusTimer.Start();

                //Create the Update Parameters Thread. The thread is started when the first parameters are added.

                m_UpdateParameterThread = new Thread(UpdateParametersThread);
                m_UpdateParameterThread.Name = "Parameter Update";

            }//end lock AsyncControl

            // Ports are indexed from 0 to PortCount - 1 throughout, so this list must match the
            // per-port lists that Connect builds.
            lock (m_StatusLastUpdate)
            {
                //create a counter variable to collect information about the Port
                int i;

                //Create one object per port.
                for (i = 0; i < DeviceAccess.PortCount; i++)
                {
                    m_StatusLastUpdate.Add(new PortStatus());
                }
            }

        }//end constructor



        /// <summary>
        /// Registers a subscriber with one flag object per port. A second call for the same
        /// subscriber is ignored and keeps its existing flags.
        /// </summary>
        internal void Connect(AcquisitionUpdateDE acqUpdateDE)
        {

            lock (m_AllStatus)
            {

                if (!m_AllStatus.ContainsKey(acqUpdateDE))
                {
                    List<LockableStatus> newCA = new List<LockableStatus>(DeviceAccess.PortCount);

                    for (int i = 0; i < DeviceAccess.PortCount; i++)
                    {
                        newCA.Add(new LockableStatus());
                    }

                    // Port 0 starts as Started with CommLostMonitor. The subscriber is then in the
                    // comm-lost pass for port 0 from the first tick, and gets a Lost callback at
                    // once if port 0 is already down. Other ports stay Stopped until a Start
                    // method or AddParameters sets a flag.
                    newCA[0].UpdateReason = StatusUpdateReasonState.Started | StatusUpdateReasonState.CommLostMonitor;

                    m_AllStatus.Add(acqUpdateDE, newCA);
                }

            }

        }//end Connect



        /// <summary>
        /// Removes the subscriber, then marks each of its ports Stopped. The marking matters
        /// because a timer pass may already hold the list in its snapshot. Stopped makes that pass
        /// skip the ports instead of posting callbacks to a disconnected subscriber.
        /// </summary>
        internal void Disconnect(AcquisitionUpdateDE acqUpdateDE)
        {
            List<LockableStatus> CAs = null;

            lock (m_AllStatus)
            {
                if (m_AllStatus.ContainsKey(acqUpdateDE))
                {
                    CAs = m_AllStatus[acqUpdateDE];
                    m_AllStatus.Remove(acqUpdateDE);
                }

            }
            if (CAs != null)
            {
                foreach (LockableStatus CA in CAs)
                {
                    lock (CA)
                    {
                        CA.UpdateReason = StatusUpdateReasonState.Stopped;
                    }
                }
            }
        }//end Disconnect


        

        #region UpdateStatus

        /// <summary>
        /// Runs in three passes per tick. The first reads each needed port at most once per 250 ms
        /// and copies the values into the subscriber's control object. The second posts comm-lost
        /// and status/feedback callbacks and clears Started. The third records the communication
        /// state so the next tick can detect a change.
        /// </summary>
        private void m_StatusTimer_Elapsed(object sender, ElapsedEventArgs e)
        {

            // System.Timers.Timer can raise Elapsed again on another thread while this handler is
            // still running. TryEnter lets such an overlapping tick return at once.
            if (Monitor.TryEnter(m_StatusTimerUpdateObj))
            {
                try
                {
                    List<AcquisitionUpdateDE> acqUpdateDEs = new List<AcquisitionUpdateDE>();
                    List<List<LockableStatus>> cas = new List<List<LockableStatus>>();

                    // Subscribers and their flag lists are copied under the lock so the device
                    // reads below run without holding m_AllStatus, and Connect and Disconnect can
                    // proceed meanwhile.
                    lock (m_AllStatus)
                    {
                        foreach (AcquisitionUpdateDE acqUpdateDE in m_AllStatus.Keys)
                        {
                            acqUpdateDEs.Add(acqUpdateDE);
                            cas.Add(m_AllStatus[acqUpdateDE]);
                        }
                    }

                    for (int auCount = 0; auCount < acqUpdateDEs.Count; auCount++)
                    {
                        List<LockableStatus> LockableStatuss = cas[auCount];
                        for (int port = 0; port < LockableStatuss.Count; port++)
                        {
                            StatusAcquisitionDE sa = null;
                            ControlAcquisitionDE ca = null;

                            // Either collection may be missing or shorter than the port count. Any
                            // exception leaves sa or ca null, and the port is still processed.
                            try {
                                if (acqUpdateDEs[auCount].Status != null)
                                {
                                    sa = acqUpdateDEs[auCount].Status[port] as StatusAcquisitionDE;
                                }
                                if (acqUpdateDEs[auCount].Control != null)
                                {
                                    ca = acqUpdateDEs[auCount].Control[port] as ControlAcquisitionDE;
                                }
                            }
                            catch
                            {
                            }

                            lock (LockableStatuss[port])
                            {
                                if (LockableStatuss[port].UpdateReason == StatusUpdateReasonState.Stopped)
                                {
                                    continue;
                                }
                                // A subscriber with neither ControlUpdates nor StatusUpdates on
                                // this port is skipped here. The first subscriber in the snapshot
                                // is the exception: it still triggers the device check used for
                                // comm-lost detection.
                                if ((LockableStatuss[port].UpdateReason & (StatusUpdateReasonState.ControlUpdates | StatusUpdateReasonState.StatusUpdates)) == 0 && auCount != 0)
                                {
                                    continue;
                                }

                                PortStatus lastPs = m_StatusLastUpdate[port];
                                lock (lastPs)
                                {
                                    int status;
                                    int feedback;

                                    string strStatus;
                                    string strFeedback;

                                    // Reuse window example: subscribers A and B both watch port 1
                                    // in the same pass. A's read sets LastUpdate, then B finds it
                                    // less than 250 ms old and takes the cached values from the
                                    // else branch below.
                                    if (lastPs.LastUpdate.AddMilliseconds(250) < DateTime.UtcNow)
                                    {
                                        DateTime curTime = DateTime.UtcNow;
                                        lastPs.NotCommunicating = false;

                                        status = 0;
                                        feedback = 0;

                                        // Reading the status text doubles as the communication
                                        // check. A non-zero return marks the port as not
                                        // communicating and stamps LastUpdate, so the next attempt
                                        // waits out the 250 ms window.
                                        int rc = DeviceAccessObj.GetDeviceStatusText(port, out strStatus);

                                        if (rc != 0)
                                        {
                                            lastPs.NotCommunicating = true;
                                            lastPs.LastUpdate = curTime;
                                            continue;
                                        }

                                        // A port kept only for comm-lost monitoring stops here,
                                        // after the check. LastUpdate is not stamped, so the next
                                        // pass reads the device again.
                                        if ((LockableStatuss[port].UpdateReason & (StatusUpdateReasonState.ControlUpdates | StatusUpdateReasonState.StatusUpdates)) == 0)
                                        {
                                            continue;
                                        }

                                        lastPs.LastUpdate = curTime;

                                        // Status and feedback numbers are read only for a
                                        // non-peripheral status object. Otherwise both stay 0 and
                                        // only the status text comes from the device.
                                        if(sa != null && !sa.IsPeripheral)
                                        {
                                            rc = DeviceAccessObj.GetLogicStatusAndFeedBack(port, out status, out feedback);
                                            if (rc != 0)
                                            {
                                                lastPs.NotCommunicating = true;
                                                continue;
                                            }

                                        }


                                        try
                                        {
                                            // Feedback text always comes from the first
                                            // subscriber's status object for this port. Any
                                            // exception, including a missing object, yields an
                                            // empty string.
                                            strFeedback = acqUpdateDEs[0].Status[port].FeedbackToText(feedback, m_bIsSIConnection);
                                        }
                                        catch
                                        {
                                            strFeedback = "";
                                        }

                                        lastPs.Status = status;
                                        lastPs.Feedback = feedback;
                                        lastPs.StrStartus = strStatus;
                                        lastPs.StrFeedback = strFeedback;

                                    }
                                    else
                                    {
                                        status = lastPs.Status;
                                        feedback = lastPs.Feedback;
                                        strStatus = lastPs.StrStartus;
                                        strFeedback = lastPs.StrFeedback;
                                    }

                                    // Built in both branches, so every subscriber not skipped gets
                                    // fresh event arguments even when the cached values were
                                    // reused.
                                    lastPs.e = new ZenmeTro.StatusFeedbackEventArgs(port, status, strStatus, feedback, strFeedback);

                                    // Values are written straight into the subscriber's control
                                    // object. Failures there are swallowed, so one subscriber's
                                    // exception does not end the pass for the others.
                                    if (ca != null)
                                    {
                                        try
                                        {
                                            ca.m_Status = status;
                                            ca.m_Feedback = feedback;
                                            ca.m_strStatus = strStatus;
                                            ca.m_strFeedback = strFeedback;
                                        }
                                        catch
                                        {
                                        }
                                    }

                                }//lock status update
                            }//lock cas
                        }//for port ...
                    }//for auCount ...

                    for (int auCount = 0; auCount < acqUpdateDEs.Count; auCount++)
                    {
                        List<LockableStatus> LockableStatuss = cas[auCount];
                        for (int port = 0; port < LockableStatuss.Count; port++)
                        {
                            lock (LockableStatuss[port])
                            {

                                if (LockableStatuss[port].UpdateReason == StatusUpdateReasonState.Stopped)
                                {
                                    continue;
                                }
                                PortStatus lastPs = m_StatusLastUpdate[port];
                                lock (lastPs)
                                {
                                    // A callback is posted when the port's state changed since the
                                    // last tick, or when the subscriber has just started on this
                                    // port while the port is down. Example: port 2 fails during
                                    // this tick, so NotCommunicating is true and
                                    // PrevNotCommunicating is false, and every subscriber of port
                                    // 2 that is not Stopped is sent Lost.
                                    if (lastPs.NotCommunicating != lastPs.PrevNotCommunicating
                                        || ((LockableStatuss[port].UpdateReason & StatusUpdateReasonState.Started) != 0 && lastPs.NotCommunicating))
                                    {
                                        // BeginInvoke queues the call onto the control's thread
                                        // and returns at once, so the locks held here are not held
                                        // while the subscriber's handler runs.
                                        m_AsyncControl.BeginInvoke(new AcquisitionUpdateDE.DoOnCommLost_del(acqUpdateDEs[auCount].OnCommLost), new CommLostEventArgs(port, lastPs.NotCommunicating ? CommLostTypes.Lost : CommLostTypes.Found));
                                    }

                                    // Status and feedback are posted only while the port
                                    // communicates and the subscriber asked for status or control
                                    // updates.
                                    if (!lastPs.NotCommunicating && ((LockableStatuss[port].UpdateReason & StatusUpdateReasonState.ControlUpdates) != 0 || (LockableStatuss[port].UpdateReason & StatusUpdateReasonState.StatusUpdates) != 0))
                                    {
                                        m_AsyncControl.BeginInvoke(new AcquisitionUpdateDE.DoOnStatusFeedbackUpdate_del(acqUpdateDEs[auCount].OnStatusFeedbackUpdate), lastPs.e);
                                    }
                                }//end lock last


                                // Started is cleared after the callbacks, so the forced Lost
                                // notice goes out only once per start.
                                LockableStatuss[port].UpdateReason &= ~StatusUpdateReasonState.Started;


                            }//end lock cas
                        }//for port...
                    }//for auCount...


                    // Done after every subscriber has been handled, so all of them compare against
                    // the same previous state in this tick.
                    for (int port = 0; port < m_StatusLastUpdate.Count; port++)
                    {
                        PortStatus lastPs = m_StatusLastUpdate[port];
                        lock (lastPs)
                        {
                            lastPs.PrevNotCommunicating = lastPs.NotCommunicating;
                        }
                    }

                }
                finally
                {
                    Monitor.Exit(m_StatusTimerUpdateObj);
                }
            }
        }//end m_StatusTimer_Elapsed


        /// <summary>
        /// Adds StatusUpdates and Started to the port's flags. Started lets the next tick's
        /// comm-lost check report a port that is already down. The subscriber must be connected and
        /// the port in range, or the dictionary or list lookup throws. Always returns 0.
        /// </summary>
        internal int StartStatusUpdates(AcquisitionUpdateDE acqUpdate, int nPortValue)
        {
            LockableStatus ca = null;

            lock (m_AllStatus)
            {
                ca = m_AllStatus[acqUpdate][nPortValue];
            }

            lock (ca)
            {
                ca.UpdateReason |= StatusUpdateReasonState.Started | StatusUpdateReasonState.StatusUpdates;
            }

            return 0;
        }//end StartStatusUpdates


        /// <summary>
        /// Clears only StatusUpdates. Other reasons on the port, such as ControlUpdates or
        /// ParameterUpdates, keep it active. Always returns 0.
        /// </summary>
        internal int StopStatusUpdates(AcquisitionUpdateDE acqUpdate, int nPortValue)
        {
            LockableStatus ca = null;

            lock (m_AllStatus)
            {
                ca = m_AllStatus[acqUpdate][nPortValue];
            }

            lock (ca)
            {
                ca.UpdateReason &= ~StatusUpdateReasonState.StatusUpdates;
            }

            return 0;
        }//end StopStatusUpdates

        #endregion //UpdateStatus



        /// <summary>
        /// Works like StartStatusUpdates but sets ControlUpdates, which also makes the timer write
        /// values into the subscriber's control object. Always returns 0.
        /// </summary>
        internal int StartControl(AcquisitionUpdateDE acqUpdate, int  nPortValue )
        {
            LockableStatus ca = null;

            lock (m_AllStatus)
            {
                ca = m_AllStatus[acqUpdate][nPortValue];
            }

            lock (ca)
            {
                ca.UpdateReason |= StatusUpdateReasonState.Started | StatusUpdateReasonState.ControlUpdates;
            }

            return 0;
        }//end StartControl


        /// <summary>
        /// Clears only ControlUpdates on the port. It needs a connected subscriber and a port in
        /// range. Always returns 0.
        /// </summary>
        public int StopControl(AcquisitionUpdateDE acqUpdate, int nPortValue)
        {
            LockableStatus ca = null;

            lock (m_AllStatus)
            {
                ca = m_AllStatus[acqUpdate][nPortValue];
            }

            lock (ca)
            {
                ca.UpdateReason &= ~StatusUpdateReasonState.ControlUpdates;
            }

            return 0;
        }//end StopControl





        /// <summary>
        /// Returns the values of this subscriber's parameters that are new to it, then refreshes
        /// its snapshot. Example: parameter P was last returned with internal value 5. While the
        /// thread still holds 5 with the same link, P is left out; once the thread reads 7, P is
        /// returned. A subscriber set to update at rate gets every cached value on each call. A
        /// subscriber with no parameters gets an empty list.
        /// </summary>
        internal List<ParameterValue_ID> GetLastValues(AcquisitionUpdateDE acqUpdateDE)
        {

            List<ParameterValue_ID> retValue_ID = new List<ParameterValue_ID>();

            lock (m_AllParameters)
            {
                if (!m_AllParameters.ContainsKey(acqUpdateDE))
                    return retValue_ID;

                // The lock order here, m_AllParameters then m_ParamLastUpdate, matches
                // AddParameters and SetParameterUpdateInterval.
                lock (m_ParamLastUpdate)
                {
                    Dictionary<ParameterID, ParamID_Interval> parameters = m_AllParameters[acqUpdateDE];
                    // This entry exists whenever m_AllParameters has the subscriber, because
                    // AddParameters creates both entries together.
                    Dictionary<ParameterID, DateTime_ValID> curValues = m_ParamPrevUpdate[acqUpdateDE];

                    foreach (ParamID_Interval pid_i in parameters.Values)
                    {
                        if (m_ParamLastUpdate.ContainsKey(pid_i.Parameter))
                        {
                            DateTime_ValID curDate_Val = m_ParamLastUpdate[pid_i.Parameter];

                            DateTime_ValID prevDate_Val;
                            if (!curValues.TryGetValue(pid_i.Parameter, out prevDate_Val))
                                prevDate_Val = null;

                            //If the last update is at a specific rate, it is timer driven. Retrieved the value without
                            //determining if it has been changed.

                            //Else, continue retrieving the last saved value until it is updated, regardless it has ever been read before.

                            if (acqUpdateDE.m_bParametersUpdateAtRate || pid_i.NotReadYet || prevDate_Val == null || (prevDate_Val.Value_ID.InternalValue !=  curDate_Val.Value_ID.InternalValue || !prevDate_Val.Value_ID.ParameterLink.Equals( curDate_Val.Value_ID.ParameterLink)))
                            {
                                retValue_ID.Add(curDate_Val.Value_ID);

                                
                                // Mark that there was at least one value read

                                pid_i.NotReadYet = false;
                            }

                            //save the read parameter in the PrevValues for link comparison. Load a newe DateTime_ValID in case it gets saved inside of the lock when the param_val_id gets updated
                            DateTime_ValID prevDV = new DateTime_ValID();
                            prevDV.Time = curDate_Val.Time;
                            // The snapshot gets its own DateTime_ValID because LinkWasWritten
                            // replaces Value_ID on the cached object. Sharing that object would
                            // make a later link change compare equal to itself.
                            prevDV.Value_ID = new ParameterValue_ID(curDate_Val.Value_ID.ParameterID, curDate_Val.Value_ID.EngineeringValue, curDate_Val.Value_ID.InternalValue, curDate_Val.Value_ID.ParameterLink);
                            if (curValues.ContainsKey(pid_i.Parameter))
                                curValues[pid_i.Parameter] = prevDV;
                            else
                                curValues.Add(pid_i.Parameter, prevDV);


                        }//end if ContainsKey m_ParamLastUpdate
                        else
                        {
                            //The value hasn't been read yet. Clear out the previousValue and set the NotReadYet flag.
                            curValues.Remove(pid_i.Parameter);
                            // Dropping the snapshot and setting NotReadYet means the first value
                            // read after a gap, such as comm loss or a failed read, is returned
                            // even if it equals the old one.
                            pid_i.NotReadYet = true;
                        }

                    }//for parameterIDs ...

                }//LOCK m_ParamLastUpdate



            }//LOCK AllParameters


            return retValue_ID;
        }//GetLastValues









        /// <summary>
        /// Stores the interval in milliseconds for parameters the subscriber adds later; parameters
        /// already registered keep the interval they were created with. Clearing the snapshot makes
        /// the next GetLastValues return every cached value. Always returns 0.
        /// </summary>
        public int SetParameterUpdateInterval(AcquisitionUpdateDE acqUpdateDE, int interval)
        {

            lock (m_AllParameters)
            {
                if (m_ParameterUpdateIntervals.ContainsKey(acqUpdateDE))
                    m_ParameterUpdateIntervals[acqUpdateDE] = interval;
                else
                    m_ParameterUpdateIntervals.Add(acqUpdateDE, interval);

                lock (m_ParamLastUpdate)
                {
                    if (m_ParamPrevUpdate.ContainsKey(acqUpdateDE))
                        m_ParamPrevUpdate[acqUpdateDE].Clear();

                }
            }

            return 0;
        }//SetParameterUpdateInterval



        /// <summary>
        /// Registers parameters for a subscriber and schedules the newly created ones for the
        /// thread's next pass. Parameters already registered are not rescheduled, only reset so
        /// their next value is returned. The subscriber must already be connected and every port
        /// index in range, because the last step sets ParameterUpdates on each parameter's port.
        /// Always returns 0.
        /// </summary>
        public int AddParameters(AcquisitionUpdateDE acqUpdateDE, List<ParameterID> parameterIDs)
        {

            List<ParamID_Interval> pList = new List<ParamID_Interval>();

            lock (m_AllParameters)
            {
                if (!m_AllParameters.ContainsKey(acqUpdateDE))
                    m_AllParameters.Add(acqUpdateDE, new Dictionary<ParameterID, ParamID_Interval>());

                lock (m_ParamLastUpdate)
                {
                    if (!m_ParamPrevUpdate.ContainsKey(acqUpdateDE))
                        m_ParamPrevUpdate.Add(acqUpdateDE, new Dictionary<ParameterID, DateTime_ValID>());
                }

                // The default interval is 1000 ms unless SetParameterUpdateInterval was called
                // first.
                int interval = 1000;
                if (m_ParameterUpdateIntervals.ContainsKey(acqUpdateDE))
                    interval = m_ParameterUpdateIntervals[acqUpdateDE];


                Dictionary<ParameterID, ParamID_Interval> curParameters;
                curParameters = m_AllParameters[acqUpdateDE];

                for (int pIndex = 0; pIndex < parameterIDs.Count; pIndex++)
                    {
                        ParameterID pid = parameterIDs[pIndex];

                        if (!curParameters.ContainsKey(pid))
                        {
                            ParamID_Interval pid_i = new ParamID_Interval();
                            pid_i.Parameter = pid;
                            pid_i.Interval = interval;
                            pid_i.StopUpdating = false;
                            pid_i.NotReadYet = true;
                            curParameters.Add(pid, pid_i);
                            pList.Add(pid_i);
                        }
                        else
                        {
                            // This parameter is still in the schedule from an earlier add, so only
                            // its flags are reset.
                            ParamID_Interval pid_i = curParameters[pid];
                            lock (pid_i)
                            {
                                pid_i.StopUpdating = false;
                                pid_i.NotReadYet = true;
                            }

                        }

                    }//foreach parameterIDs...

            }//lock m_AllParameters

            DateTime now = DateTime.UtcNow;

            //Add the parameters to be updated timewise to happen 
            //immediately upon the next pass in the Update Parameters thread
            lock (m_ParamUpdateTimes)
            {
                // pList can be empty when every ID was already registered. An empty bucket is then
                // queued, and the thread consumes it without reading anything.
                now = DateTime.UtcNow; ;
                if (m_ParamUpdateTimes.ContainsKey(now))
                    m_ParamUpdateTimes[now].AddRange(pList);
                else
                    m_ParamUpdateTimes.Add(now, pList);

            }//lock m_ParamUpdateTimes


            lock (m_AsyncControl)
            {
                // The field is null after Dispose, and then nothing is started or signalled.
                if (m_UpdateParameterThread != null)
                {

                    //if the thread is not running
                    if (m_UpdateParameterThread.ThreadState == System.Threading.ThreadState.Unstarted)
                    {
                        //Start the thread
                        m_UpdateParameterThread.Start();

                    }
                    else
                    {
                        //Signal it to resume out of its sleep
                        m_ParametersResetEvent.Set();
                    }
                }
            }//lock m_Async

            lock (m_AllStatus)
            {
                foreach (ParameterID pid in parameterIDs)
                {
                    // Throws if the subscriber was never connected or pid.Port is outside the port
                    // range. By that point the parameters are already registered and scheduled.
                    LockableStatus ca = m_AllStatus[acqUpdateDE][pid.Port];
                    lock (ca)
                    {
                        ca.UpdateReason |= StatusUpdateReasonState.ParameterUpdates;
                    }
                }
            }//lock m_AllStatus

            return 0;

        }//end AddParameters




        /// <summary>
        /// Returns a copy of the subscriber's registered parameter IDs, or an empty list if it has
        /// none. Always returns 0.
        /// </summary>
        public int GetParameters(AcquisitionUpdateDE acqUpdate, out List<ParameterID> parameterIDs)
        {
            parameterIDs = new List<ParameterID>();

            lock (m_AllParameters)
            {
                if (!m_AllParameters.ContainsKey(acqUpdate))
                    return 0;

                parameterIDs.AddRange(m_AllParameters[acqUpdate].Keys);
            }

            return 0;

        }//end GetParameters




        /// <summary>
        /// Unregisters the given IDs for one subscriber and ignores IDs that are not registered.
        /// Setting StopUpdating makes the thread drop the entry from the schedule when it next
        /// comes due. The cached value in m_ParamLastUpdate is left in place. Afterwards,
        /// ParameterUpdates is cleared on every port where this subscriber has no parameters left.
        /// Always returns 0.
        /// </summary>
        public int RemoveParameters(AcquisitionUpdateDE acqUpdate, List<ParameterID> parameterIDs)
        {
            lock (m_AllParameters)
            {
                if (!m_AllParameters.ContainsKey(acqUpdate))
                    return 0;

                Dictionary<ParameterID, ParamID_Interval> curParameters;
                curParameters = m_AllParameters[acqUpdate];
                for (int pIndex = 0; pIndex < parameterIDs.Count; pIndex++)
                {
                    ParameterID pid = parameterIDs[pIndex];

                    bool bFound = curParameters.ContainsKey(pid);
                    ParamID_Interval pid_i;

                    if (bFound)
                    {
                        pid_i = curParameters[pid];
                        lock (pid_i)
                        {
                            pid_i.StopUpdating = true;
                        }
                        curParameters.Remove(pid);
                    }
                }//for parameterIDs...

                List<bool> parametersNotUsed;
                int i;

                lock(m_AllStatus)
                {
                    parametersNotUsed = new List<bool>(DeviceAccess.PortCount);
                    for (i = 0; i < DeviceAccess.PortCount; i++)
                    {
                        //Mark that this port doesn't have any parameter updates for this AqcuisitionUpdate
                        parametersNotUsed.Add(true);
                    }

                    // Needs a connected subscriber and port numbers below PortCount, or the
                    // indexing throws.
                    foreach (ParameterID pid in curParameters.Keys)
                    {
                        //Mark that the port HAS parameter updates to do
                        parametersNotUsed[pid.Port] = false;
                    }

                    for (i = 0; i < DeviceAccess.PortCount; i++)
                    {
                        //If the port doesn't have any Parameter Updates for this acqUpdate...
                        if (parametersNotUsed[i])
                        {
                            LockableStatus ca = m_AllStatus[acqUpdate][i];
                            lock (ca)
                            {
                                //Clear the flag
                                ca.UpdateReason &= ~StatusUpdateReasonState.ParameterUpdates;
                            }
                        }
                    }
                }//lock m_AllStatus

            }//lock m_AllParameters
            return 0;
        }//end RemoveParameters






        /// <summary>
        /// Each pass takes the earliest schedule bucket and reads every parameter in it, unless its
        /// port is down, it was removed, or it was read too recently. It stores each value in
        /// m_ParamLastUpdate and requeues the parameter at three quarters of its interval. It then
        /// sleeps until the next due time, or up to a minute when nothing is queued.
        /// m_ParametersResetEvent cuts either wait short.
        /// </summary>
        private void UpdateParametersThread()
        {
            List<ParamID_Interval> pids;
            DateTime timeAtNextPass;
            int rc;
            string strunit = "";
            // Link of the current parameter, set in the link step before every successful store.
            ParameterID parser = new ParameterID(0, 0, ParameterType.Undefined);

            while (m_bContinueParameterThread)
            {
                DateTime curTime = DateTime.UtcNow;

                pids = null;

                lock (m_ParamUpdateTimes)
                {
                    // The earliest bucket is taken whether or not it is due yet. After an early
                    // wake-up from AddParameters, the half-interval check below keeps parameters
                    // from being read again too soon.
                    if (m_ParamUpdateTimes.Keys.Count > 0)
                    {
                        pids = m_ParamUpdateTimes[m_ParamUpdateTimes.Keys[0]];
                        m_ParamUpdateTimes.Remove(m_ParamUpdateTimes.Keys[0]);
                    }
                    else
                        pids = null;
                }




                if (pids != null)
                {
                    foreach (ParamID_Interval pi in pids)
                    {
                        if (!m_bContinueParameterThread)
                        {
                            break;
                        }

                        //Use local variable so that we don't need to lock m_ParamLastUpdate once we determine we don't have to update the port status.
                        bool bRequestUpdate = true;


                        try
                        {
                            // A port index outside the status list throws and lands in the catch.
                            // The read is skipped, but the parameter is still rescheduled.
                            PortStatus ps = m_StatusLastUpdate[pi.Parameter.Port];
                            lock (ps)
                            {
                                // While the port is down, its cached value is removed, so
                                // GetLastValues stops returning it and marks the parameter
                                // NotReadYet.
                                if (ps.NotCommunicating)
                                {
                                    lock (m_ParamLastUpdate)
                                    {
                                        if (m_ParamLastUpdate.ContainsKey(pi.Parameter))
                                            m_ParamLastUpdate.Remove(pi.Parameter);
                                    }
                                    bRequestUpdate = false;
                                }                               
                            }//lock ps
                        }
                        catch
                        {
                            bRequestUpdate = false;
                        }
                        lock (pi)
                        {
                            // A removed parameter leaves here without reaching the requeue step,
                            // and that is how it drops out of the schedule.
                            if (pi.StopUpdating == true)
                                continue;

                            lock (m_ParamLastUpdate)
                            {
                                if (bRequestUpdate)
                                {
                                    //if the last time the Pi was updated is after half of the interval, don't do it again.
                                    DateTime lastUpdateTime = DateTime.UtcNow;
                                    // Skips a read when the cached value is younger than half the
                                    // interval minus 20 ms. Example: with Interval 1000, a value
                                    // read 400 ms ago is kept, because 400 is below 480.
                                    if (m_ParamLastUpdate.ContainsKey(pi.Parameter) && lastUpdateTime < m_ParamLastUpdate[pi.Parameter].Time.AddMilliseconds((pi.Interval / 2) - 20))
                                    {
                                        bRequestUpdate = false;
                                    }
                                }
                            }

                        }//lock pl

                        if (bRequestUpdate)
                        {
                            int intValue;
                            


                            //Get the parameter from the device
                            rc = DeviceAccessObj.GetParameterValue(pi.Parameter, out intValue);
                            // Every failing step removes the cached value, so subscribers never
                            // see a value from an incomplete read.
                            if (rc != 0)
                            {
                                lock (m_ParamLastUpdate)
                                {
                                    if (m_ParamLastUpdate.ContainsKey(pi.Parameter))
                                        m_ParamLastUpdate.Remove(pi.Parameter);
                                }
                            }

                            
                            //Get the Engineering Value Unit
                            if (rc == 0)
                            {
                                // Converts the internal value to its engineering text, which comes
                                // back through strunit.
                                rc = DeviceAccessObj.ConvertParameterInternalValueToEngineer(pi.Parameter, intValue, out strunit);
                                if (rc != 0)
                                {
                                    lock (m_ParamLastUpdate)
                                    {
                                        if (m_ParamLastUpdate.ContainsKey(pi.Parameter))
                                            m_ParamLastUpdate.Remove(pi.Parameter);
                                    }
                                }
                            }

                            //If the parameter is PPM, I need to see what links to it to see if it could be a PPR
                            if (rc == 0)
                            {
                                bool getsLink = true;
                                lock (m_ParamLastUpdate)
                                {
                                    // A cached link whose Number is 0 or above is reused instead
                                    // of asking the device again. Changes to that link reach the
                                    // cache through LinkWasWritten.
                                    if (m_ParamLastUpdate.ContainsKey(pi.Parameter) && m_ParamLastUpdate[pi.Parameter].Value_ID.ParameterLink.Number >= 0)
                                    {
                                        parser = m_ParamLastUpdate[pi.Parameter].Value_ID.ParameterLink;
                                        getsLink = false;
                                    }
                                }

                                if (getsLink)
                                {
                                    int intKey;
                                    rc = DeviceAccessObj.GetParameterLinkValue(pi.Parameter, out intKey);
                                    if (rc != 0)
                                    {
                                        lock (m_ParamLastUpdate)
                                        {
                                            if (m_ParamLastUpdate.ContainsKey(pi.Parameter))
                                                m_ParamLastUpdate.Remove(pi.Parameter);
                                        }
                                    }
                                    
                                    // Built even when the link read failed, but rc is then
                                    // non-zero and nothing is stored.
                                    parser = new ParameterID(pi.Parameter.Port, intKey, pi.Parameter.Type);
                                }
                            }



                            //if every thing was successful build the parameter and save it to m_ParamLastUpdate
							 if (rc == 0)
                            {

                                // Stored as a new DateTime_ValID stamped with the time of the
                                // store, which the half-interval check above compares against.
                                ParameterValue_ID valueID =  new ParameterValue_ID(pi.Parameter, strunit, intValue, parser);

                                DateTime_ValID dv = new DateTime_ValID();
                                dv.Value_ID = valueID;
                                dv.Time = DateTime.UtcNow;

                                lock (m_ParamLastUpdate)
                                {
                                    if (m_ParamLastUpdate.ContainsKey(valueID.ParameterID))
                                        m_ParamLastUpdate[valueID.ParameterID] = dv;
                                    else
                                        m_ParamLastUpdate.Add(valueID.ParameterID, dv);
                                }
                            }
                        }


                        //Calculate the wait for 3/4 of the update interval form now
                        timeAtNextPass = curTime.AddMilliseconds(((double)pi.Interval) * 3 / 4);

                        //If this time has already past, set it to be updated in 50 ms
                        if (timeAtNextPass <= DateTime.UtcNow)
                        {
                            // Catch-up case: curTime was taken at the start of the pass, so with
                            // Interval 1000 the next read is due 750 ms later. If reading this
                            // bucket took longer than that, the parameter is requeued 50 ms from
                            // now instead of at a time already past.
                            DateTime utcNow = DateTime.UtcNow;
                            timeAtNextPass = utcNow.AddMilliseconds(50);
                        }

                        //Save the ParameterID to be updated again at the 3/4 interval mark
                        lock (m_ParamUpdateTimes)
                        {
                            // Entries are keyed by exact DateTime, so parameters landing on the
                            // same instant share a list.
                            if (!m_ParamUpdateTimes.ContainsKey(timeAtNextPass))
                                m_ParamUpdateTimes.Add(timeAtNextPass, new List<ParamID_Interval>());
                            m_ParamUpdateTimes[timeAtNextPass].Add(pi);
                        }


                    }//for pids..

                }
                else
                {
                    //Nothing in the list of params to update. Sleep for 1 minute...
                    m_ParametersResetEvent.WaitOne(60 * 1000, false);
                }





                //Get the amount of time before all of the parameters are to be updated again.
                TimeSpan timeToSleep = TimeSpan.Zero;
                lock (m_ParamUpdateTimes)
                {
                    if (m_ParamUpdateTimes.Keys.Count > 0)
                    {
                        //After subtraction calculated to see what the duration is for the program loader to sleep
                        timeToSleep = m_ParamUpdateTimes.Keys[0] - DateTime.UtcNow;
                    }
                }



                // Waits only when the next due time is more than 20 ms away; a shorter or negative
                // gap starts the next pass at once. A Set from AddParameters or Dispose ends the
                // wait early.
                if (timeToSleep.TotalMilliseconds > 20)
                {
                    try
                    {
                        //Wait the calculated amount of time
                        m_ParametersResetEvent.WaitOne(timeToSleep, false);
                    }
                    catch
                    {
                    }
                }
            }
        }





        #region Link
        /// <summary>
        /// If e.Sink has a cached value, replaces its Value_ID with one that carries e.Source as
        /// the link and keeps the engineering and internal values. GetLastValues then sees a
        /// different link and returns the parameter. The thread also uses this link instead of
        /// reading one from the device, while its Number is 0 or above.
        /// </summary>
        internal void LinkWasWritten(object sender, LinkChangedEventArgs e)
        {
            lock (m_ParamLastUpdate)
            {
                //if the param list has the source of the written value (parameter where the link was written to), update it with the new Link.
                if (m_ParamLastUpdate.ContainsKey(e.Sink))
                {
                    ParameterValue_ID valueID = m_ParamLastUpdate[e.Sink].Value_ID;
                    valueID = new ParameterValue_ID(valueID.ParameterID, valueID.EngineeringValue, valueID.InternalValue, e.Source);
                    m_ParamLastUpdate[e.Sink].Value_ID = valueID;
                }
            }

        }//end LinkWasWritten
        #endregion// Link




        #region IDisposable Members

        /// <summary>
        /// Stops the timer and signals the parameter thread to end. GC.SuppressFinalize keeps the
        /// finalizer from repeating the work.
        /// </summary>
        public void Dispose()
        {
            DoDispose();
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Does not wait for the thread. Clearing m_bContinueParameterThread and setting the event
        /// make it leave its wait and exit at its next check of the flag. Nulling the thread field
        /// keeps AddParameters from starting or signalling it again. A second call finds the timer
        /// field null and skips the timer.
        /// </summary>
        private void DoDispose()
        {
            lock (m_AsyncControl)
            {
                if (m_UpdateParameterThread != null && m_UpdateParameterThread.ThreadState != System.Threading.ThreadState.Unstarted)
                {
                    m_bContinueParameterThread = false;
                    m_ParametersResetEvent.Set();
                }

                m_UpdateParameterThread = null;

                if (m_StatusTimer != null)
                {
                    m_StatusTimer.Stop();
                    m_StatusTimer.Dispose();
                }

                m_StatusTimer = null;
            }//lock m_AsyncControl

        }//DoDispose

        #endregion

        /// <summary>
        /// Runs DoDispose when Dispose was never called.
        /// </summary>
        ~CentralUpdateDE()
        {
            DoDispose();
        }



        //Updates the status and feedback of the port that the Acquisition Update is connected to.
        private System.Timers.Timer m_StatusTimer;

        //Updates the Parameter values
        private volatile bool m_bContinueParameterThread = true;
        /// <summary>
        /// Created by the constructor and started by the first AddParameters call.
        /// </summary>
        private Thread m_UpdateParameterThread = null;
        /// <summary>
        /// Auto-reset: each Set releases one wait of the parameter thread. A Set made while the
        /// thread is busy makes its next wait return at once.
        /// </summary>
        private AutoResetEvent m_ParametersResetEvent = new AutoResetEvent(false);



        /// <summary>
        /// Flags combined per subscriber and port in LockableStatus. Stopped, the zero value, makes
        /// the timer skip the port for that subscriber. Any other bit keeps the port in the
        /// comm-lost pass, and ControlUpdates or StatusUpdates also request status/feedback
        /// callbacks.
        /// </summary>
        [Flags]
        protected internal enum StatusUpdateReasonState
        {
            Stopped = 0x00,
            /// <summary>
            /// Cleared by the timer after its callback pass. While it is set, a port that is down
            /// produces a Lost callback even without a state change.
            /// </summary>
            Started = 0x01,
            /// <summary>
            /// Set only by Connect, and only on port 0.
            /// </summary>
            CommLostMonitor = 0x02,
            StatusUpdates = 0x04,
            ControlUpdates = 0x08,
            /// <summary>
            /// Set by AddParameters, and cleared by RemoveParameters when a port has no parameters
            /// left for the subscriber. The timer looks at it only through the Stopped test.
            /// </summary>
            ParameterUpdates= 0x10,
        }


    }


}
