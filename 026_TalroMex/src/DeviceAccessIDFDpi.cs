/*
 * Adds the DPI specifics to the shared DeviceAccessIDFModule logic for one IDF module. The
 * constructor maps each of the module's DPI devices to its port number, and the port lookups,
 * status reads and scaling all resolve a port through that map before reaching the device owner's
 * network IO. Parameter values travel as unsigned 32-bit internal values cast to and from int, and
 * links are read and written directly on the parameter item.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RA.IDF.BasicObjects;
using RA.IDF.DataModel;
using RA.IDF.StdDrive.DPI.BasicParameters;
using RA.IDF.StdDrive.DPI.DeviceInfo;
using RA.IDF.StdDrive.DPI.NetworkIo;

namespace TalroMex
{
    /// <summary>
    /// DeviceAccess for an IDF module with DPI data: parameters (with links), identity, status and
    /// feedback over the module's DPI devices, network IO and basic parameter items.
    /// </summary>
    [Serializable]
    public class DeviceAccessIDFDpi : DeviceAccessIDFModule<IDpiBasicParameterItem>
    {
        /// <summary>The module's DPI devices by port, real and virtual.</summary>
        internal readonly Dictionary<int, RealVirtData<IDpiDeviceInfoClass>> m_portDeviceInfo = new Dictionary<int, RealVirtData<IDpiDeviceInfoClass>>();

        public DeviceAccessIDFDpi(Module idfModule, eClientApp New_eClientApp) : base(idfModule, New_eClientApp)
        {
            // Keyed by the real device's port, or by the virtual one's when there is no real
            // device; a later device on the same port overwrites an earlier entry.
            foreach (RealVirtData<IDpiDeviceInfoClass> device in idfModule.Data_GetValue<IDpiDevices>().Devices)
                m_portDeviceInfo[(device.Real ?? device.Virtual).Port.Number] = device;
        }

        IDpiDeviceInfoClass Info(int nPortValue)
        {
            RealVirtData<IDpiDeviceInfoClass> device;
            // Prefers the real device over the virtual one; a port not in the map gives null,
            // which the shared Device helper reports as a failure.
            return m_portDeviceInfo.TryGetValue(nPortValue, out device) ? device.Real ?? device.Virtual : null;
        }

        protected override IEnumerable<int> Ports
        {
            get { return m_portDeviceInfo.Keys; }
        }

        protected override IDeviceInfo GetDeviceInfo(int nPortValue)
        {
            return Info(nPortValue);
        }

        protected override ResultInfo ReadInternal(IDpiBasicParameterItem item, out int nValue)
        {
            ResponseMessage<KindredData<DpiParameterData>> response = item.InternalValue.SynchronousRead();
            // The unsigned internal value is cast bit for bit, so 4294967295 reads as -1 and
            // WriteInternal's (uint) cast turns it back; a failed read leaves 0.
            nValue = response.ResultInfo.IsSuccess ? (int)response.ResponseData.Value_Data.GetUIntToWrite() : 0;
            return response.ResultInfo;
        }

        protected override ResultInfo WriteInternal(IDpiBasicParameterItem item, int nValue)
        {
            return item.InternalValue.SynchronousWrite(new DpiParameterData((uint)nValue)).ResultInfo;
        }

        protected override ResultInfo ReadStatus(int nPortValue, out int nStatus, out int nFeedback, out string strStatusText)
        {
            // Info is not null-checked here; the shared GetStatus calls this only after Device has
            // confirmed the port.
            IDpiDeviceInfoClass info = Info(nPortValue);
            IDpiNetworkIo io = info.Owner.Data_GetValue<IDpiNetworkIo>();
            ResultInfo result = info.Node.StatusFeedback.Refresh();
            ResponseMessage<KindredData<string>> text = info.StatusText.SynchronousRead();
            // Status and feedback come from the network IO's last read values, not from a fresh
            // read in this method.
            nStatus = (int)io.StatusBits.LastRead.Value_Data;
            nFeedback = (int)io.Feedback.InternalValue.LastRead.Value_Data.GetUIntToWrite();
            strStatusText = text.ResultInfo.IsSuccess ? text.ResponseData.Value_Data : "";
            // A failed refresh is reported in preference to a failed status-text read; the text is
            // empty when its read fails.
            return result.IsSuccess ? text.ResultInfo : result;
        }

        protected override ParameterDescriptor GetScale(int nPortValue, bool bReference)
        {
            IDpiNetworkIo io = Info(nPortValue).Owner.Data_GetValue<IDpiNetworkIo>();
            return bReference ? io.Reference.Descriptor : io.Feedback.Descriptor;
        }

        public override int GetParameterLinkValue(ParameterID parameterID, out int nLinkValue)
        {
            IDpiBasicParameterItem item;
            nLinkValue = 0;
            if (!GetParDiag(parameterID, out item))
                return base.GetParameterLinkValue(parameterID, out nLinkValue);
            ResponseMessage<KindredData<int>> response = item.SynchronousReadLink();
            if (response.ResultInfo.IsSuccess)
                nLinkValue = response.ResponseData.Value_Data;
            // A failed read keeps the link at 0 and returns 5 without setting LastError.
            return response.ResultInfo.IsSuccess ? RADSDK_SUCCESS : 5;
        }

        public override int SetParameterLinkValue(ParameterID parameterID, int nSinkValue)
        {
            IDpiBasicParameterItem item;
            // Unknown IDs and read-only mode both return -1 without setting LastError; only a
            // failed write records a message.
            if (!GetParDiag(parameterID, out item) || ReadOnlyMode)
                return -1;
            ResultInfo result = item.SynchronousWriteLink(nSinkValue).ResultInfo;
            if (!result.IsSuccess)
                m_strLastError = "Port " + parameterID.Port + ", parameter " + parameterID.Number + ": " + result.ErrorMessage.Message;
            return result.IsSuccess ? RADSDK_SUCCESS : -1;
        }

        public override int GetProtocol(out ProtocolFlags eProtocol)
        {
            eProtocol = ProtocolFlags.DPI | ProtocolFlags.TCPIP;
            return RADSDK_SUCCESS;
        }

        public override IRAAcquisitionUpdate GetNewAcquisitionUpdate(CommLostEventHandler commLostEventHandler)
        {
            return new AcquisitionUpdateIDFDpi(this, commLostEventHandler);
        }
    }
}
