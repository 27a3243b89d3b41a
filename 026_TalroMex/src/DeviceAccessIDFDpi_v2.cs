using System;
using RA.IDF.DataModel;
using RA.IDF.GUI.IBaseUserControl;

namespace TalroMex
{
    /// <summary>DeviceAccess for an IDF module with DPI data, shown in a host (UDC host).</summary>
    [Serializable]
    public class DeviceAccessIDFDpi_v2 : DeviceAccessIDFDpi
    {
        /// <summary>The host that created this access object.</summary>
        protected IUDCHost m_UdcHost;

        public DeviceAccessIDFDpi_v2(Module idfModule, eClientApp New_eClientApp, IUDCHost udcHost) : base(idfModule, New_eClientApp)
        {
            m_UdcHost = udcHost;
        }
    }
}
