/*
 * A wizard page that lays out seven parameter editors, each a description-and-units panel holding
 * a popup holder that collapses onto an indirect control, for parameters 155, 156, 157, 189, 166,
 * 167 and 168. Both constructors build the controls and then copy each indirect control's
 * ParameterID onto its panel, so the panel and its editor name the same parameter. Each time the
 * page is shown, cached parameter 308 decides which editors are usable: either 166 alone, or the
 * pair 167 and 168. The set that is turned off has its cached value written as "0". Leaving the
 * page enables all three panels again.
 */
namespace PF753_StartupWizard {
    using System;
    using System.Drawing;
    using System.ComponentModel;
    using System.Windows.Forms;
    using System.Resources;
    using ZenmeTro;
    using SylaTec;

    /// <summary>
    /// Summary description for PF753_DIOther.
    /// </summary>
    public class PF753_DIOther : WizardPage {

		/// <summary>
		/// Assigned only by the constructor that takes the wizard form, and only outside design
		/// mode; the parameterless constructor leaves it null.
		/// </summary>
		protected TreeWizardForm myparent;
        private PopupParameterHolder Jog1ParamHolder;
        private PopupParameterHolder ClearFaultParamHolder;
        private ParameterDescUnits Jog1DescUnits;
        private ParameterDescUnits PrechargeDescUnits;
        private PopupParameterHolder PrechargeParamHolder;
        private ParameterDescUnits AuxFaultDescUnits;
        private PopupParameterHolder AuxFaultParamHolder;
        private PopupParameterHolder EnableParamHolder;
        private ParameterDescUnits ClearFaultDescUnits;
        private ParameterDescUnits EnableDescUnits;
        protected Label TitleLabel;
        private ParameterDescUnits Jog1ReverseDescUnits;
        private PopupParameterHolder Jog1ReverseParamHolder;
        private ParameterDescUnits Jog1ForwardDescUnits;
        private PopupParameterHolder Jog1ForwardParamHolder;
        private ParameterIndirectControl Jog1ForwardParamIndir;
        private ParameterIndirectControl AuxFaultParamIndir;
        private ParameterIndirectControl ClearFaultParamIndir;
        private ParameterIndirectControl PrechargeParamIndir;
        private ParameterIndirectControl Jog1ParamIndir;
        private ParameterIndirectControl EnableParamIndir;
        private ParameterIndirectControl Jog1ReversePaqramIndir;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Builds the page without a wizard form reference, so myparent stays null.
        /// </summary>
        public PF753_DIOther() {
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();


            // Runs after InitializeComponent, so the indirect control's ID wins: if the designer
            // ever gives a panel and its editor different IDs, the panel is pulled back in line
            // with the editor.
            this.EnableDescUnits.ParameterID = this.EnableParamIndir.ParameterID;
            this.ClearFaultDescUnits.ParameterID = this.ClearFaultParamIndir.ParameterID;
            this.AuxFaultDescUnits.ParameterID = this.AuxFaultParamIndir.ParameterID;
            this.PrechargeDescUnits.ParameterID = this.PrechargeParamIndir.ParameterID;
            this.Jog1DescUnits.ParameterID = this.Jog1ParamIndir.ParameterID;
            this.Jog1ForwardDescUnits.ParameterID = this.Jog1ForwardParamIndir.ParameterID;
            this.Jog1ReverseDescUnits.ParameterID = this.Jog1ReversePaqramIndir.ParameterID;
            
        }

		public PF753_DIOther(TreeWizardForm mywizard) {
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// The reference is kept only at run time, so a designer host never holds the live
			// wizard.
			if (!DesignMode) {
				myparent = mywizard;
			}

            this.EnableDescUnits.ParameterID = this.EnableParamIndir.ParameterID;
            this.ClearFaultDescUnits.ParameterID = this.ClearFaultParamIndir.ParameterID;
            this.AuxFaultDescUnits.ParameterID = this.AuxFaultParamIndir.ParameterID;
            this.PrechargeDescUnits.ParameterID = this.PrechargeParamIndir.ParameterID;
            this.Jog1DescUnits.ParameterID = this.Jog1ParamIndir.ParameterID;
            this.Jog1ForwardDescUnits.ParameterID = this.Jog1ForwardParamIndir.ParameterID;
            this.Jog1ReverseDescUnits.ParameterID = this.Jog1ReversePaqramIndir.ParameterID;


		}
		protected override void OnLoad(EventArgs e) {
			base.OnLoad(e);

		}

        public override void OnPageShow()
        {
            base.OnPageShow();

            // Read fresh on every show, so a change to 308 made on another page is reflected here
            // the next time this page opens.
            CachedParameter cp1 = Wizard.GetCachedParameter(new ParameterID(0, 308, ParameterType.RealParameter));

            // Only an internal value of exactly 1 selects the forward/reverse pair; 0 or any other
            // value selects the single editor for 166.
            if (cp1.InternalValue == 1)
            {
                Jog1DescUnits.Enabled = false;
                // The disabled editor's value is zeroed in the cache, so a value entered while it
                // was active does not remain once it becomes unusable.
                Wizard.SetCachedParameter(new ParameterID(0, 166, ParameterType.RealParameter), "0");

                Jog1ForwardDescUnits.Enabled = true;
                Jog1ReverseDescUnits.Enabled = true;
                
            }
            else
            {
                Jog1DescUnits.Enabled = true;
                
                Jog1ForwardDescUnits.Enabled = false;
                // In this branch both 167 and 168 are zeroed, mirroring how 166 is zeroed in the
                // other branch.
                Wizard.SetCachedParameter(new ParameterID(0, 167, ParameterType.RealParameter), "0");
                
                Jog1ReverseDescUnits.Enabled = false;
                Wizard.SetCachedParameter(new ParameterID(0, 168, ParameterType.RealParameter), "0");
            }
            
        }

        /// <summary>
        /// All three panels are left enabled between visits; OnPageShow re-decides their state on
        /// each show.
        /// </summary>
        public override void OnPageUnshow()
        {
            Jog1DescUnits.Enabled = true;
            Jog1ForwardDescUnits.Enabled = true;
            Jog1ReverseDescUnits.Enabled = true;
            base.OnPageUnshow();
        }

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		override protected void Dispose( bool disposing ) {
			// Designer components are released only on an explicit dispose, while the base class
			// is disposed in both cases.
			if( disposing ) {
				if(components != null) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);

		}

        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF753_DIOther));
            this.Jog1ParamHolder = new SylaTec.PopupParameterHolder();
            this.Jog1ParamIndir = new SylaTec.ParameterIndirectControl();
            this.ClearFaultParamHolder = new SylaTec.PopupParameterHolder();
            this.ClearFaultParamIndir = new SylaTec.ParameterIndirectControl();
            this.Jog1DescUnits = new SylaTec.ParameterDescUnits();
            this.PrechargeDescUnits = new SylaTec.ParameterDescUnits();
            this.PrechargeParamHolder = new SylaTec.PopupParameterHolder();
            this.PrechargeParamIndir = new SylaTec.ParameterIndirectControl();
            this.AuxFaultDescUnits = new SylaTec.ParameterDescUnits();
            this.AuxFaultParamHolder = new SylaTec.PopupParameterHolder();
            this.AuxFaultParamIndir = new SylaTec.ParameterIndirectControl();
            this.EnableParamHolder = new SylaTec.PopupParameterHolder();
            this.EnableParamIndir = new SylaTec.ParameterIndirectControl();
            this.ClearFaultDescUnits = new SylaTec.ParameterDescUnits();
            this.EnableDescUnits = new SylaTec.ParameterDescUnits();
            this.TitleLabel = new System.Windows.Forms.Label();
            this.Jog1ReverseDescUnits = new SylaTec.ParameterDescUnits();
            this.Jog1ReverseParamHolder = new SylaTec.PopupParameterHolder();
            this.Jog1ReversePaqramIndir = new SylaTec.ParameterIndirectControl();
            this.Jog1ForwardDescUnits = new SylaTec.ParameterDescUnits();
            this.Jog1ForwardParamHolder = new SylaTec.PopupParameterHolder();
            this.Jog1ForwardParamIndir = new SylaTec.ParameterIndirectControl();
            this.Jog1DescUnits.SuspendLayout();
            this.PrechargeDescUnits.SuspendLayout();
            this.AuxFaultDescUnits.SuspendLayout();
            this.ClearFaultDescUnits.SuspendLayout();
            this.EnableDescUnits.SuspendLayout();
            this.Jog1ReverseDescUnits.SuspendLayout();
            this.Jog1ForwardDescUnits.SuspendLayout();
            this.SuspendLayout();
            // 
            // Jog1ParamHolder
            // 
            this.Jog1ParamHolder.AccessibleDescription = null;
            this.Jog1ParamHolder.AccessibleName = null;
            resources.ApplyResources(this.Jog1ParamHolder, "Jog1ParamHolder");
            this.Jog1ParamHolder.BackgroundImage = null;
            this.Jog1ParamHolder.CollapsibleControl = this.Jog1ParamIndir;
            this.Jog1ParamHolder.Font = null;
            this.Jog1ParamHolder.Name = "Jog1ParamHolder";
            // 
            // Jog1ParamIndir
            // 
            this.Jog1ParamIndir.AccessibleDescription = null;
            this.Jog1ParamIndir.AccessibleName = null;
            resources.ApplyResources(this.Jog1ParamIndir, "Jog1ParamIndir");
            this.Jog1ParamIndir.BackgroundImage = null;
            this.Jog1ParamIndir.Font = null;
            this.Jog1ParamIndir.HideReserved = true;
            this.Jog1ParamIndir.KeepFocusWhenInvalid = false;
            this.Jog1ParamIndir.Name = "Jog1ParamIndir";
            this.Jog1ParamIndir.ParameterID = new ZenmeTro.ParameterID(0, 166, ParameterType.RealParameter);
            this.Jog1ParamIndir.TabStop = false;
            // 
            // ClearFaultParamHolder
            // 
            this.ClearFaultParamHolder.AccessibleDescription = null;
            this.ClearFaultParamHolder.AccessibleName = null;
            resources.ApplyResources(this.ClearFaultParamHolder, "ClearFaultParamHolder");
            this.ClearFaultParamHolder.BackgroundImage = null;
            this.ClearFaultParamHolder.CollapsibleControl = this.ClearFaultParamIndir;
            this.ClearFaultParamHolder.Font = null;
            this.ClearFaultParamHolder.Name = "ClearFaultParamHolder";
            // 
            // ClearFaultParamIndir
            // 
            this.ClearFaultParamIndir.AccessibleDescription = null;
            this.ClearFaultParamIndir.AccessibleName = null;
            resources.ApplyResources(this.ClearFaultParamIndir, "ClearFaultParamIndir");
            this.ClearFaultParamIndir.BackgroundImage = null;
            this.ClearFaultParamIndir.Font = null;
            this.ClearFaultParamIndir.HideReserved = true;
            this.ClearFaultParamIndir.KeepFocusWhenInvalid = false;
            this.ClearFaultParamIndir.Name = "ClearFaultParamIndir";
            this.ClearFaultParamIndir.ParameterID = new ZenmeTro.ParameterID(0, 156, ParameterType.RealParameter);
            this.ClearFaultParamIndir.TabStop = false;
            // 
            // Jog1DescUnits
            // 
            this.Jog1DescUnits.AccessibleDescription = null;
            this.Jog1DescUnits.AccessibleName = null;
            resources.ApplyResources(this.Jog1DescUnits, "Jog1DescUnits");
            this.Jog1DescUnits.BackgroundImage = null;
            this.Jog1DescUnits.Controls.Add(this.Jog1ParamHolder);
            this.Jog1DescUnits.Font = null;
            this.Jog1DescUnits.Name = "Jog1DescUnits";
            this.Jog1DescUnits.ParameterID = new ZenmeTro.ParameterID(0, 166, ParameterType.RealParameter);
            // 
            // PrechargeDescUnits
            // 
            this.PrechargeDescUnits.AccessibleDescription = null;
            this.PrechargeDescUnits.AccessibleName = null;
            resources.ApplyResources(this.PrechargeDescUnits, "PrechargeDescUnits");
            this.PrechargeDescUnits.BackgroundImage = null;
            this.PrechargeDescUnits.Controls.Add(this.PrechargeParamHolder);
            this.PrechargeDescUnits.Font = null;
            this.PrechargeDescUnits.Name = "PrechargeDescUnits";
            this.PrechargeDescUnits.ParameterID = new ZenmeTro.ParameterID(0, 189, ParameterType.RealParameter);
            // 
            // PrechargeParamHolder
            // 
            this.PrechargeParamHolder.AccessibleDescription = null;
            this.PrechargeParamHolder.AccessibleName = null;
            resources.ApplyResources(this.PrechargeParamHolder, "PrechargeParamHolder");
            this.PrechargeParamHolder.BackgroundImage = null;
            this.PrechargeParamHolder.CollapsibleControl = this.PrechargeParamIndir;
            this.PrechargeParamHolder.Font = null;
            this.PrechargeParamHolder.Name = "PrechargeParamHolder";
            // 
            // PrechargeParamIndir
            // 
            this.PrechargeParamIndir.AccessibleDescription = null;
            this.PrechargeParamIndir.AccessibleName = null;
            resources.ApplyResources(this.PrechargeParamIndir, "PrechargeParamIndir");
            this.PrechargeParamIndir.BackgroundImage = null;
            this.PrechargeParamIndir.Font = null;
            this.PrechargeParamIndir.HideReserved = true;
            this.PrechargeParamIndir.KeepFocusWhenInvalid = false;
            this.PrechargeParamIndir.Name = "PrechargeParamIndir";
            this.PrechargeParamIndir.ParameterID = new ZenmeTro.ParameterID(0, 189, ParameterType.RealParameter);
            this.PrechargeParamIndir.TabStop = false;
            // 
            // AuxFaultDescUnits
            // 
            this.AuxFaultDescUnits.AccessibleDescription = null;
            this.AuxFaultDescUnits.AccessibleName = null;
            resources.ApplyResources(this.AuxFaultDescUnits, "AuxFaultDescUnits");
            this.AuxFaultDescUnits.BackgroundImage = null;
            this.AuxFaultDescUnits.Controls.Add(this.AuxFaultParamHolder);
            this.AuxFaultDescUnits.Font = null;
            this.AuxFaultDescUnits.Name = "AuxFaultDescUnits";
            this.AuxFaultDescUnits.ParameterID = new ZenmeTro.ParameterID(0, 157, ParameterType.RealParameter);
            // 
            // AuxFaultParamHolder
            // 
            this.AuxFaultParamHolder.AccessibleDescription = null;
            this.AuxFaultParamHolder.AccessibleName = null;
            resources.ApplyResources(this.AuxFaultParamHolder, "AuxFaultParamHolder");
            this.AuxFaultParamHolder.BackgroundImage = null;
            this.AuxFaultParamHolder.CollapsibleControl = this.AuxFaultParamIndir;
            this.AuxFaultParamHolder.Font = null;
            this.AuxFaultParamHolder.Name = "AuxFaultParamHolder";
            // 
            // AuxFaultParamIndir
            // 
            this.AuxFaultParamIndir.AccessibleDescription = null;
            this.AuxFaultParamIndir.AccessibleName = null;
            resources.ApplyResources(this.AuxFaultParamIndir, "AuxFaultParamIndir");
            this.AuxFaultParamIndir.BackgroundImage = null;
            this.AuxFaultParamIndir.Font = null;
            this.AuxFaultParamIndir.HideReserved = true;
            this.AuxFaultParamIndir.KeepFocusWhenInvalid = false;
            this.AuxFaultParamIndir.Name = "AuxFaultParamIndir";
            this.AuxFaultParamIndir.ParameterID = new ZenmeTro.ParameterID(0, 157, ParameterType.RealParameter);
            this.AuxFaultParamIndir.TabStop = false;
            // 
            // EnableParamHolder
            // 
            this.EnableParamHolder.AccessibleDescription = null;
            this.EnableParamHolder.AccessibleName = null;
            resources.ApplyResources(this.EnableParamHolder, "EnableParamHolder");
            this.EnableParamHolder.BackgroundImage = null;
            this.EnableParamHolder.CollapsibleControl = this.EnableParamIndir;
            this.EnableParamHolder.Font = null;
            this.EnableParamHolder.Name = "EnableParamHolder";
            // 
            // EnableParamIndir
            // 
            this.EnableParamIndir.AccessibleDescription = null;
            this.EnableParamIndir.AccessibleName = null;
            resources.ApplyResources(this.EnableParamIndir, "EnableParamIndir");
            this.EnableParamIndir.BackgroundImage = null;
            this.EnableParamIndir.Font = null;
            this.EnableParamIndir.HideReserved = true;
            this.EnableParamIndir.KeepFocusWhenInvalid = false;
            this.EnableParamIndir.Name = "EnableParamIndir";
            this.EnableParamIndir.ParameterID = new ZenmeTro.ParameterID(0, 155, ParameterType.RealParameter);
            this.EnableParamIndir.TabStop = false;
            // 
            // ClearFaultDescUnits
            // 
            this.ClearFaultDescUnits.AccessibleDescription = null;
            this.ClearFaultDescUnits.AccessibleName = null;
            resources.ApplyResources(this.ClearFaultDescUnits, "ClearFaultDescUnits");
            this.ClearFaultDescUnits.BackgroundImage = null;
            this.ClearFaultDescUnits.Controls.Add(this.ClearFaultParamHolder);
            this.ClearFaultDescUnits.Font = null;
            this.ClearFaultDescUnits.Name = "ClearFaultDescUnits";
            this.ClearFaultDescUnits.ParameterID = new ZenmeTro.ParameterID(0, 156, ParameterType.RealParameter);
            // 
            // EnableDescUnits
            // 
            this.EnableDescUnits.AccessibleDescription = null;
            this.EnableDescUnits.AccessibleName = null;
            resources.ApplyResources(this.EnableDescUnits, "EnableDescUnits");
            this.EnableDescUnits.BackgroundImage = null;
            this.EnableDescUnits.Controls.Add(this.EnableParamHolder);
            this.EnableDescUnits.Font = null;
            this.EnableDescUnits.Name = "EnableDescUnits";
            this.EnableDescUnits.ParameterID = new ZenmeTro.ParameterID(0, 155, ParameterType.RealParameter);
            // 
            // TitleLabel
            // 
            this.TitleLabel.AccessibleDescription = null;
            this.TitleLabel.AccessibleName = null;
            resources.ApplyResources(this.TitleLabel, "TitleLabel");
            this.TitleLabel.Name = "TitleLabel";
            // 
            // Jog1ReverseDescUnits
            // 
            this.Jog1ReverseDescUnits.AccessibleDescription = null;
            this.Jog1ReverseDescUnits.AccessibleName = null;
            resources.ApplyResources(this.Jog1ReverseDescUnits, "Jog1ReverseDescUnits");
            this.Jog1ReverseDescUnits.BackgroundImage = null;
            this.Jog1ReverseDescUnits.Controls.Add(this.Jog1ReverseParamHolder);
            this.Jog1ReverseDescUnits.Font = null;
            this.Jog1ReverseDescUnits.Name = "Jog1ReverseDescUnits";
            this.Jog1ReverseDescUnits.ParameterID = new ZenmeTro.ParameterID(0, 168, ParameterType.RealParameter);
            // 
            // Jog1ReverseParamHolder
            // 
            this.Jog1ReverseParamHolder.AccessibleDescription = null;
            this.Jog1ReverseParamHolder.AccessibleName = null;
            resources.ApplyResources(this.Jog1ReverseParamHolder, "Jog1ReverseParamHolder");
            this.Jog1ReverseParamHolder.BackgroundImage = null;
            this.Jog1ReverseParamHolder.CollapsibleControl = this.Jog1ReversePaqramIndir;
            this.Jog1ReverseParamHolder.Font = null;
            this.Jog1ReverseParamHolder.Name = "Jog1ReverseParamHolder";
            // 
            // Jog1ReversePaqramIndir
            // 
            this.Jog1ReversePaqramIndir.AccessibleDescription = null;
            this.Jog1ReversePaqramIndir.AccessibleName = null;
            resources.ApplyResources(this.Jog1ReversePaqramIndir, "Jog1ReversePaqramIndir");
            this.Jog1ReversePaqramIndir.BackgroundImage = null;
            this.Jog1ReversePaqramIndir.Font = null;
            this.Jog1ReversePaqramIndir.HideReserved = true;
            this.Jog1ReversePaqramIndir.KeepFocusWhenInvalid = false;
            this.Jog1ReversePaqramIndir.Name = "Jog1ReversePaqramIndir";
            this.Jog1ReversePaqramIndir.ParameterID = new ZenmeTro.ParameterID(0, 168, ParameterType.RealParameter);
            this.Jog1ReversePaqramIndir.TabStop = false;
            // 
            // Jog1ForwardDescUnits
            // 
            this.Jog1ForwardDescUnits.AccessibleDescription = null;
            this.Jog1ForwardDescUnits.AccessibleName = null;
            resources.ApplyResources(this.Jog1ForwardDescUnits, "Jog1ForwardDescUnits");
            this.Jog1ForwardDescUnits.BackgroundImage = null;
            this.Jog1ForwardDescUnits.Controls.Add(this.Jog1ForwardParamHolder);
            this.Jog1ForwardDescUnits.Font = null;
            this.Jog1ForwardDescUnits.Name = "Jog1ForwardDescUnits";
            this.Jog1ForwardDescUnits.ParameterID = new ZenmeTro.ParameterID(0, 167, ParameterType.RealParameter);
            // 
            // Jog1ForwardParamHolder
            // 
            this.Jog1ForwardParamHolder.AccessibleDescription = null;
            this.Jog1ForwardParamHolder.AccessibleName = null;
            resources.ApplyResources(this.Jog1ForwardParamHolder, "Jog1ForwardParamHolder");
            this.Jog1ForwardParamHolder.BackgroundImage = null;
            this.Jog1ForwardParamHolder.CollapsibleControl = this.Jog1ForwardParamIndir;
            this.Jog1ForwardParamHolder.Font = null;
            this.Jog1ForwardParamHolder.Name = "Jog1ForwardParamHolder";
            // 
            // Jog1ForwardParamIndir
            // 
            this.Jog1ForwardParamIndir.AccessibleDescription = null;
            this.Jog1ForwardParamIndir.AccessibleName = null;
            resources.ApplyResources(this.Jog1ForwardParamIndir, "Jog1ForwardParamIndir");
            this.Jog1ForwardParamIndir.BackgroundImage = null;
            this.Jog1ForwardParamIndir.Font = null;
            this.Jog1ForwardParamIndir.HideReserved = true;
            this.Jog1ForwardParamIndir.KeepFocusWhenInvalid = false;
            this.Jog1ForwardParamIndir.Name = "Jog1ForwardParamIndir";
            this.Jog1ForwardParamIndir.ParameterID = new ZenmeTro.ParameterID(0, 167, ParameterType.RealParameter);
            this.Jog1ForwardParamIndir.TabStop = false;
            // 
            // PF753_DIOther
            // 
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = null;
            this.Controls.Add(this.Jog1ReverseDescUnits);
            this.Controls.Add(this.Jog1ForwardDescUnits);
            this.Controls.Add(this.TitleLabel);
            this.Controls.Add(this.Jog1DescUnits);
            this.Controls.Add(this.PrechargeDescUnits);
            this.Controls.Add(this.AuxFaultDescUnits);
            this.Controls.Add(this.ClearFaultDescUnits);
            this.Controls.Add(this.EnableDescUnits);
            this.Font = null;
            this.Name = "PF753_DIOther";
            this.Jog1DescUnits.ResumeLayout(false);
            this.PrechargeDescUnits.ResumeLayout(false);
            this.AuxFaultDescUnits.ResumeLayout(false);
            this.ClearFaultDescUnits.ResumeLayout(false);
            this.EnableDescUnits.ResumeLayout(false);
            this.Jog1ReverseDescUnits.ResumeLayout(false);
            this.Jog1ForwardDescUnits.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
