using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// Document Item
    /// </summary>
    internal class CDocItem : CCmdTarget
    {
        /// <summary>
        /// Adds no fields of its own and passes straight through to the base.
        /// </summary>
        public override void Deserialize(CArchive archive, BinaryReader reader)
        {
            base.Deserialize(archive, reader);
        }  //Deserialize
    }  //class CDocItem
}
