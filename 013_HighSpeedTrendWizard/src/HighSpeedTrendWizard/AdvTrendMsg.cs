/*
 * Wraps one device-access object and turns each trend query or setting of one message class into a
 * single SendGeneric exchange. Most methods work the same way. Each fills a 256-byte scratch
 * buffer with any request bytes and passes a length by ref to SendGeneric. A nonzero return counts
 * as failure. The length that comes back must match the size the method expects, and only then are
 * the bytes decoded with BitConverter into the out value. Failures are reported by returning
 * false, and the class keeps no state of its own besides the device-access object.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using ZenmeTro;
using SylaTec;

// Advanced Trend Msgs

namespace HighSpeedTrendWizard
{
    public class AdvTrendMsg
    {
        /// <summary>
        /// Number of 32-bit samples in one trend data block, so GetTrendData expects exactly 24 × 4
        /// = 96 bytes per reply.
        /// </summary>
        public const UInt16 BlockSize = 24;

        /// <summary>
        /// Get and Set go in different argument positions. Reads pass Get (0) first and 0 second,
        /// and writes pass 0 first and Set (1) second, so for this class the second argument is 0
        /// on every read and 1 on every write.
        /// </summary>
        const int Get = 0;
        const int Set = 1;

        /// <summary>
        /// Passed as the third argument of every request in this class except the time-zone query.
        /// </summary>
        const int AdvTrendClass = 0x33;

        /// <summary>
        /// Supplied by the caller; every request and every parameter-existence check goes through
        /// it.
        /// </summary>
        DeviceAccess m_DA;

        public AdvTrendMsg(DeviceAccess devAccess)
        {
            m_DA = devAccess;
        }

        /// <summary>
        /// Uses the eight-argument SendGeneric overload with a 128-byte buffer and does not address
        /// AdvTrendClass. On a nonzero return the out structure stays default-constructed and false
        /// is returned; on success no reply length is checked before decoding 16 bytes.
        /// </summary>
        public bool GetActiveTimeZoneData(out RA_TIME_ZONE_DATA activeTimeZoneData)
        {
            byte[] databuffer = new byte[128];
            int bufferLength = 0;
            activeTimeZoneData = new RA_TIME_ZONE_DATA();

            int retVal = m_DA.SendGeneric(Get,
                                          false,
                                          0,
                                          24,
                                          0,
                                          8,
                                          ref databuffer,
                                          ref bufferLength);

            if (retVal == 0)
            {
                // Decodes a signed 16-bit bias at offset 0, then month, day of week, week, hour,
                // minute and second as single bytes at offsets 2 to 7. The daylight half repeats
                // the same layout from offset 8.
                activeTimeZoneData.StandardBias = (Int16)(BitConverter.ToInt16(databuffer, 0));
                activeTimeZoneData.StandardMonth = (byte)(databuffer[2]);
                activeTimeZoneData.StandardDayOfWeek = (byte)(databuffer[3]);
                activeTimeZoneData.StandardWeek = (byte)(databuffer[4]);
                activeTimeZoneData.StandardHour = (byte)(databuffer[5]);
                activeTimeZoneData.StandardMinute = (byte)(databuffer[6]);
                activeTimeZoneData.StandardSecond = (byte)(databuffer[7]);
                activeTimeZoneData.DaylightBias = (Int16)(BitConverter.ToInt16(databuffer, 8));
                activeTimeZoneData.DaylightMonth = (byte)(databuffer[10]);
                activeTimeZoneData.DaylightDayOfWeek = (byte)(databuffer[11]);
                activeTimeZoneData.DaylightWeek = (byte)(databuffer[12]);
                activeTimeZoneData.DaylightHour = (byte)(databuffer[13]);
                activeTimeZoneData.DaylightMinute = (byte)(databuffer[14]);
                activeTimeZoneData.DaylightSecond = (byte)(databuffer[15]);
            }
            else { return false; }

            return true;
        }

        /// <summary>
        /// Requests the revision of the trend message class from the device.
        /// </summary>
        public bool GetClassRev(out UInt16 revision)
        {
            revision = 0;
            byte[] databuffer = new byte[0x100];
            int bufferLength = 0;
            int retVal;

            // Class-level request: the fourth argument is 0 and the fifth is 1. bufferLength goes
            // in as 0 because no request bytes are sent, and it comes back as the reply size.
            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      0,
                                      1,
                                      ref databuffer,
                                      ref bufferLength);

            if (retVal != 0)
            {
                return false;
            }

            // Any reply size other than two bytes is rejected before decoding, so revision stays 0
            // on failure.
            if (bufferLength != sizeof(UInt16))
            {
                return false;
            }

            revision = BitConverter.ToUInt16(databuffer, 0);

            return true;
        }

        /// <summary>
        /// Requests from the device the max number of trend buffers for a specific trend mode.
        /// </summary>
        public bool GetNumTrendBuffers(UInt16 mode, out UInt16 numBuffers)
        {
            numBuffers = 0;
            byte[] databuffer = new byte[0x100];
            byte[] modeBytes = BitConverter.GetBytes(mode);
            int modeBytesLength = modeBytes.Length;
            int retVal;

            // The mode number is the request payload. Its two bytes go at the start of the buffer,
            // and modeBytesLength (2) tells SendGeneric how many to send; the same variable then
            // carries back the reply length, and the reply overwrites the mode bytes.
            System.Buffer.BlockCopy(modeBytes, 0, databuffer, 0, modeBytesLength);

            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      0,
                                      2,
                                      ref databuffer,
                                      ref modeBytesLength);

            if (retVal != 0)
            {
                return false;
            }

            if (modeBytesLength != sizeof(UInt16))
            {
                return false;
            }

            numBuffers = BitConverter.ToUInt16(databuffer, 0);

            // A reply of 0xFFFF is treated as an invalid count, so false is returned even though
            // numBuffers already holds 65535.
            if (numBuffers == 0xffff)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Same request shape as GetNumTrendBuffers with fifth argument 3, but the reply must be
        /// four bytes.
        /// </summary>
        public bool GetTrendBufferSamples(UInt16 mode, out UInt32 numSamples)
        {
            numSamples = 0;
            byte[] databuffer = new byte[0x100];
            byte[] modeBytes = BitConverter.GetBytes(mode);
            int modeBytesLength = modeBytes.Length;
            int retVal;

            System.Buffer.BlockCopy(modeBytes, 0, databuffer, 0, modeBytesLength);

            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      0,
                                      3,
                                      ref databuffer,
                                      ref modeBytesLength);

            if (retVal != 0)
            {
                return false;
            }

            if (modeBytesLength != sizeof(UInt32))
            {
                return false;
            }

            numSamples = BitConverter.ToUInt32(databuffer, 0);

            // Counts above 3 × 512 × 1024 = 1,572,864 samples are rejected; numSamples still holds
            // the decoded value when false is returned.
            if (numSamples > (UInt32)3 * 512 * 1024)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Sends the mode number like GetNumTrendBuffers, with fifth argument 4, and accepts only a
        /// four-byte reply; the value itself is not range-checked.
        /// </summary>
        public bool GetTimePerTick(UInt16 mode, out UInt32 timePerTick)
        {
            timePerTick = 0;
            byte[] databuffer = new byte[0x100];
            byte[] modeBytes = BitConverter.GetBytes(mode);
            int modeBytesLength = modeBytes.Length;
            int retVal;

            System.Buffer.BlockCopy(modeBytes, 0, databuffer, 0, modeBytesLength);

            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      0,
                                      4,
                                      ref databuffer,
                                      ref modeBytesLength);

            if (retVal != 0)
            {
                return false;
            }

            if (modeBytesLength != sizeof(UInt32))
            {
                return false;
            }

            timePerTick = BitConverter.ToUInt32(databuffer, 0);

            return true;
        }

        /// <summary>
        /// Class-level query with no request bytes; the reply must be exactly two bytes.
        /// </summary>
        public bool GetMaxModeNum(out UInt16 maxModeNum)
        {
            maxModeNum = 0;
            byte[] databuffer = new byte[0x100];
            int bufferLength = 0;
            int retVal;

            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      0,
                                      5,
                                      ref databuffer,
                                      ref bufferLength);

            if (retVal != 0)
            {
                return false;
            }

            if (bufferLength != sizeof(UInt16))
            {
                return false;
            }

            maxModeNum = BitConverter.ToUInt16(databuffer, 0);

            return true;
        }

        /// <summary>
        /// Reads with fifth argument 6, the same item that SetActiveModeNum writes.
        /// </summary>
        public bool GetActiveModeNum(out UInt16 activeModeNum)
        {
            activeModeNum = 0;
            byte[] databuffer = new byte[0x100];
            int bufferLength = 0;
            int retVal;

            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      0,
                                      6,
                                      ref databuffer,
                                      ref bufferLength);

            if (retVal != 0)
            {
                return false;
            }

            if (bufferLength != sizeof(UInt16))
            {
                return false;
            }

            activeModeNum = BitConverter.ToUInt16(databuffer, 0);

            return true;
        }

        /// <summary>
        /// Writes the two bytes of activeModeNum to the item GetActiveModeNum reads. Only the
        /// return code is checked, not any reply length.
        /// </summary>
        public bool SetActiveModeNum(UInt16 activeModeNum)
        {
            byte[] databuffer = new byte[0x100];
            byte[] modeBytes = BitConverter.GetBytes(activeModeNum);
            int modeBytesLength = modeBytes.Length;

            System.Buffer.BlockCopy(modeBytes, 0, databuffer, 0, modeBytesLength);

            int retVal = m_DA.SendGeneric(0,
                                          Set,
                                          AdvTrendClass,
                                          0,
                                          6,
                                          ref databuffer,
                                          ref modeBytesLength);

            if (retVal != 0)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Gets the trend status from the device.
        /// </summary>
        public bool GetTrendStatus(out TrendStatus status)
        {
            status = new TrendStatus();
            byte[] databuffer = new byte[0x100];
            int bufferLength = 0;
            int retVal;

            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      0,
                                      7,
                                      ref databuffer,
                                      ref bufferLength);

            if (retVal != 0)
            {
                return false;
            }

            // The reply must match the marshalled size of TrendStatus exactly, so changing that
            // struct's layout changes which replies are accepted.
            if (bufferLength != Marshal.SizeOf(typeof(TrendStatus)))
            {
                return false;
            }

            // GetStruct copies the first Marshal.SizeOf(TrendStatus) bytes of the buffer onto a
            // new struct.
            status = StructConverter.GetStruct<TrendStatus>(databuffer);

            return true;
        }

        /// <summary>
        /// Decodes an eight-byte bit mask, but only bits 0 to 7 are examined. Each set bit i adds
        /// (TrendTrigger)i in ascending order; for example, a mask of 0x05 yields triggers 0 and 2.
        /// </summary>
        public bool GetTriggerOptions(out List<TrendTrigger> trigger)
        {
            trigger = new List<TrendTrigger>();

            byte[] databuffer = new byte[0x100];
            int bufferLength = 0;
            int retVal;

            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      0,
                                      8,
                                      ref databuffer,
                                      ref bufferLength);

            if (retVal != 0)
            {
                return false;
            }

            if (bufferLength != sizeof(UInt64))
            {
                return false;
            }

            UInt64 triggerOptions = BitConverter.ToUInt64(databuffer, 0);

            for (byte i = 0; i <= 7; i++)
            {
                if ((triggerOptions & (1UL << i)) != 0)
                {
                    trigger.Add((TrendTrigger)i);
                }
            }

            // A mask with none of bits 0 to 7 set counts as failure; the out list is then empty
            // but not null.
            if (trigger.Count == 0)
            {
                return false;
            }

            return true;
        }

        public bool GetTriggerConfiguration(out TrendConfig config)
        {
            config = new TrendConfig();
            byte[] databuffer = new byte[0x100];
            int bufferLength = 0;

            int retVal = m_DA.SendGeneric(Get,
                                          0,
                                          AdvTrendClass,
                                          0,
                                          9,
                                          ref databuffer,
                                          ref bufferLength);

            if (retVal != 0)
            {
                return false;
            }

            if (bufferLength != 21)
            {
                return false;
            }

            // Layout: pre-trigger samples (uint, offset 0), ticks per sample (uint, 4),
            // comparisons A and B as packed InternalValue ints (8 and 12), comparison value (int,
            // 16) and the condition byte (20). Both comparisons are unpacked without a bit part.
            config.PreTriggerSamples = BitConverter.ToUInt32(databuffer, 0);
            config.TicksPerSample    = BitConverter.ToUInt32(databuffer, 4);
            config.ComparisonA       = new IndirectValue_3(false, BitConverter.ToInt32(databuffer, 8));
            config.ComparisonB       = new IndirectValue_3(false, BitConverter.ToInt32(databuffer, 12));
            config.ComparisonValue   = BitConverter.ToInt32(databuffer, 16);
            config.Condition         = (TrendTrigger)(databuffer[20]);

            bool exists;

            // A nonzero reference is checked with GetDoesParameterExists. If the device reports it
            // missing, it is replaced by a default IndirectValue_3, whose InternalValue is 0; a
            // failed check fails the whole call. A zero reference is already disabled by the
            // InternalValue setter and is not checked.
            if (config.ComparisonA.InternalValue != 0)
            {
                if (m_DA.GetDoesParameterExists(config.ComparisonA.ParameterID, out exists) != 0)
                {
                    return false;
                }

                if (!exists)
                {
                    config.ComparisonA = new IndirectValue_3();
                }
            }

            if (config.ComparisonB.InternalValue != 0)
            {
                if (m_DA.GetDoesParameterExists(config.ComparisonB.ParameterID, out exists) != 0)
                {
                    return false;
                }

                if (!exists)
                {
                    config.ComparisonB = new IndirectValue_3();
                }
            }

            return true;
        }

        /// <summary>
        /// Writes the same 21-byte layout that GetTriggerConfiguration decodes.
        /// </summary>
        public bool SetTriggerConfiguration(TrendConfig config)
        {
            // References that carry a bit number are refused before anything is sent. The layout
            // has no bit flag, and GetTriggerConfiguration unpacks both comparisons without a bit
            // part.
            if(config.ComparisonA.BitValueIsUsed || config.ComparisonB.BitValueIsUsed)
            {
                return false;
            }

            byte[]              databuffer = new byte[0x100];
            List<byte>          dataList   = new List<byte>();

            dataList.AddRange(BitConverter.GetBytes(config.PreTriggerSamples));
            dataList.AddRange(BitConverter.GetBytes(config.TicksPerSample));
            dataList.AddRange(BitConverter.GetBytes(config.ComparisonA.InternalValue));
            dataList.AddRange(BitConverter.GetBytes(config.ComparisonB.InternalValue));
            dataList.AddRange(BitConverter.GetBytes(config.ComparisonValue));

            dataList.Add((byte)config.Condition);

            // bufferLength is 21 here: five four-byte values (4 + 4 + 4 + 4 + 4) plus the
            // condition byte.
            int bufferLength = dataList.Count;

            System.Buffer.BlockCopy(dataList.ToArray(), 0, databuffer, 0, bufferLength);

            int retVal = m_DA.SendGeneric(0,
                                          Set,
                                          AdvTrendClass,
                                          0,
                                          9,
                                          ref databuffer,
                                          ref bufferLength);

            if (retVal != 0)
            {
                return false;
            }

            return true;
        }

        public bool SetTrendCommand(TrendCommand command)
        {
            byte[] databuffer = new byte[0x100];
            // The command is sent as a two-byte Int16.
            byte[] commandBytes = BitConverter.GetBytes((Int16)command);
            int commandLength = commandBytes.Length;

            System.Buffer.BlockCopy(commandBytes, 0, databuffer, 0, commandLength);

            int retVal = m_DA.SendGeneric(0,
                                          Set,
                                          AdvTrendClass,
                                          0,
                                          10,
                                          ref databuffer,
                                          ref commandLength);

            if (retVal != 0)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Per-buffer query: the buffer index goes in the fourth argument, where class-level
        /// requests pass 0. The five-byte reply is the packed InternalValue followed by a flag byte
        /// that must be 0 or 1; any other flag value fails.
        /// </summary>
        public bool GetInputParSelect(int buffer, out IndirectValue_3 selection)
        {
            selection = new IndirectValue_3(false, 0);
            byte[] databuffer = new byte[0x100];
            int bufferLength = 0;
            int retVal;

            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      buffer,
                                      1,
                                      ref databuffer,
                                      ref bufferLength);

            if (retVal != 0)
            {
                return false;
            }

            if (bufferLength != 5)
            {
                return false;
            }

            Int32 internalValue = BitConverter.ToInt32(databuffer,0);

            bool bitIsUsed = false;
            if (databuffer[4] == 1)
            {
                bitIsUsed = true;
            }
            else if (databuffer[4] != 0)
            {
                return false;
            }

            // The flag must be known before unpacking, because the IndirectValue_3 constructor
            // uses it to decide whether the last two decimal digits are a bit number.
            selection = new IndirectValue_3(bitIsUsed, internalValue);

            // As in GetTriggerConfiguration, a reference the device reports missing becomes the
            // default value, and a failed existence check fails the call.
            if (selection.InternalValue != 0)
            {
                bool exists;
                if (m_DA.GetDoesParameterExists(selection.ParameterID, out exists) != 0)
                {
                    return false;
                }

                if (!exists)
                {
                    selection = new IndirectValue_3();
                }
            }

            return true;
        }

        /// <summary>
        /// Mirrors GetInputParSelect: sends the packed InternalValue and then 1 or 0 for
        /// BitValueIsUsed, five bytes in all, to the given buffer index.
        /// </summary>
        public bool SetInputParSelect(int buffer, IndirectValue_3 selection)
        {
            byte[]              databuffer = new byte[0x100];
            List<byte>          dataList   = new List<byte>();

            dataList.AddRange(BitConverter.GetBytes(selection.InternalValue));
            dataList.Add((byte)(selection.BitValueIsUsed ? 1 : 0));

            int bufferLength = dataList.Count;

            System.Buffer.BlockCopy(dataList.ToArray(), 0, databuffer, 0, bufferLength);

            int retVal = m_DA.SendGeneric(0,
                                          Set,
                                          AdvTrendClass,
                                          buffer,
                                          1,
                                          ref databuffer,
                                          ref bufferLength);

            if (retVal != 0)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Sends the block number as two bytes and requires a reply of exactly 96 bytes.
        /// Buffer.BlockCopy then reinterprets those bytes as 24 ints, and on any failure trendData
        /// stays empty.
        /// </summary>
        public bool GetTrendData(int buffer, UInt16 block, out List<int> trendData)
        {
            trendData = new List<int>();
            byte[] databuffer = new byte[0x100];
            byte[] blockBytes = BitConverter.GetBytes(block);
            int blockBytesLength = blockBytes.Length;
            int retVal;

            System.Buffer.BlockCopy(blockBytes, 0, databuffer, 0, blockBytesLength);

            retVal = m_DA.SendGeneric(Get,
                                      0,
                                      AdvTrendClass,
                                      buffer,
                                      2,
                                      ref databuffer,
                                      ref blockBytesLength);

            if (retVal != 0)
            {
                return false;
            }

            if (blockBytesLength > BlockSize * sizeof(int))
            {
                return false;
            }

            if (blockBytesLength != BlockSize * sizeof(int))
            {
                return false;
            }

            int[] intDataBuffer = new int[BlockSize];
            System.Buffer.BlockCopy(databuffer, 0, intDataBuffer, 0, blockBytesLength);

            trendData.AddRange(intDataBuffer);

            return true;
        }
    }
}
