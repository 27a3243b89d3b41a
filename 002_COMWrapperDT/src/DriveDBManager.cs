/*
 * Asks the host's database whether the device of one schema instance is online, returning 0 on
 * success and -1 after any exception.
 */
using System;
using Interop.RADrvDBMgr;

namespace COMWrapperDT
{
    /// <summary>The host's database for one node: whether its device is online.</summary>
    public class DriveDBManager
    {
        protected int m_nSchemaInstanceNumber;
        protected IRADriveSchemaManager m_IRADrvSchemaManObj = new RADriveSchemaManagerClass();

        public DriveDBManager(int nSchemaInstanceNumber)
        {
            m_nSchemaInstanceNumber = nSchemaInstanceNumber;
        }

        public int IsOnline(out bool bOnline)
        {
            // Set before the call, so the out value stays false when the COM call throws.
            bOnline = false;
            try
            {
                int nOnline;
                // Attribute 10 comes back as a number, and any nonzero value counts as online: 1
                // gives true and 0 gives false.
                m_IRADrvSchemaManObj.GetDeviceAttribute(m_nSchemaInstanceNumber, 10, out nOnline);
                bOnline = nOnline != 0;
                return 0;
            }
            catch (Exception e)
            {
                System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                return -1;
            }
        }
    }
}
