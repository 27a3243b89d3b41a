/*
 * Builds a wizard page with a title, a second label and six parameter rows, all placed and
 * labelled from the class's resource file. Each row nests an indirect parameter editor inside a
 * popup holder, inside a description-and-units panel. InitializeComponent gives the panel and its
 * editor the same ParameterID. The constructors must call InitializeComponent first, because they
 * then read ParameterIDs from the controls it creates. Load, page show and page unshow simply pass
 * through to the base wizard page.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using PF753_StartupWizard.PF753_StartStopResources;

namespace PF753_StartupWizard
{
	public class PF753_StartStop : SylaTec.WizardPage
	{
		private System.ComponentModel.IContainer components;
		protected System.Windows.Forms.Label titleLabel;

		/// <summary>
		/// Disposes the designer container only on explicit disposal, then lets the base page
		/// release its controls.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Layout is suspended on the six panels and the page while resources are applied and
		/// children added, then resumed without forcing a layout pass, so controls do not
		/// reposition midway.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF753_StartStop));
            this.titleLabel = new System.Windows.Forms.Label();
            this.StartDescUnits = new SylaTec.ParameterDescUnits();
            this.StartParamHolder = new SylaTec.PopupParameterHolder();
            this.StartParamIndir = new SylaTec.ParameterIndirectControl();
            this.StopDescUnits = new SylaTec.ParameterDescUnits();
            this.StopParamHolder = new SylaTec.PopupParameterHolder();
            this.StopParamIndir = new SylaTec.ParameterIndirectControl();
            this.ForwardReverseDescUnits = new SylaTec.ParameterDescUnits();
            this.ForwardReverseParamHolder = new SylaTec.PopupParameterHolder();
            this.ForwardReverseParamIndir = new SylaTec.ParameterIndirectControl();
            this.RunForwardDescUnits = new SylaTec.ParameterDescUnits();
            this.RunForwardParamHolder = new SylaTec.PopupParameterHolder();
            this.RunForwardParamIndir = new SylaTec.ParameterIndirectControl();
            this.RunReverseDescUnits = new SylaTec.ParameterDescUnits();
            this.RunReverseParamHolder = new SylaTec.PopupParameterHolder();
            this.RunReverseParamIndir = new SylaTec.ParameterIndirectControl();
            this.parameterDescUnits5 = new SylaTec.ParameterDescUnits();
            this.RunParamHolder = new SylaTec.PopupParameterHolder();
            this.RunParamIndir = new SylaTec.ParameterIndirectControl();
            this.label2 = new System.Windows.Forms.Label();
            this.StartDescUnits.SuspendLayout();
            this.StopDescUnits.SuspendLayout();
            this.ForwardReverseDescUnits.SuspendLayout();
            this.RunForwardDescUnits.SuspendLayout();
            this.RunReverseDescUnits.SuspendLayout();
            this.parameterDescUnits5.SuspendLayout();
            base.SuspendLayout();
            this.titleLabel.AccessibleDescription = null;
            this.titleLabel.AccessibleName = null;
            resources.ApplyResources(this.titleLabel, "titleLabel");
            this.titleLabel.Name = "titleLabel";
            this.StartDescUnits.AccessibleDescription = null;
            this.StartDescUnits.AccessibleName = null;
            resources.ApplyResources(this.StartDescUnits, "StartDescUnits");
            this.StartDescUnits.BackgroundImage = null;
            this.StartDescUnits.Controls.Add(this.StartParamHolder);
            this.StartDescUnits.Font = null;
            this.StartDescUnits.Name = "StartDescUnits";
            this.StartDescUnits.ParameterID = new ParameterID(0, 161, ParameterType.RealParameter);
            this.StartParamHolder.AccessibleDescription = null;
            this.StartParamHolder.AccessibleName = null;
            resources.ApplyResources(this.StartParamHolder, "StartParamHolder");
            this.StartParamHolder.BackgroundImage = null;
            this.StartParamHolder.CollapsibleControl = this.StartParamIndir;
            this.StartParamHolder.Font = null;
            this.StartParamHolder.Name = "StartParamHolder";
            this.StartParamIndir.AccessibleDescription = null;
            this.StartParamIndir.AccessibleName = null;
            resources.ApplyResources(this.StartParamIndir, "StartParamIndir");
            this.StartParamIndir.BackgroundImage = null;
            this.StartParamIndir.Font = null;
            this.StartParamIndir.HideReserved = true;
            this.StartParamIndir.KeepFocusWhenInvalid = false;
            this.StartParamIndir.Name = "StartParamIndir";
            this.StartParamIndir.ParameterID = new ParameterID(0, 161, ParameterType.RealParameter);
            this.StopDescUnits.AccessibleDescription = null;
            this.StopDescUnits.AccessibleName = null;
            resources.ApplyResources(this.StopDescUnits, "StopDescUnits");
            this.StopDescUnits.BackgroundImage = null;
            this.StopDescUnits.Controls.Add(this.StopParamHolder);
            this.StopDescUnits.Font = null;
            this.StopDescUnits.Name = "StopDescUnits";
            this.StopDescUnits.ParameterID = new ParameterID(0, 158, ParameterType.RealParameter);
            this.StopParamHolder.AccessibleDescription = null;
            this.StopParamHolder.AccessibleName = null;
            resources.ApplyResources(this.StopParamHolder, "StopParamHolder");
            this.StopParamHolder.BackgroundImage = null;
            this.StopParamHolder.CollapsibleControl = this.StopParamIndir;
            this.StopParamHolder.Font = null;
            this.StopParamHolder.Name = "StopParamHolder";
            this.StopParamIndir.AccessibleDescription = null;
            this.StopParamIndir.AccessibleName = null;
            resources.ApplyResources(this.StopParamIndir, "StopParamIndir");
            this.StopParamIndir.BackgroundImage = null;
            this.StopParamIndir.Font = null;
            this.StopParamIndir.HideReserved = true;
            this.StopParamIndir.KeepFocusWhenInvalid = false;
            this.StopParamIndir.Name = "StopParamIndir";
            this.StopParamIndir.ParameterID = new ParameterID(0, 158, ParameterType.RealParameter);
            this.ForwardReverseDescUnits.AccessibleDescription = null;
            this.ForwardReverseDescUnits.AccessibleName = null;
            resources.ApplyResources(this.ForwardReverseDescUnits, "ForwardReverseDescUnits");
            this.ForwardReverseDescUnits.BackgroundImage = null;
            this.ForwardReverseDescUnits.Controls.Add(this.ForwardReverseParamHolder);
            this.ForwardReverseDescUnits.Font = null;
            this.ForwardReverseDescUnits.Name = "ForwardReverseDescUnits";
            this.ForwardReverseDescUnits.ParameterID = new ParameterID(0, 162, ParameterType.RealParameter);
            this.ForwardReverseParamHolder.AccessibleDescription = null;
            this.ForwardReverseParamHolder.AccessibleName = null;
            resources.ApplyResources(this.ForwardReverseParamHolder, "ForwardReverseParamHolder");
            this.ForwardReverseParamHolder.BackgroundImage = null;
            this.ForwardReverseParamHolder.CollapsibleControl = this.ForwardReverseParamIndir;
            this.ForwardReverseParamHolder.Font = null;
            this.ForwardReverseParamHolder.Name = "ForwardReverseParamHolder";
            this.ForwardReverseParamIndir.AccessibleDescription = null;
            this.ForwardReverseParamIndir.AccessibleName = null;
            resources.ApplyResources(this.ForwardReverseParamIndir, "ForwardReverseParamIndir");
            this.ForwardReverseParamIndir.BackgroundImage = null;
            this.ForwardReverseParamIndir.Font = null;
            this.ForwardReverseParamIndir.HideReserved = true;
            this.ForwardReverseParamIndir.KeepFocusWhenInvalid = false;
            this.ForwardReverseParamIndir.Name = "ForwardReverseParamIndir";
            this.ForwardReverseParamIndir.ParameterID = new ParameterID(0, 162, ParameterType.RealParameter);
            this.RunForwardDescUnits.AccessibleDescription = null;
            this.RunForwardDescUnits.AccessibleName = null;
            resources.ApplyResources(this.RunForwardDescUnits, "RunForwardDescUnits");
            this.RunForwardDescUnits.BackgroundImage = null;
            this.RunForwardDescUnits.Controls.Add(this.RunForwardParamHolder);
            this.RunForwardDescUnits.Font = null;
            this.RunForwardDescUnits.Name = "RunForwardDescUnits";
            this.RunForwardDescUnits.ParameterID = new ParameterID(0, 164, ParameterType.RealParameter);
            this.RunForwardParamHolder.AccessibleDescription = null;
            this.RunForwardParamHolder.AccessibleName = null;
            resources.ApplyResources(this.RunForwardParamHolder, "RunForwardParamHolder");
            this.RunForwardParamHolder.BackgroundImage = null;
            this.RunForwardParamHolder.CollapsibleControl = this.RunForwardParamIndir;
            this.RunForwardParamHolder.Font = null;
            this.RunForwardParamHolder.Name = "RunForwardParamHolder";
            this.RunForwardParamIndir.AccessibleDescription = null;
            this.RunForwardParamIndir.AccessibleName = null;
            resources.ApplyResources(this.RunForwardParamIndir, "RunForwardParamIndir");
            this.RunForwardParamIndir.BackgroundImage = null;
            this.RunForwardParamIndir.Font = null;
            this.RunForwardParamIndir.HideReserved = true;
            this.RunForwardParamIndir.KeepFocusWhenInvalid = false;
            this.RunForwardParamIndir.Name = "RunForwardParamIndir";
            this.RunForwardParamIndir.ParameterID = new ParameterID(0, 164, ParameterType.RealParameter);
            this.RunReverseDescUnits.AccessibleDescription = null;
            this.RunReverseDescUnits.AccessibleName = null;
            resources.ApplyResources(this.RunReverseDescUnits, "RunReverseDescUnits");
            this.RunReverseDescUnits.BackgroundImage = null;
            this.RunReverseDescUnits.Controls.Add(this.RunReverseParamHolder);
            this.RunReverseDescUnits.Font = null;
            this.RunReverseDescUnits.Name = "RunReverseDescUnits";
            this.RunReverseDescUnits.ParameterID = new ParameterID(0, 165, ParameterType.RealParameter);
            this.RunReverseParamHolder.AccessibleDescription = null;
            this.RunReverseParamHolder.AccessibleName = null;
            resources.ApplyResources(this.RunReverseParamHolder, "RunReverseParamHolder");
            this.RunReverseParamHolder.BackgroundImage = null;
            this.RunReverseParamHolder.CollapsibleControl = this.RunReverseParamIndir;
            this.RunReverseParamHolder.Font = null;
            this.RunReverseParamHolder.Name = "RunReverseParamHolder";
            this.RunReverseParamIndir.AccessibleDescription = null;
            this.RunReverseParamIndir.AccessibleName = null;
            resources.ApplyResources(this.RunReverseParamIndir, "RunReverseParamIndir");
            this.RunReverseParamIndir.BackgroundImage = null;
            this.RunReverseParamIndir.Font = null;
            this.RunReverseParamIndir.HideReserved = true;
            this.RunReverseParamIndir.KeepFocusWhenInvalid = false;
            this.RunReverseParamIndir.Name = "RunReverseParamIndir";
            this.RunReverseParamIndir.ParameterID = new ParameterID(0, 165, ParameterType.RealParameter);
            this.parameterDescUnits5.AccessibleDescription = null;
            this.parameterDescUnits5.AccessibleName = null;
            resources.ApplyResources(this.parameterDescUnits5, "parameterDescUnits5");
            this.parameterDescUnits5.BackgroundImage = null;
            this.parameterDescUnits5.Controls.Add(this.RunParamHolder);
            this.parameterDescUnits5.Font = null;
            this.parameterDescUnits5.Name = "parameterDescUnits5";
            this.parameterDescUnits5.ParameterID = new ParameterID(0, 163, ParameterType.RealParameter);
            this.RunParamHolder.AccessibleDescription = null;
            this.RunParamHolder.AccessibleName = null;
            resources.ApplyResources(this.RunParamHolder, "RunParamHolder");
            this.RunParamHolder.BackgroundImage = null;
            this.RunParamHolder.CollapsibleControl = this.RunParamIndir;
            this.RunParamHolder.Font = null;
            this.RunParamHolder.Name = "RunParamHolder";
            this.RunParamIndir.AccessibleDescription = null;
            this.RunParamIndir.AccessibleName = null;
            resources.ApplyResources(this.RunParamIndir, "RunParamIndir");
            this.RunParamIndir.BackgroundImage = null;
            this.RunParamIndir.Font = null;
            this.RunParamIndir.HideReserved = true;
            this.RunParamIndir.KeepFocusWhenInvalid = false;
            this.RunParamIndir.Name = "RunParamIndir";
            this.RunParamIndir.ParameterID = new ParameterID(0, 163, ParameterType.RealParameter);
            this.label2.AccessibleDescription = null;
            this.label2.AccessibleName = null;
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            base.AccessibleDescription = null;
            base.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = null;
            base.Controls.Add(this.parameterDescUnits5);
            base.Controls.Add(this.RunReverseDescUnits);
            base.Controls.Add(this.RunForwardDescUnits);
            base.Controls.Add(this.ForwardReverseDescUnits);
            base.Controls.Add(this.StopDescUnits);
            base.Controls.Add(this.StartDescUnits);
            base.Controls.Add(this.label2);
            base.Controls.Add(this.titleLabel);
            this.Font = null;
            base.Name = "PF753_StartStop";
            this.StartDescUnits.ResumeLayout(false);
            this.StopDescUnits.ResumeLayout(false);
            this.ForwardReverseDescUnits.ResumeLayout(false);
            this.RunForwardDescUnits.ResumeLayout(false);
            this.RunReverseDescUnits.ResumeLayout(false);
            this.parameterDescUnits5.ResumeLayout(false);
            base.ResumeLayout(false);
        }

		public PF753_StartStop()
		{
			InitializeComponent();
            // Copies each editor's ParameterID back into its panel after InitializeComponent, so
            // the description row names the parameter the editor edits.
            this.StartDescUnits.ParameterID = this.StartParamIndir.ParameterID;
            this.StopDescUnits.ParameterID = this.StopParamIndir.ParameterID;
            this.ForwardReverseDescUnits.ParameterID = this.ForwardReverseDescUnits.ParameterID;
            this.RunForwardDescUnits.ParameterID = this.RunForwardParamIndir.ParameterID;
            this.RunReverseDescUnits.ParameterID = this.RunReverseParamIndir.ParameterID;
            this.parameterDescUnits5.ParameterID = this.RunParamIndir.ParameterID;
		}

		public PF753_StartStop(SylaTec.TreeWizardForm mywizard)
		{
			InitializeComponent();
			// The parent wizard is stored only at run time; in the designer myparent stays null.
			if(!this.DesignMode)
				myparent = mywizard;
            this.StartDescUnits.ParameterID = this.StartParamIndir.ParameterID;
            this.StopDescUnits.ParameterID = this.StopParamIndir.ParameterID;
            this.ForwardReverseDescUnits.ParameterID = this.ForwardReverseDescUnits.ParameterID;
            this.RunForwardDescUnits.ParameterID = this.RunForwardParamIndir.ParameterID;
            this.RunReverseDescUnits.ParameterID = this.RunReverseParamIndir.ParameterID;
            this.parameterDescUnits5.ParameterID = this.RunParamIndir.ParameterID;
		}

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
        }

        public override void OnPageShow()
        {
            base.OnPageShow();
        }

        public override void OnPageUnshow()
        {
            base.OnPageUnshow();
        }

        /// <summary>
        /// Owning wizard form; null when the page comes from the parameterless constructor or runs
        /// in design mode.
        /// </summary>
        protected SylaTec.TreeWizardForm myparent;
        protected System.Windows.Forms.Label label2;
        private SylaTec.ParameterDescUnits StartDescUnits;
        private SylaTec.PopupParameterHolder StartParamHolder;
        private SylaTec.ParameterIndirectControl StartParamIndir;
        private SylaTec.ParameterDescUnits StopDescUnits;
        private SylaTec.PopupParameterHolder StopParamHolder;
        private SylaTec.ParameterDescUnits ForwardReverseDescUnits;
        private SylaTec.PopupParameterHolder ForwardReverseParamHolder;
        private SylaTec.ParameterDescUnits RunForwardDescUnits;
        private SylaTec.PopupParameterHolder RunForwardParamHolder;
        private SylaTec.ParameterDescUnits RunReverseDescUnits;
        private SylaTec.PopupParameterHolder RunReverseParamHolder;
        /// <summary>
        /// Panel for the run parameter row, paired with RunParamIndir through RunParamHolder.
        /// </summary>
        private SylaTec.ParameterDescUnits parameterDescUnits5;
        private SylaTec.PopupParameterHolder RunParamHolder;
        private SylaTec.ParameterIndirectControl ForwardReverseParamIndir;
        private SylaTec.ParameterIndirectControl RunForwardParamIndir;
        private SylaTec.ParameterIndirectControl RunParamIndir;
        private SylaTec.ParameterIndirectControl RunReverseParamIndir;
        private SylaTec.ParameterIndirectControl StopParamIndir;
	}
}
