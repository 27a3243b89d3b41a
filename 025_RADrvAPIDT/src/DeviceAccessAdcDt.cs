/*
 * Adds cache clones to DeviceAccessDT and builds on them an access that joins a project with an
 * online device. A cache clone reads through to the host but keeps its accepted parameter writes
 * in a dictionary shared with its own clones; CopyDataFrom later writes them to another access.
 * DeviceAccessAdcDt routes each call by port. Values go to the project when it has the port and to
 * a cache clone of the device otherwise. Descriptions, ranges and conversions come from that
 * device cache when the device has the port. GetMessagesToWrite turns the project's writable
 * parameters into messages, and TryWriteMessages sends them straight to the device.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMWrapperDT;
using ZenmeTro;

namespace RADrvAPIDT
{
    /// <summary>Called before each message TryWriteMessages writes: the part of the list already written (percent) and the message.</summary>
    public delegate void WriteCallback(double pctDone, DpiMsg nextMessage);

    public partial class DeviceAccessDT
    {
        /// <summary>An access to the same schema instances whose parameter writes are kept in memory over the host's values
        /// (its clones share them) until CopyDataFrom writes them to another access.</summary>
        public DeviceAccessDT CreateCacheClone()
        {
            // Each call starts a new, empty dictionary, so separate cache clones of one access
            // share nothing. Only Clone on a cache clone passes its values along.
            return new CacheClone(this, new Dictionary<ParameterID, int>());
        }

        /// <summary>Writes the values a cache clone keeps to this access; 0, or the code of the first write that failed.</summary>
        public int CopyDataFrom(DeviceAccessDT source)
        {
            CacheClone cache = source as CacheClone;
            // A source that is not a cache clone gives -1, and nothing is written.
            int nResult = cache == null ? -1 : 0;
            // The cache stays locked through all the writes, so its clones cannot change it while
            // it is being copied.
            if (cache != null)
                lock (cache.m_Values)
                    foreach (KeyValuePair<ParameterID, int> value in cache.m_Values)
                    {
                        // Every cached value is written even after a failure, and nResult keeps
                        // the first nonzero code. For example, write results 0, 5, 7 give 5.
                        int nWrite = SetParameterValue(value.Key, value.Value);
                        if (nResult == 0)
                            nResult = nWrite;
                    }
            return nResult;
        }

        public bool IsParameterInRange(ParameterID parameterID, int nParameterValue)
        {
            // A disposed access or a port without a parameter device gives false, so the range
            // check refuses those as well.
            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            return !IsDisposed && objDeviceParameter != null && objDeviceParameter.IsParameterInRange(parameterID.Number, parameterID.Type, nParameterValue);
        }

        sealed class CacheClone : DeviceAccessDT
        {
            internal readonly Dictionary<ParameterID, int> m_Values;

            /// <summary>
            /// The clone is built on the source's schema for its initialize port, its display
            /// schema instance and its client type, and takes its access mode. It therefore reads
            /// the same host data as the source.
            /// </summary>
            internal CacheClone(DeviceAccessDT source, Dictionary<ParameterID, int> values)
                : base(source.m_Port_SchemaDict[source.m_nInitializePortValue], source.m_nDisplaySchemaInstanceNumber, source.ClientAppType)
            {
                // The dictionary is kept by reference and not copied, so a clone made by Clone
                // writes into the same values.
                m_Values = values;
                SetAccessMode(source.GetAccessMode());
            }

            bool Cached(ParameterID parameterID, out int nValue)
            {
                lock (m_Values)
                    return m_Values.TryGetValue(parameterID, out nValue);
            }

            public override DeviceAccess Clone() { return new CacheClone(this, m_Values); }

            public override int GetParameterValue(int nPortValue, int nParameterNumber, out int nParameterValue)
            {
                // The numbered overloads build a real-parameter ID and go through the ID
                // overloads, so they also see and fill the cache.
                return GetParameterValue(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out nParameterValue);
            }

            public override int GetParameterValue(ParameterID parameterID, out int nParameterValue)
            {
                // A cached value wins and returns 0. Otherwise the host's value is read.
                return Cached(parameterID, out nParameterValue) ? 0 : base.GetParameterValue(parameterID, out nParameterValue);
            }

            public override int SetParameterValue(int nPortValue, int nParameterNumber, int nParameterValue)
            {
                return SetParameterValue(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), nParameterValue);
            }

            /// <summary>Kept when the description allows the write: an existing writable parameter, a value in its range.</summary>
            public override int SetParameterValue(ParameterID parameterID, int nParameterValue)
            {
                structFullParameterOfflineInfo info;
                // The write is checked against the host's description, read through base so the
                // cached value plays no part. Read-only mode, a failed or missing description, a
                // non-writable parameter or an out-of-range value each give -1, and nothing is
                // stored.
                if (ReadOnlyMode || base.GetFullParameterOfflineDescription(parameterID, out info) != 0 || !info.Exists_Valid
                    || !info.descriptorAttributes.bParameterWritableType || !IsParameterInRange(parameterID, nParameterValue))
                    return -1;
                // Accepted values never reach the host. They stay here until CopyDataFrom writes
                // them elsewhere.
                lock (m_Values)
                    m_Values[parameterID] = nParameterValue;
                return 0;
            }

            public override int GetParameterEngineerValueString(ParameterID parameterID, out string strParameterEngineerValue)
            {
                int nValue;
                // A cached number is converted with this access's conversion, so its text matches
                // what any other value of that parameter would show.
                return Cached(parameterID, out nValue) ? ConvertParameterInternalValueToEngineer(parameterID, nValue, out strParameterEngineerValue)
                    : base.GetParameterEngineerValueString(parameterID, out strParameterEngineerValue);
            }

            public override int SetParameterEngineerValueString(ParameterID parameterID, string strParameterEngineerValue)
            {
                int nValue;
                // A conversion failure returns its own code. A converted value goes through the
                // checked SetParameterValue above.
                int nResult = ConvertParameterEngineerValueStringToInternal(parameterID, strParameterEngineerValue, out nValue);
                return nResult != 0 ? nResult : SetParameterValue(parameterID, nValue);
            }

            public override int GetFullParameterDescription(ParameterID parameterID, out structFullParameterInfo structFullParameter)
            {
                int nResult = base.GetFullParameterDescription(parameterID, out structFullParameter);
                int nValue;
                // The cached value replaces nValue even when the base call returned nonzero. The
                // returned code is still the base's.
                if (Cached(parameterID, out nValue))
                    structFullParameter.nValue = nValue;
                return nResult;
            }

            public override int GetFullParameterOfflineDescription(ParameterID parameterID, out structFullParameterOfflineInfo structFullParameterOffline)
            {
                int nResult = base.GetFullParameterOfflineDescription(parameterID, out structFullParameterOffline);
                int nValue;
                if (Cached(parameterID, out nValue))
                    structFullParameterOffline.nValue = nValue;
                return nResult;
            }
        }
    }

    /// <summary>
    /// The ADC auditor's access: a project (its offline access) and the online device the project is downloaded to. Values are
    /// read and written in the project for its ports, in the device for the others (whose writes are kept in a cache clone
    /// until ClearOnlineCache: only the download writes to the device); parameter descriptions, limits and conversions are the
    /// device's where it has the port, so what is entered is checked against the device.
    /// </summary>
    public class DeviceAccessAdcDt : DeviceAccess
    {
        /// <summary>
        /// This is true only for instances made by Clone, and those dispose both accesses along
        /// with themselves.
        /// </summary>
        readonly bool m_bOwnsAccesses;
        /// <summary>
        /// The ports in use of each access are read once in the constructor and not refreshed
        /// afterwards.
        /// </summary>
        readonly int[] m_OfflinePorts, m_OnlinePorts;
        /// <summary>
        /// A cache clone of the device: its reads fall through to the device, and its writes stay
        /// in memory until ClearOnlineCache.
        /// </summary>
        DeviceAccessDT m_OnlineCache;

        public DeviceAccessDT OfflineDA { get; private set; }
        public DeviceAccessDT OnlineDA { get; private set; }

        public DeviceAccessAdcDt(DeviceAccessDT offlineDA, DeviceAccessDT onlineDA) : this(offlineDA, onlineDA, false) { }

        /// <summary>
        /// The client type and the access mode come from the project's access.
        /// </summary>
        DeviceAccessAdcDt(DeviceAccessDT offlineDA, DeviceAccessDT onlineDA, bool bOwnsAccesses) : base(offlineDA.ClientAppType)
        {
            OfflineDA = offlineDA;
            OnlineDA = onlineDA;
            m_bOwnsAccesses = bOwnsAccesses;
            offlineDA.GetPortsInUse(out m_OfflinePorts);
            onlineDA.GetPortsInUse(out m_OnlinePorts);
            m_OnlineCache = onlineDA.CreateCacheClone();
            SetAccessMode(offlineDA.GetAccessMode());
        }

        /// <summary>
        /// With project ports {1, 2} and device ports {2, 3}: port 1 takes both values and
        /// descriptions from the project. Port 2 takes values from the project and descriptions
        /// from the device. Port 3 uses the device cache for both. A port in neither list takes
        /// values from the device cache and descriptions from the project.
        /// </summary>
        DeviceAccessDT Values(int nPortValue) { return m_OfflinePorts.Contains(nPortValue) ? OfflineDA : m_OnlineCache; }
        DeviceAccessDT Descriptions(int nPortValue) { return m_OnlinePorts.Contains(nPortValue) ? m_OnlineCache : OfflineDA; }

        /// <summary>Drops what was written to the device's ports, so they read what the device holds.</summary>
        public void ClearOnlineCache()
        {
            // The old cache is disposed before a new, empty one replaces it, so every value
            // written to device ports is dropped.
            m_OnlineCache.Dispose();
            m_OnlineCache = OnlineDA.CreateCacheClone();
        }

        /// <summary>The project's writable parameters of a port (its host parameters when bVirtual) as parameter write messages.</summary>
        public int GetMessagesToWrite(int nPortValue, bool bVirtual, out List<DpiMsg> messages)
        {
            messages = new List<DpiMsg>();
            ParameterType type = bVirtual ? ParameterType.VirtualParameter : ParameterType.RealParameter;
            ParameterID last;
            // The project supplies the last parameter number. If that read fails, the list stays
            // empty and the failure code is returned.
            int nResult = OfflineDA.GetLastParameterNumber(nPortValue, type, out last);
            for (int n = 1; nResult == 0 && n <= last.Number; n++)
            {
                structFullParameterOfflineInfo info;
                // A parameter whose description fails, that does not exist or that is not writable
                // is skipped without changing the result. Each kept parameter becomes a class 3,
                // attribute 9 message whose instance is the parameter number and whose data is the
                // value's four bytes from BitConverter. The port is cast to byte and the number to
                // ushort, so larger values wrap.
                if (OfflineDA.GetFullParameterOfflineDescription(new ParameterID(nPortValue, n, type), out info) == 0 && info.Exists_Valid
                    && info.descriptorAttributes.bParameterWritableType)
                    messages.Add(new DpiMsg { PortNumber = (byte)nPortValue, VirtualPort = bVirtual, Class = 3, Instance = (ushort)n, Attribute = 9,
                        Service = 0x63, Data = BitConverter.GetBytes(info.nValue) });
            }
            return nResult;
        }

        /// <summary>Writes the messages to the device in order until cancelled, a parameter write (class 3, attribute 9) as the
        /// parameter's value and any other as a generic set; returns the messages the device refused.</summary>
        public List<DpiMsg> TryWriteMessages(List<DpiMsg> messages, CancelToken cancelToken, WriteCallback callback)
        {
            List<DpiMsg> failed = new List<DpiMsg>();
            // Cancellation is checked before each message. Messages after that point are neither
            // sent nor listed as failed.
            for (int i = 0; i < messages.Count && !cancelToken.IsCancelled; i++)
            {
                DpiMsg msg = messages[i];
                // The percentage is taken before the write. For 4 messages, the callback sees 0,
                // 25, 50 and 75, and never 100.
                if (callback != null)
                    callback(100.0 * i / messages.Count, msg);
                // Null data counts as empty. Up to four bytes are copied into a zeroed buffer, so
                // the two bytes 0x10 0x00 read as 16 on a little-endian machine, and longer data
                // uses only its first four bytes for the value.
                byte[] data = msg.Data ?? new byte[0], value = new byte[4];
                int nSize = data.Length;
                Array.Copy(data, value, Math.Min(4, nSize));
                // Only class 3 with attribute 9 and a nonzero instance is written as a parameter
                // value, and it goes straight to OnlineDA rather than through the cache. Every
                // other message is sent by SendGeneric with service 1, with the data and its size
                // passed by ref.
                int nResult = msg.Class == 3 && msg.Instance != 0 && msg.Attribute == 9
                    ? OnlineDA.SetParameterValue(new ParameterID(msg.PortNumber, msg.Instance, false, msg.VirtualPort), BitConverter.ToInt32(value, 0))
                    : OnlineDA.SendGeneric(msg.PortNumber, msg.VirtualPort, 1, msg.Class, msg.Instance, msg.Attribute, ref data, ref nSize);
                if (nResult != 0)
                    failed.Add(msg);
            }
            return failed;
        }

        /// <summary>A new access to the same project and device, for another thread.</summary>
        public override DeviceAccess Clone()
        {
            // Both underlying accesses are cloned and owned by the new instance. It starts with
            // its own empty device cache, so cached device writes do not carry over.
            return new DeviceAccessAdcDt((DeviceAccessDT)OfflineDA.Clone(), (DeviceAccessDT)OnlineDA.Clone(), true);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // The cache always belongs to this object. The two accesses are disposed only when
                // this instance created them in Clone.
                m_OnlineCache.Dispose();
                if (m_bOwnsAccesses)
                {
                    OfflineDA.Dispose();
                    OnlineDA.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The project's errors and the device cache's errors are joined without a separator.
        /// Errors from writes sent straight to OnlineDA by TryWriteMessages are not part of this
        /// text.
        /// </summary>
        public override string LastError { get { return OfflineDA.LastError + m_OnlineCache.LastError; } }
        public override int GetPortValue(out int InitializePortValue) { return OfflineDA.GetPortValue(out InitializePortValue); }
        public override int GetConnectedPortValue(out int nConnectedPortValue) { return OfflineDA.GetConnectedPortValue(out nConnectedPortValue); }
        /// <summary>
        /// Online state comes from the device, while port, connection and protocol queries come
        /// from the project.
        /// </summary>
        public override int IsDeviceOnline(out bool bDeviceIsOnline) { return OnlineDA.IsDeviceOnline(out bDeviceIsOnline); }
        public override int GetProtocol(out ProtocolFlags eProtocol) { return OfflineDA.GetProtocol(out eProtocol); }

        public override int GetPortsInUse(out int[] ArrayPorts)
        {
            // The union drops duplicates and the result is sorted. For example, project {3, 1} and
            // device {1, 2} give {1, 2, 3}.
            ArrayPorts = m_OnlinePorts.Union(m_OfflinePorts).OrderBy(p => p).ToArray();
            return 0;
        }

        /// <summary>The device's description of the parameter with the value of the project.</summary>
        public override int GetFullParameterDescription(ParameterID parameterID, out structFullParameterInfo info)
        {
            // The description comes from the describing side. The value comes from the value side
            // and replaces nValue only when both reads succeed.
            int nResult = Descriptions(parameterID.Port).GetFullParameterDescription(parameterID, out info);
            int nValue;
            if (nResult == 0 && Values(parameterID.Port).GetParameterValue(parameterID, out nValue) == 0)
                info.nValue = nValue;
            return nResult;
        }

        public override int SetParameterEngineerValueString(ParameterID parameterID, string strValue)
        {
            int nValue;
            // Text is converted with the describing side's rules and then range-checked through
            // SetParameterValue.
            int nResult = ConvertParameterEngineerValueStringToInternal(parameterID, strValue, out nValue);
            return nResult != 0 ? nResult : SetParameterValue(parameterID, nValue);
        }

        public override int GetParameterEngineerValueString(ParameterID parameterID, out string strValue)
        {
            int nValue;
            strValue = null;
            // The value is read from the value side but converted by the describing side, so a
            // project value on a device port is shown with the device's conversion.
            int nResult = GetParameterValue(parameterID, out nValue);
            return nResult != 0 ? nResult : ConvertParameterInternalValueToEngineer(parameterID, nValue, out strValue);
        }

        public override int GetParameterValue(ParameterID parameterID, out int nParameterValue) { return Values(parameterID.Port).GetParameterValue(parameterID, out nParameterValue); }

        /// <summary>Refused (-1) when the value is outside the range of the device where it has the port.</summary>
        public override int SetParameterValue(ParameterID parameterID, int nParameterValue)
        {
            // A port in both lists is range-checked by the device and written to the project. A
            // value outside the device's range gives -1 before any write.
            return Descriptions(parameterID.Port).IsParameterInRange(parameterID, nParameterValue) ? Values(parameterID.Port).SetParameterValue(parameterID, nParameterValue) : -1;
        }

        /// <summary>
        /// The ID is built as a real parameter, so the same range check applies.
        /// </summary>
        public override int SetParameterValue(int nPortValue, int nParameterNumber, int nParameterValue) { return SetParameterValue(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), nParameterValue); }
        /// <summary>
        /// Link values, device type, family and configuration texts, dual-port state and support
        /// bits follow the value side.
        /// </summary>
        public override int GetParameterLinkValue(ParameterID parameterID, out int nLinkValue) { return Values(parameterID.Port).GetParameterLinkValue(parameterID, out nLinkValue); }
        public override int GetParameterLinkValue(int nPortValue, int nParameterNumber, out int nLinkValue) { return Values(nPortValue).GetParameterLinkValue(nPortValue, nParameterNumber, out nLinkValue); }
        public override int GetPortDeviceType(int nPortValue, out bool bCurrentNodeConnection, out bool bHasRealPort, out bool bHasVirtualPort) { return Values(nPortValue).GetPortDeviceType(nPortValue, out bCurrentNodeConnection, out bHasRealPort, out bHasVirtualPort); }
        public override int GetDeviceFamilyText(int nPortValue, out string strFamilyText) { return Values(nPortValue).GetDeviceFamilyText(nPortValue, out strFamilyText); }
        public override int GetDeviceConfigurationText(int nPortValue, out string strConfigurationText) { return Values(nPortValue).GetDeviceConfigurationText(nPortValue, out strConfigurationText); }
        public override int PortIsDualPort(int nPortValue, out bool bDualPort) { return Values(nPortValue).PortIsDualPort(nPortValue, out bDualPort); }
        public override int GetPortDeviceSupportBits(int nPortValue, bool bVirtual, out ProductOptionSupportBits supportBits) { return Values(nPortValue).GetPortDeviceSupportBits(nPortValue, bVirtual, out supportBits); }
        public override int GetPortDeviceExtendedSupportBits(int nPortValue, bool bVirtual, out ExtendedProductOptionSupportBits bits) { return Values(nPortValue).GetPortDeviceExtendedSupportBits(nPortValue, bVirtual, out bits); }
        /// <summary>
        /// Descriptions, conversions, zero and disabled texts, enum texts, last numbers and
        /// indirect selections follow the describing side, so they agree with the range check in
        /// SetParameterValue.
        /// </summary>
        public override int GetFullParameterOfflineDescription(ParameterID parameterID, out structFullParameterOfflineInfo info) { return Descriptions(parameterID.Port).GetFullParameterOfflineDescription(parameterID, out info); }
        public override int ConvertParameterInternalValueToEngineer(ParameterID parameterID, int nParameterValue, out string strValue) { return Descriptions(parameterID.Port).ConvertParameterInternalValueToEngineer(parameterID, nParameterValue, out strValue); }
        public override int ConvertParameterEngineerValueStringToInternal(ParameterID parameterID, string strValue, out int nParameterValue) { return Descriptions(parameterID.Port).ConvertParameterEngineerValueStringToInternal(parameterID, strValue, out nParameterValue); }
        public override int ConvertParameterEngineerValueStringToInternal(int nPortValue, int nParameterNumber, string strValue, out int nParameterValue) { return Descriptions(nPortValue).ConvertParameterEngineerValueStringToInternal(nPortValue, nParameterNumber, strValue, out nParameterValue); }
        public override int ReadZeroText(ParameterID parameterID, out string strValue) { return Descriptions(parameterID.Port).ReadZeroText(parameterID, out strValue); }
        public override int ReadDisabledText(ParameterID parameterID, out string strValue) { return Descriptions(parameterID.Port).ReadDisabledText(parameterID, out strValue); }
        public override int GetEnumText(ParameterID parameterID, int nEnumValue, out string strEnumText) { return Descriptions(parameterID.Port).GetEnumText(parameterID, nEnumValue, out strEnumText); }
        public override int GetEnumText(int nPortValue, int nParameterNumber, int nEnumValue, out string strEnumText) { return Descriptions(nPortValue).GetEnumText(nPortValue, nParameterNumber, nEnumValue, out strEnumText); }
        public override int GetDoesParameterExists(ParameterID parameterID, out bool bDoesExist) { return Descriptions(parameterID.Port).GetDoesParameterExists(parameterID, out bDoesExist); }
        public override int GetLastParameterNumber(int nPortValue, ParameterType Type, out ParameterID lastParameter) { return Descriptions(nPortValue).GetLastParameterNumber(nPortValue, Type, out lastParameter); }
        public override int GetLastParameterNumber(int nPortValue, out int nParameterNumber) { return Descriptions(nPortValue).GetLastParameterNumber(nPortValue, out nParameterNumber); }
        public override int GetPortSupportsIndirectSelections(int nPortValue, ParameterID indirectParameter, out bool bIncludesLists) { return Descriptions(nPortValue).GetPortSupportsIndirectSelections(nPortValue, indirectParameter, out bIncludesLists); }
        public override int GetParametersForIndirects(int nPortValue, ParameterID indirectParameter, out ParameterID[] parameterIDs) { return Descriptions(nPortValue).GetParametersForIndirects(nPortValue, indirectParameter, out parameterIDs); }
        public override int GetParametersForIndirects(int nPortValue, ParameterID indirectParameter, out ParameterName_ID[] parameterIDs) { return Descriptions(nPortValue).GetParametersForIndirects(nPortValue, indirectParameter, out parameterIDs); }
    }
}
