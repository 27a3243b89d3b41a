using System;

using RA.IDF.BasicObjects;
using RA.IDF.StdDrive.DSI.BasicParameters;
using RA.IDF.StdDrive.DSI.NetworkIo;

using ZenmeTro;
using RA.IDF.StdDrive.DSI.Node;
using RA.IDF.StdDrive.DSI.DeviceInfo;

namespace TalroMex
{
    /// <summary>
    /// IDF specific control acquisition class - dsi defined control
    /// </summary>
    public class ControlAcqIdfDsi : ControlAcquisition
    {
        #region MEMBERS

        private AcquisitionUpdateIDFDsi m_AcqUpdate;
        private IDsiDeviceInfo m_devInfo;
        private IDsiControl m_controlInfo;

        private IDsiCommandBits m_commandInfo;
        private IDsiReference m_referenceInfo;

        private IDsiDriveNetworkIo m_driveNetworkInfo;

        #endregion

        internal ControlAcqIdfDsi(AcquisitionUpdateIDFDsi acqUpdate, IDsiDeviceInfo devInfo, StatusAcquisition statusAcq)
            : base(acqUpdate.DeviceAccess, (int)devInfo.Port.Number, statusAcq)
        {
            m_AcqUpdate = acqUpdate;
            m_devInfo = devInfo;
            // No LostControl handler is attached in this family, so lost control is never reported
            // from here.
            m_controlInfo=m_devInfo.Node.Control;

            m_driveNetworkInfo = m_devInfo.Owner.Data_GetValue<IDsiDriveNetworkIo>();
            m_commandInfo = m_driveNetworkInfo.CommandBits;
            m_referenceInfo = m_driveNetworkInfo.Reference;

        }

        internal void Dispose()
        {
        }

        /// <summary>
        /// Stop control of the drive
        /// </summary>
        /// <returns>Return 0 if no errors</returns>
        public override int StopControl()
        {
            // Set LogicCommand and Reference to 0
            int zeroResult = SetLogicCommandAndReference(0, 0);

            // Stop status(feedback) updates
            (m_AcqUpdate.Status[PortNumber] as StatusAcqIdfDsi).StopControlUpdates();

            // SpecialCommand will disable control after StopCameraTimeout.  Placing
            // this bit low at any point before that time (which is equal to 5 seconds)
            // will "cancel" the process, and leave the Drive in control.
            ResponseMessage response = m_controlInfo.StopControl(new TimeSpan(0, 0, 5)/* Timeout in seconds */);

            // Zero command and reference, plus stopping control polling, happen even when this
            // fails.
            if (!response.ResultInfo.IsSuccess || zeroResult != 0)
            {
                return -1;
            }


            return 0;
        }

        /// <summary>
        /// Start control of the drive
        /// </summary>
        /// <param name="DriveControlTimeout">Timeout to be set</param>
        /// <returns>Return 0 if no errors</returns>
        public override int StartControl(ref int DriveControlTimeout)
        {
            // Start status(feedback) updates
            (m_AcqUpdate.Status[PortNumber] as StatusAcqIdfDsi).StartControlUpdates();

            // SpecialControl.  The first bit (bit 0) is expected to go high in order to
            // get control of the Drive
            ResponseMessage response = m_controlInfo.StartControl(new TimeSpan(0, 0, 1)/* Timeout in seconds */);

            // Take always the control timeout sent from the user and use it
            // for control timeout
            base.StartControl(ref DriveControlTimeout);

            // Polling and the base timeout stay set even if taking control failed.
            if (!response.ResultInfo.IsSuccess)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// The amount of flux that a motor is to produce
        /// </summary>
        public override int Reference
        {
            // The last written value, not the drive's actual reference.
            [System.Diagnostics.DebuggerStepThrough()]
            get { return (int)m_referenceInfo.InternalValue.LastWritten.Value_Data.Value; }
            [System.Diagnostics.DebuggerStepThrough()]
            set
            {
                // Convenient property for synchronous write (no explicit login required)
                ResultInfo resultInfo = m_referenceInfo.InternalValue.SynchronousWrite(new DsiInternalValue(value)).ResultInfo;

                // Check the result
                if (!resultInfo.IsSuccess)
                {
                    // Setters throw, while the Set... methods return -1.
                    throw new Exception(resultInfo.ErrorMessage.Message);
                }
            }
        }

        /// <summary>
        /// The amount of flux that a motor is to produce used as a scaled value
        /// serialized to string
        /// </summary>
        public override string ReferenceText
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get { return m_referenceInfo.ScaledValue.LastWritten.Value_String; }
            [System.Diagnostics.DebuggerStepThrough()]
            set
            {
                // Convenient property for synchronous write (no explicit login required)
                ResultInfo resultInfo = m_referenceInfo.ScaledValue.SynchronousWrite(value).ResultInfo;

                // Check the result
                if (!resultInfo.IsSuccess)
                {
                    throw new Exception(resultInfo.ErrorMessage.Message);
                }
            }
        }

        /// <summary>
        /// Specifies the Drive's command
        /// </summary>
        public override int LogicCommand
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get { return (int)m_commandInfo.LastWritten.Value_Data; }
            // A write failure throws here, like the Reference setter.
            [System.Diagnostics.DebuggerStepThrough()]
            set
            {
                ResultInfo resultInfo = m_commandInfo.SynchronousWrite((uint)value).ResultInfo;

                if (!resultInfo.IsSuccess)
                {
                    throw new Exception(resultInfo.ErrorMessage.Message);
                }
            }
        }

        /// <summary>
        /// This function is provided for the reason that writing the logic
        /// command and reference should normally be performed with one
        /// synchronous operation
        /// </summary>
        /// <param name="nLogicCommand">Specifies the Drive's command</param>
        /// <param name="nReference">Speed reference or set point</param>
        /// <returns>Return 0 if no errors</returns>
        public override int SetLogicCommandAndReference(int nLogicCommand, int nReference)
        {
            // Synchronous write of both bits and reference
            ResponseMessage response = m_referenceInfo.InternalValue.SynchronousWrite(new DsiInternalValue(nReference), (UInt16)nLogicCommand);

            // Check the result
            if (!response.ResultInfo.IsSuccess)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// This function is provided for the reason that setting the logic
        /// command and reference should normally be performed with one
        /// synchronous operation, accepts reference as scaled value
        /// </summary>
        /// <param name="nLogicCommand">Specifies the Drive's command</param>
        /// <param name="strReference">Speed reference or set point as scaled value</param>
        /// <returns>Return 0 if no errors</returns>
        public override int SetLogicCommandAndReference(int nLogicCommand, string strReference)
        {
            // Synchronous write of both bits and reference
            ResponseMessage response = m_referenceInfo.ScaledValue.SynchronousWrite(strReference, (UInt16)nLogicCommand);

            // Check the result
            if (!response.ResultInfo.IsSuccess)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// This gets the Drive's logic status
        /// </summary>
        public override int LogicStatus
        {
            // Cached LastRead values; these only change while status or control polling runs.
            [System.Diagnostics.DebuggerStepThrough()]
            get { return (int)m_driveNetworkInfo.StatusBits.LastRead.Value_Data; }
        }

        /// <summary>
        /// This gets the status text
        /// </summary>
        public override string StatusText
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get { return m_devInfo.StatusText.LastRead.Value_Data; }
        }

        /// <summary>
        /// This gets the feedback value
        /// </summary>
        public override int Feedback
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get { return (int)m_driveNetworkInfo.Feedback.InternalValue.LastRead.Value_Data.Value; }
        }

        /// <summary>
        /// This gets the feedback double
        /// </summary>
        public override string FeedbackText
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get { return m_driveNetworkInfo.Feedback.ScaledValue.LastRead.Value_String; }
        }
    }

}
