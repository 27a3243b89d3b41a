namespace PFDCStartupWizard.PFDC_AnalogIn_Page
{
    partial class PFDC_AnalogIn_Page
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PFDC_AnalogIn_Page));
            this.Label1 = new System.Windows.Forms.Label();
            this.AnalogOut1 = new System.Windows.Forms.TableLayoutPanel();
            this.pictureBox15 = new System.Windows.Forms.PictureBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.label3 = new System.Windows.Forms.Label();
            this.line1 = new System.Windows.Forms.PictureBox();
            this.LineNumLabel1 = new System.Windows.Forms.Label();
            this.pictureBox14 = new System.Windows.Forms.PictureBox();
            this.panel2 = new System.Windows.Forms.Panel();
            this.label5 = new System.Windows.Forms.Label();
            this.line2 = new System.Windows.Forms.PictureBox();
            this.LineNumLabel2 = new System.Windows.Forms.Label();
            this.AnalogIn1SelectLabel = new System.Windows.Forms.Label();
            this.AnalogIn1ScaleLabel = new System.Windows.Forms.Label();
            this.AnalogIn1SelectComboBox = new SylaTec.ParameterComboBox();
            this.AnalogIn1ScaleTextBox = new SylaTec.ParameterTextBox();
            this.AnalogIn1ConfigComboBox = new SylaTec.ParameterComboBox();
            this.AnalogIn1OffsetTextBox = new SylaTec.ParameterTextBox();
            this.AnalogIn1TuneScaleTextBox = new SylaTec.ParameterTextBox();
            this.AnalogIn1ConfigLabel = new System.Windows.Forms.Label();
            this.AnalogIn1OffsetLabel = new System.Windows.Forms.Label();
            this.AnalogIn1TuneLabel = new System.Windows.Forms.Label();
            this.AnalogIn1TuneScaleLabel = new System.Windows.Forms.Label();
            this.AnalogIn1TuneButton = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.AnalogOut1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox15)).BeginInit();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.line1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox14)).BeginInit();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.line2)).BeginInit();
            this.SuspendLayout();
            // 
            // Label1
            // 
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            // 
            // AnalogOut1
            // 
            resources.ApplyResources(this.AnalogOut1, "AnalogOut1");
            this.AnalogOut1.Controls.Add(this.pictureBox15, 0, 1);
            this.AnalogOut1.Controls.Add(this.panel1, 1, 0);
            this.AnalogOut1.Controls.Add(this.pictureBox14, 0, 0);
            this.AnalogOut1.Controls.Add(this.panel2, 1, 1);
            this.AnalogOut1.Name = "AnalogOut1";
            // 
            // pictureBox15
            // 
            resources.ApplyResources(this.pictureBox15, "pictureBox15");
            this.pictureBox15.Image = global::My.Resources.Resources.terminal_33_33;
            this.pictureBox15.Name = "pictureBox15";
            this.pictureBox15.TabStop = false;
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.label3);
            this.panel1.Controls.Add(this.line1);
            this.panel1.Controls.Add(this.LineNumLabel1);
            this.panel1.Name = "panel1";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // line1
            // 
            resources.ApplyResources(this.line1, "line1");
            this.line1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.line1.Name = "line1";
            this.line1.TabStop = false;
            // 
            // LineNumLabel1
            // 
            resources.ApplyResources(this.LineNumLabel1, "LineNumLabel1");
            this.LineNumLabel1.Name = "LineNumLabel1";
            // 
            // pictureBox14
            // 
            resources.ApplyResources(this.pictureBox14, "pictureBox14");
            this.pictureBox14.Image = global::My.Resources.Resources.terminal_33_33;
            this.pictureBox14.Name = "pictureBox14";
            this.pictureBox14.TabStop = false;
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Controls.Add(this.label5);
            this.panel2.Controls.Add(this.line2);
            this.panel2.Controls.Add(this.LineNumLabel2);
            this.panel2.Name = "panel2";
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // line2
            // 
            resources.ApplyResources(this.line2, "line2");
            this.line2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.line2.Name = "line2";
            this.line2.TabStop = false;
            // 
            // LineNumLabel2
            // 
            resources.ApplyResources(this.LineNumLabel2, "LineNumLabel2");
            this.LineNumLabel2.Name = "LineNumLabel2";
            // 
            // AnalogIn1SelectLabel
            // 
            resources.ApplyResources(this.AnalogIn1SelectLabel, "AnalogIn1SelectLabel");
            this.AnalogIn1SelectLabel.Name = "AnalogIn1SelectLabel";
            // 
            // AnalogIn1ScaleLabel
            // 
            resources.ApplyResources(this.AnalogIn1ScaleLabel, "AnalogIn1ScaleLabel");
            this.AnalogIn1ScaleLabel.Name = "AnalogIn1ScaleLabel";
            // 
            // AnalogIn1SelectComboBox
            // 
            this.AnalogIn1SelectComboBox.AllowReserved = false;
            this.AnalogIn1SelectComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AnalogIn1SelectComboBox.FormattingEnabled = true;
            this.AnalogIn1SelectComboBox.HideReserved = true;
            this.AnalogIn1SelectComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.AnalogIn1SelectComboBox, "AnalogIn1SelectComboBox");
            this.AnalogIn1SelectComboBox.Name = "AnalogIn1SelectComboBox";
            this.AnalogIn1SelectComboBox.ParameterNumber = 70;
            this.AnalogIn1SelectComboBox.PortNumber = 0;
            this.AnalogIn1SelectComboBox.SelectedEnum = -1;
            // 
            // AnalogIn1ScaleTextBox
            // 
            this.AnalogIn1ScaleTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.AnalogIn1ScaleTextBox, "AnalogIn1ScaleTextBox");
            this.AnalogIn1ScaleTextBox.Name = "AnalogIn1ScaleTextBox";
            this.AnalogIn1ScaleTextBox.OverrideParameterBounds = false;
            this.AnalogIn1ScaleTextBox.ParameterNumber = 72;
            this.AnalogIn1ScaleTextBox.PortNumber = 0;
            this.AnalogIn1ScaleTextBox.UserEngMaxValue = "0";
            this.AnalogIn1ScaleTextBox.UserEngMinValue = "0";
            this.AnalogIn1ScaleTextBox.UserInternalMaxValue = 0;
            this.AnalogIn1ScaleTextBox.UserInternalMinValue = 0;
            // 
            // AnalogIn1ConfigComboBox
            // 
            this.AnalogIn1ConfigComboBox.AllowReserved = false;
            this.AnalogIn1ConfigComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AnalogIn1ConfigComboBox.FormattingEnabled = true;
            this.AnalogIn1ConfigComboBox.HideReserved = true;
            this.AnalogIn1ConfigComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.AnalogIn1ConfigComboBox, "AnalogIn1ConfigComboBox");
            this.AnalogIn1ConfigComboBox.Name = "AnalogIn1ConfigComboBox";
            this.AnalogIn1ConfigComboBox.ParameterNumber = 71;
            this.AnalogIn1ConfigComboBox.PortNumber = 0;
            this.AnalogIn1ConfigComboBox.SelectedEnum = -1;
            this.AnalogIn1ConfigComboBox.SelectedIndexChanged += new System.EventHandler(this.AnalogIn1ConfigComboBox_SelectedIndexChanged);
            // 
            // AnalogIn1OffsetTextBox
            // 
            this.AnalogIn1OffsetTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.AnalogIn1OffsetTextBox, "AnalogIn1OffsetTextBox");
            this.AnalogIn1OffsetTextBox.Name = "AnalogIn1OffsetTextBox";
            this.AnalogIn1OffsetTextBox.OverrideParameterBounds = false;
            this.AnalogIn1OffsetTextBox.ParameterNumber = 74;
            this.AnalogIn1OffsetTextBox.PortNumber = 0;
            this.AnalogIn1OffsetTextBox.UserEngMaxValue = "0";
            this.AnalogIn1OffsetTextBox.UserEngMinValue = "0";
            this.AnalogIn1OffsetTextBox.UserInternalMaxValue = 0;
            this.AnalogIn1OffsetTextBox.UserInternalMinValue = 0;
            // 
            // AnalogIn1TuneScaleTextBox
            // 
            resources.ApplyResources(this.AnalogIn1TuneScaleTextBox, "AnalogIn1TuneScaleTextBox");
            this.AnalogIn1TuneScaleTextBox.KeepFocusWhenInvalid = false;
            this.AnalogIn1TuneScaleTextBox.Name = "AnalogIn1TuneScaleTextBox";
            this.AnalogIn1TuneScaleTextBox.OverrideParameterBounds = false;
            this.AnalogIn1TuneScaleTextBox.ParameterNumber = 73;
            this.AnalogIn1TuneScaleTextBox.PortNumber = 0;
            this.AnalogIn1TuneScaleTextBox.UserEngMaxValue = "0";
            this.AnalogIn1TuneScaleTextBox.UserEngMinValue = "0";
            this.AnalogIn1TuneScaleTextBox.UserInternalMaxValue = 0;
            this.AnalogIn1TuneScaleTextBox.UserInternalMinValue = 0;
            // 
            // AnalogIn1ConfigLabel
            // 
            resources.ApplyResources(this.AnalogIn1ConfigLabel, "AnalogIn1ConfigLabel");
            this.AnalogIn1ConfigLabel.Name = "AnalogIn1ConfigLabel";
            // 
            // AnalogIn1OffsetLabel
            // 
            resources.ApplyResources(this.AnalogIn1OffsetLabel, "AnalogIn1OffsetLabel");
            this.AnalogIn1OffsetLabel.Name = "AnalogIn1OffsetLabel";
            // 
            // AnalogIn1TuneLabel
            // 
            resources.ApplyResources(this.AnalogIn1TuneLabel, "AnalogIn1TuneLabel");
            this.AnalogIn1TuneLabel.Name = "AnalogIn1TuneLabel";
            // 
            // AnalogIn1TuneScaleLabel
            // 
            resources.ApplyResources(this.AnalogIn1TuneScaleLabel, "AnalogIn1TuneScaleLabel");
            this.AnalogIn1TuneScaleLabel.Name = "AnalogIn1TuneScaleLabel";
            // 
            // AnalogIn1TuneButton
            // 
            resources.ApplyResources(this.AnalogIn1TuneButton, "AnalogIn1TuneButton");
            this.AnalogIn1TuneButton.Name = "AnalogIn1TuneButton";
            this.AnalogIn1TuneButton.UseVisualStyleBackColor = true;
            this.AnalogIn1TuneButton.Click += new System.EventHandler(this.AnalogIn1TuneButton_Click);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // PFDC_AnalogIn_Page
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.AnalogIn1TuneButton);
            this.Controls.Add(this.AnalogIn1TuneScaleTextBox);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.AnalogIn1ScaleLabel);
            this.Controls.Add(this.AnalogIn1SelectLabel);
            this.Controls.Add(this.AnalogIn1OffsetTextBox);
            this.Controls.Add(this.AnalogIn1OffsetLabel);
            this.Controls.Add(this.AnalogIn1ConfigLabel);
            this.Controls.Add(this.AnalogIn1ScaleTextBox);
            this.Controls.Add(this.AnalogIn1SelectComboBox);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.AnalogIn1TuneLabel);
            this.Controls.Add(this.AnalogOut1);
            this.Controls.Add(this.AnalogIn1ConfigComboBox);
            this.Controls.Add(this.AnalogIn1TuneScaleLabel);
            this.Name = "PFDC_AnalogIn_Page";
            this.AnalogOut1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox15)).EndInit();
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.line1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox14)).EndInit();
            this.panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.line2)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        internal System.Windows.Forms.Label Label1;
        private System.Windows.Forms.TableLayoutPanel AnalogOut1;
        protected System.Windows.Forms.Label AnalogIn1SelectLabel;
        private System.Windows.Forms.Panel panel2;
        protected System.Windows.Forms.Label label5;
        protected System.Windows.Forms.PictureBox line2;
        protected System.Windows.Forms.Label LineNumLabel2;
        private System.Windows.Forms.Panel panel1;
        protected System.Windows.Forms.Label label3;
        protected System.Windows.Forms.PictureBox line1;
        protected System.Windows.Forms.Label LineNumLabel1;
        protected System.Windows.Forms.Label AnalogIn1ScaleLabel;
        protected System.Windows.Forms.PictureBox pictureBox14;
        protected System.Windows.Forms.PictureBox pictureBox15;
        private SylaTec.ParameterComboBox AnalogIn1SelectComboBox;
        private SylaTec.ParameterTextBox AnalogIn1ScaleTextBox;
        private SylaTec.ParameterComboBox AnalogIn1ConfigComboBox;
        private SylaTec.ParameterTextBox AnalogIn1OffsetTextBox;
        private SylaTec.ParameterTextBox AnalogIn1TuneScaleTextBox;
        protected System.Windows.Forms.Label AnalogIn1ConfigLabel;
        protected System.Windows.Forms.Label AnalogIn1OffsetLabel;
        protected System.Windows.Forms.Label AnalogIn1TuneLabel;
        protected System.Windows.Forms.Label AnalogIn1TuneScaleLabel;
        private System.Windows.Forms.Button AnalogIn1TuneButton;
        protected System.Windows.Forms.Label label2;
    }
}
