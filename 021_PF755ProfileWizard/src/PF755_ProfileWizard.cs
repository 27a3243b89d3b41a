using System;
using System.Collections.Generic;
using ZenmeTro;
using SylaTec;
using PF755ProfileWizard.PF755_HomingWelcomePage;
using PF755ProfileWizard.PF755_HomeCommonPage;
using PF755ProfileWizard.PF755_StepPage;
using PF755ProfileWizard.PF755_TuneSummaryPage;

namespace PF755ProfileWizard
{
    /// <summary>
    /// Profile wizard form of the PowerFlex 755: welcome at 0, homing at 1, steps 1..16 at 2..17, the summary at 18,
    /// the pending changes at 19 and the monitor at 20 only when the drive is online.
    /// </summary>
    [WizardType(WizardTypes.Application),
     WizardDescTip("PF755ProfileWizard.Properties.Resources", typeof(PF755_ProfileWizard)),
     SupportedClientVersion("5.02,-1,-1,2.00"),
     SupportedProtocols(ProtocolFlags.DPI | ProtocolFlags.Serial | ProtocolFlags.TCPIP | ProtocolFlags.USB),
     SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2),
     CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "155:1.0")]
    public class PF755_ProfileWizard : TreeWizardForm
    {
        public AllStepsInformation StepsInformation;

        /// <summary>The drive values of the step parameters when they were last read (after a save they are read again).</summary>
        public List<int> InitValueList = new List<int>();
        public bool AreValuesInitialized;

        public PF755_ProfileWizard(DeviceAccess DA) : base(DA)
        {
            Text = My.Resources.Resources.TreeWizardTitle;
            AddPage(new PF755_HomingWelcome_Page());
            AddPage(new PF755_HomeCommon_Page());
            for (int step = 1; step <= 16; step++)
            {
                AddPage(new PF755_Step_Page(step));
            }
            AddPage(new PF755_TuneSummary_Page());
            AddPage(new PendingChangesPage());

            bool online;
            if (DeviceAccessObj.IsDeviceOnline(out online) == 0 && online)
            {
                AddPage(new PF755_Monitor_Page());
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            if (DesignMode) { base.OnLoad(e); return; }

            StepsInformation = new AllStepsInformation(this);
            InitializeValues();
            base.OnLoad(e);

            // A page loads when it is first shown: the homing page hides its profile settings when it loads, and a
            // step page writes the summary's edits of its step only once loaded.
            for (int page = 1; page <= 17; page++)
            {
                SetCurrentPage(page);
            }
            SetCurrentPage(0);
            PF755_HomeCommon_Page home = (PF755_HomeCommon_Page)GetPage(1);
            home.ShowCommonSettings(true);
            home.ShowProfileControls(true);
        }

        /// <summary>Reads the step parameters from the drive unless they were read since the last save.</summary>
        public void InitializeValues()
        {
            if (AreValuesInitialized) return;
            InitValueList.Clear();
            foreach (StepInfo step in StepsInformation.Steps)
            {
                foreach (StepParamEnums param in Enum.GetValues(typeof(StepParamEnums)))
                {
                    InitValueList.Add(RefreshAndGetCachedParameter(portNumber, step.FirstParam + (int)param).InternalValue);
                }
            }
            AreValuesInitialized = true;
        }
    }
}
