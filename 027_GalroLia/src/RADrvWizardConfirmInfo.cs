using System.ComponentModel;
using System.Windows.Forms;

namespace GalroLia
{
	/// <summary>
	/// Summary description for RADrvWizardConfirmInfo.
	/// </summary>
	public class RADrvWizardConfirmInfo : System.Windows.Forms.Form
	{
		private System.Windows.Forms.RichTextBox richTextBox1; 
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public RADrvWizardConfirmInfo(bool isSigned)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			if (isSigned)
			{
				this.Text = My.Resources.GalroLiaResource.sign_wizard_info;
				richTextBox1.Rtf = My.Resources.GalroLiaResource.sign_wizard_text;
			}
			else
			{
				this.Text = My.Resources.GalroLiaResource.unsign_wizard_info;
				richTextBox1.Rtf = My.Resources.GalroLiaResource.unsign_wizard_text;
			}

			Show();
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RADrvWizardConfirmInfo));
            this.richTextBox1 = new System.Windows.Forms.RichTextBox();
            this.SuspendLayout();
            // 
            // richTextBox1
            // 
            resources.ApplyResources(this.richTextBox1, "richTextBox1");
            this.richTextBox1.Name = "richTextBox1";
            this.richTextBox1.ReadOnly = true;
            this.richTextBox1.TabStop = false;
            // 
            // RADrvWizardConfirmInfo
            // 
            resources.ApplyResources(this, "$this");
            this.Controls.Add(this.richTextBox1);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RADrvWizardConfirmInfo";
            this.ShowInTaskbar = false;
            this.ResumeLayout(false);

		}
		#endregion
	}
}
