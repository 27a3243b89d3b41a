/*
 * Reads one drawing object from a binary archive in a fixed order: its rectangle, a tagged pen and
 * a tagged brush, and from draw version 14 a tagged string and a color. Only the rectangle is kept
 * in a field, and derived classes read it through Position.
 */
using System.Diagnostics;
using System.Drawing;
using System.IO;

namespace ValnoZa
{
public class CDrawObj : IMfcSerializable
{
    private Rectangle m_Position;
    protected Rectangle Position {
        [DebuggerStepThrough()]
        get { return m_Position; }
    }

    public virtual void Deserialize(CArchive archive, BinaryReader reader)
    {
        m_Position = MfcSerializeHelpers.ReadArchiveRectangle(archive, reader);
        var pentag= reader.ReadUInt16(); //Class CPen
        var pen = new LogPen();
        pen.Deserialize(archive, reader);
        var brushtag= reader.ReadUInt16(); //Class CBrush
        var brush = new LogBrush();
        brush.Deserialize(archive, reader);

        //This is read in CDrawObj::Serialize
        if (( archive as DiagramArchive).DiagramAccess.DrawDocVersion >= 14) {
            //LPCTSTR because CString:
            var stringtag = reader.ReadUInt16(); //Class @"CString"
            // From version 14 the tag and color follow the brush, so they must be read to keep the
            // reader on the next object.
            var color = MfcSerializeHelpers.ReadColor(reader);
        }
    }
}
}
