using System;

using RA.IDF.BasicObjects;
using RA.IDF.DataModel;
using RA.IDF.StdDrive.DSI.BasicParameters;
using RA.IDF.StdDrive.DSI.NetworkIo;
using RA.IDF.StdDrive.DSI.DeviceInfo;

using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// IDF specific implementation of the StatusAcquisition class.
    /// It defines a single status object per device - physical IO board.
    /// </summary>
    internal class StatusAcqIdfDsi : StatusAcquisition
    {
        #region MEMBERS

        /// <summary>
        /// Reference to the corresponding Acquisition object
        /// </summary>
        private AcquisitionUpdateIDFDsi m_AcqUpdate;

        /// <summary>
        /// Reference to the corresponding IDevInfo class (IO devices)
        /// </summary>
        private IDsiDeviceInfo m_devInfo;

        /// <summary>
        /// This is needed for combining status bits, aka a Dsi logic status
        /// </summary>
        private IDsiStatusBits m_statusInfo;

        /// <summary>
        /// This is the Dsi status text
        /// </summary>
        private IDsiStatusTextValue m_statusTextInfo;

        /// <summary>
        /// This is the dsi feedback object used for accessing the
        /// status
        /// </summary>
        private IDsiFeedback m_feedbackInfo;

        /// <summary>
        /// Indicates that the status acquisition is running
        /// </summary>
        private bool m_StatusRunning = false;

        /// <summary>
        /// Indicates that the control acquisition is running
        /// </summary>
        private bool m_ControlRunning = false;

        /// <summary>
        /// This is the current uint status
        /// </summary>
        private int m_status;

        /// <summary>
        /// Current status text value
        /// </summary>
        private string m_statusText = string.Empty;

        /// <summary>
        /// This is the current feedback as string
        /// </summary>
        private string m_fdbkText = 0.ToString();

        /// <summary>
        /// This is the current feedback as uint
        /// </summary>
        private int m_feedback;


        #endregion

        #region PROPERTIES

        /// <summary>
        /// This is responsible for polling (timed updates)
        /// </summary>
        protected internal TimedUpdates TimedUpdates { get; private set; }

        #endregion

        /// <summary>
        /// IDFDriver status acquisition constructor
        /// </summary>
        /// <param name="acqUpdate">AcquisitionUpdate as IDF object</param>
        /// <param name="devInfo">Device info of the port</param>
        internal StatusAcqIdfDsi(AcquisitionUpdateIDFDsi acqUpdate, IDsiDeviceInfo devInfo)
            : base(acqUpdate.DeviceAccess, (int)devInfo.Port.Number)
        {
            // The base gets the port number that status events report.
            m_AcqUpdate = acqUpdate;
            m_devInfo = devInfo;

            // Create TimedUpdates object
            TimedUpdates = new TimedUpdates(
                new TimeSpan(0, 0, 0, 0, 500), //500ms
                MessagePriority.Low,
                DataInvalidation.PeriodicInvalidation,
                CallbackData.SafeToUseButChanging,
                CallbackFrequency.Immediate
                );

            // Status info object
            m_statusInfo = devInfo.Owner.Data_GetValue<IDsiDriveNetworkIo>().StatusBits;

            // Get the feedback
            m_feedbackInfo = m_statusInfo.Owner.Feedback;

            // Get the status text values
            m_statusTextInfo = devInfo.StatusText;

            // Prepare updates
            TimedUpdates.ListenUpdates.Add(m_statusInfo);
            // Status bits and feedback are only listened for; the StatusFeedback read below
            // refreshes them.
            TimedUpdates.ListenUpdates.Add(m_feedbackInfo.InternalValue);
            // This periodic read is what refreshes the listened values on each tick.
            TimedUpdates.ReadUpdates.Add(devInfo.Node.StatusFeedback);
            TimedUpdates.ReadUpdates.Add(m_statusTextInfo);
                         

            // Hook up to the callback
            TimedUpdates.Update += TimedUpdates_Update;
        }

        /// <summary>
        /// Callbacks may still arrive after this, since this family has no disposed check.
        /// </summary>
        internal void Dispose()
        {
            TimedUpdates.Dispose();
        }

        /// <summary>
        /// Event handler for Dsi generated updates
        /// </summary>
        /// <param name="sender">Sender of the event</param>
        /// <param name="e">Event arguments</param>
        private void TimedUpdates_Update(object sender, TimedUpdateEventArgs e)
        {
            // Boolean that indicates if there are any updates
            bool anyUpdates = false;

            // Go through all updates
            foreach (TimedUpdateInfo update in e.CurrentUpdates)
            {
                // Compare the dataSource object equality
                if (object.ReferenceEquals(update.DataSource, m_statusInfo))
                {
                    // unsigned int data value
                    m_status = (int)((uint)update.Data.Value_Integer);

                    // Something updated
                    anyUpdates = true;
                }
                else if (object.ReferenceEquals(update.DataSource, m_statusTextInfo))
                {
                    // status text value
                    m_statusText = update.Data.Value_String;

                    // Something updated                    
                    anyUpdates = true;
                }
                else if (object.ReferenceEquals(update.DataSource, m_feedbackInfo.InternalValue))
                {
                    // feedback value
                    m_feedback = (int)m_feedbackInfo.InternalValue.LastRead.Value_Data.Value;

                    // feedback text
                    m_fdbkText = m_feedbackInfo.ScaledValue.LastRead.Value_String;

                    // Something updated
                    anyUpdates = true;
                }
            }

            // Check if there is a change in status/feedback
            if (!anyUpdates)
            {
                // Sends nothing when none of the three sources changed; otherwise sends a snapshot
                // of all cached values.
                return;
            }
            
            // Fire Status_FeedbackEvent
            m_AcqUpdate.FireStatusFeedbackUpdate(new StatusFeedbackEventArgs(
                (int)m_devInfo.Port.Number,
                m_status,
                m_statusText,
                m_feedback,
                m_fdbkText)
                );
        }

        /// <summary>
        /// Start StatusUpdates 
        /// </summary>
        public override int StartUpdates()
        {
            // State variable
            lock (this)
            {
                // The poller stops only when both the status and control flags are clear.
                m_StatusRunning = true;
            }
            
            // Start timed updates
            TimedUpdates.StartUpdates();
            
            return 0;
        }

        /// <summary>
        /// Start (interlock) Control Updates 
        /// Motivation: If there is no status driverStart, we don't
        /// want to stop control acquisition when timedUpdates are stoped
        /// </summary>
        internal void StartControlUpdates()
        {
            // State variable
            lock (this)
            {
                // Starts the poller again even if status already started it.
                m_ControlRunning = true;
            }

            // Start timed updates
            TimedUpdates.StartUpdates();
        }

        /// <summary>
        /// Stop StatusUpdates 
        /// </summary>
        public override int StopUpdates()
        {
            // State variable
            lock (this)
            {
                // Polling goes on while control holds it.
                m_StatusRunning = false;

                // If neither status driverStart nor control driverStart is active, stop timedUpdates basically
                if (!m_StatusRunning && !m_ControlRunning)
                {
                    TimedUpdates.StopUpdates();
                }
            }            
            return 0;
        }

        /// <summary>
        /// Stop (interlock) Control Updates 
        /// Motivation: If there is no status driverStart, we don't
        /// want to stop control acquisition when timedUpdates are stoped
        /// </summary>
        internal void StopControlUpdates()
        {
            // State variable
            lock (this)
            {
                // Polling that status started keeps running after control is released.
                m_ControlRunning = false;
                
                // If neither status driverStart nor control driverStart is active, stop timedUpdates basically
                if (!m_StatusRunning && !m_ControlRunning)
                {
                    TimedUpdates.StopUpdates();
                }
            }            
        }

        /// <summary>
        /// Return status text of the specified port.
        /// </summary>
        /// <param name="strStatusText">Current status text</param>
        public override int GetStatusText(out string strStatusText)
        {
            // A failed read returns -1 with an empty string.
            strStatusText = string.Empty;

            // Perform read - textual value - block target thread
            ResponseMessage<KindredData<string>> response = m_devInfo.StatusText.SynchronousRead();

            // Check the result
            if (!response.ResultInfo.IsSuccess)
            {
                return -1;
            }

            // Actual result
            strStatusText = response.ResponseData.Value_Data;

            return 0;
        }
    }
}
