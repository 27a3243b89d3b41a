/*
 * Builds, on the first request, an index of one port's parameters by file and group name, then
 * answers count, name and member queries from it with 1-based indices. Load walks the parameter
 * numbers the host reports and appends each new file or group the first time it is seen, so the
 * order follows parameter order. Each public getter loads lazily and returns 0 on success. It
 * returns -1 when loading failed or an index is out of range, and fills its out value with an
 * empty result in that case.
 */
using System;
using System.Collections.Generic;
using Interop.RADrvDBMgr;

namespace COMWrapperDT
{
    /// <summary>
    /// The files and groups of one parameter collection (real or virtual) of a port, as the host's
    /// database files each parameter. Files and groups are numbered from 1, in parameter order.
    /// </summary>
    public class DeviceFileGroup
    {
        protected int m_nPortNumber;
        protected int m_nSchemaInstanceNumber;
        protected bool m_bVirtual;
        /// <summary>
        /// The three lists are parallel: m_Groups[f] names the groups of file f, and
        /// m_Parameters[f][g] holds the parameter numbers of that file's group g.
        /// </summary>
        List<string> m_Files;
        List<List<string>> m_Groups;
        List<List<List<int>>> m_Parameters;

        public DeviceFileGroup(int nPortNumber, int nSchemaInstanceNumber, bool bVirtual)
        {
            m_nPortNumber = nPortNumber;
            m_nSchemaInstanceNumber = nSchemaInstanceNumber;
            m_bVirtual = bVirtual;
        }

        public int PortNumber { get { return m_nPortNumber; } }
        public bool IsVirtual { get { return m_bVirtual; } }

        bool Load()
        {
            // A non-null m_Files means the index is built. After a failed load it stays null, and
            // the next call tries again.
            if (m_Files != null)
                return true;
            try
            {
                IRADriveParameter real = new RADriveParameterClass();
                IRADriveVirtualParameter virt = new RADriveVirtualParameterClass();
                // Both objects are created, but only the one matching m_bVirtual walks the
                // numbers, and items serves the file and group lookup.
                IRADriveItems items = m_bVirtual ? (IRADriveItems)virt : real;
                var files = new List<string>();
                var groups = new List<List<string>>();
                var parameters = new List<List<List<int>>>();
                int nNumber = 0;
                while (true)
                {
                    // Starting from 0, each call returns the parameter number after nNumber; 0
                    // ends the walk.
                    if (m_bVirtual) virt.GetNextVirtualParameterNumber(m_nSchemaInstanceNumber, nNumber, out nNumber);
                    else real.GetNextParameterNumber(m_nSchemaInstanceNumber, nNumber, out nNumber);
                    if (nNumber == 0)
                        break;
                    string strFile, strGroup;
                    items.GetFileGroup(m_nSchemaInstanceNumber, nNumber, out strFile, out strGroup);
                    if (strFile == "")
                        continue;
                    // Example: parameters 1 in A/X, 2 in B/Y and 3 in A/Z give files A and B, with
                    // groups X and Z under A. GetGroupParameters(1, 2) then returns 3.
                    int f = files.IndexOf(strFile);
                    if (f < 0)
                    {
                        f = files.Count;
                        files.Add(strFile);
                        groups.Add(new List<string>());
                        parameters.Add(new List<List<int>>());
                    }
                    int g = groups[f].IndexOf(strGroup);
                    if (g < 0)
                    {
                        g = groups[f].Count;
                        groups[f].Add(strGroup);
                        parameters[f].Add(new List<int>());
                    }
                    parameters[f][g].Add(nNumber);
                }
                m_Groups = groups;
                m_Parameters = parameters;
                // m_Files is set last, so a partly built index is never taken as loaded.
                m_Files = files;
                return true;
            }
            catch (Exception e)
            {
                System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                return false;
            }
        }

        /// <summary>
        /// Indices are 1-based: nFile 1 is m_Files[0], and 0 or anything past the count is invalid.
        /// </summary>
        bool IsFile(int nFile) { return Load() && nFile >= 1 && nFile <= m_Files.Count; }
        bool IsGroup(int nFile, int nGroup) { return IsFile(nFile) && nGroup >= 1 && nGroup <= m_Groups[nFile - 1].Count; }

        public int GetFileCount(out int nFileCount)
        {
            nFileCount = Load() ? m_Files.Count : 0;
            // Load runs twice here, but the second call returns at once from the cache.
            return Load() ? 0 : -1;
        }

        public int GetFileName(int nFile, out string strFileName)
        {
            strFileName = IsFile(nFile) ? m_Files[nFile - 1] : "";
            return IsFile(nFile) ? 0 : -1;
        }

        public int GetGroupCount(int nFile, out int nGroupCount)
        {
            nGroupCount = IsFile(nFile) ? m_Groups[nFile - 1].Count : 0;
            return IsFile(nFile) ? 0 : -1;
        }

        public int GetGroupName(int nFile, int nGroup, out string strGroupName)
        {
            strGroupName = IsGroup(nFile, nGroup) ? m_Groups[nFile - 1][nGroup - 1] : "";
            return IsGroup(nFile, nGroup) ? 0 : -1;
        }

        public int GetGroupParameters(int nFile, int nGroup, out int[] parameterNumbers)
        {
            parameterNumbers = IsGroup(nFile, nGroup) ? m_Parameters[nFile - 1][nGroup - 1].ToArray() : new int[0];
            return IsGroup(nFile, nGroup) ? 0 : -1;
        }
    }
}
