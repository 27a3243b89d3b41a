// Stand-in for a real drive: its clock object (class 24) as SendGeneric reaches it. Instance 1 is the clock:
// attribute 0 reads the time (seconds since 1970 at bytes 20-23, valid flags 4|8 at 24), attribute 2 sets it
// (seconds at bytes 4-7); the clock keeps running from the set time. Instance 0 holds the time zones of the
// header line "timezones: id,bias,name; ..." (bias in minutes, id -1 the custom zone): attribute 5 their
// count, 6 one zone by the index in the request (id, then the name as a one-byte string), 7 sets the active
// zone by id, 8 the active zone's data (16 bytes), 9 the custom zone's data, 10 the active zone's index.
// Anything else of class 24 is answered from the objects seeded by "generic:" lines (e.g. the status, 1/6).
using System;
using System.Linq;
using System.Text;

namespace DriveStub
{
    public partial class Drive
    {
        long m_ClockOffset;
        short m_ActiveZone = 1;
        byte[] m_CustomZone = new byte[16];

        /// <summary>Answers a clock request, or -1 when the request is not one of the clock's own.</summary>
        int Clock(int service, int instance, int attribute, ref byte[] data, ref int size)
        {
            bool set = service == 1 || service == 0x10;
            string[][] zones = this["timezones"].Split(';').Select(z => z.Split(',').Select(x => x.Trim()).ToArray()).Where(z => z.Length == 3).ToArray();
            long now = (long)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalSeconds;
            byte[] reply = null;
            int request = instance * 100 + attribute;
            if (request == 100 && !set)
            {
                reply = new byte[26];
                BitConverter.GetBytes((uint)(now + m_ClockOffset)).CopyTo(reply, 20);
                reply[24] = 4 | 8;
            }
            else if (request == 102 && set) m_ClockOffset = BitConverter.ToUInt32(data, 4) - now;
            else if (request == 5 && !set) reply = BitConverter.GetBytes((short)zones.Length);
            else if (request == 6 && !set)
            {
                short index = BitConverter.ToInt16(data, 0);
                if (index < 0 || index >= zones.Length) return OutOfRange;
                byte[] name = Encoding.ASCII.GetBytes(zones[index][2]);
                reply = new byte[6 + name.Length];
                BitConverter.GetBytes((short)ParseInt(zones[index][0])).CopyTo(reply, 0);
                reply[2] = 1;
                BitConverter.GetBytes((short)name.Length).CopyTo(reply, 4);
                name.CopyTo(reply, 6);
            }
            else if (request == 7 && set)
            {
                short id = BitConverter.ToInt16(data, 0);
                int index = Array.FindIndex(zones, z => ParseInt(z[0]) == id);
                if (index < 0) return OutOfRange;
                m_ActiveZone = (short)index;
            }
            else if (request == 8 && !set)
            {
                bool custom = m_ActiveZone < zones.Length && ParseInt(zones[m_ActiveZone][0]) == -1;
                reply = custom ? (byte[])m_CustomZone.Clone() : new byte[16];
                if (!custom && m_ActiveZone < zones.Length) BitConverter.GetBytes((short)ParseInt(zones[m_ActiveZone][1])).CopyTo(reply, 0);
            }
            else if (request == 9)
            {
                if (set) m_CustomZone = data.Take(16).Concat(new byte[16]).Take(16).ToArray();
                else reply = (byte[])m_CustomZone.Clone();
            }
            else if (request == 10 && !set) reply = BitConverter.GetBytes(m_ActiveZone);
            else return -1;
            if (reply != null)
            {
                if (data == null || data.Length < reply.Length) data = new byte[reply.Length];
                Array.Copy(reply, data, reply.Length);
                size = reply.Length;
            }
            return Ok;
        }
    }
}
