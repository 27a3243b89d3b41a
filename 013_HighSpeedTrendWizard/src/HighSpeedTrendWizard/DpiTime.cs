/*
 * Holds an eight-byte device timestamp that can be read in two overlaid forms: PTP seconds and
 * nanoseconds counted from 1970, or calendar fields with years counted from 1972. The source bits
 * of a TimerDescriptor pick which form is meaningful, and ToString and ToDateTime use them to
 * route to the matching conversion and format. Static helpers build either form from a DateTime.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Globalization;

namespace HighSpeedTrendWizard
{
    /// <summary>
    /// Explicit layout overlays both views on the same bytes. PTP_Nanoseconds shares bytes 0 to 3
    /// with milliseconds, seconds and minutes, and PTP_Seconds shares bytes 4 to 7 with hours
    /// through years, so writing one view changes the other.
    /// </summary>
    [StructLayout(LayoutKind.Explicit, Pack = 1, Size = 8)]
    public struct DpiTime
    {
        [FieldOffset(0)]
        public UInt32 PTP_Nanoseconds;

        [FieldOffset(4)]
        public UInt32 PTP_Seconds;

        [FieldOffset(0)]
        public UInt16 UTC_Milliseconds;

        [FieldOffset(2)]
        public byte UTC_Seconds;

        [FieldOffset(3)]
        public byte UTC_Minutes;

        [FieldOffset(4)]
        public byte UTC_Hours;

        [FieldOffset(5)]
        public byte UTC_Days;

        [FieldOffset(6)]
        public byte UTC_Months;

        [FieldOffset(7)]
        public byte UTC_Years;

        private static readonly DateTime PtpStartTime = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);
           
        /// <summary>
        /// UTC_Years counts from this year, so it is added back when building a DateTime and
        /// subtracted when storing one.
        /// </summary>
        private const int UtcStartYear = 1972;

        public DateTime UtcToUtcDateTime()
        {
            // DateTime's constructor throws if the stored fields do not form a valid date, for
            // example when UTC_Months is 0.
            return new DateTime(UTC_Years + UtcStartYear, UTC_Months, UTC_Days, UTC_Hours, UTC_Minutes, UTC_Seconds, UTC_Milliseconds, DateTimeKind.Utc);
        }

        public DateTime PtpToUtcDateTime()
        {
            DateTime time = PtpStartTime;
            time = time.AddSeconds(PTP_Seconds);
            // Nanoseconds become 100 ns ticks by integer division, so 123,456,789 ns adds
            // 1,234,567 ticks and the last two digits are dropped.
            time = time.AddTicks(PTP_Nanoseconds / 100);
            return time;
        }

        public static DpiTime UtcDateTimeToUtc(DateTime time)
        {
            DpiTime result = new DpiTime();
            // The year offset is cast to byte without a check, so years outside 1972 to 2227 wrap
            // around.
            result.UTC_Years        = (byte)(time.Year - UtcStartYear);
            result.UTC_Months       = (byte)time.Month;
            result.UTC_Days         = (byte)time.Day;
            result.UTC_Hours        = (byte)time.Hour;
            result.UTC_Minutes      = (byte)time.Minute;
            result.UTC_Seconds      = (byte)time.Second;
            result.UTC_Milliseconds = (UInt16)time.Millisecond;
            return result;
        }

        public static DpiTime UtcDateTimeToPtp(DateTime time)
        {
            TimeSpan span = time.Subtract(PtpStartTime);

            DpiTime result = new DpiTime();
            // Seconds are truncated from TotalSeconds, and nanoseconds come from the millisecond
            // component only; for example, 250 ms gives 250,000,000.
            result.PTP_Seconds = (UInt32)span.TotalSeconds;
            result.PTP_Nanoseconds = (UInt32)(span.Milliseconds * 1000000);
            return result;
        }

        public string ToString(TimerDescriptor descriptor)
        {
            // Only the source bits of the descriptor are compared. The PTP view passes its full
            // nanoseconds for display, while the calendar view passes 0.
            if ((descriptor&TimerDescriptor.SrcMask) == TimerDescriptor.SrcPtp)
            {
                DateTime time = PtpToUtcDateTime();
                return ToString(time, PTP_Nanoseconds, descriptor);
            }

            DateTime time1 = UtcToUtcDateTime();
            return ToString(time1, 0, descriptor);
        }

        public DateTime ToDateTime(TimerDescriptor descriptor, out UInt32 nanoseconds)
        {
            if ((descriptor & TimerDescriptor.SrcMask) == TimerDescriptor.SrcPtp)
            {
                nanoseconds = PTP_Nanoseconds;
                return PtpToUtcDateTime();
            }

            // The calendar view has only millisecond resolution, so its nanosecond figure is
            // milliseconds × 1,000,000.
            nanoseconds = (uint)(UTC_Milliseconds * 1000000);
            return UtcToUtcDateTime();
        }

        public static string ToString(DateTime dateTime, UInt32 nanoseconds, TimerDescriptor descriptor)
        {
            if ((descriptor & TimerDescriptor.SrcMask) == TimerDescriptor.SrcPtp)
            {
                StringBuilder sb = new StringBuilder();
                sb.Append(dateTime.ToShortDateString());
                sb.Append(" ");
                // PTP times show the fraction of a second as nine zero-padded digits taken from
                // the separate nanosecond value, not from the DateTime; for example, 5 becomes
                // 000000005.
                sb.Append(dateTime.ToString("HH:mm:ss.", CultureInfo.CurrentUICulture));
                sb.Append(nanoseconds.ToString("d9"));
                return sb.ToString();
            }
            else
            {
                dateTime.AddMilliseconds(-(Int64)nanoseconds/1000000);
                StringBuilder sb = new StringBuilder();
                sb.Append(dateTime.ToShortDateString());
                sb.Append(" ");
                // Calendar times take milliseconds from the DateTime itself.
                sb.Append(dateTime.ToString("HH:mm:ss.fff", CultureInfo.CurrentUICulture));
                return sb.ToString();
            }
        }
    }
}
