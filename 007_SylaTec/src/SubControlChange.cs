using System;
using System.Windows.Forms;

namespace SylaTec
{
    public delegate void SubControlEventHandler(object sender, SubControlChange e);
    /// <summary>
    /// Event data that forwards an event raised by a child control, tagged with its step and line.
    /// </summary>
    public class SubControlChange : EventArgs
    {
        private Control m_SubControl;
        private EventArgs m_SubControlEvent;
        private int m_WhichStep;
        private int m_WhichLine;

        public int WhichStep
        {
            get
            {
                return m_WhichStep;
            }
        }

        /// <summary>
        /// The line is stored as an int and widened to double on read, so values are always whole
        /// numbers.
        /// </summary>
        public double WhichLine
        {
            get
            {
                return m_WhichLine;
            }
        }

        public EventArgs SubControlEvent
        {
            get
            {
                return m_SubControlEvent;
            }
        }

        public Control SubControl
        {
            get
            {
                return m_SubControl;
            }
        }

        /// <summary>
        /// The original control and its event args are passed through as given, with no copy.
        /// </summary>
        public SubControlChange(int Step, int Line, Control Cont, EventArgs e)
        {
            m_WhichStep = Step;
            m_WhichLine = Line;
            m_SubControlEvent = e;
            m_SubControl = Cont;
        }
    }
}
