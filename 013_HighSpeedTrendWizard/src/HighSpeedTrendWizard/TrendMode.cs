/*
 * Describes one trend mode's limits and converts sample intervals between device ticks and a
 * readable unit. The constructor picks nanoseconds, microseconds, milliseconds or seconds from the
 * tick length and derives the smallest and largest intervals. The other methods round, convert and
 * rescale intervals in that unit.
 */
using System;
using System.Linq;
using System.Globalization;
using My.Resources;

namespace HighSpeedTrendWizard
{
    public class TrendMode
    {
        /// <summary>
        /// Power of ten (1, 1,000, 1,000,000 or 1,000,000,000) that divides TimePerTick to give the
        /// display unit; inside the constructor it briefly holds the exponent instead.
        /// ConvertInterval also reads it from another mode.
        /// </summary>
        internal uint decimalScaleFactor;

        public TrendMode(ushort modeNumber, ushort numTrendBuffers, uint trendBufferSamples, uint timePerTick)
        {
            ModeNumber = modeNumber;
            NumTrendBuffers = numTrendBuffers;
            TrendBufferSamples = trendBufferSamples;
            TimePerTick = timePerTick;

            // Trace for TimePerTick 1250: trimming trailing zeros leaves 3 significant digits, and
            // the value falls in the microsecond band with exponent 3. TickDigitsPastDecimalPoint
            // is then 3 + 3 − 4 = 2, MinInterval is 1.25 and MaxInterval is 1.25 × uint.MaxValue.
            string timePerTickStr = TimePerTick.ToString(CultureInfo.InvariantCulture);

            // Find where the last non-zero character is
            int numDigits = timePerTickStr.Length;
            while (numDigits > 1 && timePerTickStr[numDigits - 1] == '0')
            {
                numDigits--;
            }

            if (TimePerTick < 1000)
            {
                decimalScaleFactor = 0;
                Units = ConfigResource.nanosecond;
            }
            else if (TimePerTick < 1000000)
            {
                decimalScaleFactor = 3;
                Units = ConfigResource.microsecond;
            }
            else if (TimePerTick < 1000000000)
            {
                decimalScaleFactor = 6;
                Units = ConfigResource.millisecond;
            }
            else
            {
                decimalScaleFactor = 9;
                Units = ConfigResource.second;
            }

            // Number of decimals needed to show one tick in the chosen unit, never negative; for
            // example, 2000 ns gives 1 + 3 − 4 = 0.
            TickDigitsPastDecimalPoint = (byte)Math.Max(0, numDigits + decimalScaleFactor - timePerTickStr.Length);
            
            decimalScaleFactor = (uint)Math.Pow(10, decimalScaleFactor);

            MinInterval = (decimal)TimePerTick / decimalScaleFactor;
            MaxInterval = MinInterval * uint.MaxValue;
        }

        public ushort NumTrendBuffers { get; private set; }

        public uint TrendBufferSamples { get; private set; }

        public uint TimePerTick { get; private set; }

        public ushort ModeNumber { get; private set; }

        public string Units { get; private set; }

        public decimal MinInterval { get; private set; }

        public decimal MaxInterval { get; private set; }

        public byte TickDigitsPastDecimalPoint { get; private set; }

        /// <summary>
        /// Adds half a tick interval and truncates, which rounds half up. With MinInterval 1.25, an
        /// input of 3.0 gives 3.625 / 1.25 = 2.9, truncated to 2 ticks, so 2.5. The result is
        /// clamped to MinInterval..MaxInterval, so 0 comes back as 1.25.
        /// </summary>
        public decimal RoundToNearestInterval(decimal value)
        {
            uint ticksPerSample = (uint)Math.Min(uint.MaxValue, (value + (MinInterval / 2)) / MinInterval);

            decimal result = ticksPerSample * MinInterval;

            result = Math.Min(result, MaxInterval);
            result = Math.Max(result, MinInterval);

            return result;
        }

        /// <summary>
        /// Truncates toward zero: 2.5 µs with a 1250 ns tick is 2.5 × 1000 / 1250 = 2 ticks.
        /// </summary>
        public uint GetTicksPerSample(decimal interval)
        {
            return (uint)(interval * decimalScaleFactor / TimePerTick);
        }

        public decimal GetInterval(uint ticksPerSample)
        {
            // Zero ticks is treated as one, so the result is never below one tick.
            return (decimal)Math.Max(1, ticksPerSample) * TimePerTick / decimalScaleFactor;
        }

        /// <summary>
        /// Rescales an interval given in prevMode's unit into this mode's unit and snaps it to this
        /// mode's tick grid. For example, 2500 µs moved to a millisecond mode is 2500 / 1,000,000 ×
        /// 1000 = 2.5 before rounding.
        /// </summary>
        internal decimal ConvertInterval(decimal interval, TrendMode prevMode)
        {
            decimal prevRealTimePerSample = (interval / decimalScaleFactor) * prevMode.decimalScaleFactor;

            return RoundToNearestInterval(prevRealTimePerSample);
        }
    }
}
