/*
 * Reads a text box after its CDrawObj base data: the text as a CString, then format and selectable
 * flag as 16-bit words from draw version 3, then a tagged CTextFont from version 4.
 */
using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// Text boxes display all types of text on diagrams. Textboxes are not conditional text boxes.
    /// </summary>
    internal class CDrawText: CDrawObj
    {
        public string m_text;
        public uint m_Format;
        public bool m_bSelectable;
        public CTextFont m_TextFont;

        public override void Deserialize(CArchive archive, BinaryReader reader)
        {
            base.Deserialize(archive, reader);

            this.m_text = MfcSerializeHelpers.ReadCString(reader);
            // The archive must be a DiagramArchive, since the version comes from its
            // DiagramAccess.
            var diagramArchive = archive as DiagramArchive;
            if (diagramArchive.DiagramAccess.DrawDocVersion >= 3)
            {
                var format = reader.ReadUInt16();
                var bSelectable = reader.ReadUInt16();
                this.m_Format = format;
                // Any nonzero word counts as selectable.
                this.m_bSelectable = bSelectable != 0;
            }

            if (diagramArchive.DiagramAccess.DrawDocVersion >= 4)
            {
                IMfcSerializable font = new CTextFont();
                archive.ReadObject(ref font, reader, DiagramAccess2.Namespace);
                m_TextFont = font as CTextFont;
            }
        }  //Deserialize
    }  //class CDrawText
}
