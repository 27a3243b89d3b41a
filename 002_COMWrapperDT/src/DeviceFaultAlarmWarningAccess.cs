using System.IO;
using Interop.RADrvClientDataCallBackLib;

namespace COMWrapperDT
{
    /// <summary>
    /// Generic (class, instance, attribute) messages to the device of one port through the host, as
    /// streams: the fault, alarm and warning queues and the other device objects.
    /// </summary>
    public class DeviceFaultAlarmWarningAccess
    {
        protected int m_nPortNumber;
        protected int m_nSchemaInstanceNumber;
        protected IRADriveControlWithGenericStreamAccess m_ControlWGSA = new RADriveControlWithGenericStreamAccessClass();

        public DeviceFaultAlarmWarningAccess(int nPortNumber, int nSchemaInstanceNumber)
        {
            m_nPortNumber = nPortNumber;
            m_nSchemaInstanceNumber = nSchemaInstanceNumber;
        }

        public int PortNumber { get { return m_nPortNumber; } }

        public int GetGenericDataStream(int nClass, int nInstance, int nAttribute, out Stream stream)
        {
            return GetGenericDataStreamWithData(nClass, nInstance, nAttribute, 0, null, out stream);
        }

        /// <summary>Sends the first nDataSize bytes of data with the request; the reply comes back as a stream (null on failure).</summary>
        public int GetGenericDataStreamWithData(int nClass, int nInstance, int nAttribute, int nDataSize, byte[] data, out Stream stream)
        {
            byte[] request = new byte[nDataSize > 0 && data != null ? nDataSize : 0];
            if (request.Length > 0)
                System.Array.Copy(data, request, request.Length);
            byte[] reply;
            int nResult = m_ControlWGSA.GetGenericData(m_nSchemaInstanceNumber, nClass, nInstance, nAttribute, request, out reply);
            stream = nResult == 0 ? new MemoryStream(reply) : null;
            return nResult;
        }

        public int SetGenericDataStream(int nClass, int nInstance, int nAttribute, MemoryStream stream)
        {
            return m_ControlWGSA.SetGenericData(m_nSchemaInstanceNumber, nClass, nInstance, nAttribute, stream.ToArray());
        }

        public int ClearFault()
        {
            return m_ControlWGSA.ClearFault(m_nSchemaInstanceNumber);
        }

        /// <summary>The virtual port's objects are kept by the host with the same device.</summary>
        public int GetGenericDataStreamForVirtualPort(int nClass, int nInstance, int nAttribute, out Stream stream)
        {
            return GetGenericDataStream(nClass, nInstance, nAttribute, out stream);
        }

        public int GetGenericDataStreamWithDataForVirtualPort(int nClass, int nInstance, int nAttribute, int nDataSize, byte[] data, out Stream stream)
        {
            return GetGenericDataStreamWithData(nClass, nInstance, nAttribute, nDataSize, data, out stream);
        }

        public int SetGenericDataStreamForVirtualPort(int nClass, int nInstance, int nAttribute, MemoryStream stream)
        {
            return SetGenericDataStream(nClass, nInstance, nAttribute, stream);
        }
    }
}
