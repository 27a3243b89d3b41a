/*
 * Reads an OLE client item after its base data: a 32-bit flag word that must be 0x100, the item
 * number kept in m_dwItemNumber, then four position fields.
 */
using System;
using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// OLE Client Item
    /// </summary>
    internal class COleClientItem : CDocItem
    {
        public uint m_dwItemNumber;

        public override void Deserialize(CArchive archive, BinaryReader reader)
        {
            base.Deserialize(archive, reader);

            var flags = reader.ReadUInt32();
            // Any other flag value stops the load with an exception.
            if (flags != 0x100) throw new Exception();

            var itemNumber = reader.ReadUInt32();
            this.m_dwItemNumber = itemNumber;

            var top = reader.ReadUInt32();
            var left = reader.ReadUInt32();
            var bottom = reader.ReadUInt16();
            var right = reader.ReadUInt32();
        }  //Deserialize
    }  //class COleClientItem
}
