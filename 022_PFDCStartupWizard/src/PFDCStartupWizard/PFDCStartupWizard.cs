using System;
using ZenmeTro;
using SylaTec;

namespace PFDCStartupWizard
{
	/// <summary>
	/// Startup wizard form of the PowerFlex DC: motor data, one page per analog input (inputs 1-3 at P70-P84,
	/// their tune parameters P259-P261), the current and speed regulator self-tunes, the pending changes last.
	/// </summary>
	[WizardType(WizardTypes.Startup),
	 SupportedProtocols(ProtocolFlags.DPI | ProtocolFlags.Serial | ProtocolFlags.TCPIP | ProtocolFlags.USB),
	 SupportedClientVersion("5.02,-1,-1,1.00"),
	 WizardDescTip("PFDCStartupWizard.Resources", typeof(PFDCStartupWizard)),
	 SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2),
	 CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "40:1.0")]
	public class PFDCStartupWizard : TreeWizardForm
	{
		public PFDCStartupWizard(DeviceAccess da) : base(da)
		{
			Text = ((WizardDescTipAttribute)Attribute.GetCustomAttribute(GetType(), typeof(WizardDescTipAttribute))).WizardDescription;
			// The tune pages ask for pending changes to be applied before they tune.
			ShowApplyButton = true;
			AddPage(new PFDC_MotorData_Page());
			for (int i = 0; i < 3; i++)
				AddPage(new PFDC_AnalogIn_Page.PFDC_AnalogIn_Page { InputNumber = i + 1, PortNumber = 0, SelectParameter = 70 + 5 * i,
					ConfigParameter = 71 + 5 * i, ScaleParameter = 72 + 5 * i, TuneScaleParameter = 73 + 5 * i, OffsetParameter = 74 + 5 * i,
					TuneParameter = 259 + i, JumperText = "S" + (i + 1) });
			AddPage(new PFDC_CurrentRegTune_Page.PFDC_CurrentRegTune_Page());
			AddPage(new PFDC_SpeedRegTune_Page.PFDC_SpeedRegTune_Page());
			AddPage(new PendingChangesPage());
		}
	}
}
