/*
 * A confirmation dialog shown before a wizard runs. The caller fills it with SetSignedWizardInfo
 * or SetUnsignedWizardInfo, shows it, then reads DialogResult and GetAlwaysTrustState. For a
 * signed file, the message comes from an AuthenticodeHelper that has already run its check. Links
 * in the text open the signer certificate through that helper, or the file's http or https info
 * URL. The More Info button opens a separate window whose text depends on whether a helper was
 * supplied.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;


namespace GalroLia
{
	/// <summary>
	/// Summary description for RADrvWizardConfirm.
	/// </summary>
	public class RADrvWizardConfirm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button buttonOK;
		private System.Windows.Forms.Button buttonCancel;
		private System.Windows.Forms.CheckBox alwaysTrust;
		private System.Windows.Forms.Button buttonMoreInfo;
		/// <summary>
		/// Set only by SetSignedWizardInfo. Null means the unsigned layout, which the More Info
		/// handler reads.
		/// </summary>
		private AuthenticodeHelper myAuthHelp;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.LinkLabel confirmationMessage;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

		public RADrvWizardConfirm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RADrvWizardConfirm));
            this.buttonOK = new System.Windows.Forms.Button();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.alwaysTrust = new System.Windows.Forms.CheckBox();
            this.buttonMoreInfo = new System.Windows.Forms.Button();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.confirmationMessage = new System.Windows.Forms.LinkLabel();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // buttonOK
            // 
            resources.ApplyResources(this.buttonOK, "buttonOK");
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Click += new System.EventHandler(this.buttonOK_Click);
            // 
            // buttonCancel
            // 
            resources.ApplyResources(this.buttonCancel, "buttonCancel");
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
            // 
            // alwaysTrust
            // 
            resources.ApplyResources(this.alwaysTrust, "alwaysTrust");
            this.alwaysTrust.Name = "alwaysTrust";
            // 
            // buttonMoreInfo
            // 
            resources.ApplyResources(this.buttonMoreInfo, "buttonMoreInfo");
            this.buttonMoreInfo.Name = "buttonMoreInfo";
            this.buttonMoreInfo.Click += new System.EventHandler(this.buttonMoreInfo_Click);
            // 
            // pictureBox1
            // 
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            // 
            // confirmationMessage
            // 
            resources.ApplyResources(this.confirmationMessage, "confirmationMessage");
            this.confirmationMessage.Name = "confirmationMessage";
            this.confirmationMessage.TabStop = true;
            this.confirmationMessage.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.confirmationMessage_LinkClicked);
            // 
            // RADrvWizardConfirm
            // 
            resources.ApplyResources(this, "$this");
            this.Controls.Add(this.confirmationMessage);
            this.Controls.Add(this.buttonMoreInfo);
            this.Controls.Add(this.alwaysTrust);
            this.Controls.Add(this.buttonCancel);
            this.Controls.Add(this.buttonOK);
            this.Controls.Add(this.pictureBox1);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RADrvWizardConfirm";
            this.ShowInTaskbar = false;
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// Setting DialogResult before Close is what hands OK or Cancel back to the caller.
        /// </summary>
        private void buttonOK_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.OK;

            this.Close();
        }

        private void buttonCancel_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;

            this.Close();
        }
        public void SetSignedWizardInfo(string myFile, AuthenticodeHelper authenticodeHelper)
        {
            myAuthHelp = authenticodeHelper;

            string signingTime = authenticodeHelper.SigningTime;
            string publisherName = authenticodeHelper.PublisherName;
            string caName = authenticodeHelper.CaName;
            string wizardDescription = authenticodeHelper.FileDescription;
            string presentationUrl = authenticodeHelper.FileInfoUrl;

            // An empty or absent description falls back to the file name passed in.
            string wizardDescriptionToUse = (wizardDescription == null || wizardDescription.Length == 0) ? myFile : wizardDescription;
            string messageText = "";

            if (signingTime != null && signingTime != "")
            {
                messageText = String.Format(My.Resources.GalroLiaResource.install_run_wizard + Environment.NewLine + Environment.NewLine, wizardDescriptionToUse, signingTime);
            }
            else
            {
                messageText = String.Format(My.Resources.GalroLiaResource.unkwn_date_time + Environment.NewLine + Environment.NewLine, wizardDescriptionToUse);
            }

            // prev_index marks where publisherName begins in the final text. Later appends only
            // add after it, so the position stays valid for the certificate link.
            int prev_index = messageText.Length;

            messageText += publisherName;

            messageText += String.Format(Environment.NewLine + Environment.NewLine + My.Resources.GalroLiaResource.publisher_auth, caName);
            messageText += String.Format(Environment.NewLine + Environment.NewLine + My.Resources.GalroLiaResource.assert_wizard_safe, publisherName);
            messageText = messageText + Environment.NewLine + Environment.NewLine + My.Resources.GalroLiaResource.run_no_prompt;
            messageText += String.Format(Environment.NewLine + Environment.NewLine + My.Resources.GalroLiaResource.trust_from_publisher, publisherName);

            confirmationMessage.Text = messageText;

            int msgHeight = confirmationMessage.PreferredHeight;

            // Cleared first so that no earlier link stays alongside the ones added below.
            confirmationMessage.Links.Clear();

            if (!string.IsNullOrEmpty(presentationUrl))
            {
                // The description link starts at the position of {0} in the unformatted template
                // and spans the description's length. It lines up with the formatted text only
                // while nothing placed before {0} in that template changes length.
                if (signingTime != null && signingTime != "")
                    confirmationMessage.Links.Add(My.Resources.GalroLiaResource.install_run_wizard.IndexOf("{0}"), wizardDescriptionToUse.Length, presentationUrl);
                else
                    confirmationMessage.Links.Add(My.Resources.GalroLiaResource.unkwn_date_time.IndexOf("{0}"), wizardDescriptionToUse.Length, presentationUrl);
            }

            // The LinkData value "cert_info" marks the publisher-name link; the click handler
            // routes it to ShowCerts.
            confirmationMessage.Links.Add(prev_index, publisherName.Length, "cert_info");

            alwaysTrust.Text = string.Format(My.Resources.GalroLiaResource.always_trust_publisher, publisherName);
        }

        /// <summary>
        /// Unsigned layout: no links, and the trust checkbox is hidden.
        /// </summary>
        public void SetUnsignedWizardInfo(string myFile)
        {
            string messageText = String.Format(My.Resources.GalroLiaResource.install_run_undistributed
                                       + Environment.NewLine + Environment.NewLine
                                       + My.Resources.GalroLiaResource.not_signed, myFile);
            messageText += Environment.NewLine + Environment.NewLine + My.Resources.GalroLiaResource.trust_not_signed + Environment.NewLine + Environment.NewLine + My.Resources.GalroLiaResource.run_no_prompt;

            confirmationMessage.Text = messageText;

            confirmationMessage.Links.Clear();

            this.SuspendLayout();

            alwaysTrust.Hide();
            // The label takes over the checkbox's height, and the form gets a fixed height of 240.
            confirmationMessage.Height += alwaysTrust.Height;
            this.Height = 240;

            this.ResumeLayout();
        }

        public bool GetAlwaysTrustState()
        {
            return alwaysTrust.Checked;
        }

        private void buttonMoreInfo_Click(object sender, System.EventArgs e)
        {
            // The info window calls Show in its own constructor, so creating it is enough. A
            // supplied helper selects the signed text.
            RADrvWizardConfirmInfo cInfo = new RADrvWizardConfirmInfo(myAuthHelp != null);
        }

        private void confirmationMessage_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (e.Link.LinkData.ToString() == "cert_info")
                myAuthHelp.ShowCerts();
            else
            {
                Uri linkUri;
                // Any other link data is opened only if it parses as an absolute http or https
                // URI; anything else is ignored.
                if (Uri.TryCreate(e.Link.LinkData.ToString(), UriKind.Absolute, out linkUri)
                    && (linkUri.Scheme == Uri.UriSchemeHttp || linkUri.Scheme == Uri.UriSchemeHttps))
                    System.Diagnostics.Process.Start(linkUri.AbsoluteUri);
            }
        }
	}
}
