/*
 * Reads a counted list of tagged objects, each built from the class its tag names and kept in List
 * in stream order.
 */
using System.Collections.Generic;
using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// Object List
    /// </summary>
    internal class CObList : IMfcSerializable
    {
        public virtual void Deserialize(CArchive archive, BinaryReader reader)
        {
            ulong nCount = archive.ReadCount(reader);
            while (nCount-- != 0)
            {
                IMfcSerializable newData = null;
                archive.ReadObject(ref newData, reader, this.NamespaceToSearch);
                m_List.Add(newData);
            }
        }  //Deserialize

        private List<IMfcSerializable> m_List = new List<IMfcSerializable>();
        /// <summary>
        /// Must be set before Deserialize; class names are looked up in this namespace, and a new
        /// class name that can't be resolved makes ReadObject throw.
        /// </summary>
        public string NamespaceToSearch { get; set; }
        public List<IMfcSerializable> List { get { return this.m_List; } }
    }  //class CObList
}
