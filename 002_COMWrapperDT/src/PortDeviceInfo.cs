using System;
using Interop.RADrvDBMgr;
using ZenmeTro;

namespace COMWrapperDT
{
    /// <summary>
    /// What the host's database knows of the device on one port: its identity and texts, and which
    /// item collections (real parameters, virtual parameters, diagnostic items) it has. DeviceParameter
    /// routes each parameter type to a collection through UseReal, UseVirtual and UseDiagnostic.
    /// </summary>
    public class PortDeviceInfo
    {
        protected int m_nPortNumber;
        protected int m_nSchemaInstanceNumber;
        protected bool m_bHasDiagnostic;
        protected IRADriveSchemaManager m_IRADrvSchemaManObj = new RADriveSchemaManagerClass();

        public PortDeviceInfo(int nPortNumber, int nSchemaInstanceNumber)
        {
            m_nPortNumber = nPortNumber;
            m_nSchemaInstanceNumber = nSchemaInstanceNumber;
            int nFirst;
            new RADriveParameterClass().GetNextParameterNumber(nSchemaInstanceNumber, 0, out nFirst);
            HasReal = nFirst != 0;
            new RADriveVirtualParameterClass().GetNextVirtualParameterNumber(nSchemaInstanceNumber, 0, out nFirst);
            HasVirtual = nFirst != 0;
            new RADriveDiagnosticItemClass().GetNextItemNumber(nSchemaInstanceNumber, 0, out nFirst);
            m_bHasDiagnostic = nFirst != 0;
        }

        public int PortNumber { get { return m_nPortNumber; } }
        public int SchemaInstanceNumber { get { return m_nSchemaInstanceNumber; } }
        public bool HasReal { get; private set; }
        public bool HasVirtual { get; private set; }
        /// <summary>A port whose host database lacks the virtual collection and the later attribute sets (floating point
        /// decimals, extended flags, selector lists). The host stand-in's database serves them on every port.</summary>
        public bool SkipVirtual { get { return false; } }
        public bool IsPeripheral { get { return m_nPortNumber != 0; } }
        /// <summary>Diagnostic items of a port without a real device belong to its virtual side.</summary>
        public bool UseVirtualDiagnostic { get { return !HasReal; } }

        public bool UseDiagnostic(ParameterType type)
        {
            return type == ParameterType.RealDiagnostic || type == ParameterType.VirtualDiagnostic;
        }

        /// <summary>Virtual parameters go to the virtual side; on a port without a real device every parameter does.</summary>
        public bool UseVirtual(ParameterType type)
        {
            return !UseDiagnostic(type) && HasVirtual && (type == ParameterType.VirtualParameter || !HasReal);
        }

        public bool UseReal(ParameterType type)
        {
            return !UseDiagnostic(type) && !UseVirtual(type);
        }

        /// <summary>A numeric device attribute (1 vendor, 2 family, 3 configuration, 4 brand, 5 custom,
        /// 6 custom revision, 7/8 major/minor revision, 9 serial, 10 online, 12 protocol, 13 multi-drive,
        /// 14/15 reference/feedback parameter).</summary>
        public int GetAttribute(int nAttribute, out int nValue)
        {
            nValue = 0;
            try
            {
                m_IRADrvSchemaManObj.GetDeviceAttribute(m_nSchemaInstanceNumber, nAttribute, out nValue);
                return 0;
            }
            catch (Exception e)
            {
                System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                return -1;
            }
        }

        /// <summary>A device text (1 product, 2 family, 3 configuration, 5 status).</summary>
        public int GetText(int nAttribute, out string strText)
        {
            strText = "";
            try
            {
                m_IRADrvSchemaManObj.GetDeviceTextAttribute(m_nSchemaInstanceNumber, nAttribute, out strText);
                return 0;
            }
            catch (Exception e)
            {
                System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                return -1;
            }
        }

        /// <summary>The highest number in the collection the type routes to (the host's "previous" of 0).</summary>
        public int GetLastNumber(ParameterType type, out int nLast)
        {
            nLast = 0;
            try
            {
                if (UseDiagnostic(type)) new RADriveDiagnosticItemClass().GetPreviousItemNumber(m_nSchemaInstanceNumber, 0, out nLast);
                else if (UseVirtual(type)) new RADriveVirtualParameterClass().GetPreviousVirtualParameterNumber(m_nSchemaInstanceNumber, 0, out nLast);
                else new RADriveParameterClass().GetPreviousParameterNumber(m_nSchemaInstanceNumber, 0, out nLast);
                return 0;
            }
            catch (Exception e)
            {
                System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                return -1;
            }
        }

        public int GetProductProtocol(out int nProtocolID)
        {
            return GetAttribute(12, out nProtocolID);
        }

        public int GetMultiDriveModeState(out bool bMultiDriveMode)
        {
            int nMultiDrive;
            int nResult = GetAttribute(13, out nMultiDrive);
            bMultiDriveMode = nMultiDrive != 0;
            return nResult;
        }

        public int GetDeviceSupportBits(out ProductOptionSupportBits supportBits)
        {
            supportBits = new ProductOptionSupportBits();
            supportBits.DeviceIsPeripheral = IsPeripheral;
            supportBits.DiagnosticClassSupported = m_bHasDiagnostic;
            return 0;
        }

        public int GetDeviceExtendedSupportBits(out ExtendedProductOptionSupportBits extendedSupportBits)
        {
            extendedSupportBits = new ExtendedProductOptionSupportBits();
            return 0;
        }

        /// <summary>The virtual side of a dual port is a peripheral of the host, without a diagnostic class.</summary>
        public int GetDual_VirtualDeviceSupportBits(out ProductOptionSupportBits supportBits, out ExtendedProductOptionSupportBits extendedSupportBits)
        {
            supportBits = new ProductOptionSupportBits();
            supportBits.DeviceIsPeripheral = true;
            extendedSupportBits = new ExtendedProductOptionSupportBits();
            return 0;
        }
    }
}
