namespace PF700VCProfileWizard.PF700VC_WelcomePage
{
    partial class PF700VC_Welcome_Page
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(PF700VC_Welcome_Page));
            this.OnlyVelPic = new System.Windows.Forms.Label();
            this.OnlyVelLabel = new System.Windows.Forms.Label();
            this.LaunchStartupPic = new System.Windows.Forms.Label();
            this.LaunchStartupButton = new System.Windows.Forms.Button();
            this.LaunchStartupLabel = new System.Windows.Forms.Label();
            this.RequiredSettingsListBox = new System.Windows.Forms.ListBox();
            this.RequiredSettingsCheckBox = new System.Windows.Forms.CheckBox();
            this.RequiredSettingsPic = new System.Windows.Forms.Label();
            this.RequiredSettingsLabel = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.PF700VCpicBox = new System.Windows.Forms.PictureBox();
            this.welcomeTipRichTextBox = new System.Windows.Forms.RichTextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.revLabel = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.PF700VCpicBox)).BeginInit();
            this.SuspendLayout();
            resources.ApplyResources(this.OnlyVelPic, "OnlyVelPic");
            this.OnlyVelPic.Name = "OnlyVelPic";
            resources.ApplyResources(this.OnlyVelLabel, "OnlyVelLabel");
            this.OnlyVelLabel.Name = "OnlyVelLabel";
            resources.ApplyResources(this.LaunchStartupPic, "LaunchStartupPic");
            this.LaunchStartupPic.Name = "LaunchStartupPic";
            resources.ApplyResources(this.LaunchStartupButton, "LaunchStartupButton");
            this.LaunchStartupButton.Name = "LaunchStartupButton";
            this.LaunchStartupButton.UseVisualStyleBackColor = true;
            this.LaunchStartupButton.Click += new System.EventHandler(this.LaunchStartupButton_Click);
            resources.ApplyResources(this.LaunchStartupLabel, "LaunchStartupLabel");
            this.LaunchStartupLabel.Name = "LaunchStartupLabel";
            this.RequiredSettingsListBox.BackColor = global::System.Drawing.SystemColors.Control;
            this.RequiredSettingsListBox.FormattingEnabled = true;
            resources.ApplyResources(this.RequiredSettingsListBox, "RequiredSettingsListBox");
            this.RequiredSettingsListBox.Name = "RequiredSettingsListBox";
            resources.ApplyResources(this.RequiredSettingsCheckBox, "RequiredSettingsCheckBox");
            this.RequiredSettingsCheckBox.Name = "RequiredSettingsCheckBox";
            this.RequiredSettingsCheckBox.UseVisualStyleBackColor = true;
            this.RequiredSettingsCheckBox.CheckedChanged += new System.EventHandler(this.AgreeToSettingsCheckBox_CheckedChanged);
            resources.ApplyResources(this.RequiredSettingsPic, "RequiredSettingsPic");
            this.RequiredSettingsPic.Name = "RequiredSettingsPic";
            resources.ApplyResources(this.RequiredSettingsLabel, "RequiredSettingsLabel");
            this.RequiredSettingsLabel.Name = "RequiredSettingsLabel";
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            resources.ApplyResources(this.PF700VCpicBox, "PF700VCpicBox");
            this.PF700VCpicBox.Name = "PF700VCpicBox";
            this.PF700VCpicBox.TabStop = false;
            resources.ApplyResources(this.welcomeTipRichTextBox, "welcomeTipRichTextBox");
            this.welcomeTipRichTextBox.BackColor = global::System.Drawing.SystemColors.Control;
            this.welcomeTipRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.welcomeTipRichTextBox.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.welcomeTipRichTextBox.Name = "welcomeTipRichTextBox";
            this.welcomeTipRichTextBox.ReadOnly = true;
            this.welcomeTipRichTextBox.TabStop = false;
            resources.ApplyResources(this.label3, "label3");
            this.label3.ForeColor = global::System.Drawing.SystemColors.HotTrack;
            this.label3.Name = "label3";
            resources.ApplyResources(this.revLabel, "revLabel");
            this.revLabel.ForeColor = global::System.Drawing.SystemColors.HotTrack;
            this.revLabel.Name = "revLabel";
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.RequiredSettingsListBox);
            this.Controls.Add(this.LaunchStartupPic);
            this.Controls.Add(this.RequiredSettingsCheckBox);
            this.Controls.Add(this.LaunchStartupButton);
            this.Controls.Add(this.RequiredSettingsPic);
            this.Controls.Add(this.RequiredSettingsLabel);
            this.Controls.Add(this.LaunchStartupLabel);
            this.Controls.Add(this.OnlyVelPic);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.OnlyVelLabel);
            this.Controls.Add(this.revLabel);
            this.Controls.Add(this.welcomeTipRichTextBox);
            this.Controls.Add(this.PF700VCpicBox);
            this.Controls.Add(this.label2);
            this.Name = "PF700VC_Welcome_Page";
            ((System.ComponentModel.ISupportInitialize)(this.PF700VCpicBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.Label LaunchStartupLabel;
        private System.Windows.Forms.Button LaunchStartupButton;
        internal System.Windows.Forms.Label label2;
        internal System.Windows.Forms.PictureBox PF700VCpicBox;
        internal System.Windows.Forms.RichTextBox welcomeTipRichTextBox;
        internal System.Windows.Forms.Label label3;
        internal System.Windows.Forms.Label revLabel;
        protected System.Windows.Forms.Label OnlyVelPic;
        private System.Windows.Forms.Label OnlyVelLabel;
        protected System.Windows.Forms.Label LaunchStartupPic;
        private System.Windows.Forms.CheckBox RequiredSettingsCheckBox;
        private System.Windows.Forms.ListBox RequiredSettingsListBox;

        #endregion

        protected System.Windows.Forms.Label RequiredSettingsPic;
        private System.Windows.Forms.Label RequiredSettingsLabel;
    }
}
