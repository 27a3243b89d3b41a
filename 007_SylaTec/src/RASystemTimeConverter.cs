/*
 * Converts between UTC instants, counted as seconds since 1970-01-01, and local wall-clock time
 * described by an RA_TIME_ZONE_DATA record of minute biases and month/week/weekday daylight-saving
 * rules. The UTC-to-local paths first ask IsDaylightTime, through GetTimeZoneOffset, which offset
 * applies. They then split the count into a year by walking 4-year blocks, subtract the offset
 * with year rollback or rollover, and peel off month, day, hour, minute and second. The
 * local-to-UTC path rebuilds the seconds from the fields and adds the biases. Year splitting
 * treats every fourth year from 1972 as a leap year, and weekday lookup only covers 1900 to 2099.
 */
using System;
using ZenmeTro;

namespace SylaTec
{
	public class RASystemTimeConverter
	{
		private const uint SECONDS_IN_MINUTE = 60;			//seconds
		private const uint SECONDS_IN_HOUR = 3600;			//60 minutes = 3,600 seconds
		private const uint SECONDS_IN_DAY = 86400;			//24 hours = 1,440 minutes = 86,400 seconds
		private const uint SECONDS_IN_NON_LEAP_YEAR = 31536000; //365 days = 8,760 hours = 525,600 minutes = 31,536,000 seconds
		private const uint SECONDS_IN_LEAP_YEAR = 31622400; //366 days = 8,784 hours = 527,040 minutes = 31,622,400 seconds
		private const uint SECONDS_IN_FOUR_YEARS = 126230400; //1461 days = 35,064 hours = 2,103,840 minutes = 126,230,400 seconds
		/// <summary>
		/// Month lengths in seconds, consumed in calendar order by GetMonth.
		/// </summary>
		private const uint SECONDS_IN_28_DAYS = 2419200;
		private const uint SECONDS_IN_29_DAYS = 2505600;
		private const uint SECONDS_IN_30_DAYS = 2592000;
		private const uint SECONDS_IN_31_DAYS = 2678400;

		/// <summary>
		/// Turns a raw seconds-since-1970 count into a DateTime and reuses the DateTime overload,
		/// which converts it straight back to seconds, so both overloads share one conversion path;
		/// Nanoseconds only supplies the millisecond part.
		/// </summary>
		public static DateTime UtcToTziTime(uint Seconds, uint Nanoseconds, RA_TIME_ZONE_DATA TimeZone)
		{
			DateTime d = new DateTime(1970, 1, 1);
			d=d.AddSeconds(Seconds);
			return RASystemTimeConverter.UtcToTziTime(d, Nanoseconds, TimeZone );
			


		}


		public static DateTime UtcToTziTime(DateTime UtcTime, uint Nanoseconds, RA_TIME_ZONE_DATA TimeZone)
		{
			System.DateTime qJanOne70 = new System.DateTime(1970, 1, 1);
			// The cast keeps whole seconds only, so any fraction in UtcTime is dropped and
			// milliseconds come from Nanoseconds instead.
			uint Seconds = (uint)UtcTime.Subtract(qJanOne70).TotalSeconds;
			// The offset is positive when local time is behind UTC, since local seconds are UTC
			// seconds minus this value; StandardBias 300 outside daylight time gives 18000, five
			// hours back.
			int offsetInSeconds = GetTimeZoneOffset(UtcTime, TimeZone);
			bool unexpectedNegSeconds = false;
			if (offsetInSeconds > 0 && (uint)offsetInSeconds > Seconds)
			{
				unexpectedNegSeconds = true;
			}
			// Splits the count into 1461-day blocks starting at 1970, then walks 1970 (365 days),
			// 1971 (365) and 1972 (366) inside the block, leaving the seconds into the year.
			// Example: 100,000,000 is block 0, then 68,464,000 into 1971, 36,928,000 into 1972 and
			// 5,305,600 into 1973, which is 3 March.
			short Year = (short)((Seconds / SECONDS_IN_FOUR_YEARS) * 4 + 1970);
			Seconds %= SECONDS_IN_FOUR_YEARS;
			if (Seconds >= SECONDS_IN_NON_LEAP_YEAR)
			{
				Seconds -= SECONDS_IN_NON_LEAP_YEAR;
				Year++;
				if (Seconds >= SECONDS_IN_NON_LEAP_YEAR)
				{
					Seconds -= SECONDS_IN_NON_LEAP_YEAR;
					Year++;
					if (Seconds >= SECONDS_IN_LEAP_YEAR)
					{
						Seconds -= SECONDS_IN_LEAP_YEAR;
						Year++;
					}
				}
			}

			// check again for an offset that rolls us into a new year

            if (offsetInSeconds > 0 && (uint)offsetInSeconds > Seconds)
            {
                unexpectedNegSeconds = true;
            }

			// When the offset exceeds the seconds into the year this unsigned subtraction wraps,
			// and the block below steps back a year and adds its length, which cancels the wrap.
			// Example: 2021-01-01 02:00 with offset 18000 has 7200 seconds into 2021; 7200 - 18000
			// + 31,622,400 for leap 2020 gives 31,611,600, which is 31 December 21:00. A negative
			// offset adds its magnitude here instead.
			Seconds -= (uint)offsetInSeconds;

			if (unexpectedNegSeconds)
			{
				Year--;

				if (DateTime.IsLeapYear((int)Year))
				{
					Seconds += SECONDS_IN_LEAP_YEAR;
				}
				else
				{
					Seconds += SECONDS_IN_NON_LEAP_YEAR;
				}
			}

			// A negative offset (local ahead of UTC) can run past the year end: 31 December 2021
			// 23:30 (31,534,200 s) with offset -3600 gives 31,537,800, at least 31,536,000, so it
			// becomes 1800 seconds into 2022, 00:30 on 1 January.
			uint yearLength = DateTime.IsLeapYear((int)Year) ? SECONDS_IN_LEAP_YEAR : SECONDS_IN_NON_LEAP_YEAR;
			if (offsetInSeconds < 0 && Seconds >= yearLength)
			{
				Seconds -= yearLength;
				Year++;
			}

			// GetMonth leaves Seconds as the remainder within the month, from which the 1-based
			// day is taken.
			byte Month = GetMonth(ref Seconds, DateTime.IsLeapYear((int)Year));

			byte Day = (byte)(Seconds / SECONDS_IN_DAY + 1);
			Seconds %= SECONDS_IN_DAY;

			byte Hour = (byte)(Seconds / SECONDS_IN_HOUR);
			Seconds %= SECONDS_IN_HOUR;

			byte Minute = (byte)(Seconds / SECONDS_IN_MINUTE);
			Seconds %= SECONDS_IN_MINUTE;

			// Milliseconds are Nanoseconds divided by one million, so 250,000,000 gives 250.
			// DateTime throws at 1000 or more, so Nanoseconds must stay below 1,000,000,000, and
			// the result has DateTimeKind.Unspecified.
			return new DateTime(Year, Month, Day, Hour, Minute, (int)Seconds, (int)(Nanoseconds / 1000000));
		}

		/// <summary>
		/// Packs the fields from the other overload into a DateTime with no fraction of a second,
		/// and returns that overload's result.
		/// </summary>
		public static bool TziTimeToDateTimeValues(out DateTime LocalTime, DateTime UtcTime, RA_TIME_ZONE_DATA TimeZone, out bool pIsDaylightTime)
		{
			short year, month, day, hour, minute, second;
			bool ret = TziTimeToDateTimeValues(out year, out month, out day, out hour, out minute, out second, UtcTime, TimeZone, out pIsDaylightTime);
			LocalTime = new DateTime(year, month, day, hour, minute, second);
			return ret;
		}


		/// <summary>
		/// Uses the same year, offset and month walk as UtcToTziTime, but returns the local fields
		/// as shorts plus the daylight flag for UtcTime, with no milliseconds. It reports true on
		/// every path.
		/// </summary>
		public static bool TziTimeToDateTimeValues(out short pYear, out short pMonth, out short pDay, out short pHour, out short pMinute, out short pSecond,
			DateTime UtcTime, RA_TIME_ZONE_DATA TimeZone, out bool pIsDaylightTime)
		{
			System.DateTime qJanOne70 = new System.DateTime(1970, 1, 1);
			uint Seconds = (uint)UtcTime.Subtract(qJanOne70).TotalSeconds;
			pIsDaylightTime = IsDaylightTime(UtcTime, TimeZone);
			int offsetInSeconds = GetTimeZoneOffset(UtcTime, TimeZone);
			bool unexpectedNegSeconds = false;
			if (offsetInSeconds > 0 && (uint)offsetInSeconds > Seconds)
			{
				unexpectedNegSeconds = true;
			}
			pYear = (short)((Seconds / SECONDS_IN_FOUR_YEARS) * 4 + 1970);
			Seconds %= SECONDS_IN_FOUR_YEARS;
			if (Seconds >= SECONDS_IN_NON_LEAP_YEAR)
			{
				Seconds -= SECONDS_IN_NON_LEAP_YEAR;
				pYear++;
				if (Seconds >= SECONDS_IN_NON_LEAP_YEAR)
				{
					Seconds -= SECONDS_IN_NON_LEAP_YEAR;
					pYear++;
					if (Seconds >= SECONDS_IN_LEAP_YEAR)
					{
						Seconds -= SECONDS_IN_LEAP_YEAR;
						pYear++;
					}
				}
			}
			// check again for an offset that rolls us into a new year

			if (offsetInSeconds > 0 && (uint)offsetInSeconds > Seconds)
			{
				unexpectedNegSeconds = true;
			}

			Seconds -= (uint)offsetInSeconds;

			if (unexpectedNegSeconds)
			{
				pYear--;

				if (DateTime.IsLeapYear((int)pYear))
				{
					Seconds += SECONDS_IN_LEAP_YEAR;
				}
				else
				{
					Seconds += SECONDS_IN_NON_LEAP_YEAR;
				}
			}

			uint yearLength = DateTime.IsLeapYear((int)pYear) ? SECONDS_IN_LEAP_YEAR : SECONDS_IN_NON_LEAP_YEAR;
			if (offsetInSeconds < 0 && Seconds >= yearLength)
			{
				Seconds -= yearLength;
				pYear++;
			}

			pMonth = GetMonth(ref Seconds, DateTime.IsLeapYear((int)pYear));

			pDay = (short)(Seconds / SECONDS_IN_DAY + 1);
			Seconds %= SECONDS_IN_DAY;

			pHour = (short)(Seconds / SECONDS_IN_HOUR);
			Seconds %= SECONDS_IN_HOUR;

			pMinute = (short)(Seconds / SECONDS_IN_MINUTE);
			pSecond = (short)(Seconds % SECONDS_IN_MINUTE);

			return true;
		}

		/// <summary>
		/// Drops any fraction of a second from TziTime and places the seconds returned by the
		/// field-based overload onto 1970-01-01.
		/// </summary>
		public static DateTime TziTimeToUtcTime(DateTime TziTime, RA_TIME_ZONE_DATA TimeZone, bool IsDaylightTime)
		{
			System.DateTime qJanOne70 = new System.DateTime(1970, 1, 1);
			qJanOne70 = qJanOne70.AddSeconds(TziTimeToUtcTime((short)(TziTime.Year), (byte)(TziTime.Month), (byte)(TziTime.Day), (byte)(TziTime.Hour), (byte)(TziTime.Minute), (byte)(TziTime.Second), TimeZone, IsDaylightTime));
			return qJanOne70;
		}

		/// <summary>
		/// Rebuilds seconds since 1970 from local fields, then converts local to UTC by adding
		/// StandardBias. DaylightBias is added too only when the caller passes IsDaylightTime,
		/// because this method does not consult the daylight rules itself. Example: 1973-01-01
		/// 00:00 with StandardBias 300 is 94,694,400 + 18,000 = 94,712,400.
		/// </summary>
		public static uint TziTimeToUtcTime(short Year, byte Month, byte Day, byte Hour, byte Minute, byte Second, RA_TIME_ZONE_DATA TimeZone, bool IsDaylightTime)
		{
			uint Seconds = 0;
			bool isLeapYear = false;

			short delta = (short)(Year - 1970);

			if (delta > 0)
			{
				// isLeapYear follows the position within the block: only the third year (1972,
				// 1976 and so on) is marked leap, and it tells GetDayOfYear to give February 29
				// days.
				Seconds = SECONDS_IN_FOUR_YEARS * (uint)(delta / 4);
				delta %= 4;
				if (delta > 0)
				{
					--delta;
					Seconds += SECONDS_IN_NON_LEAP_YEAR;
				}
				if (delta > 0)
				{
					--delta;
					Seconds += SECONDS_IN_NON_LEAP_YEAR;
					isLeapYear = true;
				}
				if (delta > 0)
				{
					--delta;
					Seconds += SECONDS_IN_LEAP_YEAR;
					isLeapYear = false;
				}
			}

			Seconds += (uint)(((uint)GetDayOfYear(Month, Day, isLeapYear) - 1) * SECONDS_IN_DAY);

			Seconds += (uint)Hour * SECONDS_IN_HOUR;
			Seconds += (uint)Minute * SECONDS_IN_MINUTE;
			Seconds += (uint)Second;

			Seconds += (uint)((int)TimeZone.StandardBias * (int)SECONDS_IN_MINUTE);

			if (IsDaylightTime)
			{
				Seconds += (uint)((int)TimeZone.DaylightBias * (int)SECONDS_IN_MINUTE);
			}

			if (delta < 0)
			{
				Seconds -= SECONDS_IN_NON_LEAP_YEAR;
			}

			return Seconds;
		}

		/// <summary>
		/// Computes this year's daylight and standard transitions as UTC seconds and compares the
		/// instant to them. When the daylight transition comes first in the year, daylight time is
		/// the span between the two. Otherwise the year starts and ends in daylight time, and only
		/// the span from the standard transition to the daylight one is excluded.
		/// </summary>
		public static bool IsDaylightTime(uint UtcTimeInSeconds, RA_TIME_ZONE_DATA TimeZone)
		{
			if (TimeZone.DaylightMonth == 0)
			{
				// no daylight savings at this timezone
				return false;
			}

			short Year = GetYear(UtcTimeInSeconds);
			uint StandardTransition = GetStandardTransition(Year, TimeZone.StandardMonth, TimeZone.StandardWeek, TimeZone.StandardDayOfWeek, TimeZone.StandardHour, TimeZone.StandardMinute, TimeZone.StandardSecond, TimeZone.StandardBias, TimeZone.DaylightBias);
			uint DaylightTransition = GetDaylightTransition(Year, TimeZone.DaylightMonth, TimeZone.DaylightWeek, TimeZone.DaylightDayOfWeek, TimeZone.DaylightHour, TimeZone.DaylightMinute, TimeZone.DaylightSecond, TimeZone.StandardBias);

			if (StandardTransition > DaylightTransition)
			{
				if (UtcTimeInSeconds >= DaylightTransition && UtcTimeInSeconds < StandardTransition)
				{
					return true;
				}
			}
			else if (UtcTimeInSeconds < StandardTransition || UtcTimeInSeconds >= DaylightTransition)
			{
				return true;
			}

			return false;
		}

		public static bool IsDaylightTime(DateTime UtcTime, RA_TIME_ZONE_DATA TimeZone)
		{
			System.DateTime qJanOne70 = new System.DateTime(1970, 1, 1);
			uint Seconds = (uint)UtcTime.Subtract(qJanOne70).TotalSeconds;
			return IsDaylightTime(Seconds, TimeZone);
		}

		/// <summary>
		/// The standard transition is read on the daylight clock, so converting it to UTC adds both
		/// biases, matching the daylight offset in GetTimeZoneOffset; the daylight transition adds
		/// StandardBias alone.
		/// </summary>
		private static uint GetStandardTransition(short Year, byte Month, byte Week, byte DayOfWeek,
									byte Hour, byte Minute, byte Second, short StandardBias, short DaylightBias)
		{
			uint ret = GetDaylightTransition(Year, Month, Week, DayOfWeek, Hour, Minute, Second, StandardBias);
			ret += (uint)((int)DaylightBias * (int)SECONDS_IN_MINUTE);
			return ret;
		}


		/// <summary>
		/// Finds the Week-th DayOfWeek (0 is Sunday) of Month in Year and returns that local time
		/// as UTC seconds since 1970. Example: for March 2021, Week 2, Sunday, 1 March is day 60
		/// and a Monday, so 0 - 1 wraps to 6, plus 7 is 13, and 0-based day 60 + 13 - 1 = 72 is 14
		/// March.
		/// </summary>
		private static uint GetDaylightTransition(short Year, byte Month, byte Week, byte DayOfWeek,
									byte Hour, byte Minute, byte Second, short StandardBias)
		{
			short delta = (short)(Year - 1970);
			uint Seconds = SECONDS_IN_FOUR_YEARS * (uint)(delta / 4);
			delta %= 4;
			bool isLeapYear = false;
			if (delta > 0)
			{
				--delta;
				Seconds += SECONDS_IN_NON_LEAP_YEAR;
			}
			if (delta > 0)
			{
				--delta;
				Seconds += SECONDS_IN_NON_LEAP_YEAR;
				isLeapYear = true;
			}
			if (delta > 0)
			{
				--delta;
				Seconds += SECONDS_IN_LEAP_YEAR;
				isLeapYear = false;
			}

			short Doomsday = GetDayOfYear(Month, 1, isLeapYear);
			byte FirstOfMonthDoW = GetDayOfWeek(Year, Doomsday);
			short DaysToDayOfWeek = (short)((short)DayOfWeek - (short)FirstOfMonthDoW);
			if (DaysToDayOfWeek < 0)
			{
				DaysToDayOfWeek += 7;
			}

			// 4 equals the fifth occurance.  But some years only have 4 occurances,
			// so the convention is that the last week means the last possible occurance.
			if (Week > 5)
			{
				Week = 5;
			}

			DaysToDayOfWeek += (short)(((short)Week - (short)1) * (short)7);

			// A week that lands past the month's end falls back seven days, so Week 5 means the
			// last occurrence. Example: Sunday in February 2021 gives 6 + 28 = 34, at least 28, so
			// it becomes 27, which is 28 February.
			if (DaysToDayOfWeek >= GetDaysInMonth(Month, isLeapYear))
			{
				DaysToDayOfWeek -= 7;
			}

			Doomsday += DaysToDayOfWeek;
			Doomsday--;

			Seconds += (uint)(Doomsday * 86400);

			Seconds += (uint)Hour * SECONDS_IN_HOUR;
			Seconds += (uint)Minute * SECONDS_IN_MINUTE;
			Seconds += (uint)Second;
			Seconds += (uint)StandardBias * SECONDS_IN_MINUTE;

			return Seconds;
		}

		/// <summary>
		/// Returns seconds to subtract from UTC to reach local time: StandardBias minutes, plus
		/// DaylightBias minutes during daylight time.
		/// </summary>
		private static int GetTimeZoneOffset(DateTime UtcTime, RA_TIME_ZONE_DATA TimeZone)
		{
			if (IsDaylightTime(UtcTime, TimeZone))
			{
				return ((int)TimeZone.StandardBias + (int)TimeZone.DaylightBias) * (int)SECONDS_IN_MINUTE;
			}
			else
			{
				return ((int)TimeZone.StandardBias * (int)SECONDS_IN_MINUTE);
			}
		}

		private static byte GetDaysInMonth(byte Month, bool IsLeapYear)
		{
			switch (Month)
			{
				case 4:
				case 6:
				case 9:
				case 11:
					return 30;
			}

			if (Month == 2)
			{
				if (IsLeapYear)
				{
					return 29;
				}
				return 28;
			}
			return 31;
		}

		/// <summary>
		/// Counts days from the year's doomsday, which is day 59 (28 February) or day 60 in a leap
		/// year, and reduces the count mod 7 with 0 for Sunday. Adding 63, a multiple of 7, keeps
		/// the left operand positive for days before it.
		/// </summary>
		private static byte GetDayOfWeek(short Year, short DayOfYear)
		{
			short NonLeapDoomsday;
			if (DateTime.IsLeapYear(Year))
			{
				NonLeapDoomsday = 60;
			}
			else
			{
				NonLeapDoomsday = 59;
			}

			if (DayOfYear >= NonLeapDoomsday)
			{
				return (byte)(((GetDoomsday(Year) + (DayOfYear - NonLeapDoomsday))) % 7);
			}
			else
			{
				return (byte)(((GetDoomsday(Year) - (NonLeapDoomsday - DayOfYear)) + 63) % 7);
			}
		}

		/// <summary>
		/// Adds the length of each earlier month while walking down from Month, then adds the day
		/// of the month, giving a 1-based day of the year; 1 March in a common year is 31 + 28 + 1
		/// = 60.
		/// </summary>
		private static short GetDayOfYear(short Month, byte DayOfMonth, bool IsLeapYear)
		{
			short DayOfYear = (short)0;
			while (Month > 1)
			{
				switch (Month)
				{
					case 1:
						break;
					case 12:
						DayOfYear += 30;
						break;
					case 11:
						DayOfYear += 31;
						break;
					case 10:
						DayOfYear += 30;
						break;
					case 9:
						DayOfYear += 31;
						break;
					case 8:
						DayOfYear += 31;
						break;
					case 7:
						DayOfYear += 30;
						break;
					case 6:
						DayOfYear += 31;
						break;
					case 5:
						DayOfYear += 30;
						break;
					case 4:
						DayOfYear += 31;
						break;
					case 3:
						if (IsLeapYear)
						{
							DayOfYear += 29;
						}
						else
						{
							DayOfYear += 28;
						}
						break;
					case 2:
						DayOfYear += 31;
						break;
				}
				--Month;
			}
			return (short)(DayOfYear + DayOfMonth);
		}

		/// <summary>
		/// Adds the century anchor weekday (3 for 19xx, 2 for 20xx), the two-digit year and its
		/// quarter, then takes the result mod 7; for 2021 this is (2 + 21 + 5) % 7 = 0, a Sunday.
		/// Years outside 1900 to 2099 get 0xff.
		/// </summary>
		private static byte GetDoomsday(short Year)
		{
			byte doomsday = 0;
			switch (Year / 100)
			{
				case 19:
					doomsday = 3;
					break;
				case 20:
					doomsday = 2;
					break;
				default:
					return 0xff;
			}
			doomsday = (byte)((doomsday + (Year % 100) + ((Year % 100) / 4)) % 7);
			return doomsday;
		}

		/// <summary>
		/// Subtracts whole month lengths until the remainder fits in the next month, leaving the
		/// seconds into that month in TimeInSeconds. Example: 5,000,000 in a common year drops 31
		/// days to 2,321,600, which is under 28 days, so the result is month 2, day 27.
		/// </summary>
		private static byte GetMonth(ref uint TimeInSeconds, bool IsLeapYear)
		{
			if (TimeInSeconds < SECONDS_IN_31_DAYS) return 1;
			TimeInSeconds -= SECONDS_IN_31_DAYS;

			if (IsLeapYear)
			{
				if (TimeInSeconds < SECONDS_IN_29_DAYS) return 2;
				TimeInSeconds -= SECONDS_IN_29_DAYS;
			}
			else
			{
				if (TimeInSeconds < SECONDS_IN_28_DAYS) return 2;
				TimeInSeconds -= SECONDS_IN_28_DAYS;
			}

			if (TimeInSeconds < SECONDS_IN_31_DAYS) return 3;
			TimeInSeconds -= SECONDS_IN_31_DAYS;

			if (TimeInSeconds < SECONDS_IN_30_DAYS) return 4;
			TimeInSeconds -= SECONDS_IN_30_DAYS;

			if (TimeInSeconds < SECONDS_IN_31_DAYS) return 5;
			TimeInSeconds -= SECONDS_IN_31_DAYS;

			if (TimeInSeconds < SECONDS_IN_30_DAYS) return 6;
			TimeInSeconds -= SECONDS_IN_30_DAYS;

			if (TimeInSeconds < SECONDS_IN_31_DAYS) return 7;
			TimeInSeconds -= SECONDS_IN_31_DAYS;

			if (TimeInSeconds < SECONDS_IN_31_DAYS) return 8;
			TimeInSeconds -= SECONDS_IN_31_DAYS;

			if (TimeInSeconds < SECONDS_IN_30_DAYS) return 9;
			TimeInSeconds -= SECONDS_IN_30_DAYS;

			if (TimeInSeconds < SECONDS_IN_31_DAYS) return 10;
			TimeInSeconds -= SECONDS_IN_31_DAYS;

			if (TimeInSeconds < SECONDS_IN_30_DAYS) return 11;
			TimeInSeconds -= SECONDS_IN_30_DAYS;

			return 12;
		}

		/// <summary>
		/// Uses the same block-and-year walk as UtcToTziTime with no offset, and gives
		/// IsDaylightTime the UTC year whose transitions it compares against.
		/// </summary>
		private static short GetYear(uint UtcTime)
		{
			short ret = (short)((UtcTime / SECONDS_IN_FOUR_YEARS) * 4 + 1970);
			UtcTime %= SECONDS_IN_FOUR_YEARS;
			if (UtcTime >= SECONDS_IN_NON_LEAP_YEAR)
			{
				UtcTime -= SECONDS_IN_NON_LEAP_YEAR;
				ret++;
				if (UtcTime >= SECONDS_IN_NON_LEAP_YEAR)
				{
					UtcTime -= SECONDS_IN_NON_LEAP_YEAR;
					ret++;
					if (UtcTime >= SECONDS_IN_LEAP_YEAR)
					{
						UtcTime -= SECONDS_IN_LEAP_YEAR;
						ret++;
					}
				}
			}
			return ret;
		}
	}
}
