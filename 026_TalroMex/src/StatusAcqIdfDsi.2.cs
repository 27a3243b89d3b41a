/*
 * Polls a DSI drive's status bits, feedback and status text on a shared 500 ms timer, caches the
 * latest values, converts the feedback to scaled text and raises one status-feedback event per
 * interval through the acquisition update object. Two flags share that single timer: one for
 * status updates and one for control updates, which the control acquisition sets when it starts
 * and stops control. Either start call starts the timer, and it stops only after both sides have
 * stopped. Dispose ends the timer for good.
 */
using System;
using RA.IDF.BasicObjects;
using RA.IDF.DataModel;
using RA.IDF.StdDrive.DSI;
using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// RADrvAPI StatusAcq extension to allow for IDF module access.
    /// </summary>
    internal class StatusAcqIdfDsi : StatusAcquisition
    {
        private AcquisitionUpdateIDFDsi m_AcqUpdate;
        private IDsiDeviceInfo m_devInfo;
        private IDsiStatus m_statusInfo;
        private IDsiStatusText m_statusTextInfo;
        private IDsiFeedback m_feedbackInfo;
        private bool m_StatusRunning;
        private bool m_ControlRunning;
        private String m_statusText = String.Empty;
        private int m_status;
        private int m_feedback;
        protected internal TimedUpdates TimedUpdates { get; private set; }

        /// <summary>
        /// Create the StatusAcq for DSI modules
        /// </summary>
        internal StatusAcqIdfDsi(AcquisitionUpdateIDFDsi acqUpdate, IDsiDeviceInfo devInfo) : base(acqUpdate.DeviceAccess, (int)devInfo.Port)
        {
            m_AcqUpdate = acqUpdate;
            m_devInfo = devInfo;

            // Callbacks come once per interval and carry the last read value of each source.
            TimedUpdates = new TimedUpdates(TimeSpan.FromMilliseconds(500), MessagePriority.Medium, DataInvalidation.Stale, CallbackData.LastRead, CallbackFrequency.Interval);

            m_statusInfo = devInfo.Owner.Data_GetValue<IDsiDriveNetworkIo>().StatusBits;
            m_feedbackInfo = m_statusInfo.Owner.Feedback;
            m_statusTextInfo = devInfo.StatusText;

            // Status bits and feedback internal value are only listened for, while the node's
            // status feedback and the status text are read each interval.
            TimedUpdates.ListenUpdates.Add(m_statusInfo);
            TimedUpdates.ListenUpdates.Add(m_feedbackInfo.InternalValue);

            TimedUpdates.ReadUpdates.Add((devInfo.Node as IDsiNode).StatusFeedback);
            TimedUpdates.ReadUpdates.Add(m_statusTextInfo);

            TimedUpdates.Update += TimedUpdates_Update;
        }

        /// <summary>
        /// Release resource in StatusAcq
        /// </summary>
        internal void Dispose()
        {
            TimedUpdates.Dispose();
        }

        void TimedUpdates_Update(object sender, TimedUpdateEventArgs e)
        {
            bool fireEvents = false;

            foreach (var update in e.CurrentUpdates)
            {
                // Sources are matched by reference, so updates from the node status feedback read
                // match none of the branches and are ignored.
                if (ReferenceEquals(update.DataSource, m_statusInfo))
                {
                    m_status = (int)update.Data.Value_Integer;
                    fireEvents = true;
                }
                else if (ReferenceEquals(update.DataSource, m_statusTextInfo))
                {
                    m_statusText = update.Data.Value_String;
                    fireEvents = true;
                }
                else if (ReferenceEquals(update.DataSource, m_feedbackInfo.InternalValue))
                {
                    m_feedback = (int)update.Data.Value_Integer;
                    fireEvents = true;
                }
            }

            // An interval without any of the three sources skips scaling and raises no event.
            if (!fireEvents)
            {
                return;
            }

            // The cached feedback is narrowed to UInt16, so a cached 70000 would be converted as
            // 4464.
            DsiInternalValue internalValue = new DsiInternalValue((UInt16)m_feedback, m_feedbackInfo.Descriptor.ParameterType);

            KindredData<DsiInternalValue> fullInternalData = m_feedbackInfo.GetFullInternalData(internalValue, e.IntervalStart);

            KindredData<DsiScaledValue> fullScaledData;

            ResultInfo result = m_feedbackInfo.TryConvertInternalToScaled(fullInternalData, out fullScaledData);

            // A failed scaling drops the whole event, including any new status or text in this
            // interval.
            if (!result.IsSuccess)
            {
                return;
            }

            // Every event carries all three cached values, so a source not updated this interval
            // repeats its last value (empty text and zero integers before the first update).
            m_AcqUpdate.FireStatusFeedbackUpdate(new StatusFeedbackEventArgs((int)m_devInfo.Port, m_status, m_statusText, m_feedback, fullScaledData.Value_String));
        }

        /// <summary>
        /// Add drive into the network registrar for continuous updates.
        /// </summary>
        public override int StartUpdates()
        {
            // The lock guards the flag pair shared with the control start and stop methods.
            lock (this)
            {
                m_StatusRunning = true;
            }

            // The timer is started even if control updates already started it.
            TimedUpdates.StartUpdates();

            return 0;
        }

        /// <summary>
        /// Add drive into the network registrar for continuous updates.
        /// </summary>
        internal void StartControlUpdates()
        {
            lock (this)
            {
                m_ControlRunning = true;
            }

            TimedUpdates.StartUpdates();
        }

        /// <summary>
        /// Remove drive from the network registrar for continuous updates.
        /// </summary>
        public override int StopUpdates()
        {
            lock (this)
            {
                m_StatusRunning = false;

                // The timer keeps running while control updates are still on, so stopping status
                // alone leaves polling active.
                if (!m_StatusRunning && !m_ControlRunning)
                {
                    TimedUpdates.StopUpdates();
                }
            }

            return 0;
        }

        /// <summary>
        /// Remove drive from the network registrar for continuous updates.
        /// </summary>
        internal void StopControlUpdates()
        {
            lock (this)
            {
                m_ControlRunning = false;

                if (!m_StatusRunning && !m_ControlRunning)
                {
                    TimedUpdates.StopUpdates();
                }
            }
        }

        /// <summary>
        /// Utilized internally by RADrvAPI
        /// </summary>
        public override int GetStatusText(out String strStatusText)
        {
            strStatusText = String.Empty;

            // Reads straight from the drive instead of using the value cached by the timer.
            ResponseMessage<KindredData<string>> msg = m_devInfo.StatusText.SynchronousRead(MessagePriority.Medium);

            if (!msg.ResultInfo.IsSuccess)
            {
                // On failure the output stays empty.
                return -1;
            }

            strStatusText = msg.ResponseData.Value_Data;

         return 0;
      }
   }
}
