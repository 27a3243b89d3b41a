/*
 * Holds the string classes of four startup wizard pages, each with its own ResourceManager over
 * its own base name in this assembly. All four classes have Advanced and Standard keys, and the
 * emulation class also has DriveResetting. The same key read through different classes comes from
 * different resource files, so each page's text can differ.
 */
using System.Resources;

namespace My.Resources
{
    /// <summary>Strings of the PF700S2_Emulation page, read by name.</summary>
    internal class PF700S2_Emulation2
    {
        /// <summary>
        /// Initialized once when the class is first used; the base name has to match the embedded
        /// resource's name, or the first read throws MissingManifestResourceException.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF700S_StartupWizard.PF700S2_Emulation2", typeof(PF700S2_Emulation2).Assembly);
        /// <summary>
        /// Read again on each call in the current UI culture; a key missing from the file gives
        /// null.
        /// </summary>
        internal static string DriveResetting { get { return ResourceManager.GetString("DriveResetting"); } }
        internal static string Advanced { get { return ResourceManager.GetString("Advanced"); } }
        internal static string Standard { get { return ResourceManager.GetString("Standard"); } }
    }

    /// <summary>Strings of the PF700S2_Encoder0ConfigPage page, read by name.</summary>
    internal class PF700S2_Encoder0ConfigPage2
    {
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF700S_StartupWizard.PF700S2_Encoder0ConfigPage2", typeof(PF700S2_Encoder0ConfigPage2).Assembly);
        /// <summary>
        /// Same key names as the emulation class, but a separate manager, so these read this page's
        /// own resource file.
        /// </summary>
        internal static string Advanced { get { return ResourceManager.GetString("Advanced"); } }
        internal static string Standard { get { return ResourceManager.GetString("Standard"); } }
    }

    /// <summary>Strings of the PF700S2_Encoder1ConfigPage page, read by name.</summary>
    internal class PF700S2_Encoder1ConfigPage2
    {
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF700S_StartupWizard.PF700S2_Encoder1ConfigPage2", typeof(PF700S2_Encoder1ConfigPage2).Assembly);
        internal static string Advanced { get { return ResourceManager.GetString("Advanced"); } }
        internal static string Standard { get { return ResourceManager.GetString("Standard"); } }
    }

    /// <summary>Strings of the PF700S2_HeidenhainConfigPage page, read by name.</summary>
    internal class PF700S2_HeidenhainConfigPage2
    {
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF700S_StartupWizard.PF700S2_HeidenhainConfigPage2", typeof(PF700S2_HeidenhainConfigPage2).Assembly);
        internal static string Advanced { get { return ResourceManager.GetString("Advanced"); } }
        internal static string Standard { get { return ResourceManager.GetString("Standard"); } }
    }
}
