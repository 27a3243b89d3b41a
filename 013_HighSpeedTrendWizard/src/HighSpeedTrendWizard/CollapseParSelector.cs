/*
 * A collapsible parameter picker that copies the base selector's chosen parameter into an indirect
 * value and reports whether that choice is valid through the wizard page's error provider. A
 * selection change goes through the SelectedParameterChanged handler into m_currentValue. It then
 * goes to IsValid, which sets m_error, and on to UpdateError, which shows either the main or the
 * auxiliary error and raises DisplayStringChanged. In apply/cancel mode, selection changes no
 * longer raise ValueSet; ApplyChanges raises it and saves a restore point, and CancelChanges goes
 * back to that point. Initialize stops early in design mode or when no SDK form is attached.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SylaTec;

namespace HighSpeedTrendWizard
{
    public class CollapseParSelector : ParameterSelector, ICollapsibleControl,
                                                          SylaTec.ICollapsibleControlSettings,
                                                          IParameterControl
    {
        #region VARIABLES
        /// <summary>
        /// When false, IsValid clears the error and DisplayString shows the not-used text instead
        /// of the parameter.
        /// </summary>
        private bool m_used = true;
        private string m_error = string.Empty;
        /// <summary>
        /// Shown by the error provider only while m_error is empty, so the main validation error
        /// always takes priority.
        /// </summary>
        private string m_auxError = string.Empty;
        private bool m_errorOnNoSelect = true;
        private bool m_errorOnBadSelect = true;
        /// <summary>
        /// Restore point for CancelChanges, taken when apply/cancel mode is switched on and again
        /// on every ApplyChanges.
        /// </summary>
        private ParameterID m_PreviousValue;
        /// <summary>
        /// The value that IsValid, DisplayString and ToolTip read; the selection handler and
        /// CancelChanges keep it in step with SelectedParameter.
        /// </summary>
        private IndirectValue_3 m_currentValue;
        /// <summary>
        /// While true, selection changes do not raise ValueSet; only ApplyChanges does.
        /// </summary>
        private bool m_bIsApplyCancelMode = false;

        #region Events
        public event EventHandler DisplayStringChanged;
        public event EventHandler<EventArgs> ValueSet;
        #endregion Events
        #endregion VARIABLES


        public CollapseParSelector()
        {
            InitializeComponent();
            
            m_currentValue = new IndirectValue_3();
            // Seeded with the current selection so validation before any change sees the real
            // choice.
            m_currentValue.ParameterID = SelectedParameter;
            this.SelectedParameterChanged += CollapseParSelector_SelectedParameterChanged;
            
        }

        #region PUBLIC METHODS
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
        }
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            // Revalidating here means disabling the control clears its error, because IsValid
            // treats a disabled control as error-free.
            IsValid();
        }
        public bool Initialize()
        {
            base.Initialize();
            if (this.DesignMode || this.SDKForm == null)
                return false;

            this.WizardPage.WizardErrorProvider.SetIconAlignment(this, ErrorIconAlignment.BottomRight);
            // A negative padding draws the error icon over the control's bottom-right corner
            // rather than beside it.
            this.WizardPage.WizardErrorProvider.SetIconPadding(this, -18);

            IsValid();

            return true;
        }
        public bool ErrorOnNoSelect
        {
            get { return m_errorOnNoSelect; }
            set
            {
                // Unchanged values return early so setting the same flag again does not revalidate
                // or refresh the error provider.
                if (m_errorOnNoSelect == value)
                    return;
                m_errorOnNoSelect = value;

                IsValid();
            }
        }
        public bool ErrorOnBadSelect
        {
            get { return m_errorOnBadSelect; }
            set
            {
                if (m_errorOnBadSelect == value)
                    return;
                m_errorOnBadSelect = value;

                IsValid();
            }
        }
        #endregion PUBLIC METHODS

        #region ICollapsibleControlSettings things

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool Used
        {
            get { return m_used; }
            set
            {
                if (m_used == value)
                    return;
                m_used = value;

                IsValid();
            }
        }

        #endregion ICollapsibleControlSettings things

        #region Events Handling
        private void CollapseParSelector_SelectedParameterChanged(object sender, EventArgs e)
        {
            if (this.SelectedParameter == null)
            {
                // A null selection is replaced with a new IndirectValue_3(false, 0) rather than
                // stored as null, so later reads of m_currentValue.ParameterID do not fail on a
                // null value object.
                m_currentValue = new IndirectValue_3(false, 0);
            }
            else
            {
                m_currentValue.ParameterID = this.SelectedParameter;
            }

            IsValid();

            if ( !m_bIsApplyCancelMode )
            {
                ThreadInvoker.InvokeEvent(ValueSet, this, EventArgs.Empty);
            }
        }
        #endregion Events Handling

        #region Protected Methods
        protected void OnDisplayStringChanged()
        {
            EventHandler displayStringEvent;

            // The handler is copied under the lock so a subscriber removed after the null check
            // cannot leave a null delegate to call.
            lock (this)
            {
                displayStringEvent = this.DisplayStringChanged;
            }

            if (displayStringEvent != null)
                displayStringEvent(this, EventArgs.Empty);
        }
        #endregion Protected Methods

        #region IParameterControl Implementation


        public string DisplayString
        {
            get
            {
                // The not-used text wins over everything else, even in design mode or with no SDK
                // form.
                if (!m_used)
                    return My.Resources.Resources.NotUsed;
                if (this.SDKForm == null || this.DesignMode)
                    return string.Empty;

                if (m_currentValue.ParameterID == null || !m_currentValue.ParameterID.IsValid)
                {
                    return My.Resources.Resources.Undefined;
                }
                else
                {
                    return m_currentValue.GetDisplayString(this.SDKForm);
                }

            }
        }

        

        public void ApplyChanges()
        {
            // The applied selection becomes the new point that CancelChanges returns to.
            m_PreviousValue = SelectedParameter;

            ThreadInvoker.InvokeEvent(ValueSet, this, EventArgs.Empty);
        }

        public void CancelChanges()
        {
            this.SelectedParameter = m_PreviousValue;
            // Set directly as well, so the checked value matches the restored selection before
            // IsValid runs.
            m_currentValue.ParameterID = m_PreviousValue;
            
            IsValid();
        }


        /// <summary>
        /// Switching on saves the current selection as the restore point; switching off keeps the
        /// old snapshot and only lets selection changes raise ValueSet again.
        /// </summary>
        public void SetApplyCancelMode( bool bEnable )
        {
            if ( bEnable )
            {
                m_bIsApplyCancelMode = bEnable;
                m_PreviousValue = this.SelectedParameter;
            }
            else
            {
                m_bIsApplyCancelMode = bEnable;
            }
        }

        public string ToolTip
        {
            get
            {
                if (this.SDKForm == null || this.DesignMode)
                    return string.Empty;

                // Only a null ID gives an empty tooltip; an invalid ID is still shown through its
                // ToString.
                if (m_currentValue.ParameterID == null)
                {
                    return string.Empty;
                }

                return m_currentValue.ParameterID.ToString();
            }
        }
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ulong PortMask
        {
            // Passes straight to the base selector; the attributes keep it out of the property
            // grid and designer code.
            get { return base.PortMask; }
            set { base.PortMask = value; }
        }

        public bool UseRightPadding
        {
            get { return false; }
        }
        /// <summary>
        /// The setter ignores its value, so this always reads false.
        /// </summary>
        public bool KeepFocusWhenInvalid { get { return false; } set { } }
        public WriteResult WriteToParameter()
        {
            // Returns an empty result; this control writes nothing to a parameter itself.
            return new WriteResult();
        }

        public bool IsValid()
        {
            if (this.DesignMode)
                return true;
            ParameterID pid = m_currentValue.ParameterID;
            // Checks run in order: unused or disabled gives no error; no selection gives the
            // not-selected case; an invalid or uncached ID gives the bad-selection case. For
            // example, an ID with number 0, port 0 and type Undefined is treated the same as null.
            if (!m_used || !Enabled)
                m_error = string.Empty;
            else if (pid == null || ((pid.Number == 0) && (pid.Port == 0) && (pid.Type == ParameterType.Undefined)))
            {
                if (m_errorOnNoSelect)
                    m_error = My.Resources.Resources.NeedToSelectParameter;
                else
                    m_error = string.Empty;
            }
            else if (!pid.IsValid || this.WizardPage.Wizard.GetCachedParameter(pid) == null)
            {
                if (m_errorOnBadSelect)
                    m_error = My.Resources.Resources.NeedToSelectParameter;
                else
                    m_error = string.Empty;
            }
            else
                m_error = string.Empty;
            
            UpdateError();

            // Only m_error decides the result; an auxiliary error is shown but never makes the
            // control invalid.
            return string.IsNullOrEmpty(m_error);
        }
        /// <summary>
        /// A new device context reruns the full Initialize, including revalidation.
        /// </summary>
        public void DeviceContextSet() { Initialize(); }
        /// <summary>
        /// This control keeps no change lists, so these return new empty lists each time.
        /// </summary>
        public ArrayList GetPendingChanges() { return new ArrayList(); }
        public ArrayList GetAppliedChanges() { return new ArrayList(); }
        public List<ParameterID> GetUsedParameterIDs() { return new List<ParameterID>(); }

        public string AuxiliaryError
        {
            get { return m_auxError; }
            set
            {
                m_auxError = value;
                // Shown at once, without revalidating the main error.
                UpdateError();
            }
        }
        private void UpdateError()
        {
            if (this.DesignMode || this.SDKForm == null)
                return;

            // An empty main error lets the auxiliary error show, and an empty auxiliary error
            // clears the icon.
            if (string.IsNullOrEmpty(m_error))
                this.WizardPage.WizardErrorProvider.SetError(this, m_auxError);
            else
                this.WizardPage.WizardErrorProvider.SetError(this, m_error);

            // Raised after every error update because DisplayString depends on the same state that
            // validation reads.
            this.OnDisplayStringChanged();
        }

        #endregion IParameterControl Implementation

        #region Component Designer generated code

        //Component overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //Required by the Component Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Component Designer
        //It can be modified using the Component Designer.  
        //Do not modify it using the code editor.
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources =
                new System.ComponentModel.ComponentResourceManager(typeof(CollapseParSelector));
            this.SuspendLayout();
            //
            //CollapseParSelector
            //
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.BackgroundImage = null;
            this.Font = null;
            this.Name = "CollapseParSelector";
            this.ResumeLayout(false);
            
        }


        #endregion
        #region IParameterControl Members


        /// <summary>
        /// The explicit interface member forwards to the base control's Focus and returns whether
        /// focus was taken.
        /// </summary>
        bool IParameterControl.Focus()
        {
            return base.Focus();
        }

        #endregion
    }
}
