/*
 * Adds the DSI specifics to the shared DeviceAccessIDFModule logic for one IDF module. The module
 * carries a single DSI device, so the port map built by the constructor has one entry and Ports
 * yields one port. Status and scaling reach the device owner's drive network IO, and link reads
 * report no link for known parameters.
 */
using System;
using System.Collections.Generic;
using RA.IDF.BasicObjects;
using RA.IDF.DataModel;
using RA.IDF.StdDrive.DSI.BasicParameters;
using RA.IDF.StdDrive.DSI.DeviceInfo;

namespace TalroMex
{
    /// <summary>
    /// DeviceAccess for an IDF module with DSI data (version 1): parameters, identity, status and
    /// feedback over the module's DSI device info, drive network IO and parameter items.
    /// </summary>
    [Serializable]
    public class DeviceAccessIDFDsi : DeviceAccessIDFModule<IDsiParameterItem>
    {
        /// <summary>The module's DSI devices by port.</summary>
        internal readonly Dictionary<int, IDsiDeviceInfo> m_PortDeviceInfo = new Dictionary<int, IDsiDeviceInfo>();

        public DeviceAccessIDFDsi(Module idfModule, eClientApp New_eClientApp) : base(idfModule, New_eClientApp)
        {
            IDsiDeviceInfo info = idfModule.Data_GetValue<IDsiDeviceInfo>();
            // Only the module's one device info is stored, under its own port number.
            m_PortDeviceInfo[info.Port.Number] = info;
        }

        protected override IEnumerable<int> Ports
        {
            get { return m_PortDeviceInfo.Keys; }
        }

        protected override IDeviceInfo GetDeviceInfo(int nPortValue)
        {
            IDsiDeviceInfo info;
            return m_PortDeviceInfo.TryGetValue(nPortValue, out info) ? info : null;
        }

        protected override ResultInfo ReadInternal(IDsiParameterItem item, out int nValue)
        {
            ResponseMessage<KindredData<DsiInternalValue>> response = item.InternalValue.SynchronousRead();
            // A failed read leaves the value at 0; on success the internal value's Value field is
            // used directly.
            nValue = response.ResultInfo.IsSuccess ? response.ResponseData.Value_Data.Value : 0;
            return response.ResultInfo;
        }

        protected override ResultInfo WriteInternal(IDsiParameterItem item, int nValue)
        {
            return item.InternalValue.SynchronousWrite(new DsiInternalValue(nValue)).ResultInfo;
        }

        protected override ResultInfo ReadStatus(int nPortValue, out int nStatus, out int nFeedback, out string strStatusText)
        {
            // The indexer throws for an unmapped port; the shared GetStatus calls this only after
            // Device has confirmed the port exists.
            IDsiDeviceInfo info = m_PortDeviceInfo[nPortValue];
            IDsiDriveNetworkIo io = info.Owner.Data_GetValue<IDsiDriveNetworkIo>();
            ResultInfo result = info.Node.StatusFeedback.Refresh();
            ResponseMessage<KindredData<string>> text = info.StatusText.SynchronousRead();
            // Status and feedback are the drive network IO's last read values, taken after the
            // refresh; a refresh failure outranks a text-read failure.
            nStatus = (int)io.StatusBits.LastRead.Value_Data;
            nFeedback = io.Feedback.InternalValue.LastRead.Value_Data.Value;
            strStatusText = text.ResultInfo.IsSuccess ? text.ResponseData.Value_Data : "";
            return result.IsSuccess ? text.ResultInfo : result;
        }

        protected override ParameterDescriptor GetScale(int nPortValue, bool bReference)
        {
            // Same unchecked lookup as ReadStatus; GetReferenceOrFeedBackInfo checks the port
            // first.
            IDsiDriveNetworkIo io = m_PortDeviceInfo[nPortValue].Owner.Data_GetValue<IDsiDriveNetworkIo>();
            return bReference ? io.Reference.Descriptor : io.Feedback.Descriptor;
        }

        /// <summary>DSI parameters take no links: each answers link 0 (none).</summary>
        public override int GetParameterLinkValue(ParameterID parameterID, out int nLinkValue)
        {
            IDsiParameterItem item;
            nLinkValue = 0;
            // Known IDs succeed with link 0; unknown IDs go to the base class for its answer.
            return GetParDiag(parameterID, out item) ? RADSDK_SUCCESS : base.GetParameterLinkValue(parameterID, out nLinkValue);
        }

        public override int GetProtocol(out ProtocolFlags eProtocol)
        {
            // Unlike the DPI access, only TCPIP is flagged.
            eProtocol = ProtocolFlags.TCPIP;
            return RADSDK_SUCCESS;
        }

        public override IRAAcquisitionUpdate GetNewAcquisitionUpdate(CommLostEventHandler commLostEventHandler)
        {
            return new AcquisitionUpdateIDFDsi(this, commLostEventHandler);
        }
    }
}
