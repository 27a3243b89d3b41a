/*
 * Exposes the diagram controls' texts and four link pictures through one shared ResourceManager,
 * created when the class is first used. Strings are looked up in the current UI culture on every
 * read. Each picture property builds a new Bitmap from stored bytes each time it is read.
 */
using System.Drawing;
using System.IO;
using System.Resources;

namespace My.Resources
{
    /// <summary>
    /// Strings and link pictures of the diagram controls, from Resources.resx.
    /// </summary>
    internal static class Resources
    {
        private static readonly ResourceManager rm = new ResourceManager("ValnoZa.Properties.Resources", typeof(Resources).Assembly);

        /// <summary>
        /// Expects the entry to be a byte array, and a missing entry makes the MemoryStream
        /// constructor throw. The stream is left open because GDI+ keeps reading from it for as
        /// long as the Bitmap is used.
        /// </summary>
        private static Bitmap Image(string name) { return new Bitmap(new MemoryStream((byte[])rm.GetObject(name))); }

        internal static string Always { get { return rm.GetString("Always"); } }
        internal static string Never { get { return rm.GetString("Never"); } }
        internal static string Bit { get { return rm.GetString("Bit"); } }
        internal static string Bit_Equals { get { return rm.GetString("Bit_Equals"); } }
        internal static string Value_Equals { get { return rm.GetString("Value_Equals"); } }
        internal static string Value_NotEquals { get { return rm.GetString("Value_NotEquals"); } }
        internal static string noParam { get { return rm.GetString("noParam"); } }
        internal static string LinkParam_BitNull { get { return rm.GetString("LinkParam_BitNull"); } }
        internal static string LinkParam_BitText { get { return rm.GetString("LinkParam_BitText"); } }
        internal static string None { get { return rm.GetString("None"); } }
        internal static Bitmap Linked { get { return Image("Linked"); } }
        internal static Bitmap Unlinked { get { return Image("Unlinked"); } }
        internal static Bitmap linked_disabled { get { return Image("linked_disabled"); } }
        internal static Bitmap unlink_disabled { get { return Image("unlink_disabled"); } }
    }
}
