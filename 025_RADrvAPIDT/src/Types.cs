/*
 * Holds a parameter record and static helpers that read parameter descriptors and format numbers
 * to a given count of significant digits. The descriptor helpers either pull bit fields out of a
 * DpiParameterDescriptor or test the data type in a structParameterDescriptorAttributes. ToString
 * first calls Round, then recomputes the same digit count so the printed decimals match the
 * rounded value. The helpers share no state.
 */
using System;
using System.Globalization;
using ZenmeTro;
namespace RADrvAPIDT
{
    /// <summary>
    /// Groups one parameter's ID with its online and offline information structures.
    /// </summary>
    internal class ParamData
    {
        public ParameterID Parameter { get; set; }
        public structFullParameterInfo Info { get; set; }
        public structFullParameterOfflineInfo OfflineInfo { get; set; }
    }

    internal static class MyExt
    {
        /// <summary>
        /// Both enums are widened to ulong, so the result is true when any bit of bit is set in
        /// toCheck, e.g. 0b0110 with 0b0010 gives true; a zero bit always gives false.
        /// </summary>
        public static bool HasBit(Enum toCheck, Enum bit)
        {
            ulong value = Convert.ToUInt64(toCheck, CultureInfo.InvariantCulture);
            ulong bitVal = Convert.ToUInt64(bit, CultureInfo.InvariantCulture);
            return ((value & bitVal) != 0U);
        }

        public static byte GetDecimalPlaces(DpiParameterDescriptor descriptor)
        {
            // Decimal places sit in bits 12–15, giving 0–15; e.g. 0x3005 yields 3.
            return (byte)(((uint)descriptor & 0xF000) >> 12);
        }

        public static bool IsValEnum(structParameterDescriptorAttributes descriptor)
        {
            return descriptor.nParameterDataType == eRADrvDataType.eRADSingleValEnum
                || descriptor.nParameterDataType == eRADrvDataType.eRADBitValEnum
                || descriptor.nParameterDataType == eRADrvDataType.eRADLongValEnum;
        }
        /// <summary>
        /// Unsigned byte, short and long types count here alongside the three boolean widths.
        /// </summary>
        public static bool IsBitValue(structParameterDescriptorAttributes descriptor)
        {
            return descriptor.nParameterDataType == eRADrvDataType.eRADBoolean8Bit
                || descriptor.nParameterDataType == eRADrvDataType.eRADBoolean16Bit
                || descriptor.nParameterDataType == eRADrvDataType.eRADByteUnsigned
                || descriptor.nParameterDataType == eRADrvDataType.eRADShortUnsigned
                || descriptor.nParameterDataType == eRADrvDataType.eRADLongUnsigned
                || descriptor.nParameterDataType == eRADrvDataType.eRADBoolean32Bit;
        }

        public static bool IsSignedValue(structParameterDescriptorAttributes descriptor)
        {
            return descriptor.nParameterDataType == eRADrvDataType.eRADByteSigned
                || descriptor.nParameterDataType == eRADrvDataType.eRADShortSigned
                || descriptor.nParameterDataType == eRADrvDataType.eRADLongSigned;
        }

        public static DpiParameterType ParameterType(DpiParameterDescriptor descriptor)
        {
            // The type code joins bits 0–2 with bits 16–17 moved down to bits 3–4, e.g. low bits 7
            // plus bit 16 give 7|8 = 15, which maps to Bool_32.
            byte val = (byte)((uint)descriptor & 7);
            val |= (byte)(((uint)descriptor & 3 << 16) >> 13);

            switch (val)
            {
                case 0:
                    return DpiParameterType.Bool_8;
                case 1:
                    return DpiParameterType.Bool_16;
                case 2:
                    return DpiParameterType.Byte;
                case 3:
                    return DpiParameterType.Int16;
                case 4:
                    return DpiParameterType.Int32;
                case 5:
                    return DpiParameterType.Char;
                case 6:
                    return DpiParameterType.Single;
                case 15:
                    return DpiParameterType.Bool_32;
                // Codes 7–14 and 16–31 have no mapping.
                default:
                    return DpiParameterType.Invalid;
            }
        }
        public static string ToString(double value, IFormatProvider formatProvider, ushort significantDigits, ushort maxPastDecimalPoint)
        {
            if (Double.IsNaN(value) || Double.IsInfinity(value))
                return value.ToString(formatProvider);

            // Round value to correct number of significant digits.
            double roundedValue = Round(value, significantDigits, maxPastDecimalPoint);

            // Calculate the number of digits to trail decimal point with
            double dec_digits = ((double)significantDigits) - 1 - Math.Floor(Math.Log10(Math.Abs(value)));
            // Don't print more than maxPastDecimalPoint digits after the decimal point.
            if (maxPastDecimalPoint > 0)
                dec_digits = Math.Min(dec_digits, maxPastDecimalPoint);

            // A negative count means the value has more integer digits than significant digits,
            // e.g. 1234.5678 with 3 digits gives -1 and prints "1230" via F0. Zero gives infinity
            // here and also falls to F0. The upper bound keeps the F precision within 0–99.
            if (dec_digits >= 0 && dec_digits < 100)
            {
                // Use the format provider and the appropriate format to represent
                // the rounded value.
                return roundedValue.ToString("F" + dec_digits.ToString(CultureInfo.InvariantCulture), formatProvider);
            }
            else
            {
                return roundedValue.ToString("F0", formatProvider);
            }
        }

        public static double Round(double value, ushort significantDigits, ushort maxPastDecimalPoint)
        {
            // The parameter is unsigned, so only zero reaches this throw.
            if (significantDigits <= 0)
                throw new ArgumentOutOfRangeException("sigDigits", "significant digits must be at least 1");

            double exp = Math.Log10(Math.Abs(value));
            // Zero yields negative infinity and is returned unchanged, as are NaN and infinities.
            if (Double.IsNaN(exp) || Double.IsInfinity(exp))
                return value;

            // Calculate decimals to leave past the decimal point
            exp = ((double)significantDigits) - 1 - Math.Floor(exp);

            // Math.Round accepts at most 15 decimals, so very small values such as 1e-20 stay
            // unrounded.
            if (exp > 15)
            {
                // Don't try to Round()
                return value;
            }
            else if (exp > 0)
            {
                // Take rounding to decimal points that we can, then fall back on large numbers
                if (maxPastDecimalPoint > 0)
                    exp = Math.Min(exp, maxPastDecimalPoint);
                // E.g. 0.012345 with 3 digits needs 4 decimals and gives 0.0123; a
                // maxPastDecimalPoint of 2 gives 0.01.
                return Math.Round(value, (int)exp, MidpointRounding.AwayFromZero);
            }
            else
            {
                // Round larger numbers
                // Round displayed value to correct number of significant digits.
                double divisor = Math.Pow(10, Math.Ceiling(Math.Log10(Math.Abs(value))));
                // Dividing by the next power of ten moves all digits after the point, e.g.
                // 1234.5678 becomes 0.12345678, rounds to 0.123 and scales back to 1230; 123.4
                // becomes 0.1234, rounds to 0.123 and gives 123.
                return Math.Round(value / divisor, (int)significantDigits, MidpointRounding.AwayFromZero) * divisor;
            }
        }
    }
}
