using System;

using RA.IDF.BasicObjects;
using RA.IDF.DataModel;
using RA.IDF.StdDrive.DPI.BasicParameters;
using RA.IDF.StdDrive.DPI.NetworkIo;
using RA.IDF.StdDrive.DPI.DeviceInfo;

using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// IDF specific implementation of the StatusAcquisition class.
    /// It defines a single status object per device - physical IO board.
    /// </summary>
    internal class StatusAcqIdfDpi : StatusAcquisition
    {
        #region MEMBERS

        /// <summary>
        /// Reference to the corresponding Acquisition object
        /// </summary>
        private AcquisitionUpdateIDFDpi m_AcqUpdate;

        /// <summary>
        /// Reference to the corresponding IDevInfo class (IO devices)
        /// </summary>
        private IDpiDeviceInfoClass m_devInfo;

        /// <summary>
        /// This is needed for combining status bits, aka a Dpi logic status
        /// </summary>
        private IDpiStatusBits m_statusInfo;

        /// <summary>
        /// This is the Dpi status text
        /// </summary>
        private IDpiStatusTextValue m_statusTextInfo;

        /// <summary>
        /// This is the dpi feedback object used for accessing the
        /// status
        /// </summary>
        private IDpiFeedback m_feedbackInfo;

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
        internal StatusAcqIdfDpi(AcquisitionUpdateIDFDpi acqUpdate, IDpiDeviceInfoClass devInfo)
            : base(acqUpdate.DeviceAccess, (int)devInfo.Port.Number)
        {
            // The base gets the port number, which the status event reports back as its port.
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
            m_statusInfo = devInfo.Owner.Data_GetValue<IDpiNetworkIo>().StatusBits;

            // Get the feedback
            m_feedbackInfo = m_statusInfo.Owner.Feedback;

            // Get the status text values
            m_statusTextInfo = devInfo.StatusText;

            // Prepare updates
            TimedUpdates.ListenUpdates.Add(m_statusInfo);
            // Status bits and feedback are only listened for, so they are reported when something
            // else reads them; the node StatusFeedback read below brings them in.
            TimedUpdates.ListenUpdates.Add(m_feedbackInfo.InternalValue);
            // This periodic read is what drives the listened status bits and feedback on each
            // tick.
            TimedUpdates.ReadUpdates.Add(devInfo.Node.StatusFeedback);
            TimedUpdates.ReadUpdates.Add(m_statusTextInfo);

            // Hook up to the callback
            TimedUpdates.Update += TimedUpdates_Update;
        }

        /// <summary>
        /// Releases the poller; callbacks already queued are stopped by the parent's IsDisposed
        /// check.
        /// </summary>
        internal void Dispose()
        {
            TimedUpdates.Dispose();
        }

        /// <summary>
        /// Event handler for Dpi generated updates
        /// </summary>
        /// <param name="sender">Sender of the event</param>
        /// <param name="e">Event arguments</param>
        private void TimedUpdates_Update(object sender, TimedUpdateEventArgs e)
        {
            // Drops callbacks that arrive after the parent has been disposed.
            if (m_AcqUpdate.IsDisposed)
            {
                return;
            }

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
                    m_feedback = (int)m_feedbackInfo.InternalValue.LastRead.Value_Data.GetUIntToWrite();

                    // feedback text
                    m_fdbkText = m_feedbackInfo.ScaledValue.LastRead.Value_String;

                    // Something updated
                    anyUpdates = true;
                }
            }

            // Check if there is a change in status/feedback
            if (!anyUpdates)
            {
                // Ticks that touch none of the three sources send no event; any one change sends a
                // snapshot of all cached values.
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
                // Status and control each hold their own flag, and the poller stops only when both
                // are clear.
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
                // The poller is started even if status is already running; StartUpdates is called
                // again in that case.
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
                // Only this flag is cleared; polling goes on while control holds the poller.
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
                // Pairs with StartControlUpdates; stopping control does not end polling that
                // status started.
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
            // A failed read returns -1 with an empty string, never null.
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
