using System;
using System.Windows.Forms;

namespace SylaTec
{
    /// <summary>
    /// Event data for a time value change on one step, with the value before the drag began.
    /// </summary>
    public class TimeChange : EventArgs
    {
        private int m_WhichStep;
        private double m_TimeValue;
        private double m_PreDragTimeValue;

        public int WhichStep
        {
            get
            {
                return m_WhichStep;
            }
        }

        public double TimeValue
        {
            get
            {
                return m_TimeValue;
            }
        }

        public double PreDrag_TimeValue
        {
            get
            {
                return m_PreDragTimeValue;
            }
        }

        /// <summary>
        /// Passing the pre-drag value lets a handler compare with or return to where the drag
        /// started.
        /// </summary>
        public TimeChange(int Step, double time_value, double preDrag_time_value)
        {
            m_WhichStep = Step;
            m_TimeValue = time_value;
            m_PreDragTimeValue = preDrag_time_value;
        }
    }
}
