using System;
using RA.IDF.BasicObjects;
using RA.IDF.DataModel;
using RA.IDF.StdDrive.DSI;
using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// RADrvAPI ControlAcq extension to allow for IDF module access.
    /// </summary>
    internal class ControlAcqIdfDsi : ControlAcquisition
    {
        private AcquisitionUpdateIDFDsi m_AcqUpdate;

        private IDsiDeviceInfo m_devInfo;
        private IDsiControl m_controlInfo;
        private IDsiCommand m_commandInfo;
        private IDsiReference m_referenceInfo;
        private IDsiDriveNetworkIo m_driveNetworkInfo;

        /// <summary>
        /// Create the ControlAcq for IDF modules
        /// </summary>
        internal ControlAcqIdfDsi(AcquisitionUpdateIDFDsi acqUpdate, IDsiDeviceInfo devInfo, StatusAcquisition statusAcq) : base(acqUpdate.DeviceAccess, (int)devInfo.Port, statusAcq)
        {
            m_AcqUpdate = acqUpdate;

            m_devInfo = devInfo;
            // Assumes the node is a DSI node, the same as in the status acquisition.
            m_controlInfo = ((IDsiNode)m_devInfo.Node).Control;
            m_driveNetworkInfo = m_devInfo.Owner.Data_GetValue<IDsiDriveNetworkIo>();
            m_commandInfo = m_driveNetworkInfo.CommandBits;
            m_referenceInfo = m_driveNetworkInfo.Reference;

            // Lost-control notices are forwarded with this port. The handler is never detached,
            // because Dispose is empty.
            m_controlInfo.LostControl += m_controlInfo_LostControl;
        }

        private void m_controlInfo_LostControl(object sender, ResponseMessage<Node> e)
        {
            // Assumes a lost-control response always carries an error message. If it does not,
            // this line throws inside the event.
            m_AcqUpdate.FireLostControl(new LostControlEventArgs(PortNumber, e.ResultInfo.ErrorMessage.Message));
        }

        /// <summary>
        /// Release resources in ControlAcq
        /// </summary>
        internal void Dispose()
        {
        }

        /// <summary>
        /// Stops sending control packets to the drive.
        /// </summary>
        public override int StopControl()
        {
            // Zero command and zero reference are written first, while control packets still flow,
            // so the drive receives the stop values before control ends.
            int zeroResult = SetLogicCommandAndReference(0, 0);

            (m_AcqUpdate.Status[this.PortNumber] as StatusAcqIdfDsi).StopControlUpdates();

            // Control is ended even if the zero write failed. A failed zero write or StopControl
            // gives -1.
            ResponseMessage response = m_controlInfo.StopControl();

            if (!response.ResultInfo.IsSuccess || zeroResult != 0)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// Starts sending control packets to the drive.
        /// </summary>
        public override int StartControl(ref int DriveControlTimeout)
        {
            (m_AcqUpdate.Status[this.PortNumber] as StatusAcqIdfDsi).StartControlUpdates();

            // The timeout is in milliseconds and is converted to whole seconds, at least 1. For
            // example, 2500 ms gives 2 s and 300 ms gives 1 s.
            ResponseMessage response = m_controlInfo.StartControl(TimeSpan.FromSeconds(Math.Max(1, DriveControlTimeout / 1000)));

            // The base is updated even if StartControl failed, so its state may report control
            // started. The result is still -1.
            base.StartControl(ref DriveControlTimeout);

            if (!response.ResultInfo.IsSuccess)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// Sets or gets Reference.
        /// Overrides the base class.
        /// Internal Value
        /// </summary>
        /// <value>integer value</value>
        public override int Reference
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                // Returns the last value written, not a readback from the drive. Before any write,
                // this depends on LastWritten holding data.
                return m_referenceInfo.InternalValue.LastWritten.Value_Data.Value;
            }

            set
            {
                // The integer goes through its string form, so the write path parses it like
                // user-entered text.
                ResultInfo result = UpdateValue.SynchronousWrite(m_referenceInfo.InternalValue, value.ToString(), MessagePriority.High).ResultInfo;
                if (!result.IsSuccess)
                {
                    throw new Exception(result.ErrorMessage.Message);
                }
            }
        }

        /// <summary>
        /// Sets or gets Reference.
        /// Overrides the base class.
        /// Scaled Value
        /// </summary>
        public override string ReferenceText
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return m_referenceInfo.ScaledValue.LastWritten.Value_String;
            }

            set
            {
                ResultInfo result = UpdateValue.SynchronousWrite(m_referenceInfo.ScaledValue, value, MessagePriority.High).ResultInfo;
                if (!result.IsSuccess)
                {
                    throw new Exception(result.ErrorMessage.Message);
                }
            }
        }

        /// <summary>
        /// Sets/gets Logic Command.
        /// Overrides the base class.
        /// </summary>
        /// <value>integer value</value>
        public override int LogicCommand
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                // Returns the last command written, not the drive's status.
                return (int)m_commandInfo.LastWritten.Value_Data;
            }

            set
            {
                ResultInfo result = (m_commandInfo as IWritableValue<DsiNetworkCommands>).SynchronousWrite((DsiNetworkCommands)((UInt16)value), MessagePriority.High).ResultInfo;
                if (!result.IsSuccess)
                {
                    throw new Exception(result.ErrorMessage.Message);
                }
            }
        }

        /// <summary>
        /// Sets the logic command and reference.
        /// Overrides the base class.
        /// </summary>
        /// <param name="nLogicCommand">Logic Command</param>
        /// <param name="nReference">Reference</param>
        /// <returns>If the function succeeds, the return value is 0.</returns>
        public override int SetLogicCommandAndReference(int nLogicCommand, int nReference)
        {
            // Command and reference are sent together in one write. Both are narrowed to 16 bits,
            // so values outside 0 to 65535 wrap.
            ResponseMessage response = m_referenceInfo.InternalValue.SynchronousWrite(new DsiInternalValue((UInt16)nReference, DsiParameterType.UInt16), (DsiNetworkCommands)((UInt16)nLogicCommand), MessagePriority.High);

            if (!response.ResultInfo.IsSuccess)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// Sets the logic command and text reference.
        /// Overrides the base class.
        /// </summary>
        /// <param name="nLogicCommand">Logic Command</param>
        /// <param name="strReference">Text Reference</param>
        /// <returns>If the function succeeds, the return value is 0.  If the function fails, the return value is -1.</returns>
        public override int SetLogicCommandAndReference(int nLogicCommand, string strReference)
        {
            ResultInfo result;
            KindredData<DsiScaledValue> scaledValue;

            // Parsing happens before any write. Text that does not parse sends nothing, not even
            // the command.
            result = (m_referenceInfo.ScaledValue as IWritableValue<DsiScaledValue>).TryParse(strReference, out scaledValue);

            if (!result.IsSuccess)
            {
                return -1;
            }

            ResponseMessage response = m_referenceInfo.ScaledValue.SynchronousWrite(scaledValue.Value_Data, (DsiNetworkCommands)((UInt16)nLogicCommand), MessagePriority.High);

            if (!response.ResultInfo.IsSuccess)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// Gets the logic status.
        /// Overrides the base class.
        /// </summary>
        /// <value>integer value</value>
        public override int LogicStatus
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                // This and the following getters return the last value read by polling. They are
                // only current while updates are running.
                return (int)m_driveNetworkInfo.StatusBits.LastRead.Value_Data;
            }
        }

        /// <summary>
        /// Gets the status text.
        /// Overrides the base class.
        /// </summary>
        /// <value>string value</value>
        public override string StatusText
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return m_devInfo.StatusText.LastRead.Value_Data;
            }
        }

        /// <summary>
        /// Gets the feedback.
        /// Overrides the base class.
        /// Internal Value
        /// </summary>
        /// <value>integer value</value>
        public override int Feedback
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return m_driveNetworkInfo.Feedback.InternalValue.LastRead.Value_Data.Value;
            }
        }

        /// <summary>
        /// Gets the text feedback.
        /// Overrides the base class.
        /// </summary>
        /// <value>string value</value>
        public override string FeedbackText
        {
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                return m_driveNetworkInfo.Feedback.ScaledValue.LastRead.Value_String;
            }
        }

    }
}
