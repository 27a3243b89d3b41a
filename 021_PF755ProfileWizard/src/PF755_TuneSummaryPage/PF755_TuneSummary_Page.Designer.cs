using SylaTec;

namespace PF755ProfileWizard.PF755_TuneSummaryPage
{
    partial class PF755_TuneSummary_Page
    {
        private System.ComponentModel.IContainer components = null;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF755_TuneSummary_Page));
            this.TitleLabel = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.SpeedDesiredBWTextBox = new SylaTec.ParameterTextBox();
            this.KpSpeedLoopTextBox = new SylaTec.ParameterTextBox();
            this.KiSpeedLoopTextBox = new SylaTec.ParameterTextBox();
            this.PosRegGainTextBox = new SylaTec.ParameterTextBox();
            this.EncPosTolTextBox = new SylaTec.ParameterTextBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.SaveSummaryButton = new System.Windows.Forms.ToolStripButton();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.parameterDescUnits1 = new SylaTec.ParameterDescUnits();
            this.KiSpeedLoopDescUnits = new SylaTec.ParameterDescUnits();
            this.KpSpeedLoopDescUnits = new SylaTec.ParameterDescUnits();
            this.parameterDescUnits4 = new SylaTec.ParameterDescUnits();
            this.parameterDescUnits5 = new SylaTec.ParameterDescUnits();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.panel1.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.parameterDescUnits1.SuspendLayout();
            this.KiSpeedLoopDescUnits.SuspendLayout();
            this.KpSpeedLoopDescUnits.SuspendLayout();
            this.parameterDescUnits4.SuspendLayout();
            this.parameterDescUnits5.SuspendLayout();
            this.SuspendLayout();
            // 
            // TitleLabel
            // 
            this.TitleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.TitleLabel.Location = new System.Drawing.Point(0, 0);
            this.TitleLabel.Name = "TitleLabel";
            this.TitleLabel.Size = new System.Drawing.Size(535, 24);
            this.TitleLabel.TabIndex = 0;
            this.TitleLabel.Text = "Profile Summary";
            this.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(3, 33);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(40, 13);
            this.label1.TabIndex = 1;
            this.label1.Text = "Tuning";
            // 
            // SpeedDesiredBWTextBox
            // 
            this.SpeedDesiredBWTextBox.KeepFocusWhenInvalid = false;
            this.SpeedDesiredBWTextBox.Location = new System.Drawing.Point(108, 0);
            this.SpeedDesiredBWTextBox.Name = "SpeedDesiredBWTextBox";
            this.SpeedDesiredBWTextBox.OverrideParameterBounds = false;
            this.SpeedDesiredBWTextBox.ParameterID = new ParameterID(0, 95, ParameterType.RealParameter);
            this.SpeedDesiredBWTextBox.ParameterNumber = 95;
            this.SpeedDesiredBWTextBox.PortNumber = 0;
            this.SpeedDesiredBWTextBox.ReadOnly = true;
            this.SpeedDesiredBWTextBox.Size = new System.Drawing.Size(100, 20);
            this.SpeedDesiredBWTextBox.TabIndex = 13;
            this.SpeedDesiredBWTextBox.UserEngMaxValue = "0";
            this.SpeedDesiredBWTextBox.UserEngMinValue = "0";
            this.SpeedDesiredBWTextBox.UserInternalMaxValue = 0;
            this.SpeedDesiredBWTextBox.UserInternalMinValue = 0;
            // 
            // KpSpeedLoopTextBox
            // 
            this.KpSpeedLoopTextBox.KeepFocusWhenInvalid = false;
            this.KpSpeedLoopTextBox.Location = new System.Drawing.Point(90, 0);
            this.KpSpeedLoopTextBox.Name = "KpSpeedLoopTextBox";
            this.KpSpeedLoopTextBox.OverrideParameterBounds = false;
            this.KpSpeedLoopTextBox.ParameterID = new ParameterID(0, 645, ParameterType.RealParameter);
            this.KpSpeedLoopTextBox.ParameterNumber = 645;
            this.KpSpeedLoopTextBox.PortNumber = 0;
            this.KpSpeedLoopTextBox.ReadOnly = true;
            this.KpSpeedLoopTextBox.Size = new System.Drawing.Size(100, 20);
            this.KpSpeedLoopTextBox.TabIndex = 25;
            this.KpSpeedLoopTextBox.UserEngMaxValue = "0";
            this.KpSpeedLoopTextBox.UserEngMinValue = "0";
            this.KpSpeedLoopTextBox.UserInternalMaxValue = 0;
            this.KpSpeedLoopTextBox.UserInternalMinValue = 0;
            // 
            // KiSpeedLoopTextBox
            // 
            this.KiSpeedLoopTextBox.KeepFocusWhenInvalid = false;
            this.KiSpeedLoopTextBox.Location = new System.Drawing.Point(83, 0);
            this.KiSpeedLoopTextBox.Name = "KiSpeedLoopTextBox";
            this.KiSpeedLoopTextBox.OverrideParameterBounds = false;
            this.KiSpeedLoopTextBox.ParameterID = new ParameterID(0, 647, ParameterType.RealParameter);
            this.KiSpeedLoopTextBox.ParameterNumber = 647;
            this.KiSpeedLoopTextBox.PortNumber = 0;
            this.KiSpeedLoopTextBox.ReadOnly = true;
            this.KiSpeedLoopTextBox.Size = new System.Drawing.Size(100, 20);
            this.KiSpeedLoopTextBox.TabIndex = 24;
            this.KiSpeedLoopTextBox.UserEngMaxValue = "0";
            this.KiSpeedLoopTextBox.UserEngMinValue = "0";
            this.KiSpeedLoopTextBox.UserInternalMaxValue = 0;
            this.KiSpeedLoopTextBox.UserInternalMinValue = 0;
            // 
            // PosRegGainTextBox
            // 
            this.PosRegGainTextBox.KeepFocusWhenInvalid = false;
            this.PosRegGainTextBox.Location = new System.Drawing.Point(99, 0);
            this.PosRegGainTextBox.Name = "PosRegGainTextBox";
            this.PosRegGainTextBox.OverrideParameterBounds = false;
            this.PosRegGainTextBox.ParameterID = new ParameterID(0, 839, ParameterType.RealParameter);
            this.PosRegGainTextBox.ParameterNumber = 839;
            this.PosRegGainTextBox.PortNumber = 0;
            this.PosRegGainTextBox.ReadOnly = true;
            this.PosRegGainTextBox.Size = new System.Drawing.Size(100, 20);
            this.PosRegGainTextBox.TabIndex = 22;
            this.PosRegGainTextBox.UserEngMaxValue = "0";
            this.PosRegGainTextBox.UserEngMinValue = "0";
            this.PosRegGainTextBox.UserInternalMaxValue = 0;
            this.PosRegGainTextBox.UserInternalMinValue = 0;
            // 
            // EncPosTolTextBox
            // 
            this.EncPosTolTextBox.KeepFocusWhenInvalid = false;
            this.EncPosTolTextBox.Location = new System.Drawing.Point(147, 0);
            this.EncPosTolTextBox.Name = "EncPosTolTextBox";
            this.EncPosTolTextBox.OverrideParameterBounds = false;
            this.EncPosTolTextBox.ParameterID = new ParameterID(0, 726, ParameterType.RealParameter);
            this.EncPosTolTextBox.ParameterNumber = 726;
            this.EncPosTolTextBox.PortNumber = 0;
            this.EncPosTolTextBox.ReadOnly = true;
            this.EncPosTolTextBox.Size = new System.Drawing.Size(100, 20);
            this.EncPosTolTextBox.TabIndex = 28;
            this.EncPosTolTextBox.UserEngMaxValue = "0";
            this.EncPosTolTextBox.UserEngMinValue = "0";
            this.EncPosTolTextBox.UserInternalMaxValue = 0;
            this.EncPosTolTextBox.UserInternalMinValue = 0;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.toolStrip1);
            this.panel1.Location = new System.Drawing.Point(118, 147);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(55, 23);
            this.panel1.TabIndex = 31;
            // 
            // toolStrip1
            // 
            this.toolStrip1.Dock = System.Windows.Forms.DockStyle.None;
            this.toolStrip1.GripMargin = new System.Windows.Forms.Padding(0);
            this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.SaveSummaryButton});
            this.toolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow;
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional;
            this.toolStrip1.Size = new System.Drawing.Size(24, 23);
            this.toolStrip1.TabIndex = 18;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // SaveSummaryButton
            // 
            this.SaveSummaryButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.SaveSummaryButton.Image = ((System.Drawing.Image)(resources.GetObject("SaveSummaryButton.Image")));
            this.SaveSummaryButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.SaveSummaryButton.Name = "SaveSummaryButton";
            this.SaveSummaryButton.Size = new System.Drawing.Size(23, 20);
            this.SaveSummaryButton.Text = "Save";
            this.SaveSummaryButton.ToolTipText = "Save the Step Summary";
            this.SaveSummaryButton.Click += new System.EventHandler(this.SaveSummaryButton_Click);
            // 
            // groupBox4
            // 
            this.groupBox4.Location = new System.Drawing.Point(6, 137);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(484, 8);
            this.groupBox4.TabIndex = 30;
            this.groupBox4.TabStop = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label2.Location = new System.Drawing.Point(3, 154);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(75, 13);
            this.label2.TabIndex = 29;
            this.label2.Text = "Step Summary";
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            this.dataGridView1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView1.Location = new System.Drawing.Point(3, 173);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.ReadOnly = true;
            this.dataGridView1.Size = new System.Drawing.Size(529, 327);
            this.dataGridView1.TabIndex = 32;
            // 
            // parameterDescUnits1
            // 
            this.parameterDescUnits1.Controls.Add(this.SpeedDesiredBWTextBox);
            this.parameterDescUnits1.Description = "Speed Desired BW:";
            this.parameterDescUnits1.Location = new System.Drawing.Point(10, 58);
            this.parameterDescUnits1.Name = "parameterDescUnits1";
            this.parameterDescUnits1.Size = new System.Drawing.Size(227, 20);
            this.parameterDescUnits1.TabIndex = 33;
            this.parameterDescUnits1.Units = " ";
            // 
            // KiSpeedLoopDescUnits
            // 
            this.KiSpeedLoopDescUnits.Controls.Add(this.KiSpeedLoopTextBox);
            this.KiSpeedLoopDescUnits.Description = "Ki Speed Loop:";
            this.KiSpeedLoopDescUnits.Location = new System.Drawing.Point(35, 84);
            this.KiSpeedLoopDescUnits.Name = "KiSpeedLoopDescUnits";
            this.KiSpeedLoopDescUnits.Size = new System.Drawing.Size(202, 20);
            this.KiSpeedLoopDescUnits.TabIndex = 34;
            this.KiSpeedLoopDescUnits.Units = " ";
            // 
            // KpSpeedLoopDescUnits
            // 
            this.KpSpeedLoopDescUnits.Controls.Add(this.KpSpeedLoopTextBox);
            this.KpSpeedLoopDescUnits.Description = "Kp Speed Loop:";
            this.KpSpeedLoopDescUnits.Location = new System.Drawing.Point(28, 110);
            this.KpSpeedLoopDescUnits.Name = "KpSpeedLoopDescUnits";
            this.KpSpeedLoopDescUnits.Size = new System.Drawing.Size(209, 20);
            this.KpSpeedLoopDescUnits.TabIndex = 35;
            this.KpSpeedLoopDescUnits.Units = " ";
            // 
            // parameterDescUnits4
            // 
            this.parameterDescUnits4.Controls.Add(this.EncPosTolTextBox);
            this.parameterDescUnits4.Description = "Encoder Position Tolerance:";
            this.parameterDescUnits4.Location = new System.Drawing.Point(243, 58);
            this.parameterDescUnits4.Name = "parameterDescUnits4";
            this.parameterDescUnits4.Size = new System.Drawing.Size(268, 20);
            this.parameterDescUnits4.TabIndex = 36;
            this.parameterDescUnits4.Units = " ";
            // 
            // parameterDescUnits5
            // 
            this.parameterDescUnits5.Controls.Add(this.PosRegGainTextBox);
            this.parameterDescUnits5.Description = "Position Reg Gain:";
            this.parameterDescUnits5.Location = new System.Drawing.Point(291, 84);
            this.parameterDescUnits5.Name = "parameterDescUnits5";
            this.parameterDescUnits5.Size = new System.Drawing.Size(220, 20);
            this.parameterDescUnits5.TabIndex = 37;
            this.parameterDescUnits5.Units = " ";
            // 
            // saveFileDialog1
            // 
            this.saveFileDialog1.DefaultExt = "csv";
            this.saveFileDialog1.FileName = "ProfileStepSummary.csv";
            this.saveFileDialog1.Filter = "Comma Separated Values (*.csv)|*.csv";
            this.saveFileDialog1.RestoreDirectory = true;
            this.saveFileDialog1.SupportMultiDottedExtensions = true;
            this.saveFileDialog1.Title = "Save Step Summay";
            // 
            // PF755_TuneSummary_Page
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.parameterDescUnits5);
            this.Controls.Add(this.parameterDescUnits4);
            this.Controls.Add(this.KpSpeedLoopDescUnits);
            this.Controls.Add(this.KiSpeedLoopDescUnits);
            this.Controls.Add(this.parameterDescUnits1);
            this.Controls.Add(this.dataGridView1);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.TitleLabel);
            this.Name = "PF755_TuneSummary_Page";
            this.Size = new System.Drawing.Size(535, 500);
            this.TreeItemText = "Summay";
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.parameterDescUnits1.ResumeLayout(false);
            this.parameterDescUnits1.PerformLayout();
            this.KiSpeedLoopDescUnits.ResumeLayout(false);
            this.KiSpeedLoopDescUnits.PerformLayout();
            this.KpSpeedLoopDescUnits.ResumeLayout(false);
            this.KpSpeedLoopDescUnits.PerformLayout();
            this.parameterDescUnits4.ResumeLayout(false);
            this.parameterDescUnits4.PerformLayout();
            this.parameterDescUnits5.ResumeLayout(false);
            this.parameterDescUnits5.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        internal System.Windows.Forms.Label TitleLabel;
        private System.Windows.Forms.Label label1;
        private SylaTec.ParameterTextBox SpeedDesiredBWTextBox;
        private SylaTec.ParameterTextBox KpSpeedLoopTextBox;
        private SylaTec.ParameterTextBox KiSpeedLoopTextBox;
        private SylaTec.ParameterTextBox PosRegGainTextBox;
        private SylaTec.ParameterTextBox EncPosTolTextBox;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton SaveSummaryButton;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.DataGridView dataGridView1;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private SylaTec.ParameterDescUnits parameterDescUnits5;
        private SylaTec.ParameterDescUnits parameterDescUnits1;
        private SylaTec.ParameterDescUnits KiSpeedLoopDescUnits;
        private SylaTec.ParameterDescUnits KpSpeedLoopDescUnits;
        private SylaTec.ParameterDescUnits parameterDescUnits4;
    }
}
