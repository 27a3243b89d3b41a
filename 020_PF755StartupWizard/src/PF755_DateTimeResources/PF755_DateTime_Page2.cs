/*
 * Exposes the date and time page's localized strings as static properties. Each getter asks one
 * shared ResourceManager for its key on every call, so the text follows the current UI culture.
 */
using System.Resources;

namespace PF755_StartupWizard.PF755_DateTimeResources
{
    /// <summary>
    /// Strings of the date and time page and its dialogs, read from PF755_DateTime_Page2.resx.
    /// </summary>
    internal static class PF755_DateTime_Page2
    {
        /// <summary>
        /// The base name must match the embedded resource's manifest name. If no resource set can
        /// be found for it, GetString throws MissingManifestResourceException; a key the file lacks
        /// returns null.
        /// </summary>
        private static readonly ResourceManager s_rm = new ResourceManager("PF755_StartupWizard.PF755_DateTimeResources.PF755_DateTime_Page2", typeof(PF755_DateTime_Page2).Assembly);

        internal static string BatteryFailed { get { return s_rm.GetString("BatteryFailed"); } }
        internal static string OK { get { return s_rm.GetString("OK"); } }
        internal static string Yes { get { return s_rm.GetString("Yes"); } }
        internal static string No { get { return s_rm.GetString("No"); } }
        internal static string Cancel { get { return s_rm.GetString("Cancel"); } }
        internal static string SetTimeZone { get { return s_rm.GetString("SetTimeZone"); } }
        internal static string CustomBias { get { return s_rm.GetString("CustomBias"); } }
        internal static string SetDeviceTime { get { return s_rm.GetString("SetDeviceTime"); } }
    }
}
