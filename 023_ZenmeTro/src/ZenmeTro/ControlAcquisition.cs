/*
 * Base for classes that handle one port's control connection. Derived classes supply the logic
 * command, reference, status and feedback members. This base holds the port number, the device
 * access object and a StatusAcquisition for the same port. StartControl succeeds by default, and
 * UpdateReferenceAndFeedbackInfo refreshes the status object's cached scaling.
 */
using System;
using ZenmeTro;

namespace ZenmeTro
{
    public abstract class ControlAcquisition
    {
        int m_nPortNumber;
        DeviceAccess m_DeviceAccess;
        StatusAcquisition m_statusAcq;

        public abstract int StopControl();

        public abstract int Reference { get; set; }
        public abstract string ReferenceText { get; set; }
        public abstract int LogicCommand { get; set; }
        public abstract int SetLogicCommandAndReference(int nLogicCommand, int nReference);
        public abstract int SetLogicCommandAndReference(int nLogicCommand, String strReference);
        public abstract int LogicStatus { get; }
        public abstract string StatusText { get; }
        public abstract int Feedback { get; }
        public abstract string FeedbackText { get; }

        protected ControlAcquisition(DeviceAccess DA, int portNumber, StatusAcquisition statusAcq)
        {
            m_DeviceAccess = DA;
            m_nPortNumber = portNumber;
            m_statusAcq = statusAcq;
        }

        protected StatusAcquisition StatusAcq
        {
            get { return (m_statusAcq); }
        }

        public int PortNumber
        {
            get { return (m_nPortNumber); }
        }
        
        /// <summary>
        /// The default does nothing and leaves the timeout unchanged; overrides can open the
        /// connection and hand back a changed timeout through the ref parameter.
        /// </summary>
        public virtual int StartControl(ref int DriveControlTimeout)
        {
            return (DpiErrors.Okay);
        }

        /// <summary>
        /// Start the control connection with the specified port.
        /// </summary>
        /// <returns>Return DpiErrors.Okay if succeeds</returns>
        public int StartControl()
        {
            int nTimeout = 5000;
            // The timeout value that comes back through ref is discarded.
            return StartControl(ref nTimeout);
        }

        /// <summary>
        /// Update the reference/feedback information for the StatusAcquisition
        /// </summary>
        public int UpdateReferenceAndFeedbackInfo()
        {
            StructReferenceOrFeedBackInfo refAndFedbackInfo;
            // The out copy is not used here; what matters is the cache refresh inside the call.
            int nResult = StatusAcq.GetReferenceOrFeedBackInfo(out refAndFedbackInfo);

            // A peripheral has no scaling to read, so its error is hidden and Okay is returned.
            if (nResult == DpiErrors.Okay || this.StatusAcq.IsPeripheral)
                return (DpiErrors.Okay);

            return (nResult);
        }
    }
}
