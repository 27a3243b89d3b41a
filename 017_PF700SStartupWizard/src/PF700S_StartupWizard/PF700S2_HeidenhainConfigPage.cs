using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;
using SylaTec;

namespace PF700S_StartupWizard
{
	/// <summary>
	/// Wizard page for the absolute encoder. The sample filter combo is packed into bits 10-12 of
	/// parameter 263; the text boxes and radio buttons bind to parameters 265, 266 and 267.
	/// </summary>
	public class PF700S2_HeidenhainConfigPage : WizardPage
	{
		private Button advancedButton;

		private GroupBox advancedGroupBox;

		private ComboBox heidenhainFilterSampleSizeComboBox;

		private Label heidenhainFilterSampleSizeLabel;

		private ParameterTextBox heidenhainPPRParameterTextBox;

		private Label heidenhainPPRLabel;

		private Label PageDescriptionLabel;

		private ParameterTextBox heidenhainMarkerOffsetParameterTextBox;

		private Label heidenhainMarkerOffsetLabel;

		private Label heidenhainEncoderTypeLabel;

		private ParameterRadioButton heidenhainEndatEncoderTypeParameterRadioButton;

		private ParameterRadioButton heidenhainMultiturnParameterRadioButton;

		private ParameterRadioButton heidenhainResolutionParameterRadioButton;
		public PF700S2_HeidenhainConfigPage()
			: base()
		{
			this.InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_HeidenhainConfigPage));
			this.heidenhainFilterSampleSizeComboBox = new System.Windows.Forms.ComboBox();
			this.heidenhainFilterSampleSizeLabel = new System.Windows.Forms.Label();
			this.heidenhainPPRParameterTextBox = new SylaTec.ParameterTextBox();
			this.heidenhainPPRLabel = new System.Windows.Forms.Label();
			this.PageDescriptionLabel = new System.Windows.Forms.Label();
			this.heidenhainMarkerOffsetParameterTextBox = new SylaTec.ParameterTextBox();
			this.heidenhainMarkerOffsetLabel = new System.Windows.Forms.Label();
			this.heidenhainEncoderTypeLabel = new System.Windows.Forms.Label();
			this.heidenhainEndatEncoderTypeParameterRadioButton = new SylaTec.ParameterRadioButton();
			this.heidenhainMultiturnParameterRadioButton = new SylaTec.ParameterRadioButton();
			this.heidenhainResolutionParameterRadioButton = new SylaTec.ParameterRadioButton();
            this.advancedGroupBox = new System.Windows.Forms.GroupBox();
            this.advancedButton = new System.Windows.Forms.Button();
            this.advancedGroupBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // heidenhainFilterSampleSizeComboBox
            // 
            this.heidenhainFilterSampleSizeComboBox.Items.AddRange(new object[] {
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items1"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items2"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items3"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items4"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items5"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items6"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items7"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items8"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items9"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items10"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items11"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items12"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items13"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items14"),
            resources.GetString("heidenhainFilterSampleSizeComboBox.Items15")});
            resources.ApplyResources(this.heidenhainFilterSampleSizeComboBox, "heidenhainFilterSampleSizeComboBox");
            this.heidenhainFilterSampleSizeComboBox.Name = "heidenhainFilterSampleSizeComboBox";
            // 
            // heidenhainFilterSampleSizeLabel
            // 
            resources.ApplyResources(this.heidenhainFilterSampleSizeLabel, "heidenhainFilterSampleSizeLabel");
            this.heidenhainFilterSampleSizeLabel.Name = "heidenhainFilterSampleSizeLabel";
            // 
            // heidenhainPPRParameterTextBox
            // 
            this.heidenhainPPRParameterTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.heidenhainPPRParameterTextBox, "heidenhainPPRParameterTextBox");
            this.heidenhainPPRParameterTextBox.Name = "heidenhainPPRParameterTextBox";
            this.heidenhainPPRParameterTextBox.OverrideParameterBounds = false;
            this.heidenhainPPRParameterTextBox.ParameterNumber = 267;
            this.heidenhainPPRParameterTextBox.PortNumber = 0;
            this.heidenhainPPRParameterTextBox.UserEngMaxValue = "0";
            this.heidenhainPPRParameterTextBox.UserEngMinValue = "0";
            this.heidenhainPPRParameterTextBox.UserInternalMaxValue = 0;
            this.heidenhainPPRParameterTextBox.UserInternalMinValue = 0;
            // 
            // heidenhainPPRLabel
            // 
            resources.ApplyResources(this.heidenhainPPRLabel, "heidenhainPPRLabel");
            this.heidenhainPPRLabel.Name = "heidenhainPPRLabel";
            // 
            // PageDescriptionLabel
            // 
            resources.ApplyResources(this.PageDescriptionLabel, "PageDescriptionLabel");
            this.PageDescriptionLabel.Name = "PageDescriptionLabel";
            // 
            // heidenhainMarkerOffsetParameterTextBox
            // 
            this.heidenhainMarkerOffsetParameterTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.heidenhainMarkerOffsetParameterTextBox, "heidenhainMarkerOffsetParameterTextBox");
            this.heidenhainMarkerOffsetParameterTextBox.Name = "heidenhainMarkerOffsetParameterTextBox";
            this.heidenhainMarkerOffsetParameterTextBox.OverrideParameterBounds = false;
            this.heidenhainMarkerOffsetParameterTextBox.ParameterNumber = 265;
            this.heidenhainMarkerOffsetParameterTextBox.PortNumber = 0;
            this.heidenhainMarkerOffsetParameterTextBox.UserEngMaxValue = "0";
            this.heidenhainMarkerOffsetParameterTextBox.UserEngMinValue = "0";
            this.heidenhainMarkerOffsetParameterTextBox.UserInternalMaxValue = 0;
            this.heidenhainMarkerOffsetParameterTextBox.UserInternalMinValue = 0;
            // 
            // heidenhainMarkerOffsetLabel
            // 
            resources.ApplyResources(this.heidenhainMarkerOffsetLabel, "heidenhainMarkerOffsetLabel");
            this.heidenhainMarkerOffsetLabel.Name = "heidenhainMarkerOffsetLabel";
            // 
            // heidenhainEncoderTypeLabel
            // 
            resources.ApplyResources(this.heidenhainEncoderTypeLabel, "heidenhainEncoderTypeLabel");
            this.heidenhainEncoderTypeLabel.Name = "heidenhainEncoderTypeLabel";
            // 
            // heidenhainEndatEncoderTypeParameterRadioButton
            // 
            this.heidenhainEndatEncoderTypeParameterRadioButton.BitNumber = 1;
            resources.ApplyResources(this.heidenhainEndatEncoderTypeParameterRadioButton, "heidenhainEndatEncoderTypeParameterRadioButton");
            this.heidenhainEndatEncoderTypeParameterRadioButton.KeepFocusWhenInvalid = false;
            this.heidenhainEndatEncoderTypeParameterRadioButton.Name = "heidenhainEndatEncoderTypeParameterRadioButton";
            this.heidenhainEndatEncoderTypeParameterRadioButton.ParameterNumber = 266;
            // 
            // heidenhainMultiturnParameterRadioButton
            // 
            this.heidenhainMultiturnParameterRadioButton.BitNumber = 2;
            resources.ApplyResources(this.heidenhainMultiturnParameterRadioButton, "heidenhainMultiturnParameterRadioButton");
            this.heidenhainMultiturnParameterRadioButton.KeepFocusWhenInvalid = false;
            this.heidenhainMultiturnParameterRadioButton.Name = "heidenhainMultiturnParameterRadioButton";
            this.heidenhainMultiturnParameterRadioButton.ParameterNumber = 266;
            // 
            // heidenhainResolutionParameterRadioButton
            // 
            this.heidenhainResolutionParameterRadioButton.BitNumber = 5;
            resources.ApplyResources(this.heidenhainResolutionParameterRadioButton, "heidenhainResolutionParameterRadioButton");
            this.heidenhainResolutionParameterRadioButton.KeepFocusWhenInvalid = false;
            this.heidenhainResolutionParameterRadioButton.Name = "heidenhainResolutionParameterRadioButton";
            this.heidenhainResolutionParameterRadioButton.ParameterNumber = 266;
            // 
            // advancedGroupBox
            // 
            this.advancedGroupBox.Controls.Add(this.heidenhainFilterSampleSizeComboBox);
            this.advancedGroupBox.Controls.Add(this.heidenhainFilterSampleSizeLabel);
            resources.ApplyResources(this.advancedGroupBox, "advancedGroupBox");
            this.advancedGroupBox.Name = "advancedGroupBox";
            this.advancedGroupBox.TabStop = false;
            // 
            // advancedButton
            // 
            resources.ApplyResources(this.advancedButton, "advancedButton");
            this.advancedButton.Name = "advancedButton";
            this.advancedButton.Click += new System.EventHandler(this.advancedButton_Click);
            // 
            // PF700S2_HeidenhainConfigPage
            // 
            this.Controls.Add(this.advancedButton);
            this.Controls.Add(this.advancedGroupBox);
            this.Controls.Add(this.heidenhainResolutionParameterRadioButton);
            this.Controls.Add(this.heidenhainMultiturnParameterRadioButton);
            this.Controls.Add(this.heidenhainEndatEncoderTypeParameterRadioButton);
            this.Controls.Add(this.heidenhainEncoderTypeLabel);
            this.Controls.Add(this.heidenhainMarkerOffsetParameterTextBox);
            this.Controls.Add(this.heidenhainMarkerOffsetLabel);
            this.Controls.Add(this.heidenhainPPRParameterTextBox);
            this.Controls.Add(this.heidenhainPPRLabel);
            this.Controls.Add(this.PageDescriptionLabel);
            this.Name = "PF700S2_HeidenhainConfigPage";
            resources.ApplyResources(this, "$this");
            this.advancedGroupBox.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		protected override void OnLoad(System.EventArgs e)
		{
			//on page load, do any page initialization here.
			//Do NOT do any HW calls that should be batched by the ApplyChanges or OnPageShow methods
			//Initialization here is local to the XDrvWizard form

			//check for application-specific design time environment
			if (this.DesignMode) {
				base.OnLoad(e);
				return;
			}

			//General Getting/Setting WizardForm data
			SylaTec.CachedParameter internalParameter = Wizard.GetCachedParameter(0, 263);
			int parameterValue = internalParameter.pi.nValue;

			//Do not perform any Writes here

			base.OnLoad(e);
			return;
		}

		public override WriteResult ApplyChanges()
		{
			//we want to make changes to the drive conditionally if the wizard page has been shown

			//if the wizard page has been shown (not just cached), make our Get/Modify/Set call
			if (WizardPageShown) {
				SylaTec.CachedParameter internalParameter = Wizard.GetCachedParameter(0, 263);
				int parameterValue = internalParameter.pi.nValue;

				// Clears bits 10-12 and puts in the combo index, leaving the other bits of 263 as
				// cached. Index 3 gives 3 << 10 = 0xC00.
				parameterValue = parameterValue & ~(7 << 10);
				// The combo has sixteen items but the field is three bits wide, so the index is
				// kept to three bits and never reaches bit 13.
				parameterValue = parameterValue | ((heidenhainFilterSampleSizeComboBox.SelectedIndex & 7) << 10);

				internalParameter.SetInternalValue(parameterValue);

				// No control on this page is bound to 263, so its value is written here.
				return base.ApplyChanges() + Wizard.WriteInternalValueToParameter(parameterValue, 263, 0, false);
			} else {
				// A page never shown has controls that were never loaded, so nothing is written.
				return new WriteResult();
			}
		}
		public override void OnPageShow()
		{
			//set the Get/Modify/Set values to the controls on the page
			Cursor.Current = Cursors.WaitCursor;

			//refresh any page parameters
			this.RefreshPageParameters();

			// Read after RefreshPageParameters so the combo matches the current value.
			int parameterValue = Wizard.GetCachedParameter(0, 263).pi.nValue;

			// 0xC00 & 0x1C00 = 0xC00, >> 10 gives index 3; only indices 0 to 7 can come back.
			heidenhainFilterSampleSizeComboBox.SelectedIndex = (parameterValue & (7 << 10)) >> 10;

			Cursor.Current = Cursors.Default;
		}
		//we need to override the OnWizardCancel just so we don't apply changes when the close button is clicked
		private bool closeClicked = false;
		public override void OnWizardCancel()
		{
			// Set before the base call so OnPageUnshow skips applying during cancel.
			closeClicked = true;
			base.OnWizardCancel();
		}

		public override void OnPageUnshow()
		{
			//if the close button is not clicked, apply any changes;
			//	then set the form dirty to False
			//	to avoid another apply in the WizardForm close event
			if (!closeClicked) {
				ApplyChanges();
			}
			// Cleared in both cases so the form close does not apply a second time.
			this.Dirty = false;
		}

		private void advancedButton_Click(object sender, System.EventArgs e)
		{
			// The button text names the state that the next click gives.
			if (this.advancedGroupBox.Visible) {
				this.advancedGroupBox.Visible = false;
				this.advancedButton.Text = My.Resources.PF700S2_HeidenhainConfigPage2.Advanced;
			} else {
				this.advancedGroupBox.Visible = true;
				this.advancedButton.Text = My.Resources.PF700S2_HeidenhainConfigPage2.Standard;
			}
		}
	}
}
