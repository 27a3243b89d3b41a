/*
 * Holds the cached description of one device parameter: its ID, trimmed name, tooltip and hidden
 * flag. It is built either from full info read from the device, or as a placeholder for a
 * parameter inside an unreadable gap that keeps only the previous and next parameter numbers.
 */
using System;
using System.Diagnostics;
using ZenmeTro;

namespace SylaTec
{
    class ParameterInfo
    {
        private ParameterID m_ParameterID;
        private string m_ToolTip;
        private string m_Name;
        private bool m_bHidden;
        private structFullParameterInfo m_FullInfo = new structFullParameterInfo();
        public ParameterInfo(ParameterID paramID, structFullParameterInfo fullInfo, bool bAccessLevelSetToHighest)
        {
            m_ParameterID = paramID;
            m_FullInfo = fullInfo;
            m_Name = fullInfo.strName.Trim();
            // The tooltip joins the ID's string form and the trimmed name with " - ".
            m_ToolTip = m_ParameterID + " - " + m_Name;
            // A parameter counts as hidden when its descriptor marks it hidden or when the info
            // read is not flagged as existing and valid.
            m_bHidden = m_FullInfo.descriptorAttributes.bParameterHiddenType || !m_FullInfo.Exists_Valid;
        }

        //Init for a hidden param
        public ParameterInfo(ParameterID hiddenParam, short previous, short next)
        {
            m_ParameterID = hiddenParam;
            m_ToolTip = string.Empty;
            m_Name = string.Empty;
            m_bHidden = true;
            // The placeholder gets no name or tooltip. Only the hidden flag and the gap bounds are
            // set on the full info created by the field initializer, so everything else in it
            // stays at its default.
            m_FullInfo.descriptorAttributes.bParameterHiddenType = true;
            m_FullInfo.nNextParameterNumber = next;
            m_FullInfo.nPreviousParameterNumber = previous;
        }

        public ParameterID ParameterID
        {
            [DebuggerStepThrough]
            get { return m_ParameterID; }
        }
        public structFullParameterInfo FullInfo
        {
            [DebuggerStepThrough]
            get { return m_FullInfo; }
        }
        public string ToolTip
        {
            [DebuggerStepThrough]
            get { return m_ToolTip; }
        }
        public string Name
        {
            [DebuggerStepThrough]
            get { return m_Name; }
        }
        public bool Hidden
        {
            [DebuggerStepThrough]
            get { return m_bHidden; }
        }
        public bool Writable
        {
            [DebuggerStepThrough]
            get { return m_FullInfo.descriptorAttributes.bParameterWritableType; }
        }
    }

}
