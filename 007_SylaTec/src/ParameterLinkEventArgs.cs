using System;
using ZenmeTro;

namespace SylaTec
{
    public delegate void ParameterLinkEventHandler(object sender, ParameterLinkEventArgs e);
    /// <summary>
    /// Event data naming the parameter that a link refers to; the ID is set once in the
    /// constructor.
    /// </summary>
    public class ParameterLinkEventArgs : EventArgs
    {
        private ParameterID m_ParamLink;

        public ParameterID ParamLink
        {
            get
            {
                return m_ParamLink;
            }
        }

        public ParameterLinkEventArgs(ParameterID paramLink)
        {
            m_ParamLink = paramLink;
        }
    }
}
