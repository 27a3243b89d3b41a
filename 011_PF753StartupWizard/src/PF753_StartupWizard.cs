/*
 * Defines the PowerFlex 753 startup wizard, whose attributes declare where it applies and whose
 * constructor sets its title and pages.
 */
using System;
using ZenmeTro;
using SylaTec;

namespace PF753_StartupWizard
{
	/// <summary>
	/// Startup wizard form of the PowerFlex 753: the start/stop inputs, the other digital inputs, the pending changes last.
	/// </summary>
	[WizardType(WizardTypes.Startup),
	 SupportedProtocols(ProtocolFlags.DPI | ProtocolFlags.Serial | ProtocolFlags.TCPIP | ProtocolFlags.USB),
	 SupportedClientVersion("5.02,-1,-1,1.00"),
	 WizardDescTip("PF753_StartupWizard.Resources", typeof(PF753_StartupWizard)),
	 SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2),
	 CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "153:1.0")]
	public class PF753_StartupWizard : TreeWizardForm
	{
		public PF753_StartupWizard(DeviceAccess da) : base(da)
		{
			// The title comes from the WizardDescTip attribute, and OnLoad keeps it as the base of
			// the page-of title.
			Text = ((WizardDescTipAttribute)Attribute.GetCustomAttribute(GetType(), typeof(WizardDescTipAttribute))).WizardDescription;
			AddPage(new PF753_StartStop(this));
			AddPage(new PF753_DIOther(this));
			// Added last, so the pending changes page lists the changes of both pages before it.
			AddPage(new PendingChangesPage());
		}
	}
}
