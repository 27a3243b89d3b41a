/*
 * Three static classes, each wrapping its own ResourceManager whose base name nests the page's
 * folder and class name under PF700VCProfileWizard. Each property reads one key on every call, in
 * the current UI culture. A key missing from every culture yields null rather than an exception,
 * so a misspelt key shows up only as missing text.
 */
using System.Resources;

// Resource classes of the welcome, homing and monitor pages (strings read by name from their .resx).
namespace PF700VCProfileWizard.My.Resources
{
    /// <summary>
    /// Static, so it is never instantiated; its manager is created when a member is first used.
    /// </summary>
    internal static class PF700VC_Welcome_Page2
    {
        /// <summary>
        /// The base name includes the PF700VC_WelcomePage sub-namespace. If it does not match the
        /// embedded resource's name, the first read throws MissingManifestResourceException.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF700VCProfileWizard.PF700VC_WelcomePage.PF700VC_Welcome_Page2", typeof(PF700VC_Welcome_Page2).Assembly);
        internal static string Parameter { get { return ResourceManager.GetString("Parameter"); } }
        internal static string RequiredSettings_Warning { get { return ResourceManager.GetString("RequiredSettings_Warning"); } }
        internal static string ToolTipMessage { get { return ResourceManager.GetString("ToolTipMessage"); } }
    }

    /// <summary>
    /// The keys come in groups that share a prefix: HLS_wEnc, HLS_woEnc and HMP_wEnc, each with
    /// Title, MainText and ExtraText (HMP_wEnc has no ExtraText here), plus single validation and
    /// tooltip texts.
    /// </summary>
    internal static class PF700VC_HomeCommon_Page2
    {
        /// <summary>
        /// A separate manager over the homing page's own file, so keys that repeat on other pages
        /// do not collide.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF700VCProfileWizard.PF700VC_HomeCommonPage.PF700VC_HomeCommon_Page2", typeof(PF700VC_HomeCommon_Page2).Assembly);
        internal static string DirectionModeBiPolar { get { return ResourceManager.GetString("DirectionModeBiPolar"); } }
        internal static string Dis_Home_MainText { get { return ResourceManager.GetString("Dis_Home_MainText"); } }
        internal static string Dis_Home_Title { get { return ResourceManager.GetString("Dis_Home_Title"); } }
        internal static string FdbkToEnc_SlipComp { get { return ResourceManager.GetString("FdbkToEnc_SlipComp"); } }
        internal static string HLS_wEnc_ExtraText { get { return ResourceManager.GetString("HLS_wEnc_ExtraText"); } }
        internal static string HLS_wEnc_MainText { get { return ResourceManager.GetString("HLS_wEnc_MainText"); } }
        internal static string HLS_wEnc_Title { get { return ResourceManager.GetString("HLS_wEnc_Title"); } }
        internal static string HLS_woEnc_ExtraText { get { return ResourceManager.GetString("HLS_woEnc_ExtraText"); } }
        internal static string HLS_woEnc_MainText { get { return ResourceManager.GetString("HLS_woEnc_MainText"); } }
        internal static string HLS_woEnc_Title { get { return ResourceManager.GetString("HLS_woEnc_Title"); } }
        internal static string HMP_wEnc_ExtraText { get { return ResourceManager.GetString("HMP_wEnc_ExtraText"); } }
        internal static string HMP_wEnc_MainText { get { return ResourceManager.GetString("HMP_wEnc_MainText"); } }
        internal static string HMP_wEnc_Title { get { return ResourceManager.GetString("HMP_wEnc_Title"); } }
        /// <summary>
        /// The validation texts are returned exactly as stored; how they are combined or shown is
        /// up to the caller.
        /// </summary>
        internal static string NotValidCombo { get { return ResourceManager.GetString("NotValidCombo"); } }
        internal static string OneDigInToHomeLimit { get { return ResourceManager.GetString("OneDigInToHomeLimit"); } }
        internal static string OverTravelWarning_Bus { get { return ResourceManager.GetString("OverTravelWarning_Bus"); } }
        internal static string OverTravelWarning_DB { get { return ResourceManager.GetString("OverTravelWarning_DB"); } }
        internal static string RequiresAnother { get { return ResourceManager.GetString("RequiresAnother"); } }
        /// <summary>
        /// StartStepToolTip and StartStepToolTip2 are independent keys, read separately.
        /// </summary>
        internal static string StartStepToolTip { get { return ResourceManager.GetString("StartStepToolTip"); } }
        internal static string StartStepToolTip2 { get { return ResourceManager.GetString("StartStepToolTip2"); } }
        internal static string TooManyInputs { get { return ResourceManager.GetString("TooManyInputs"); } }
    }

    /// <summary>
    /// The monitor page's strings, with its own manager and base name.
    /// </summary>
    internal static class PF700VC_Monitor_Page2
    {
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF700VCProfileWizard.PF700VC_MonitorPage.PF700VC_Monitor_Page2", typeof(PF700VC_Monitor_Page2).Assembly);
        internal static string AskToSaveChanges { get { return ResourceManager.GetString("AskToSaveChanges"); } }
        internal static string ErrorsExist { get { return ResourceManager.GetString("ErrorsExist"); } }
        /// <summary>
        /// The key is lower-case and has to match exactly, since ResourceManager lookups are
        /// case-sensitive unless IgnoreCase is set.
        /// </summary>
        internal static string bitParam { get { return ResourceManager.GetString("bitParam"); } }
    }
}
