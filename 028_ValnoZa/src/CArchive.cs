/*
 * Rebuilds objects from an MFC-style archive stream, where each object is preceded by a tag naming
 * a new class, a class already seen, or an earlier object. ReadObject calls ReadClass to decode
 * the tag, Load to read a new class name, and GetClass to build an instance by reflection, then
 * lets the object deserialize itself. m_FoundObjects is the tag table that both ReadClass and
 * ReadObject append to, so one archive must read one stream in the order it was written.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace ValnoZa
{
    public class CArchive
    {
        /// <summary>
        /// Index is the tag: classes and objects share one numbering, with entry 0 a placeholder so
        /// the first real entry is tag 1.
        /// </summary>
        private List<string> m_FoundObjects = new List<string>();

		public CArchive()
		{
            m_FoundObjects.Add(null);
        }

        /// <summary>
        /// Escaped count: 16 bits, then 32, then 64, each wider field read only when the smaller
        /// one is all ones. Bytes FF FF 10 00 00 00 give 16.
        /// </summary>
        public ulong ReadCount(BinaryReader reader)
        {
            var u16 = reader.ReadUInt16();
            if (u16 != 0xffff)
                return u16;
            var u32 = reader.ReadUInt32();
            if (u32 != 0xffffffff)
                return u32;
            var u64 = reader.ReadUInt64();
            return u64;
        }

        public void ReadObject(ref IMfcSerializable toRead, BinaryReader reader, string namespaceToSearch)
        {
            var readObject = toRead;
            ReadClass(ref readObject, reader, namespaceToSearch, out var nSchema, out var ObTag);
            // A back-reference builds a fresh instance of the class recorded at that tag. A class
            // that can't be resolved also lands here, with a tag at or above 0x80000000 that fails
            // the count check and throws.
            if (readObject == null)
            {
                // reference to an already loaded object
                if (ObTag >= m_FoundObjects.Count)
                    throw new Exception();
                var ob = GetForTag((int)ObTag, namespaceToSearch);
                if (ob != null && toRead != null && !(ob is IMfcSerializable))
                    throw new Exception();
                readObject = ob as IMfcSerializable;
            }
            else
            {
                m_FoundObjects.Add(readObject.GetType().Name);
                readObject.Deserialize(this, reader);
            }
            toRead = readObject;
        }
        
        private object GetForTag(int obTag, string namespaceToSearch)
        {
            if (obTag >= m_FoundObjects.Count)
                return null;
            return GetClass(m_FoundObjects[obTag], namespaceToSearch);
        }

        protected virtual object GetClass(string name, string namespaceToSearch)
        {
            var t = Type.GetType(namespaceToSearch + "." + name, false);
            if (t == null)
                return null;
            var ctorInfo = t.GetConstructor(new Type[0]);
            if (ctorInfo == null)
                return null;
            return ctorInfo.Invoke(new object[0]);
        }

        private void ReadClass(ref IMfcSerializable toRead, BinaryReader reader, string namespaceToSearch, out uint nSchema, out uint ObTag)
        {
            nSchema = 0;
            ObTag = 0;
            UInt32 wClassTag;
            var wTag = reader.ReadUInt16();
            if (wTag == 0x7fff)
            {
                wClassTag = reader.ReadUInt32();
            }
            else
            {
                // Moves bit 15 to bit 31, so 0x8003 becomes 0x80000003, a class reference to entry
                // 3, and 0xFFFF becomes 0x80007FFF.
                wClassTag = ((wTag & (UInt32)0x8000) << 16) | (wTag & ~(UInt32)0x8000);
            }
            if ((wClassTag & (UInt32)0x80000000) == 0)
            {
                // reference to an already loaded object
                ObTag = wClassTag;
                toRead = null;
                return;
            }
            var strObject = string.Empty;
            if (wTag == 0xffff)
            {
                // new class follows
                var obClass = Load(reader, out nSchema);
                strObject = obClass;
                var ob = GetClass(obClass, namespaceToSearch);
                toRead = ob as IMfcSerializable;
                m_FoundObjects.Add(obClass);
            }
            else
            {
                var obRef = wClassTag & (UInt32)0x7fffffff;
                if (obRef == 0 || obRef >= m_FoundObjects.Count)
                    throw new Exception();
                strObject = m_FoundObjects[(int)obRef];
                var ob = GetClass(strObject, namespaceToSearch);
                toRead = ob as IMfcSerializable;
            }
            ObTag = wClassTag;
        }

        /// <summary>
        /// Class record: 16-bit schema, 16-bit length, then one byte per character.
        /// </summary>
        private string Load(BinaryReader reader, out uint schemaNum)
        {
            var readSchemaNum = reader.ReadUInt16();
            schemaNum = readSchemaNum;

            var nLength = reader.ReadUInt16();
            var builder = new StringBuilder(nLength);
            for (int i = 0; i < nLength; i++)
                builder.Append((char)reader.ReadByte());
            return builder.ToString();
        }
    }  //class CArchive
}
