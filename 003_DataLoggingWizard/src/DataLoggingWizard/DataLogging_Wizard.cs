using System;
using System.Collections.Generic;
using System.Windows.Forms;
using SylaTec;

namespace DataLoggingWizard
{
	/// <summary>
	/// Data logging wizard: the welcome page, the choice of parameters, interval and capture size, then the page
	/// that logs them to a CSV file. Finish stops the logging and closes; Cancel stops it and deletes the file.
	/// </summary>
	[WizardType(WizardTypes.Diagnostic),
	 SupportedProtocols(ProtocolFlags.DPI | ProtocolFlags.Serial | ProtocolFlags.TCPIP | ProtocolFlags.USB),
	 SupportedClientVersion("5.02,-1,-1,1.00"),
	 WizardDescTip("DataLoggingWizard.Properties.Resources", typeof(DataLogging_Wizard)),
	 SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2),
	 CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_LINE, AccessModes.READ_ONLY, "155:1.0")]
	public class DataLogging_Wizard : TreeWizardForm
	{
		public List<ParameterData> m_AllParametersToRead = new List<ParameterData>();
		public TimeSpan ReadPeriod;
		public TimeSpan ReadTime;
		private readonly ProgressPage m_ProgressPage;
		private bool m_Logging;

		public DataLogging_Wizard(DeviceAccess da) : base(da)
		{
			Text = ((WizardDescTipAttribute)Attribute.GetCustomAttribute(GetType(), typeof(WizardDescTipAttribute))).WizardDescription;
			WritePagesOnFinish = false;
			WarnIfStepsNotCompleted = false;
			ClientSize = new System.Drawing.Size(850, 500);
			AddPage(new WelcomePage());
			AddPage(new ParamChoice(this));
			AddPage(m_ProgressPage = new ProgressPage(this));
			SetActiveButtons();
		}

		/// <summary>The logging page opens once there is something to log at a period and for a time.</summary>
		public void SetActiveButtons()
		{
			m_ProgressPage.CanShow = m_AllParametersToRead.Count > 0 && ReadPeriod.TotalMilliseconds > 10 && ReadTime >= ReadPeriod;
			LockWizardInCurrentPage = m_Logging;
		}

		/// <summary>While logging only Finish (stop and close) and Cancel are left.</summary>
		public void StartingLogging()
		{
			m_Logging = true;
			SetActiveButtons();
			finishButton.Enabled = true;
		}

		public void EndLogging()
		{
			if (InvokeRequired)
			{
				BeginInvoke(new MethodInvoker(EndLogging));
				return;
			}
			m_Logging = false;
			SetActiveButtons();
		}

		public override bool CanFinish()
		{
			return CurrentPage == m_ProgressPage;
		}

		/// <summary>Entering the logging page starts the logging.</summary>
		protected override void OnNextButton()
		{
			base.OnNextButton();
			if (CurrentPage == m_ProgressPage)
				m_ProgressPage.Select();
		}

		protected override void OnFinish()
		{
			if (m_ProgressPage.Closing())
				base.OnFinish();
		}

		protected override void OnFormClosing(FormClosingEventArgs e)
		{
			if (DialogResult != DialogResult.OK && !m_ProgressPage.Canceling())
			{
				e.Cancel = true;
				return;
			}
			base.OnFormClosing(e);
		}
	}
}
