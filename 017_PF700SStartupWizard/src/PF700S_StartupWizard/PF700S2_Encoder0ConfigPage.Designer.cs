using System.Resources;

namespace PF700S_StartupWizard
{
    public partial class PF700S2_Encoder0ConfigPage : SylaTec.WizardPage
    {
        //Form overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_Encoder0ConfigPage));
            this.PageDescriptionLabel = new System.Windows.Forms.Label();
            this.encoder0PPRLabel = new System.Windows.Forms.Label();
            this.encoder0PPRParameterTextBox = new SylaTec.ParameterTextBox();
            this.encoder0InputFilterTimeLabel = new System.Windows.Forms.Label();
            this.encoder0MultiplierAndDirectionLabel = new System.Windows.Forms.Label();
            this.encoder0FIRFilterLabel = new System.Windows.Forms.Label();
            this.encoder0InputFilterTimeComboBox = new System.Windows.Forms.ComboBox();
            this.encoder0MultiplierAndDirectionComboBox = new System.Windows.Forms.ComboBox();
            this.encoder0FIRFilterComboBox = new System.Windows.Forms.ComboBox();
            this.encoder0SamplingModeLabel = new System.Windows.Forms.Label();
            this.encoder0SamplingModeParameterRadioButton = new SylaTec.ParameterRadioButton();
            this.advancedGroupBox = new System.Windows.Forms.GroupBox();
            this.advancedButton = new System.Windows.Forms.Button();
            this.advancedGroupBox.SuspendLayout();
            this.SuspendLayout();
            //
            //PageDescriptionLabel
            //
            resources.ApplyResources(this.PageDescriptionLabel, "PageDescriptionLabel");
            this.PageDescriptionLabel.Name = "PageDescriptionLabel";
            //
            //encoder0PPRLabel
            //
            resources.ApplyResources(this.encoder0PPRLabel, "encoder0PPRLabel");
            this.encoder0PPRLabel.Name = "encoder0PPRLabel";
            //
            //encoder0PPRParameterTextBox
            //
            this.encoder0PPRParameterTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.encoder0PPRParameterTextBox, "encoder0PPRParameterTextBox");
            this.encoder0PPRParameterTextBox.Name = "encoder0PPRParameterTextBox";
            this.encoder0PPRParameterTextBox.OverrideParameterBounds = false;
            this.encoder0PPRParameterTextBox.ParameterNumber = 232;
            this.encoder0PPRParameterTextBox.PortNumber = 0;
            this.encoder0PPRParameterTextBox.UserEngMaxValue = "0";
            this.encoder0PPRParameterTextBox.UserEngMinValue = "0";
            this.encoder0PPRParameterTextBox.UserInternalMaxValue = 0;
            this.encoder0PPRParameterTextBox.UserInternalMinValue = 0;
            //
            //encoder0InputFilterTimeLabel
            //
            resources.ApplyResources(this.encoder0InputFilterTimeLabel, "encoder0InputFilterTimeLabel");
            this.encoder0InputFilterTimeLabel.Name = "encoder0InputFilterTimeLabel";
            //
            //encoder0MultiplierAndDirectionLabel
            //
            resources.ApplyResources(this.encoder0MultiplierAndDirectionLabel, "encoder0MultiplierAndDirectionLabel");
            this.encoder0MultiplierAndDirectionLabel.Name = "encoder0MultiplierAndDirectionLabel";
            //
            //encoder0FIRFilterLabel
            //
            resources.ApplyResources(this.encoder0FIRFilterLabel, "encoder0FIRFilterLabel");
            this.encoder0FIRFilterLabel.Name = "encoder0FIRFilterLabel";
            //
            //encoder0InputFilterTimeComboBox
            //
            this.encoder0InputFilterTimeComboBox.Items.AddRange(new object[] {resources.GetString("encoder0InputFilterTimeComboBox.Items"), resources.GetString("encoder0InputFilterTimeComboBox.Items1"), resources.GetString("encoder0InputFilterTimeComboBox.Items2"), resources.GetString("encoder0InputFilterTimeComboBox.Items3"), resources.GetString("encoder0InputFilterTimeComboBox.Items4"), resources.GetString("encoder0InputFilterTimeComboBox.Items5"), resources.GetString("encoder0InputFilterTimeComboBox.Items6"), resources.GetString("encoder0InputFilterTimeComboBox.Items7"), resources.GetString("encoder0InputFilterTimeComboBox.Items8"), resources.GetString("encoder0InputFilterTimeComboBox.Items9"), resources.GetString("encoder0InputFilterTimeComboBox.Items10"), resources.GetString("encoder0InputFilterTimeComboBox.Items11"), resources.GetString("encoder0InputFilterTimeComboBox.Items12"), resources.GetString("encoder0InputFilterTimeComboBox.Items13"), resources.GetString("encoder0InputFilterTimeComboBox.Items14"), resources.GetString("encoder0InputFilterTimeComboBox.Items15")});
            resources.ApplyResources(this.encoder0InputFilterTimeComboBox, "encoder0InputFilterTimeComboBox");
            this.encoder0InputFilterTimeComboBox.Name = "encoder0InputFilterTimeComboBox";
            //
            //encoder0MultiplierAndDirectionComboBox
            //
            this.encoder0MultiplierAndDirectionComboBox.Items.AddRange(new object[] {resources.GetString("encoder0MultiplierAndDirectionComboBox.Items"), resources.GetString("encoder0MultiplierAndDirectionComboBox.Items1"), resources.GetString("encoder0MultiplierAndDirectionComboBox.Items2"), resources.GetString("encoder0MultiplierAndDirectionComboBox.Items3")});
            resources.ApplyResources(this.encoder0MultiplierAndDirectionComboBox, "encoder0MultiplierAndDirectionComboBox");
            this.encoder0MultiplierAndDirectionComboBox.Name = "encoder0MultiplierAndDirectionComboBox";
            //
            //encoder0FIRFilterComboBox
            //
            this.encoder0FIRFilterComboBox.Items.AddRange(new object[] {resources.GetString("encoder0FIRFilterComboBox.Items"), resources.GetString("encoder0FIRFilterComboBox.Items1"), resources.GetString("encoder0FIRFilterComboBox.Items2"), resources.GetString("encoder0FIRFilterComboBox.Items3"), resources.GetString("encoder0FIRFilterComboBox.Items4"), resources.GetString("encoder0FIRFilterComboBox.Items5"), resources.GetString("encoder0FIRFilterComboBox.Items6"), resources.GetString("encoder0FIRFilterComboBox.Items7")});
            resources.ApplyResources(this.encoder0FIRFilterComboBox, "encoder0FIRFilterComboBox");
            this.encoder0FIRFilterComboBox.Name = "encoder0FIRFilterComboBox";
            //
            //encoder0SamplingModeLabel
            //
            resources.ApplyResources(this.encoder0SamplingModeLabel, "encoder0SamplingModeLabel");
            this.encoder0SamplingModeLabel.Name = "encoder0SamplingModeLabel";
            //
            //encoder0SamplingModeParameterRadioButton
            //
            this.encoder0SamplingModeParameterRadioButton.BitNumber = 7;
            resources.ApplyResources(this.encoder0SamplingModeParameterRadioButton, "encoder0SamplingModeParameterRadioButton");
            this.encoder0SamplingModeParameterRadioButton.KeepFocusWhenInvalid = false;
            this.encoder0SamplingModeParameterRadioButton.Name = "encoder0SamplingModeParameterRadioButton";
            this.encoder0SamplingModeParameterRadioButton.ParameterNumber = 233;
            //
            //advancedGroupBox
            //
            this.advancedGroupBox.Controls.Add(this.encoder0MultiplierAndDirectionLabel);
            this.advancedGroupBox.Controls.Add(this.encoder0InputFilterTimeComboBox);
            this.advancedGroupBox.Controls.Add(this.encoder0MultiplierAndDirectionComboBox);
            this.advancedGroupBox.Controls.Add(this.encoder0InputFilterTimeLabel);
            this.advancedGroupBox.Controls.Add(this.encoder0FIRFilterComboBox);
            this.advancedGroupBox.Controls.Add(this.encoder0FIRFilterLabel);
            this.advancedGroupBox.Controls.Add(this.encoder0SamplingModeLabel);
            this.advancedGroupBox.Controls.Add(this.encoder0SamplingModeParameterRadioButton);
            resources.ApplyResources(this.advancedGroupBox, "advancedGroupBox");
            this.advancedGroupBox.Name = "advancedGroupBox";
            this.advancedGroupBox.TabStop = false;
            //
            //advancedButton
            //
            resources.ApplyResources(this.advancedButton, "advancedButton");
            this.advancedButton.Name = "advancedButton";
            this.advancedButton.Click += new System.EventHandler(advancedButton_Click);
            //
            //PF700S2_Encoder0ConfigPage
            //
            this.Controls.Add(this.advancedButton);
            this.Controls.Add(this.advancedGroupBox);
            this.Controls.Add(this.encoder0PPRParameterTextBox);
            this.Controls.Add(this.encoder0PPRLabel);
            this.Controls.Add(this.PageDescriptionLabel);
            this.Name = "PF700S2_Encoder0ConfigPage";
            resources.ApplyResources(this, "$this");
            this.advancedGroupBox.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Label PageDescriptionLabel;
        private System.Windows.Forms.Label encoder0PPRLabel;
        private SylaTec.ParameterTextBox encoder0PPRParameterTextBox;
        private System.Windows.Forms.Label encoder0InputFilterTimeLabel;
        private System.Windows.Forms.Label encoder0MultiplierAndDirectionLabel;
        private System.Windows.Forms.Label encoder0FIRFilterLabel;
        private System.Windows.Forms.ComboBox encoder0InputFilterTimeComboBox;
        private System.Windows.Forms.ComboBox encoder0MultiplierAndDirectionComboBox;
        private System.Windows.Forms.ComboBox encoder0FIRFilterComboBox;
        private System.Windows.Forms.Label encoder0SamplingModeLabel;
        private SylaTec.ParameterRadioButton encoder0SamplingModeParameterRadioButton;
        protected System.Windows.Forms.GroupBox advancedGroupBox;
        private System.Windows.Forms.Button advancedButton;
    }
}
