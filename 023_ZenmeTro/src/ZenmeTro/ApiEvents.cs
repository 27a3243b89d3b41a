/*
 * Event argument types for port notifications: a parameter list, a lost-control message, a drive's
 * logic status and feedback as numbers and text, and a comm loss with its type. Two abstract
 * read-only collections wrap lists of status and control acquisitions and add an indexer that
 * derived classes map from a port value.
 */
using DataEngineering;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
namespace ZenmeTro
{
    public class Parameters_ValIDEventArgs : EventArgs
    {
        /// <summary>
        /// A public field, set by the constructor; it stays null if the caller passes null.
        /// </summary>
        public List<ParameterValue_ID> ParameterInfo = null;

        public Parameters_ValIDEventArgs(List<ParameterValue_ID> info)
        {
            ParameterInfo = info;
        }
    }

    /// <summary>
    /// Unlike the other argument classes, this one does not derive from EventArgs, so it cannot be
    /// the T of WeakEventHandler&lt;T&gt;.
    /// </summary>
    public class LostControlEventArgs
    {
        int m_PortNumber;
        String m_ExtraInformation;

        public int PortNumber
        { get { return (m_PortNumber); } }

        public String ExtraInformation
        { get { return (m_ExtraInformation); } }

        public LostControlEventArgs(int nPortNumber, String strExtraInfo)
        {
            m_PortNumber = nPortNumber;
            m_ExtraInformation = strExtraInfo;
        }
    }

    public class StatusFeedbackEventArgs : EventArgs
    {
        private int m_PortNumber;
        private int m_DriveLogicStatus;
        private String m_DriveLogicStatusText;
        private int m_nDriveFeedback;
        private String m_DriveFeedbackText;

        public int PortNumber
        { get { return (m_PortNumber); } }

        public int DriveLogicStatus
        { get { return (m_DriveLogicStatus); } }

        public String DriveLogicStatusText
        { get { return (m_DriveLogicStatusText); } }

        public int DriveFeedback
        { get { return (m_nDriveFeedback); } }

        public String DriveFeedbackText
        { get { return (m_DriveFeedbackText); } }

        public StatusFeedbackEventArgs(int port,int status, String statusText, int nFeedback, String feedbackText)
        {
            m_PortNumber = port;
            m_DriveLogicStatus = status;
            m_DriveLogicStatusText = statusText;
            m_nDriveFeedback = nFeedback;
            m_DriveFeedbackText = feedbackText;
        }
    }

    public class CommLostEventArgs : EventArgs
    {
        private int m_PortNumber;
        private CommLostTypes m_CommLostType;

        public int PortNumber
        { get { return (m_PortNumber); } }

        public CommLostTypes CommLossType
        { get { return (m_CommLostType); } }

        public CommLostEventArgs(int port, CommLostTypes commLossType)
        {
            m_PortNumber = port;
            m_CommLostType = commLossType;
        }
    }

    public abstract class StatusAcquisitionCollection : System.Collections.ObjectModel.ReadOnlyCollection<StatusAcquisition>
    {
        public StatusAcquisitionCollection(IList<StatusAcquisition> list) : base(list){}

        /// <summary>
        /// This indexer has the same int parameter as the base ReadOnlyCollection indexer and hides
        /// it. Code holding this type looks up by port value, while code holding the base type
        /// still indexes by position; the control collection below works the same way.
        /// </summary>
        public abstract StatusAcquisition this[int nPortValue] { get; }
    }

    public abstract class ControlAcquisitionCollection 
        : System.Collections.ObjectModel.ReadOnlyCollection<ControlAcquisition>
    {
        public ControlAcquisitionCollection(IList<ControlAcquisition> list)
            : base(list)
        {
        }

        public abstract ControlAcquisition this[int nPortValue] { get; }
    }
}
