namespace PFDCStartupWizard.PFDC_CurrentRegTune_Page
{
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Linq;
    using System.Windows.Forms;
    using SylaTec;

    public partial class PFDC_CurrentRegTune_Page : PFDC_WizardPage
    {

        // Component overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);

            if (StopTuneDlg != null)
                StopTuneDlg.Dispose();

            if (m_Thread != null)
            {
                m_bKeepThreadRunning = false;
                m_WaitForUpdate.Set();
                if (m_Thread.ThreadState != System.Threading.ThreadState.Unstarted)
                {
                    if (!m_Thread.Join(1000))
                    {
                        m_Thread.Abort();
                    }
                }
                m_Thread = null;
            }
        }

        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(PFDC_CurrentRegTune_Page));
            Label1 = new Label();
            NoRotateText = new RichTextBox();
            Label2 = new Label();
            NoPowerText = new RichTextBox();
            SelfTuneButton = new Button();
            SelfTuneLabel = new Label();
            TuneEndText = new RichTextBox();
            ArmResistanceTextBox = new SylaTec.ParameterTextBox();
            ArmResistanceLabel = new Label();
            ArmInductanceLabel = new Label();
            ArmInductanceTextBox = new SylaTec.ParameterTextBox();
            infoLabel = new Label();
            driveControl = new SylaTec.DriveControl();
            checkPanel = new Panel();
            staticcompletedLabel = new Label();
            staticcompletedPicture = new PictureBox();
            ResultsTabControl = new TabControl();
            tabPage1 = new TabPage();
            label4 = new Label();
            label3 = new Label();
            tabPage2 = new TabPage();
            label7 = new Label();
            StartInhibitsListView = new SylaTec.ParameterListView();
            label5 = new Label();
            label6 = new Label();
            RichTextBox1 = new RichTextBox();
            checkPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)staticcompletedPicture).BeginInit();
            ResultsTabControl.SuspendLayout();
            tabPage1.SuspendLayout();
            tabPage2.SuspendLayout();
            SuspendLayout();
            // 
            // Label1
            // 
            resources.ApplyResources(Label1, "Label1");
            Label1.Name = "Label1";
            // 
            // NoRotateText
            // 
            resources.ApplyResources(NoRotateText, "NoRotateText");
            NoRotateText.BackColor = System.Drawing.SystemColors.Control;
            NoRotateText.BorderStyle = BorderStyle.None;
            NoRotateText.Name = "NoRotateText";
            NoRotateText.ReadOnly = true;
            // 
            // Label2
            // 
            resources.ApplyResources(Label2, "Label2");
            Label2.Name = "Label2";
            // 
            // NoPowerText
            // 
            resources.ApplyResources(NoPowerText, "NoPowerText");
            NoPowerText.BackColor = System.Drawing.SystemColors.Control;
            NoPowerText.BorderStyle = BorderStyle.None;
            NoPowerText.Name = "NoPowerText";
            NoPowerText.ReadOnly = true;
            // 
            // SelfTuneButton
            // 
            resources.ApplyResources(SelfTuneButton, "SelfTuneButton");
            SelfTuneButton.Name = "SelfTuneButton";
            SelfTuneButton.UseVisualStyleBackColor = true;
            SelfTuneButton.Click += SelfTuneButton_Click;
            // 
            // SelfTuneLabel
            // 
            resources.ApplyResources(SelfTuneLabel, "SelfTuneLabel");
            SelfTuneLabel.Name = "SelfTuneLabel";
            // 
            // TuneEndText
            // 
            resources.ApplyResources(TuneEndText, "TuneEndText");
            TuneEndText.BackColor = System.Drawing.SystemColors.Control;
            TuneEndText.BorderStyle = BorderStyle.None;
            TuneEndText.Name = "TuneEndText";
            TuneEndText.ReadOnly = true;
            // 
            // ArmResistanceTextBox
            // 
            resources.ApplyResources(ArmResistanceTextBox, "ArmResistanceTextBox");
            ArmResistanceTextBox.KeepFocusWhenInvalid = false;
            ArmResistanceTextBox.Name = "ArmResistanceTextBox";
            ArmResistanceTextBox.OverrideParameterBounds = false;
            ArmResistanceTextBox.ParameterID = new ZenmeTro.ParameterID(0, 453, ParameterType.RealParameter);
            ArmResistanceTextBox.ParameterNumber = 453;
            ArmResistanceTextBox.PortNumber = 0;
            ArmResistanceTextBox.UserEngMaxValue = "0";
            ArmResistanceTextBox.UserEngMinValue = "0";
            ArmResistanceTextBox.UserInternalMaxValue = 0;
            ArmResistanceTextBox.UserInternalMinValue = 0;
            // 
            // ArmResistanceLabel
            // 
            resources.ApplyResources(ArmResistanceLabel, "ArmResistanceLabel");
            ArmResistanceLabel.Name = "ArmResistanceLabel";
            // 
            // ArmInductanceLabel
            // 
            resources.ApplyResources(ArmInductanceLabel, "ArmInductanceLabel");
            ArmInductanceLabel.Name = "ArmInductanceLabel";
            // 
            // ArmInductanceTextBox
            // 
            resources.ApplyResources(ArmInductanceTextBox, "ArmInductanceTextBox");
            ArmInductanceTextBox.KeepFocusWhenInvalid = false;
            ArmInductanceTextBox.Name = "ArmInductanceTextBox";
            ArmInductanceTextBox.OverrideParameterBounds = false;
            ArmInductanceTextBox.ParameterID = new ZenmeTro.ParameterID(0, 454, ParameterType.RealParameter);
            ArmInductanceTextBox.ParameterNumber = 454;
            ArmInductanceTextBox.PortNumber = 0;
            ArmInductanceTextBox.UserEngMaxValue = "0";
            ArmInductanceTextBox.UserEngMinValue = "0";
            ArmInductanceTextBox.UserInternalMaxValue = 0;
            ArmInductanceTextBox.UserInternalMinValue = 0;
            // 
            // infoLabel
            // 
            resources.ApplyResources(infoLabel, "infoLabel");
            infoLabel.ForeColor = System.Drawing.SystemColors.ControlText;
            infoLabel.Name = "infoLabel";
            // 
            // driveControl
            // 
            driveControl.BackColor = System.Drawing.SystemColors.ControlText;
            driveControl.DriveLogicCommand = 0;
            resources.ApplyResources(driveControl, "driveControl");
            driveControl.Name = "driveControl";
            this.driveControl.ReceivedStatusMessage += driveControl_ReceivedStatusMessage;
            this.driveControl.ReceivedErrorMessage += driveControl_ReceivedErrorMessage;
            // 
            // checkPanel
            // 
            checkPanel.Controls.Add(staticcompletedLabel);
            checkPanel.Controls.Add(staticcompletedPicture);
            resources.ApplyResources(checkPanel, "checkPanel");
            checkPanel.Name = "checkPanel";
            // 
            // staticcompletedLabel
            // 
            resources.ApplyResources(staticcompletedLabel, "staticcompletedLabel");
            staticcompletedLabel.Name = "staticcompletedLabel";
            // 
            // staticcompletedPicture
            // 
            resources.ApplyResources(staticcompletedPicture, "staticcompletedPicture");
            staticcompletedPicture.Name = "staticcompletedPicture";
            staticcompletedPicture.TabStop = false;
            // 
            // ResultsTabControl
            // 
            resources.ApplyResources(ResultsTabControl, "ResultsTabControl");
            ResultsTabControl.Controls.Add(tabPage1);
            ResultsTabControl.Controls.Add(tabPage2);
            ResultsTabControl.Name = "ResultsTabControl";
            ResultsTabControl.SelectedIndex = 0;
            ResultsTabControl.SizeMode = TabSizeMode.Fixed;
            // 
            // tabPage1
            // 
            tabPage1.Controls.Add(ArmResistanceTextBox);
            tabPage1.Controls.Add(ArmInductanceTextBox);
            tabPage1.Controls.Add(ArmInductanceLabel);
            tabPage1.Controls.Add(label4);
            tabPage1.Controls.Add(ArmResistanceLabel);
            tabPage1.Controls.Add(label3);
            resources.ApplyResources(tabPage1, "tabPage1");
            tabPage1.Name = "tabPage1";
            tabPage1.UseVisualStyleBackColor = true;
            // 
            // label4
            // 
            resources.ApplyResources(label4, "label4");
            label4.Name = "label4";
            // 
            // label3
            // 
            resources.ApplyResources(label3, "label3");
            label3.Name = "label3";
            // 
            // tabPage2
            // 
            tabPage2.Controls.Add(label7);
            tabPage2.Controls.Add(StartInhibitsListView);
            tabPage2.Controls.Add(label5);
            resources.ApplyResources(tabPage2, "tabPage2");
            tabPage2.Name = "tabPage2";
            tabPage2.UseVisualStyleBackColor = true;
            // 
            // label7
            // 
            resources.ApplyResources(label7, "label7");
            label7.Name = "label7";
            // 
            // StartInhibitsListView
            // 
            StartInhibitsListView.BackColor = System.Drawing.SystemColors.Control;
            resources.ApplyResources(StartInhibitsListView, "StartInhibitsListView");
            StartInhibitsListView.KeepFocusWhenInvalid = false;
            StartInhibitsListView.MultiSelect = false;
            StartInhibitsListView.Name = "StartInhibitsListView";
            StartInhibitsListView.ParameterID = new ZenmeTro.ParameterID(0, 1403, ParameterType.RealParameter);
            StartInhibitsListView.ParameterNumber = 1403;
            StartInhibitsListView.ReadOnly = true;
            StartInhibitsListView.UseCompatibleStateImageBehavior = false;
            // 
            // label5
            // 
            resources.ApplyResources(label5, "label5");
            label5.Name = "label5";
            // 
            // label6
            // 
            resources.ApplyResources(label6, "label6");
            label6.Name = "label6";
            // 
            // RichTextBox1
            // 
            resources.ApplyResources(RichTextBox1, "RichTextBox1");
            RichTextBox1.BackColor = System.Drawing.SystemColors.Control;
            RichTextBox1.BorderStyle = BorderStyle.None;
            RichTextBox1.Name = "RichTextBox1";
            RichTextBox1.ReadOnly = true;
            // 
            // PFDC_CurrentRegTune_Page
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(infoLabel);
            Controls.Add(RichTextBox1);
            Controls.Add(ResultsTabControl);
            Controls.Add(label6);
            Controls.Add(driveControl);
            Controls.Add(SelfTuneButton);
            Controls.Add(SelfTuneLabel);
            Controls.Add(NoPowerText);
            Controls.Add(TuneEndText);
            Controls.Add(NoRotateText);
            Controls.Add(Label2);
            Controls.Add(Label1);
            Controls.Add(checkPanel);
            Name = "PFDC_CurrentRegTune_Page";
            checkPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)staticcompletedPicture).EndInit();
            ResultsTabControl.ResumeLayout(false);
            tabPage1.ResumeLayout(false);
            tabPage1.PerformLayout();
            tabPage2.ResumeLayout(false);
            tabPage2.PerformLayout();
            ResumeLayout(false);
            PerformLayout();

        }
        private System.ComponentModel.IContainer components;
        internal Label Label1;
        protected RichTextBox NoRotateText;
        protected Label Label2;
        protected RichTextBox NoPowerText;
        private Button SelfTuneButton;
        protected Label SelfTuneLabel;
        protected RichTextBox TuneEndText;
        private SylaTec.ParameterTextBox ArmResistanceTextBox;
        protected Label ArmResistanceLabel;
        protected Label ArmInductanceLabel;
        private SylaTec.ParameterTextBox ArmInductanceTextBox;
        internal Label infoLabel;
        protected SylaTec.DriveControl driveControl;
        protected Panel checkPanel;
        protected Label staticcompletedLabel;
        protected PictureBox staticcompletedPicture;
        protected SylaTec.CancelWaitDialog StopTuneDlg;
        protected ProgressBar ProgressMarquee;
        protected Label TuningStepLabel;
        protected TextBox StatusTextBox;
        protected TextBox SpeedTextBox;
        private TabControl ResultsTabControl;
        private TabPage tabPage1;
        private TabPage tabPage2;
        private SylaTec.ParameterListView StartInhibitsListView;
        private Label label5;
        protected Label label6;
        protected RichTextBox RichTextBox1;
        protected Label label3;
        protected Label label4;
        private Label label7;
    }
}
