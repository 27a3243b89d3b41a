/*
 * Event data for LinkUpdate, pairing a parameter identifier with its link value taken from a
 * native record.
 */
using System;

namespace COMWrapperDT
{
    public class LinkEventArgs : EventArgs
    {
        private Int32 m_link;

        public Int32 LinkValue
        {
            get { return m_link; }
        }

        private ParameterID m_parameter;

        public ParameterID Parameter
        {
            get { return m_parameter; }
        }
 
        public LinkEventArgs(ParameterID parameter, Int32 link)
        {
            m_parameter = parameter;
            m_link = link;
        }
    }
}
