/*
 * Exposes the wizard's embedded resources as static properties. Each class holds one
 * ResourceManager, bound to a base name in this assembly, and each property looks up its own key
 * on every read. The root class serves a bitmap. The two page classes serve the strings of the
 * current and speed regulator tune pages; they share most keys, and each has one the other lacks.
 * Nothing is cached, so every read follows the thread's current UI culture at that moment, and a
 * key that is absent yields null rather than an exception.
 */
using System.Resources;

namespace My.Resources
{
    /// <summary>The wizard's root resources: its description and tooltip, and the terminal picture of the input pages (none: left out).</summary>
    internal class Resources
    {
        /// <summary>
        /// The constructor only records the base name and assembly. A base name that matches no
        /// embedded resource surfaces on the first lookup, as a MissingManifestResourceException,
        /// not here.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PFDCStartupWizard.Resources", typeof(Resources).Assembly);
        /// <summary>
        /// GetObject returns the stored object and the cast is direct: a resource of another type
        /// throws InvalidCastException, while an absent key casts null and returns null.
        /// </summary>
        internal static System.Drawing.Bitmap terminal_33_33 { get { return (System.Drawing.Bitmap)ResourceManager.GetObject("terminal_33_33"); } }
    }

    /// <summary>Strings of the PFDC_CurrentRegTune_Page, read by name.</summary>
    internal class PFDC_CurrentRegTune_Page2
    {
        /// <summary>
        /// This is a separate manager from the speed page's. Keys with identical names, such as
        /// Cancel or Go, resolve only against this page's resource set and may hold different text.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PFDCStartupWizard.PFDC_CurrentRegTune_Page.PFDC_CurrentRegTune_Page2", typeof(PFDC_CurrentRegTune_Page2).Assembly);
        /// <summary>
        /// Each getter calls GetString afresh. A caller that stores the returned string keeps the
        /// culture that was current when it read it.
        /// </summary>
        internal static string ApplyChangesNeeded { get { return ResourceManager.GetString("ApplyChangesNeeded"); } }
        internal static string Cancel { get { return ResourceManager.GetString("Cancel"); } }
        internal static string CancelEtc { get { return ResourceManager.GetString("CancelEtc"); } }
        internal static string ControlError { get { return ResourceManager.GetString("ControlError"); } }
        internal static string ControlErrorMessage { get { return ResourceManager.GetString("ControlErrorMessage"); } }
        internal static string DriveOffline { get { return ResourceManager.GetString("DriveOffline"); } }
        internal static string Go { get { return ResourceManager.GetString("Go"); } }
        internal static string NoChangesMade { get { return ResourceManager.GetString("NoChangesMade"); } }
        internal static string PleaseWait { get { return ResourceManager.GetString("PleaseWait"); } }
        internal static string Progress_StartDrive { get { return ResourceManager.GetString("Progress_StartDrive"); } }
        internal static string Progress_Stop2_Fault { get { return ResourceManager.GetString("Progress_Stop2_Fault"); } }
        internal static string Progress_Stop2_Success { get { return ResourceManager.GetString("Progress_Stop2_Success"); } }
        internal static string Progress_StopDrive { get { return ResourceManager.GetString("Progress_StopDrive"); } }
        internal static string Progress_UpdateInfo { get { return ResourceManager.GetString("Progress_UpdateInfo"); } }
        internal static string Progress_WaitForTune { get { return ResourceManager.GetString("Progress_WaitForTune"); } }
        internal static string ReadOnlyMode { get { return ResourceManager.GetString("ReadOnlyMode"); } }
        internal static string Result_Cancel { get { return ResourceManager.GetString("Result_Cancel"); } }
        internal static string Result_Error { get { return ResourceManager.GetString("Result_Error"); } }
        internal static string Result_Fault { get { return ResourceManager.GetString("Result_Fault"); } }
        internal static string Result_Success { get { return ResourceManager.GetString("Result_Success"); } }
        internal static string Speed { get { return ResourceManager.GetString("Speed"); } }
        internal static string StartInhibits { get { return ResourceManager.GetString("StartInhibits"); } }
        internal static string StartSelfTune { get { return ResourceManager.GetString("StartSelfTune"); } }
        internal static string StartSelfTuneCaption { get { return ResourceManager.GetString("StartSelfTuneCaption"); } }
        internal static string Status { get { return ResourceManager.GetString("Status"); } }
        internal static string TestCompleteCancel { get { return ResourceManager.GetString("TestCompleteCancel"); } }
        internal static string TestCompleteError { get { return ResourceManager.GetString("TestCompleteError"); } }
        internal static string TestCompleteFault { get { return ResourceManager.GetString("TestCompleteFault"); } }
        internal static string TestCompleteYes { get { return ResourceManager.GetString("TestCompleteYes"); } }
        /// <summary>
        /// TuneEndText exists only in this class; the speed page class has no such key.
        /// </summary>
        internal static string TuneEndText { get { return ResourceManager.GetString("TuneEndText"); } }
        internal static string TuningInfo { get { return ResourceManager.GetString("TuningInfo"); } }
        internal static string TuningText { get { return ResourceManager.GetString("TuningText"); } }
    }

    /// <summary>Strings of the PFDC_SpeedRegTune_Page, read by name.</summary>
    internal class PFDC_SpeedRegTune_Page2
    {
        /// <summary>
        /// Same pattern as the current page: its own base name, its own culture fallback, and no
        /// shared state with the other classes.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PFDCStartupWizard.PFDC_SpeedRegTune_Page.PFDC_SpeedRegTune_Page2", typeof(PFDC_SpeedRegTune_Page2).Assembly);
        internal static string ApplyChangesNeeded { get { return ResourceManager.GetString("ApplyChangesNeeded"); } }
        internal static string Cancel { get { return ResourceManager.GetString("Cancel"); } }
        internal static string CancelEtc { get { return ResourceManager.GetString("CancelEtc"); } }
        internal static string ControlError { get { return ResourceManager.GetString("ControlError"); } }
        internal static string ControlErrorMessage { get { return ResourceManager.GetString("ControlErrorMessage"); } }
        internal static string DriveOffline { get { return ResourceManager.GetString("DriveOffline"); } }
        /// <summary>
        /// FreeRotationText exists only in this class; the current page class has no such key.
        /// </summary>
        internal static string FreeRotationText { get { return ResourceManager.GetString("FreeRotationText"); } }
        internal static string Go { get { return ResourceManager.GetString("Go"); } }
        internal static string NoChangesMade { get { return ResourceManager.GetString("NoChangesMade"); } }
        internal static string PleaseWait { get { return ResourceManager.GetString("PleaseWait"); } }
        internal static string Progress_StartDrive { get { return ResourceManager.GetString("Progress_StartDrive"); } }
        internal static string Progress_Stop2_Fault { get { return ResourceManager.GetString("Progress_Stop2_Fault"); } }
        internal static string Progress_Stop2_Success { get { return ResourceManager.GetString("Progress_Stop2_Success"); } }
        internal static string Progress_StopDrive { get { return ResourceManager.GetString("Progress_StopDrive"); } }
        internal static string Progress_UpdateInfo { get { return ResourceManager.GetString("Progress_UpdateInfo"); } }
        internal static string Progress_WaitForTune { get { return ResourceManager.GetString("Progress_WaitForTune"); } }
        internal static string ReadOnlyMode { get { return ResourceManager.GetString("ReadOnlyMode"); } }
        internal static string Result_Cancel { get { return ResourceManager.GetString("Result_Cancel"); } }
        internal static string Result_Error { get { return ResourceManager.GetString("Result_Error"); } }
        internal static string Result_Fault { get { return ResourceManager.GetString("Result_Fault"); } }
        internal static string Result_Success { get { return ResourceManager.GetString("Result_Success"); } }
        internal static string Speed { get { return ResourceManager.GetString("Speed"); } }
        internal static string StartInhibits { get { return ResourceManager.GetString("StartInhibits"); } }
        internal static string StartSelfTune { get { return ResourceManager.GetString("StartSelfTune"); } }
        internal static string StartSelfTuneCaption { get { return ResourceManager.GetString("StartSelfTuneCaption"); } }
        internal static string Status { get { return ResourceManager.GetString("Status"); } }
        internal static string TestCompleteCancel { get { return ResourceManager.GetString("TestCompleteCancel"); } }
        internal static string TestCompleteError { get { return ResourceManager.GetString("TestCompleteError"); } }
        internal static string TestCompleteFault { get { return ResourceManager.GetString("TestCompleteFault"); } }
        internal static string TestCompleteYes { get { return ResourceManager.GetString("TestCompleteYes"); } }
        internal static string TuningInfo { get { return ResourceManager.GetString("TuningInfo"); } }
        internal static string TuningText { get { return ResourceManager.GetString("TuningText"); } }
    }
}
