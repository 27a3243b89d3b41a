/*
 * Gives typed access to the profile wizard's localized strings, with one static class per resource
 * file, each holding its own ResourceManager and one property per key. Every getter looks its key
 * up again on each call in the current UI culture and returns null for a key the file lacks. The
 * wizard title, the summary grid's column headers, the step page titles and units, and the
 * calculator's texts all come from here.
 */
using System.Resources;

namespace PF755ProfileWizard.My.Resources
{
    /// <summary>The strings of Resources.resx.</summary>
    internal static class Resources
    {
        /// <summary>
        /// MyDisplayNameAttribute passes its key string straight to this manager, so the keys below
        /// must stay in step with the attribute arguments on StepInfo. Its base name lies under
        /// Properties, while the other classes here use My.Resources.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF755ProfileWizard.Properties.Resources", typeof(Resources).Assembly);
        /// <summary>
        /// Becomes the profile wizard form's caption in its constructor.
        /// </summary>
        internal static string TreeWizardTitle { get { return ResourceManager.GetString("TreeWizardTitle"); } }
        /// <summary>
        /// Step through Action are the summary grid's column headers. StepInfo's MyDisplayName
        /// arguments use these exact key names, so renaming a key here or in the resx makes that
        /// lookup return null.
        /// </summary>
        internal static string Step { get { return ResourceManager.GetString("Step"); } }
        internal static string StepType { get { return ResourceManager.GetString("StepType"); } }
        internal static string Value { get { return ResourceManager.GetString("Value"); } }
        internal static string Velocity { get { return ResourceManager.GetString("Velocity"); } }
        internal static string AccelTime { get { return ResourceManager.GetString("AccelTime"); } }
        internal static string DecelTime { get { return ResourceManager.GetString("DecelTime"); } }
        internal static string Dwell { get { return ResourceManager.GetString("Dwell"); } }
        internal static string Batch { get { return ResourceManager.GetString("Batch"); } }
        /// <summary>
        /// The key is NextStep although the step parameter it heads is named Next in
        /// StepParamEnums.
        /// </summary>
        internal static string NextStep { get { return ResourceManager.GetString("NextStep"); } }
        internal static string Action { get { return ResourceManager.GetString("Action"); } }
    }

    /// <summary>The strings of PF755_HomeCommon_Page2.resx.</summary>
    internal static class PF755_HomeCommon_Page2
    {
        /// <summary>
        /// Base name under My.Resources, as for every class after the first.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF755ProfileWizard.My.Resources.PF755_HomeCommon_Page2", typeof(PF755_HomeCommon_Page2).Assembly);
        internal static string Bit1_Home_DI { get { return ResourceManager.GetString("Bit1_Home_DI"); } }
        internal static string Bit2_Home_Marker { get { return ResourceManager.GetString("Bit2_Home_Marker"); } }
        internal static string Bit6_Home_DI_Inv { get { return ResourceManager.GetString("Bit6_Home_DI_Inv"); } }
        internal static string HoldAtHome_wFdbk { get { return ResourceManager.GetString("HoldAtHome_wFdbk"); } }
        internal static string HomeLimit_Warning { get { return ResourceManager.GetString("HomeLimit_Warning"); } }
        internal static string HomeLimit_Warning2 { get { return ResourceManager.GetString("HomeLimit_Warning2"); } }
        internal static string Homing_Disabled { get { return ResourceManager.GetString("Homing_Disabled"); } }
        internal static string Homing_DisabledTitle { get { return ResourceManager.GetString("Homing_DisabledTitle"); } }
        internal static string Homing_MarkerTitle { get { return ResourceManager.GetString("Homing_MarkerTitle"); } }
        internal static string Homing_SwitchMarkerTitle { get { return ResourceManager.GetString("Homing_SwitchMarkerTitle"); } }
        internal static string Homing_SwitchTitle { get { return ResourceManager.GetString("Homing_SwitchTitle"); } }
        internal static string Homing_toMarker_wFdbk { get { return ResourceManager.GetString("Homing_toMarker_wFdbk"); } }
        internal static string Homing_toSwitchMarker_wFdbk { get { return ResourceManager.GetString("Homing_toSwitchMarker_wFdbk"); } }
        internal static string Homing_toSwitch_wFdbk { get { return ResourceManager.GetString("Homing_toSwitch_wFdbk"); } }
        internal static string Homing_toSwitch_woFdbk { get { return ResourceManager.GetString("Homing_toSwitch_woFdbk"); } }
        internal static string Homing_woEnc_Title { get { return ResourceManager.GetString("Homing_woEnc_Title"); } }
        internal static string InductionFV_ExtraText { get { return ResourceManager.GetString("InductionFV_ExtraText"); } }
        internal static string InductionVHz_or_SV_ExtraText { get { return ResourceManager.GetString("InductionVHz_or_SV_ExtraText"); } }
        internal static string InductionVHz_or_SV_HoldAtHome { get { return ResourceManager.GetString("InductionVHz_or_SV_HoldAtHome"); } }
        internal static string InductionVHz_or_SV_NotHoldAtHome { get { return ResourceManager.GetString("InductionVHz_or_SV_NotHoldAtHome"); } }
        internal static string InputSelection_Warning { get { return ResourceManager.GetString("InputSelection_Warning"); } }
        internal static string Invalid_Configuration_Warning { get { return ResourceManager.GetString("Invalid_Configuration_Warning"); } }
        internal static string MotorControlError1 { get { return ResourceManager.GetString("MotorControlError1"); } }
        internal static string MotorControlError2 { get { return ResourceManager.GetString("MotorControlError2"); } }
        internal static string MotorControlError3 { get { return ResourceManager.GetString("MotorControlError3"); } }
        internal static string MotorPsnFdbk_Warning { get { return ResourceManager.GetString("MotorPsnFdbk_Warning"); } }
        internal static string NotHoldAtHome_wFdbk { get { return ResourceManager.GetString("NotHoldAtHome_wFdbk"); } }
        internal static string OverTravelWarning_Bus { get { return ResourceManager.GetString("OverTravelWarning_Bus"); } }
        /// <summary>
        /// The same pair of velocity unit keys also exists in PF755_Step_Page2; the step page reads
        /// its units from there, not from this class.
        /// </summary>
        internal static string P300_Hz { get { return ResourceManager.GetString("P300_Hz"); } }
        internal static string P300_RPM { get { return ResourceManager.GetString("P300_RPM"); } }
        internal static string StartStepToolTip { get { return ResourceManager.GetString("StartStepToolTip"); } }
        internal static string StartStepToolTip2 { get { return ResourceManager.GetString("StartStepToolTip2"); } }
        internal static string UnrecognizedEncoder_Warning { get { return ResourceManager.GetString("UnrecognizedEncoder_Warning"); } }
        internal static string ZChannelEnabled_Warning { get { return ResourceManager.GetString("ZChannelEnabled_Warning"); } }
        internal static string ZeroPositionInfo { get { return ResourceManager.GetString("ZeroPositionInfo"); } }
        internal static string change_start_step_val { get { return ResourceManager.GetString("change_start_step_val"); } }
        /// <summary>
        /// The calculator dialog's caption and input label. It reads them once when it is
        /// constructed, so a later culture change does not relabel an open dialog.
        /// </summary>
        internal static string UnitCalcTitle { get { return ResourceManager.GetString("UnitCalcTitle"); } }
        internal static string UnitsPerRev { get { return ResourceManager.GetString("UnitsPerRev"); } }
        /// <summary>
        /// A composite format: the calculator fills its first placeholder with the encoder's pulses
        /// per revolution, e.g. 1024.
        /// </summary>
        internal static string PulsesPerRev { get { return ResourceManager.GetString("PulsesPerRev"); } }
        /// <summary>
        /// Also a format, filled with the counts per unit the calculator computes, e.g. 4096 for
        /// 1024 pulses and one unit per revolution.
        /// </summary>
        internal static string CountsPerUnit { get { return ResourceManager.GetString("CountsPerUnit"); } }
        /// <summary>
        /// Button texts of the calculator dialog.
        /// </summary>
        internal static string OK { get { return ResourceManager.GetString("OK"); } }
        internal static string Cancel { get { return ResourceManager.GetString("Cancel"); } }
    }

    /// <summary>The strings of PF755_HomingWelcome_Page2.resx.</summary>
    internal static class PF755_HomingWelcome_Page2
    {
        /// <summary>
        /// Strings of the welcome page, which is the wizard's first page.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF755ProfileWizard.My.Resources.PF755_HomingWelcome_Page2", typeof(PF755_HomingWelcome_Page2).Assembly);
        internal static string ToolTipMessage { get { return ResourceManager.GetString("ToolTipMessage"); } }
        internal static string P_None { get { return ResourceManager.GetString("P_None"); } }
    }

    /// <summary>The strings of PF755_Monitor_Page2.resx.</summary>
    internal static class PF755_Monitor_Page2
    {
        /// <summary>
        /// Strings of the monitor page, which the wizard adds only when the drive is online.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF755ProfileWizard.My.Resources.PF755_Monitor_Page2", typeof(PF755_Monitor_Page2).Assembly);
        internal static string AskToSaveChanges { get { return ResourceManager.GetString("AskToSaveChanges"); } }
        internal static string ErrorsExist { get { return ResourceManager.GetString("ErrorsExist"); } }
        internal static string bitParam { get { return ResourceManager.GetString("bitParam"); } }
    }

    /// <summary>The strings of PF755_Step_Page2.resx.</summary>
    internal static class PF755_Step_Page2
    {
        /// <summary>
        /// PF755_Step_Page reads its title and velocity units through this manager.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF755ProfileWizard.My.Resources.PF755_Step_Page2", typeof(PF755_Step_Page2).Assembly);
        /// <summary>
        /// A composite format: each step page fills its first placeholder with its step number, 1
        /// through 16, and uses the result as both its tree item text and its heading.
        /// </summary>
        internal static string StepTitle { get { return ResourceManager.GetString("StepTitle"); } }
        /// <summary>
        /// Chosen each time the page is shown from the home page's speed units: the Hz text when
        /// they are Hz, the RPM text otherwise.
        /// </summary>
        internal static string P300_Hz { get { return ResourceManager.GetString("P300_Hz"); } }
        internal static string P300_RPM { get { return ResourceManager.GetString("P300_RPM"); } }
    }

    /// <summary>The strings of PF755_TuneSummary_Page2.resx.</summary>
    internal static class PF755_TuneSummary_Page2
    {
        /// <summary>
        /// Strings of the summary page, which follows the sixteenth step page.
        /// </summary>
        internal static readonly ResourceManager ResourceManager = new ResourceManager("PF755ProfileWizard.My.Resources.PF755_TuneSummary_Page2", typeof(PF755_TuneSummary_Page2).Assembly);
        internal static string StepNotUsed { get { return ResourceManager.GetString("StepNotUsed"); } }
    }
}
