namespace PF755ProfileWizard.PF755_HomingWelcomePage
{
    partial class PF755_HomingWelcome_Page
    {
        private System.ComponentModel.IContainer components = null;

        #region Component Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF755_HomingWelcome_Page));
            this.WelcomeLabel = new System.Windows.Forms.Label();
            this.WizardLabel = new System.Windows.Forms.Label();
            this.revLabel = new System.Windows.Forms.Label();
            this.PF755picBox = new System.Windows.Forms.PictureBox();
            this.welcomeTipRichTextBox = new System.Windows.Forms.RichTextBox();
            ((System.ComponentModel.ISupportInitialize)(this.PF755picBox)).BeginInit();
            this.SuspendLayout();
            // 
            // WelcomeLabel
            // 
            resources.ApplyResources(this.WelcomeLabel, "WelcomeLabel");
            this.WelcomeLabel.Name = "WelcomeLabel";
            // 
            // WizardLabel
            // 
            resources.ApplyResources(this.WizardLabel, "WizardLabel");
            this.WizardLabel.ForeColor = System.Drawing.SystemColors.HotTrack;
            this.WizardLabel.Name = "WizardLabel";
            // 
            // revLabel
            // 
            resources.ApplyResources(this.revLabel, "revLabel");
            this.revLabel.ForeColor = System.Drawing.SystemColors.HotTrack;
            this.revLabel.Name = "revLabel";
            // 
            // PF755picBox
            // 
            resources.ApplyResources(this.PF755picBox, "PF755picBox");
            this.PF755picBox.Name = "PF755picBox";
            this.PF755picBox.TabStop = false;
            // 
            // welcomeTipRichTextBox
            // 
            resources.ApplyResources(this.welcomeTipRichTextBox, "welcomeTipRichTextBox");
            this.welcomeTipRichTextBox.BackColor = System.Drawing.SystemColors.Control;
            this.welcomeTipRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.welcomeTipRichTextBox.Name = "welcomeTipRichTextBox";
            this.welcomeTipRichTextBox.ReadOnly = true;
            this.welcomeTipRichTextBox.TabStop = false;
            this.welcomeTipRichTextBox.Text = My.Resources.PF755_HomingWelcome_Page2.P_None;
            // 
            // PF755_HomingWelcome_Page
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.welcomeTipRichTextBox);
            this.Controls.Add(this.PF755picBox);
            this.Controls.Add(this.revLabel);
            this.Controls.Add(this.WizardLabel);
            this.Controls.Add(this.WelcomeLabel);
            this.Name = "PF755_Welcome_Page";
            ((System.ComponentModel.ISupportInitialize)(this.PF755picBox)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        internal System.Windows.Forms.Label WelcomeLabel;
        internal System.Windows.Forms.Label WizardLabel;
        internal System.Windows.Forms.Label revLabel;
        internal System.Windows.Forms.PictureBox PF755picBox;
        internal System.Windows.Forms.RichTextBox welcomeTipRichTextBox;
    }
}
