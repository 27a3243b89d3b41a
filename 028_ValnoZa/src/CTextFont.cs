/*
 * Reads a text font as one tagged object holding a LogFont; m_LogFont is null if the tag resolves
 * to another type.
 */
using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// CTextFont class
    /// </summary>
    internal class CTextFont: IMfcSerializable
    {
        public LogFont m_LogFont;
        public void Deserialize(CArchive archive, BinaryReader reader)
        {
            IMfcSerializable font = new LogFont();
            archive.ReadObject(ref font, reader, DiagramAccess2.Namespace);
            m_LogFont = font as LogFont;
        }
    }  //class CTextFont
}
