// Stand-in for a real drive: what its own state answers of the parameter object (class 3: instance 0 attribute 0, the
// number of the last parameter) and of the fault and alarm queues (classes 19 and 20), whose entries (instance n,
// attribute 0, 1 the most recent) come from "generic:" lines: instance 0 attribute 2 counts them, attribute 4 is the trip
// index (1 while the drive is faulted). An object seeded or written under the same address answers instead.
using System;
using System.Linq;

namespace DriveStub
{
    public partial class Drive
    {
        /// <summary>Answers a read of those objects, or -1 when the request is not one of them.</summary>
        int Counts(int service, int cls, int instance, int attribute, ref byte[] data, ref int size)
        {
            if ((service != 0 && service != 0x0E) || instance != 0 || m_objects.ContainsKey(cls + "/0/" + attribute)) return -1;
            int entries = Enumerable.Range(1, 255).TakeWhile(i => m_objects.ContainsKey(cls + "/" + i + "/0")).Count();
            short value;
            if (cls == 3 && attribute == 0) value = (short)LastNumber();
            else if ((cls == 19 || cls == 20) && attribute == 2) value = (short)entries;
            else if ((cls == 19 || cls == 20) && attribute == 4) value = (short)((Status & 0x80) != 0 && entries > 0 ? 1 : 0);
            else return -1;
            if (data == null || data.Length < 2) data = new byte[2];
            BitConverter.GetBytes(value).CopyTo(data, 0);
            size = 2;
            return Ok;
        }
    }
}
