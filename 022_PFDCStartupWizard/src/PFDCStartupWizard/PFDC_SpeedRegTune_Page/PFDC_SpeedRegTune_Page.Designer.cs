namespace PFDCStartupWizard.PFDC_SpeedRegTune_Page
{
    partial class PFDC_SpeedRegTune_Page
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
            if (StopTuneDlg != null)
                StopTuneDlg.Dispose();

            if (null != m_Thread)
            {
                m_bKeepThreadRunning = false;
                m_WaitForUpdate.Set();
                if (m_Thread.ThreadState != System.Threading.ThreadState.Unstarted)
                {
                    if (!m_Thread.Join(1000))
                        m_Thread.Abort();
                }
                m_Thread = null;
            }
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PFDC_SpeedRegTune_Page));
            this.DetectsText = new System.Windows.Forms.RichTextBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.FreeRotationText = new System.Windows.Forms.RichTextBox();
            this.ConfigRotationText = new System.Windows.Forms.RichTextBox();
            this.SelfTuneDirLabel = new System.Windows.Forms.Label();
            this.SelfTuneDirComboBox = new SylaTec.ParameterComboBox();
            this.SelfTuneCurrentText = new System.Windows.Forms.RichTextBox();
            this.SelfTuneCurrentLabel = new System.Windows.Forms.Label();
            this.SelfTuneCurrentTextBox = new SylaTec.ParameterTextBox();
            this.SelfTuneButton = new System.Windows.Forms.Button();
            this.SelfTuneLabel = new System.Windows.Forms.Label();
            this.CompletedTestsText = new System.Windows.Forms.RichTextBox();
            this.Label3 = new System.Windows.Forms.Label();
            this.InertiaLabel = new System.Windows.Forms.Label();
            this.FrictionLabel = new System.Windows.Forms.Label();
            this.KpSpeelLabel = new System.Windows.Forms.Label();
            this.KiSpeedLabel = new System.Windows.Forms.Label();
            this.InertiaTextBox = new SylaTec.ParameterTextBox();
            this.FrictionTextBox = new SylaTec.ParameterTextBox();
            this.KpSpeedTextBox = new SylaTec.ParameterTextBox();
            this.KiSpeedTextBox = new SylaTec.ParameterTextBox();
            this.TuneValuesTable = new System.Windows.Forms.TableLayoutPanel();
            this.infoLabel = new System.Windows.Forms.Label();
            this.driveControl = new SylaTec.DriveControl();
            this.checkPanel = new System.Windows.Forms.Panel();
            this.staticcompletedLabel = new System.Windows.Forms.Label();
            this.staticcompletedPicture = new System.Windows.Forms.PictureBox();
            this.ResultsTabControl = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.label7 = new System.Windows.Forms.Label();
            this.StartInhibitsListView = new SylaTec.ParameterListView();
            this.label5 = new System.Windows.Forms.Label();
            this.RichTextBox1 = new System.Windows.Forms.RichTextBox();
            this.label6 = new System.Windows.Forms.Label();
            this.SelfTuneCurrentUnitsLabel = new System.Windows.Forms.Label();
            this.TuneValuesTable.SuspendLayout();
            this.checkPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.staticcompletedPicture)).BeginInit();
            this.ResultsTabControl.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.SuspendLayout();
            // 
            // DetectsText
            // 
            resources.ApplyResources(this.DetectsText, "DetectsText");
            this.DetectsText.BackColor = System.Drawing.SystemColors.Control;
            this.DetectsText.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.DetectsText.Name = "DetectsText";
            this.DetectsText.ReadOnly = true;
            // 
            // Label1
            // 
            resources.ApplyResources(this.Label1, "Label1");
            this.Label1.Name = "Label1";
            // 
            // FreeRotationText
            // 
            resources.ApplyResources(this.FreeRotationText, "FreeRotationText");
            this.FreeRotationText.BackColor = System.Drawing.SystemColors.Control;
            this.FreeRotationText.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.FreeRotationText.Name = "FreeRotationText";
            this.FreeRotationText.ReadOnly = true;
            // 
            // ConfigRotationText
            // 
            this.ConfigRotationText.BackColor = System.Drawing.SystemColors.Control;
            this.ConfigRotationText.BorderStyle = System.Windows.Forms.BorderStyle.None;
            resources.ApplyResources(this.ConfigRotationText, "ConfigRotationText");
            this.ConfigRotationText.Name = "ConfigRotationText";
            this.ConfigRotationText.ReadOnly = true;
            // 
            // SelfTuneDirLabel
            // 
            resources.ApplyResources(this.SelfTuneDirLabel, "SelfTuneDirLabel");
            this.SelfTuneDirLabel.Name = "SelfTuneDirLabel";
            // 
            // SelfTuneDirComboBox
            // 
            this.SelfTuneDirComboBox.AllowReserved = false;
            this.SelfTuneDirComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.SelfTuneDirComboBox.FormattingEnabled = true;
            this.SelfTuneDirComboBox.HideReserved = true;
            this.SelfTuneDirComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.SelfTuneDirComboBox, "SelfTuneDirComboBox");
            this.SelfTuneDirComboBox.Name = "SelfTuneDirComboBox";
            this.SelfTuneDirComboBox.ParameterID = new ZenmeTro.ParameterID(0, 1029, ParameterType.RealParameter);
            this.SelfTuneDirComboBox.ParameterNumber = 1029;
            this.SelfTuneDirComboBox.PortNumber = 0;
            this.SelfTuneDirComboBox.SelectedEnum = -1;
            // 
            // SelfTuneCurrentText
            // 
            this.SelfTuneCurrentText.BackColor = System.Drawing.SystemColors.Control;
            this.SelfTuneCurrentText.BorderStyle = System.Windows.Forms.BorderStyle.None;
            resources.ApplyResources(this.SelfTuneCurrentText, "SelfTuneCurrentText");
            this.SelfTuneCurrentText.Name = "SelfTuneCurrentText";
            this.SelfTuneCurrentText.ReadOnly = true;
            // 
            // SelfTuneCurrentLabel
            // 
            resources.ApplyResources(this.SelfTuneCurrentLabel, "SelfTuneCurrentLabel");
            this.SelfTuneCurrentLabel.Name = "SelfTuneCurrentLabel";
            // 
            // SelfTuneCurrentTextBox
            // 
            this.SelfTuneCurrentTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.SelfTuneCurrentTextBox, "SelfTuneCurrentTextBox");
            this.SelfTuneCurrentTextBox.Name = "SelfTuneCurrentTextBox";
            this.SelfTuneCurrentTextBox.OverrideParameterBounds = false;
            this.SelfTuneCurrentTextBox.ParameterID = new ZenmeTro.ParameterID(0, 1048, ParameterType.RealParameter);
            this.SelfTuneCurrentTextBox.ParameterNumber = 1048;
            this.SelfTuneCurrentTextBox.PortNumber = 0;
            this.SelfTuneCurrentTextBox.UserEngMaxValue = "0";
            this.SelfTuneCurrentTextBox.UserEngMinValue = "0";
            this.SelfTuneCurrentTextBox.UserInternalMaxValue = 0;
            this.SelfTuneCurrentTextBox.UserInternalMinValue = 0;
            // 
            // SelfTuneButton
            // 
            resources.ApplyResources(this.SelfTuneButton, "SelfTuneButton");
            this.SelfTuneButton.Name = "SelfTuneButton";
            this.SelfTuneButton.UseVisualStyleBackColor = true;
            this.SelfTuneButton.Click += new System.EventHandler(this.SelfTuneButton_Click);
            // 
            // SelfTuneLabel
            // 
            resources.ApplyResources(this.SelfTuneLabel, "SelfTuneLabel");
            this.SelfTuneLabel.Name = "SelfTuneLabel";
            // 
            // CompletedTestsText
            // 
            resources.ApplyResources(this.CompletedTestsText, "CompletedTestsText");
            this.CompletedTestsText.BackColor = System.Drawing.SystemColors.Control;
            this.CompletedTestsText.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.CompletedTestsText.Name = "CompletedTestsText";
            this.CompletedTestsText.ReadOnly = true;
            // 
            // Label3
            // 
            resources.ApplyResources(this.Label3, "Label3");
            this.Label3.Name = "Label3";
            // 
            // InertiaLabel
            // 
            resources.ApplyResources(this.InertiaLabel, "InertiaLabel");
            this.InertiaLabel.Name = "InertiaLabel";
            // 
            // FrictionLabel
            // 
            resources.ApplyResources(this.FrictionLabel, "FrictionLabel");
            this.FrictionLabel.Name = "FrictionLabel";
            // 
            // KpSpeelLabel
            // 
            resources.ApplyResources(this.KpSpeelLabel, "KpSpeelLabel");
            this.KpSpeelLabel.Name = "KpSpeelLabel";
            // 
            // KiSpeedLabel
            // 
            resources.ApplyResources(this.KiSpeedLabel, "KiSpeedLabel");
            this.KiSpeedLabel.Name = "KiSpeedLabel";
            // 
            // InertiaTextBox
            // 
            resources.ApplyResources(this.InertiaTextBox, "InertiaTextBox");
            this.InertiaTextBox.KeepFocusWhenInvalid = false;
            this.InertiaTextBox.Name = "InertiaTextBox";
            this.InertiaTextBox.OverrideParameterBounds = false;
            this.InertiaTextBox.ParameterID = new ZenmeTro.ParameterID(0, 1014, ParameterType.RealParameter);
            this.InertiaTextBox.ParameterNumber = 1014;
            this.InertiaTextBox.PortNumber = 0;
            this.InertiaTextBox.UserEngMaxValue = "0";
            this.InertiaTextBox.UserEngMinValue = "0";
            this.InertiaTextBox.UserInternalMaxValue = 0;
            this.InertiaTextBox.UserInternalMinValue = 0;
            // 
            // FrictionTextBox
            // 
            resources.ApplyResources(this.FrictionTextBox, "FrictionTextBox");
            this.FrictionTextBox.KeepFocusWhenInvalid = false;
            this.FrictionTextBox.Name = "FrictionTextBox";
            this.FrictionTextBox.OverrideParameterBounds = false;
            this.FrictionTextBox.ParameterID = new ZenmeTro.ParameterID(0, 1015, ParameterType.RealParameter);
            this.FrictionTextBox.ParameterNumber = 1015;
            this.FrictionTextBox.PortNumber = 0;
            this.FrictionTextBox.UserEngMaxValue = "0";
            this.FrictionTextBox.UserEngMinValue = "0";
            this.FrictionTextBox.UserInternalMaxValue = 0;
            this.FrictionTextBox.UserInternalMinValue = 0;
            // 
            // KpSpeedTextBox
            // 
            resources.ApplyResources(this.KpSpeedTextBox, "KpSpeedTextBox");
            this.KpSpeedTextBox.KeepFocusWhenInvalid = false;
            this.KpSpeedTextBox.Name = "KpSpeedTextBox";
            this.KpSpeedTextBox.OverrideParameterBounds = false;
            this.KpSpeedTextBox.ParameterID = new ZenmeTro.ParameterID(0, 87, ParameterType.RealParameter);
            this.KpSpeedTextBox.ParameterNumber = 87;
            this.KpSpeedTextBox.PortNumber = 0;
            this.KpSpeedTextBox.UserEngMaxValue = "0";
            this.KpSpeedTextBox.UserEngMinValue = "0";
            this.KpSpeedTextBox.UserInternalMaxValue = 0;
            this.KpSpeedTextBox.UserInternalMinValue = 0;
            // 
            // KiSpeedTextBox
            // 
            resources.ApplyResources(this.KiSpeedTextBox, "KiSpeedTextBox");
            this.KiSpeedTextBox.KeepFocusWhenInvalid = false;
            this.KiSpeedTextBox.Name = "KiSpeedTextBox";
            this.KiSpeedTextBox.OverrideParameterBounds = false;
            this.KiSpeedTextBox.ParameterID = new ZenmeTro.ParameterID(0, 88, ParameterType.RealParameter);
            this.KiSpeedTextBox.ParameterNumber = 88;
            this.KiSpeedTextBox.PortNumber = 0;
            this.KiSpeedTextBox.UserEngMaxValue = "0";
            this.KiSpeedTextBox.UserEngMinValue = "0";
            this.KiSpeedTextBox.UserInternalMaxValue = 0;
            this.KiSpeedTextBox.UserInternalMinValue = 0;
            // 
            // TuneValuesTable
            // 
            resources.ApplyResources(this.TuneValuesTable, "TuneValuesTable");
            this.TuneValuesTable.Controls.Add(this.InertiaTextBox, 1, 0);
            this.TuneValuesTable.Controls.Add(this.FrictionLabel, 0, 1);
            this.TuneValuesTable.Controls.Add(this.KiSpeedLabel, 2, 1);
            this.TuneValuesTable.Controls.Add(this.InertiaLabel, 0, 0);
            this.TuneValuesTable.Controls.Add(this.KpSpeelLabel, 2, 0);
            this.TuneValuesTable.Controls.Add(this.FrictionTextBox, 1, 1);
            this.TuneValuesTable.Controls.Add(this.KpSpeedTextBox, 3, 0);
            this.TuneValuesTable.Controls.Add(this.KiSpeedTextBox, 3, 1);
            this.TuneValuesTable.Name = "TuneValuesTable";
            // 
            // infoLabel
            // 
            resources.ApplyResources(this.infoLabel, "infoLabel");
            this.infoLabel.ForeColor = System.Drawing.SystemColors.ControlText;
            this.infoLabel.Name = "infoLabel";
            // 
            // driveControl
            // 
            this.driveControl.BackColor = System.Drawing.SystemColors.ControlText;
            this.driveControl.DriveLogicCommand = 0;
            resources.ApplyResources(this.driveControl, "driveControl");
            this.driveControl.Name = "driveControl";
            this.driveControl.ReceivedErrorMessage += new System.EventHandler(this.driveControl_ReceivedErrorMessage);
            this.driveControl.ReceivedStatusMessage += new System.EventHandler(this.driveControl_ReceivedStatusMessage);
            // 
            // checkPanel
            // 
            this.checkPanel.Controls.Add(this.staticcompletedLabel);
            this.checkPanel.Controls.Add(this.staticcompletedPicture);
            resources.ApplyResources(this.checkPanel, "checkPanel");
            this.checkPanel.Name = "checkPanel";
            // 
            // staticcompletedLabel
            // 
            resources.ApplyResources(this.staticcompletedLabel, "staticcompletedLabel");
            this.staticcompletedLabel.Name = "staticcompletedLabel";
            // 
            // staticcompletedPicture
            // 
            resources.ApplyResources(this.staticcompletedPicture, "staticcompletedPicture");
            this.staticcompletedPicture.Name = "staticcompletedPicture";
            this.staticcompletedPicture.TabStop = false;
            // 
            // ResultsTabControl
            // 
            resources.ApplyResources(this.ResultsTabControl, "ResultsTabControl");
            this.ResultsTabControl.Controls.Add(this.tabPage1);
            this.ResultsTabControl.Controls.Add(this.tabPage2);
            this.ResultsTabControl.Name = "ResultsTabControl";
            this.ResultsTabControl.SelectedIndex = 0;
            this.ResultsTabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.TuneValuesTable);
            this.tabPage1.Controls.Add(this.CompletedTestsText);
            resources.ApplyResources(this.tabPage1, "tabPage1");
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.label7);
            this.tabPage2.Controls.Add(this.StartInhibitsListView);
            this.tabPage2.Controls.Add(this.label5);
            resources.ApplyResources(this.tabPage2, "tabPage2");
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // label7
            // 
            resources.ApplyResources(this.label7, "label7");
            this.label7.Name = "label7";
            // 
            // StartInhibitsListView
            // 
            this.StartInhibitsListView.BackColor = System.Drawing.SystemColors.Control;
            resources.ApplyResources(this.StartInhibitsListView, "StartInhibitsListView");
            this.StartInhibitsListView.KeepFocusWhenInvalid = false;
            this.StartInhibitsListView.MultiSelect = false;
            this.StartInhibitsListView.Name = "StartInhibitsListView";
            this.StartInhibitsListView.ParameterID = new ZenmeTro.ParameterID(0, 1403, ParameterType.RealParameter);
            this.StartInhibitsListView.ParameterNumber = 1403;
            this.StartInhibitsListView.ReadOnly = true;
            this.StartInhibitsListView.UseCompatibleStateImageBehavior = false;
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // RichTextBox1
            // 
            resources.ApplyResources(this.RichTextBox1, "RichTextBox1");
            this.RichTextBox1.BackColor = System.Drawing.SystemColors.Control;
            this.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.RichTextBox1.Name = "RichTextBox1";
            this.RichTextBox1.ReadOnly = true;
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // SelfTuneCurrentUnitsLabel
            // 
            resources.ApplyResources(this.SelfTuneCurrentUnitsLabel, "SelfTuneCurrentUnitsLabel");
            this.SelfTuneCurrentUnitsLabel.Name = "SelfTuneCurrentUnitsLabel";
            // 
            // PFDC_SpeedRegTune_Page
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.SelfTuneCurrentUnitsLabel);
            this.Controls.Add(this.RichTextBox1);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.ResultsTabControl);
            this.Controls.Add(this.infoLabel);
            this.Controls.Add(this.driveControl);
            this.Controls.Add(this.Label3);
            this.Controls.Add(this.SelfTuneButton);
            this.Controls.Add(this.SelfTuneLabel);
            this.Controls.Add(this.SelfTuneCurrentTextBox);
            this.Controls.Add(this.SelfTuneCurrentLabel);
            this.Controls.Add(this.SelfTuneDirLabel);
            this.Controls.Add(this.SelfTuneDirComboBox);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.SelfTuneCurrentText);
            this.Controls.Add(this.ConfigRotationText);
            this.Controls.Add(this.FreeRotationText);
            this.Controls.Add(this.DetectsText);
            this.Controls.Add(this.checkPanel);
            this.Name = "PFDC_SpeedRegTune_Page";
            this.TuneValuesTable.ResumeLayout(false);
            this.TuneValuesTable.PerformLayout();
            this.checkPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.staticcompletedPicture)).EndInit();
            this.ResultsTabControl.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion 

        protected System.Windows.Forms.RichTextBox DetectsText;
        internal System.Windows.Forms.Label Label1;
        protected System.Windows.Forms.RichTextBox FreeRotationText;
        protected System.Windows.Forms.RichTextBox ConfigRotationText;
        protected System.Windows.Forms.Label SelfTuneDirLabel;
        private SylaTec.ParameterComboBox SelfTuneDirComboBox;
        protected System.Windows.Forms.RichTextBox SelfTuneCurrentText;
        protected System.Windows.Forms.Label SelfTuneCurrentLabel;
        private SylaTec.ParameterTextBox SelfTuneCurrentTextBox;
        private System.Windows.Forms.Button SelfTuneButton;
        protected System.Windows.Forms.Label SelfTuneLabel;
        protected System.Windows.Forms.RichTextBox CompletedTestsText;
        protected System.Windows.Forms.Label Label3;
        protected System.Windows.Forms.Label InertiaLabel;
        protected System.Windows.Forms.Label FrictionLabel;
        protected System.Windows.Forms.Label KpSpeelLabel;
        protected System.Windows.Forms.Label KiSpeedLabel;
        private SylaTec.ParameterTextBox InertiaTextBox;
        private SylaTec.ParameterTextBox FrictionTextBox;
        private SylaTec.ParameterTextBox KpSpeedTextBox;
        private SylaTec.ParameterTextBox KiSpeedTextBox;
        private System.Windows.Forms.TableLayoutPanel TuneValuesTable;
        internal System.Windows.Forms.Label infoLabel;
        protected SylaTec.DriveControl driveControl;
        protected System.Windows.Forms.Panel checkPanel;
        protected System.Windows.Forms.Label staticcompletedLabel;
        protected System.Windows.Forms.PictureBox staticcompletedPicture;
        private System.Windows.Forms.TabControl ResultsTabControl;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private SylaTec.ParameterListView StartInhibitsListView;
        private System.Windows.Forms.Label label5;
        protected System.Windows.Forms.RichTextBox RichTextBox1;
        protected System.Windows.Forms.Label label6;
        protected System.Windows.Forms.Label SelfTuneCurrentUnitsLabel;
        private System.Windows.Forms.Label label7;
    }
}
