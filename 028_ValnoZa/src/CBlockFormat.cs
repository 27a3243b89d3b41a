/*
 * Reads a block format's font: files from draw version 5 hold it as a tagged CTextFont object read
 * via ReadObject, older files as a bare LogFont read inline. The archive must be a DiagramArchive.
 */
using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// Block Format class.
    /// </summary>
    internal class CBlockFormat : IMfcSerializable
    {
        public void Deserialize(CArchive archive, BinaryReader reader)
        {
            var diagramArchive = archive as DiagramArchive;

            if (diagramArchive.DiagramAccess.DrawDocVersion >= 5)
            {
                IMfcSerializable font = new CTextFont();
                archive.ReadObject(ref font, reader, DiagramAccess2.Namespace);
            }
            else
            {
                LogFont fnt = new LogFont();
                fnt.Deserialize(archive, reader);
            }
        }  //Deserialize
    }   //class CBlockFormat
}
