/*
 * Event data and handler delegate for a time change, carrying the new time as a string plus a time
 * zone block whose layout follows field order for native interop.
 */
namespace SylaTec
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Sequential layout keeps fields in declared order when marshaled: a 16-bit bias, then six
    /// bytes, for the standard rule and again for the daylight rule.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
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

    public delegate void TimeChangeEventHandler(object sender, TimeChange e);

    public class TimeChange : EventArgs
    {
        string m_strNewTime;
        public string NewTime
        {
            get
            {
                return m_strNewTime;
            }
        }

        /// <summary>
        /// RA_TIME_ZONE_DATA is a struct, so the constructor and TimeSettings each hand out a copy,
        /// and changing the returned value leaves this event's data untouched.
        /// </summary>
        RA_TIME_ZONE_DATA m_time;
        public RA_TIME_ZONE_DATA TimeSettings
        {
            get
            {
                return m_time;
            }
        }

        public TimeChange( string strNewTime, RA_TIME_ZONE_DATA time )
        {
            m_strNewTime = strNewTime;
            m_time = time;
        }
    }
}
