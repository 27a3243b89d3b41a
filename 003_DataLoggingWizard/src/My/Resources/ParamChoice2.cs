/*
 * Gives typed access to the parameter choice page's localized strings and arrow button images.
 * Each property looks its resource up by name on every read, through one static resource manager
 * per class.
 */
using System.ComponentModel;
using System.Drawing;
using System.Resources;

namespace My.Resources
{
    /// <summary>Strings of the parameter choice page (ParamChoice2.resx).</summary>
    internal static class ParamChoice2
    {
        /// <summary>
        /// If no embedded resources match this base name, reading any property throws
        /// MissingManifestResourceException. A key missing from a resource set that was found reads
        /// as null.
        /// </summary>
        private static readonly ResourceManager rm = new ResourceManager("DataLoggingWizard.ParamChoice2_Resources.ParamChoice2", typeof(ParamChoice2).Assembly);

        /// <summary>
        /// GetString without a culture uses the current UI culture and falls back to the neutral
        /// resources.
        /// </summary>
        internal static string All { get { return rm.GetString("All"); } }
        internal static string BitNumber { get { return rm.GetString("BitNumber"); } }
        internal static string FileIsReadonly { get { return rm.GetString("FileIsReadonly"); } }
        internal static string InvalidVersion { get { return rm.GetString("InvalidVersion"); } }
        internal static string LoseSettings { get { return rm.GetString("LoseSettings"); } }
        internal static string NoScans { get { return rm.GetString("NoScans"); } }
        internal static string ParameterAbbr { get { return rm.GetString("ParameterAbbr"); } }
        internal static string SomeBadData { get { return rm.GetString("SomeBadData"); } }
        internal static string TooManyScans { get { return rm.GetString("TooManyScans"); } }
        internal static string UnableToLoad { get { return rm.GetString("UnableToLoad"); } }
        internal static string UnableToSave { get { return rm.GetString("UnableToSave"); } }
    }

    /// <summary>The arrow button pictures of the parameter choice page, from its own ParamChoice.resx.</summary>
    internal static class ParamChoice
    {
        /// <summary>
        /// ComponentResourceManager keyed by the page type reads the resources embedded under that
        /// type's full name, not the ParamChoice2 set above.
        /// </summary>
        private static readonly ComponentResourceManager rm = new ComponentResourceManager(typeof(DataLoggingWizard.ParamChoice));

        /// <summary>
        /// Keys pair a control name with its property, joined by a dot. A missing key gives null,
        /// which the Bitmap cast passes through.
        /// </summary>
        internal static Bitmap CopyToChoiceListButton_Image { get { return (Bitmap)rm.GetObject("CopyToChoiceListButton.Image"); } }
        internal static Bitmap RemoveFromChoicesButton_Image { get { return (Bitmap)rm.GetObject("RemoveFromChoicesButton.Image"); } }
    }
}
