/*
 * Connects the host's acquisition callback to the acquisition interfaces. The parameter, status
 * and control objects each hold an AcquisitionUpdateDT and pass every start, stop and query to it
 * together with their port number. The two collections look those objects up by port.
 * UpdatingParams tracks, under one lock, which needed parameters have reported since the last
 * batch. A control object is built on the status object of its own port, so the update object's
 * status collection must hold that port first; its command and reference are the last accepted
 * values, and its status and feedback fields are only read here.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using ZenmeTro;

namespace RADrvAPIDT
{
    /// <summary>
    /// The parameters an update batch needs, and which of them have arrived (with their link) since
    /// the last batch was sent.
    /// </summary>
    internal class UpdatingParams
    {
        /// <summary>
        /// Maps each needed parameter to whether it has arrived. Every member locks this
        /// dictionary, so calls from the callback and from callers cannot interleave.
        /// </summary>
        readonly Dictionary<ParameterID, bool> m_Have = new Dictionary<ParameterID, bool>();

        /// <summary>
        /// A parameter that is already needed keeps its current flag, so adding it twice does not
        /// reset it.
        /// </summary>
        public void AddNeed(ParameterID parameter)
        {
            lock (m_Have)
                if (!m_Have.ContainsKey(parameter))
                    m_Have.Add(parameter, false);
        }

        public void RemoveNeed(ParameterID parameter)
        {
            lock (m_Have)
                m_Have.Remove(parameter);
        }

        /// <summary>
        /// A parameter that is not needed is ignored, so a value arriving after RemoveNeed adds
        /// nothing.
        /// </summary>
        public void SetHave(ParameterID parameter, bool bHave)
        {
            lock (m_Have)
                if (m_Have.ContainsKey(parameter))
                    m_Have[parameter] = bHave;
        }

        public void ClearHave()
        {
            // The keys are copied to a list first, so the loop never enumerates the dictionary
            // while writing to it.
            lock (m_Have)
                foreach (ParameterID parameter in m_Have.Keys.ToList())
                    m_Have[parameter] = false;
        }

        /// <summary>
        /// This is true when nothing is needed, because All over an empty set is true. With needs
        /// {A, B} and only A set, it is false.
        /// </summary>
        public bool HaveAll
        {
            get { lock (m_Have) return m_Have.Values.All(b => b); }
        }
    }

    ///<summary>The control acquisitions of an AcquisitionUpdateDT, by port.</summary>
    public class ControlAcquisitionCollectionDT : ControlAcquisitionCollection
    {
        internal ControlAcquisitionCollectionDT(IList<ControlAcquisition> list)
            : base(list)
        {
        }

        /// <summary>Null for a port out of range or without control.</summary>
        public override ControlAcquisition this[int nPortValue]
        {
            // The list position is the port number, so port 3 reads Items[3]. A negative or
            // too-large port gives null instead of an exception.
            get { return nPortValue < 0 || nPortValue >= Count ? null : Items[nPortValue]; }
        }
    }

    ///<summary>The status acquisitions of an AcquisitionUpdateDT, by port.</summary>
    public class StatusAcquisitionCollectionDT : StatusAcquisitionCollection
    {
        internal StatusAcquisitionCollectionDT(IList<StatusAcquisition> list)
            : base(list)
        {
        }

        /// <summary>Null for a port out of range or not in use.</summary>
        public override StatusAcquisition this[int nPortValue]
        {
            get { return nPortValue < 0 || nPortValue >= Count ? null : Items[nPortValue]; }
        }
    }

    /// <summary>Parameter updates from the host's callback.</summary>
    public class ParameterAcquisitionDT : IParametersAcquisition
    {
        private AcquisitionUpdateDT m_AcqUpdateDT;

        internal ParameterAcquisitionDT(AcquisitionUpdateDT acqUpdateDT)
        {
            m_AcqUpdateDT = acqUpdateDT;
        }

        /// <summary>
        /// Every call goes unchanged to the shared update object, and that object's status code is
        /// returned.
        /// </summary>
        public int StartUpdates(int UpdateRate, UpdatePriority Priority)
        {
            return m_AcqUpdateDT.StartParameterUpdates(UpdateRate, Priority);
        }

        public int StopUpdates()
        {
            return m_AcqUpdateDT.StopParameterUpdates();
        }

        public int AddUpdate(List<ParameterID> ParameterIDs)
        {
            return m_AcqUpdateDT.AddUpdate(ParameterIDs);
        }

        public int RemoveUpdate(List<ParameterID> ParameterIDs)
        {
            return m_AcqUpdateDT.RemoveUpdate(ParameterIDs);
        }

        public int GetUpdate(out List<ParameterID> ParameterIDs)
        {
            return m_AcqUpdateDT.GetUpdate(out ParameterIDs);
        }
    }

    /// <summary>Status and feedback updates of one port from the host's callback.</summary>
    public class StatusAcquisitionDT : StatusAcquisition
    {
        private AcquisitionUpdateDT m_AcqUpdateDT;

        internal StatusAcquisitionDT(AcquisitionUpdateDT acqUpdateDT, int nPortNumber)
            : base(acqUpdateDT.DeviceAccessObj, nPortNumber)
        {
            m_AcqUpdateDT = acqUpdateDT;
        }

        /// <summary>
        /// Start and stop pass this object's port, so updates are turned on or off for that port
        /// only.
        /// </summary>
        public override int StartUpdates()
        {
            return m_AcqUpdateDT.StartStatusFeedbackUpdates(PortNumber);
        }

        public override int StopUpdates()
        {
            return m_AcqUpdateDT.StopStatusFeedbackUpdates(PortNumber);
        }

        public override int GetStatusText(out string strStatusText)
        {
            return m_AcqUpdateDT.GetStatusText(PortNumber, out strStatusText);
        }
    }

    /// <summary>Control of the drive through the host's control bar; status and feedback come from the
    /// status updates.</summary>
    public class ControlAcquisitionDT : ControlAcquisition
    {
        private AcquisitionUpdateDT m_AcqUpdateDT;

        /// <summary>
        /// Status, feedback and their texts are internal fields that this class only reads. The
        /// getters at the end return whatever was last stored in them.
        /// </summary>
        internal int m_Status;
        internal int m_Reference;
        internal int m_Command;
        internal int m_Feedback;
        internal string m_strStatus = "";
        internal string m_strFeedback = "";

        /// <summary>
        /// The base receives the status object of the same port from the update object, so Status
        /// must already have an entry for nPortNumber.
        /// </summary>
        internal ControlAcquisitionDT(AcquisitionUpdateDT acqUpdateDT, int nPortNumber)
            : base(acqUpdateDT.DeviceAccessObj, nPortNumber, acqUpdateDT.Status[nPortNumber])
        {
            m_AcqUpdateDT = acqUpdateDT;
        }

        public override int StartControl(ref int DriveControlTimeout)
        {
            // Command and reference are set to zero before starting, so a new control session
            // never reports the previous session's values.
            m_Command = 0;
            m_Reference = 0;
            // The base start runs first. If it fails, its code is returned and the update object
            // is never asked to take control.
            int ret = base.StartControl(ref DriveControlTimeout);
            if (ret != 0)
                return ret;
            return m_AcqUpdateDT.StartControl(PortNumber, ref DriveControlTimeout);
        }

        public override int StopControl()
        {
            return m_AcqUpdateDT.StopControl(PortNumber);
        }

        public override int Reference
        {
            get { return m_Reference; }
            set
            {
                // The reference is written together with the current command. A refused write
                // throws with the update object's last error and leaves both stored values
                // unchanged.
                if (SetLogicCommandAndReference(m_Command, value) != 0)
                    throw new Exception(m_AcqUpdateDT.LastError);
            }
        }

        public override string ReferenceText
        {
            get
            {
                // Any conversion failure gives an empty text instead of an exception.
                try
                {
                    return StatusAcq.ReferenceToText(m_Reference, false);
                }
                catch
                {
                    return "";
                }
            }
            // This goes through the Reference setter, so a refused value throws.
            set { Reference = StatusAcq.TextToReference(value, false); }
        }

        public override int LogicCommand
        {
            get { return m_Command; }
            set
            {
                if (SetLogicCommandAndReference(value, m_Reference) != 0)
                    throw new Exception(m_AcqUpdateDT.LastError);
            }
        }

        /// <summary>The values are kept only when the write succeeds.</summary>
        public override int SetLogicCommandAndReference(int nLogicCommand, int nReference)
        {
            int retVal = m_AcqUpdateDT.SetLogicCommandAndReference(PortNumber, nLogicCommand, nReference);
            if (retVal == 0)
            {
                m_Command = nLogicCommand;
                m_Reference = nReference;
            }
            return retVal;
        }

        public override int SetLogicCommandAndReference(int nLogicCommand, string strReference)
        {
            // The text is converted by the status object of this port, and no exception from that
            // conversion is caught here.
            return SetLogicCommandAndReference(nLogicCommand, StatusAcq.TextToReference(strReference, false));
        }

        public override int LogicStatus { get { return m_Status; } }
        public override string StatusText { get { return m_strStatus; } }
        public override int Feedback { get { return m_Feedback; } }
        public override string FeedbackText { get { return m_strFeedback; } }
    }
}
