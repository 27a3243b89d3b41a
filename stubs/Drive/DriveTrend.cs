// Stand-in for a real drive: its high-speed trend object (class 0x33) as SendGeneric reaches it, over the drive's own
// parameters. The header line "trendmodes: buffers/samples/ns per tick, ..." lists the modes (1, 2, ...); a drive
// without it has no trend object. Instance 0: attribute 1 the class revision, 2-4 a mode's buffers, samples and ns per
// tick (the mode in the request), 5 the highest mode, 6 the active mode, 7 the status (state 0 not configured,
// 1 stopped, 2 waiting for the trigger, 3 triggered, 4 complete; time source 1 = PTP; trigger time as nanoseconds and
// seconds since 1970), 8 the trigger conditions offered, 9 the trigger (pretrigger samples, ticks per sample,
// comparisons A and B as port * 10000 + parameter, value, condition), 10 the command (1 start, 0 stop). Instance n:
// attribute 1 buffer n's input (port * 10000 + parameter [* 100 + bit], then 1 when a bit), 2 a block of 24 samples,
// oldest first (the block number in the request). Started, it samples every input each interval (at least 1 ms);
// once the pretrigger samples are in, it triggers when the condition holds and completes when the buffers are full.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace DriveStub
{
    public partial class Drive
    {
        const int TrendStopped = 1, TrendWaiting = 2, TrendTriggered = 3, TrendComplete = 4;
        int m_TrendMode, m_TrendState, m_TrendLeft, m_TrendTaken;
        byte[] m_TrendTrigger = new byte[21];
        readonly Dictionary<int, byte[]> m_TrendInputs = new Dictionary<int, byte[]>();
        List<int>[] m_TrendData;
        DateTime m_TrendTime;
        Timer m_TrendTimer;

        int[] TrendMode(int mode)
        {
            string[] modes = this["trendmodes"].Split(',');
            return mode < 1 || mode > modes.Length ? null : modes[mode - 1].Split('/').Select(ParseInt).ToArray();
        }

        /// <summary>Answers a request of the trend object (called under the drive's lock).</summary>
        int Trend(int service, int instance, int attribute, ref byte[] data, ref int size)
        {
            if (this["trendmodes"] == "") return NotSupported;
            bool set = service == 1 || service == 0x10, running = m_TrendState == TrendWaiting || m_TrendState == TrendTriggered;
            int[] mode = TrendMode(m_TrendMode), m;
            int request = size >= 2 ? BitConverter.ToUInt16(data, 0) : 0;
            bool buffer = mode != null && instance >= 1 && instance <= mode[0];
            byte[] reply = null;
            switch ((set ? 1000 : 0) + (instance == 0 ? 0 : 100) + attribute)
            {
                case 1: reply = BitConverter.GetBytes((ushort)1); break;
                case 2: case 3: case 4:
                    if ((m = TrendMode(request)) == null) return OutOfRange;
                    reply = attribute == 2 ? BitConverter.GetBytes((ushort)m[0]) : BitConverter.GetBytes((uint)m[attribute - 2]);
                    break;
                case 5: reply = BitConverter.GetBytes((ushort)this["trendmodes"].Split(',').Length); break;
                case 6: reply = BitConverter.GetBytes((ushort)m_TrendMode); break;
                case 7:
                    reply = new byte[10];
                    reply[0] = (byte)m_TrendState;
                    reply[1] = 1;
                    TimeSpan t = m_TrendTime - new DateTime(1970, 1, 1);
                    BitConverter.GetBytes((uint)(t.Ticks % TimeSpan.TicksPerSecond * 100)).CopyTo(reply, 2);
                    BitConverter.GetBytes((uint)t.TotalSeconds).CopyTo(reply, 6);
                    break;
                case 8: reply = BitConverter.GetBytes(0xFFUL); break;
                case 9: reply = (byte[])m_TrendTrigger.Clone(); break;
                case 101:
                    if (!buffer) return OutOfRange;
                    reply = m_TrendInputs.ContainsKey(instance) ? m_TrendInputs[instance] : new byte[5];
                    break;
                case 102:
                    if (!buffer || m_TrendState != TrendComplete || request * 24 >= mode[1]) return OutOfRange;
                    reply = new byte[96];
                    for (int i = 0; i < 24 && request * 24 + i < m_TrendData[instance - 1].Count; i++)
                        BitConverter.GetBytes(m_TrendData[instance - 1][request * 24 + i]).CopyTo(reply, i * 4);
                    break;
                case 1006:
                    if (running || (request != 0 && TrendMode(request) == null)) return OutOfRange;
                    m_TrendMode = request;
                    m_TrendState = request == 0 ? 0 : TrendStopped;
                    break;
                case 1009:
                    if (running || size != 21) return OutOfRange;
                    m_TrendTrigger = data.Take(21).ToArray();
                    break;
                case 1010:
                    if (request == 0) { TrendStop(); break; }
                    if (mode == null || running || !m_TrendInputs.Any(x => x.Key <= mode[0] && BitConverter.ToInt32(x.Value, 0) != 0)) return OutOfRange;
                    m_TrendData = Enumerable.Range(0, mode[0]).Select(i => new List<int>()).ToArray();
                    m_TrendTaken = 0;
                    m_TrendState = TrendWaiting;
                    int ms = (int)Math.Max(1, Math.Max(1, BitConverter.ToUInt32(m_TrendTrigger, 4)) * (long)mode[2] / 1000000);
                    m_TrendTimer = new Timer(TrendSample, mode, ms, ms);
                    break;
                case 1101:
                    if (!buffer || running || size != 5) return OutOfRange;
                    m_TrendInputs[instance] = data.Take(5).ToArray();
                    break;
                default: return NotSupported;
            }
            if (reply != null)
            {
                if (data == null || data.Length < reply.Length) data = new byte[reply.Length];
                Array.Copy(reply, data, reply.Length);
                size = reply.Length;
            }
            return Ok;
        }

        void TrendStop()
        {
            if (m_TrendTimer != null) m_TrendTimer.Dispose();
            m_TrendTimer = null;
            if (m_TrendState == TrendWaiting || m_TrendState == TrendTriggered) m_TrendState = TrendStopped;
        }

        /// <summary>One sample of every buffer; triggers and completes the trend.</summary>
        void TrendSample(object state)
        {
            int[] mode = (int[])state;
            lock (m_lock)
            {
                if (m_TrendState != TrendWaiting && m_TrendState != TrendTriggered) return;
                for (int i = 0; i < mode[0]; i++)
                {
                    byte[] input;
                    m_TrendData[i].Add(m_TrendInputs.TryGetValue(i + 1, out input) ? TrendValue(BitConverter.ToInt32(input, 0), input[4] == 1) : 0);
                    if (m_TrendData[i].Count > mode[1]) m_TrendData[i].RemoveAt(0);
                }
                int pre = (int)BitConverter.ToUInt32(m_TrendTrigger, 0);
                if (m_TrendState == TrendTriggered) m_TrendLeft--;
                else if (++m_TrendTaken > pre && TrendCondition())
                {
                    m_TrendState = TrendTriggered;
                    m_TrendTime = DateTime.UtcNow;
                    m_TrendLeft = mode[1] - pre - 1;
                }
                if (m_TrendState == TrendTriggered && m_TrendLeft <= 0)
                {
                    TrendStop();
                    m_TrendState = TrendComplete;
                }
            }
        }

        /// <summary>The value of a parameter named port * 10000 + parameter (diagnostic items above 9000), or one bit of it.</summary>
        int TrendValue(int reference, bool bit)
        {
            int value, number = (bit ? reference / 100 : reference) % 10000;
            Read(number % 9000, out value, number > 9000 ? 'd' : 'p');
            return bit ? (value >> reference % 100) & 1 : value;
        }

        bool TrendCondition()
        {
            int a = TrendValue(BitConverter.ToInt32(m_TrendTrigger, 8), false), reference = BitConverter.ToInt32(m_TrendTrigger, 12);
            int value = BitConverter.ToInt32(m_TrendTrigger, 16), b = reference != 0 ? TrendValue(reference, false) : value;
            switch (m_TrendTrigger[20])
            {
                case 0: return a > b;
                case 1: return a < b;
                case 2: return a == b;
                case 3: return a != b;
                case 4: return a >= b;
                case 5: return a <= b;
                case 6: return (a & value) != 0;
                default: return (a & value) == 0;
            }
        }
    }
}
