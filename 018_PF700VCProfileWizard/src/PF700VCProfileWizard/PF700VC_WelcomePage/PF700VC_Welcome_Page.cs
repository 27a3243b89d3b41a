/*
 * Welcome page of the profile wizard: on load it fills the tip text and version label, and each
 * time it is shown or refreshed UpdatePage inspects cached drive parameters. It shows a
 * velocity-only notice when positioning is not allowed and offers the startup wizard when any
 * tuning parameter still holds its default. It lists each connection parameter whose drive value
 * differs from the required one and stages the required value in the cache. The wizard is locked
 * on this page until the user ticks the agreement box. The pending, applied and apply overrides
 * then report or write the five staged parameters from the cache.
 */
#region

using System;
using System.Diagnostics;
using System.Collections;
using System.Windows.Forms;

using SylaTec;
using PF700VCStartupWizard;

#endregion

namespace PF700VCProfileWizard.PF700VC_WelcomePage
{
    public partial class PF700VC_Welcome_Page : WizardPage
    {
        #region data definitions

        /// <summary>
        /// Parameters this page reports and writes: the four in paramNewValues plus the bit-field
        /// 238, all of which UpdatePage may stage in the cache.
        /// </summary>
        private readonly int[] m_SettingsParameters = { 178, 168, 88, 190, 238};
        
        /// <summary>
        /// Set by UpdatePage when any of 445, 446 or 449 equals its default value; controls the
        /// startup-wizard controls.
        /// </summary>
        private bool m_bNeedAutoTune = false;
        /// <summary>
        /// Set by UpdatePage when any required setting differs on the drive; with the checkbox it
        /// decides whether the wizard is locked here.
        /// </summary>
        private bool m_bNeedSettings = false;

        #endregion
        #region Ctor

        public PF700VC_Welcome_Page()
        {
            InitializeComponent();
        }

        #endregion
        #region Events

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            
            if (DesignMode)
            {
                return;
            }

            welcomeTipRichTextBox.Rtf = My.Resources.PF700VC_Welcome_Page2.ToolTipMessage;

            System.Reflection.Assembly exeAssembly = System.Reflection.Assembly.GetAssembly(Wizard.GetType());

            Version vi = new Version(FileVersionInfo.GetVersionInfo(exeAssembly.Location).ProductVersion);
            revLabel.Text = vi.Major + "." + vi.Minor + "." + vi.Build;

        }

        public override ArrayList GetPendingChanges()
        {
            ArrayList pendingChanges = base.GetPendingChanges();

            for (int i = 0; i < m_SettingsParameters.Length; i++)
            {
                // Each parameter contributes the wizard's pending-change entries for its current
                // cached Value, appended after the base page's entries.
                pendingChanges.AddRange(Wizard.GetPendingChangesForParameter(m_SettingsParameters[i],
                    Wizard.GetCachedParameter(portNumber, m_SettingsParameters[i]).Value, portNumber));
            }
            return pendingChanges;
        }

        public override ArrayList GetAppliedChanges()
        {
            ArrayList appliedChanges = base.GetAppliedChanges();

            for (int i = 0; i < m_SettingsParameters.Length; i++)
            {
                appliedChanges.AddRange(Wizard.GetAppliedChangesForParameter(m_SettingsParameters[i], portNumber));
            }
            return appliedChanges;
        }

        public override WriteResult ApplyChanges()
        {
            WriteResult wr = base.ApplyChanges();

            for (int i = 0; i < m_SettingsParameters.Length; i++)
            {

                // The cached internal value is written whether or not UpdatePage changed it, and
                // each write result is accumulated onto the base result with +=.
                wr += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, m_SettingsParameters[i]).InternalValue, m_SettingsParameters[i], portNumber);
            }
            return wr;
        }

        /// <summary>
        /// Showing the page re-evaluates from cached values only, without reading the drive again.
        /// </summary>
        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            if (Visible)
            {
                UpdatePage(false);
            }
        }

        public override void RefreshPageParameters()
        {
            base.RefreshPageParameters();
            // An explicit refresh re-reads every inspected parameter from the drive before
            // re-evaluating.
            UpdatePage(true);
        }

        #endregion
        #region Methods

        /// <summary>
        /// bRefresh chooses RefreshAndGetCachedParameter (read from drive) over GetCachedParameter
        /// (cache only) for every parameter checked below.
        /// </summary>
        private void UpdatePage(bool bRefresh)
        {
            #region check if positioning is allowed

            if (((PF700VC_ProfileWizard)Wizard).StepsInformation.PositioningAllowed)
            {
                OnlyVelLabel.Visible = false;
                OnlyVelPic.Visible = false;
            }
            else
            {
                OnlyVelLabel.Visible = true;
                OnlyVelPic.Visible = true;
            }

            #endregion

            #region check if we need to offer auto-tuning option
            int[] paramsToCheck = {445, 446, 449};
            CachedParameter cp;

            // Reset first so a true result from an earlier call does not stick after tuning has
            // been done.
            m_bNeedAutoTune = false;

            foreach (int currParam in paramsToCheck)
            {
                if (bRefresh)
                {
                    cp = Wizard.RefreshAndGetCachedParameter(portNumber, currParam);
                }
                else
                {
                    cp = Wizard.GetCachedParameter(portNumber, currParam);
                }

                // The loop stops at the first parameter still at its default, e.g. 446 at default
                // means 449 is not read.
                if (cp.InternalValue == cp.pi.nDefaultValue)
                {
                    m_bNeedAutoTune = true;
                    break;
                }
            }
            LaunchStartupButton.Visible = m_bNeedAutoTune;
            LaunchStartupLabel.Visible = m_bNeedAutoTune;
            LaunchStartupPic.Visible = m_bNeedAutoTune;

            #endregion

            #region check if we need to offer connection specific settings

            m_bNeedSettings = false;

            RequiredSettingsListBox.Items.Clear();

            // Paired arrays by index: 178 must be 0, 168 must be 0, 88 must be 7, 190 must be 1.
            int[] paramNewValues = { 178, 168, 88, 190};
            int[] paramNewIValues = { 0, 0, 7, 1};
            string errorString;

            for (int i = 0; i < paramNewValues.Length; i++)
            {
                if (bRefresh)
                {
                    cp = Wizard.RefreshAndGetCachedParameter(portNumber, paramNewValues[i]);
                }
                else
                {
                    cp = Wizard.GetCachedParameter(portNumber, paramNewValues[i]);
                }

                // Compared against the drive's value rather than the cached one, so the value
                // staged by SetInternalValue does not hide the mismatch on later calls.
                if (cp.DriveInternalValue != paramNewIValues[i])
                {
                    m_bNeedSettings = true;
                    // The engineering-unit text of the required value comes back through the out
                    // parameter errorString, which is what the list shows.
                    DeviceAccessObj.ConvertParameterInternalValueToEngineer(portNumber, cp.parameterNumber, paramNewIValues[i], out errorString);
                    RequiredSettingsListBox.Items.Add(My.Resources.PF700VC_Welcome_Page2.Parameter + " " + cp.parameterNumber + " [" + cp.pi.strName + "] = " + errorString);
                    cp.SetInternalValue(paramNewIValues[i]);
                }
            }

            int[] bitsToDisable = { 238 };
            // Mask 64 is bit 6, the same index passed to GetEnumText for its label; a drive value
            // of 65 is listed, and the cache becomes 65 & ~64 = 1.
            uint mask = 64;

            for (int i = 0; i < bitsToDisable.Length; i++)
            {
                if (bRefresh)
                {
                    cp = Wizard.RefreshAndGetCachedParameter(portNumber, bitsToDisable[i]);
                }
                else
                {
                    cp = Wizard.GetCachedParameter(portNumber, bitsToDisable[i]);
                }

                if ((cp.DriveInternalValue & mask) != 0)
                {
                    m_bNeedSettings = true;
                    DeviceAccessObj.GetEnumText(portNumber, bitsToDisable[i], 6, out errorString);
                    RequiredSettingsListBox.Items.Add(My.Resources.PF700VC_Welcome_Page2.Parameter + " " + bitsToDisable[i] + " [" + cp.pi.strName + "]: " + errorString + " = 0");
                    cp.SetInternalValue((int)(cp.InternalValue & ~mask));
                }
            }
            #endregion

            // Navigation stays blocked only while settings are needed and the agreement box is
            // unticked.
            Wizard.LockWizardInCurrentPage = ((!RequiredSettingsCheckBox.Checked) && m_bNeedSettings);

            RequiredSettingsCheckBox.Visible = m_bNeedSettings;
            RequiredSettingsLabel.Visible = m_bNeedSettings;
            RequiredSettingsListBox.Visible = m_bNeedSettings;
            RequiredSettingsPic.Visible = m_bNeedSettings;



            ((PF700VC_ProfileWizard)Wizard).StepsInformation.InvalidateValues();

            // Runs after the visibility updates because the error check reads the checkbox's
            // Visible state.
            UpdateAgreeCheckBoxError();
        }

        /// <summary>
        /// The profile wizard is hidden while the startup wizard runs modally, then every page is
        /// refreshed so the tuning parameters are re-read from the drive.
        /// </summary>
        private void LaunchStartupButton_Click(object sender, EventArgs e)
        {
            PF700VCStartupWizard.PF700VCStartupWizard spw = new PF700VCStartupWizard.PF700VCStartupWizard(DeviceAccessObj);

            Wizard.Visible = false;
            Application.DoEvents();
            spw.ShowDialog(this);
            Wizard.Visible = true;
            Application.DoEvents();
            Wizard.RefreshPages();
        }

        private void AgreeToSettingsCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            // Marks the page changed, then UpdatePage recomputes the lock from the new check
            // state.
            Dirty = true;
            UpdatePage(false);

            UpdateAgreeCheckBoxError();
        }

        private void UpdateAgreeCheckBoxError()
        {
            // The warning appears only when the checkbox is visible and unticked; an empty string
            // clears it.
            if ((!RequiredSettingsCheckBox.Visible) || (RequiredSettingsCheckBox.Checked))
            {
                WizardErrorProvider.SetError(RequiredSettingsCheckBox, String.Empty);
            }
            else
            {
                WizardErrorProvider.SetError(RequiredSettingsCheckBox, My.Resources.PF700VC_Welcome_Page2.RequiredSettings_Warning);
            }
        }

        #endregion

    }
}
