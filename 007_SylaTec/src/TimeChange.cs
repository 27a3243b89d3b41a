using System;
using System.Windows.Forms;

namespace SylaTec
{
    public delegate void TimeChangeEventHandler(object sender, TimeChange e);

    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)]
    public struct RA_TIME_ZONE_DATA
    {
        public Int16 StandardBias;
        public byte StandardMonth;
        public byte StandardDayOfWeek;
        public byte StandardWeek;
        public byte StandardHour;
        public byte StandardMinute;
        public byte StandardSecond;
        public Int16 DaylightBias;
        public byte DaylightMonth;
        public byte DaylightDayOfWeek;
        public byte DaylightWeek;
        public byte DaylightHour;
        public byte DaylightMinute;
        public byte DaylightSecond;
    }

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
