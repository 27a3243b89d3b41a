using System;
using ZenmeTro;
using SylaTec;

namespace PF755_StartupWizard
{
	/// <summary>
	/// Startup wizard form of the PowerFlex 755: the drive's date, time and time zone, the pending changes last.
	/// </summary>
	[WizardType(WizardTypes.Startup),
	 SupportedProtocols(ProtocolFlags.DPI | ProtocolFlags.Serial | ProtocolFlags.TCPIP | ProtocolFlags.USB),
	 SupportedClientVersion("5.02,-1,-1,1.00"),
	 WizardDescTip("PF755_StartupWizard.Resources", typeof(PF755_StartupWizard)),
	 SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2),
	 CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "155:1.0")]
	public class PF755_StartupWizard : TreeWizardForm
	{
		public PF755_StartupWizard(DeviceAccess da) : base(da)
		{
			Text = ((WizardDescTipAttribute)Attribute.GetCustomAttribute(GetType(), typeof(WizardDescTipAttribute))).WizardDescription;
			AddPage(new PF755_DateTime(this));
			AddPage(new PendingChangesPage());
		}
	}
}
