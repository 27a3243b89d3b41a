/*
 * Event data and handler delegate for a parameter value whose ID changed, carrying the new value
 * together with the ID it had before.
 */
namespace SylaTec
{
    using System;

    using SylaTec;

    public delegate void ParameterValue_IDChangeEventHandler( object sender, ParameterValue_IDChangeEventArgs e );

    public class ParameterValue_IDChangeEventArgs : System.EventArgs
    {
        private ParameterValue m_newParameterValue;
        public ParameterValue ParameterValue
        {
            get
            {
                return m_newParameterValue;
            }
        }

        /// <summary>
        /// Both fields are set only by the constructor, so the value and old ID a handler reads
        /// stay the pair that was raised.
        /// </summary>
        private ParameterID m_oldParameterID;
        public ParameterID OldParameterID
        {
            get
            {
                return m_oldParameterID;
            }
        }
        
        public ParameterValue_IDChangeEventArgs( ParameterValue newParameterValue, ParameterID oldParameterID )
        {
            m_newParameterValue = newParameterValue;
            m_oldParameterID = oldParameterID;
        }
    }
}
