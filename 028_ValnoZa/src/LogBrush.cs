/*
 * Reads a logical brush: style as an archive unsigned int, color as a raw 32-bit value, then hatch
 * as an archive int.
 */
using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// Logical Brush
    /// </summary>
    internal class LogBrush : IMfcSerializable
    {
        public uint lbStyle;
        public System.Drawing.Color lbColor;
        public ulong lbHatch;
        public void Deserialize(CArchive archive, BinaryReader reader)
        {
            this.lbStyle = MfcSerializeHelpers.ReadArchiveUInt(archive, reader);
            this.lbColor = MfcSerializeHelpers.ReadColor(reader);
            // Negative values wrap through the uint cast, so -1 becomes 0xFFFFFFFF.
            this.lbHatch = (uint)MfcSerializeHelpers.ReadArchiveInt(archive, reader);
        }  //Deserialize
    }  //class LogBrush
}
