namespace PF700S_StartupWizard
{
    partial class PF700S2_MotorFeedbackConfigPage
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        protected System.Windows.Forms.Label PageDescriptionLabel;
        private System.Windows.Forms.Label primaryFeedbackLossActionLabel;
        protected SylaTec.ParameterComboBox motorFeedbackSelectPrimaryComboBox;
        private System.Windows.Forms.Label motorFeedbackSelectPrimaryLabel;
        protected SylaTec.ParameterComboBox motorFeedbackLossConfigPrimaryComboBox;
        private SylaTec.ParameterCheckBox fullPF700SCheckBox;
        protected SylaTec.ParameterRadioButton alternateFeedbackDeviceRadioButton;
        private System.Windows.Forms.Label motorFeedbackSelectSecondaryLabel;
        protected SylaTec.ParameterComboBox motorFeedbackSelectSecondaryComboBox;
        private System.Windows.Forms.Label secondaryFeedbackLossActionLabel;
        protected SylaTec.ParameterComboBox motorFeedbackLossConfigSecondaryComboBox;

        
        private SylaTec.WizardPage primaryFeedbackDeviceConfigPage;
        private SylaTec.WizardPage secondaryFeedbackDeviceConfigPage;
        private SylaTec.WizardPage port1FeedbackDeviceConfigPage;
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_MotorFeedbackConfigPage));
            this.PageDescriptionLabel = new System.Windows.Forms.Label();
            this.motorFeedbackLossConfigPrimaryComboBox = new SylaTec.ParameterComboBox();
            this.primaryFeedbackLossActionLabel = new System.Windows.Forms.Label();
            this.motorFeedbackSelectPrimaryComboBox = new SylaTec.ParameterComboBox();
            this.motorFeedbackSelectPrimaryLabel = new System.Windows.Forms.Label();
            this.fullPF700SCheckBox = new SylaTec.ParameterCheckBox();
            this.alternateFeedbackDeviceRadioButton = new SylaTec.ParameterRadioButton();
            this.motorFeedbackSelectSecondaryLabel = new System.Windows.Forms.Label();
            this.motorFeedbackSelectSecondaryComboBox = new SylaTec.ParameterComboBox();
            this.secondaryFeedbackLossActionLabel = new System.Windows.Forms.Label();
            this.motorFeedbackLossConfigSecondaryComboBox = new SylaTec.ParameterComboBox();
            this.SuspendLayout();
            // 
            // PageDescriptionLabel
            // 
            resources.ApplyResources(this.PageDescriptionLabel, "PageDescriptionLabel");
            this.PageDescriptionLabel.Name = "PageDescriptionLabel";
            // 
            // motorFeedbackLossConfigPrimaryComboBox
            // 
            this.motorFeedbackLossConfigPrimaryComboBox.AllowReserved = false;
            resources.ApplyResources(this.motorFeedbackLossConfigPrimaryComboBox, "motorFeedbackLossConfigPrimaryComboBox");
            this.motorFeedbackLossConfigPrimaryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.motorFeedbackLossConfigPrimaryComboBox.HideReserved = true;
            this.motorFeedbackLossConfigPrimaryComboBox.KeepFocusWhenInvalid = false;
            this.motorFeedbackLossConfigPrimaryComboBox.Name = "motorFeedbackLossConfigPrimaryComboBox";
            this.motorFeedbackLossConfigPrimaryComboBox.ParameterID = new ZenmeTro.ParameterID(0, 365, ParameterType.RealParameter);
            this.motorFeedbackLossConfigPrimaryComboBox.ParameterNumber = 365;
            this.motorFeedbackLossConfigPrimaryComboBox.PortNumber = 0;
            this.motorFeedbackLossConfigPrimaryComboBox.SelectedEnum = -1;
            // 
            // primaryFeedbackLossActionLabel
            // 
            resources.ApplyResources(this.primaryFeedbackLossActionLabel, "primaryFeedbackLossActionLabel");
            this.primaryFeedbackLossActionLabel.Name = "primaryFeedbackLossActionLabel";
            // 
            // motorFeedbackSelectPrimaryComboBox
            // 
            this.motorFeedbackSelectPrimaryComboBox.AllowReserved = false;
            resources.ApplyResources(this.motorFeedbackSelectPrimaryComboBox, "motorFeedbackSelectPrimaryComboBox");
            this.motorFeedbackSelectPrimaryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.motorFeedbackSelectPrimaryComboBox.HideReserved = false;
            this.motorFeedbackSelectPrimaryComboBox.KeepFocusWhenInvalid = false;
            this.motorFeedbackSelectPrimaryComboBox.Name = "motorFeedbackSelectPrimaryComboBox";
            this.motorFeedbackSelectPrimaryComboBox.ParameterID = new ZenmeTro.ParameterID(0, 222, ParameterType.RealParameter);
            this.motorFeedbackSelectPrimaryComboBox.ParameterNumber = 222;
            this.motorFeedbackSelectPrimaryComboBox.PortNumber = 0;
            this.motorFeedbackSelectPrimaryComboBox.SelectedEnum = -1;
            this.motorFeedbackSelectPrimaryComboBox.SelectedIndexChanged += new System.EventHandler(this.motorFeedbackSelectPrimaryComboBox_SelectedIndexChanged);
            // 
            // motorFeedbackSelectPrimaryLabel
            // 
            resources.ApplyResources(this.motorFeedbackSelectPrimaryLabel, "motorFeedbackSelectPrimaryLabel");
            this.motorFeedbackSelectPrimaryLabel.Name = "motorFeedbackSelectPrimaryLabel";
            // 
            // fullPF700SCheckBox
            // 
            this.fullPF700SCheckBox.BitNumber = 11;
            this.fullPF700SCheckBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.fullPF700SCheckBox, "fullPF700SCheckBox");
            this.fullPF700SCheckBox.Name = "fullPF700SCheckBox";
            this.fullPF700SCheckBox.ParameterID = new ZenmeTro.ParameterID(0, 147, ParameterType.RealParameter);
            this.fullPF700SCheckBox.ParameterNumber = 147;
            // 
            // alternateFeedbackDeviceRadioButton
            // 
            resources.ApplyResources(this.alternateFeedbackDeviceRadioButton, "alternateFeedbackDeviceRadioButton");
            this.alternateFeedbackDeviceRadioButton.BitNumber = 16;
            this.alternateFeedbackDeviceRadioButton.KeepFocusWhenInvalid = false;
            this.alternateFeedbackDeviceRadioButton.Name = "alternateFeedbackDeviceRadioButton";
            this.alternateFeedbackDeviceRadioButton.ParameterID = new ZenmeTro.ParameterID(0, 153, ParameterType.RealParameter);
            this.alternateFeedbackDeviceRadioButton.ParameterNumber = 153;
            this.alternateFeedbackDeviceRadioButton.BitStateChanged += new System.EventHandler(this.alternateFeedbackDeviceRadioButton_BitStateChanged);
            // 
            // motorFeedbackSelectSecondaryLabel
            // 
            resources.ApplyResources(this.motorFeedbackSelectSecondaryLabel, "motorFeedbackSelectSecondaryLabel");
            this.motorFeedbackSelectSecondaryLabel.Name = "motorFeedbackSelectSecondaryLabel";
            // 
            // motorFeedbackSelectSecondaryComboBox
            // 
            this.motorFeedbackSelectSecondaryComboBox.AllowReserved = true;
            resources.ApplyResources(this.motorFeedbackSelectSecondaryComboBox, "motorFeedbackSelectSecondaryComboBox");
            this.motorFeedbackSelectSecondaryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.motorFeedbackSelectSecondaryComboBox.HideReserved = false;
            this.motorFeedbackSelectSecondaryComboBox.KeepFocusWhenInvalid = false;
            this.motorFeedbackSelectSecondaryComboBox.Name = "motorFeedbackSelectSecondaryComboBox";
            this.motorFeedbackSelectSecondaryComboBox.ParameterID = new ZenmeTro.ParameterID(0, 223, ParameterType.RealParameter);
            this.motorFeedbackSelectSecondaryComboBox.ParameterNumber = 223;
            this.motorFeedbackSelectSecondaryComboBox.PortNumber = 0;
            this.motorFeedbackSelectSecondaryComboBox.SelectedEnum = -1;
            this.motorFeedbackSelectSecondaryComboBox.SelectedIndexChanged += new System.EventHandler(this.motorFeedbackSelectSecondaryComboBox_SelectedIndexChanged);
            // 
            // secondaryFeedbackLossActionLabel
            // 
            resources.ApplyResources(this.secondaryFeedbackLossActionLabel, "secondaryFeedbackLossActionLabel");
            this.secondaryFeedbackLossActionLabel.Name = "secondaryFeedbackLossActionLabel";
            // 
            // motorFeedbackLossConfigSecondaryComboBox
            // 
            this.motorFeedbackLossConfigSecondaryComboBox.AllowReserved = false;
            resources.ApplyResources(this.motorFeedbackLossConfigSecondaryComboBox, "motorFeedbackLossConfigSecondaryComboBox");
            this.motorFeedbackLossConfigSecondaryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.motorFeedbackLossConfigSecondaryComboBox.HideReserved = true;
            this.motorFeedbackLossConfigSecondaryComboBox.KeepFocusWhenInvalid = false;
            this.motorFeedbackLossConfigSecondaryComboBox.Name = "motorFeedbackLossConfigSecondaryComboBox";
            this.motorFeedbackLossConfigSecondaryComboBox.ParameterID = new ZenmeTro.ParameterID(0, 366, ParameterType.RealParameter);
            this.motorFeedbackLossConfigSecondaryComboBox.ParameterNumber = 366;
            this.motorFeedbackLossConfigSecondaryComboBox.PortNumber = 0;
            this.motorFeedbackLossConfigSecondaryComboBox.SelectedEnum = -1;
            // 
            // PF700S2_MotorFeedbackConfigPage
            // 
            this.Controls.Add(this.motorFeedbackSelectSecondaryLabel);
            this.Controls.Add(this.motorFeedbackSelectSecondaryComboBox);
            this.Controls.Add(this.secondaryFeedbackLossActionLabel);
            this.Controls.Add(this.motorFeedbackLossConfigSecondaryComboBox);
            this.Controls.Add(this.alternateFeedbackDeviceRadioButton);
            this.Controls.Add(this.fullPF700SCheckBox);
            this.Controls.Add(this.motorFeedbackSelectPrimaryLabel);
            this.Controls.Add(this.motorFeedbackSelectPrimaryComboBox);
            this.Controls.Add(this.primaryFeedbackLossActionLabel);
            this.Controls.Add(this.motorFeedbackLossConfigPrimaryComboBox);
            this.Controls.Add(this.PageDescriptionLabel);
            this.Name = "PF700S2_MotorFeedbackConfigPage";
            resources.ApplyResources(this, "$this");
            this.ResumeLayout(false);

        }

    }
}
