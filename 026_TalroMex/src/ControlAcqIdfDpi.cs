using System;

using RA.IDF.DataModel;
using RA.IDF.BasicObjects;
using RA.IDF.StdDrive.DPI.Node;
using RA.IDF.StdDrive.DPI.BasicParameters;
using RA.IDF.StdDrive.DPI.NetworkIo;
using RA.IDF.StdDrive.DPI.DeviceInfo;

using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// IDF specific control acquisition class - dpi defined control
    /// </summary>
    internal class ControlAcqIdfDpi : ControlAcquisition
    {
        #region MEMBERS

        /// <summary>
        /// The parent is needed to reach the status collection and to raise lost-control events.
        /// </summary>
        private AcquisitionUpdateIDFDpi m_AcqUpdate;
        private IDpiDeviceInfoClass m_devInfo;
        private IDpiControl m_controlInfo;

        private IDpiCommandBits m_commandInfo;
        private IDpiReference m_referenceInfo;

        private IDpiNetworkIo m_driveNetworkInfo;

        #endregion

        internal ControlAcqIdfDpi(AcquisitionUpdateIDFDpi acqUpdate, IDpiDeviceInfoClass devInfo, StatusAcquisition statusAcq)
            : base(acqUpdate.DeviceAccess, (int)devInfo.Port.Number, statusAcq)
        {
            m_AcqUpdate = acqUpdate;
            m_devInfo = devInfo;
            // The LostControl subscription on this node is never removed; Dispose below is empty.
            m_controlInfo = m_devInfo.Node.Control;

            m_driveNetworkInfo = m_devInfo.Owner.Data_GetValue<IDpiNetworkIo>();
            m_commandInfo = m_driveNetworkInfo.CommandBits;
            m_referenceInfo = m_driveNetworkInfo.Reference;

            // This turns a node LostControl event into a driver event for this port.
            m_controlInfo.LostControl += m_controlInfo_LostControl;
        }

        /// <summary>
        /// Node LostControl means we lost control
        /// </summary>
        /// <param name="sender">Sender of the event</param>
        /// <param name="e">Event arguments</param>
        private void m_controlInfo_LostControl(object sender, ResponseMessage<Node> e)
        {
            // Fire lost control event
            m_AcqUpdate.FireLostControl(new LostControlEventArgs(PortNumber, e.ResultInfo.ErrorMessage.Message));
        }

        /// <summary>
        /// Does nothing; the node's LostControl handler stays attached.
        /// </summary>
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
            (m_AcqUpdate.Status[PortNumber] as StatusAcqIdfDpi).StopControlUpdates();

            // SpecialCommand will disable control after StopCameraTimeout.  Placing
            // this bit low at any point before that time (which is equal to 5 seconds)
            // will "cancel" the process, and leave the Drive in control.
            ResponseMessage response = m_controlInfo.StopControl();
                        
            // A failed StopControl still leaves command and reference written as 0 and control
            // polling stopped.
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
            (m_AcqUpdate.Status[PortNumber] as StatusAcqIdfDpi).StartControlUpdates();

            // SpecialControl.  The first bit (bit 0) is expected to go high in order to
            // get control of the Drive
            ResponseMessage response = m_controlInfo.StartControl(new TimeSpan(0, 0, Math.Max(1, DriveControlTimeout / 1000))/* Timeout in seconds */);            

            // Take always the control timeout sent from the user and use it for control timeout
            base.StartControl(ref DriveControlTimeout);

            // Status polling and the base timeout are set before this check, so they stay in place
            // even if taking control failed.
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
            // Returns the last value written from here, not what the drive reports back.
            [System.Diagnostics.DebuggerStepThrough()]
            get { return (int)m_referenceInfo.InternalValue.LastWritten.Value_Data.GetUIntToWrite(); }
            set 
            {
                // Convenient property for synchronous write (no explicit login required)
                ResultInfo resultInfo = m_referenceInfo.InternalValue.SynchronousWrite(value.ToString()).ResultInfo;

                // Check the result
                if (!resultInfo.IsSuccess)
                {
                    // The setters throw on failure, while the Set... methods return -1 instead.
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
            ResponseMessage response = m_referenceInfo.InternalValue.SynchronousWrite((uint)nReference, (uint)nLogicCommand);

            // Check the result
            if (!response.ResultInfo.IsSuccess)
            {
                // The zero-value call in StopControl reports this result too.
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
            ResponseMessage response = m_referenceInfo.ScaledValue.SynchronousWrite(strReference, (uint)nLogicCommand);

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
            // This and the getters below return cached LastRead data, which only changes while
            // polling runs.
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
            get { return (int)m_driveNetworkInfo.Feedback.InternalValue.LastRead.Value_Data.GetUIntToWrite(); }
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
