/*
 * Computes 32-bit hash codes as a table-driven reflected CRC with polynomial 0x04C11DB7. The
 * static constructor fills its lookup table once. Every overload turns its input into bytes and
 * ends in the IList<byte> overload, which is the only one that does the hashing. The seed is
 * inverted on entry and the result is inverted on exit. So passing an earlier result as the seed
 * continues that CRC over further bytes.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace DataEngineering.ParameterIndex
{
    public static class IntHashAlgorithm
    {
        private static int[] s_crcTable;
        private const int PolynomialWidth = 32;
        private const int Polynomial = 0x04C11DB7;
        public const int DefaultInitValue = 0x00;

        private const bool ReflectInput = true;
        private const UInt32 XorToOutput = 0xFFFFFFFF;

        // initialize CRC lookup table
        static IntHashAlgorithm()
        {
            s_crcTable = new int[256];

            int reflectValue;
            int initValue;
            int mask = BitMask(PolynomialWidth - 1); // equal to 0x80000000

            for (int i = 0; i < s_crcTable.Length; i++)
            {
                reflectValue = i;
                // Reflecting the index and placing it in the top byte lets the inner loop divide
                // MSB-first. Reflecting the 32-bit result afterwards gives the LSB-first entry
                // that the hash loop needs.
                reflectValue = Reflect(reflectValue, 8);
                initValue = reflectValue << (PolynomialWidth - 8);
                for (int j = 0; j < 8; j++)
                {
                    if ((initValue & mask) != 0)
                    {
                        initValue = (initValue << 1) ^ Polynomial;
                    }
                    else
                    {
                        initValue <<= 1;
                    }
                }
                initValue = Reflect(initValue, PolynomialWidth);
                s_crcTable[i] = initValue & MakeMask(PolynomialWidth);
            }
        }

        public static int GetHashCode(params byte[] data)
        {
            return GetHashCode(data, DefaultInitValue);
        }

        public static int GetHashCode(byte[] data, int initValue)
        {
            return GetHashCode(data as IList<byte>, initValue);
        }

        public static int GetHashCode(IList<byte> data)
        {
            return GetHashCode(data, DefaultInitValue);
        }

        public static int GetHashCode(IList<byte> data, int initValue)
        {
            // With seed 0 the register starts at 0xFFFFFFFF. Empty input leaves the register
            // unchanged, so the final inversion returns the seed itself.
            UInt32 hashCode = (UInt32)(initValue ^ XorToOutput);
            for (int i = 0; i < data.Count; i++)
            {
                // The low byte of register XOR input selects a table entry, which is XORed with
                // the register shifted right by 8. The casts drop the upper bits of the long that
                // int XOR uint produces.
                hashCode = (UInt32)(s_crcTable[(hashCode ^ data[i]) & 255] ^ ((hashCode >> 8) & 0x00FFFFFF));
            }
            return ((int)hashCode ^ -1);
        }

        public static int GetHashCode(params int[] values)
        {
            return GetHashCode(values, DefaultInitValue);
        }

        public static int GetHashCode(int[] values, int initValue)
        {
            var data = new List<byte>(values.Length * 4);
            foreach (var item in values)
            {
                data.AddRange(BitConverter.GetBytes(item));
            }

            return GetHashCode(data as IList<byte>, initValue);
        }

        public static int GetHashCode(params object[] objects)
        {
            return GetHashCode(objects, DefaultInitValue);
        }

        public static int GetHashCode(object[] objects, int initValue)
        {
            var data = new List<byte>(objects.Length * 4);
            foreach (var item in objects)
            {
                // Null entries add no bytes, so [x, null] hashes the same as [x].
                if (item != null)
                {
                    data.AddRange(BitConverter.GetBytes(item.GetHashCode()));
                }
            }

            return GetHashCode(data as IList<byte>, initValue);
        }


        private static int BitMask(int x)
        {
            return (1 << x);
        }

        /// <summary>
        /// Reverses the low bitsToReflect bits, reading from a copy and writing into the original,
        /// so any bits above that width are kept. Example: Reflect(0x01, 8) sets bit 7 and clears
        /// bit 0, giving 0x80.
        /// </summary>
        private static int Reflect(int bitPatternToReflect, int bitsToReflect)
        {
            int tempBitPattern = bitPatternToReflect;
            for (int i = 0; i < bitsToReflect; i++)
            {
                // if bit 0 is set in the tempBitPattern
                if ((tempBitPattern & 0x01) != 0)
                {
                    bitPatternToReflect |= BitMask((bitsToReflect - 1) - i);
                }
                else
                {
                    bitPatternToReflect &= ~BitMask((bitsToReflect - 1) - i);
                }
                tempBitPattern >>= 1;
            }
            return bitPatternToReflect;
        }

        private static int MakeMask(int maskBits)
        {
            // For 32 bits, (1<<31)-1 is 0x7FFFFFFF, and shifting that left and ORing 1 gives
            // 0xFFFFFFFF. This avoids shifting 1 by 32, which C# would treat as a shift by 0.
            return ((((1 << (maskBits - 1)) - 1) << 1) | 1);
        }
    }
}
