using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Text;
using ZenmeTro;
using SylaTec;
using PF700VCProfileWizard;
namespace PF700VCProfileWizard.PF700VC_StepPage
{
    public partial class PF700VC_Step_Page : SylaTec.WizardPage
    {
        #region "Designer Constructor"

        public PF700VC_Step_Page()
        {
            // This call is required by the designer.
            InitializeComponent();
        }
        #endregion
        #region Public Data

        public const int Step1Page = 2;
        // Tab count of first step page(zero based indexing)

        #endregion

        #region Private Data
        private DescriptionForm m_StepTypeDescription = new DescriptionForm();
        private int m_nStep;
        // Number of this step (first step is 1)
        private PF700VC_ProfileWizard m_ProfileWizard;
        private StepInfo m_StepInfo;
        private string[] m_StepTypeTitles;
        private string[] m_StepTypeMainTexts;
        private bool m_bIsUpdatingValue = false;
        private bool m_bIgnoreTabFocus = false;

        private static string[] m_strValueLabel =
        {
        My.Resources.PF700VC_Step_Page2.P724_Value,
        My.Resources.PF700VC_Step_Page2.P724_Time,
        My.Resources.PF700VC_Step_Page2.P724_Time,
        My.Resources.PF700VC_Step_Page2.P724_InputNum,
        My.Resources.PF700VC_Step_Page2.P724_Position,
        My.Resources.PF700VC_Step_Page2.P724_Position,
        My.Resources.PF700VC_Step_Page2.P724_Position,
        My.Resources.PF700VC_Step_Page2.P724_Value,
        My.Resources.PF700VC_Step_Page2.P724_ParamNum
    };

        private static string[] m_strValueUnitsLabel =
        {
        "",
        My.Resources.PF700VC_Step_Page2.P724_Sec,
        My.Resources.PF700VC_Step_Page2.P724_Sec,
        "",
        My.Resources.PF700VC_Step_Page2.Units,
        My.Resources.PF700VC_Step_Page2.Units,
        My.Resources.PF700VC_Step_Page2.Units,
        "",
        ""
    };

        private static readonly bool[, ,] m_VelGraphDragable =
        {
        {{false, false},{false, false},{true,  false},{true,  false}}, // vel_end
        {{true,  false},{true,  true },{true,  false},{true,  false}}, // vel_time
        {{true,  false},{true,  true },{false, false},{false, false}}, // vel_timeblend
        {{true,  false},{false, true },{false, false},{true,  false}}, // vel_dig
        {{true,  false},{false, true },{true,  false},{true,  false}}, // pos_enc_increm
        {{true,  false},{false, true },{false, false},{false, false}}, // vel_enc_increm_blend
        {{true,  false},{false, true },{true,  false},{true,  false}}, // pos_enc_abs
        {{false, false},{false, false},{false, false},{true,  false}}, // pos_end_and_hold
        {{true,  false},{false, true },{false, false},{false, false}}, // vel_paraml
    };

        private static readonly bool[, ,] m_PosGraphDragable =
        {
        {{false, false},{false, false},{false, false},{false, false}}, // vel_end
        {{false, false},{false, false},{false, false},{false, false}}, // vel_time
        {{false, false},{false, false},{false, false},{false, false}}, // vel_timeblend
        {{false, false},{false, false},{false, false},{false, false}}, // vel_dig
        {{true,  false},{false, false},{true,  true },{true,  true }}, // pos_enc_increm
        {{true,  false},{false, true },{false, false},{false, false}}, // vel_enc_increm_blend
        {{true,  false},{false, false},{true,  true },{true,  true }}, // pos_enc_abs
        {{false, false},{false, false},{false, false},{true,  false}}, // pos_end_and_hold
        {{false, false},{false, false},{false, false},{false, false}}, // vel_paraml
    };
        #endregion

        #region Designer Generated Code

        // Overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        internal System.Windows.Forms.Label TitleLabel;
        private SylaTec.ParameterComboBox StepTypeComboBox;

        protected System.Windows.Forms.Label StepTypeLabel;
        private System.Windows.Forms.Label StepTypeTitleLabel;
        private System.Windows.Forms.Button ShowStepTypeDetailButton;
        protected System.Windows.Forms.Label NumTimesRepeatLabel;
        private SylaTec.ParameterTextBox NumTimesRepeatTextBox;
        protected System.Windows.Forms.Label NextStepLabel;
        private SylaTec.ParameterTextBox NextStepTextBox;
        protected System.Windows.Forms.Label AccelTimeLabel;
        private SylaTec.ParameterTextBox AccelTimeTextBox;
        protected System.Windows.Forms.Label DecelTimeLabel;
        private SylaTec.ParameterTextBox DecelTimeTextBox;
        protected System.Windows.Forms.Label AccelTimeUnitsLabel;
        protected System.Windows.Forms.Label DecelTimeUnitsLabel;
        protected System.Windows.Forms.Label StepSpeedLabel;
        private SylaTec.ParameterTextBox StepSpeedTextBox;
        protected System.Windows.Forms.Label StepSpeedUnitsLabel;
        protected System.Windows.Forms.Label ValueLabel;
        private SylaTec.ParameterTextBox ValueParamTextBox;
        protected System.Windows.Forms.Label ValueUnitsLabel;
        private System.Windows.Forms.ComboBox ValueComboBox;
        private System.Windows.Forms.TextBox ValueTextBox;
        protected System.Windows.Forms.Label DwellLabel;
        private SylaTec.ParameterTextBox DwellTextBox;
        protected System.Windows.Forms.Label DwellUnitsLabel;
        protected System.Windows.Forms.Label ValueTransitionWhen;
        private System.Windows.Forms.RadioButton ValuePosCompareRadioButton;
        private System.Windows.Forms.RadioButton ValueNegCompareRadioButton;
        private System.Windows.Forms.TabControl GraphsTabControl;
        private System.Windows.Forms.TabPage StepsTabPage;
        private System.Windows.Forms.TabPage VelocityTabPage;
        private SylaTec.GraphControl VelocityGraphControl;
        private System.Windows.Forms.TabPage PositionTabPage;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private SylaTec.GraphControl PositionGraphControl;
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700VC_Step_Page));
            TitleLabel = new System.Windows.Forms.Label();
            StepTypeComboBox = new SylaTec.ParameterComboBox();
            StepTypeLabel = new System.Windows.Forms.Label();
            StepTypeTitleLabel = new System.Windows.Forms.Label();
            ShowStepTypeDetailButton = new System.Windows.Forms.Button();
            NumTimesRepeatLabel = new System.Windows.Forms.Label();
            NumTimesRepeatTextBox = new SylaTec.ParameterTextBox();
            NextStepLabel = new System.Windows.Forms.Label();
            NextStepTextBox = new SylaTec.ParameterTextBox();
            AccelTimeLabel = new System.Windows.Forms.Label();
            AccelTimeTextBox = new SylaTec.ParameterTextBox();
            DecelTimeLabel = new System.Windows.Forms.Label();
            DecelTimeTextBox = new SylaTec.ParameterTextBox();
            AccelTimeUnitsLabel = new System.Windows.Forms.Label();
            DecelTimeUnitsLabel = new System.Windows.Forms.Label();
            StepSpeedLabel = new System.Windows.Forms.Label();
            StepSpeedTextBox = new SylaTec.ParameterTextBox();
            StepSpeedUnitsLabel = new System.Windows.Forms.Label();
            ValueLabel = new System.Windows.Forms.Label();
            ValueParamTextBox = new SylaTec.ParameterTextBox();
            ValueUnitsLabel = new System.Windows.Forms.Label();
            ValueComboBox = new System.Windows.Forms.ComboBox();
            ValueTextBox = new System.Windows.Forms.TextBox();
            DwellLabel = new System.Windows.Forms.Label();
            DwellTextBox = new SylaTec.ParameterTextBox();
            DwellUnitsLabel = new System.Windows.Forms.Label();
            ValueTransitionWhen = new System.Windows.Forms.Label();
            ValuePosCompareRadioButton = new System.Windows.Forms.RadioButton();
            ValueNegCompareRadioButton = new System.Windows.Forms.RadioButton();
            GraphsTabControl = new System.Windows.Forms.TabControl();
            StepsTabPage = new System.Windows.Forms.TabPage();
            VelocityTabPage = new System.Windows.Forms.TabPage();
            VelocityGraphControl = new SylaTec.GraphControl();
            PositionTabPage = new System.Windows.Forms.TabPage();
            PositionGraphControl = new SylaTec.GraphControl();
            splitContainer1 = new System.Windows.Forms.SplitContainer();
            GraphsTabControl.SuspendLayout();
            VelocityTabPage.SuspendLayout();
            PositionTabPage.SuspendLayout();
            splitContainer1.Panel1.SuspendLayout();
            splitContainer1.Panel2.SuspendLayout();
            splitContainer1.SuspendLayout();
            SuspendLayout();
            // 
            // TitleLabel
            // 
            TitleLabel.AccessibleDescription = null;
            TitleLabel.AccessibleName = null;
            resources.ApplyResources(TitleLabel, "TitleLabel");
            TitleLabel.Name = "TitleLabel";
            // 
            // StepTypeComboBox
            // 
            StepTypeComboBox.AccessibleDescription = null;
            StepTypeComboBox.AccessibleName = null;
            StepTypeComboBox.AllowReserved = false;
            resources.ApplyResources(StepTypeComboBox, "StepTypeComboBox");
            StepTypeComboBox.BackgroundImage = null;
            StepTypeComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            StepTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            StepTypeComboBox.Font = null;
            StepTypeComboBox.FormattingEnabled = true;
            StepTypeComboBox.HideReserved = true;
            StepTypeComboBox.KeepFocusWhenInvalid = false;
            StepTypeComboBox.Name = "StepTypeComboBox";
            StepTypeComboBox.ParameterID = new ZenmeTro.ParameterID(0, 720, ParameterType.RealParameter);
            StepTypeComboBox.ParameterNumber = 720;
            StepTypeComboBox.PortNumber = 0;
            StepTypeComboBox.SelectedEnum = -1;
            StepTypeComboBox.DrawItem += new System.Windows.Forms.DrawItemEventHandler(StepTypeComboBox_DrawItem);
            StepTypeComboBox.SelectedIndexChanged += new System.EventHandler(StepTypeComboBox_SelectedIndexChanged);
            StepTypeComboBox.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // StepTypeLabel
            // 
            StepTypeLabel.AccessibleDescription = null;
            StepTypeLabel.AccessibleName = null;
            resources.ApplyResources(StepTypeLabel, "StepTypeLabel");
            StepTypeLabel.Font = null;
            StepTypeLabel.Name = "StepTypeLabel";
            // 
            // StepTypeTitleLabel
            // 
            StepTypeTitleLabel.AccessibleDescription = null;
            StepTypeTitleLabel.AccessibleName = null;
            resources.ApplyResources(StepTypeTitleLabel, "StepTypeTitleLabel");
            StepTypeTitleLabel.Font = null;
            StepTypeTitleLabel.Name = "StepTypeTitleLabel";
            // 
            // ShowStepTypeDetailButton
            // 
            ShowStepTypeDetailButton.AccessibleDescription = null;
            ShowStepTypeDetailButton.AccessibleName = null;
            resources.ApplyResources(ShowStepTypeDetailButton, "ShowStepTypeDetailButton");
            ShowStepTypeDetailButton.BackgroundImage = null;
            ShowStepTypeDetailButton.Font = null;
            ShowStepTypeDetailButton.Name = "ShowStepTypeDetailButton";
            ShowStepTypeDetailButton.UseVisualStyleBackColor = true;
            ShowStepTypeDetailButton.Click += new System.EventHandler(ShowStepTypeDetailButton_Click);
            ShowStepTypeDetailButton.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // NumTimesRepeatLabel
            // 
            NumTimesRepeatLabel.AccessibleDescription = null;
            NumTimesRepeatLabel.AccessibleName = null;
            resources.ApplyResources(NumTimesRepeatLabel, "NumTimesRepeatLabel");
            NumTimesRepeatLabel.Font = null;
            NumTimesRepeatLabel.Name = "NumTimesRepeatLabel";
            // 
            // NumTimesRepeatTextBox
            // 
            NumTimesRepeatTextBox.AccessibleDescription = null;
            NumTimesRepeatTextBox.AccessibleName = null;
            resources.ApplyResources(NumTimesRepeatTextBox, "NumTimesRepeatTextBox");
            NumTimesRepeatTextBox.BackgroundImage = null;
            NumTimesRepeatTextBox.Font = null;
            NumTimesRepeatTextBox.KeepFocusWhenInvalid = false;
            NumTimesRepeatTextBox.Name = "NumTimesRepeatTextBox";
            NumTimesRepeatTextBox.OverrideParameterBounds = false;
            NumTimesRepeatTextBox.ParameterID = new ZenmeTro.ParameterID(0, 726, ParameterType.RealParameter);
            NumTimesRepeatTextBox.ParameterNumber = 726;
            NumTimesRepeatTextBox.PortNumber = 0;
            NumTimesRepeatTextBox.UserEngMaxValue = "0";
            NumTimesRepeatTextBox.UserEngMinValue = "0";
            NumTimesRepeatTextBox.UserInternalMaxValue = 0;
            NumTimesRepeatTextBox.UserInternalMinValue = 0;
            NumTimesRepeatTextBox.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // NextStepLabel
            // 
            NextStepLabel.AccessibleDescription = null;
            NextStepLabel.AccessibleName = null;
            resources.ApplyResources(NextStepLabel, "NextStepLabel");
            NextStepLabel.Font = null;
            NextStepLabel.Name = "NextStepLabel";
            // 
            // NextStepTextBox
            // 
            NextStepTextBox.AccessibleDescription = null;
            NextStepTextBox.AccessibleName = null;
            resources.ApplyResources(NextStepTextBox, "NextStepTextBox");
            NextStepTextBox.BackgroundImage = null;
            NextStepTextBox.Font = null;
            NextStepTextBox.KeepFocusWhenInvalid = false;
            NextStepTextBox.Name = "NextStepTextBox";
            NextStepTextBox.OverrideParameterBounds = false;
            NextStepTextBox.ParameterID = new ZenmeTro.ParameterID(0, 727, ParameterType.RealParameter);
            NextStepTextBox.ParameterNumber = 727;
            NextStepTextBox.PortNumber = 0;
            NextStepTextBox.UserEngMaxValue = "0";
            NextStepTextBox.UserEngMinValue = "0";
            NextStepTextBox.UserInternalMaxValue = 0;
            NextStepTextBox.UserInternalMinValue = 0;
            NextStepTextBox.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // AccelTimeLabel
            // 
            AccelTimeLabel.AccessibleDescription = null;
            AccelTimeLabel.AccessibleName = null;
            resources.ApplyResources(AccelTimeLabel, "AccelTimeLabel");
            AccelTimeLabel.Font = null;
            AccelTimeLabel.Name = "AccelTimeLabel";
            // 
            // AccelTimeTextBox
            // 
            AccelTimeTextBox.AccessibleDescription = null;
            AccelTimeTextBox.AccessibleName = null;
            resources.ApplyResources(AccelTimeTextBox, "AccelTimeTextBox");
            AccelTimeTextBox.BackgroundImage = null;
            AccelTimeTextBox.Font = null;
            AccelTimeTextBox.KeepFocusWhenInvalid = false;
            AccelTimeTextBox.Name = "AccelTimeTextBox";
            AccelTimeTextBox.OverrideParameterBounds = false;
            AccelTimeTextBox.ParameterID = new ZenmeTro.ParameterID(0, 722, ParameterType.RealParameter);
            AccelTimeTextBox.ParameterNumber = 722;
            AccelTimeTextBox.PortNumber = 0;
            AccelTimeTextBox.UserEngMaxValue = "0";
            AccelTimeTextBox.UserEngMinValue = "0";
            AccelTimeTextBox.UserInternalMaxValue = 0;
            AccelTimeTextBox.UserInternalMinValue = 0;
            AccelTimeTextBox.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // DecelTimeLabel
            // 
            DecelTimeLabel.AccessibleDescription = null;
            DecelTimeLabel.AccessibleName = null;
            resources.ApplyResources(DecelTimeLabel, "DecelTimeLabel");
            DecelTimeLabel.Font = null;
            DecelTimeLabel.Name = "DecelTimeLabel";
            // 
            // DecelTimeTextBox
            // 
            DecelTimeTextBox.AccessibleDescription = null;
            DecelTimeTextBox.AccessibleName = null;
            resources.ApplyResources(DecelTimeTextBox, "DecelTimeTextBox");
            DecelTimeTextBox.BackgroundImage = null;
            DecelTimeTextBox.Font = null;
            DecelTimeTextBox.KeepFocusWhenInvalid = false;
            DecelTimeTextBox.Name = "DecelTimeTextBox";
            DecelTimeTextBox.OverrideParameterBounds = false;
            DecelTimeTextBox.ParameterID = new ZenmeTro.ParameterID(0, 723, ParameterType.RealParameter);
            DecelTimeTextBox.ParameterNumber = 723;
            DecelTimeTextBox.PortNumber = 0;
            DecelTimeTextBox.UserEngMaxValue = "0";
            DecelTimeTextBox.UserEngMinValue = "0";
            DecelTimeTextBox.UserInternalMaxValue = 0;
            DecelTimeTextBox.UserInternalMinValue = 0;
            DecelTimeTextBox.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // AccelTimeUnitsLabel
            // 
            AccelTimeUnitsLabel.AccessibleDescription = null;
            AccelTimeUnitsLabel.AccessibleName = null;
            resources.ApplyResources(AccelTimeUnitsLabel, "AccelTimeUnitsLabel");
            AccelTimeUnitsLabel.Font = null;
            AccelTimeUnitsLabel.Name = "AccelTimeUnitsLabel";
            // 
            // DecelTimeUnitsLabel
            // 
            DecelTimeUnitsLabel.AccessibleDescription = null;
            DecelTimeUnitsLabel.AccessibleName = null;
            resources.ApplyResources(DecelTimeUnitsLabel, "DecelTimeUnitsLabel");
            DecelTimeUnitsLabel.Font = null;
            DecelTimeUnitsLabel.Name = "DecelTimeUnitsLabel";
            // 
            // StepSpeedLabel
            // 
            StepSpeedLabel.AccessibleDescription = null;
            StepSpeedLabel.AccessibleName = null;
            resources.ApplyResources(StepSpeedLabel, "StepSpeedLabel");
            StepSpeedLabel.Name = "StepSpeedLabel";
            // 
            // StepSpeedTextBox
            // 
            StepSpeedTextBox.AccessibleDescription = null;
            StepSpeedTextBox.AccessibleName = null;
            resources.ApplyResources(StepSpeedTextBox, "StepSpeedTextBox");
            StepSpeedTextBox.BackgroundImage = null;
            StepSpeedTextBox.Font = null;
            StepSpeedTextBox.KeepFocusWhenInvalid = false;
            StepSpeedTextBox.Name = "StepSpeedTextBox";
            StepSpeedTextBox.OverrideParameterBounds = false;
            StepSpeedTextBox.ParameterID = new ZenmeTro.ParameterID(0, 721, ParameterType.RealParameter);
            StepSpeedTextBox.ParameterNumber = 721;
            StepSpeedTextBox.PortNumber = 0;
            StepSpeedTextBox.UserEngMaxValue = "0";
            StepSpeedTextBox.UserEngMinValue = "0";
            StepSpeedTextBox.UserInternalMaxValue = 0;
            StepSpeedTextBox.UserInternalMinValue = 0;
            StepSpeedTextBox.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // StepSpeedUnitsLabel
            // 
            StepSpeedUnitsLabel.AccessibleDescription = null;
            StepSpeedUnitsLabel.AccessibleName = null;
            resources.ApplyResources(StepSpeedUnitsLabel, "StepSpeedUnitsLabel");
            StepSpeedUnitsLabel.Font = null;
            StepSpeedUnitsLabel.Name = "StepSpeedUnitsLabel";
            // 
            // ValueLabel
            // 
            ValueLabel.AccessibleDescription = null;
            ValueLabel.AccessibleName = null;
            resources.ApplyResources(ValueLabel, "ValueLabel");
            ValueLabel.Font = null;
            ValueLabel.Name = "ValueLabel";
            // 
            // ValueParamTextBox
            // 
            ValueParamTextBox.AccessibleDescription = null;
            ValueParamTextBox.AccessibleName = null;
            resources.ApplyResources(ValueParamTextBox, "ValueParamTextBox");
            ValueParamTextBox.BackgroundImage = null;
            ValueParamTextBox.Font = null;
            ValueParamTextBox.KeepFocusWhenInvalid = false;
            ValueParamTextBox.Name = "ValueParamTextBox";
            ValueParamTextBox.OverrideParameterBounds = false;
            ValueParamTextBox.ParameterID = new ZenmeTro.ParameterID(0, 724, ParameterType.RealParameter);
            ValueParamTextBox.ParameterNumber = 724;
            ValueParamTextBox.PortNumber = 0;
            ValueParamTextBox.UserEngMaxValue = "0";
            ValueParamTextBox.UserEngMinValue = "0";
            ValueParamTextBox.UserInternalMaxValue = 0;
            ValueParamTextBox.UserInternalMinValue = 0;
            // 
            // ValueUnitsLabel
            // 
            ValueUnitsLabel.AccessibleDescription = null;
            ValueUnitsLabel.AccessibleName = null;
            resources.ApplyResources(ValueUnitsLabel, "ValueUnitsLabel");
            ValueUnitsLabel.Font = null;
            ValueUnitsLabel.Name = "ValueUnitsLabel";
            // 
            // ValueComboBox
            // 
            ValueComboBox.AccessibleDescription = null;
            ValueComboBox.AccessibleName = null;
            resources.ApplyResources(ValueComboBox, "ValueComboBox");
            ValueComboBox.BackgroundImage = null;
            ValueComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            ValueComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            ValueComboBox.Font = null;
            ValueComboBox.FormattingEnabled = true;
            ValueComboBox.Items.AddRange(new object[] { resources.GetString("ValueComboBox.Items"), resources.GetString("ValueComboBox.Items1"), resources.GetString("ValueComboBox.Items2"), resources.GetString("ValueComboBox.Items3"), resources.GetString("ValueComboBox.Items4"), resources.GetString("ValueComboBox.Items5") });
            ValueComboBox.Name = "ValueComboBox";
            ValueComboBox.DrawItem += new System.Windows.Forms.DrawItemEventHandler(ValueComboBox_DrawItem);
            ValueComboBox.SelectedIndexChanged += new System.EventHandler(Value_UserUpdate);
            ValueComboBox.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // ValueTextBox
            // 
            ValueTextBox.AccessibleDescription = null;
            ValueTextBox.AccessibleName = null;
            resources.ApplyResources(ValueTextBox, "ValueTextBox");
            ValueTextBox.BackgroundImage = null;
            ValueTextBox.Font = null;
            ValueTextBox.Name = "ValueTextBox";
            ValueTextBox.TextChanged += new System.EventHandler(ValueTextBox_TextChanged);
            ValueTextBox.Validated += new System.EventHandler(Value_UserUpdate);
            ValueTextBox.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // DwellLabel
            // 
            DwellLabel.AccessibleDescription = null;
            DwellLabel.AccessibleName = null;
            resources.ApplyResources(DwellLabel, "DwellLabel");
            DwellLabel.Font = null;
            DwellLabel.Name = "DwellLabel";
            // 
            // DwellTextBox
            // 
            DwellTextBox.AccessibleDescription = null;
            DwellTextBox.AccessibleName = null;
            resources.ApplyResources(DwellTextBox, "DwellTextBox");
            DwellTextBox.BackgroundImage = null;
            DwellTextBox.Font = null;
            DwellTextBox.KeepFocusWhenInvalid = false;
            DwellTextBox.Name = "DwellTextBox";
            DwellTextBox.OverrideParameterBounds = false;
            DwellTextBox.ParameterID = new ZenmeTro.ParameterID(0, 725, ParameterType.RealParameter);
            DwellTextBox.ParameterNumber = 725;
            DwellTextBox.PortNumber = 0;
            DwellTextBox.UserEngMaxValue = "0";
            DwellTextBox.UserEngMinValue = "0";
            DwellTextBox.UserInternalMaxValue = 0;
            DwellTextBox.UserInternalMinValue = 0;
            DwellTextBox.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // DwellUnitsLabel
            // 
            DwellUnitsLabel.AccessibleDescription = null;
            DwellUnitsLabel.AccessibleName = null;
            resources.ApplyResources(DwellUnitsLabel, "DwellUnitsLabel");
            DwellUnitsLabel.Font = null;
            DwellUnitsLabel.Name = "DwellUnitsLabel";
            // 
            // ValueTransitionWhen
            // 
            ValueTransitionWhen.AccessibleDescription = null;
            ValueTransitionWhen.AccessibleName = null;
            resources.ApplyResources(ValueTransitionWhen, "ValueTransitionWhen");
            ValueTransitionWhen.Font = null;
            ValueTransitionWhen.Name = "ValueTransitionWhen";
            // 
            // ValuePosCompareRadioButton
            // 
            ValuePosCompareRadioButton.AccessibleDescription = null;
            ValuePosCompareRadioButton.AccessibleName = null;
            resources.ApplyResources(ValuePosCompareRadioButton, "ValuePosCompareRadioButton");
            ValuePosCompareRadioButton.BackgroundImage = null;
            ValuePosCompareRadioButton.Checked = true;
            ValuePosCompareRadioButton.Font = null;
            ValuePosCompareRadioButton.Name = "ValuePosCompareRadioButton";
            ValuePosCompareRadioButton.TabStop = true;
            ValuePosCompareRadioButton.UseVisualStyleBackColor = true;
            ValuePosCompareRadioButton.Enter += new System.EventHandler(ControlFocusEnter);
            ValuePosCompareRadioButton.CheckedChanged += new System.EventHandler(Value_UserUpdate);
            // 
            // ValueNegCompareRadioButton
            // 
            ValueNegCompareRadioButton.AccessibleDescription = null;
            ValueNegCompareRadioButton.AccessibleName = null;
            resources.ApplyResources(ValueNegCompareRadioButton, "ValueNegCompareRadioButton");
            ValueNegCompareRadioButton.BackgroundImage = null;
            ValueNegCompareRadioButton.Font = null;
            ValueNegCompareRadioButton.Name = "ValueNegCompareRadioButton";
            ValueNegCompareRadioButton.UseVisualStyleBackColor = true;
            ValueNegCompareRadioButton.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // GraphsTabControl
            // 
            GraphsTabControl.AccessibleDescription = null;
            GraphsTabControl.AccessibleName = null;
            resources.ApplyResources(GraphsTabControl, "GraphsTabControl");
            GraphsTabControl.BackgroundImage = null;
            GraphsTabControl.Controls.Add(StepsTabPage);
            GraphsTabControl.Controls.Add(VelocityTabPage);
            GraphsTabControl.Controls.Add(PositionTabPage);
            GraphsTabControl.Font = null;
            GraphsTabControl.Name = "GraphsTabControl";
            GraphsTabControl.SelectedIndex = 0;
            GraphsTabControl.Enter += new System.EventHandler(ControlFocusEnter);
            GraphsTabControl.SelectedIndexChanged += new System.EventHandler(GraphsTabControl_SelectedIndexChanged);
            // 
            // StepsTabPage
            // 
            StepsTabPage.AccessibleDescription = null;
            StepsTabPage.AccessibleName = null;
            resources.ApplyResources(StepsTabPage, "StepsTabPage");
            StepsTabPage.BackgroundImage = null;
            StepsTabPage.Font = null;
            StepsTabPage.Name = "StepsTabPage";
            StepsTabPage.UseVisualStyleBackColor = true;
            // 
            // VelocityTabPage
            // 
            VelocityTabPage.AccessibleDescription = null;
            VelocityTabPage.AccessibleName = null;
            resources.ApplyResources(VelocityTabPage, "VelocityTabPage");
            VelocityTabPage.BackgroundImage = null;
            VelocityTabPage.Controls.Add(VelocityGraphControl);
            VelocityTabPage.Font = null;
            VelocityTabPage.Name = "VelocityTabPage";
            VelocityTabPage.UseVisualStyleBackColor = true;
            // 
            // VelocityGraphControl
            // 
            VelocityGraphControl.AccessibleDescription = null;
            VelocityGraphControl.AccessibleName = null;
            resources.ApplyResources(VelocityGraphControl, "VelocityGraphControl");
            VelocityGraphControl.BackColor = System.Drawing.Color.White;
            VelocityGraphControl.BackgroundImage = null;
            VelocityGraphControl.CurrentStep = 0;
            VelocityGraphControl.Cursor = System.Windows.Forms.Cursors.Default;
            VelocityGraphControl.Font = null;
            VelocityGraphControl.MinStepInfoWidth = 0;
            VelocityGraphControl.Name = "VelocityGraphControl";
            VelocityGraphControl.Override_X_Max_Global = 0f / 0f;
            VelocityGraphControl.Override_X_Max_View = 0f / 0f;
            VelocityGraphControl.Override_X_Min_Global = 0f / 0f;
            VelocityGraphControl.Override_X_Min_View = 0f / 0f;
            VelocityGraphControl.Override_Y_Max_Global = 0f / 0f;
            VelocityGraphControl.Override_Y_Max_View = 0f / 0f;
            VelocityGraphControl.Override_Y_Min_Global = 0f / 0f;
            VelocityGraphControl.Override_Y_Min_View = 0f / 0f;
            VelocityGraphControl.ShowNon0Y_Values = true;
            VelocityGraphControl.ShowToolTip_Drag = false;
            VelocityGraphControl.ShowToolTip_XY = false;
            VelocityGraphControl.Starting_Y_Value = 0d;
            VelocityGraphControl.StartingTime = 0d;
            VelocityGraphControl.X_DigPostDec_Disp = 2;
            VelocityGraphControl.X_SigDig_Disp = 4d;
            VelocityGraphControl.X_SigDig_Drag = 2d;
            VelocityGraphControl.Y_DigPostDec_Disp = 2;
            VelocityGraphControl.Y_SigDig_Disp = 4d;
            VelocityGraphControl.Y_ChangeEvent += VelocityGraphControl_Y_ChangeEvent;
            VelocityGraphControl.StepChangeEvent += VelocityGraphControl_StepChangeEvent;
            VelocityGraphControl.MouseDown += VelocityGraphControl_MouseDown;
            VelocityGraphControl.TimeChangeEvent += VelocityGraphControl_TimeChangeEvent;
            VelocityGraphControl.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // PositionTabPage
            // 
            PositionTabPage.AccessibleDescription = null;
            PositionTabPage.AccessibleName = null;
            resources.ApplyResources(PositionTabPage, "PositionTabPage");
            PositionTabPage.BackgroundImage = null;
            PositionTabPage.Controls.Add(PositionGraphControl);
            PositionTabPage.Font = null;
            PositionTabPage.Name = "PositionTabPage";
            PositionTabPage.UseVisualStyleBackColor = true;
            // 
            // PositionGraphControl
            // 
            PositionGraphControl.AccessibleDescription = null;
            PositionGraphControl.AccessibleName = null;
            resources.ApplyResources(PositionGraphControl, "PositionGraphControl");
            PositionGraphControl.BackColor = System.Drawing.Color.White;
            PositionGraphControl.BackgroundImage = null;
            PositionGraphControl.CurrentStep = 0;
            PositionGraphControl.Cursor = System.Windows.Forms.Cursors.Default;
            PositionGraphControl.Font = null;
            PositionGraphControl.MinStepInfoWidth = 0;
            PositionGraphControl.Name = "PositionGraphControl";
            PositionGraphControl.Override_X_Max_Global = 0f / 0f;
            PositionGraphControl.Override_X_Max_View = 0f / 0f;
            PositionGraphControl.Override_X_Min_Global = 0f / 0f;
            PositionGraphControl.Override_X_Min_View = 0f / 0f;
            PositionGraphControl.Override_Y_Max_Global = 0f / 0f;
            PositionGraphControl.Override_Y_Max_View = 0f / 0f;
            PositionGraphControl.Override_Y_Min_Global = 0f / 0f;
            PositionGraphControl.Override_Y_Min_View = 0f / 0f;
            PositionGraphControl.ShowNon0Y_Values = true;
            PositionGraphControl.ShowToolTip_Drag = false;
            PositionGraphControl.ShowToolTip_XY = false;
            PositionGraphControl.Starting_Y_Value = 0d;
            PositionGraphControl.StartingTime = 0d;
            PositionGraphControl.X_DigPostDec_Disp = 2;
            PositionGraphControl.X_SigDig_Disp = 4d;
            PositionGraphControl.Y_DigPostDec_Disp = 2;
            PositionGraphControl.Y_SigDig_Disp = 4d;
            PositionGraphControl.Y_ChangeEvent += PositionGraphControl_Y_ChangeEvent;
            PositionGraphControl.StepChangeEvent += PositionGraphControl_StepChangeEvent;
            PositionGraphControl.MouseDown += PositionGraphControl_MouseDown;
            PositionGraphControl.TimeChangeEvent += PositionGraphControl_TimeChangeEvent;
            PositionGraphControl.Enter += new System.EventHandler(ControlFocusEnter);
            // 
            // splitContainer1
            // 
            splitContainer1.AccessibleDescription = null;
            splitContainer1.AccessibleName = null;
            resources.ApplyResources(splitContainer1, "splitContainer1");
            splitContainer1.BackgroundImage = null;
            splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            splitContainer1.Font = null;
            splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            splitContainer1.Panel1.AccessibleDescription = null;
            splitContainer1.Panel1.AccessibleName = null;
            resources.ApplyResources(splitContainer1.Panel1, "splitContainer1.Panel1");
            splitContainer1.Panel1.BackgroundImage = null;
            splitContainer1.Panel1.Controls.Add(StepTypeLabel);
            splitContainer1.Panel1.Controls.Add(NumTimesRepeatLabel);
            splitContainer1.Panel1.Controls.Add(TitleLabel);
            splitContainer1.Panel1.Controls.Add(ValueNegCompareRadioButton);
            splitContainer1.Panel1.Controls.Add(NextStepTextBox);
            splitContainer1.Panel1.Controls.Add(NextStepLabel);
            splitContainer1.Panel1.Controls.Add(AccelTimeTextBox);
            splitContainer1.Panel1.Controls.Add(ValuePosCompareRadioButton);
            splitContainer1.Panel1.Controls.Add(DwellTextBox);
            splitContainer1.Panel1.Controls.Add(ValueTransitionWhen);
            splitContainer1.Panel1.Controls.Add(StepSpeedTextBox);
            splitContainer1.Panel1.Controls.Add(ValueTextBox);
            splitContainer1.Panel1.Controls.Add(NumTimesRepeatTextBox);
            splitContainer1.Panel1.Controls.Add(DwellLabel);
            splitContainer1.Panel1.Controls.Add(DecelTimeTextBox);
            splitContainer1.Panel1.Controls.Add(ValueComboBox);
            splitContainer1.Panel1.Controls.Add(ValueLabel);
            splitContainer1.Panel1.Controls.Add(StepTypeComboBox);
            splitContainer1.Panel1.Controls.Add(ValueParamTextBox);
            splitContainer1.Panel1.Controls.Add(DwellUnitsLabel);
            splitContainer1.Panel1.Controls.Add(StepTypeTitleLabel);
            splitContainer1.Panel1.Controls.Add(AccelTimeLabel);
            splitContainer1.Panel1.Controls.Add(AccelTimeUnitsLabel);
            splitContainer1.Panel1.Controls.Add(ValueUnitsLabel);
            splitContainer1.Panel1.Controls.Add(DecelTimeLabel);
            splitContainer1.Panel1.Controls.Add(ShowStepTypeDetailButton);
            splitContainer1.Panel1.Controls.Add(StepSpeedUnitsLabel);
            splitContainer1.Panel1.Controls.Add(DecelTimeUnitsLabel);
            splitContainer1.Panel1.Controls.Add(StepSpeedLabel);
            splitContainer1.Panel1.Font = null;
            // 
            // splitContainer1.Panel2
            // 
            splitContainer1.Panel2.AccessibleDescription = null;
            splitContainer1.Panel2.AccessibleName = null;
            resources.ApplyResources(splitContainer1.Panel2, "splitContainer1.Panel2");
            splitContainer1.Panel2.BackgroundImage = null;
            splitContainer1.Panel2.Controls.Add(GraphsTabControl);
            splitContainer1.Panel2.Font = null;
            // 
            // PF700VC_Step_Page
            // 
            AccessibleDescription = null;
            AccessibleName = null;
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            BackgroundImage = null;
            Controls.Add(splitContainer1);
            Font = null;
            Name = "PF700VC_Step_Page";
            Leave += new System.EventHandler(PageLeaveFocus);
            GraphsTabControl.ResumeLayout(false);
            VelocityTabPage.ResumeLayout(false);
            PositionTabPage.ResumeLayout(false);
            splitContainer1.Panel1.ResumeLayout(false);
            splitContainer1.Panel1.PerformLayout();
            splitContainer1.Panel2.ResumeLayout(false);
            splitContainer1.ResumeLayout(false);
            ResumeLayout(false);
        }
        #endregion
    }
}
