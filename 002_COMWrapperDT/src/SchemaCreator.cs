using System;
using System.Collections.Generic;
using Interop.RADrvDBMgr;

namespace COMWrapperDT
{
    /// <summary>
    /// Finds the schema instances of the ports of a device's node in the host's database, and makes the
    /// schema instance of a device given by its path.
    /// </summary>
    public class SchemaCreator
    {
        protected IRADriveSchemaManager m_IRADrvSchemaManObj = new RADriveSchemaManagerClass();

        /// <summary>Schema instance by port, for the node of nSchemaInstanceNumber.</summary>
        public int GetPortSchemas(int nSchemaInstanceNumber, out Dictionary<int, int> portSchemas)
        {
            portSchemas = new Dictionary<int, int>();
            try
            {
                int[] anPorts, anSchemas;
                m_IRADrvSchemaManObj.GetPortSchemas(nSchemaInstanceNumber, out anPorts, out anSchemas);
                for (int i = 0; i < anPorts.Length; i++)
                    portSchemas[anPorts[i]] = anSchemas[i];
                return 0;
            }
            catch (Exception e)
            {
                System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                return -1;
            }
        }

        public int CreateSchema(string strPath, out int nSchemaInstanceNumber)
        {
            nSchemaInstanceNumber = 0;
            try
            {
                m_IRADrvSchemaManObj.CreateSchemaInstance(strPath, out nSchemaInstanceNumber);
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
