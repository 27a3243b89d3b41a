/*
 * Opens the host's parameter properties window for this port's device, choosing the item
 * collection from the port's routing rules and reporting any exception as -1.
 */
using System;
using Interop.RADrvDBMgr;
using ZenmeTro;

namespace COMWrapperDT
{
    /// <summary>The host's properties window for the parameters of one port.</summary>
    public class DeviceParamProp
    {
        protected PortDeviceInfo m_PortDeviceInfo;
        protected IRADriveParameterProperties m_IRADrvParamPropObj = new RADriveParameterPropertiesClass();

        public DeviceParamProp(PortDeviceInfo portDevice)
        {
            m_PortDeviceInfo = portDevice;
        }

        public int PortNumber { get { return m_PortDeviceInfo.PortNumber; } }

        /// <summary>Shows the window for the collection the type routes to (0 real, 1 virtual, 2 diagnostic).</summary>
        public int ShowParameterProperties(int nParameterNumber, ParameterType type, bool bReadOnly)
        {
            // Diagnostic types are tested first. For example, a real parameter type on a port with
            // virtual parameters but no real ones routes to 1.
            int nCollection = m_PortDeviceInfo.UseDiagnostic(type) ? 2 : m_PortDeviceInfo.UseVirtual(type) ? 1 : 0;
            try
            {
                int nResult;
                // The host takes the read-only flag as 1 or 0, and its own result code is returned
                // unchanged.
                m_IRADrvParamPropObj.ShowParameterProperties(m_PortDeviceInfo.SchemaInstanceNumber, nCollection, nParameterNumber, bReadOnly ? 1 : 0, out nResult);
                return nResult;
            }
            catch (Exception e)
            {
                // Every exception, COM or not, is written to the console and becomes -1.
                System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                return -1;
            }
        }
    }
}
