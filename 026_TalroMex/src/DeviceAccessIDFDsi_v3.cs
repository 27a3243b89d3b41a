using System;
using RA.IDF.DataModel;
using RA.IDF.GUI.IBaseUserControl;

namespace TalroMex
{
    /// <summary>DeviceAccess for an IDF module with version 3 DSI data, shown in a host (UDC host).</summary>
    [Serializable]
    public class DeviceAccessIDFDsi_v3 : DeviceAccessIDFDsi_v2
    {
        /// <summary>The host that created this access object.</summary>
        protected IUDCHost m_UdcHost;

        public DeviceAccessIDFDsi_v3(Module idfModule, eClientApp New_eClientApp, IUDCHost udcHost) : base(idfModule, New_eClientApp)
        {
            m_UdcHost = udcHost;
        }
    }
}
