/*
 * Plain data holders for parameters and for sections of parameters still being read. SectionID is
 * an immutable key of port, type, file and group with value equality, so it can be used in hashed
 * collections.
 */
using System.Collections.Generic;

namespace DataLoggingWizard
{
    public class ParamInfo
    {
        public ParameterID ParameterID;
        public structFullParameterInfo FullInfo = new structFullParameterInfo();
        public List<string> BitEnumValues;
    }

    public class SectionOfParamsToUpdate
    {
        public List<ParameterID> Parameters;
        public Dictionary<ParameterID, bool> NamesYetToRead;
        public Dictionary<ParameterID, bool> EnumsYetToRead;
        public bool SectionIsFileGroup;
    }

    public class SectionID
    {
        private int m_Port;
        private ParameterType m_Type;
        private int m_File;
        private int m_Group;

        public int Port
        {
            [System.Diagnostics.DebuggerStepThrough]
            get { return m_Port; }
        }

        public ParameterType Type
        {
            [System.Diagnostics.DebuggerStepThrough]
            get { return m_Type; }
        }

        public int File
        {
            [System.Diagnostics.DebuggerStepThrough]
            get { return m_File; }
        }

        public int Group
        {
            [System.Diagnostics.DebuggerStepThrough]
            get { return m_Group; }
        }

        public SectionID(int port, ParameterType type, int file, int group)
        {
            m_Port = port;
            m_Type = type;
            m_File = file;
            m_Group = group;
        }

        /// <summary>
        /// Two IDs are equal only when all four fields match. Null or any other type gives false.
        /// </summary>
        public override bool Equals(object obj)
        {
            var sidOther = obj as SectionID;
            if (sidOther == null)
            {
                return false;
            }
            
            return (sidOther.Port == Port && 
                    sidOther.Type == Type && 
                    sidOther.File == File && 
                    sidOther.Group == Group);
        }

        public override int GetHashCode()
        {
            // Because << binds tighter than &, the Port, File and Group terms use only their low
            // bytes, placed in bytes 0, 2 and 3. The Type term keeps bits 8–15 of the type value
            // where they are. For example, Port 300 contributes 300 & 0xFF = 44. Equal IDs still
            // get equal hashes because only compared fields are used.
            int hashCode = Port                                 & 0xFF |
                          ((int)(Type)         & 0xFF <<  8)    |
                          ((File               & 0xFF) << 16)   |
                          ((Group              & 0xFF) << 24);
            return hashCode;
        }
    }
}
