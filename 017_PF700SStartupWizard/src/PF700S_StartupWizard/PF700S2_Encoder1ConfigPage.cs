/*
 * Shows and edits the encoder 1 settings on one wizard page. A pulses-per-revolution text box and
 * a sampling-mode radio button bind directly to parameters 242 and 233 on port 0. Three combo
 * boxes in a collapsible group are packed into bit fields of cached parameter 233. OnPageShow
 * unpacks those bit fields into combo indexes, and ApplyChanges packs them back. OnPageUnshow
 * calls ApplyChanges unless OnWizardCancel has first set the shared closeClicked flag.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;
using SylaTec;

namespace PF700S_StartupWizard
{
	public class PF700S2_Encoder1ConfigPage : WizardPage
	{

		private Label PageDescriptionLabel;

		private ParameterRadioButton encoder1SamplingModeParameterRadioButton;

		private Label encoder1SamplingModeLabel;

		private ComboBox encoder1FIRFilterComboBox;

		private ComboBox encoder1MultiplierAndDirectionComboBox;

		private ComboBox encoder1InputFilterTimeComboBox;

		private Label encoder1FIRFilterLabel;

		private Label encoder1MultiplierAndDirectionLabel;

		private Label encoder1InputFilterTimeLabel;

		private ParameterTextBox encoder1PPRParameterTextBox;

		private Label encoder1PPRLabel;

		private GroupBox advancedGroupBox;

		private Button advancedButton;
		public PF700S2_Encoder1ConfigPage()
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_Encoder1ConfigPage));
			this.encoder1SamplingModeParameterRadioButton = new SylaTec.ParameterRadioButton();
			this.encoder1SamplingModeLabel = new System.Windows.Forms.Label();
			this.encoder1FIRFilterComboBox = new System.Windows.Forms.ComboBox();
			this.encoder1MultiplierAndDirectionComboBox = new System.Windows.Forms.ComboBox();
			this.encoder1InputFilterTimeComboBox = new System.Windows.Forms.ComboBox();
			this.encoder1FIRFilterLabel = new System.Windows.Forms.Label();
			this.encoder1MultiplierAndDirectionLabel = new System.Windows.Forms.Label();
			this.encoder1InputFilterTimeLabel = new System.Windows.Forms.Label();
			this.encoder1PPRParameterTextBox = new SylaTec.ParameterTextBox();
			this.encoder1PPRLabel = new System.Windows.Forms.Label();
			this.PageDescriptionLabel = new System.Windows.Forms.Label();
            this.advancedGroupBox = new System.Windows.Forms.GroupBox();
            this.advancedButton = new System.Windows.Forms.Button();
            this.advancedGroupBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // encoder1SamplingModeParameterRadioButton
            // 
            this.encoder1SamplingModeParameterRadioButton.BitNumber = 23;
            resources.ApplyResources(this.encoder1SamplingModeParameterRadioButton, "encoder1SamplingModeParameterRadioButton");
            this.encoder1SamplingModeParameterRadioButton.KeepFocusWhenInvalid = false;
            this.encoder1SamplingModeParameterRadioButton.Name = "encoder1SamplingModeParameterRadioButton";
            this.encoder1SamplingModeParameterRadioButton.ParameterID = new ZenmeTro.ParameterID(0, 233, ParameterType.RealParameter);
            this.encoder1SamplingModeParameterRadioButton.ParameterNumber = 233;
            // 
            // encoder1SamplingModeLabel
            // 
            resources.ApplyResources(this.encoder1SamplingModeLabel, "encoder1SamplingModeLabel");
            this.encoder1SamplingModeLabel.Name = "encoder1SamplingModeLabel";
            // 
            // encoder1FIRFilterComboBox
            // 
            this.encoder1FIRFilterComboBox.Items.AddRange(new object[] {
            resources.GetString("encoder1FIRFilterComboBox.Items"),
            resources.GetString("encoder1FIRFilterComboBox.Items1"),
            resources.GetString("encoder1FIRFilterComboBox.Items2"),
            resources.GetString("encoder1FIRFilterComboBox.Items3"),
            resources.GetString("encoder1FIRFilterComboBox.Items4"),
            resources.GetString("encoder1FIRFilterComboBox.Items5"),
            resources.GetString("encoder1FIRFilterComboBox.Items6"),
            resources.GetString("encoder1FIRFilterComboBox.Items7")});
            resources.ApplyResources(this.encoder1FIRFilterComboBox, "encoder1FIRFilterComboBox");
            this.encoder1FIRFilterComboBox.Name = "encoder1FIRFilterComboBox";
            // 
            // encoder1MultiplierAndDirectionComboBox
            // 
            this.encoder1MultiplierAndDirectionComboBox.Items.AddRange(new object[] {
            resources.GetString("encoder1MultiplierAndDirectionComboBox.Items"),
            resources.GetString("encoder1MultiplierAndDirectionComboBox.Items1"),
            resources.GetString("encoder1MultiplierAndDirectionComboBox.Items2"),
            resources.GetString("encoder1MultiplierAndDirectionComboBox.Items3")});
            resources.ApplyResources(this.encoder1MultiplierAndDirectionComboBox, "encoder1MultiplierAndDirectionComboBox");
            this.encoder1MultiplierAndDirectionComboBox.Name = "encoder1MultiplierAndDirectionComboBox";
            // 
            // encoder1InputFilterTimeComboBox
            // 
            this.encoder1InputFilterTimeComboBox.Items.AddRange(new object[] {
            resources.GetString("encoder1InputFilterTimeComboBox.Items"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items1"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items2"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items3"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items4"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items5"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items6"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items7"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items8"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items9"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items10"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items11"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items12"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items13"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items14"),
            resources.GetString("encoder1InputFilterTimeComboBox.Items15")});
            resources.ApplyResources(this.encoder1InputFilterTimeComboBox, "encoder1InputFilterTimeComboBox");
            this.encoder1InputFilterTimeComboBox.Name = "encoder1InputFilterTimeComboBox";
            // 
            // encoder1FIRFilterLabel
            // 
            resources.ApplyResources(this.encoder1FIRFilterLabel, "encoder1FIRFilterLabel");
            this.encoder1FIRFilterLabel.Name = "encoder1FIRFilterLabel";
            // 
            // encoder1MultiplierAndDirectionLabel
            // 
            resources.ApplyResources(this.encoder1MultiplierAndDirectionLabel, "encoder1MultiplierAndDirectionLabel");
            this.encoder1MultiplierAndDirectionLabel.Name = "encoder1MultiplierAndDirectionLabel";
            // 
            // encoder1InputFilterTimeLabel
            // 
            resources.ApplyResources(this.encoder1InputFilterTimeLabel, "encoder1InputFilterTimeLabel");
            this.encoder1InputFilterTimeLabel.Name = "encoder1InputFilterTimeLabel";
            // 
            // encoder1PPRParameterTextBox
            // 
            this.encoder1PPRParameterTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(this.encoder1PPRParameterTextBox, "encoder1PPRParameterTextBox");
            this.encoder1PPRParameterTextBox.Name = "encoder1PPRParameterTextBox";
            this.encoder1PPRParameterTextBox.OverrideParameterBounds = false;
            this.encoder1PPRParameterTextBox.ParameterID = new ZenmeTro.ParameterID(0, 242, ParameterType.RealParameter);
            this.encoder1PPRParameterTextBox.ParameterNumber = 242;
            this.encoder1PPRParameterTextBox.PortNumber = 0;
            this.encoder1PPRParameterTextBox.UserEngMaxValue = "0";
            this.encoder1PPRParameterTextBox.UserEngMinValue = "0";
            this.encoder1PPRParameterTextBox.UserInternalMaxValue = 0;
            this.encoder1PPRParameterTextBox.UserInternalMinValue = 0;
            // 
            // encoder1PPRLabel
            // 
            resources.ApplyResources(this.encoder1PPRLabel, "encoder1PPRLabel");
            this.encoder1PPRLabel.Name = "encoder1PPRLabel";
            // 
            // PageDescriptionLabel
            // 
            resources.ApplyResources(this.PageDescriptionLabel, "PageDescriptionLabel");
            this.PageDescriptionLabel.Name = "PageDescriptionLabel";
            // 
            // advancedGroupBox
            // 
            this.advancedGroupBox.Controls.Add(this.encoder1SamplingModeParameterRadioButton);
            this.advancedGroupBox.Controls.Add(this.encoder1SamplingModeLabel);
            this.advancedGroupBox.Controls.Add(this.encoder1FIRFilterComboBox);
            this.advancedGroupBox.Controls.Add(this.encoder1FIRFilterLabel);
            this.advancedGroupBox.Controls.Add(this.encoder1MultiplierAndDirectionLabel);
            this.advancedGroupBox.Controls.Add(this.encoder1MultiplierAndDirectionComboBox);
            this.advancedGroupBox.Controls.Add(this.encoder1InputFilterTimeLabel);
            this.advancedGroupBox.Controls.Add(this.encoder1InputFilterTimeComboBox);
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
            // PF700S2_Encoder1ConfigPage
            // 
            this.Controls.Add(this.advancedButton);
            this.Controls.Add(this.advancedGroupBox);
            this.Controls.Add(this.encoder1PPRParameterTextBox);
            this.Controls.Add(this.encoder1PPRLabel);
            this.Controls.Add(this.PageDescriptionLabel);
            this.Name = "PF700S2_Encoder1ConfigPage";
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
			SylaTec.CachedParameter internalParameter = Wizard.GetCachedParameter(0, 233);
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
				// The cached value is read, masked and rewritten, so bits outside the three fields
				// keep their values.
				SylaTec.CachedParameter internalParameter = Wizard.GetCachedParameter(0, 233);
				int parameterValue = internalParameter.pi.nValue;

				// Bits 16-19 hold the input filter time index (sixteen items), so index 5 becomes
				// 5 << 16 = 0x50000.
				parameterValue = parameterValue & ~(15 << 16);
				parameterValue = parameterValue | (encoder1InputFilterTimeComboBox.SelectedIndex << 16);
				// Bits 20-21 hold the multiplier and direction index (four items, 0-3).
				parameterValue = parameterValue & ~(3 << 20);
				parameterValue = parameterValue | (encoder1MultiplierAndDirectionComboBox.SelectedIndex << 20);
				// Bits 26-28 hold the FIR filter index (eight items), so index 7 becomes 7 << 26 =
				// 0x1C000000.
				parameterValue = parameterValue & ~(7 << 26);
				parameterValue = parameterValue | (encoder1FIRFilterComboBox.SelectedIndex << 26);

				// Only the cached copy is changed here, and the one further call in this branch is
				// base.ApplyChanges.
				internalParameter.SetInternalValue(parameterValue);

				return base.ApplyChanges();
			} else {
				// If the page was never shown, the combos were never loaded, so the cached value
				// is left untouched.
				return new WriteResult();
			}
		}
		public override void OnPageShow()
		{
			//set the Get/Modify/Set values to the controls on the page
			Cursor.Current = Cursors.WaitCursor;

			//refresh any page parameters
			this.RefreshPageParameters();

			int parameterValue = Wizard.GetCachedParameter(0, 233).pi.nValue;

			// This unpacks the same fields that ApplyChanges packs. For example, 0x00350000 gives
			// bits 16-19 = 5 and bits 20-21 = 3.
			encoder1InputFilterTimeComboBox.SelectedIndex = (parameterValue & (15 << 16)) >> 16;
			encoder1MultiplierAndDirectionComboBox.SelectedIndex = (parameterValue & (3 << 20)) >> 20;
			encoder1FIRFilterComboBox.SelectedIndex = (parameterValue & (7 << 26)) >> 26;

			Cursor.Current = Cursors.Default;
		}
		//we need to override the OnWizardCancel just so we don't apply changes when the close button is clicked
		private bool closeClicked = false;
		public override void OnWizardCancel()
		{
			// This flag is set before the base call, so the OnPageUnshow that follows skips
			// ApplyChanges.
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
			// Dirty is cleared even after a cancel, so the form close does not apply this page
			// again.
			this.Dirty = false;
		}

		private void advancedButton_Click(object sender, System.EventArgs e)
		{
			// Each click flips the group's visibility, and the button caption names the view that
			// the next click will show.
			if (this.advancedGroupBox.Visible) {
				this.advancedGroupBox.Visible = false;
				this.advancedButton.Text = My.Resources.PF700S2_Encoder1ConfigPage2.Advanced;
			} else {
				this.advancedGroupBox.Visible = true;
				this.advancedButton.Text = My.Resources.PF700S2_Encoder1ConfigPage2.Standard;
			}
		}
	}
}
