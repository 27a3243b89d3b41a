/*
 * Runs a guided download wizard over one AdcInfo. The constructor adds four pages in a fixed order
 * (start, download, write-error, summary) to the TreeWizardForm base. The pages steer navigation
 * back through this form: TryStartDownload validates the settings and moves to the download page,
 * that page's worker calls ShowPageAfterDownload when it finishes, and its finish button calls
 * ShowSummaryPage. FinishSuccessful is shared state that the download page updates as it runs.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using ZenmeTro;
using RADrvAPIDT;
using SylaTec;
using AdcAuditorWizard.Properties;

namespace AdcAuditorWizard
{
    /// <summary>
    /// Traditional tree style wizard to give a guided step-by-step approach to download parameter data into a drive
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class AdcAuditorForm : TreeWizardForm
    {
        /// <summary>
        /// Only the AdcInfo constructor sets this; the designer constructor leaves it null, so the
        /// page flow needs the other constructor.
        /// </summary>
        private AdcInfo m_adcInfo;
        /// <summary>
        /// Gets the instance of the downloading page
        /// </summary>
        public DownloadPage DownloadPage
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets the instance of the write error page
        /// </summary>
        public WriteErrSolPage WriteErrorPage
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets the instance of the summary page
        /// </summary>
        public SummaryPage SummaryPage
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets the AdcInfo used as the basis for this wizard
        /// </summary>
        public AdcInfo AdcInfo
        {
            get { return m_adcInfo; }
        }

        /// <summary>
        /// The download page sets this to true at the start of each run and clears it on a config
        /// error, a failed port write, a cancel or an abort.
        /// </summary>
        public bool FinishSuccessful
        {
            get;
            set;
        }

        internal ValidateDevice Validator
        {
            get;
            private set;
        }
        public AdcAuditorForm()
        {
            InitializeComponent();
        }
        /// <summary>
        /// adcInfo.FullDA is passed to the base before anything else runs, so it must already be
        /// set. The order of the AddPage calls fixes the page order that ShowPageAfterDownload
        /// relies on.
        /// </summary>
        public AdcAuditorForm(AdcInfo adcInfo)
            : base(adcInfo.FullDA)
        {
            m_adcInfo = adcInfo;
            Validator = new ValidateDevice(this, m_adcInfo.FullDA);

            InitializeComponent();

            // Sizes the split container to the client area minus a 24-pixel strip.
            WizardsplitContainer.Height = this.ClientRectangle.Height - 24;

            AdcAuditorStartPage startPage = new AdcAuditorStartPage(this);
            autoHelp1.SetUseAutoHelp(startPage, true);
            this.AddPage(startPage);

            DownloadPage = new DownloadPage(this);
            autoHelp1.SetUseAutoHelp(DownloadPage, true);
            this.AddPage(DownloadPage);

            WriteErrorPage = new WriteErrSolPage(this);
            autoHelp1.SetUseAutoHelp(WriteErrorPage, true);
            this.AddPage(WriteErrorPage);

            SummaryPage = new SummaryPage(this);
            autoHelp1.SetUseAutoHelp(SummaryPage, true);
            this.AddPage(SummaryPage);

        }

        /// <summary>
        /// With unsaved write-error edits, answering Yes cancels the close and retries the download
        /// instead. Otherwise every page's Dirty flag is cleared before base closing runs.
        /// </summary>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (WriteErrorPage.HasEdits)
            {
                DialogResult result = MessageBox.Show(Resources.ConfirmClose_Edit, string.Empty, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
                if (result == DialogResult.Yes)
                {
                    e.Cancel = true;
                    TryStartDownload();
                    return;
                }
            }
            foreach (WizardPage wizPage in Pages)
            {
                wizPage.Dirty = false;
            }
            base.OnFormClosing(e);
        }

        /// <summary>
        /// Validates the settings to download and shows the download page
        /// </summary>
        public void TryStartDownload()
        {
            // A null or empty string means the settings passed validation. Otherwise the message
            // is shown and the wizard stays on the current page. Showing DownloadPage starts a
            // download through its OnPageShow.
            string errString = ValidateDevice.UpdateToDownload(AdcInfo);
            if (!string.IsNullOrEmpty(errString))
            {
                MessageBox.Show(errString);
                return;
            }

            SetCurrentPage(DownloadPage);
        }

        internal void ShowSummaryPage()
        {
            SetCurrentPage(SummaryPage);
        }

        internal void ShowPageAfterDownload()
        {

            // Any failed write or any config problem on any port routes to the write-error page so
            // it can be fixed and retried.
            if (m_adcInfo.HasAtLeastOneWriteError() || m_adcInfo.HasAtLeastOneConfigProblem())
            {
                SetCurrentPage(WriteErrorPage);
            }
            else
            {
                // With nothing to fix, the write-error page is skipped and the wizard moves to the
                // node after it. The constructor adds the summary page in that position.
                SetCurrentPage(GetNextWizardPageTreeNode(FindWizardPageTreeNode(WriteErrorPage)));
            }
        }

        /// <summary>
        /// Get the help for the desired control
        /// </summary>
        /// <param name="control"></param>
        public void RequestHelp(System.Windows.Forms.Control control)
        {
            this.autoHelp1.RequestHelp(control);
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AdcAuditorForm));
            this.autoHelp1 = new DiagramWizard.AutoHelp(this.components);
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
            // treePagePanel
            // 
            resources.ApplyResources(this.treePagePanel, "treePagePanel");
            // 
            // pagePanel
            // 
            resources.ApplyResources(this.pagePanel, "pagePanel");
            // 
            // wizNavTreeViewPanel
            // 
            resources.ApplyResources(this.wizNavTreeViewPanel, "wizNavTreeViewPanel");
            // 
            // wizNavTreeView
            // 
            this.wizNavTreeView.LineColor = System.Drawing.Color.Black;
            // 
            // buttonPanel
            // 
            resources.ApplyResources(this.buttonPanel, "buttonPanel");
            // 
            // buttonPanelTopBorderGroupBox
            // 
            resources.ApplyResources(this.buttonPanelTopBorderGroupBox, "buttonPanelTopBorderGroupBox");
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
            // WizardsplitContainer
            // 
            this.WizardsplitContainer.Panel1Collapsed = true;
            // 
            // applyButton
            // 
            this.wizardToolTip.SetToolTip(this.applyButton, resources.GetString("applyButton.ToolTip"));
            // 
            // autoHelp1
            // 
            this.autoHelp1.OverrideHelpFileName = "PVDrives";
            bool is64bits = !string.IsNullOrEmpty(Environment.GetEnvironmentVariable("PROCESSOR_ARCHITEW6432")) ;
            if( is64bits )
                this.autoHelp1.RegistryKeyPath = "HKEY_LOCAL_MACHINE\\SOFTWARE\\Wow6432Node\\Fenlevio Software\\DrivesAOP";
            else
                this.autoHelp1.RegistryKeyPath = "HKEY_LOCAL_MACHINE\\SOFTWARE\\Fenlevio Software\\DrivesAOP";
            this.autoHelp1.RegistryKeyValue = "PeripheralGroupsPath";
            // 
            // AdcAuditorForm
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "AdcAuditorForm";
            this.ShowIcon = false;
            this.ShowNavigationTree = false;
            this.ShowPageOfInTitle = false;
            this.autoHelp1.SetUseAutoHelp(this, true);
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
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Each page and the form are registered with this component, and RequestHelp routes
        /// through it.
        /// </summary>
        private DiagramWizard.AutoHelp autoHelp1;
    }
}
