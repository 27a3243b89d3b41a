using System;
using ZenmeTro;
using SylaTec;

namespace PF700S_StartupWizard
{
	/// <summary>
	/// Startup wizard form of the PowerFlex 700S: motor feedback (which inserts the set-up pages of the chosen
	/// feedback devices after itself), encoder emulation, the analog outputs, the pending changes last.
	/// </summary>
	[WizardType(WizardTypes.Startup),
	 SupportedProtocols(ProtocolFlags.DPI | ProtocolFlags.Serial | ProtocolFlags.TCPIP | ProtocolFlags.USB),
	 SupportedClientVersion("5.02,-1,-1,1.00"),
	 WizardDescTip("PF700S_StartupWizard.Resources", typeof(PF700S_StartupWizard)),
	 SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2),
	 CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "23:1.0")]
	public class PF700S_StartupWizard : TreeWizardForm
	{
		public PF700S_StartupWizard(DeviceAccess da) : base(da)
		{
			Text = ((WizardDescTipAttribute)Attribute.GetCustomAttribute(GetType(), typeof(WizardDescTipAttribute))).WizardDescription;
			AddPage(new PF700S2_MotorFeedbackConfigPage());
			AddPage(new PF700S2_Emulation());
			AddPage(new PF700S2_AnalogOutPage());
			AddPage(new PF700S2_AnalogOut2Page());
			AddPage(new PendingChangesPage());
		}
	}
}
