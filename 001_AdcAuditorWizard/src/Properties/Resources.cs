/*
 * Exposes the auditor's localized strings and one image as static properties over a single
 * ResourceManager. Each string property passes its own name through CallerMemberName to S, so the
 * property name is the resource key. Culture, when set, picks the language of every lookup. Code
 * elsewhere also reads keys built at run time, with Log_ and Solution_ prefixes, straight through
 * ResourceManager.
 */
using System.Drawing;
using System.Globalization;
using System.Resources;
using System.Runtime.CompilerServices;

namespace AdcAuditorWizard.Properties
{
    /// <summary>The auditor's strings (Resources.resx) by name; MagnifyGlass32 has no art (null).</summary>
    internal static class Resources
    {
        /// <summary>
        /// The base name must match the embedded resource's manifest name; otherwise lookups throw
        /// MissingManifestResourceException.
        /// </summary>
        internal static ResourceManager ResourceManager { get; } = new ResourceManager("AdcAuditorWizard.Properties.Resources", typeof(Resources).Assembly);
        /// <summary>
        /// Left null, lookups use the current UI culture.
        /// </summary>
        internal static CultureInfo Culture { get; set; }
        /// <summary>
        /// CallerMemberName fills in the calling property's name, so renaming a property changes
        /// the key it looks up. A key absent from the resource file yields null.
        /// </summary>
        static string S([CallerMemberName] string name = null) { return ResourceManager.GetString(name, Culture); }
        /// <summary>
        /// The cast throws if the object stored under this key is not a Bitmap.
        /// </summary>
        internal static Bitmap MagnifyGlass32 { get { return (Bitmap)ResourceManager.GetObject("MagnifyGlass32", Culture); } }

        internal static string AdcDisabledForDrive { get { return S(); } }
        internal static string AdcError_Missing { get { return S(); } }
        internal static string AdcError_Mismatch { get { return S(); } }
        internal static string AdcUnchecked { get { return S(); } }
        internal static string AdcWarning_AdcUnchecked { get { return S(); } }
        internal static string AdcWarning_FailIfErrUnchecked { get { return S(); } }
        internal static string AdcWarning_FailIfErrorChecked { get { return S(); } }
        internal static string AdcWarning_Mismatch { get { return S(); } }
        internal static string AdcWarning_MismatchDwnld { get { return S(); } }
        internal static string AdcWarning_NoDriveAdc { get { return S(); } }
        internal static string AdcWarning_OfflineMissing { get { return S(); } }
        internal static string AdcWarning_OnlineMissing { get { return S(); } }
        internal static string AdcWarning_OnlineMissingDwnld { get { return S(); } }
        internal static string AdjustLimitEditParmButton { get { return S(); } }
        internal static string AdjustLimitLabelMin { get { return S(); } }
        internal static string ConfirmClose_Edit { get { return S(); } }
        internal static string ConnPortMismatch { get { return S(); } }
        internal static string DeviceLogix { get { return S(); } }
        internal static string DeviceMismatch { get { return S(); } }
        internal static string DeviceMissing { get { return S(); } }
        internal static string DownloadAborted { get { return S(); } }
        internal static string DownloadFailed { get { return S(); } }
        internal static string DownloadSuccess { get { return S(); } }
        internal static string DownloadingPort_X__ { get { return S(); } }
        internal static string EditValue_Desc { get { return S(); } }
        internal static string Err_Convert_internal_to_Eng { get { return S(); } }
        internal static string Error_Add_Detail { get { return S(); } }
        internal static string Error_Drive { get { return S(); } }
        internal static string Error_Proj { get { return S(); } }
        internal static string FailIfErrorChecked { get { return S(); } }
        internal static string FailIfErrorUnchecked { get { return S(); } }
        internal static string HostConfig_X { get { return S(); } }
        internal static string Parameter_X { get { return S(); } }
        internal static string PortMismatch { get { return S(); } }
        internal static string ProcDisp_X { get { return S(); } }
        internal static string ResetToDflt { get { return S(); } }
        /// <summary>
        /// Formatted with the limiting parameter's port, number, trimmed name and new engineering
        /// value when a limit edit is logged.
        /// </summary>
        internal static string SetPar { get { return S(); } }
        internal static string UnkWrite { get { return S(); } }
        internal static string UserText { get { return S(); } }
        /// <summary>
        /// Serves as the settings dialog's window caption, its page title and the caption of its
        /// password message box.
        /// </summary>
        internal static string SettingsTitle { get { return S(); } }
        internal static string SettingsIntro { get { return S(); } }
        internal static string ColPort { get { return S(); } }
        internal static string ColDevice { get { return S(); } }
        internal static string ColAdcEnabled { get { return S(); } }
        internal static string ColFailOnError { get { return S(); } }
        internal static string ColPassword { get { return S(); } }
        /// <summary>
        /// Formatted with the rejected cell value as {0} and the port number as {1}.
        /// </summary>
        internal static string PasswordNotNumber { get { return S(); } }
        internal static string AuditButton { get { return S(); } }
        internal static string OK { get { return S(); } }
        internal static string Cancel { get { return S(); } }
        internal static string Help { get { return S(); } }
        internal static string Finish { get { return S(); } }
        internal static string Close { get { return S(); } }
        internal static string StartTitle { get { return S(); } }
        internal static string StartText { get { return S(); } }
        internal static string StartDownload { get { return S(); } }
        internal static string WriteErrTitle { get { return S(); } }
        internal static string WriteErrText { get { return S(); } }
        /// <summary>
        /// Formatted with the port number and the problem's description on the write errors page.
        /// </summary>
        internal static string ConfigProblem_X { get { return S(); } }
        /// <summary>
        /// Formatted with the port number and the description of the refused write.
        /// </summary>
        internal static string WriteFailed_X { get { return S(); } }
        internal static string ChangeSetting { get { return S(); } }
        /// <summary>
        /// Appended to a write-failure heading; the page checks EndsWith so that it is added only
        /// once.
        /// </summary>
        internal static string Edited { get { return S(); } }
        /// <summary>
        /// Caption of the write errors page button that starts the download again.
        /// </summary>
        internal static string RetryDownload { get { return S(); } }
        internal static string SummaryTitle { get { return S(); } }
        internal static string SummarySuccess { get { return S(); } }
        internal static string SummaryFailed { get { return S(); } }
    }
}
