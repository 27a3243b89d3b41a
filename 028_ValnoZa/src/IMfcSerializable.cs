using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// An object that reads itself from an MFC archive, in the order its MFC class wrote it.
    /// </summary>
    public interface IMfcSerializable
    {
        void Deserialize(CArchive archive, BinaryReader reader);
    }
}
