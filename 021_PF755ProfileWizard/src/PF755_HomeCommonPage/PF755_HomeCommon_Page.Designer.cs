namespace PF755ProfileWizard.PF755_HomeCommonPage
{
    using System;

    using SylaTec;
    using System.Windows.Forms;

    partial class PF755_HomeCommon_Page
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        internal Label TitleLabel;
        private Label HomingRoutineLabel;
        private Button HomingDetailsButton;
        private Label HomingTitleLabel;
        private GroupBox groupBox3;
        private Label NoteLabel;
        private ParameterDescUnits FindHomeSpeedDescUnits;
        private ParameterTextBox FindHomeSpeedTextBox;
        private ParameterDescUnits FindHomeRampDescUnits;
        private ParameterDescUnits UserHomePositionDescUnits;
        private ParameterTextBox UserHomePositionTextBox;
        private ParameterIndirectControl FeedbackSelectIC;
        private PopupParameterHolder FeedbackSelectHolder;
        private ParameterDescUnits FeedbackSelectDescUnits;
        private ParameterCheckBox HomeDICheckBox;
        private ParameterCheckBox HomeMarkerCheckBox;
        private ParameterCheckBox HomeDIInvCheckBox;
        private ParameterDescUnits DIFindHomeDescUnits;
        private PopupParameterHolder popupParameterHolder1;
        private ParameterIndirectControl DIFindHomeIndirectControl;
        private ParameterDescUnits DIOLHomeLimitDescUnits;
        private ParameterDescUnits DIRedefinePositionDescUnits;
        private PopupParameterHolder popupParameterHolder3;
        private ParameterIndirectControl DIRedefinePositionIndirectControl;
        private Button InputDetailsButton;
        public PopupParameterHolder DIOLHomeLimitHolder;
        private ParameterIndirectControl DIOLHomeLimitIndirectControl;
        private ParameterTextBox parameterTextBox1;
        private ParameterDescUnits MotorPsnFdbkDescUnits;
        private PopupParameterHolder MotorPsnFdbkHolder;
        private ParameterCheckBox HoldAtHomeCheckBox;
        private ParameterCheckBox HomingAlarmCheckBox;
        private ParameterCheckBox ZChannelEnableCheckBox;
        private Label HomingInputSelectionLabel;
        private ParameterCheckBox ZeroPositionCheckBox;
        private Label AbsolutePositionModeLabel;
        private Button ZeroPositionButton;
        private ParameterIndirectControl MotorPsnFdbkIndirectControl;
        private GroupBox groupBox1;
        private ParameterCheckBox ProfileRunAlarmCheckBox;
        private Label EncoderExampleLabel;
        private ParameterDescUnits EncoderPPRDescUnits;
        private ParameterTextBox EncPPRTextBox;
        private Button UnitCalcToolButton;
        private ParameterDescUnits CountsPerUnitDescUnits;
        private ParameterTextBox CountsPerUnitTextBox;
        private ParameterDescUnits NegativeTorqueLimitDescUnits;
        private ParameterTextBox NegativeTorqueLimitTextBox;
        private ParameterDescUnits RegenPowerLimitDescUnits;
        private ParameterTextBox RegenPowerLimitTextBox;
        private ParameterDescUnits DBResistorTypeDescUnits;
        private ParameterComboBox DBResistorComboBox;
        private ParameterDescUnits BusRegulationModeADescUnits;
        private ParameterComboBox BusRegulationModeAComboBox;
        private NumericUpDown StartingStepNumericUpDown;
        private Label StartingStepLabel;
        private GroupBox groupBox2;
        private ParameterRadioButton EnableHomingRadioButton;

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

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF755_HomeCommon_Page));
            this.TitleLabel = new System.Windows.Forms.Label();
            this.HomingRoutineLabel = new System.Windows.Forms.Label();
            this.HomingDetailsButton = new System.Windows.Forms.Button();
            this.HomingTitleLabel = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.NoteLabel = new System.Windows.Forms.Label();
            this.FindHomeSpeedDescUnits = new SylaTec.ParameterDescUnits();
            this.FindHomeSpeedTextBox = new SylaTec.ParameterTextBox();
            this.FindHomeRampDescUnits = new SylaTec.ParameterDescUnits();
            this.parameterTextBox1 = new SylaTec.ParameterTextBox();
            this.UserHomePositionDescUnits = new SylaTec.ParameterDescUnits();
            this.UserHomePositionTextBox = new SylaTec.ParameterTextBox();
            this.FeedbackSelectIC = new SylaTec.ParameterIndirectControl();
            this.FeedbackSelectHolder = new SylaTec.PopupParameterHolder();
            this.FeedbackSelectDescUnits = new SylaTec.ParameterDescUnits();
            this.HomeDICheckBox = new SylaTec.ParameterCheckBox();
            this.HomeMarkerCheckBox = new SylaTec.ParameterCheckBox();
            this.HomeDIInvCheckBox = new SylaTec.ParameterCheckBox();
            this.DIFindHomeDescUnits = new SylaTec.ParameterDescUnits();
            this.popupParameterHolder1 = new SylaTec.PopupParameterHolder();
            this.DIFindHomeIndirectControl = new SylaTec.ParameterIndirectControl();
            this.DIOLHomeLimitDescUnits = new SylaTec.ParameterDescUnits();
            this.DIOLHomeLimitHolder = new SylaTec.PopupParameterHolder();
            this.DIOLHomeLimitIndirectControl = new SylaTec.ParameterIndirectControl();
            this.DIRedefinePositionDescUnits = new SylaTec.ParameterDescUnits();
            this.popupParameterHolder3 = new SylaTec.PopupParameterHolder();
            this.DIRedefinePositionIndirectControl = new SylaTec.ParameterIndirectControl();
            this.InputDetailsButton = new System.Windows.Forms.Button();
            this.MotorPsnFdbkDescUnits = new SylaTec.ParameterDescUnits();
            this.MotorPsnFdbkHolder = new SylaTec.PopupParameterHolder();
            this.MotorPsnFdbkIndirectControl = new SylaTec.ParameterIndirectControl();
            this.HoldAtHomeCheckBox = new SylaTec.ParameterCheckBox();
            this.HomingAlarmCheckBox = new SylaTec.ParameterCheckBox();
            this.ZChannelEnableCheckBox = new SylaTec.ParameterCheckBox();
            this.HomingInputSelectionLabel = new System.Windows.Forms.Label();
            this.ZeroPositionCheckBox = new SylaTec.ParameterCheckBox();
            this.AbsolutePositionModeLabel = new System.Windows.Forms.Label();
            this.ZeroPositionButton = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.ProfileRunAlarmCheckBox = new SylaTec.ParameterCheckBox();
            this.EncoderExampleLabel = new System.Windows.Forms.Label();
            this.EncoderPPRDescUnits = new SylaTec.ParameterDescUnits();
            this.EncPPRTextBox = new SylaTec.ParameterTextBox();
            this.UnitCalcToolButton = new System.Windows.Forms.Button();
            this.CountsPerUnitDescUnits = new SylaTec.ParameterDescUnits();
            this.CountsPerUnitTextBox = new SylaTec.ParameterTextBox();
            this.NegativeTorqueLimitDescUnits = new SylaTec.ParameterDescUnits();
            this.NegativeTorqueLimitTextBox = new SylaTec.ParameterTextBox();
            this.RegenPowerLimitDescUnits = new SylaTec.ParameterDescUnits();
            this.RegenPowerLimitTextBox = new SylaTec.ParameterTextBox();
            this.DBResistorTypeDescUnits = new SylaTec.ParameterDescUnits();
            this.DBResistorComboBox = new SylaTec.ParameterComboBox();
            this.BusRegulationModeADescUnits = new SylaTec.ParameterDescUnits();
            this.BusRegulationModeAComboBox = new SylaTec.ParameterComboBox();
            this.StartingStepNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.StartingStepLabel = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.EnableHomingRadioButton = new SylaTec.ParameterRadioButton();
            this.FindHomeSpeedDescUnits.SuspendLayout();
            this.FindHomeRampDescUnits.SuspendLayout();
            this.UserHomePositionDescUnits.SuspendLayout();
            this.FeedbackSelectDescUnits.SuspendLayout();
            this.DIFindHomeDescUnits.SuspendLayout();
            this.DIOLHomeLimitDescUnits.SuspendLayout();
            this.DIRedefinePositionDescUnits.SuspendLayout();
            this.MotorPsnFdbkDescUnits.SuspendLayout();
            this.EncoderPPRDescUnits.SuspendLayout();
            this.CountsPerUnitDescUnits.SuspendLayout();
            this.NegativeTorqueLimitDescUnits.SuspendLayout();
            this.RegenPowerLimitDescUnits.SuspendLayout();
            this.DBResistorTypeDescUnits.SuspendLayout();
            this.BusRegulationModeADescUnits.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.StartingStepNumericUpDown)).BeginInit();
            this.SuspendLayout();
            // 
            // TitleLabel
            // 
            resources.ApplyResources(this.TitleLabel, "TitleLabel");
            this.TitleLabel.Name = "TitleLabel";
            // 
            // HomingRoutineLabel
            // 
            resources.ApplyResources(this.HomingRoutineLabel, "HomingRoutineLabel");
            this.HomingRoutineLabel.Name = "HomingRoutineLabel";
            // 
            // HomingDetailsButton
            // 
            resources.ApplyResources(this.HomingDetailsButton, "HomingDetailsButton");
            this.HomingDetailsButton.Name = "HomingDetailsButton";
            this.HomingDetailsButton.UseVisualStyleBackColor = true;
            this.HomingDetailsButton.Click += new System.EventHandler(this.ShowHomingDetailsButton_Click);
            // 
            // HomingTitleLabel
            // 
            resources.ApplyResources(this.HomingTitleLabel, "HomingTitleLabel");
            this.HomingTitleLabel.Name = "HomingTitleLabel";
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // NoteLabel
            // 
            resources.ApplyResources(this.NoteLabel, "NoteLabel");
            this.NoteLabel.Name = "NoteLabel";
            // 
            // FindHomeSpeedDescUnits
            // 
            this.FindHomeSpeedDescUnits.Controls.Add(this.FindHomeSpeedTextBox);
            resources.ApplyResources(this.FindHomeSpeedDescUnits, "FindHomeSpeedDescUnits");
            this.FindHomeSpeedDescUnits.Name = "FindHomeSpeedDescUnits";
            // 
            // FindHomeSpeedTextBox
            // 
            this.FindHomeSpeedTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.FindHomeSpeedTextBox, "FindHomeSpeedTextBox");
            this.FindHomeSpeedTextBox.Name = "FindHomeSpeedTextBox";
            this.FindHomeSpeedTextBox.OverrideParameterBounds = false;
            this.FindHomeSpeedTextBox.ParameterID = new ParameterID(0, 735, ParameterType.RealParameter);
            this.FindHomeSpeedTextBox.ParameterNumber = 735;
            this.FindHomeSpeedTextBox.PortNumber = 0;
            this.FindHomeSpeedTextBox.UserEngMaxValue = "0";
            this.FindHomeSpeedTextBox.UserEngMinValue = "0";
            this.FindHomeSpeedTextBox.UserInternalMaxValue = 0;
            this.FindHomeSpeedTextBox.UserInternalMinValue = 0;
            // 
            // FindHomeRampDescUnits
            // 
            this.FindHomeRampDescUnits.Controls.Add(this.parameterTextBox1);
            resources.ApplyResources(this.FindHomeRampDescUnits, "FindHomeRampDescUnits");
            this.FindHomeRampDescUnits.Name = "FindHomeRampDescUnits";
            // 
            // parameterTextBox1
            // 
            this.parameterTextBox1.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.parameterTextBox1, "parameterTextBox1");
            this.parameterTextBox1.Name = "parameterTextBox1";
            this.parameterTextBox1.OverrideParameterBounds = false;
            this.parameterTextBox1.ParameterID = new ParameterID(0, 736, ParameterType.RealParameter);
            this.parameterTextBox1.ParameterNumber = 736;
            this.parameterTextBox1.PortNumber = 0;
            this.parameterTextBox1.UserEngMaxValue = "0";
            this.parameterTextBox1.UserEngMinValue = "0";
            this.parameterTextBox1.UserInternalMaxValue = 0;
            this.parameterTextBox1.UserInternalMinValue = 0;
            // 
            // UserHomePositionDescUnits
            // 
            this.UserHomePositionDescUnits.Controls.Add(this.UserHomePositionTextBox);
            resources.ApplyResources(this.UserHomePositionDescUnits, "UserHomePositionDescUnits");
            this.UserHomePositionDescUnits.Name = "UserHomePositionDescUnits";
            // 
            // UserHomePositionTextBox
            // 
            this.UserHomePositionTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.UserHomePositionTextBox, "UserHomePositionTextBox");
            this.UserHomePositionTextBox.Name = "UserHomePositionTextBox";
            this.UserHomePositionTextBox.OverrideParameterBounds = false;
            this.UserHomePositionTextBox.ParameterID = new ParameterID(0, 738, ParameterType.RealParameter);
            this.UserHomePositionTextBox.ParameterNumber = 738;
            this.UserHomePositionTextBox.PortNumber = 0;
            this.UserHomePositionTextBox.UserEngMaxValue = "0";
            this.UserHomePositionTextBox.UserEngMinValue = "0";
            this.UserHomePositionTextBox.UserInternalMaxValue = 0;
            this.UserHomePositionTextBox.UserInternalMinValue = 0;
            // 
            // FeedbackSelectIC
            // 
            this.FeedbackSelectIC.HideReserved = true;
            this.FeedbackSelectIC.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.FeedbackSelectIC, "FeedbackSelectIC");
            this.FeedbackSelectIC.Name = "FeedbackSelectIC";
            this.FeedbackSelectIC.ParameterID = new ParameterID(0, 125, ParameterType.RealParameter);
            // 
            // FeedbackSelectHolder
            // 
            this.FeedbackSelectHolder.CollapsibleControl = this.FeedbackSelectIC;
            resources.ApplyResources(this.FeedbackSelectHolder, "FeedbackSelectHolder");
            this.FeedbackSelectHolder.Name = "FeedbackSelectHolder";
            // 
            // FeedbackSelectDescUnits
            // 
            this.FeedbackSelectDescUnits.Controls.Add(this.FeedbackSelectHolder);
            resources.ApplyResources(this.FeedbackSelectDescUnits, "FeedbackSelectDescUnits");
            this.FeedbackSelectDescUnits.Name = "FeedbackSelectDescUnits";
            this.FeedbackSelectDescUnits.ParameterID = new ParameterID(0, 125, ParameterType.RealParameter);
            // 
            // HomeDICheckBox
            // 
            resources.ApplyResources(this.HomeDICheckBox, "HomeDICheckBox");
            this.HomeDICheckBox.BitNumber = 1;
            this.HomeDICheckBox.KeepFocusWhenInvalid = false;
            this.HomeDICheckBox.Name = "HomeDICheckBox";
            this.HomeDICheckBox.ParameterID = new ParameterID(0, 731, ParameterType.RealParameter);
            this.HomeDICheckBox.ParameterNumber = 731;
            this.HomeDICheckBox.UseVisualStyleBackColor = true;
            this.HomeDICheckBox.CheckedChanged += new System.EventHandler(this.HomeDIValueChangeEvent);
            // 
            // HomeMarkerCheckBox
            // 
            resources.ApplyResources(this.HomeMarkerCheckBox, "HomeMarkerCheckBox");
            this.HomeMarkerCheckBox.BitNumber = 2;
            this.HomeMarkerCheckBox.KeepFocusWhenInvalid = false;
            this.HomeMarkerCheckBox.Name = "HomeMarkerCheckBox";
            this.HomeMarkerCheckBox.ParameterID = new ParameterID(0, 731, ParameterType.RealParameter);
            this.HomeMarkerCheckBox.ParameterNumber = 731;
            this.HomeMarkerCheckBox.UseVisualStyleBackColor = true;
            this.HomeMarkerCheckBox.CheckedChanged += new System.EventHandler(this.HomeMarkerValueChangeEvent);
            // 
            // HomeDIInvCheckBox
            // 
            resources.ApplyResources(this.HomeDIInvCheckBox, "HomeDIInvCheckBox");
            this.HomeDIInvCheckBox.BitNumber = 6;
            this.HomeDIInvCheckBox.KeepFocusWhenInvalid = false;
            this.HomeDIInvCheckBox.Name = "HomeDIInvCheckBox";
            this.HomeDIInvCheckBox.ParameterID = new ParameterID(0, 731, ParameterType.RealParameter);
            this.HomeDIInvCheckBox.ParameterNumber = 731;
            this.HomeDIInvCheckBox.UseVisualStyleBackColor = true;
            // 
            // DIFindHomeDescUnits
            // 
            this.DIFindHomeDescUnits.Controls.Add(this.popupParameterHolder1);
            resources.ApplyResources(this.DIFindHomeDescUnits, "DIFindHomeDescUnits");
            this.DIFindHomeDescUnits.Name = "DIFindHomeDescUnits";
            this.DIFindHomeDescUnits.ParameterID = new ParameterID(0, 732, ParameterType.RealParameter);
            // 
            // popupParameterHolder1
            // 
            this.popupParameterHolder1.CollapsibleControl = this.DIFindHomeIndirectControl;
            resources.ApplyResources(this.popupParameterHolder1, "popupParameterHolder1");
            this.popupParameterHolder1.Name = "popupParameterHolder1";
            // 
            // DIFindHomeIndirectControl
            // 
            this.DIFindHomeIndirectControl.HideReserved = true;
            this.DIFindHomeIndirectControl.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.DIFindHomeIndirectControl, "DIFindHomeIndirectControl");
            this.DIFindHomeIndirectControl.Name = "DIFindHomeIndirectControl";
            this.DIFindHomeIndirectControl.ParameterID = new ParameterID(0, 732, ParameterType.RealParameter);
            // 
            // DIOLHomeLimitDescUnits
            // 
            this.DIOLHomeLimitDescUnits.Controls.Add(this.DIOLHomeLimitHolder);
            resources.ApplyResources(this.DIOLHomeLimitDescUnits, "DIOLHomeLimitDescUnits");
            this.DIOLHomeLimitDescUnits.Name = "DIOLHomeLimitDescUnits";
            this.DIOLHomeLimitDescUnits.ParameterID = new ParameterID(0, 734, ParameterType.RealParameter);
            // 
            // DIOLHomeLimitHolder
            // 
            this.DIOLHomeLimitHolder.CollapsibleControl = this.DIOLHomeLimitIndirectControl;
            resources.ApplyResources(this.DIOLHomeLimitHolder, "DIOLHomeLimitHolder");
            this.DIOLHomeLimitHolder.Name = "DIOLHomeLimitHolder";
            // 
            // DIOLHomeLimitIndirectControl
            // 
            this.DIOLHomeLimitIndirectControl.HideReserved = true;
            this.DIOLHomeLimitIndirectControl.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.DIOLHomeLimitIndirectControl, "DIOLHomeLimitIndirectControl");
            this.DIOLHomeLimitIndirectControl.Name = "DIOLHomeLimitIndirectControl";
            this.DIOLHomeLimitIndirectControl.ParameterID = new ParameterID(0, 734, ParameterType.RealParameter);
            // 
            // DIRedefinePositionDescUnits
            // 
            this.DIRedefinePositionDescUnits.Controls.Add(this.popupParameterHolder3);
            resources.ApplyResources(this.DIRedefinePositionDescUnits, "DIRedefinePositionDescUnits");
            this.DIRedefinePositionDescUnits.Name = "DIRedefinePositionDescUnits";
            this.DIRedefinePositionDescUnits.ParameterID = new ParameterID(0, 733, ParameterType.RealParameter);
            // 
            // popupParameterHolder3
            // 
            this.popupParameterHolder3.CollapsibleControl = this.DIRedefinePositionIndirectControl;
            resources.ApplyResources(this.popupParameterHolder3, "popupParameterHolder3");
            this.popupParameterHolder3.Name = "popupParameterHolder3";
            // 
            // DIRedefinePositionIndirectControl
            // 
            this.DIRedefinePositionIndirectControl.HideReserved = true;
            this.DIRedefinePositionIndirectControl.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.DIRedefinePositionIndirectControl, "DIRedefinePositionIndirectControl");
            this.DIRedefinePositionIndirectControl.Name = "DIRedefinePositionIndirectControl";
            this.DIRedefinePositionIndirectControl.ParameterID = new ParameterID(0, 733, ParameterType.RealParameter);
            // 
            // InputDetailsButton
            // 
            resources.ApplyResources(this.InputDetailsButton, "InputDetailsButton");
            this.InputDetailsButton.Name = "InputDetailsButton";
            this.InputDetailsButton.UseVisualStyleBackColor = true;
            this.InputDetailsButton.Click += new System.EventHandler(this.ShowInputDetailsButton_Click);
            // 
            // MotorPsnFdbkDescUnits
            // 
            this.MotorPsnFdbkDescUnits.Controls.Add(this.MotorPsnFdbkHolder);
            resources.ApplyResources(this.MotorPsnFdbkDescUnits, "MotorPsnFdbkDescUnits");
            this.MotorPsnFdbkDescUnits.Name = "MotorPsnFdbkDescUnits";
            this.MotorPsnFdbkDescUnits.ParameterID = new ParameterID(0, 135, ParameterType.RealParameter);
            // 
            // MotorPsnFdbkHolder
            // 
            this.MotorPsnFdbkHolder.CollapsibleControl = this.MotorPsnFdbkIndirectControl;
            resources.ApplyResources(this.MotorPsnFdbkHolder, "MotorPsnFdbkHolder");
            this.MotorPsnFdbkHolder.Name = "MotorPsnFdbkHolder";
            // 
            // MotorPsnFdbkIndirectControl
            // 
            this.MotorPsnFdbkIndirectControl.HideReserved = true;
            this.MotorPsnFdbkIndirectControl.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.MotorPsnFdbkIndirectControl, "MotorPsnFdbkIndirectControl");
            this.MotorPsnFdbkIndirectControl.Name = "MotorPsnFdbkIndirectControl";
            this.MotorPsnFdbkIndirectControl.ParameterID = new ParameterID(0, 135, ParameterType.RealParameter);
            // 
            // HoldAtHomeCheckBox
            // 
            resources.ApplyResources(this.HoldAtHomeCheckBox, "HoldAtHomeCheckBox");
            this.HoldAtHomeCheckBox.BitNumber = 7;
            this.HoldAtHomeCheckBox.KeepFocusWhenInvalid = false;
            this.HoldAtHomeCheckBox.Name = "HoldAtHomeCheckBox";
            this.HoldAtHomeCheckBox.ParameterID = new ParameterID(0, 731, ParameterType.RealParameter);
            this.HoldAtHomeCheckBox.ParameterNumber = 731;
            this.HoldAtHomeCheckBox.UseVisualStyleBackColor = true;
            this.HoldAtHomeCheckBox.CheckedChanged += new System.EventHandler(this.HomeCommonPageValueChangeEvents);
            // 
            // HomingAlarmCheckBox
            // 
            resources.ApplyResources(this.HomingAlarmCheckBox, "HomingAlarmCheckBox");
            this.HomingAlarmCheckBox.BitNumber = 5;
            this.HomingAlarmCheckBox.KeepFocusWhenInvalid = false;
            this.HomingAlarmCheckBox.Name = "HomingAlarmCheckBox";
            this.HomingAlarmCheckBox.ParameterID = new ParameterID(0, 731, ParameterType.RealParameter);
            this.HomingAlarmCheckBox.ParameterNumber = 731;
            this.HomingAlarmCheckBox.UseVisualStyleBackColor = true;
            // 
            // ZChannelEnableCheckBox
            // 
            resources.ApplyResources(this.ZChannelEnableCheckBox, "ZChannelEnableCheckBox");
            this.ZChannelEnableCheckBox.BitNumber = 2;
            this.ZChannelEnableCheckBox.KeepFocusWhenInvalid = false;
            this.ZChannelEnableCheckBox.Name = "ZChannelEnableCheckBox";
            this.ZChannelEnableCheckBox.ParameterID = new ParameterID(0, 731, ParameterType.RealParameter);
            this.ZChannelEnableCheckBox.ParameterNumber = 731;
            this.ZChannelEnableCheckBox.UseVisualStyleBackColor = true;
            this.ZChannelEnableCheckBox.CheckedChanged += new System.EventHandler(this.ZChannelEnableValueChangeEvent);
            // 
            // HomingInputSelectionLabel
            // 
            resources.ApplyResources(this.HomingInputSelectionLabel, "HomingInputSelectionLabel");
            this.HomingInputSelectionLabel.Name = "HomingInputSelectionLabel";
            // 
            // ZeroPositionCheckBox
            // 
            resources.ApplyResources(this.ZeroPositionCheckBox, "ZeroPositionCheckBox");
            this.ZeroPositionCheckBox.BitNumber = 4;
            this.ZeroPositionCheckBox.KeepFocusWhenInvalid = false;
            this.ZeroPositionCheckBox.Name = "ZeroPositionCheckBox";
            this.ZeroPositionCheckBox.ParameterID = new ParameterID(0, 721, ParameterType.RealParameter);
            this.ZeroPositionCheckBox.ParameterNumber = 721;
            this.ZeroPositionCheckBox.UseVisualStyleBackColor = true;
            // 
            // AbsolutePositionModeLabel
            // 
            resources.ApplyResources(this.AbsolutePositionModeLabel, "AbsolutePositionModeLabel");
            this.AbsolutePositionModeLabel.Name = "AbsolutePositionModeLabel";
            // 
            // ZeroPositionButton
            // 
            resources.ApplyResources(this.ZeroPositionButton, "ZeroPositionButton");
            this.ZeroPositionButton.Name = "ZeroPositionButton";
            this.ZeroPositionButton.UseVisualStyleBackColor = true;
            this.ZeroPositionButton.Click += new System.EventHandler(this.ShowZeroPositionButton_Click);
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // ProfileRunAlarmCheckBox
            // 
            resources.ApplyResources(this.ProfileRunAlarmCheckBox, "ProfileRunAlarmCheckBox");
            this.ProfileRunAlarmCheckBox.BitNumber = 12;
            this.ProfileRunAlarmCheckBox.KeepFocusWhenInvalid = false;
            this.ProfileRunAlarmCheckBox.Name = "ProfileRunAlarmCheckBox";
            this.ProfileRunAlarmCheckBox.ParameterID = new ParameterID(0, 1213, ParameterType.RealParameter);
            this.ProfileRunAlarmCheckBox.ParameterNumber = 1213;
            this.ProfileRunAlarmCheckBox.UseVisualStyleBackColor = true;
            // 
            // EncoderExampleLabel
            // 
            resources.ApplyResources(this.EncoderExampleLabel, "EncoderExampleLabel");
            this.EncoderExampleLabel.Name = "EncoderExampleLabel";
            // 
            // EncoderPPRDescUnits
            // 
            this.EncoderPPRDescUnits.Controls.Add(this.EncPPRTextBox);
            resources.ApplyResources(this.EncoderPPRDescUnits, "EncoderPPRDescUnits");
            this.EncoderPPRDescUnits.Name = "EncoderPPRDescUnits";
            // 
            // EncPPRTextBox
            // 
            this.EncPPRTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.EncPPRTextBox, "EncPPRTextBox");
            this.EncPPRTextBox.Name = "EncPPRTextBox";
            this.EncPPRTextBox.OverrideParameterBounds = false;
            this.EncPPRTextBox.ParameterID = new ParameterID(0, 141, ParameterType.RealParameter);
            this.EncPPRTextBox.ParameterNumber = 141;
            this.EncPPRTextBox.PortNumber = 0;
            this.EncPPRTextBox.UserEngMaxValue = "0";
            this.EncPPRTextBox.UserEngMinValue = "0";
            this.EncPPRTextBox.UserInternalMaxValue = 0;
            this.EncPPRTextBox.UserInternalMinValue = 0;
            // 
            // UnitCalcToolButton
            // 
            resources.ApplyResources(this.UnitCalcToolButton, "UnitCalcToolButton");
            this.UnitCalcToolButton.Name = "UnitCalcToolButton";
            this.UnitCalcToolButton.UseVisualStyleBackColor = true;
            this.UnitCalcToolButton.Click += new System.EventHandler(this.UnitCalcToolButton_Click);
            // 
            // CountsPerUnitDescUnits
            // 
            this.CountsPerUnitDescUnits.Controls.Add(this.CountsPerUnitTextBox);
            resources.ApplyResources(this.CountsPerUnitDescUnits, "CountsPerUnitDescUnits");
            this.CountsPerUnitDescUnits.Name = "CountsPerUnitDescUnits";
            // 
            // CountsPerUnitTextBox
            // 
            this.CountsPerUnitTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.CountsPerUnitTextBox, "CountsPerUnitTextBox");
            this.CountsPerUnitTextBox.Name = "CountsPerUnitTextBox";
            this.CountsPerUnitTextBox.OverrideParameterBounds = false;
            this.CountsPerUnitTextBox.ParameterID = new ParameterID(0, 1215, ParameterType.RealParameter);
            this.CountsPerUnitTextBox.ParameterNumber = 1215;
            this.CountsPerUnitTextBox.PortNumber = 0;
            this.CountsPerUnitTextBox.UserEngMaxValue = "0";
            this.CountsPerUnitTextBox.UserEngMinValue = "0";
            this.CountsPerUnitTextBox.UserInternalMaxValue = 0;
            this.CountsPerUnitTextBox.UserInternalMinValue = 0;
            // 
            // NegativeTorqueLimitDescUnits
            // 
            this.NegativeTorqueLimitDescUnits.Controls.Add(this.NegativeTorqueLimitTextBox);
            resources.ApplyResources(this.NegativeTorqueLimitDescUnits, "NegativeTorqueLimitDescUnits");
            this.NegativeTorqueLimitDescUnits.Name = "NegativeTorqueLimitDescUnits";
            // 
            // NegativeTorqueLimitTextBox
            // 
            this.NegativeTorqueLimitTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.NegativeTorqueLimitTextBox, "NegativeTorqueLimitTextBox");
            this.NegativeTorqueLimitTextBox.Name = "NegativeTorqueLimitTextBox";
            this.NegativeTorqueLimitTextBox.OverrideParameterBounds = false;
            this.NegativeTorqueLimitTextBox.ParameterID = new ParameterID(0, 671, ParameterType.RealParameter);
            this.NegativeTorqueLimitTextBox.ParameterNumber = 671;
            this.NegativeTorqueLimitTextBox.PortNumber = 0;
            this.NegativeTorqueLimitTextBox.UserEngMaxValue = "0";
            this.NegativeTorqueLimitTextBox.UserEngMinValue = "0";
            this.NegativeTorqueLimitTextBox.UserInternalMaxValue = 0;
            this.NegativeTorqueLimitTextBox.UserInternalMinValue = 0;
            // 
            // RegenPowerLimitDescUnits
            // 
            this.RegenPowerLimitDescUnits.Controls.Add(this.RegenPowerLimitTextBox);
            resources.ApplyResources(this.RegenPowerLimitDescUnits, "RegenPowerLimitDescUnits");
            this.RegenPowerLimitDescUnits.Name = "RegenPowerLimitDescUnits";
            // 
            // RegenPowerLimitTextBox
            // 
            this.RegenPowerLimitTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.RegenPowerLimitTextBox, "RegenPowerLimitTextBox");
            this.RegenPowerLimitTextBox.Name = "RegenPowerLimitTextBox";
            this.RegenPowerLimitTextBox.OverrideParameterBounds = false;
            this.RegenPowerLimitTextBox.ParameterID = new ParameterID(0, 426, ParameterType.RealParameter);
            this.RegenPowerLimitTextBox.ParameterNumber = 426;
            this.RegenPowerLimitTextBox.PortNumber = 0;
            this.RegenPowerLimitTextBox.UserEngMaxValue = "0";
            this.RegenPowerLimitTextBox.UserEngMinValue = "0";
            this.RegenPowerLimitTextBox.UserInternalMaxValue = 0;
            this.RegenPowerLimitTextBox.UserInternalMinValue = 0;
            // 
            // DBResistorTypeDescUnits
            // 
            this.DBResistorTypeDescUnits.Controls.Add(this.DBResistorComboBox);
            resources.ApplyResources(this.DBResistorTypeDescUnits, "DBResistorTypeDescUnits");
            this.DBResistorTypeDescUnits.Name = "DBResistorTypeDescUnits";
            // 
            // DBResistorComboBox
            // 
            this.DBResistorComboBox.AllowReserved = false;
            this.DBResistorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DBResistorComboBox.FormattingEnabled = true;
            this.DBResistorComboBox.HideReserved = true;
            this.DBResistorComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.DBResistorComboBox, "DBResistorComboBox");
            this.DBResistorComboBox.Name = "DBResistorComboBox";
            this.DBResistorComboBox.ParameterID = new ParameterID(0, 382, ParameterType.RealParameter);
            this.DBResistorComboBox.ParameterNumber = 382;
            this.DBResistorComboBox.PortNumber = 0;
            this.DBResistorComboBox.SelectedEnum = -1;
            // 
            // BusRegulationModeADescUnits
            // 
            this.BusRegulationModeADescUnits.Controls.Add(this.BusRegulationModeAComboBox);
            resources.ApplyResources(this.BusRegulationModeADescUnits, "BusRegulationModeADescUnits");
            this.BusRegulationModeADescUnits.Name = "BusRegulationModeADescUnits";
            // 
            // BusRegulationModeAComboBox
            // 
            this.BusRegulationModeAComboBox.AllowReserved = false;
            this.BusRegulationModeAComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.BusRegulationModeAComboBox.FormattingEnabled = true;
            this.BusRegulationModeAComboBox.HideReserved = true;
            this.BusRegulationModeAComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.BusRegulationModeAComboBox, "BusRegulationModeAComboBox");
            this.BusRegulationModeAComboBox.Name = "BusRegulationModeAComboBox";
            this.BusRegulationModeAComboBox.ParameterID = new ParameterID(0, 372, ParameterType.RealParameter);
            this.BusRegulationModeAComboBox.ParameterNumber = 372;
            this.BusRegulationModeAComboBox.PortNumber = 0;
            this.BusRegulationModeAComboBox.SelectedEnum = -1;
            this.BusRegulationModeAComboBox.SelectedIndexChanged += new System.EventHandler(this.BusRegModeAComboBox_SelectedIndexChanged);
            // 
            // StartingStepNumericUpDown
            // 
            resources.ApplyResources(this.StartingStepNumericUpDown, "StartingStepNumericUpDown");
            this.StartingStepNumericUpDown.Maximum = new decimal(new int[] {
            31,
            0,
            0,
            0});
            this.StartingStepNumericUpDown.Name = "StartingStepNumericUpDown";
            this.StartingStepNumericUpDown.ValueChanged += new System.EventHandler(this.StartingStepNumericUpDown_ValueChanged);
            // 
            // StartingStepLabel
            // 
            resources.ApplyResources(this.StartingStepLabel, "StartingStepLabel");
            this.StartingStepLabel.Name = "StartingStepLabel";
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // EnableHomingRadioButton
            // 
            this.EnableHomingRadioButton.BitNumber = 11;
            resources.ApplyResources(this.EnableHomingRadioButton, "EnableHomingRadioButton");
            this.EnableHomingRadioButton.KeepFocusWhenInvalid = false;
            this.EnableHomingRadioButton.Name = "EnableHomingRadioButton";
            this.EnableHomingRadioButton.ParameterID = new ParameterID(0, 1213, ParameterType.RealParameter);
            this.EnableHomingRadioButton.ParameterNumber = 1213;
            this.EnableHomingRadioButton.BitStateChanged += new System.EventHandler(this.EnableHomingValueChangeEvent);
            // 
            // PF755_HomeCommon_Page
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.EnableHomingRadioButton);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.StartingStepNumericUpDown);
            this.Controls.Add(this.StartingStepLabel);
            this.Controls.Add(this.EncoderExampleLabel);
            this.Controls.Add(this.EncoderPPRDescUnits);
            this.Controls.Add(this.UnitCalcToolButton);
            this.Controls.Add(this.CountsPerUnitDescUnits);
            this.Controls.Add(this.NegativeTorqueLimitDescUnits);
            this.Controls.Add(this.RegenPowerLimitDescUnits);
            this.Controls.Add(this.DBResistorTypeDescUnits);
            this.Controls.Add(this.BusRegulationModeADescUnits);
            this.Controls.Add(this.ProfileRunAlarmCheckBox);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.ZeroPositionButton);
            this.Controls.Add(this.AbsolutePositionModeLabel);
            this.Controls.Add(this.ZeroPositionCheckBox);
            this.Controls.Add(this.HomingInputSelectionLabel);
            this.Controls.Add(this.ZChannelEnableCheckBox);
            this.Controls.Add(this.HomingAlarmCheckBox);
            this.Controls.Add(this.HoldAtHomeCheckBox);
            this.Controls.Add(this.MotorPsnFdbkDescUnits);
            this.Controls.Add(this.InputDetailsButton);
            this.Controls.Add(this.DIRedefinePositionDescUnits);
            this.Controls.Add(this.DIOLHomeLimitDescUnits);
            this.Controls.Add(this.DIFindHomeDescUnits);
            this.Controls.Add(this.HomeDIInvCheckBox);
            this.Controls.Add(this.HomeMarkerCheckBox);
            this.Controls.Add(this.HomeDICheckBox);
            this.Controls.Add(this.FeedbackSelectDescUnits);
            this.Controls.Add(this.UserHomePositionDescUnits);
            this.Controls.Add(this.FindHomeRampDescUnits);
            this.Controls.Add(this.FindHomeSpeedDescUnits);
            this.Controls.Add(this.NoteLabel);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.HomingTitleLabel);
            this.Controls.Add(this.HomingDetailsButton);
            this.Controls.Add(this.HomingRoutineLabel);
            this.Controls.Add(this.TitleLabel);
            this.Name = "PF755_HomeCommon_Page";
            this.FindHomeSpeedDescUnits.ResumeLayout(false);
            this.FindHomeSpeedDescUnits.PerformLayout();
            this.FindHomeRampDescUnits.ResumeLayout(false);
            this.FindHomeRampDescUnits.PerformLayout();
            this.UserHomePositionDescUnits.ResumeLayout(false);
            this.UserHomePositionDescUnits.PerformLayout();
            this.FeedbackSelectDescUnits.ResumeLayout(false);
            this.DIFindHomeDescUnits.ResumeLayout(false);
            this.DIOLHomeLimitDescUnits.ResumeLayout(false);
            this.DIRedefinePositionDescUnits.ResumeLayout(false);
            this.MotorPsnFdbkDescUnits.ResumeLayout(false);
            this.EncoderPPRDescUnits.ResumeLayout(false);
            this.EncoderPPRDescUnits.PerformLayout();
            this.CountsPerUnitDescUnits.ResumeLayout(false);
            this.CountsPerUnitDescUnits.PerformLayout();
            this.NegativeTorqueLimitDescUnits.ResumeLayout(false);
            this.NegativeTorqueLimitDescUnits.PerformLayout();
            this.RegenPowerLimitDescUnits.ResumeLayout(false);
            this.RegenPowerLimitDescUnits.PerformLayout();
            this.DBResistorTypeDescUnits.ResumeLayout(false);
            this.BusRegulationModeADescUnits.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.StartingStepNumericUpDown)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
