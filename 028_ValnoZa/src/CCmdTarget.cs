using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// CCmdTarget
    /// </summary>
    internal class CCmdTarget : IMfcSerializable
    {
        /// <summary>
        /// Has no fields, so derived classes can call the base safely.
        /// </summary>
        public virtual void Deserialize(CArchive archive, BinaryReader reader)
        {
        }  //Deserialize
    }  //class CCmdTarget
}
