/*
 * Provides a WinForms control for choosing which drive parameter a reference parameter points at,
 * and keeps that choice in step with the cached drive value. The chosen port and parameter are
 * held in an IndirectValue_2, and its packed integer form is what gets staged, written, compared
 * and restored. Initialize resolves the host form and cached parameter, loads the current value
 * and subscribes to value changes; Uninitialize drops the value subscription and Dispose drops
 * both subscriptions. Picks from the embedded ParameterSelector or the disable button update the
 * value, then revalidate and relabel. In apply/cancel mode OnValidating stages nothing;
 * ApplyChanges stages the value and CancelChanges restores the snapshot taken when the mode was
 * enabled.
 */
using System;
using System.Diagnostics;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using ZenmeTro;
using SylaTec.My.Resources;
namespace SylaTec {
    /// <summary>
    /// User control that edits a reference parameter: the host parameter (m_parameterID) stores a
    /// packed port/parameter value naming another parameter, and the current pick is held in
    /// m_CurrentValue until it is staged or written.
    /// </summary>
    [
        DefaultProperty("ParameterID"),
        ToolboxBitmap(typeof(ParameterReferenceControl), "ParameterReferenceControl.bmp")
    ]
    public class ParameterReferenceSelector : UserControl, IParameterControl, ICollapsibleControl, ILinkedControl, ICollapsibleControlSettings {
        #region constructors and declarations

        /// <summary>
        /// Set only at the end of a fully successful Initialize, which returns early while it is
        /// true; Uninitialize clears it so a later Initialize runs again.
        /// </summary>
        protected bool bIsInitialized;
        /// <summary>
        /// Backs KeepFocusWhenInvalid; when true, OnValidating cancels validation while IsValid
        /// fails, so focus cannot leave the control.
        /// </summary>
        protected bool keepFocusWhenInvalid = false;
        /// <summary>
        /// Tracks whether cp_ParameterValue_IDChangeEvent is attached to the cached parameter, so
        /// Initialize subscribes at most once and Uninitialize or Dispose detach only what was
        /// attached.
        /// </summary>
        private bool m_bDoesGetUpdates = false;
        /// <summary>
        /// Same guard as m_bDoesGetUpdates, but for the WizardPageRemoved subscription.
        /// </summary>
        private bool m_bAttachedToWizardRemove = false;
        /// <summary>
        /// Packed value captured when apply/cancel mode is enabled; CancelChanges writes it back
        /// into m_CurrentValue.
        /// </summary>
        private int m_PreviousValue = 0;
        /// <summary>
        /// While true, OnValidating skips staging the value into the cached parameter; ApplyChanges
        /// and CancelChanges clear it for their own duration and then restore it.
        /// </summary>
        private bool m_bIsApplyCancelMode = false;

        /// <summary>
        /// Error supplied from outside through AuxiliaryError; when non-empty it is shown in place
        /// of the control's own validation error.
        /// </summary>
        private string m_AuxError = "";

        /// <summary>
        /// The host reference parameter this control edits; a Port of -1 is replaced by the form's
        /// port number in Initialize.
        /// </summary>
        protected ParameterID m_parameterID = new ParameterID();
        /// <summary>
        /// Starts disabled because slot -1 makes IsDisabled true, so ParameterLinkID is null and
        /// InternalValue is 0 until Initialize loads the drive value.
        /// </summary>
        private IndirectValue_2 m_CurrentValue = new IndirectValue_2(false, -1, -1, -1);
        /// <summary>
        /// Set after a successful write or an immediate-commit stage; GetAppliedChanges returns
        /// nothing while it is false.
        /// </summary>
        protected bool bHasWrittenValue;
        protected bool initializing = false;
        /// <summary>
        /// Both fields are filled together by GetWizardAPIFormAndPage through the SDKForm or
        /// WizardPage getters, and are reused once set.
        /// </summary>
        protected RADrvAPIForm apiForm;
        protected WizardPage wizardPage;

        private ParameterLinkEventHandler m_ParameterLinkChangeEvent;
        private EventHandler m_DisplayStringChangedEvent;

        private System.ComponentModel.IContainer components;
        private ParameterSelector parameterSelector1;
        private System.Windows.Forms.Label ParamNameLabel;
        private System.Windows.Forms.Label ValueLabel;
        private System.Windows.Forms.Button DisableButton;

        /// <summary>
        /// Text shown for the disabled (zero) state on the button and label; starts as the resource
        /// default and is replaced in Initialize only when the drive read returns 0.
        /// </summary>
        private string m_sZeroText = WizardControlsResource.Disabled;
        /// <summary>
        /// Indirect selection is off by default, so Initialize and IsValid accept only host
        /// parameters flagged as extended parameter references.
        /// </summary>
        public ParameterReferenceSelector() {
            InitializeComponent();
            AllowIndirectSelection = false;
        }

        /// <summary>
        /// Runs after the designer setup so the selector takes the back color the host gave this
        /// control, while the button keeps the standard system control color.
        /// </summary>
        protected override void OnLoad(EventArgs e) {
            base.OnLoad(e);
            parameterSelector1.BackColor = this.BackColor;
            DisableButton.BackColor = System.Drawing.SystemColors.Control;
        }

        /// <summary>
        /// Size the designer uses when the control is first dropped on a form; InitializeComponent
        /// sets a smaller minimum of 196 by 218.
        /// </summary>
        protected override System.Drawing.Size DefaultSize {
            get {
                return new Size(244, 320);
            }
        }
        #endregion

        #region properties

        [
        DefaultValue(false)
        ]
        public bool AllowIndirectSelection { get; set; }

        [
        Description("When true prevents the ParameterReferenceControl from loosing focus if its value is invalid for the parameter it represents.")
        ]
        public bool KeepFocusWhenInvalid {
            [DebuggerStepThrough()]
            get {
                return keepFocusWhenInvalid;
            }
            [DebuggerStepThrough()]
            set {
                keepFocusWhenInvalid = value;
            }
        }
        #endregion

        // WriteToParameter is used when using apply/cancel and also when not.
        public WriteResult WriteToParameter() {
            WriteResult performaceResult = new WriteResult();
            if(!this.Enabled) {
                Trace.WriteLine(string.Format("Not writing parameterID \"{0}:{1}\" because the control for it is disabled.", m_parameterID.Port, m_parameterID.Number));
                return performaceResult;
            }
            if(SDKForm == null) {
                performaceResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return performaceResult;
            }
            if(SDKForm.DeviceAccessObj == null) {
                performaceResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return performaceResult;
            }
            if(!m_parameterID.IsValid) {
                performaceResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return performaceResult;
            }
            if(!IsValid()) {
                performaceResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return performaceResult;
            }
            // Writes the packed value, e.g. port 3 parameter 125 gives 3 * 10000 + 125 = 30125, or
            // 0 when disabled.
            performaceResult = SDKForm.WriteInternalValueToParameter(m_CurrentValue.InternalValue, m_parameterID);
            // The message resource is chosen by the host ID's Diagnostic flag first and Virtual
            // second, and is formatted with the packed value and the host parameter number;
            // ControlWithError lets the caller find this control.
            if(performaceResult.HasAnyErrors) {
                string errorString;
                if(m_parameterID.Diagnostic) {
                    errorString = WizardControlsResource.write_string_error_AsDiag;
                } else if(m_parameterID.Virtual) {
                    errorString = WizardControlsResource.write_string_error_AsVirt;
                } else {
                    errorString = WizardControlsResource.write_string_error;
                }
                SetError(string.Format(errorString, new object[] { m_CurrentValue.InternalValue, m_parameterID.Number }));
                performaceResult.ControlWithError = this;
            }
            // Any successful write marks the control so GetAppliedChanges later reports the
            // applied change, even if other writes in the result failed.
            if(performaceResult.HasAnySuccessfulWrites)
                bHasWrittenValue = true;
            return performaceResult;
        }

        // DeviceContextSet is used to give the control and its sub-controls the opportunity initialize getting values from the drive after communication is initialized and the drive configuration
        // has been determined.  It is required when the control is put on a wizard since wizards are shown before determining the drive
        // configuration.
        [DebuggerStepThrough()]
        public virtual void DeviceContextSet() {
            // Host IDs with a number of 0 or less are left uninitialized.
            if(m_parameterID.Number > 0) {
                Initialize();
            }
        }
        public ArrayList GetPendingChanges() {
            // Reduces to returning an empty list when the control is disabled or the host ID is
            // invalid; otherwise the form compares the packed current value with the parameter.
            if(!this.Enabled || (this.Enabled && !m_parameterID.IsValid)) {
                return new ArrayList();
            }
            return SDKForm.GetPendingChangesForParameterRawValue(m_parameterID, m_CurrentValue.InternalValue);
        }

        public ArrayList GetAppliedChanges() {
            // Only reports applied changes once a write or immediate-commit stage succeeded.
            if(bHasWrittenValue) {
                return SDKForm.GetAppliedChangesForParameterRaw(m_parameterID);
            } else {
                return new ArrayList();
            }
        }
        /// <summary>
        /// Returns at most one ID: the host parameter, and only when it is valid; the referenced
        /// parameter is not included.
        /// </summary>
        public List<ParameterID> GetUsedParameterIDs() {
            List<ParameterID> IDs = new List<ParameterID>();
            if (m_parameterID.IsValid) {
                IDs.Add(m_parameterID);
            }
            return IDs;
        }
        
        #region AuxiliaryError

        // used to allow validation code from wizards to provide errors to this control that can take priority over existing error messages related to the parameter value
        [
        Description("extra error for this control"),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
        Browsable(false)
        ]
        public string AuxiliaryError {
            // Null is stored as an empty string, so an empty value means no auxiliary error.
            get {
                return this.m_AuxError;
            }
            set {
                if(value == null) {
                    this.m_AuxError = "";
                } else {
                    this.m_AuxError = value;
                }
                // Clearing the auxiliary error puts the last validation error stored by SetError
                // back on the error provider.
                if(SDKForm != null && SDKForm.WizardErrorProvider != null) {
                    if(!string.IsNullOrEmpty(this.m_AuxError)) {
                        SDKForm.WizardErrorProvider.SetError(this, this.m_AuxError);
                    } else {
                        SDKForm.WizardErrorProvider.SetError(this, this.m_Error);
                    }
                }
                // Raised on every set, including when the value is unchanged.
                OnDisplayStringChanged(EventArgs.Empty);
            }
        }
        #endregion

        #region Init, Uninit
        public bool Initialize() {
            // Guards return false before any work in design mode, without a form, or when the host
            // ID is still invalid after the port is filled in; an already initialized control
            // returns true at once.
            if(DesignMode) { return false; }
            if(bIsInitialized == true) { return true; }
            if(SDKForm == null) { return false; }
            if(m_parameterID.Port == -1) { m_parameterID = new ParameterID(SDKForm.PortNumber, m_parameterID.Number, m_parameterID.Type); }
            if(!m_parameterID.IsValid) {
                return false;
            }
            // From here the finally block resets the flag and calls IsValid on every exit,
            // including the early returns, so the error icon reflects the final state.
            initializing = true;
            try {
                if(SDKForm.DeviceAccessObj == null) {
                    return false;
                }

                CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
                if(cp == null) {
                    return false;
                }

                // A host that is not an extended parameter reference is accepted only when
                // AllowIndirectSelection is true and at least one of the fifteen Include...List
                // flags is set; IsValid applies the same rule.
                if(!cp.ExtendedDescriptorAttributes.IsExtendedParameterReference) {
                    if(!AllowIndirectSelection) {
                        return false;
                    }
                    if(!cp.ExtendedDescriptorAttributes.IncludeAnalogInputList && !cp.ExtendedDescriptorAttributes.IncludeAnalogOutputList && !cp.ExtendedDescriptorAttributes.IncludeDigitalInputList && !cp.ExtendedDescriptorAttributes.IncludeDigitalOutputList &&
                       !cp.ExtendedDescriptorAttributes.IncludeFeedbackList && !cp.ExtendedDescriptorAttributes.IncludeType05List && !cp.ExtendedDescriptorAttributes.IncludeType06List && !cp.ExtendedDescriptorAttributes.IncludeType07List && !cp.ExtendedDescriptorAttributes.IncludeType08List &&
                       !cp.ExtendedDescriptorAttributes.IncludeType09List && !cp.ExtendedDescriptorAttributes.IncludeType10List && !cp.ExtendedDescriptorAttributes.IncludeType11List && !cp.ExtendedDescriptorAttributes.IncludeType12List &&
                       !cp.ExtendedDescriptorAttributes.IncludeType13List && !cp.ExtendedDescriptorAttributes.IncludeType14List) {
                        return false;
                    }
                }

                // Setting InternalValue decodes the drive value in place into slot and parameter,
                // and a drive value of 0 marks the pick disabled.
                m_CurrentValue.InternalValue = cp.DriveInternalValue;
                string s = "";
                // The UseZeroText attribute picks which text is read; a non-zero return from
                // either read keeps the current m_sZeroText.
                if(cp.pi.extendedDescriptorAttributes.UseZeroText) {
                    if(SDKForm.DeviceAccessObj.ReadZeroText(m_parameterID, out s) == 0) {
                        m_sZeroText = s;
                    }
                } else {
                    if(SDKForm.DeviceAccessObj.ReadDisabledText(m_parameterID, out s) == 0) {
                        m_sZeroText = s;
                    }
                }
                // Strips spaces and NUL characters from both ends, then any other whitespace.
                DisableButton.Text = m_sZeroText.Trim(new char[2] {' ', '\0'}).Trim();
                DisableButton.Enabled = !cp.pi.extendedDescriptorAttributes.HideDisableSelection;
                // The button is hidden only when it has no text and the disable choice is also
                // hidden; a text with a disabled button stays visible so the text can still be
                // read.
                if(string.IsNullOrEmpty(DisableButton.Text) && !DisableButton.Enabled) {
                    DisableButton.Visible = false;
                } else {
                    DisableButton.Visible = true;
                }

                // A host that must reference a writable parameter hides read-only parameters in
                // the selector.
                parameterSelector1.IncludeReadOnlyParams = !cp.pi.extendedDescriptorAttributes.IsWritableReferencedParameter;

                parameterSelector1.SelectedParameter = this.ParameterLinkID;

                UpdateParamLabel();

                // Both subscriptions are guarded by flags so repeated Initialize calls after
                // Uninitialize do not attach a handler twice.
                if(wizardPage != null && m_bAttachedToWizardRemove == false) {
                    wizardPage.WizardPageRemoved += wizardPage_WizardPageRemoved;
                    m_bAttachedToWizardRemove = true;
                }

                if(m_bDoesGetUpdates == false) {
                    cp.ParameterValue_IDChangeEvent += cp_ParameterValue_IDChangeEvent;
                    m_bDoesGetUpdates = true;
                }

                // Link and display events are raised only when a ParameterLinkChangeEvent handler
                // is attached.
                if(m_ParameterLinkChangeEvent != null) {
                    OnParameterLinkChangeEvent(new ParameterLinkEventArgs(this.ParameterLinkID));
                    OnDisplayStringChanged(EventArgs.Empty);
                }
                bIsInitialized = true;
                return true;
            } finally {
                initializing = false;
                IsValid();
            }
        }

        /// <summary>
        /// Changing the ID first detaches from the old parameter, then reinitializes at once only
        /// if the wizard page is already loaded; otherwise DeviceContextSet or a later Initialize
        /// does it.
        /// </summary>
        [
        Description("The parameter that this ParameterTextBox is for.")
        ]
        public ParameterID ParameterID {
            get {
                return m_parameterID;
            }
            set {
                if(m_parameterID == value) { return; }
                Uninitialize();
                m_parameterID = value;
                if(wizardPage != null && wizardPage.WizardPageLoaded) { Initialize(); }
            }
        }

        /// <summary>
        /// Null whenever the current value is disabled, since IndirectValue_2.ParameterID returns
        /// null in that case.
        /// </summary>
        [Browsable(false)]
        public ParameterID ParameterLinkID {
            [DebuggerStepThrough()]
            get {
                return m_CurrentValue.ParameterID;
            }
        }

        /// <summary>
        /// In design mode this returns without running the rest, including base validation.
        /// </summary>
        protected override void OnValidating(CancelEventArgs e) {
            if(this.DesignMode) return;
            if(!IsValid() && KeepFocusWhenInvalid) {
                e.Cancel = true;
                return;
            }

            // Outside apply/cancel mode a valid value is staged into the cached parameter when the
            // control is enabled, the host number is positive and its port lies in 0 to PortCount
            // - 1. Under immediate commit a failed stage cancels validation so focus stays here,
            // and a successful one counts as written.
            if(!m_bIsApplyCancelMode && IsValid() && this.Enabled && m_parameterID.Number>0 && m_parameterID.Port>-1 && m_parameterID.Port<DeviceAccess.PortCount) {
                CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
                if(cp != null) {
                    bool bIsStageOK = cp.SetInternalValue(m_CurrentValue.InternalValue);
                    if(SDKForm.IsImmediateCommit) {
                        if(!bIsStageOK) {
                            e.Cancel = true;
                        } else {
                            bHasWrittenValue = true;
                        }
                    }
                }
            }
            base.OnValidating(e);
        }

        /// <summary>
        /// Undoes only the value subscription and the initialized flag, and clears the tooltip;
        /// when the form, device access or cached parameter is missing it returns without changing
        /// anything.
        /// </summary>
        protected void Uninitialize() {
            if(DesignMode || SDKForm == null || !m_parameterID.IsValid || SDKForm.DeviceAccessObj == null) { return; }
            CachedParameter cp = SDKForm.GetExistingCachedParameter(m_parameterID);
            if(cp == null) { return; }
            if(SDKForm.WizardToolTip != null) { SDKForm.WizardToolTip.SetToolTip(this, ""); }
            if(m_bDoesGetUpdates == true) {
                cp.ParameterValue_IDChangeEvent -= cp_ParameterValue_IDChangeEvent;
                m_bDoesGetUpdates = false;
            }
            bIsInitialized = false;
        }
        /// <summary>
        /// Lazily resolves the form and the wizard page together; while the lookup yields no form,
        /// every access repeats it.
        /// </summary>
        [Browsable(false)]
        public RADrvAPIForm SDKForm {
            get {
                if(apiForm == null) {
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out this.apiForm, out this.wizardPage);
                }
                return apiForm;
            }
        }

        /// <summary>
        /// Uses the same combined lookup as SDKForm, but re-runs it only while the page is unknown.
        /// </summary>
        [Browsable(false)]
        public WizardPage WizardPage {
            get {
                if(wizardPage == null) {
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out this.apiForm, out this.wizardPage);
                }
                return wizardPage;
            }
        }
        /// <summary>
        /// For slots past the 0th, this function needs the SDKForm property to be set for the slot.  
        /// </summary>
        protected void UpdateParamLabel() {
            if(ParameterLinkID == null) {
                ParamNameLabel.Text = m_sZeroText;
                return;
            }
            if(this.DesignMode) {
                ParamNameLabel.Text = "";
                return;
            }
            if(SDKForm == null) {
                ParamNameLabel.Text = "";
                return;
            }
            if(this.ParameterID==null || ParameterLinkID.Number < 1 || ParameterLinkID.Port < 0) { ParamNameLabel.Text = ""; return; }

            bool doesParameterExist = false;
            CachedParameter myCachedParameterID = null;
            CachedParameter otherCachedParameter = null;

            if(this.ParameterID != null) {
                // Uses the apiForm field directly; the SDKForm access just above has already
                // filled it.
                apiForm.DeviceAccessObj.GetDoesParameterExists(this.ParameterID, out doesParameterExist);
            }

            if(doesParameterExist) {
                myCachedParameterID = this.SDKForm.GetCachedParameter(this.ParameterID);
            }

            apiForm.DeviceAccessObj.GetDoesParameterExists(ParameterLinkID, out doesParameterExist);
            if(doesParameterExist) {
                otherCachedParameter = this.SDKForm.GetCachedParameter(ParameterLinkID);
            }
            int[] slotArray = null;
            bool isValidPort = false;
            SDKForm.DeviceAccessObj.GetPortsInUse(out slotArray);
            // Scans every port in use; the link's port is valid only if it appears in that list.
            foreach(int ind in slotArray) { if(ind == ParameterLinkID.Port) { isValidPort = true; } }

            if(!isValidPort) {
                ParamNameLabel.Text = string.Format(WizardControlsResource.InvalidPortNonExistant, ParameterLinkID.Port);
                return;
            }

            // When the host requires a writable target, a read-only target shows the read-only
            // message with its number instead of its name.
            if(otherCachedParameter != null) {
                if(myCachedParameterID.pi.extendedDescriptorAttributes.IsWritableReferencedParameter) {
                    if(otherCachedParameter.pi.descriptorAttributes.bParameterWritableType) {
                        ParamNameLabel.Text = otherCachedParameter.pi.strName;
                        return;
                    } else {
                        ParamNameLabel.Text = string.Format(WizardControlsResource.InvalidParamReadOnly, otherCachedParameter.ParameterID.Number);
                        return;
                    }
                } else {
                    ParamNameLabel.Text = otherCachedParameter.pi.strName;
                    return;
                }
            } else {
                // A target that is not cached is reported as out of range when its number exceeds
                // the port's last parameter number, and as non-existent otherwise.
                int maxParam = 0;
                SDKForm.DeviceAccessObj.GetLastParameterNumber(ParameterLinkID.Port, out maxParam);
                if(ParameterLinkID.Number < 0 || ParameterLinkID.Number > maxParam) {
                    ParamNameLabel.Text = string.Format(WizardControlsResource.InvalidParamOutOfRange, ParameterLinkID.Number);
                    return;
                } else {
                    ParamNameLabel.Text = string.Format(WizardControlsResource.InvalidParamNonExistant, ParameterLinkID.Number);
                    return;
                }
            }
        }
        /// <summary>
        /// Detaches value updates when the page is removed; Dispose detaches this handler itself.
        /// </summary>
        private void wizardPage_WizardPageRemoved(object sender, EventArgs e) {
            Uninitialize();
        }
        /// <summary>
        /// Reacts only when the packed value actually differs, then syncs the selector, label and
        /// error state from the drive's value.
        /// </summary>
        private void cp_ParameterValue_IDChangeEvent(object sender, ParameterValue_IDChangeEventArgs e) {
            if(this.m_CurrentValue.InternalValue != e.ParameterValue_ID.InternalValue) {
                this.m_CurrentValue.InternalValue = e.ParameterValue_ID.InternalValue;
                parameterSelector1.SelectedParameter = ParameterLinkID;
                UpdateParamLabel();
                IsValid();
            }
        }
        #endregion

        /// <summary>
        /// Validation order matters: design mode passes; an enabled control with an invalid host ID
        /// fails without setting an error; a disabled control clears its error and passes; then
        /// device access, cached host, reference kind, link port, value range and link existence
        /// are checked in turn, setting an error message for the port, range, existence and disable
        /// failures.
        /// </summary>
        public bool IsValid() {
            if(DesignMode) { return true; }
            if(this.Enabled && !m_parameterID.IsValid) { return false; }
            if(SDKForm == null) {
                Trace.WriteLine("Called IsValid() on ParameterTextBox that was not associated with a RADrvAPIForm!");
                return false;
            }
            if(!this.Enabled) {
                SetError("");
                return true;
            }
            if(SDKForm.DeviceAccessObj == null) {
                return false;
            }
            CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
            if(cp == null) { return false; }

            if(!cp.ExtendedDescriptorAttributes.IsExtendedParameterReference) {
                if(!AllowIndirectSelection) {
                    return false;
                }
                if(!cp.ExtendedDescriptorAttributes.IncludeAnalogInputList && !cp.ExtendedDescriptorAttributes.IncludeAnalogOutputList && !cp.ExtendedDescriptorAttributes.IncludeDigitalInputList && !cp.ExtendedDescriptorAttributes.IncludeDigitalOutputList &&
                    !cp.ExtendedDescriptorAttributes.IncludeFeedbackList && !cp.ExtendedDescriptorAttributes.IncludeType05List && !cp.ExtendedDescriptorAttributes.IncludeType06List && !cp.ExtendedDescriptorAttributes.IncludeType07List && !cp.ExtendedDescriptorAttributes.IncludeType08List && 
                    !cp.ExtendedDescriptorAttributes.IncludeType09List && !cp.ExtendedDescriptorAttributes.IncludeType10List && !cp.ExtendedDescriptorAttributes.IncludeType11List && !cp.ExtendedDescriptorAttributes.IncludeType12List && 
                    !cp.ExtendedDescriptorAttributes.IncludeType13List && !cp.ExtendedDescriptorAttributes.IncludeType14List) {
                    return false;
                }
            }

            // A null link means the disabled state, which skips the port and existence checks and
            // is only rejected when the disable choice is hidden.
            if(ParameterLinkID != null) {
                int[] slotArray = null;
                bool isValidPort = false;
                SDKForm.DeviceAccessObj.GetPortsInUse(out slotArray);
                foreach(int ind in slotArray) { if(ind == ParameterLinkID.Port) { isValidPort = true; } }

                if(!isValidPort) {
                    if(SDKForm.WizardErrorProvider != null) { SetError(string.Format(WizardControlsResource.InvalidPortNonExistant, ParameterLinkID.Port)); }
                    return false;
                }
            }
            // The packed value must lie within the host's min and max; for example port 3
            // parameter 125 packs to 30125 and fails if nMaxValue is below that.
            int internalValue = m_CurrentValue.InternalValue;
            if(internalValue < cp.pi.nMinValue || internalValue > cp.pi.nMaxValue) {
                if(SDKForm.WizardErrorProvider != null) { SetError(String.Format(WizardControlsResource.val_AB_only_error, cp.pi.nMinValue, cp.pi.nMaxValue));}
                return false;
            }
            bool doesParameterExist = false;
            CachedParameter otherCachedParameter = null;
            if(ParameterLinkID != null) {
                this.apiForm.DeviceAccessObj.GetDoesParameterExists(ParameterLinkID, out doesParameterExist);
                if(doesParameterExist) {
                    otherCachedParameter = SDKForm.GetCachedParameter(ParameterLinkID);
                }
                if(otherCachedParameter == null) {
                    if(SDKForm.WizardErrorProvider != null) {
                        SetError(string.Format(WizardControlsResource.InvalidParamNonExistant, ParameterLinkID.Number));
                    }
                    return false;
                }
            } else {
                if(this.m_CurrentValue.IsDisabled && cp.pi.extendedDescriptorAttributes.HideDisableSelection) {
                    if(SDKForm.WizardErrorProvider != null) { SetError(string.Format(WizardControlsResource.ParameterCantBeDisabled, ParameterID.Number)); }
                    return false;
                }
            }
            // Passing clears the control's own error; an auxiliary error still stays visible
            // through SetError.
            if(SDKForm.WizardErrorProvider != null) { SetError(""); }
            return true;
        }

        #region ParameterLinkChange events
        /// <summary>
        /// Custom accessors store handlers in m_ParameterLinkChangeEvent; Synchronized makes each
        /// add and remove lock on the instance.
        /// </summary>
        [
        Description("Occurs when the Indirect's Paramter Link value is changed"),
        Category("ChangeEvents")
        ]
        public event ParameterLinkEventHandler ParameterLinkChangeEvent {
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            add {
                m_ParameterLinkChangeEvent = (ParameterLinkEventHandler)System.Delegate.Combine(m_ParameterLinkChangeEvent, value);
            }
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            remove {
                m_ParameterLinkChangeEvent = (ParameterLinkEventHandler)System.Delegate.Remove(m_ParameterLinkChangeEvent, value);
            }
        }

        /// <summary>
        /// Raised when the selector pick changes, on Initialize when handlers exist, and from
        /// ApplyChanges and CancelChanges.
        /// </summary>
        protected void OnParameterLinkChangeEvent(ParameterLinkEventArgs e) {
            if(m_ParameterLinkChangeEvent != null) {
                m_ParameterLinkChangeEvent(this, e);
            }
        }
        #endregion
        #region DisplayStringChanged events
        /// <summary>
        /// Raised whenever the error, auxiliary error or link changes, so a host can refresh text
        /// built from DisplayString.
        /// </summary>
        public event EventHandler DisplayStringChanged {
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            add {
                m_DisplayStringChangedEvent = (EventHandler)System.Delegate.Combine(m_DisplayStringChangedEvent, value);
            }
            [MethodImplAttribute(MethodImplOptions.Synchronized)]
            remove {
                m_DisplayStringChangedEvent = (EventHandler)System.Delegate.Remove(m_DisplayStringChangedEvent, value);
            }
        }

        protected void OnDisplayStringChanged(EventArgs e) {
            if(m_DisplayStringChangedEvent != null) {
                m_DisplayStringChangedEvent(this, e);
            }
        }
#endregion

        /// <summary>
        /// Last validation error, kept so that clearing AuxiliaryError can show it again.
        /// </summary>
        string m_Error;
        // make sure that calls to this after cases where IsValid checks this or where IsValid is called before then SDKForm.WizardErrorProvider != null
        private void SetError(string error) {
            m_Error = error;
            if(SDKForm != null && SDKForm.WizardErrorProvider != null) {
                SDKForm.WizardErrorProvider.SetIconPadding(this, -18);
                SDKForm.WizardErrorProvider.SetIconAlignment(this, ErrorIconAlignment.BottomRight);
                if(!string.IsNullOrEmpty(this.m_AuxError)) {
                    SDKForm.WizardErrorProvider.SetError(this, this.m_AuxError);
                } else {
                    SDKForm.WizardErrorProvider.SetError(this, error);
                }
            }
            OnDisplayStringChanged(EventArgs.Empty);
        }

        #region ILinked interface implementation

        /// <summary>
        /// Returns empty in design mode or without a form, the zero text when disabled, and
        /// otherwise a port-and-name string, falling back to a port-only string when the target is
        /// not cached or has an empty name.
        /// </summary>
        public string DisplayString {
            get {
                string retVal = "";
                string otherCachedParameterName = "";

                if(SDKForm == null || DesignMode) {
                    return retVal;
                }
                if(ParameterLinkID == null || m_CurrentValue.IsDisabled) {
                    retVal = m_sZeroText;
                } else {
                    CachedParameter otherCachedParameter = null;

                    bool doesParameterExist = false;

                    if(SDKForm != null) {
                        if(ParameterLinkID != null) {
                            SDKForm.DeviceAccessObj.GetDoesParameterExists(ParameterLinkID, out doesParameterExist);
                        }
                        if(doesParameterExist) {
                            otherCachedParameter = this.SDKForm.GetCachedParameter(ParameterLinkID);
                        }
                    }

                    if(otherCachedParameter != null) {
                        otherCachedParameterName = otherCachedParameter.pi.strName;
                    }
                    if(otherCachedParameterName != "") {
                        retVal = string.Format(WizardControlsResource.PortParam, ParameterLinkID.Port, otherCachedParameterName);
                    } else {
                        retVal = string.Format(WizardControlsResource.Port, ParameterLinkID.Port);
                    }
                }
                return retVal;
            }
        }

        /// <summary>
        /// Built from the host parameter ID, not the selected target.
        /// </summary>
        public string ToolTip {
            get {
                return ParameterID.ToString();
            }
        }
        #endregion
        #region ICollapsibleControl members
        // these functions are called if the wizard page this control is on has collapsing enabled.  They will enable the user to effectively group several changes together
        // so that if they want to undo some of their changes, they don't have to undo everything they've done since they first visited the page.  

        public void ApplyChanges() { // from ICollapsibleControl
            // Apply/cancel mode is switched off only for this call so OnValidating stages the
            // value; the validation result it produces is not checked here.
            bool isApplyCancelMode = m_bIsApplyCancelMode; //  OnValidating uses this to not write value, but in this call we actually want to write value.
            m_bIsApplyCancelMode = false;
            this.OnValidating(new CancelEventArgs());
            OnParameterLinkChangeEvent(new ParameterLinkEventArgs(this.ParameterLinkID));
            OnDisplayStringChanged(EventArgs.Empty);
            m_bIsApplyCancelMode = isApplyCancelMode;
        }
        /// <summary>
        /// Restores the packed value saved by SetApplyCancelMode(true); a saved 0 restores the
        /// disabled state because the InternalValue setter marks 0 as disabled.
        /// </summary>
        public void CancelChanges() { // from ICollapsibleControl
            bool isApplyCancelMode = m_bIsApplyCancelMode; 
            m_bIsApplyCancelMode = false;
            m_CurrentValue.InternalValue = m_PreviousValue;
            parameterSelector1.SelectedParameter = this.ParameterLinkID;
            UpdateParamLabel();
            IsValid();
            OnParameterLinkChangeEvent(new ParameterLinkEventArgs(this.ParameterLinkID));
            OnDisplayStringChanged(EventArgs.Empty);
            m_bIsApplyCancelMode = isApplyCancelMode;
        }
        /// <summary>
        /// Enabling snapshots the current packed value as the restore point, and each further
        /// enable overwrites it; disabling keeps the snapshot.
        /// </summary>
        public void SetApplyCancelMode(bool bEnable) {// from ICollapsibleControl
            if(bEnable) {
                m_bIsApplyCancelMode = bEnable;
                m_PreviousValue = m_CurrentValue.InternalValue;
                parameterSelector1.SelectedParameter = this.ParameterLinkID;
            } else {
                m_bIsApplyCancelMode = bEnable;
            }
        }
        #endregion

        /// <summary>
        /// Revalidating on enable changes clears the error icon when the control is disabled, since
        /// IsValid clears the error in that case.
        /// </summary>
        protected override void OnEnabledChanged(EventArgs e) {
            base.OnEnabledChanged(e);
            if(m_parameterID.IsValid) {
                IsValid();
            }
        }

        /// <summary>
        /// Slot -1 makes the value disabled, so ParameterLinkID becomes null and the packed value
        /// becomes 0.
        /// </summary>
        private void DisableButton_Click(object sender, EventArgs e) {
            Set_m_CurrentValue(-1, 0);
        }

        /// <summary>
        /// A pick equal to the current link is ignored; a null pick leaves the value unchanged but
        /// still raises both events.
        /// </summary>
        private void parameterSelector1_SelectedParameterChanged(object sender, EventArgs e) {
            ParameterID pid;
            pid = parameterSelector1.SelectedParameter;
            if(pid == ParameterLinkID) { return; }
            if(pid != null) {
                // The number is stored as is, without the 9000 offset the ParameterID setter adds
                // for diagnostic IDs; the selector is set up with IncludeDiagnostics false.
                Set_m_CurrentValue(pid.Port, pid.Number);
            }
            OnParameterLinkChangeEvent(new ParameterLinkEventArgs(this.ParameterLinkID));
            OnDisplayStringChanged(EventArgs.Empty);
        }
        /// <summary>
        /// Sets slot and parameter directly, with Parameter clamped to 0 to 9999 and Bit untouched,
        /// then syncs the selector, revalidates and relabels in that order.
        /// </summary>
        private void Set_m_CurrentValue(int slot, int param) {
            this.m_CurrentValue.Slot = slot;
            this.m_CurrentValue.Parameter = param;
            parameterSelector1.SelectedParameter = this.ParameterLinkID;
            IsValid();
            UpdateParamLabel();
        }

        #region ICollapsibleControlSettings members - useful for user controls
        /// <summary>
        /// Tells the collapsing page to add no right padding and lets it resize this control.
        /// </summary>
        public bool UseRightPadding {
            get {
                return false;
            }
        }

        public bool AllowResize {
            get {
                return true;
            }
        }
#endregion

        /// <summary>
        /// Handlers are detached only when the cached parameter still exists, and the page handler
        /// only inside that same check.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if(disposing && (components != null)) {
                components.Dispose();
            }
            if(disposing) {
                if(SDKForm != null) {
                    CachedParameter cp = SDKForm.GetExistingCachedParameter(m_parameterID);
                    if(cp != null) {
                        if(m_bDoesGetUpdates == true) {
                            cp.ParameterValue_IDChangeEvent -= cp_ParameterValue_IDChangeEvent;
                            m_bDoesGetUpdates = false;
                        }
                        if(wizardPage != null && m_bAttachedToWizardRemove == true) {
                            wizardPage.WizardPageRemoved -= wizardPage_WizardPageRemoved;
                            m_bAttachedToWizardRemove = false;
                        }
                    }
                }
                if(components != null) {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer setup: layout comes from resources, minimum sizes are fixed, and the button
        /// Click and selector SelectedParameterChanged are wired to the handlers above.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ParameterReferenceSelector));
            this.ParamNameLabel = new System.Windows.Forms.Label();
            this.ValueLabel = new System.Windows.Forms.Label();
            this.DisableButton = new System.Windows.Forms.Button();
            this.parameterSelector1 = new ParameterSelector();
            this.SuspendLayout();
            // 
            // ParamNameLabel
            // 
            resources.ApplyResources(this.ParamNameLabel, "ParamNameLabel");
            this.ParamNameLabel.Name = "ParamNameLabel";
            // 
            // ValueLabel
            // 
            resources.ApplyResources(this.ValueLabel, "ValueLabel");
            this.ValueLabel.Name = "ValueLabel";
            // 
            // DisableButton
            // 
            resources.ApplyResources(this.DisableButton, "DisableButton");
            this.DisableButton.MinimumSize = new System.Drawing.Size(26, 23);
            this.DisableButton.Name = "DisableButton";
            this.DisableButton.Click += new System.EventHandler(this.DisableButton_Click);
            // 
            // parameterSelector1
            // 
            resources.ApplyResources(this.parameterSelector1, "parameterSelector1");
            this.parameterSelector1.IncludeDiagnostics = false;
            this.parameterSelector1.MinimumSize = new System.Drawing.Size(198, 166);
            this.parameterSelector1.Name = "parameterSelector1";
            this.parameterSelector1.SelectedParameterChanged += new System.EventHandler<System.EventArgs>(this.parameterSelector1_SelectedParameterChanged);
            // 
            // ParameterReferenceSelector
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.DisableButton);
            this.Controls.Add(this.ParamNameLabel);
            this.Controls.Add(this.ValueLabel);
            this.Controls.Add(this.parameterSelector1);
            this.MinimumSize = new System.Drawing.Size(196, 218);
            this.Name = "ParameterReferenceSelector";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Explicit interface implementation that forwards to Control.Focus and returns its result.
        /// </summary>
        bool IParameterControl.Focus() {
            return this.Focus();
        }
    }
   /// <summary>
   /// Packs a port (slot), parameter number and optional bit into one integer as slot * 10000 +
   /// parameter, times 100 plus bit when bits are used; a negative slot means disabled and packs to
   /// 0.
   /// </summary>
   public struct IndirectValue_2 {
        private bool m_BitValueIsUsed;
        private int m_Slot;
        private int m_Parameter;
        private int m_Bit;

        /// <summary>
        /// Parameters occupy four decimal digits below the slot, with 9000 and up used for
        /// diagnostic parameters; a bit takes two digits.
        /// </summary>
        private const int ParamOffset = 10000;
        private const int BitOffset = 100;

        public int InternalValue {
            get {
                // Slot is clamped to 0 to PortCount before packing; for example slot 2, parameter
                // 9012, no bit gives 2 * 10000 + 9012 = 29012, and with bit 5 used it gives 29012
                // * 100 + 5 = 2901205.
                if(this.IsDisabled) { return 0; }
                int RawValue = Slot;
                RawValue = Math.Min(RawValue, DeviceAccess.PortCount);
                RawValue = Math.Max(RawValue, 0);
                int SlotParamRawValue = RawValue * ParamOffset + Parameter;
                if(this.BitValueIsUsed) {
                    int bit = Bit;
                    bit = Math.Max(bit, 0);
                    return SlotParamRawValue * BitOffset + bit;
                }
                return SlotParamRawValue;
            }
            set {
                // Unpacking reverses that order: the bit comes from the last two digits when used,
                // the parameter from the next four and the slot from the rest, e.g. 29012 gives
                // parameter 9012 and slot 2.
                int RawValue = value;
                if(this.BitValueIsUsed) {
                    Bit = RawValue % BitOffset;
                    RawValue = RawValue / BitOffset;
                }
                Parameter = RawValue % ParamOffset;
                RawValue = RawValue / ParamOffset;
                Slot = RawValue;
                // Only an exact 0 is treated as disabled, setting the slot to -1 after decoding; a
                // value such as 125 decodes to slot 0 parameter 125 and stays enabled.
                if(value == 0) { IsDisabled = true; }
            }
        }
        public ParameterID ParameterID {
            [DebuggerStepThrough()]
            get {
                // Numbers above 9000 have 9000 removed and pass true as the third argument, e.g.
                // 9012 gives number 12; the fourth argument is true only for slots above 0.
                if(this.IsDisabled) { return null; }
                return new ParameterID(Slot, Parameter%9000, Parameter > 9000, Slot>0);
            }
            set {
                // A null ID, a number below 1 or an undefined type marks the value disabled
                // instead of storing anything.
                if(value == null || value.Number < 1 || value.Type == ParameterType.Undefined) {
                    IsDisabled = true;
                    return;
                }
                Slot = value.Port;
                Parameter = value.Number + (value.Diagnostic?9000 : 0);
            }
        }
		
        public bool BitValueIsUsed {
            [DebuggerStepThrough()]
            get {
                return m_BitValueIsUsed;
            }
            [DebuggerStepThrough()]
            set {
                m_BitValueIsUsed = value;
            }
        }

        public bool IsDisabled {
            [DebuggerStepThrough()]
            get {
                // Only the slot's sign encodes disabled; clearing it sets slot 0 rather than
                // restoring an earlier slot.
                return m_Slot < 0;
            }
            [DebuggerStepThrough()]
            set {
                if(value) {
                    m_Slot = -1;
                } else {
                    m_Slot = 0;
                }
            }
        }

        public int Slot {
            [DebuggerStepThrough()]
            get {
                return m_Slot;
            }
            [DebuggerStepThrough()]
            set {
                m_Slot = value;
            }
        }
        public int Parameter {
            [DebuggerStepThrough()]
            get {
                return m_Parameter;
            }
            [DebuggerStepThrough()]
            set {
                // Clamped to 0 to 9999 so a parameter can never overflow into the slot digits when
                // packed.
                value = Math.Max(value, 0);
                // 9xxx are diag parameters
                value = Math.Min(value, 9999);
                m_Parameter = value;
            }
        }
        public int Bit {
            [DebuggerStepThrough()]
            get {
                return m_Bit;
            }
            [DebuggerStepThrough()]
            set {
                m_Bit = value;
            }
        }
		
		/// <summary>
		/// Stores the arguments unchecked, bypassing the clamp in the Parameter setter.
		/// </summary>
		public IndirectValue_2(bool bitValueIsUsed, int slot, int parameter, int bit) {
            m_BitValueIsUsed = bitValueIsUsed;
            m_Slot = slot;
            m_Parameter = parameter;
            m_Bit = bit;
        }
    }
}
