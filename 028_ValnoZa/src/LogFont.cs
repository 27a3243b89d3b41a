/*
 * Reads a logical font field by field in the fixed file order: five archive-encoded ints, eight
 * single bytes, and, from draw version 11, the face name as a CString.
 */
using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// Logical Font
    /// </summary>
    internal class LogFont : IMfcSerializable
    {
        public int lfHeight;
        public int lfWidth;
        public int lfEscapement;
        public int lfOrientation;
        public int lfWeight;
        public byte lfItalic;
        public byte lfUnderline;
        public byte lfStrikeOut;
        public byte lfCharSet;
        public byte lfOutPrecision;
        public byte lfClipPrecision;
        public byte lfQuality;
        public byte lfPitchAndFamily;
        public string lfFaceName;

        public void Deserialize(CArchive archive, BinaryReader reader)
        {
            // Each of these takes 2, 4 or 6 bytes depending on the draw version and the value, so
            // the byte fields that follow have no fixed offset.
            this.lfHeight = MfcSerializeHelpers.ReadArchiveInt(archive, reader);
            this.lfWidth = MfcSerializeHelpers.ReadArchiveInt(archive, reader);
            this.lfEscapement = MfcSerializeHelpers.ReadArchiveInt(archive, reader);
            this.lfOrientation = MfcSerializeHelpers.ReadArchiveInt(archive, reader);
            this.lfWeight = MfcSerializeHelpers.ReadArchiveInt(archive, reader);
            this.lfItalic = reader.ReadByte();
            this.lfUnderline = reader.ReadByte();
            this.lfStrikeOut = reader.ReadByte();
            this.lfCharSet = reader.ReadByte();
            this.lfOutPrecision = reader.ReadByte();
            this.lfClipPrecision = reader.ReadByte();
            this.lfQuality = reader.ReadByte();
            this.lfPitchAndFamily = reader.ReadByte();

            var diagramArchive = archive as DiagramArchive;
            // Older files have no face name, and lfFaceName stays null; moving this read would
            // misalign every later object in the stream.
            if (diagramArchive.DiagramAccess.DrawDocVersion >= 11)
            {
                this.lfFaceName = MfcSerializeHelpers.ReadCString(reader);
            }
        }  //Deserialize
    }  //class LogFont
}
