/*
 * Exposes the wizard's localized strings as static properties, each of which reads one named entry
 * through a single shared ResourceManager. The manager works on the
 * "Kinetix3_Configuration_Wizard.Resources" base name in this assembly. Every getter looks its key
 * up again on each call, in the current UI culture, so the text follows the culture in force when
 * it is read rather than when the class was first used. Callers only read the properties; nothing
 * has to be set up first.
 */
namespace Kinetix3_Configuration_Wizard.My.Resources
{
    /// <summary>Strongly-typed access to the wizard's strings (Resources.resx).</summary>
    internal static class Resources
    {
        /// <summary>
        /// Created once during static initialization and shared by every property below.
        /// ResourceManager caches each culture's resource set after the first load, so repeated
        /// reads do not reload the file. If the base name matches no embedded resource, the first
        /// GetString throws MissingManifestResourceException.
        /// </summary>
        internal static readonly global::System.Resources.ResourceManager ResourceManager =
            new global::System.Resources.ResourceManager("Kinetix3_Configuration_Wizard.Resources", typeof(Resources).Assembly);

        /// <summary>
        /// Each property's key string is spelled like the property; renaming an entry in the .resx
        /// means changing the string here too, because GetString returns null for a key found in no
        /// culture.
        /// </summary>
        internal static string ParameterText { get { return ResourceManager.GetString("ParameterText"); } }
        internal static string ValueText { get { return ResourceManager.GetString("ValueText"); } }
        internal static string UnitText { get { return ResourceManager.GetString("UnitText"); } }
        /// <summary>
        /// The error texts are returned exactly as stored; whatever a caller shows or fills in is
        /// up to the caller.
        /// </summary>
        internal static string IntFormatError { get { return ResourceManager.GetString("IntFormatError"); } }
        internal static string MessageBoxTitle { get { return ResourceManager.GetString("MessageBoxTitle"); } }
        internal static string RatioFormatError { get { return ResourceManager.GetString("RatioFormatError"); } }
        internal static string DecimalFormatError { get { return ResourceManager.GetString("DecimalFormatError"); } }
        internal static string StringLenError { get { return ResourceManager.GetString("StringLenError"); } }
        internal static string CharText { get { return ResourceManager.GetString("CharText"); } }
        internal static string OutOfRangeLower { get { return ResourceManager.GetString("OutOfRangeLower"); } }
        internal static string OutOfRangeHigher { get { return ResourceManager.GetString("OutOfRangeHigher"); } }
        internal static string MoreThanZero { get { return ResourceManager.GetString("MoreThanZero"); } }
        /// <summary>
        /// The unit labels are read the same way, so a culture change between two reads changes the
        /// label returned.
        /// </summary>
        internal static string RPM { get { return ResourceManager.GetString("RPM"); } }
        internal static string Counts { get { return ResourceManager.GetString("Counts"); } }
        internal static string RevsPerSec2 { get { return ResourceManager.GetString("RevsPerSec2"); } }
        internal static string MPerSec { get { return ResourceManager.GetString("MPerSec"); } }
        internal static string MPerSec2 { get { return ResourceManager.GetString("MPerSec2"); } }
        internal static string InPerSec { get { return ResourceManager.GetString("InPerSec"); } }
        internal static string InPerSec2 { get { return ResourceManager.GetString("InPerSec2"); } }
        internal static string StatusSetup { get { return ResourceManager.GetString("StatusSetup"); } }
        internal static string OK { get { return ResourceManager.GetString("OK"); } }
        internal static string Cancel { get { return ResourceManager.GetString("Cancel"); } }
        internal static string WizardDescription { get { return ResourceManager.GetString("WizardDescription"); } }
        internal static string WizardToolTips { get { return ResourceManager.GetString("WizardToolTips"); } }
        /// <summary>
        /// The page titles and mode names are plain lookups as well; nothing here caches the
        /// strings themselves.
        /// </summary>
        internal static string MotorPage { get { return ResourceManager.GetString("MotorPage"); } }
        internal static string UnitsPage { get { return ResourceManager.GetString("UnitsPage"); } }
        internal static string MotionPage { get { return ResourceManager.GetString("MotionPage"); } }
        internal static string Rotary { get { return ResourceManager.GetString("Rotary"); } }
        internal static string Linear { get { return ResourceManager.GetString("Linear"); } }
        internal static string NativeUnits { get { return ResourceManager.GetString("NativeUnits"); } }
        internal static string SIUnits { get { return ResourceManager.GetString("SIUnits"); } }
        internal static string UserUnits { get { return ResourceManager.GetString("UserUnits"); } }
        internal static string UserUnitsGroup { get { return ResourceManager.GetString("UserUnitsGroup"); } }
    }
}
