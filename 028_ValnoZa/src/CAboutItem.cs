using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// For the about / splash.
    /// </summary>
    internal class CAboutItem : COleClientItem
    {
        /// <summary>
        /// All needed data is read by the base class.
        /// </summary>
        public override void Deserialize(CArchive archive, BinaryReader reader)
        {
            base.Deserialize(archive, reader);

            // No further information needed.
        }  //Deserialize
    }  //class CAboutItem
}
