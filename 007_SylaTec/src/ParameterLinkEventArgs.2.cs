/*
 * Event data and handler delegate carrying a single ParameterChange, which is stored at
 * construction and exposed read-only with no setter.
 */
namespace SylaTec
{
    using System;

    using SylaTec;

    public delegate void ParameterLinkEventHandler( object sender, ParameterLinkEventArgs e );

    public class ParameterLinkEventArgs : System.EventArgs
    {
        private ParameterChange m_changed;
        public ParameterChange ParameterChanged
        {
            get
            {
                return m_changed;
            }
        }

        public ParameterLinkEventArgs( ParameterChange changed )
        {
            m_changed = changed;
        }
    }
}
