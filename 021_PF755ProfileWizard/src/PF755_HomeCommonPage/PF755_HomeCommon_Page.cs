/*
 * Edits the drive's homing settings and keeps the page's controls, warnings and help text
 * consistent with the selected feedback device. OnLoad subscribes to cached-parameter change
 * events for the feedback select, home limit and motor position feedback parameters, then runs the
 * Update methods that bind the PPR and Z-channel controls to parameters on the linked card's port,
 * enable or disable controls, and build the homing description. Every read and write goes through
 * the Wizard's cached parameters, so changes made on other pages that share them reach this page
 * through those events and through OnPageShow. The starting-step box edits only the low five bits
 * of parameter 1213 and keeps its other bits. Three DescriptionForm pop-ups show detail text below
 * their buttons and are moved whenever the wizard window moves.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using SylaTec;
using System.Resources;

namespace PF755ProfileWizard.PF755_HomeCommonPage
{
    public partial class PF755_HomeCommon_Page : WizardPage
    {
        public enum FeedbackSelectTypes : int
        {
            OpenLoop = 137,         // Mechanical Feedback
            SimulatorFdbk = 138,    // Feedback Simulator
        };

        /// <summary>
        /// Mirrors the Speed Units parameter as read by SpeedUnits: an internal value of 1 means
        /// RPM, and every other value, including out-of-range ones, is reported as Hz.
        /// </summary>
        public enum SpeedUnitsTypes : int
        {
            Hz = 0,
            RPM = 1,
        }

        /// <summary>
        /// Both are read on port 0; the motor control value is refreshed from the device on every
        /// MotorControl access, while speed units comes from the cache.
        /// </summary>
        const int m_SpeedUnits_param = 300;  //Speed Units
        const int m_MotorCntrl_param = 35;   //Motor Control Selection

        /// <summary>
        /// MotorControl casts only the values 0 through 8 to this type. IsMotorControlOK accepts
        /// just Induction_FV and PM_FV, and UpdateHomeDetailsText has extra text only for the three
        /// induction modes V/Hz, SV and FV.
        /// </summary>
        public enum MotorControlTypes : int
        {
            InductionV_per_Hz = 0,     // Induction V/Hz
            Induction_SV = 1,          // Induction SV
            Induction_Econ = 2,        // Induction Economize
            Induction_FV = 3,          // Induction FV
            PMV_per_Hz = 4,            // PM V/Hz
            PM_SV = 5,                 // PM SV
            PM_FV = 6,                 // PM FV
            SyncRelV_per_Hz = 7,       // Synchronous Reluctance V/Hz
            SyncRel_SV = 8,            // Synchronous Reluctance SV
        }
        /// <summary>
        /// Compared against the bus regulation combo box's SelectedEnum. Only DynamicBrake clears
        /// the info message set in BusRegModeAComboBox_SelectedIndexChanged.
        /// </summary>
        protected enum BusRegModeEnums : int
        {
            Disabled = 0,
            AdjustFreq = 1,
            DynamicBrake = 2,
            BothDB1st = 3,
            BothFrq1st = 4,
        }

        /// <summary>
        /// The three pop-up forms belong to the three details buttons. Their Text is rebuilt by the
        /// Update methods, their position follows the wizard through Wizard_Move, and UnshowDetails
        /// hides them when the page is left.
        /// </summary>
        private DescriptionForm m_HomingDetails = new DescriptionForm(); // unshown HomingDetails form
        private DescriptionForm m_InputDetails = new DescriptionForm();
        private DescriptionForm m_ZeroPosition = new DescriptionForm();
        /// <summary>
        /// Captured in OnLoad. It is used to clear the page lock and is passed to UnitCalcTool.
        /// </summary>
        private SylaTec.TreeWizardForm m_GenericWizard;
        /// <summary>
        /// Parameter IDs that already have a change handler attached. Without this list, every
        /// feedback selection change would add another subscription to the same cached parameter.
        /// </summary>
        private List<ParameterID> m_EncoderCards = new List<ParameterID>();

        /// <summary>
        /// The low five bits hold the starting step. The designer binds bit 11 of this parameter to
        /// EnableHomingRadioButton and bit 12 to ProfileRunAlarmCheckBox, which is why writes keep
        /// the upper bits.
        /// </summary>
        private const int m_nStartStepParam = 1213;

        /// <summary>
        /// Set to true by every call to ShowProfileControls, whatever the argument, so it is
        /// already true after OnLoad. GetPendingChanges reports the starting step only while it is
        /// true.
        /// </summary>
        private bool ProfileControlsShown = false;
        /// <summary>
        /// Created on the first UnitCalcToolButton click and reused on later clicks.
        /// </summary>
        private UnitCalcTool m_UCT = null; // this page's UnitCalcTool
        /// <summary>
        /// Latches true once the NumericUpDown range is exactly 1..16. After that,
        /// UpdateStartStepMinMax returns at once.
        /// </summary>
        private bool m_bGoodStartStepMinMax;

        /// <summary>
        /// Returns the parameter that UpdateEncoderPPR last bound to the text box, so the value
        /// changes with the feedback selection.
        /// </summary>
        public ParameterID EncoderPPR { get { return EncPPRTextBox.ParameterID; } }

        public PF755_HomeCommon_Page()
        {
            InitializeComponent();
         }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // In the Windows Forms designer there is no running wizard to subscribe to, so all
            // wiring below is skipped.
            if (DesignMode) return;
            m_GenericWizard = Wizard;
            // Keeps any open detail form aligned under its button when the wizard window is
            // dragged.
            Wizard.Move += Wizard_Move;
            // When either of these change, need to make sure everything is properly updated.
            CachedParameter cp = Wizard.GetCachedParameter(FeedbackSelectIC.ParameterID);
            // A feedback selection change re-runs the PPR binding, Z-channel binding, enable pass
            // and description text.
            cp.ParameterValueChangeEvent += new ParameterValueEventHandler(FeedbackSelectValueChangeEvent);
            cp = Wizard.GetCachedParameter(DIOLHomeLimitIndirectControl.ParameterID);
            // The home limit and motor position feedback parameters only need the enable and error
            // pass in UpdateHomingEnabledStuff.
            cp.ParameterValueChangeEvent += new ParameterValueEventHandler(HomeCommonPageValueChangeEvents);
            cp = Wizard.GetCachedParameter(MotorPsnFdbkIndirectControl.ParameterID);
            cp.ParameterValueChangeEvent += new ParameterValueEventHandler(HomeCommonPageValueChangeEvents);
            // A local copy of m_nStartStepParam that is used only to build the label tooltip, such
            // as "[P1213 - " plus the parameter name from its cached info plus "]".
            int nStartStepParam = 1213;
            // The second resource string also serves as the error text that
            // Update_StartingStep_Errors shows for a value outside 1..16.
            Wizard.WizardToolTip.SetToolTip(StartingStepNumericUpDown,
                My.Resources.PF755_HomeCommon_Page2.StartStepToolTip + Environment.NewLine + My.Resources.PF755_HomeCommon_Page2.StartStepToolTip2);
            Wizard.WizardToolTip.SetToolTip(StartingStepLabel, "[P" + nStartStepParam + " - " +
                Wizard.GetCachedParameter(0, nStartStepParam).pi.strName + "]");

            // Joins the three bit descriptions with a blank line between each pair.
            m_InputDetails.Text =
                My.Resources.PF755_HomeCommon_Page2.Bit1_Home_DI + System.Environment.NewLine + System.Environment.NewLine +
                My.Resources.PF755_HomeCommon_Page2.Bit2_Home_Marker + System.Environment.NewLine + System.Environment.NewLine +
                My.Resources.PF755_HomeCommon_Page2.Bit6_Home_DI_Inv;

            m_ZeroPosition.Text = My.Resources.PF755_HomeCommon_Page2.ZeroPositionInfo;

            // The order matters. The start step and text come first, then the PPR and Z-channel
            // bindings, which depend on the current feedback link, and then the enable pass, which
            // reads those bindings and rebuilds the description again.
            UpdateStartStepValue(); // populate the NumericUpDown
            UpdateHomeDetailsText();
            UpdateEncoderPPR();
            UpdateZChannelEnable();
            UpdateHomingEnabled();
            UpdateHomeSpeedUnits();
            // Must run after UpdateHomingEnabled, because it reads IsHomingEnabled and may uncheck
            // HomeDICheckBox, which raises HomeDIValueChangeEvent.
            HomeDIValueCheck();
            // The optional control groups start hidden; the public Show methods reveal them later.
            ShowCommonSettings(false);
            ShowProfileControls(false);
            ShowPCAMControls(false);

            // Reset after the updates above, which can change checkbox states and cached
            // parameters, so that simply loading the page leaves it clean.
            Dirty = false;
        }

        /// <summary>
        /// Changes only visibility; the bound parameters and their cached values are left as they
        /// are.
        /// </summary>
        public void ShowCommonSettings(bool show)
        {
            BusRegulationModeADescUnits.Visible = show;
            DBResistorTypeDescUnits.Visible = show;
            RegenPowerLimitDescUnits.Visible = show;
            NegativeTorqueLimitDescUnits.Visible = show;
            EncoderPPRDescUnits.Visible = show;
            CountsPerUnitDescUnits.Visible = show;
            EncoderExampleLabel.Visible = show;
            UnitCalcToolButton.Visible = show;
        }

        /// <summary>
        /// Toggles the three profile controls and sets ProfileControlsShown even when hiding them.
        /// </summary>
        public void ShowProfileControls(bool show)
        {
            ProfileRunAlarmCheckBox.Visible = show;
            StartingStepLabel.Visible = show;
            StartingStepNumericUpDown.Visible = show;
            ProfileControlsShown = true;
        }

        public void ShowPCAMControls(bool show)
        {
        }

        /// <summary>The position cam wizard's switch into its control set.</summary>
        public bool SetPCAMControls { set { ShowPCAMControls(value); } }

        private void FeedbackSelectValueChangeEvent(object sender, ParameterValueEventArgs e)
        {
            // With homing off, only the PPR binding is refreshed; motor feedback syncing, the
            // enable pass and the description update are skipped.
            if (!IsHomingEnabled) // for PLP page
            {
                UpdateEncoderPPR();
                return;
            }

            // When a supported encoder card is selected and the motor position feedback holds a
            // different value, the feedback select value is copied into it so that both name the
            // same source.
            if (IsEncoder && (Wizard.GetCachedParameter(MotorPsnFdbkIndirectControl.ParameterID).InternalValue !=
                Wizard.GetCachedParameter(FeedbackSelectIC.ParameterID).InternalValue))
            {
                Wizard.SetCachedParameter(MotorPsnFdbkIndirectControl.ParameterID, wizardForm.GetCachedParameter(FeedbackSelectIC.ParameterID).InternalValue.ToString());
            }
            UpdateEncoderPPR();
            UpdateZChannelEnable();
            UpdateHomingEnabledStuff();
            UpdateHomeDetailsText();
        }

        /// <summary>
        /// The radio button is bound to bit 11 of parameter 1213, so this reflects the cached value
        /// of that bit.
        /// </summary>
        private bool IsHomingEnabled
        {
            get
            {
                return EnableHomingRadioButton.Checked;
            }
        }

        private void EnableHomingValueChangeEvent(object sender, EventArgs e)
        {
            UpdateHomingEnabled();
        }

        /// <summary>
        /// Unchecks HomeDICheckBox when homing is enabled but bit 1 was clear in the original
        /// value, not the current cached one. For example, an original value of 6 (bits 1 and 2)
        /// leaves the box alone, while 4 unchecks it.
        /// </summary>
        private void HomeDIValueCheck()
        {
            bool bit2 = (Wizard.GetCachedParameter(HomeDICheckBox.ParameterID).OriginalInternalValue & (1 << 1)) == (1 << 1);
            if (IsHomingEnabled && !bit2)
            {
                HomeDICheckBox.Checked = false;
            }
        }

        /// <summary>
        /// For homing on, the enable pass runs and rebuilds the text. For homing off, everything is
        /// disabled and the title and details switch to the disabled texts.
        /// </summary>
        private void UpdateHomingEnabled()
        {
            if (IsHomingEnabled)
            {
                UpdateHomingEnabledStuff();
                return;
            }

            // homing disabled
            DisableAllControls();
            HomingTitleLabel.Text = My.Resources.PF755_HomeCommon_Page2.Homing_DisabledTitle;
            m_HomingDetails.Text = My.Resources.PF755_HomeCommon_Page2.Homing_Disabled;
        }

        /// <summary>
        /// Clears every error or info marker this page sets, then disables all homing controls,
        /// hides the input and zero-position pop-ups and clears the wizard page lock. The homing
        /// details pop-up is left as it is.
        /// </summary>
        private void DisableAllControls()
        {
            // A single named false keeps the long list of assignments uniform.
            const bool enabled = false;

            Wizard.WizardErrorProvider.SetError(FeedbackSelectDescUnits, "");
            Wizard.WizardInfoProvider.SetError(MotorPsnFdbkDescUnits, "");
            Wizard.WizardErrorProvider.SetError(DIOLHomeLimitDescUnits, "");
            Wizard.WizardErrorProvider.SetError(HomingInputSelectionLabel, "");
            ZChannelEnableCheckBox.AuxiliaryError = "";

            MotorPsnFdbkDescUnits.Enabled = enabled;
            DIOLHomeLimitDescUnits.Enabled = enabled;
            HomingInputSelectionLabel.Enabled = enabled;
            InputDetailsButton.Enabled = enabled;
            HomeDICheckBox.Enabled = enabled;
            HomeMarkerCheckBox.Enabled = enabled;
            ZChannelEnableCheckBox.Enabled = enabled;
            HomeDIInvCheckBox.Enabled = enabled;
            HoldAtHomeCheckBox.Enabled = enabled;
            HomingAlarmCheckBox.Enabled = enabled;
            ProfileRunAlarmCheckBox.Enabled = enabled;
            m_InputDetails.Visible = enabled;
            DIFindHomeDescUnits.Enabled = enabled;
            DIRedefinePositionDescUnits.Enabled = enabled;
            FindHomeSpeedDescUnits.Enabled = enabled;
            FindHomeRampDescUnits.Enabled = enabled;
            UserHomePositionDescUnits.Enabled = enabled;
            NoteLabel.Enabled = enabled;
            AbsolutePositionModeLabel.Enabled = enabled;
            ZeroPositionCheckBox.Enabled = enabled;
            ZeroPositionButton.Enabled = enabled;
            m_ZeroPosition.Visible = enabled;
            // Clearing the lock lets the user leave the page while homing is disabled.
            m_GenericWizard.LockWizardInCurrentPage = enabled;
        }

        /// <summary>
        /// True only when the feedback link is a valid, existing parameter on a non-zero port whose
        /// device reports family code 160 and config code 32, 33 or 36. Each call makes up to three
        /// device queries.
        /// </summary>
        public bool IsEncoder
        {
            get
            {
                ParameterID fdbk_ICID = FeedbackSelectIC.ParameterID;
                ParameterID indirectID = FeedbackSelectIC.ParameterLinkID;

                // A missing or invalid ID on either side is treated as no encoder.
                if ((indirectID == null) || (fdbk_ICID == null) || !fdbk_ICID.IsValid || !indirectID.IsValid)
                {
                    return false;
                }
                // A link on port 0 is the "None" case; the fdbk_ICID test is already satisfied by
                // the check above.
                if ((indirectID.Port == 0) && (fdbk_ICID != null)) // 'None',  Port[P#125]=1 - None
                {
                    return false;
                }
                bool exists = false;
                DeviceAccessObj.GetDoesParameterExists(indirectID, out exists);
                if (!exists) return false;
                int familyCode;
                DeviceAccessObj.GetFamilyCode(indirectID.Port, out familyCode);
                if (familyCode != 160) return false;
                int configCode;
                DeviceAccessObj.GetConfigCode(indirectID.Port, out configCode);

                // Only these three config codes count as encoders. Any other card on family 160
                // makes IsEncoder false, which UpdateHomeDetailsText reports as an unrecognized
                // encoder.
                switch (configCode)
                {
                    case 32:        // 20P-ENC-A1
                        return true;
                    case 33:        // 20P-ENC-R1
                        return true;
                    case 36:        // 20P-232-OPT
                        return true;
                    default:
                        return false;		// Unknown 20P-232/422. Disable
                }
            }
        }

        /// <summary>
        /// Reads bit 1 of the current cached value of HomeDICheckBox's parameter. A value of 6 sets
        /// both FindSwitch and FindMarker, and 2 sets only FindSwitch.
        /// </summary>
        private bool FindSwitch
        {
            get
            {
                if ((Wizard.GetCachedParameter(HomeDICheckBox.ParameterID).InternalValue & (1 << 1)) == (1 << 1))
                {
                    return true;
                }
                else return false;
            }
        }

        /// <summary>
        /// Reads bit 2 of the same option parameter, which HomeMarkerCheckBox is bound to.
        /// </summary>
        private bool FindMarker
        {
            get
            {
                if ((Wizard.GetCachedParameter(HomeMarkerCheckBox.ParameterID).InternalValue & (1 << 2)) == (1 << 2))
                {
                    return true;
                }
                else return false;
            }
        }

        /// <summary>
        /// Reads bit 0 of whatever parameter ZChannelEnableCheckBox is currently bound to.
        /// UpdateZChannelEnable rebinds the box to a card parameter, but the designer starts it on
        /// bit 2 of parameter 731.
        /// </summary>
        private bool ZChannelEnable
        {
            get
            {
                if ((Wizard.GetCachedParameter(ZChannelEnableCheckBox.ParameterID).InternalValue & (1 << 0)) == (1 << 0))
                {
                    return true;
                }
                else return false;
            }
        }

        /// <summary>
        /// Builds the encoder-case title and details. An unsupported motor control mode takes
        /// precedence; otherwise the switch and marker bits choose one of four texts, and all but
        /// the invalid one end with the hold-at-home text.
        /// </summary>
        private void SetSwitchMarkerDescText()
        {
            bool findSwitch = FindSwitch;
            bool findMarker = FindMarker;
            if (!IsMotorControlOK)
            {
                HomingTitleLabel.Text = My.Resources.PF755_HomeCommon_Page2.Invalid_Configuration_Warning;
                m_HomingDetails.Text = My.Resources.PF755_HomeCommon_Page2.MotorControlError1 +
                    My.Resources.PF755_HomeCommon_Page2.MotorControlError2 + My.Resources.PF755_HomeCommon_Page2.MotorControlError3;
                return;
            }

            string holdAtHome;
            if (HoldAtHomeCheckBox.Checked)
            {
                holdAtHome = My.Resources.PF755_HomeCommon_Page2.HoldAtHome_wFdbk;
            }
            else
            {
                holdAtHome = My.Resources.PF755_HomeCommon_Page2.NotHoldAtHome_wFdbk;
            }

            // Switch plus marker, switch only and marker only each have their own title. The case
            // with neither bit set is an invalid configuration.
            if (findSwitch)
            {
                if (findMarker)
                {
                    HomingTitleLabel.Text = My.Resources.PF755_HomeCommon_Page2.Homing_SwitchMarkerTitle;
                    m_HomingDetails.Text = My.Resources.PF755_HomeCommon_Page2.Homing_toSwitchMarker_wFdbk
                        + System.Environment.NewLine + System.Environment.NewLine + holdAtHome;
                }
                else
                {
                    HomingTitleLabel.Text = My.Resources.PF755_HomeCommon_Page2.Homing_SwitchTitle;
                    m_HomingDetails.Text = My.Resources.PF755_HomeCommon_Page2.Homing_toSwitch_wFdbk
                        + System.Environment.NewLine + System.Environment.NewLine + holdAtHome;
                }
            }
            else if (findMarker)
            {
                HomingTitleLabel.Text = My.Resources.PF755_HomeCommon_Page2.Homing_MarkerTitle;
                m_HomingDetails.Text = My.Resources.PF755_HomeCommon_Page2.Homing_toMarker_wFdbk
                    + System.Environment.NewLine + System.Environment.NewLine + holdAtHome;
            }
            else /* (findSwitch = false, findMarker = false) */
            {
                HomingTitleLabel.Text = My.Resources.PF755_HomeCommon_Page2.Invalid_Configuration_Warning;
                m_HomingDetails.Text = My.Resources.PF755_HomeCommon_Page2.InputSelection_Warning;
            }
        }

        /// <summary>
        /// Chooses the description from the feedback link. No card (port 0) gives home-limit text
        /// with mode-specific extras, a supported encoder card goes to SetSwitchMarkerDescText, and
        /// any other card gives the unrecognized-encoder warning. Invalid IDs leave the current
        /// text unchanged.
        /// </summary>
        private void UpdateHomeDetailsText()
        {
            ParameterID fdbk_ICID = FeedbackSelectIC.ParameterID;
            ParameterID indirectID = FeedbackSelectIC.ParameterLinkID;

            if ((indirectID == null) || (fdbk_ICID == null) || !fdbk_ICID.IsValid || !indirectID.IsValid)
            {
                return;
            }
            if ((indirectID.Port == 0) && (fdbk_ICID != null)) // 'None',  Port[P#125]=1 - None
            {
                // Without feedback, homing depends on the home limit input, so an unset limit
                // shows only the warning.
                if (!IsDIOLHomeLimitOK)
                {
                    HomingTitleLabel.Text = My.Resources.PF755_HomeCommon_Page2.Invalid_Configuration_Warning;
                    m_HomingDetails.Text = My.Resources.PF755_HomeCommon_Page2.HomeLimit_Warning;
                    return;
                }

                // Stays empty for motor control modes other than the three induction modes handled
                // below; the details then end with two blank lines.
                string modeExtraText = "";
                string modeSpecificText;
                
                bool holdAtHome = false;
                if (HoldAtHomeCheckBox.Checked)
                {
                    holdAtHome = true;
                }
                else
                {
                    holdAtHome = false;
                }

                // Each MotorControl access refreshes the parameter from the device, so this chain
                // can read it up to three times.
                if (MotorControl == MotorControlTypes.Induction_FV)
                {
                    if (holdAtHome)
                    {
                        modeSpecificText = My.Resources.PF755_HomeCommon_Page2.HoldAtHome_wFdbk;
                    }
                    else
                    {
                        modeSpecificText = My.Resources.PF755_HomeCommon_Page2.NotHoldAtHome_wFdbk;
                    }
                    modeExtraText = My.Resources.PF755_HomeCommon_Page2.InductionFV_ExtraText
                        + System.Environment.NewLine + System.Environment.NewLine + modeSpecificText;
                }
                else if (MotorControl == MotorControlTypes.InductionV_per_Hz || MotorControl == MotorControlTypes.Induction_SV)
                {
                    if (holdAtHome)
                    {
                        modeSpecificText = My.Resources.PF755_HomeCommon_Page2.InductionVHz_or_SV_HoldAtHome;
                    }
                    else
                    {
                        modeSpecificText = My.Resources.PF755_HomeCommon_Page2.InductionVHz_or_SV_NotHoldAtHome;
                    }
                    modeExtraText = My.Resources.PF755_HomeCommon_Page2.InductionVHz_or_SV_ExtraText
                        + System.Environment.NewLine + System.Environment.NewLine + modeSpecificText;
                }
                
                HomingTitleLabel.Text = My.Resources.PF755_HomeCommon_Page2.Homing_woEnc_Title;
                m_HomingDetails.Text = My.Resources.PF755_HomeCommon_Page2.Homing_toSwitch_woFdbk
                    + Environment.NewLine + Environment.NewLine + modeExtraText;
            }
            else if (IsEncoder)
            {
                SetSwitchMarkerDescText();
            }
            else
            {
                HomingTitleLabel.Text = My.Resources.PF755_HomeCommon_Page2.Invalid_Configuration_Warning;
                m_HomingDetails.Text = My.Resources.PF755_HomeCommon_Page2.UnrecognizedEncoder_Warning;
            }
        }

        /// <summary>
        /// Called from OnLoad and RefreshPageParameters so that the speed units label follows
        /// changes made on other pages.
        /// </summary>
        private void UpdateHomeSpeedUnits()
        {
            if (SpeedUnits == SpeedUnitsTypes.Hz)
            {
                FindHomeSpeedDescUnits.Units = My.Resources.PF755_HomeCommon_Page2.P300_Hz;
            }
            else
            {
                FindHomeSpeedDescUnits.Units = My.Resources.PF755_HomeCommon_Page2.P300_RPM;
            }
        }

        public SpeedUnitsTypes SpeedUnits
        {
            get
            {
                int value = Wizard.GetCachedParameter(0, m_SpeedUnits_param).InternalValue; // Speed Units
                if (value == 1)
                    return SpeedUnitsTypes.RPM;
                else
                    return SpeedUnitsTypes.Hz;
            }
        }

        /// <summary>
        /// True when the motor position feedback and feedback select parameters hold the same
        /// internal value; UpdateHomingEnabledStuff uses this to decide whether to sync or warn.
        /// </summary>
        private bool IsMotorFdbkOK
        {
            get
            {
                if (Wizard.GetCachedParameter(MotorPsnFdbkIndirectControl.ParameterID).InternalValue ==
                    Wizard.GetCachedParameter(FeedbackSelectIC.ParameterID).InternalValue)
                    return true;
                else
                    return false;
            }
        }

        private bool IsMotorControlOK
        {
            get
            {
                if ((MotorControl == MotorControlTypes.Induction_FV) || (MotorControl == MotorControlTypes.PM_FV))
                    return true;
                else
                    return false;
            }
        }

        /// <summary>
        /// Unlike the other reads here, this one refreshes before reading. An out-of-range value
        /// such as 9 or -1 is reported as Induction_SV, which IsMotorControlOK rejects.
        /// </summary>
        public MotorControlTypes MotorControl
        {
            get
            {
                int value = Wizard.RefreshAndGetCachedParameter(0, m_MotorCntrl_param).InternalValue; // Motor Control Selection
                if ((value >= 0) && (value <= 8))
                    return (MotorControlTypes)value;
                else
                    return MotorControlTypes.Induction_SV;
            }
        }

        /// <summary>
        /// Checks the checkbox states instead of the cached bits that FindSwitch and FindMarker
        /// read.
        /// </summary>
        private bool IsInputSelectionOK // bool
        {
            get
            {
                return HomeDICheckBox.Checked || HomeMarkerCheckBox.Checked;
            }
        }

        /// <summary>
        /// Returns true without reading the value when homing is off and the indirect control is
        /// enabled. In every other case it is true only when the home limit parameter is nonzero.
        /// </summary>
        private bool IsDIOLHomeLimitOK // bool
        {
            get
            {
                // look to see if IsHomingEnabled and DIOL parameter is enabled.
                // if yes, DIOLHome Limit must be != none. If no return true
                if (!IsHomingEnabled && DIOLHomeLimitIndirectControl.Enabled)
                {
                    return true;
                }

                return Wizard.GetCachedParameter(DIOLHomeLimitIndirectControl.ParameterID).InternalValue != 0; // None
            }
        }

        /// <summary>
        /// Public combination of a supported motor control mode and a supported encoder card.
        /// </summary>
        public bool IsPositioningAllowed
        {
            get
            {
                if (IsMotorControlOK && IsEncoder)
                    return true;
                else
                    return false;
            }
        }

        /// <summary>
        /// The validation and enable pass for homing on. It clears its four markers, branches on
        /// whether an encoder is present, sets enable states from tempIsEncoder and errorFound, and
        /// then refreshes the Z-channel warning and the description text.
        /// </summary>
        private void UpdateHomingEnabledStuff()
        {
            // Stored once because each IsEncoder access queries the device several times.
            bool tempIsEncoder = IsEncoder;
            bool errorFound = false;

            Wizard.WizardErrorProvider.SetError(FeedbackSelectDescUnits, "");
            Wizard.WizardInfoProvider.SetError(MotorPsnFdbkDescUnits, "");
            Wizard.WizardErrorProvider.SetError(HomingInputSelectionLabel, "");
            Wizard.WizardErrorProvider.SetError(DIOLHomeLimitDescUnits, "");

            // if using an encoder, motor control must not be V/Hz.  
            if (tempIsEncoder)
            {
                if (IsMotorControlOK)
                {
                    if (!IsMotorFdbkOK)
                    {
                        // A motor position feedback value of zero is replaced by the feedback
                        // selection. Any other mismatch is left alone and only flagged with an
                        // info marker.
                        if (Wizard.GetCachedParameter(MotorPsnFdbkIndirectControl.ParameterID).InternalValue == 0) // Port[P#135]=0 - There is no link, which means MotorPsnFdbkIC points to internal value
                        {
                            Wizard.SetCachedParameter(MotorPsnFdbkIndirectControl.ParameterID, wizardForm.GetCachedParameter(FeedbackSelectIC.ParameterID).InternalValue.ToString());
                        }
                        else
                        {
                            Wizard.WizardInfoProvider.SetError(MotorPsnFdbkDescUnits, My.Resources.PF755_HomeCommon_Page2.MotorPsnFdbk_Warning);
                        }
                    }
                    if (!IsInputSelectionOK)
                    {
                        Wizard.WizardErrorProvider.SetError(HomingInputSelectionLabel, My.Resources.PF755_HomeCommon_Page2.InputSelection_Warning);
                    }
                }
                else
                {
                    // An unsupported motor control mode hides the two pop-ups, and errorFound then
                    // disables almost every homing control below.
                    m_InputDetails.Visible = false;
                    m_ZeroPosition.Visible = false;

                    Wizard.WizardErrorProvider.SetError(FeedbackSelectDescUnits,
                        My.Resources.PF755_HomeCommon_Page2.MotorControlError1 + Environment.NewLine +
                        My.Resources.PF755_HomeCommon_Page2.MotorControlError2 + Environment.NewLine +
                        My.Resources.PF755_HomeCommon_Page2.MotorControlError3);

                    errorFound = true;
                }
            }
            else // (!tempIsEncoder)  not an encoder
            {
                ParameterID indirectID = FeedbackSelectIC.ParameterLinkID;
                // Any non-null link, including a port 0 link, forces a switch-only setup. If
                // HoldAtHomeCheckBox was checked, clearing it raises
                // HomeCommonPageValueChangeEvents and re-enters this method once; on the second
                // pass the box is already clear, so no further event is raised.
                if (indirectID != null) // 'None'
                {
                    HomeDICheckBox.Checked = true;
                    HomeMarkerCheckBox.Checked = false;
                    HoldAtHomeCheckBox.Checked = false;
                }
                
                if (IsDIOLHomeLimitOK)
                {
                    Wizard.WizardErrorProvider.SetError(DIOLHomeLimitDescUnits, "");
                }
                else
                {
                    Wizard.WizardErrorProvider.SetError(DIOLHomeLimitDescUnits,
                        My.Resources.PF755_HomeCommon_Page2.HomeLimit_Warning +
                        System.Environment.NewLine + My.Resources.PF755_HomeCommon_Page2.HomeLimit_Warning2);
                }
            }

            // Feedback, switch and marker, Z channel and hold-at-home require an encoder, the home
            // limit requires its absence, and the rest depend only on errorFound. For example,
            // with no card and no error the home limit is enabled while HomeDI and HomeMarker are
            // disabled.
            MotorPsnFdbkDescUnits.Enabled = tempIsEncoder && !errorFound;
            DIOLHomeLimitDescUnits.Enabled = !tempIsEncoder && !errorFound;
            HomingInputSelectionLabel.Enabled = !errorFound;
            InputDetailsButton.Enabled = !errorFound;
            HomeDICheckBox.Enabled = tempIsEncoder && !errorFound;
            HomeMarkerCheckBox.Enabled = tempIsEncoder && !errorFound;
            ZChannelEnableCheckBox.Enabled = tempIsEncoder && !errorFound;
            HomeDIInvCheckBox.Enabled = !errorFound;
            HoldAtHomeCheckBox.Enabled = tempIsEncoder && !errorFound;
            HomingAlarmCheckBox.Enabled = !errorFound;
            ProfileRunAlarmCheckBox.Enabled = !errorFound;
            DIFindHomeDescUnits.Enabled = !errorFound;
            DIRedefinePositionDescUnits.Enabled = !errorFound;
            FindHomeSpeedDescUnits.Enabled = !errorFound;
            FindHomeRampDescUnits.Enabled = !errorFound;
            UserHomePositionDescUnits.Enabled = !errorFound;
            NoteLabel.Enabled = !errorFound;
            AbsolutePositionModeLabel.Enabled = !errorFound;
            ZeroPositionCheckBox.Enabled = !errorFound;
            ZeroPositionButton.Enabled = !errorFound;

            ZChannelEnableErrorCheck();
            UpdateHomeDetailsText();
        }

        /// <summary>
        /// Attaches one handler per parameter ID. Parameters whose name contains "PR" (an ordinal,
        /// case-sensitive test) go to EncoderValueChangeEvent, and all others go to the Z-channel
        /// warning check.
        /// </summary>
        private void SubscribeToEncoderValueChangeEvents(ParameterID pid)
        {
            if (m_EncoderCards.Contains(pid))
            {
                return;
            }

            CachedParameter cp = Wizard.GetCachedParameter(pid);
            if (cp.pi.strName.Contains("PR"))
            {
                cp.ParameterValueChangeEvent += new ParameterValueEventHandler(EncoderValueChangeEvent);
            }
            else
            {
                cp.ParameterValueChangeEvent += new ParameterValueEventHandler(ZChannelEnableValueChangeEvent);
            }
            m_EncoderCards.Add(pid);
        }

        /// <summary>
        /// Rebinds ZChannelEnableCheckBox to bit 0 of a parameter on the linked card's port, chosen
        /// by config code and link parameter number, then loads the box's checked state from that
        /// parameter.
        /// </summary>
        private void UpdateZChannelEnable()
        {
            ParameterID fdbk_ICID = FeedbackSelectIC.ParameterID;
            ParameterID indirectID = FeedbackSelectIC.ParameterLinkID;
            bool exists = false;

            if ((indirectID == null) || (fdbk_ICID == null) || !fdbk_ICID.IsValid || !indirectID.IsValid)
            {
                return;
            }

            if ((indirectID.Port == 0) && (fdbk_ICID != null)) // 'None',  Port[P#125]=1 - None
            { // link must be eq 'None'
                // With no card the box is disabled, and its previous binding is left in place.
                ZChannelEnableCheckBox.Enabled = false;
                return;
            }
            
            DeviceAccessObj.GetDoesParameterExists(indirectID, out exists);
            if (!exists) return;

            int familyCode;
            DeviceAccessObj.GetFamilyCode(indirectID.Port, out familyCode);
            if (familyCode != 160)
            {
                return; // Unknown 20P-232/422. Disable
            }
            int configCode;
            DeviceAccessObj.GetConfigCode(indirectID.Port, out configCode);

            // Code 32 always uses parameter 1. Code 33 uses parameter 1 only for link numbers 5 or
            // 45. Code 36 uses parameter 1 for link 4 and parameter 11 otherwise. Unmatched cases
            // keep the earlier binding, which the check below then uses.
            switch (configCode)
            {
                case 32:        // 20P-ENC-A1
                    {
                        ZChannelEnableCheckBox.ParameterID = new ParameterID(indirectID.Port, 1, ParameterType.RealParameter);
                        ZChannelEnableCheckBox.BitNumber = 0;
                        break;
                    }
                case 33: // 1: 20P-ENC-R1
                    {
                        if (indirectID.Number == 5)
                        {
                            ZChannelEnableCheckBox.ParameterID = new ParameterID(indirectID.Port, 1, ParameterType.RealParameter);
                            ZChannelEnableCheckBox.BitNumber = 0;
                        }
                        else
                        {
                            if (indirectID.Number == 45) // on 'first' port
                            {
                                ZChannelEnableCheckBox.ParameterID = new ParameterID(indirectID.Port, 1, ParameterType.RealParameter);
                                ZChannelEnableCheckBox.BitNumber = 0;
                            }
                        }
                        break;
                    }
                case 36: // P4: 20P-232-OPT
                    {
                        if (indirectID.Number == 4)
                        {
                            ZChannelEnableCheckBox.ParameterID = new ParameterID(indirectID.Port, 1, ParameterType.RealParameter);
                            ZChannelEnableCheckBox.BitNumber = 0;
                        }
                        else
                        {
                            ZChannelEnableCheckBox.ParameterID = new ParameterID(indirectID.Port, 11, ParameterType.RealParameter);
                            ZChannelEnableCheckBox.BitNumber = 0;
                        }
                        break;
                    }
                default:
                        break;
            }

            if (ZChannelEnableCheckBox.ParameterID.IsValid)
            {
                SubscribeToEncoderValueChangeEvents(ZChannelEnableCheckBox.ParameterID);
                // Sets Checked from the cached bit, which raises ZChannelEnableValueChangeEvent if
                // the state changes.
                ZChannelEnableCheckBox.Checked =
                    (Wizard.GetCachedParameter(ZChannelEnableCheckBox.ParameterID).InternalValue &
                    (1 << 0)) == (1 << 0);
            }
        }

        /// <summary>
        /// Binds EncPPRTextBox and its label to the PPR parameter for the current feedback link and
        /// subscribes to it. For example, a link to number 45 on port 4 with config code 33 binds
        /// parameter 45 on port 4.
        /// </summary>
        private void UpdateEncoderPPR()
        {
            ParameterID fdbk_ICID = FeedbackSelectIC.ParameterID;
            ParameterID indirectID = FeedbackSelectIC.ParameterLinkID;
            if ((indirectID == null) || (fdbk_ICID == null) || !fdbk_ICID.IsValid || !indirectID.IsValid)
            {
                return;
            }
            if ((indirectID.Port == 0) && (fdbk_ICID != null)) // 'None',  Port[P#125]=1 - None
            {  // link must be eq 'None'
                // With no card, parameter 141 on port 0 is used, with the type of the link.
                EncPPRTextBox.ParameterID = new ParameterID(indirectID.Port, 141 /* 'User Encoder PPR'*/, indirectID.Type);
				EncoderPPRDescUnits.ParameterID = EncPPRTextBox.ParameterID;
                SubscribeToEncoderValueChangeEvents(EncPPRTextBox.ParameterID);
                return; // Port[P#135]=0 - There is no link, which means MotorPsnFdbkIC point to internal value
            }
            
            bool exists = false;
            DeviceAccessObj.GetDoesParameterExists(indirectID, out exists);
            if (!exists) return;

            int familyCode;
            DeviceAccessObj.GetFamilyCode(indirectID.Port, out familyCode);
            if (familyCode != 160) return;
            int configCode;
            DeviceAccessObj.GetConfigCode(indirectID.Port, out configCode);

            switch (configCode)
            {
                case 32:        // 20P-ENC-A1
                    {
                        // For the other port 0 layouts, PPR is parameter 2 on the card. Code 36
                        // uses parameter 2 for link 4 and 12 otherwise.
                        EncPPRTextBox.ParameterID = new ParameterID(indirectID.Port, 2/*'PPR/Cycle'*/, ParameterType.RealParameter);
                        break;
                    }
                case 33: // 1: 20P-ENC-R1
                    {
                        if (indirectID.Number == 5)
                        {
                            EncPPRTextBox.ParameterID = new ParameterID(indirectID.Port, 15/*'PR'*/, ParameterType.RealParameter);
                        }
                        else
                        {
                            if(indirectID.Number == 45) // on 'first' port
                            {
                                EncPPRTextBox.ParameterID = new ParameterID(indirectID.Port, 45 /*'PRF'*/, ParameterType.RealParameter);
                            }
                        }
                        break;
                    }
                case 36: // P4: 20P-232-OPT
                    {
                        if (indirectID.Number == 4)
                        {
                            EncPPRTextBox.ParameterID = new ParameterID(indirectID.Port, 2/*'PPR/Cycle'*/, ParameterType.RealParameter);
                        }
                        else
                        {
                            EncPPRTextBox.ParameterID = new ParameterID(indirectID.Port, 12/*'PPR/Cycle'*/, ParameterType.RealParameter);
                        }
                        break;
                    }
                default:
                        break;
            }

            // The label and the subscription follow the text box, so an unmatched case reuses the
            // earlier binding.
            if (EncPPRTextBox.ParameterID.IsValid)
            {
                EncoderPPRDescUnits.ParameterID = EncPPRTextBox.ParameterID;
                SubscribeToEncoderValueChangeEvents(EncPPRTextBox.ParameterID);
            }
        }

        /// <summary>
        /// Shared by the hold-at-home checkbox and the two cached-parameter subscriptions made in
        /// OnLoad.
        /// </summary>
        private void HomeCommonPageValueChangeEvents(object sender, EventArgs e)
        {
            UpdateHomingEnabledStuff();
        }

        /// <summary>
        /// Re-checks both warnings and the description text, because the switch bit feeds all
        /// three.
        /// </summary>
        private void HomeDIValueChangeEvent(object sender, EventArgs e)
        {
            ZChannelEnableErrorCheck();
            InputSelectionErrorCheck();
            UpdateHomeDetailsText();
        }

        /// <summary>
        /// Makes ZChannelEnableCheckBox follow the new marker state in either direction, so
        /// checking find-marker also turns the Z channel on.
        /// </summary>
        private void HomeMarkerValueChangeEvent(object sender, EventArgs e) // find marker
        {
            // auto enable
            if (ZChannelEnableCheckBox.Checked && !HomeMarkerCheckBox.Checked)
            {
                ZChannelEnableCheckBox.Checked = false;
            }
            else if (!ZChannelEnableCheckBox.Checked && HomeMarkerCheckBox.Checked)
            {
                ZChannelEnableCheckBox.Checked = true;
            }

            InputSelectionErrorCheck();
            ZChannelEnableErrorCheck();
            UpdateHomeDetailsText();
        }

        private void ZChannelEnableValueChangeEvent(object sender, EventArgs e)
        {
            ZChannelEnableErrorCheck();
        }

        /// <summary>
        /// Shows the warning when neither checkbox is checked; this matches IsInputSelectionOK.
        /// </summary>
        private void InputSelectionErrorCheck()
        {
            if ((HomeDICheckBox.Checked == false) && (HomeMarkerCheckBox.Checked == false))
            {
                Wizard.WizardErrorProvider.SetError(HomingInputSelectionLabel, My.Resources.PF755_HomeCommon_Page2.InputSelection_Warning);
            }
            else
            {
                Wizard.WizardErrorProvider.SetError(HomingInputSelectionLabel, "");
            }
        }

        /// <summary>
        /// The only mismatch that is flagged is find-marker on with the Z channel off; a Z channel
        /// without a marker is allowed.
        /// </summary>
        private void ZChannelEnableErrorCheck()
        {
            // find marker but no zchnl
            if (HomeMarkerCheckBox.Checked && !ZChannelEnableCheckBox.Checked)
            {
                ZChannelEnableCheckBox.AuxiliaryError = My.Resources.PF755_HomeCommon_Page2.ZChannelEnabled_Warning;
            }
            else
            {
                ZChannelEnableCheckBox.AuxiliaryError = "";
            }
        }

        /// <summary>
        /// Older PPR IDs stay subscribed after the binding changes, so changes to any parameter
        /// other than the currently bound one are filtered out here before the event is raised.
        /// </summary>
        private void EncoderValueChangeEvent(object sender, ParameterValueEventArgs e)
        {
            ParameterID id = EncPPRTextBox.ParameterID;
            if (id.Port != e.Port || id.Number != e.Parameter)
            {
                return;
            }
            RaiseParameterIDChange(id);
        }

        /// <summary>
        /// Any mode other than DynamicBrake sets an info message built from the field description
        /// and the selected mode's engineering text, which is converted by the device.
        /// </summary>
        private void BusRegModeAComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (BusRegulationModeAComboBox.SelectedEnum != (int)BusRegModeEnums.DynamicBrake)
            {
                string str = "";
                DeviceAccessObj.ConvertParameterInternalValueToEngineer(BusRegulationModeAComboBox.PortNumber,
                    BusRegulationModeAComboBox.ParameterNumber, BusRegulationModeAComboBox.SelectedEnum, out str);

                Wizard.WizardInfoProvider.SetError(BusRegulationModeAComboBox,
                    string.Format(My.Resources.PF755_HomeCommon_Page2.OverTravelWarning_Bus, BusRegulationModeADescUnits.Description, str));
            }
            else
            {
                Wizard.WizardInfoProvider.SetError(BusRegulationModeAComboBox, "");
            }
        }

        /// <summary>
        /// The first click builds the tool for the current PPR parameter; later clicks reuse it and
        /// announce the current PPR ID through RaiseParameterIDChange. On OK, the counts-per-unit
        /// value is copied from the tool's cache into the wizard's cache.
        /// </summary>
        private void UnitCalcToolButton_Click(object sender, EventArgs e)
        {
            if (m_UCT == null)
            {
                m_UCT = new UnitCalcTool(DeviceAccessObj, m_GenericWizard,
                    new ParameterID(EncPPRTextBox.PortNumber, EncPPRTextBox.ParameterNumber, EncPPRTextBox.ParameterID.Type));
            }
            else
            {
                RaiseParameterIDChange(new ParameterID(EncPPRTextBox.PortNumber, EncPPRTextBox.ParameterNumber, EncPPRTextBox.ParameterID.Type));
            }
            if (m_UCT.ShowDialog(Wizard) == DialogResult.OK)
            {
                Wizard.GetCachedParameter(CountsPerUnitTextBox.PortNumber, CountsPerUnitTextBox.ParameterNumber).SetInternalValue(m_UCT.GetCachedParameter(CountsPerUnitTextBox.PortNumber, CountsPerUnitTextBox.ParameterNumber).InternalValue);
            }
        }

        /// <summary>
        /// Raised by RaiseParameterIDChange when the PPR binding or its value changes.
        /// </summary>
        public event ParameterID_Change_EventHandler OnParamaterIDChangeEvent;
        /// <summary>
        /// Carries the parameter ID for OnParamaterIDChangeEvent.
        /// </summary>
        public class ParameterIDEventArgs : EventArgs
        {
            private ParameterID m_PID;
            public ParameterIDEventArgs(ParameterID pid)
            {
                m_PID = pid;
            }

            public ParameterID ParameterID
            {
                get { return m_PID; }
                set { m_PID = value; }
            }
        }
        public delegate void ParameterID_Change_EventHandler(Object obj, ParameterIDEventArgs e);

        /// <summary>
        /// Raises the event with this page as sender; when no handler is attached, nothing happens.
        /// </summary>
        public void RaiseParameterIDChange(ParameterID pid)
        {
            ParameterID_Change_EventHandler evt = OnParamaterIDChangeEvent;
            ParameterIDEventArgs args = new ParameterIDEventArgs(pid);

            if (evt != null)
            {
                OnParamaterIDChangeEvent(this, args);
            }
        }

        /// <summary>
        /// Only visible forms are repositioned; hidden ones are placed again when they are next
        /// shown.
        /// </summary>
        private void Wizard_Move(object sender, EventArgs e)
        {
            if (m_HomingDetails.Visible)
            {
                MoveDescriptions(HomingDetailsButton, m_HomingDetails);
            }

            if (m_InputDetails.Visible)
            {
                MoveDescriptions(InputDetailsButton, m_InputDetails);
            }

            if (m_ZeroPosition.Visible)
            {
                MoveDescriptions(ZeroPositionButton, m_ZeroPosition);
            }
        }

        /// <summary>
        /// Places the form just below the control in screen coordinates. The wizard's frame size
        /// (Bounds minus ClientRectangle) plus the control's height and bottom margin is added to
        /// the Locations summed up the parent chain, including the wizard's own screen location.
        /// Example: frame 16 by 39, button (10,20) of height 23 with margin 3, page (5,40), wizard
        /// (100,200) gives (131,325).
        /// </summary>
        private void MoveDescriptions(Control control, DescriptionForm descForm)
        {
            Point detailsFormPos;
            Rectangle outer = Wizard.Bounds;

            // Position is relative to the screen, so convert client to screen coordinates
            detailsFormPos = new Point(outer.Width - Wizard.ClientRectangle.Width,
                                       control.Height + control.Margin.Bottom +
                                       (Wizard.Bounds.Height - Wizard.ClientRectangle.Height));

            // If the WizardPage isn't the same as the Button's parent...
            while (control != null)
            {
                detailsFormPos.X += control.Location.X;
                detailsFormPos.Y += control.Location.Y;
                control = control.Parent;
            }
            descForm.Location = detailsFormPos;
        }

        private void ShowZeroPositionButton_Click(object sender, EventArgs e)
        {
            UpdateDescVisibility(ZeroPositionButton, m_ZeroPosition);
        }

        private void ShowInputDetailsButton_Click(object sender, EventArgs e)
        {
            UpdateDescVisibility(InputDetailsButton, m_InputDetails);
        }

        private void ShowHomingDetailsButton_Click(object sender, EventArgs e)
        {
            UpdateDescVisibility(HomingDetailsButton, m_HomingDetails);
        }

        /// <summary>
        /// Toggles the pop-up. Hiding needs no repositioning; showing first moves it under the
        /// button and then shows it owned by the wizard.
        /// </summary>
        private void UpdateDescVisibility(Control control, DescriptionForm descForm)
        {
            // Figure out where the DetailsButton is relative to the wizard window
            if (descForm.Visible)
            {
                descForm.Visible = false;
                return;
            }

            MoveDescriptions(control, descForm);
            descForm.Show(Wizard);
        }

        /// <summary>
        /// Called on page unshow and on focus leave so that pop-ups do not linger over other pages.
        /// </summary>
        private void UnshowDetails()
        {
            m_HomingDetails.Visible = false;
            m_InputDetails.Visible = false;
            m_ZeroPosition.Visible = false;
        }

        /*
         * StartingStep Code
         */
        private void StartingStepNumericUpDown_ValueChanged(object sender, EventArgs e)
        {
            // Adjusts the range first so that the write below sees a value the box can hold.
            UpdateStartStepMinMax();
            Update_StartingStep_Errors();
        }

        /// <summary>
        /// Populates the StartingStepNumericUpDown with the applied value
        /// </summary>
        protected void UpdateStartStepValue()
        {
            // The mask 0x1f keeps bits 0-4 (0..31), which fits the designer range. Setting Value
            // raises ValueChanged only when the value differs, so an out-of-range value such as 0,
            // equal to the initial Value, still gets its error through the explicit call.
            int val = Wizard.GetCachedParameter(portNumber, m_nStartStepParam).InternalValue & 0x1f;
            if (val <= StartingStepNumericUpDown.Maximum && val >= StartingStepNumericUpDown.Minimum)
            {
                StartingStepNumericUpDown.Value = val;
            }
            if (val < 1 || val > 16)
            {
                Update_StartingStep_Errors();
            }
        }

        /// <summary>
        /// Increases min and max of StartingStepNumericUpDown if needed.
        /// </summary>
        protected void UpdateStartStepMinMax()
        {
            // Narrows the designer range of 0..31 toward 1..16 without cutting off the current
            // value. Value 5 gives 1..16, 20 gives 1..20 and 0 gives 0..16. The flag latches only
            // on a call that finds both bounds already at 1 and 16.
            if (m_bGoodStartStepMinMax)
            {
                return;
            }

            bool goodMin = false;
            bool goodMax = false;
            int val = (int)Math.Round(StartingStepNumericUpDown.Value);
            int max = (int)Math.Round(StartingStepNumericUpDown.Maximum);
            int min = (int)Math.Round(StartingStepNumericUpDown.Minimum);

            if (min != 1)
            {
                min = Math.Min(1, val);
                StartingStepNumericUpDown.Minimum = min;
            }
            else
            {
                goodMin = true;
            }

            if (max != 16)
            {
                max = Math.Max(16, val);
                StartingStepNumericUpDown.Maximum = max;
            }
            else
            {
                goodMax = true;
            }

            m_bGoodStartStepMinMax = goodMin && goodMax;
        }

        /// <summary>
        /// For a value of 1..16, the step is added to bits 5-12 (0x1FE0) of the current value and
        /// written back, clearing the error. For example, a value of 0x0803 with step 7 gives
        /// 0x0807. Other values only show the error and leave the parameter as it is.
        /// </summary>
        private void Update_StartingStep_Errors()
        {
            int val = (int)Math.Round(StartingStepNumericUpDown.Value);
            if (val >= 1 && val <= 16)
            {
                val += (Wizard.GetCachedParameter(portNumber, m_nStartStepParam).InternalValue & 0x1FE0); // leave unrelated bits alone
                Wizard.WizardErrorProvider.SetError(StartingStepNumericUpDown, "");
                Wizard.GetCachedParameter(portNumber, m_nStartStepParam).SetInternalValue(val);
            }
            else
            {
                Wizard.WizardErrorProvider.SetError(StartingStepNumericUpDown, My.Resources.PF755_HomeCommon_Page2.StartStepToolTip2);
            }
        }

        /// <summary>
        /// Overridden to add the starting step change
        /// </summary>
        /// <returns></returns>
        public override ArrayList GetPendingChanges()
        {
            // Adds one line when the starting step differs from the baseline. The baseline is the
            // drive value if changes to this parameter were already applied, and otherwise the
            // original value; only the low five bits are compared.
            ArrayList retStrings = base.GetPendingChanges();

            if (ProfileControlsShown)
            {
                ParameterID startStep_pID = new ParameterID(portNumber, m_nStartStepParam, ParameterType.RealParameter);
                CachedParameter cpStartStep = Wizard.GetCachedParameter(startStep_pID);

                int orgValue =
                    (Wizard.GetAppliedChangesForParameter(startStep_pID) as ArrayList).Count > 0 ?
                    cpStartStep.DriveInternalValue & 0x1f : cpStartStep.OriginalInternalValue & 0x1f;
                int newValue = Wizard.GetCachedParameter(startStep_pID).InternalValue & 0x1f;
                if (orgValue != newValue)
                {
                    // Format arguments: parameter number, parameter name, bit range text, field
                    // name, old value and new value.
                    retStrings.Add(string.Format(My.Resources.PF755_HomeCommon_Page2.change_start_step_val,
                        m_nStartStepParam, cpStartStep.pi.strName,
                        "0-4", "StrStepSel", orgValue, newValue));
                }
            }

            return retStrings;
        }

        /// <summary>
        /// Overrides OnPageShow
        /// Calls UpdateHomingEnabled because if user navigates to PCAM page and turns off homing, 
        /// then comes back to Home page, stuff is disabled, but check box will be checked.
        /// I don't want to subclass the checkbox just to override OnCheckedChanged to not fire when turned on.
        /// So in either case, UpdateHomingEnabled() gets fired.
        /// Homing Radio Button does not have the issue.
        /// </summary>
        public override void OnPageShow()
        {
            UpdateHomingEnabled();        
            base.OnPageShow();
        }

        /// <summary>
        /// Overrides OnPageUnshow
        /// re-enables disabled stuff for other pages
        /// </summary>
        public override void OnPageUnshow()
        {
            // Only these six controls are restored; the others keep whatever state
            // DisableAllControls or UpdateHomingEnabledStuff left them in.
            UnshowDetails();
            HomeDICheckBox.Enabled = true;
            HomeMarkerCheckBox.Enabled = true;
            ZChannelEnableCheckBox.Enabled = true;
            DIOLHomeLimitDescUnits.Enabled = true; 
            DIFindHomeDescUnits.Enabled = true;
            DIRedefinePositionDescUnits.Enabled = true;
            base.OnPageUnshow();
        }

        protected override void OnLeave(EventArgs e)
        {
            // Leaving the page by focus alone also closes the pop-ups.
            UnshowDetails();
            base.OnLeave(e);
        }

        /// <summary>
        /// Overrides RefreshPageParameters
        /// </summary>
        public override void RefreshPageParameters()
        {
            base.RefreshPageParameters();
            // After the base refresh the speed units may have changed, so the units label is
            // rebuilt.
            UpdateHomeSpeedUnits();
        }
    }
}
