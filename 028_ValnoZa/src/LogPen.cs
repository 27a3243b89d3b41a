/*
 * Reads a logical pen: style, width as an x/y pair of archive ints, then color.
 */
using System.Drawing;
using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// Logical Pen
    /// </summary>
    internal class LogPen : IMfcSerializable
    {
        public uint lopnStyle;
        public Point lopnWidth;
        public Color lopenColor;
        public void Deserialize(CArchive archive, BinaryReader reader)
        {
            this.lopnStyle = MfcSerializeHelpers.ReadArchiveUInt(archive, reader);
            // C# evaluates arguments left to right, so x is read before y.
            this.lopnWidth = new Point(MfcSerializeHelpers.ReadArchiveInt(archive, reader),
                MfcSerializeHelpers.ReadArchiveInt(archive, reader));
            this.lopenColor = MfcSerializeHelpers.ReadColor(reader);
        }  //Deserialize
    }  //class LogPen
}
