/*
 * Sets up the wizard's welcome page: after the designer builds the controls, the constructor shows
 * the assembly's product version in label1 and loads formatted tip text from resources into a
 * read-only rich text box.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Reflection;
using System.Diagnostics;

namespace DataLoggingWizard
{
	/// <summary>
	/// Summary description for WelcomePage.
	/// </summary>
	public class WelcomePage : SylaTec.WizardPage
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.RichTextBox welcomeTipRichTextBox;
		internal System.Windows.Forms.Label label3;

		public WelcomePage()
		{
			InitializeComponent();

			// Set our version string
			Assembly asmbl = Assembly.GetAssembly(this.GetType());
			// The file's ProductVersion string is parsed into a Version, so it must be dotted
			// numbers.
			Version ver = new Version(System.Diagnostics.FileVersionInfo.GetVersionInfo(asmbl.Location).ProductVersion);
			label1.Text = ver.Major.ToString() + '.' + ver.Minor.ToString() + '.' + ver.Build.ToString();

			welcomeTipRichTextBox.Rtf = My.Resources.WelcomePage2.WelcomeLineRTF;

		}

		protected override void Dispose( bool disposing )
		{
			// Clean up any resources being used.
			if( disposing )
			{
				// Only managed components are released, and only when disposing is true.
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WelcomePage));
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.welcomeTipRichTextBox = new System.Windows.Forms.RichTextBox();
			this.label3 = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.SuspendLayout();
			// 
			// pictureBox1
			// 
			resources.ApplyResources(this.pictureBox1, "pictureBox1");
			this.pictureBox1.InitialImage = null;
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.TabStop = false;
			// 
			// label1
			// 
			resources.ApplyResources(this.label1, "label1");
			this.label1.ForeColor = System.Drawing.SystemColors.HotTrack;
			this.label1.Name = "label1";
			// 
			// label2
			// 
			resources.ApplyResources(this.label2, "label2");
			this.label2.ForeColor = System.Drawing.SystemColors.HotTrack;
			this.label2.Name = "label2";
			// 
			// welcomeTipRichTextBox
			// 
			resources.ApplyResources(this.welcomeTipRichTextBox, "welcomeTipRichTextBox");
			this.welcomeTipRichTextBox.BackColor = System.Drawing.SystemColors.Control;
			this.welcomeTipRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.welcomeTipRichTextBox.Name = "welcomeTipRichTextBox";
			this.welcomeTipRichTextBox.ReadOnly = true;
			this.welcomeTipRichTextBox.ShowSelectionMargin = true;
			this.welcomeTipRichTextBox.TabStop = false;
			// 
			// label3
			// 
			resources.ApplyResources(this.label3, "label3");
			this.label3.Name = "label3";
			// 
			// WelcomePage
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.label3);
			this.Controls.Add(this.pictureBox1);
			this.Controls.Add(this.welcomeTipRichTextBox);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.label2);
			this.Name = "WelcomePage";
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			this.ResumeLayout(false);
		}

		#endregion
	}

}
