/*
 * Defines a diagnostic wizard on TreeWizardForm, whose ZenmeTro attributes list the supported
 * protocol, client levels, version, platform and devices. The device constructor turns off step
 * warnings and page writing on finish, then adds a WelcomePage and then a ConfigPage. CanFinish
 * always returns false. If m_ForceClose is set before the form loads, OnLoad closes it with an
 * Abort result.
 */
namespace HighSpeedTrendWizard.TrendForm
{
	using HighSpeedTrendWizard.Welcome;
	using HighSpeedTrendWizard.Config;
	using ZenmeTro;
	using SylaTec;
	using System;
	using System.Windows.Forms;
	using System.Text;

	[
		ZenmeTro.WizardDescTip("HighSpeedTrendWizard.Properties.Resources", typeof(HighSpeedTrendForm)), 
		ZenmeTro.WizardType(WizardTypes.Diagnostic), 
		ZenmeTro.SupportedProtocols(ProtocolFlags.DPI), 
		ZenmeTro.SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2), 
		ZenmeTro.SupportedClientVersion("5.02,-1,-1"), 
		ZenmeTro.SupportedPlatforms(PlatformFlags.WIN_32),
		ZenmeTro.CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_LINE, AccessModes.READ_WRITE, "155:1.0")
	]		
	public class HighSpeedTrendForm : TreeWizardForm
	{
		/// <summary>
		/// Internal so other code in this assembly can ask for the close; only OnLoad reads it.
		/// </summary>
		internal bool m_ForceClose;
		
		private System.ComponentModel.IContainer components;
		
		/// <summary>
		/// This constructor adds no pages and leaves the base wizard settings unchanged.
		/// </summary>
		public HighSpeedTrendForm() : 
				base()
		{
			this.InitializeComponent();
		}
		
		public HighSpeedTrendForm(DeviceAccess da) : 
				base(da)
		{
			this.InitializeComponent();
			
			base.WarnIfStepsNotCompleted = false;
			base.WritePagesOnFinish = false;

			AddPage(new WelcomePage());
			AddPage(new ConfigPage());
		}
		
		public override bool CanFinish()
		{
			return false;
		}
		
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			
			if (m_ForceClose == true) {
				this.DialogResult = System.Windows.Forms.DialogResult.Abort;
				this.Close();
				return;
			}
		}
		
		protected override void Dispose(bool disposing)
		{
			if(disposing)
				if(components != null)
					components.Dispose();

			base.Dispose(disposing);
		}
		
		#region Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(HighSpeedTrendForm));
			this.treePagePanel.SuspendLayout();
			this.buttonPanel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.wizardInfoProvider)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.wizardErrorProvider)).BeginInit();
			this.SuspendLayout();
			// 
			// cancelBtn
			// 
			resources.ApplyResources(this.cancelBtn, "cancelBtn");
			this.wizardToolTip.SetToolTip(this.cancelBtn, resources.GetString("cancelBtn.ToolTip"));
			// 
			// hlpButton
			// 
			this.wizardToolTip.SetToolTip(this.hlpButton, resources.GetString("hlpButton.ToolTip"));
			// 
			// nextButton
			// 
			resources.ApplyResources(this.nextButton, "nextButton");
			this.wizardToolTip.SetToolTip(this.nextButton, resources.GetString("nextButton.ToolTip"));
			// 
			// finishButton
			// 
			resources.ApplyResources(this.finishButton, "finishButton");
			this.wizardToolTip.SetToolTip(this.finishButton, resources.GetString("finishButton.ToolTip"));
			// 
			// wizNavTreeView
			// 
			this.wizNavTreeView.LineColor = System.Drawing.Color.Black;
			// 
			// backButton
			// 
			resources.ApplyResources(this.backButton, "backButton");
			this.wizardToolTip.SetToolTip(this.backButton, resources.GetString("backButton.ToolTip"));
			// 
			// wizNavTreeViewImageList
			// 
			this.wizNavTreeViewImageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("wizNavTreeViewImageList.ImageStream")));
			this.wizNavTreeViewImageList.Images.SetKeyName(0, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(1, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(2, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(3, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(4, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(5, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(6, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(7, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(8, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(9, "");
			this.wizNavTreeViewImageList.Images.SetKeyName(10, "");
			// 
			// applyButton
			// 
			this.wizardToolTip.SetToolTip(this.applyButton, resources.GetString("applyButton.ToolTip"));
			// 
			// HighSpeedTrendForm
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Name = "HighSpeedTrendForm";
			this.treePagePanel.ResumeLayout(false);
			this.buttonPanel.ResumeLayout(false);
			this.buttonPanel.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.wizardInfoProvider)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.wizardErrorProvider)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
	}
}
