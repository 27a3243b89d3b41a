/*
 * Event data and handler delegate carrying one ParameterValue; the value is fixed by the
 * constructor and read through ParameterChanged, whose name differs from its backing field.
 */
namespace SylaTec
{
    using System;

    using SylaTec;

    public delegate void ParameterValueEventHandler( object sender, ParameterValueEventArgs e );

    public class ParameterValueEventArgs : System.EventArgs
    {
        private ParameterValue m_newParameterValue;
        public ParameterValue ParameterChanged
        {
            get
            {
                return m_newParameterValue;
            }
        }
        
        public ParameterValueEventArgs( ParameterValue newParameterValue )
        {
            m_newParameterValue = newParameterValue;
        }
    }
}
