/*
 * Event data and handler delegate carrying a vertical offset, Delta, as a signed int set by the
 * constructor.
 */
namespace SylaTec
{
    using System;

    public delegate void Y_ChangeEventHandler( object sender, Y_Change e );

    public class Y_Change : EventArgs
    {
        private int m_deltaY;
        public int Delta
        {
            get
            {
                return m_deltaY;
            }
        }

        public Y_Change( int deltaY )
        {
            m_deltaY = deltaY;
        }
    }
}
