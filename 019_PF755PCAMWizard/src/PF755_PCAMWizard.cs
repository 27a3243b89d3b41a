/*
 * Builds the PCAM wizard dialog as a tree wizard: the constructor registers its pages in a fixed
 * order, and OnLoad does the setup that needs those pages. OnLoad creates the shared cam
 * information, runs the base load, then shows each page once so every page loads. It then returns
 * to the first page and turns on the common settings on the home page. The home page is found by
 * its position, so the page order is a rule the load step depends on.
 */
using System;
using System.Windows.Forms;
using ZenmeTro;
using SylaTec;
using PF755ProfileWizard;
using PF755ProfileWizard.PF755_HomeCommonPage;
using PF755_StartupWizard;

namespace PF755_PCAMWizard
{
    [SupportedClientVersion("5.02,-1,-1,2.00")]
    [WizardDescTip("PF755_PCAMWizard.Properties.Resources", typeof(PF755_PCAMWizard))]
    [WizardType(WizardTypes.Application)]
    [SupportedProtocols(ProtocolFlags.DPI | ProtocolFlags.Serial | ProtocolFlags.TCPIP | ProtocolFlags.USB)]
    [SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2)]
    [CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "155:1.0")]


    public class PF755_PCAMWizard : TreeWizardForm
    {
        /// <summary>
        /// Stays null until OnLoad runs outside design mode, so AllCamInformation returns null
        /// before then.
        /// </summary>
        AllCamInfo m_AllCamInfo; // Provides Info for both cams.
        public AllCamInfo AllCamInformation { get { return m_AllCamInfo; } }

        /// <summary>
        /// OnLoad reads Pages[1] as the home page, so the home page must remain the second page
        /// added.
        /// </summary>
        public PF755_PCAMWizard(DeviceAccess DA) :
            base(DA)
        {
            // Use this constructor to create the Wizard DLG!
            // Its the only way to set the connection

            // Sets the Wizard's title.
            this.Text = My.Resources.Resources.TreeWizardTitle;

            // Add the Welcome Page.
            this.AddPage(new global::PF755_PCAMWizard.PF755_WelcomePage.PF755_Welcome_Page());

            // Add the Profile Home Page.
            this.AddPage(new PF755_HomeCommon_Page());
            this.AddPage(new global::PF755_PCAMWizard.PF755_ControlSettingsPage.PF755_ControlSettings_Page());
            this.AddPage(new global::PF755_PCAMWizard.PF755_XAxisScalingPage.PF755_XAxisScaling_Page());
            this.AddPage(new global::PF755_PCAMWizard.PF755_YAxisScalingPage.PF755_YAxisScaling_Page());
            this.AddPage(new global::PF755_PCAMWizard.PF755_InfoSummaryPage.PF755_InfoSummary_Page());
            // Each cam page is given its cam number, so passing 1 and 2 gives one page per cam.
            this.AddPage(new global::PF755_PCAMWizard.PF755_CamPage.PF755_Cam_Page(1));
            this.AddPage(new global::PF755_PCAMWizard.PF755_CamPage.PF755_Cam_Page(2));

            // Add our PendingChangesPage.
            this.AddPage(new PendingChangesPage());
        }
        protected override void OnLoad(EventArgs e)
        {
            if (DesignMode == true)
            {
                // The base load still runs in the designer, but the return skips the cam
                // information and the page visits.
                base.OnLoad(e);
                return;  // If in DeisgMode the return is very important.  
            }

            // Any exception here is passed on to the caller, so the wizard does not open with
            // m_AllCamInfo or the common settings unset.
            try
            {
                // Created before base.OnLoad and the page loop, so it already exists when any page
                // is first shown.
                m_AllCamInfo = new AllCamInfo(this);

                // Do any pre-page loading stuff here!
                base.OnLoad(e);

                // All Pages have been created by now. 
                PF755_HomeCommon_Page HP = Pages[1] as PF755_HomeCommon_Page;
                // A page loads when it is first shown: the cam pages write their points and the homing
                // page hides these settings when they load, so every page is shown once here.
                foreach (WizardPage page in Pages)
                {
                    SetCurrentPage(page);
                }
                // Returns to the first page, so the wizard opens at its start after the loop.
                SetCurrentPage(0);

                // Show the Common stuff.
                HP.ShowCommonSettings(true);  // The DLL Doesn't do this by itself
                // This runs after the loop, so settings that the homing page hid while loading are
                // shown again.
                HP.SetPCAMControls = true;

            }
            catch (Exception)
            {
                // A bare throw keeps the original stack trace.
                throw;
            }

        }

        #region Windows Form Designer generated code
        /// <summary>
        /// This method is required for Windows Forms designer support.
        /// Do not change the method contents inside the source code editor. The Forms designer might
        /// not be able to load this method if it was changed manually.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF755_PCAMWizard));
            this.treePagePanel.SuspendLayout();
            this.buttonPanel.SuspendLayout();
            this.WizardsplitContainer.Panel1.SuspendLayout();
            this.WizardsplitContainer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.wizardInfoProvider)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.wizardErrorProvider)).BeginInit();
            this.SuspendLayout();
            // 
            // cancelBtn
            // 
            resources.ApplyResources(this.cancelBtn, "cancelBtn");
            this.wizardInfoProvider.SetError(this.cancelBtn, resources.GetString("cancelBtn.Error"));
            this.wizardErrorProvider.SetError(this.cancelBtn, resources.GetString("cancelBtn.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.cancelBtn, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("cancelBtn.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.cancelBtn, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("cancelBtn.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.cancelBtn, ((int)(resources.GetObject("cancelBtn.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.cancelBtn, ((int)(resources.GetObject("cancelBtn.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.cancelBtn, resources.GetString("cancelBtn.ToolTip"));
            // 
            // hlpButton
            // 
            resources.ApplyResources(this.hlpButton, "hlpButton");
            this.wizardInfoProvider.SetError(this.hlpButton, resources.GetString("hlpButton.Error"));
            this.wizardErrorProvider.SetError(this.hlpButton, resources.GetString("hlpButton.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.hlpButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("hlpButton.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.hlpButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("hlpButton.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.hlpButton, ((int)(resources.GetObject("hlpButton.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.hlpButton, ((int)(resources.GetObject("hlpButton.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.hlpButton, resources.GetString("hlpButton.ToolTip"));
            // 
            // nextButton
            // 
            resources.ApplyResources(this.nextButton, "nextButton");
            this.wizardInfoProvider.SetError(this.nextButton, resources.GetString("nextButton.Error"));
            this.wizardErrorProvider.SetError(this.nextButton, resources.GetString("nextButton.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.nextButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("nextButton.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.nextButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("nextButton.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.nextButton, ((int)(resources.GetObject("nextButton.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.nextButton, ((int)(resources.GetObject("nextButton.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.nextButton, resources.GetString("nextButton.ToolTip"));
            // 
            // finishButton
            // 
            resources.ApplyResources(this.finishButton, "finishButton");
            this.wizardInfoProvider.SetError(this.finishButton, resources.GetString("finishButton.Error"));
            this.wizardErrorProvider.SetError(this.finishButton, resources.GetString("finishButton.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.finishButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("finishButton.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.finishButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("finishButton.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.finishButton, ((int)(resources.GetObject("finishButton.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.finishButton, ((int)(resources.GetObject("finishButton.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.finishButton, resources.GetString("finishButton.ToolTip"));
            // 
            // treePagePanel
            // 
            resources.ApplyResources(this.treePagePanel, "treePagePanel");
            this.wizardInfoProvider.SetError(this.treePagePanel, resources.GetString("treePagePanel.Error"));
            this.wizardErrorProvider.SetError(this.treePagePanel, resources.GetString("treePagePanel.Error1"));
            this.wizardErrorProvider.SetIconAlignment(this.treePagePanel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("treePagePanel.IconAlignment"))));
            this.wizardInfoProvider.SetIconAlignment(this.treePagePanel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("treePagePanel.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.treePagePanel, ((int)(resources.GetObject("treePagePanel.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.treePagePanel, ((int)(resources.GetObject("treePagePanel.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.treePagePanel, resources.GetString("treePagePanel.ToolTip"));
            // 
            // pagePanel
            // 
            resources.ApplyResources(this.pagePanel, "pagePanel");
            this.wizardInfoProvider.SetError(this.pagePanel, resources.GetString("pagePanel.Error"));
            this.wizardErrorProvider.SetError(this.pagePanel, resources.GetString("pagePanel.Error1"));
            this.wizardErrorProvider.SetIconAlignment(this.pagePanel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("pagePanel.IconAlignment"))));
            this.wizardInfoProvider.SetIconAlignment(this.pagePanel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("pagePanel.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.pagePanel, ((int)(resources.GetObject("pagePanel.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.pagePanel, ((int)(resources.GetObject("pagePanel.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.pagePanel, resources.GetString("pagePanel.ToolTip"));
            // 
            // wizNavTreeViewPanel
            // 
            resources.ApplyResources(this.wizNavTreeViewPanel, "wizNavTreeViewPanel");
            this.wizardInfoProvider.SetError(this.wizNavTreeViewPanel, resources.GetString("wizNavTreeViewPanel.Error"));
            this.wizardErrorProvider.SetError(this.wizNavTreeViewPanel, resources.GetString("wizNavTreeViewPanel.Error1"));
            this.wizardErrorProvider.SetIconAlignment(this.wizNavTreeViewPanel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("wizNavTreeViewPanel.IconAlignment"))));
            this.wizardInfoProvider.SetIconAlignment(this.wizNavTreeViewPanel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("wizNavTreeViewPanel.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.wizNavTreeViewPanel, ((int)(resources.GetObject("wizNavTreeViewPanel.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.wizNavTreeViewPanel, ((int)(resources.GetObject("wizNavTreeViewPanel.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.wizNavTreeViewPanel, resources.GetString("wizNavTreeViewPanel.ToolTip"));
            // 
            // wizNavTreeView
            // 
            resources.ApplyResources(this.wizNavTreeView, "wizNavTreeView");
            this.wizardErrorProvider.SetError(this.wizNavTreeView, resources.GetString("wizNavTreeView.Error"));
            this.wizardInfoProvider.SetError(this.wizNavTreeView, resources.GetString("wizNavTreeView.Error1"));
            this.wizardErrorProvider.SetIconAlignment(this.wizNavTreeView, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("wizNavTreeView.IconAlignment"))));
            this.wizardInfoProvider.SetIconAlignment(this.wizNavTreeView, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("wizNavTreeView.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.wizNavTreeView, ((int)(resources.GetObject("wizNavTreeView.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.wizNavTreeView, ((int)(resources.GetObject("wizNavTreeView.IconPadding1"))));
            this.wizNavTreeView.LineColor = System.Drawing.Color.Black;
            this.wizardToolTip.SetToolTip(this.wizNavTreeView, resources.GetString("wizNavTreeView.ToolTip"));
            // 
            // wizNavTreeViewLabel
            // 
            resources.ApplyResources(this.wizNavTreeViewLabel, "wizNavTreeViewLabel");
            this.wizardErrorProvider.SetError(this.wizNavTreeViewLabel, resources.GetString("wizNavTreeViewLabel.Error"));
            this.wizardInfoProvider.SetError(this.wizNavTreeViewLabel, resources.GetString("wizNavTreeViewLabel.Error1"));
            this.wizardErrorProvider.SetIconAlignment(this.wizNavTreeViewLabel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("wizNavTreeViewLabel.IconAlignment"))));
            this.wizardInfoProvider.SetIconAlignment(this.wizNavTreeViewLabel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("wizNavTreeViewLabel.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.wizNavTreeViewLabel, ((int)(resources.GetObject("wizNavTreeViewLabel.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.wizNavTreeViewLabel, ((int)(resources.GetObject("wizNavTreeViewLabel.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.wizNavTreeViewLabel, resources.GetString("wizNavTreeViewLabel.ToolTip"));
            // 
            // buttonPanel
            // 
            resources.ApplyResources(this.buttonPanel, "buttonPanel");
            this.wizardInfoProvider.SetError(this.buttonPanel, resources.GetString("buttonPanel.Error"));
            this.wizardErrorProvider.SetError(this.buttonPanel, resources.GetString("buttonPanel.Error1"));
            this.wizardErrorProvider.SetIconAlignment(this.buttonPanel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("buttonPanel.IconAlignment"))));
            this.wizardInfoProvider.SetIconAlignment(this.buttonPanel, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("buttonPanel.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.buttonPanel, ((int)(resources.GetObject("buttonPanel.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.buttonPanel, ((int)(resources.GetObject("buttonPanel.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.buttonPanel, resources.GetString("buttonPanel.ToolTip"));
            // 
            // buttonPanelTopBorderGroupBox
            // 
            resources.ApplyResources(this.buttonPanelTopBorderGroupBox, "buttonPanelTopBorderGroupBox");
            this.wizardInfoProvider.SetError(this.buttonPanelTopBorderGroupBox, resources.GetString("buttonPanelTopBorderGroupBox.Error"));
            this.wizardErrorProvider.SetError(this.buttonPanelTopBorderGroupBox, resources.GetString("buttonPanelTopBorderGroupBox.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.buttonPanelTopBorderGroupBox, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("buttonPanelTopBorderGroupBox.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.buttonPanelTopBorderGroupBox, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("buttonPanelTopBorderGroupBox.IconAlignment1"))));
            this.wizardErrorProvider.SetIconPadding(this.buttonPanelTopBorderGroupBox, ((int)(resources.GetObject("buttonPanelTopBorderGroupBox.IconPadding"))));
            this.wizardInfoProvider.SetIconPadding(this.buttonPanelTopBorderGroupBox, ((int)(resources.GetObject("buttonPanelTopBorderGroupBox.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.buttonPanelTopBorderGroupBox, resources.GetString("buttonPanelTopBorderGroupBox.ToolTip"));
            // 
            // backButton
            // 
            resources.ApplyResources(this.backButton, "backButton");
            this.wizardInfoProvider.SetError(this.backButton, resources.GetString("backButton.Error"));
            this.wizardErrorProvider.SetError(this.backButton, resources.GetString("backButton.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.backButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("backButton.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.backButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("backButton.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.backButton, ((int)(resources.GetObject("backButton.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.backButton, ((int)(resources.GetObject("backButton.IconPadding1"))));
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
            // WizardsplitContainer
            // 
            resources.ApplyResources(this.WizardsplitContainer, "WizardsplitContainer");
            this.wizardErrorProvider.SetError(this.WizardsplitContainer, resources.GetString("WizardsplitContainer.Error"));
            this.wizardInfoProvider.SetError(this.WizardsplitContainer, resources.GetString("WizardsplitContainer.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.WizardsplitContainer, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("WizardsplitContainer.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.WizardsplitContainer, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("WizardsplitContainer.IconAlignment1"))));
            this.wizardErrorProvider.SetIconPadding(this.WizardsplitContainer, ((int)(resources.GetObject("WizardsplitContainer.IconPadding"))));
            this.wizardInfoProvider.SetIconPadding(this.WizardsplitContainer, ((int)(resources.GetObject("WizardsplitContainer.IconPadding1"))));
            // 
            // WizardsplitContainer.Panel1
            // 
            resources.ApplyResources(this.WizardsplitContainer.Panel1, "WizardsplitContainer.Panel1");
            this.wizardErrorProvider.SetError(this.WizardsplitContainer.Panel1, resources.GetString("WizardsplitContainer.Panel1.Error"));
            this.wizardInfoProvider.SetError(this.WizardsplitContainer.Panel1, resources.GetString("WizardsplitContainer.Panel1.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.WizardsplitContainer.Panel1, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("WizardsplitContainer.Panel1.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.WizardsplitContainer.Panel1, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("WizardsplitContainer.Panel1.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.WizardsplitContainer.Panel1, ((int)(resources.GetObject("WizardsplitContainer.Panel1.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.WizardsplitContainer.Panel1, ((int)(resources.GetObject("WizardsplitContainer.Panel1.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.WizardsplitContainer.Panel1, resources.GetString("WizardsplitContainer.Panel1.ToolTip"));
            // 
            // WizardsplitContainer.Panel2
            // 
            resources.ApplyResources(this.WizardsplitContainer.Panel2, "WizardsplitContainer.Panel2");
            this.wizardErrorProvider.SetError(this.WizardsplitContainer.Panel2, resources.GetString("WizardsplitContainer.Panel2.Error"));
            this.wizardInfoProvider.SetError(this.WizardsplitContainer.Panel2, resources.GetString("WizardsplitContainer.Panel2.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.WizardsplitContainer.Panel2, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("WizardsplitContainer.Panel2.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.WizardsplitContainer.Panel2, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("WizardsplitContainer.Panel2.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.WizardsplitContainer.Panel2, ((int)(resources.GetObject("WizardsplitContainer.Panel2.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.WizardsplitContainer.Panel2, ((int)(resources.GetObject("WizardsplitContainer.Panel2.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.WizardsplitContainer.Panel2, resources.GetString("WizardsplitContainer.Panel2.ToolTip"));
            this.wizardToolTip.SetToolTip(this.WizardsplitContainer, resources.GetString("WizardsplitContainer.ToolTip"));
            // 
            // applyButton
            // 
            resources.ApplyResources(this.applyButton, "applyButton");
            this.wizardInfoProvider.SetError(this.applyButton, resources.GetString("applyButton.Error"));
            this.wizardErrorProvider.SetError(this.applyButton, resources.GetString("applyButton.Error1"));
            this.wizardInfoProvider.SetIconAlignment(this.applyButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("applyButton.IconAlignment"))));
            this.wizardErrorProvider.SetIconAlignment(this.applyButton, ((System.Windows.Forms.ErrorIconAlignment)(resources.GetObject("applyButton.IconAlignment1"))));
            this.wizardInfoProvider.SetIconPadding(this.applyButton, ((int)(resources.GetObject("applyButton.IconPadding"))));
            this.wizardErrorProvider.SetIconPadding(this.applyButton, ((int)(resources.GetObject("applyButton.IconPadding1"))));
            this.wizardToolTip.SetToolTip(this.applyButton, resources.GetString("applyButton.ToolTip"));
            // 
            // wizardInfoProvider
            // 
            resources.ApplyResources(this.wizardInfoProvider, "wizardInfoProvider");
            // 
            // wizardErrorProvider
            // 
            resources.ApplyResources(this.wizardErrorProvider, "wizardErrorProvider");
            // 
            // PF755_PCAMWizard
            // 
            resources.ApplyResources(this, "$this");
            this.Name = "PF755_PCAMWizard";
            this.wizardToolTip.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.treePagePanel.ResumeLayout(false);
            this.buttonPanel.ResumeLayout(false);
            this.buttonPanel.PerformLayout();
            this.WizardsplitContainer.Panel1.ResumeLayout(false);
            this.WizardsplitContainer.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.wizardInfoProvider)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.wizardErrorProvider)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

    }
}
