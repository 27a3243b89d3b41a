using System;
using RA.IDF.DataModel;

namespace TalroMex
{
    /// <summary>DeviceAccess for an IDF module with version 2 DSI data.</summary>
    [Serializable]
    public class DeviceAccessIDFDsi_v2 : DeviceAccessIDFDsi
    {
        public DeviceAccessIDFDsi_v2(Module idfModule, eClientApp New_eClientApp) : base(idfModule, New_eClientApp)
        {
        }
    }
}
