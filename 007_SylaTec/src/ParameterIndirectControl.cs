/*
 * Edits an indirect-selector drive parameter by having the user choose a slot (port), a parameter
 * on that slot and, for digital selectors, a bit, using three cascading combo boxes. Initialize
 * reads the cached parameter's internal value into m_CurrentValue, fills the slot, parameter and
 * bit lists in that order, and subscribes to the combos and to the cached parameter's change
 * event; Uninitialize and Dispose remove the cached-parameter subscription. User selections flow
 * through Update_m_CurrentValue_From_CB into Set_m_CurrentValue, which raises
 * ParameterLinkChangeEvent and DisplayStringChanged when the linked ParameterID changes.
 * OnValidating and WriteToParameter push m_CurrentValue.InternalValue to the cached parameter or
 * the drive once IsValid passes, and IsValid reports failures through the form's error provider.
 * Apply/cancel mode, owner-drawn combo text and a timer-driven delayed tooltip round out the
 * control.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using ZenmeTro;

namespace SylaTec
{ 
    /// <summary>
    /// A control that displays and allows a user to select the proper values for a drive's Indirect.
    /// </summary>
    [ToolboxBitmapAttribute(typeof(ParameterIndirectControl), "ParameterIndirectControl.bmp")]
    [DefaultProperty("ParameterID")]
    public class ParameterIndirectControl: UserControl, IParameterControl, ILinkedControl, ICollapsibleControl
    {
        #region Constructor
        /// <summary>
        /// Lays out the combos from the label positions that InitializeComponent loads from
        /// resources, so the layout code must run after that call.
        /// </summary>
        public ParameterIndirectControl()
        {
            // This call is required by the Windows Form Designer.
            InitializeComponent();

            // Finds the widest of the three labels and sets each combo's left margin accordingly.
            int ltMargin = Math.Max(SlotLabel.Right, ParameterLabel.Right);
            // The three combos share one left edge just past the widest label. Example: label
            // Right values of 40, 70 and 55 give 70, and with a 3-pixel label right margin and a
            // 3-pixel combo left margin the combos start at 76.
            ltMargin = Math.Max(ltMargin, BitLabel.Right);
            // The margins of the slot row are used for all three rows, so the rows are assumed to
            // share the same margins.
            ltMargin += SlotLabel.Margin.Right + SlotComboBox.Margin.Left;
            SlotComboBox.Left = ltMargin;
            ParameterComboBox.Left = ltMargin;
            BitComboBox.Left = ltMargin;
            // Finds the control's client width minus the right side of the combos and the right front padding and sets
            // that value to the combo's width.
            int cbWidth = ClientRectangle.Width - SlotComboBox.Margin.Right - Padding.Right - ltMargin;
            // Example: a client width of 300, a combo right margin of 3, right padding of 0 and a
            // left edge of 76 give each combo a width of 221.
            SlotComboBox.Width = cbWidth;
            ParameterComboBox.Width = cbWidth;
            BitComboBox.Width = cbWidth;

            // This is for delayed tooltip
            m_ToolTipTimer = new Timer();
            // The timer is one-shot in practice: Control_MouseHover sets its Interval and starts
            // it, and the Tick handler stops it before showing the tip.
            m_ToolTipTimer.Tick += new EventHandler(this.m_ToolTipTimer_Tick);
        }
        #endregion // Constructor

        #region DesignerProperties

        #region ParameterID
        /// <summary>
        /// Gets or sets the ZenmeTro.ParameterID this control's being used to edit.
        /// </summary>
        /// <value>ZenmeTro.ParameterID this control's being used to edit.</value>
        [DescriptionAttribute("The parameter that this ParameterIndirectControl is for.")]
        public ParameterID ParameterID
        {
            get { return m_parameterID; }
            // Uninitialize runs before the new ID is stored because it looks up the cached
            // parameter by m_parameterID and must detach from the old one. Uninitialize reads
            // SDKForm, whose first access also looks up wizardPage, so the field test below can
            // see a page found during that call. If the page is not loaded yet, the control stays
            // uninitialized until a later Initialize call such as the one in DeviceContextSet.
            set
            {
                // Assigning an equal ID does nothing, so setting the same value again neither
                // tears down the subscriptions nor rebuilds the lists.
                if (!m_parameterID.Equals(value))
                {
                    Uninitialize();
                    m_parameterID = value;
                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                    {
                        Initialize();
                    }
                }
            }
        }
        #endregion // ParameterID

        /// <summary>
        /// returns the designated linked parameter
        /// </summary>
        [Browsable(false)]
        public ParameterID ParameterLinkID
        {
            get
            {
                // Returns null while no real link is selected: a negative Slot (the disabled entry
                // has slot value -1), a Parameter of 0 or less, or the disabled state.
                if ((m_CurrentValue.Slot < 0) || (m_CurrentValue.Parameter <= 0) || (m_CurrentValue.IsDisabled))
                    return (null);
                // A new ParameterID is built on every read from Slot and Parameter only; the Bit
                // is not part of it. The third argument is true when the parameter number is above
                // 9000 and the fourth when the slot is above 0. Example: slot 2, parameter 10
                // gives ParameterID(2, 10, false, true); slot 0, parameter 9001 gives
                // ParameterID(0, 9001, true, false).
                ParameterID pt = new ParameterID(m_CurrentValue.Slot, m_CurrentValue.Parameter, (m_CurrentValue.Parameter > 9000), m_CurrentValue.Slot > 0);
                return (pt);
            }
        }

        #region AuxiliaryError
        /// <summary>
        /// Gets or sets the error message to display when the textbox's value is out of range.
        /// </summary>
        /// <value>Error message to display when the textbox's value is out of range.</value>
        [DescriptionAttribute("extra error for this control"),
        Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string AuxiliaryError
        {
            get { return m_AuxError; }
            // A null assignment is stored as an empty string. While this auxiliary text is
            // non-empty the error provider shows it instead of the ordinary validation error;
            // clearing it falls back to the last message stored by SetError.
            set
            {
                if (value == null)
                {
                    m_AuxError = "";
                }
                else
                {
                    m_AuxError = value;
                }
                // The value is stored even when no form or error provider is found yet; it is only
                // displayed once both exist.
                if (this.SDKForm != null && this.SDKForm.WizardErrorProvider != null)
                {
                    if (!string.IsNullOrEmpty(m_AuxError))
                    {
                        this.SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                    }
                    else
                    {
                        this.SDKForm.WizardErrorProvider.SetError(this, m_Error);
                    }
                }
                // DisplayStringChanged is raised on every assignment, including assignments of the
                // same text.
                OnDisplayStringChanged(EventArgs.Empty);
            }
        }

        /// <summary>
        /// Records the ordinary validation error in m_Error even when a non-empty AuxiliaryError
        /// hides it, so the message reappears once the auxiliary error is cleared. IsValid calls
        /// this with an empty string to clear the error.
        /// </summary>
        private void SetError(string error)
        {
            m_Error = error;
            if (this.SDKForm != null && this.SDKForm.WizardErrorProvider != null)
            {
                if (!string.IsNullOrEmpty(m_AuxError))
                {
                    this.SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                }
                else
                {
                    this.SDKForm.WizardErrorProvider.SetError(this, error);
                }
            }
            // Raised on every call, including each successful IsValid, so listeners receive this
            // event often and should simply reread DisplayString.
            OnDisplayStringChanged(EventArgs.Empty);
        }
        #endregion // AuxiliaryError

        #region HideReserved
        /// <summary>
        /// Gets or sets a Boolean that indicates if reserved enumated items are displayed.
        /// </summary>
        /// <value>True when reserved enumerated items should be hiden.</value>

        [DescriptionAttribute("When true, the ComboBox list (Initialize()) will not add any \"Reserved\" enumerated items.")]
        public bool HideReserved
        {
            // Read only while LoadBitCB fills the bit list; changing it has no visible effect
            // until the bit list is loaded again.
            get { return hideReserved; }
            set { hideReserved = value; }
        } 
        #endregion // HideReserved

        #endregion // DesignerProperties
        
        #region Declarations
        /// <summary>
        /// Gets or sets the current value of this indirect control.
        /// </summary>
        /// <value>The current value of this indirect control.</value>
        private IndirectValue m_CurrentValue = new IndirectValue(false, -1, -1, -1);
        /// <summary>
        /// Extra error text set through AuxiliaryError; when non-empty it takes precedence over
        /// m_Error in the error provider.
        /// </summary>
        private string m_AuxError = "";
        /// <summary>
        /// Defaults to true, so bit entries whose text is "RESERVED" are left out of the bit list
        /// unless this is turned off.
        /// </summary>
        protected bool hideReserved = true;
        #endregion // Declarations

        #region Member Variables
        /// <summary>
        /// The parameter this control edits. A Port of -1 is replaced by the form's PortNumber in
        /// Initialize, and a Number below 1 means no parameter is set, which makes most methods
        /// return early.
        /// </summary>
        protected ParameterID m_parameterID = new ParameterID();
        protected ParameterID m_parameterIDLink = new ParameterID();
        /// <summary>
        /// True while subscribed to the cached parameter's ParameterValue_IDChangeEvent; it
        /// prevents a second subscription in Initialize and an unmatched removal in Uninitialize or
        /// Dispose.
        /// </summary>
        private bool m_bDoesGetUpdates;
        /// <summary>
        /// True once WizardPageRemoved is hooked; only Dispose clears it, so the page subscription
        /// outlives Uninitialize and is added once.
        /// </summary>
        private bool m_bAttachedToWizardRemove;
        /// <summary>
        /// Makes Initialize return true immediately after a successful run until Uninitialize
        /// clears it.
        /// </summary>
        protected bool bIsInitialized;
        protected bool keepFocusWhenInvalid;
        /// <summary>
        /// Text of the "disabled" choice in the slot list and in DisplayString. It starts as the
        /// Disabled resource and is replaced in Initialize by the drive's zero text or disabled
        /// text when that read returns 0.
        /// </summary>
        private string m_sZeroText = My.Resources.WizardControlsResource.Disabled;
        /// <summary>
        /// Snapshot of InternalValue taken when apply/cancel mode is turned on; CancelChanges
        /// restores it. It is 0 if the mode was never enabled.
        /// </summary>
        private int m_PreviousValue;
        /// <summary>
        /// While true, OnValidating does not push the value into the cached parameter; ApplyChanges
        /// clears it briefly so its own validation pass commits.
        /// </summary>
        private bool m_bIsApplyCancelMode;
        /// <summary>
        /// Set after a successful commit in OnValidating (immediate-commit mode) or
        /// WriteToParameter; GetAppliedChanges returns an empty list until then.
        /// </summary>
        protected bool bHasWrittenValue;
        /// <summary>
        /// True only for the duration of Initialize; every exit after it is set resets it to false.
        /// </summary>
        protected bool initializing;
        /// <summary>
        /// Text built by UpdateToolTip and shown by the delayed tooltip timer.
        /// </summary>
        private string m_tooltip = "";
        /// <summary>
        /// apiForm and wizardPage are found together by GetWizardAPIFormAndPage from either
        /// property getter and are not looked up again once found.
        /// </summary>
        protected RADrvAPIForm apiForm;
        protected WizardPage wizardPage;
        
        // The first dimension of the following 2D array is Slot, the second is indexed. Index 0 of this is filled when Slot is -1 or drive is 
        // not indexed.
        private ParameterName_ID[][] m_ParameterNameIDs ;
        /// <summary>
        /// Full description read in Initialize; its IsDigitalIndirectSelector flag decides the
        /// control height and whether LoadBitCB shows the bit row.
        /// </summary>
        private structFullParameterInfo m_fullParamInfo;
        /// <summary>
        /// Last ordinary validation message; shown when AuxiliaryError is empty.
        /// </summary>
        string m_Error;
        /// <summary>
        /// Re-entrancy guards for LoadParameterCB and LoadBitCB. The DrawItem handlers also read
        /// them so that, while a list is being refilled, an empty selection is drawn without the
        /// Invalid text.
        /// </summary>
        protected bool populatingParameterComboBox;
        protected bool populatingBitComboBox;
        #endregion // Member Variables

        #region Events

        #region ParameterLinkChangeEvent
        /// <summary>
        /// Occurs when the Indirect's Paramter Link value is changed (The defintion of the indirect has been changed)
        /// This event can NOT be suppressed
        /// </summary>
        [
        DescriptionAttribute("Occurs when the Indirect's Paramter Link value is changed"),
        CategoryAttribute("ChangeEvents"),
        ]
        public event ParameterLinkEventHandler ParameterLinkChangeEvent;
        /// <summary>
        /// Raised by Set_m_CurrentValue when the link changes, by Initialize when a handler is
        /// already attached, and unconditionally by ApplyChanges and CancelChanges. The ParameterID
        /// in the event arguments is null while the disabled choice or no link is selected.
        /// </summary>
        protected void OnParameterLinkChangeEvent(ParameterLinkEventArgs e)
        {
            if (ParameterLinkChangeEvent != null)
                ParameterLinkChangeEvent(this, e);
        }
        #endregion

        #region DisplayStringChanged

        /// <summary>
        /// Raised whenever something that DisplayString or the error display depends on may have
        /// changed; handlers should reread DisplayString rather than expect a specific change.
        /// </summary>
        public event EventHandler DisplayStringChanged;
        protected void OnDisplayStringChanged(System.EventArgs e)
        {
            if (DisplayStringChanged != null)
                DisplayStringChanged(this, e);
        }


        #endregion

        #endregion // Events

        #region Properties

        /// <summary>
        /// If the form cannot be found, apiForm stays null and each later access tries the lookup
        /// again. Many methods treat a null form as "not hosted yet" and return early.
        /// </summary>
        [Browsable(false)]
        public RADrvAPIForm SDKForm
        {
            get
            {
                if (apiForm == null)
                {
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
                }
                return apiForm;
            }
        }

        /// <summary>
        /// Unlike SDKForm, this getter repeats the lookup whenever wizardPage is null, even if the
        /// form was already found, and the lookup overwrites both fields.
        /// </summary>
        [Browsable(false)]
        public WizardPage WizardPage 
        {
            get
            {
                if (wizardPage == null)
                {
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
                }
                return wizardPage;
            }
        }

        #region KeepFocusWhenInvalid
        /// <summary>
        /// Gets or sets whether focus should be forced to remain with this control when its value is invalid.
        /// </summary>
        /// <value>True when focus should remain with this control when its value is invalid.</value>
        [DescriptionAttribute("When true prevents the ParameterTextBox from loosing focus if its value is invalid for the parameter it represents.")]
        public bool KeepFocusWhenInvalid
        {
            // Read only by OnValidating; when true, an invalid selection cancels validation so
            // focus stays on the control.
            get { return keepFocusWhenInvalid; }
            set { keepFocusWhenInvalid = value; }
        }
        #endregion // KeepFocusWhenInvalid

        #endregion // Properties

        #region Methods

        #region OnLoad()
        /// <summary>
        /// Only calls the base method. Initialization is started by the ParameterID setter and
        /// DeviceContextSet, not when the control loads.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
        }
        #endregion // OnLoad()

        #region OnValidating()
        /// <summary>
        /// Validates the selection and, when valid, stores the value in the cached parameter.
        /// </summary>
        protected override void OnValidating(CancelEventArgs e)
        {
            // Nothing is validated or committed in the designer or while the control is not hosted
            // on a form.
            if (this.DesignMode || this.SDKForm == null)
            {
                return;
            }
            bool bLoaded = false;
            // Either the wizard page or the form must report that it has loaded, so validation
            // that fires during construction or before load is skipped.
            if (wizardPage != null && wizardPage.WizardPageLoaded)
            {
                bLoaded = true;
            }
            else if (this.SDKForm != null && this.SDKForm.IsLoaded)
            {
                bLoaded = true;
            }
            if (!bLoaded)
            {
                return;
            }
            // Cancelling keeps focus here. Each combo that has no selection gets its text
            // selected, except while the disabled choice is active, because the lower rows are
            // expected to be empty then.
            if (!IsValid() && KeepFocusWhenInvalid)
            {
                e.Cancel = true;
                if (BitComboBox.Enabled && BitComboBox.SelectedIndex < 0 && !m_CurrentValue.IsDisabled)
                {
                    BitComboBox.SelectAll();
                }
                if (ParameterComboBox.SelectedIndex < 0 && !m_CurrentValue.IsDisabled)
                {
                    ParameterComboBox.SelectAll();
                }
                if (SlotComboBox.SelectedIndex < 0 && !m_CurrentValue.IsDisabled)
                {
                    SlotComboBox.SelectAll();
                }
            }
            // Commits only outside apply/cancel mode, when valid and enabled, and when the
            // parameter number is set and its port is in range. IsValid runs again here, which
            // refreshes the error provider. Only in immediate-commit mode does a rejected
            // SetInternalValue cancel validation, and a successful one marks bHasWrittenValue for
            // GetAppliedChanges.
            if (!m_bIsApplyCancelMode && IsValid() && this.Enabled && m_parameterID.Number > 0 
                && m_parameterID.Port > -1 && m_parameterID.Port < ZenmeTro.DeviceAccess.PortCount)
            {
                CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
                if (cp != null)
                {
                    bool bSet = cp.SetInternalValue(m_CurrentValue.InternalValue);
                    if (this.SDKForm.IsImmediateCommit)
                    {
                        if (!bSet)
                        {
                            e.Cancel = true;
                        }
                        else
                        {
                            bHasWrittenValue = true;
                        }
                    }
                }
            }
            // The base call raises the Validating event after the internal commit, so external
            // handlers see the value already stored in the cached parameter.
            base.OnValidating(e);
        }
        #endregion // OnValidating()

        #region Initialize()
        /// <summary>
        /// Connects this control's events to those in the RADrvAPICDataAccess class and triggers the controls to be updated.
        /// </summary>
        public bool Initialize()
        {
            // Can't initialize in design mode.
            if (this.DesignMode)
            {
                return false;
            }

            // Already initialized.
            if (bIsInitialized)
            {
                return true;
            }

            // Can't initialize without a DeviceAccessObj.
            if (this.SDKForm == null)
            {
                return false;
            }
            // A Port of -1 means "use the form's current port". The replacement keeps Number and
            // Type and happens before the Number check, so it also applies to an unset number.
            if (m_parameterID.Port == -1)
            {
                m_parameterID = new ParameterID(SDKForm.PortNumber, m_parameterID.Number, m_parameterID.Type);
            }
            
            // Can't initialize without a ParameterID.
            if (m_parameterID.Number < 1)
            {
                return false;
            }
            // From here on, every return resets initializing to false.
            initializing = true;
            bool bOk = true;

            // The checks build up in bOk, so GetCachedParameter is only called once device access
            // exists and the port lies in 0..PortCount-1.
            if (this.SDKForm.DeviceAccessObj == null)
            {
                bOk = false;
            }
            if (bOk)
            {
                if (m_parameterID.Port < 0 || m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
                { bOk = false; }
            }
            CachedParameter cp = bOk ? this.SDKForm.GetCachedParameter(m_parameterID) : null;

            if (bOk && (cp == null))
            { bOk = false; }
            // IsValid runs on failure so the error provider shows the reason. bIsInitialized stays
            // false, so a later call tries again.
            if (!bOk)
            {
                IsValid();
                initializing = false;
                return false;
            }

            m_fullParamInfo = new structFullParameterInfo();
            // The IsDigitalIndirectSelector flag from the full description is copied into
            // m_CurrentValue.BitValueIsUsed. It decides the height set below and, through
            // LoadBitCB, whether the bit row is shown.
            this.SDKForm.DeviceAccessObj.GetFullParameterDescription(m_parameterID, out m_fullParamInfo);
            m_CurrentValue.BitValueIsUsed = m_fullParamInfo.extendedDescriptorAttributes.IsDigitalIndirectSelector;

            // Set the control's height to the parameter combo box's bottom's position plus its bottom margin plus the 
            // control's bottom padding. In effect, this resizes the combo to the smallest allowable height under the
            // circumstances. This way, the bit combo below it doesn't leave a huge amount of accidental clickable control with 
            // no parameter control.
            if (m_CurrentValue.BitValueIsUsed)
            {
                // Example: if BitComboBox.Bottom is 80, its bottom margin 3 and the bottom padding
                // 0, the control becomes 83 pixels high.
                this.Height = BitComboBox.Bottom + BitComboBox.Margin.Bottom + Padding.Bottom;
            }
            else
            {
                this.Height = ParameterComboBox.Bottom + ParameterComboBox.Margin.Bottom + Padding.Bottom;
            }

            // The parameter must be flagged to include at least one of the five selection lists;
            // otherwise no lists are loaded, and IsValid later reports the same condition with the
            // paramererNotIndirect message.
            if (!(cp.ExtendedDescriptorAttributes.IncludeAnalogInputList ||
                cp.ExtendedDescriptorAttributes.IncludeAnalogOutputList ||
                cp.ExtendedDescriptorAttributes.IncludeDigitalInputList ||
                cp.ExtendedDescriptorAttributes.IncludeDigitalOutputList ||
                cp.ExtendedDescriptorAttributes.IncludeFeedbackList)) 
                bOk = false;

            // A negative minimum also stops loading, leaving bOk false.
            if (bOk && cp.pi.nMinValue < 0)
                bOk = false;

            if (bOk)
            {
                // The current value is taken from the drive value held in the cache, and the slot,
                // parameter and bit selections below are derived from it, so the loading must
                // follow this assignment.
                m_CurrentValue.InternalValue = cp.DriveInternalValue;
                string s = "";
                // The UseZeroText flag decides whether the zero text or the disabled text is read;
                // a nonzero return code keeps the earlier m_sZeroText.
                if (cp.pi.extendedDescriptorAttributes.UseZeroText == true)
                {
                    if (0 == this.SDKForm.DeviceAccessObj.ReadZeroText(m_parameterID, out s))
                        m_sZeroText = s;
                }
                else
                {
                    if (0 == this.SDKForm.DeviceAccessObj.ReadDisabledText(m_parameterID, out s))
                        m_sZeroText = s;
                }

                // Array of Arrays (by slot).
                m_ParameterNameIDs = new ParameterName_ID[ZenmeTro.DeviceAccess.PortCount][];
 
                // Fill the SlotCB with all of the ports associated with this drive.
                bOk = LoadSlotCB();
                // The handler is attached after LoadSlotCB has made its initial selection, so
                // filling the list does not run the cascade through this handler.
                SlotComboBox.SelectedValueChanged += new EventHandler(this.SlotComboBox_SelectedValueChanged);

                if (bOk)
                {
                    // Fill the ParameterCB with the values for the selected slot.
                    bOk = LoadParameterCB();
                }
                // Attached whether or not the parameter list loaded, like the other two combo
                // handlers.
                ParameterComboBox.SelectedIndexChanged += new EventHandler(this.ParameterComboBox_SelectedIndexChanged);

                if (bOk)
                {
                    bOk = LoadBitCB();
                }
                BitComboBox.SelectedIndexChanged += new EventHandler(BitComboBox_SelectedIndexChanged);
            }
            // The tooltip text is refreshed whether or not the lists loaded.
            UpdateToolTip();

            // The page-removed hook is added once for the life of the control and calls
            // Uninitialize when the page goes away.
            if (this.wizardPage != null && !m_bAttachedToWizardRemove)
            {
                this.wizardPage.WizardPageRemoved += new EventHandler(wizardPage_WizardPageRemoved);
                m_bAttachedToWizardRemove = true;
            }
            // Only a successful load subscribes to value changes of the cached parameter, so a
            // change made on the drive side refills the combos through
            // cp_ParameterValue_IDChangeEvent.
            if (bOk && (!m_bDoesGetUpdates))
            {
                cp.ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                m_bDoesGetUpdates = true;
            }
            // The value was loaded by assigning InternalValue directly, which bypasses the change
            // notification in Set_m_CurrentValue, so existing listeners are told the current link
            // and display string here.
            if (ParameterLinkChangeEvent != null)
            {
                OnParameterLinkChangeEvent(new ParameterLinkEventArgs(ParameterLinkID));
                OnDisplayStringChanged(EventArgs.Empty);
            }
            // On failure bIsInitialized stays false; the value subscriptions above were only made
            // when bOk was true.
            if (!bOk)
            {
                IsValid();
                initializing = false;
                return false;
            }
            initializing = false;
            bIsInitialized = true;
            return true;
        }
        #endregion // Initialize()
        
        #region
        /// <summary>
        /// A new slot resets the parameter and the bit to 0, reloads both lists, then reads all
        /// three combos back. Example: moving from slot 1, parameter 12 to slot 2 sets (2, 0, 0);
        /// LoadParameterCB selects the first listed parameter because the parameter is 0, LoadBitCB
        /// does the same for the bit, and Update_m_CurrentValue_From_CB stores (2, first parameter
        /// number, selected bit).
        /// </summary>
        private void SlotComboBox_SelectedValueChanged(object sender, EventArgs e)
        {
            if (SlotComboBox.SelectedItem != null)
            {
                int slot = ((EnumeratedParameterItem)(SlotComboBox.SelectedItem)).EnumValue;
                // Selecting the slot that is already current returns before IsValid runs.
                if (slot == m_CurrentValue.Slot)
                    return;
                Set_m_CurrentValue(slot, 0, 0);
                LoadParameterCB();
                LoadBitCB();
                Update_m_CurrentValue_From_CB();
            }
            // Validation also runs when nothing is selected, for example after the list has been
            // cleared.
            this.IsValid();
        }

        /// <summary>
        /// A new parameter keeps the slot and resets the bit to 0, so LoadBitCB rebuilds the bit
        /// names of the newly chosen parameter and selects its first entry. Selecting the current
        /// parameter again returns early.
        /// </summary>
        private void ParameterComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (this.ParameterComboBox.SelectedItem != null)
            {
                int par = ((GenericParameterItem<string, ParameterID>)(this.ParameterComboBox.SelectedItem)).EnumValue.Number;
                if (par == m_CurrentValue.Parameter)
                    return;
                Set_m_CurrentValue(m_CurrentValue.Slot, par, 0);
                LoadBitCB();
                Update_m_CurrentValue_From_CB();
            }
            this.IsValid();
        }


        /// <summary>
        /// A bit change only reads the three combos back, then validates.
        /// </summary>
        private void BitComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            Update_m_CurrentValue_From_CB();
            this.IsValid();

        }
        /// <summary>
        /// Starts from the current components, so a combo without a selection keeps its existing
        /// slot, parameter or bit, for example the Bit while the bit row is hidden. All three are
        /// stored through one Set_m_CurrentValue call, so at most one link-change notification
        /// results.
        /// </summary>
        private void Update_m_CurrentValue_From_CB()
        {
            int i_slot = -1;
            int i_param = -1;
            int i_bit = -1;

            i_slot = m_CurrentValue.Slot;
            i_param = m_CurrentValue.Parameter;
            i_bit = m_CurrentValue.Bit;

            if (SlotComboBox.SelectedItem != null)
            {
                i_slot = ((EnumeratedParameterItem)(SlotComboBox.SelectedItem)).EnumValue;
            }

            GenericParameterItem<string, ParameterID> itm = (GenericParameterItem<string, ParameterID>)(this.ParameterComboBox.SelectedItem);
            if (itm != null)
            {
                i_param = itm.EnumValue.Number;
            }

            if (BitComboBox.SelectedItem != null)
            {
                i_bit = ((EnumeratedParameterItem)(BitComboBox.SelectedItem)).EnumValue;
            }
            Set_m_CurrentValue(i_slot, i_param, i_bit);

        }

        /// <summary>
        /// Notifications go out only when the != comparison of the link IDs before and after
        /// reports a difference. Because the Bit is not part of those IDs, this path raises no
        /// event for a change of bit alone.
        /// </summary>
        private void Set_m_CurrentValue(int slot, int param, int bit)
        {
            ParameterID idOld = ParameterLinkID;
            m_CurrentValue.Slot = slot;
            m_CurrentValue.Parameter = param;
            m_CurrentValue.Bit = bit;
            ParameterID idNew = ParameterLinkID;
            if (idOld != idNew)
            {
                OnParameterLinkChangeEvent(new ParameterLinkEventArgs(idNew));
                OnDisplayStringChanged(EventArgs.Empty);
            }


        }
        #endregion

        #region wizardPage_WizardPageRemoved
        /// <summary>
        /// Only the cached-parameter subscription is removed here; the combo handlers and the page
        /// subscription remain attached.
        /// </summary>
        private void wizardPage_WizardPageRemoved(object sender, EventArgs e)
        {
            Uninitialize();
        }

        #endregion // wizardPage_WizardPageRemoved

        #region Uninitialize()
        /// <summary>
        /// Disconnects this control from events in the RADrvAPIForm class.
        /// </summary>
        protected void Uninitialize()
        {
            // Each early return leaves the state untouched, including bIsInitialized, so a later
            // Initialize may still return true immediately.
            if (this.DesignMode || this.SDKForm == null || this.m_parameterID.Number < 1 
                || this.SDKForm.DeviceAccessObj == null)
            {
                return;
            }
            if (m_parameterID.Port < 0 || m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
            {
                return;
            }

            // Looks the parameter up with GetExistingCachedParameter, unlike Initialize, which
            // uses GetCachedParameter; a null result leaves everything as it is.
            CachedParameter cp = this.SDKForm.GetExistingCachedParameter(this.m_parameterID);
            if (cp == null)
            {
                return;
            }
            
            // Clears the tooltip text that the shared tooltip holds for this control.
            if (this.SDKForm.WizardToolTip != null)
            {
                this.SDKForm.WizardToolTip.SetToolTip(this, "");
            }
            if (m_bDoesGetUpdates)
            {
                // Removal works with a new delegate instance because C# delegates compare by
                // target and method.
                cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                m_bDoesGetUpdates = false;
            }
            // The next Initialize rebuilds all lists from the drive.
            bIsInitialized = false;
        }
        #endregion // Uninitialize()

        #region Dispose()
        /// <summary>
        /// Both unsubscriptions happen only when the cached parameter for m_parameterID still
        /// exists; the page subscription is removed inside that same check. The designer components
        /// and the tooltip timer are disposed afterwards in every disposing call.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this.SDKForm != null)
                {
                    CachedParameter cp = SDKForm.GetExistingCachedParameter(m_parameterID);
                    if (cp != null)
                    {
                        if (m_bDoesGetUpdates)
                        {
                            cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                            m_bDoesGetUpdates = false;
                        }
                        if (this.wizardPage != null && m_bAttachedToWizardRemove)
                        {
                            this.wizardPage.WizardPageRemoved -= new EventHandler(wizardPage_WizardPageRemoved);
                            m_bAttachedToWizardRemove = false;
                        }
                    }
                }
                if (components != null)
                {
                    components.Dispose();
                }
                if (m_ToolTipTimer != null)
                {
                    m_ToolTipTimer.Dispose();
                    m_ToolTipTimer = null;
                }
            }
            base.Dispose(disposing);
        }
        #endregion // Dispose()


        #region LoadSlotCB()

        /// <summary>
        /// Loads the Slot ComboBox with a listing of the slots relevent to the parameter.
        /// </summary>
        protected bool LoadSlotCB()
        {
            // Rebuilds the slot list. The disabled entry (value -1, text m_sZeroText) comes first
            // unless the parameter's HideDisableSelection flag is set. Each in-use port that
            // supports indirect selections for this parameter is then listed as "port - family
            // text", or as "port - configuration text" when the family text is missing. Example:
            // port 2 with family text F becomes "2 - F" with value 2.
            int iRet = 0;
            SlotComboBox.Items.Clear();
            SlotComboBox.BeginUpdate();

            bool bIndrect;
            int[] is_pd;
            string pd, fam;
            int i;

            int selectedSlot = 0 ;
            selectedSlot = m_CurrentValue.Slot;

            CachedParameter cpLink = SDKForm.GetCachedParameter(this.ParameterID);
            if (!cpLink.pi.extendedDescriptorAttributes.HideDisableSelection)
            {
                i = SlotComboBox.Items.Add(new EnumeratedParameterItem(m_sZeroText, -1));
                // The disabled entry is preselected when the current value is in the disabled
                // state.
                if (m_CurrentValue.IsDisabled) SlotComboBox.SelectedIndex = i;
            }
            // If the port list cannot be read, only the disabled entry (if any) remains and false
            // is returned.
            iRet = this.SDKForm.DeviceAccessObj.GetPortsInUse(out is_pd);
            if (iRet != 0)
            {
                SlotComboBox.EndUpdate();
                return false;
            }

            foreach (int p in is_pd)
            {
                // A port whose queries fail, or whose family and configuration texts are both
                // empty, is left out without error.
                iRet = SDKForm.DeviceAccessObj.GetPortSupportsIndirectSelections(p, this.ParameterID, out bIndrect); 
                if (iRet == 0)
                {
                    if (bIndrect)
                    {
                        iRet = this.SDKForm.DeviceAccessObj.GetDeviceFamilyText(p, out fam);
                        if (iRet == 0 && !string.IsNullOrEmpty(fam))
                        {
                            i = SlotComboBox.Items.Add(new EnumeratedParameterItem(p.ToString() + " - " + fam, p));
                            // A port is preselected only when it equals the current slot and the
                            // internal value is nonzero; with a value of 0, only the disabled
                            // entry can be selected.
                            if (selectedSlot == p && m_CurrentValue.InternalValue != 0)
                                SlotComboBox.SelectedIndex = i;
                        }
                        else
                        {
                            iRet = this.SDKForm.DeviceAccessObj.GetDeviceConfigurationText(p, out pd);
                            if (iRet == 0 && !string.IsNullOrEmpty(pd))
                            {
                                i = SlotComboBox.Items.Add(new EnumeratedParameterItem(p.ToString() + " - " + pd, p));
                                if (selectedSlot == p && m_CurrentValue.InternalValue != 0)
                                    SlotComboBox.SelectedIndex = i;
                            }
                        }
                    }
                }
            }
            // Returns true even when no port was added, in which case IsValid later reports that
            // nothing is selected.
            SlotComboBox.EndUpdate();
            return true;
        }
        #endregion

        #region LoadParameterCB()

        /// <summary>
        /// Loads the Parameter ComboBox with a listing of the parameter relevent to the parameter.
        /// </summary>
        protected bool LoadParameterCB()
        {
            // While a fill is already running, a nested call does nothing and returns true.
            if (!populatingParameterComboBox)
            {
                int port = 0;
                int param = 0;
                port = m_CurrentValue.Slot;
                param = m_CurrentValue.Parameter;

                populatingParameterComboBox = true;
                // The list is cleared before the disabled check, so the disabled state leaves an
                // empty, disabled parameter combo.
                ParameterComboBox.Items.Clear();
                
                if (m_CurrentValue.IsDisabled)
                {
                    ParameterComboBox.Enabled= false;
                   populatingParameterComboBox = false;
                    return true;
                }

                ParameterComboBox.Enabled = true;
                // The slot indexes m_ParameterNameIDs, which has PortCount entries, so outside the
                // disabled state Slot must lie in 0..PortCount-1.
                int prtNum = port;
                ParameterComboBox.BeginUpdate();
                Cursor.Current = Cursors.WaitCursor;
                int i;
                // The first load for a slot queries the drive and caches the result; later loads
                // reuse it. An empty array counts as not cached, so such a slot is queried each
                // time.
                if (m_ParameterNameIDs[prtNum] == null || m_ParameterNameIDs[prtNum].Length == 0)
                {
                   ParameterName_ID[] pn;
                   
                   // On failure the list stays empty, the update and cursor are restored, and the
                   // cache entry remains unset so the next load retries.
                   if (this.SDKForm.DeviceAccessObj.GetParametersForIndirects(prtNum, this.ParameterID, out pn) != 0)
                       {
                           ParameterComboBox.EndUpdate();
                           populatingParameterComboBox = false;
                           Cursor.Current = Cursors.Default;
                           return false;
                       }
                   m_ParameterNameIDs[prtNum] = pn;
                   foreach (ParameterName_ID pni in m_ParameterNameIDs[prtNum])
                   {
                       i = ParameterComboBox.Items.Add(new GenericParameterItem<string, ParameterID> (pni.ParameterID.Number.ToString() + " - " + pni.Name, pni.ParameterID));
                       // Setting SelectedIndex while filling may raise SelectedIndexChanged before
                       // the list is complete.
                       if (pni.ParameterID.Number == param) ParameterComboBox.SelectedIndex = i;
                   }
                }
                else
                {
                    foreach (ParameterName_ID pni in m_ParameterNameIDs[prtNum])
                    {
                        i = ParameterComboBox.Items.Add(new GenericParameterItem<string, ParameterID>(pni.ParameterID.Number.ToString() + " - " + pni.Name, pni.ParameterID));
                       if (pni.ParameterID.Number == param) ParameterComboBox.SelectedIndex = i;
                    }
                }
                // Falls back to the first entry only when the current parameter is 0 or less, as
                // after a slot change. Example: a current parameter of 15 that the slot does not
                // offer leaves nothing selected, so IsValid reports no selection and the combo
                // draws "15 - Invalid".
                if (ParameterComboBox.SelectedIndex < 0 && ParameterComboBox.Items.Count > 0 && param <= 0)
                    ParameterComboBox.SelectedIndex = 0;
                ParameterComboBox.EndUpdate();

                populatingParameterComboBox = false;

                Cursor.Current = Cursors.Default;
            }
            return true;
        }
        #endregion
        #region LoadBitCB()

        /// <summary>
        /// Loads the Bit ComboBox with a listing of the parameter relevent to the parameter.
        /// </summary>
        protected bool LoadBitCB()
        {
            // While a fill is already running, a nested call does nothing and returns true.
            if (!populatingBitComboBox)
            {
                int port = 0;
                int param = 0;
                int bit = 0;
                port = m_CurrentValue.Slot;
                param = m_CurrentValue.Parameter;
                bit = m_CurrentValue.Bit;

                // Cleared first, then hidden together with its label when the parameter is not a
                // digital indirect selector; a disabled bit combo is skipped by IsValid.
                BitComboBox.Items.Clear();

                if (!m_fullParamInfo.extendedDescriptorAttributes.IsDigitalIndirectSelector)
                {
                    BitComboBox.Enabled = false;
                    BitComboBox.Visible = false;
                    BitLabel.Enabled = false;
                    BitLabel.Visible = false;
                    return true;
                }
                BitComboBox.Enabled = true;
                BitComboBox.Visible = true;
                BitLabel.Enabled = true;
                BitLabel.Visible = true;

                // In the disabled state the row stays visible but disabled and empty.
                if (m_CurrentValue.IsDisabled)
                {
                    BitComboBox.Enabled = false;
                    return true;
                }
                BitComboBox.Enabled = true;


                int prtNum = port;

                // find the ParameterID of the selected link
                CachedParameter cpIndirect = null;
                // The parameter whose bits are listed comes from the selected parameter item;
                // failing that, from the current parameter number, with the fourth argument true
                // for a slot above 0.
                if (ParameterComboBox.SelectedIndex >= 0)
                {
                    GenericParameterItem<string, ParameterID> itm = (GenericParameterItem<string, ParameterID>)(this.ParameterComboBox.SelectedItem);
                    cpIndirect = SDKForm.GetCachedParameter(itm.EnumValue);
                }
                else if (param > 0)
                {
                    bool isMultiDrive = (prtNum > 0) ? true : false;
                    cpIndirect = SDKForm.GetCachedParameter(new ParameterID(prtNum, param, false, isMultiDrive));
                }

                // Without a target parameter the bit list stays empty and true is returned.
                if (cpIndirect == null)
                {
                    return true;
                }
                int i = -1;
                populatingBitComboBox = true;
                Cursor.Current = Cursors.WaitCursor;
                BitComboBox.BeginUpdate();

                // Lists one bit per power of two up to nMaxValue. Example: nMaxValue 255 lists
                // bits 0 to 7, because 1 << 8 = 256 exceeds it; nMaxValue 0 lists none. C# masks
                // int shift counts to five bits, so 1 << 32 would be 1; the indx < 32 test ends
                // the loop there.
                for (int indx = 0; (((UInt32)(1 << indx)) <= (UInt32)cpIndirect.pi.nMaxValue) && (indx < 32); ++indx)
                {
                    string nmBit;
                    {
                        // If a bit name cannot be read, the list is replaced by one entry showing
                        // the parameter's current engineering text with its raw value, the fill
                        // state is restored, and an Exception carrying LastError propagates to the
                        // caller of LoadBitCB.
                        if (0 != this.SDKForm.DeviceAccessObj.GetEnumText(cpIndirect.ParameterID, indx, out nmBit))
                        {
                            BitComboBox.Items.Clear();
                            i = BitComboBox.Items.Add(new EnumeratedParameterItem(cpIndirect.piEng.strEngValue, cpIndirect.pi.nValue));
                            BitComboBox.SelectedIndex = i;
                            Cursor.Current = Cursors.Default;
                            populatingBitComboBox = false;
                            BitComboBox.EndUpdate();
                            throw new Exception(this.SDKForm.DeviceAccessObj.LastError);
                        }
                    }
   
                    bool bNMBitOK = true;
                    // Names equal to "RESERVED" after trimming and ignoring case are skipped, but
                    // bit numbers are kept. Example: bits 0-3 with bit 2 reserved give entries for
                    // bits 0, 1 and 3, and the third entry carries value 3.
                    if (hideReserved)
                    {
                        if (nmBit.ToUpper().Trim() == "RESERVED")
                            bNMBitOK = false;
                    }
                    if (bNMBitOK)
                    {
                        i = BitComboBox.Items.Add(new EnumeratedParameterItem(indx.ToString() + " - " + nmBit, indx));
                        if (m_CurrentValue.Bit == indx) BitComboBox.SelectedIndex = i;
                    }
                }
                // Falls back to the first entry when the current bit is 0 or less. Example: after
                // a parameter change the bit is 0; if bit 0 is reserved and hidden, the first
                // entry, bit 1, gets selected.
                if (BitComboBox.SelectedIndex < 0 && BitComboBox.Items.Count > 0 && bit <= 0)
                    BitComboBox.SelectedIndex = 0;
                Cursor.Current = Cursors.Default;
                populatingBitComboBox = false;

                BitComboBox.EndUpdate();
            }
            return true;
        }
        #endregion

        #region cp_ParameterValue_IDChangeEvent

        /// <summary>
        /// Whenever the parameter value changes, the comboboxes will be initialized
        /// </summary>
        void cp_ParameterValue_IDChangeEvent(object sender, ParameterValue_IDChangeEventArgs e)
        {
            // Reacts only when the drive value differs from the control's, so an echo of the same
            // value does not refill the lists. The new value is assigned directly, so no
            // link-change event is raised from here.
            if (m_CurrentValue.InternalValue != e.ParameterValue_ID.InternalValue)
            {
                m_CurrentValue.InternalValue = e.ParameterValue_ID.InternalValue;
                LoadSlotCB();
                LoadParameterCB();
                LoadBitCB();
                this.IsValid();
            }
        }
        #endregion // cp_ParameterValue_IDChangeEvent
 
        #region UpdateToolTip()

        /// <summary>
        /// Updates the tooltip used by the parameter control and links the control to the tooltip.
        /// </summary>
        public void UpdateToolTip()
        {
            // Builds the hover text from an optional line with the parameter ID followed by the
            // clk_show_choices resource. The text is shown later by the tooltip timer; the ToolTip
            // property returns something else.
            m_tooltip = "";
            CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
            string tt = "";
            if (SDKForm.ShowParameterNumberInTips)
            {
                tt = tt + this.ParameterID.ToString() + Environment.NewLine;
            }


            tt += My.Resources.WizardControlsResource.clk_show_choices;

            m_tooltip = tt;
            OnDisplayStringChanged(EventArgs.Empty);
        }
        #endregion // UpdateToolTip()

        #region WriteToParameter()
        /// <summary>
        /// Writes this control's value to the its associated parameter in the drive.
        /// </summary>
        /// <returns>Boolean. True if successful, False if failure.</returns>
        public WriteResult WriteToParameter()
        {
            // A disabled control returns a default WriteResult after only a trace line. Each
            // missing prerequisite or an invalid value gives AtLeastOneMinorError without writing
            // anything.
            WriteResult rslt = new WriteResult();

            if (!Enabled)
            {
                Trace.WriteLine(string.Format("Not writing parameterID \"{0}:{1}\" because the control for it is disabled.", m_parameterID.Port, m_parameterID.Number));
                return rslt;
            }

            if (this.SDKForm == null)
            {
                rslt.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return rslt;
            }
            if (this.SDKForm.DeviceAccessObj == null)
            {
                rslt.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return rslt;
            }
            if (m_parameterID.Number < 1)
            {
                rslt.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return rslt;
            }
            if (m_parameterID.Port < 0 || m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
            {
                rslt.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return rslt;
            }
            if (!IsValid())
            {
                rslt.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return rslt;
            }

            // The internal value is widened to long and written through the form.
            rslt = this.SDKForm.WriteInternalValueToParameter((long)m_CurrentValue.InternalValue, this.m_parameterID);
            if (rslt.HasAnyErrors)
            {
                string sCritical;
                // The error message depends on whether the parameter is diagnostic, virtual or
                // ordinary, and is formatted with the value and the parameter number.
                // ControlWithError lets the caller find this control.
                if (m_parameterID.Diagnostic)
                {
                    sCritical = My.Resources.WizardControlsResource.write_string_error_AsDiag;
                }
                else if (m_parameterID.Virtual)
                {
                    sCritical = My.Resources.WizardControlsResource.write_string_error_AsVirt;
                }
                else
                {
                    sCritical = My.Resources.WizardControlsResource.write_string_error;
                }
                SetError(string.Format(sCritical, m_CurrentValue.InternalValue, m_parameterID.Number));
                rslt.ControlWithError = this;
            }
            // Any successful write marks the control so GetAppliedChanges reports it, even when
            // the result also holds errors.
            if (rslt.HasAnySuccessfulWrites)
            {
                bHasWrittenValue = true;
            }
            return rslt;
        }
        #endregion // WriteToParameter()

        #region IsValid()
        /// <summary>
        /// Determines if the user specified value is in the valid range for the parameter.
        /// </summary>
        /// <returns>Boolean. True if valid, False if invalid.</returns>
        public bool IsValid()
        {
            // The order of checks matters: an enabled control without a parameter number fails
            // before the form is needed, and a disabled control clears its error and counts as
            // valid, so it never blocks. Missing device access, a port out of range or a missing
            // cached parameter fail without changing the shown error.
            if (this.Enabled)
            {
                if (m_parameterID.Number < 1)
                {
                    return false;
                }
            }
            if (this.SDKForm == null)
            {
                Trace.WriteLine("Called IsValid() on ParameterTextBox that was not associated with a RADrvAPIForm!");
                return false;
            }

            if (!this.Enabled)
            {
                SetError("");
                return true;
            }


            if (this.SDKForm.DeviceAccessObj == null)
            {
                return false;
            }

            if (m_parameterID.Port < 0 || m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
            {
                return false;
            }

            CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
            if (cp == null)
            {
                return false;
            }

            // Same five-list condition as Initialize; without it the control cannot act as an
            // indirect selector.
            if (!(cp.ExtendedDescriptorAttributes.IncludeAnalogInputList ||
                    cp.ExtendedDescriptorAttributes.IncludeAnalogOutputList ||
                    cp.ExtendedDescriptorAttributes.IncludeDigitalInputList ||
                    cp.ExtendedDescriptorAttributes.IncludeDigitalOutputList ||
                    cp.ExtendedDescriptorAttributes.IncludeFeedbackList))
            {
                if (this.SDKForm.WizardErrorProvider != null)
                {
                    SetError(string.Format(My.Resources.WizardControlsResource.paramererNotIndirect, m_parameterID.Number));
                }
                return false;
            }
            // Empty combos are errors only outside the disabled state, and the bit combo only
            // while it is enabled.
            if (SlotComboBox.SelectedIndex < 0 && !m_CurrentValue.IsDisabled)
            {
                //error "Nothing Selected" in wspecified culture
                if (this.SDKForm.WizardErrorProvider != null)
                {
                    SetError(My.Resources.WizardControlsResource.no_item_sel);
                }
                return false;
            }
            if (ParameterComboBox.SelectedIndex < 0 && !m_CurrentValue.IsDisabled)
            {
                //error "Nothing Selected" in wspecified culture
                if (this.SDKForm.WizardErrorProvider != null)
                {
                    SetError(My.Resources.WizardControlsResource.no_item_sel);
                }
                return false;
            }
            if (BitComboBox.Enabled && this.BitComboBox.SelectedIndex < 0 && !m_CurrentValue.IsDisabled)
            {
                //error "Nothing Selected" in wspecified culture
                if (this.SDKForm.WizardErrorProvider != null)
                {
                    SetError(My.Resources.WizardControlsResource.no_item_sel);
                }
                return false;
            }

            // Example: nMinValue 0, nMaxValue 1000 and an internal value of 1500 fail with a
            // message formatted with 0 and 1000.
            if (m_CurrentValue.InternalValue < cp.pi.nMinValue || m_CurrentValue.InternalValue > cp.pi.nMaxValue)
            {
                if (this.SDKForm.WizardErrorProvider != null)
                {
                    SetError(string.Format(My.Resources.WizardControlsResource.val_AB_only_error, cp.pi.nMinValue, cp.pi.nMaxValue));
                }
                return false;
            }
            // The disabled choice fails validation when the parameter's HideDisableSelection flag
            // is set.
            if (m_CurrentValue.IsDisabled)
            {
                if (cp.pi.extendedDescriptorAttributes.HideDisableSelection)
                {
                    if (this.SDKForm.WizardErrorProvider != null && ParameterLinkID != null)
                    {
                        SetError(string.Format(My.Resources.WizardControlsResource.ParameterCantBeDisabled, ParameterLinkID.Number));
                    }
                    return false;
                }
            }
   
            // Reaching this point clears any ordinary error message.
            if (this.SDKForm.WizardErrorProvider != null)
            {
                SetError("");
            }
            return true;
        }
        #endregion // IsValid()

        #region DeviceContextSet()

        /// <summary>
        /// This method is called by anyone subscribing to RADrvAPIForm.ActiveDeviceContextChange to notify this control that 
        /// a new device context has been set.
        /// </summary>
        public virtual void DeviceContextSet() 
        {
            // Initialize returns at once when already initialized, so a new device context reloads
            // the lists only after Uninitialize has run.
            if (m_parameterID.Number > 0)
            {
                Initialize();
            }
        }       
        #endregion // DeviceContextSet()

        #region GetPendingChanges()

        /// <summary>
        /// Gets an ArrayList of Changes that will take effect if we write the current value to the drive.
        /// </summary>
        /// <returns>An ArrayList containing ParameterChange instances.</returns>
        public System.Collections.ArrayList GetPendingChanges()
        {

            // The condition amounts to "disabled, or no parameter number"; either gives an empty
            // list. Otherwise the form computes the changes for the current raw value without
            // IsValid being checked.
            if (!(this.Enabled) || ((this.Enabled) && (m_parameterID.Number < 1)))
            {
                return new System.Collections.ArrayList();
            }
            

            return this.SDKForm.GetPendingChangesForParameterRawValue(m_parameterID, this.m_CurrentValue.InternalValue);
        }
        #endregion // GetPendingChanges()

        #region GetAppliedChanges()
        /// <summary>
        /// Gets an ArrayList of Changes that have been applied to the drive up to this point.
        /// </summary>
        public System.Collections.ArrayList GetAppliedChanges()
        {
            // Applied changes are reported only after this control has written or committed a
            // value itself.
            if (bHasWrittenValue)
            {
                return this.SDKForm.GetAppliedChangesForParameterRaw(m_parameterID);
            }
            return new System.Collections.ArrayList();
        }
        #endregion // GetAppliedChanges()

        #region GetUsedParameters()
        /// <summary>
        /// Gets an instance of RADrvAPI.ParametersCollection containing all of the parameterIDs 
        /// this control will interact with.
        /// </summary>
        public ParametersCollection GetUsedParameters()
        {
            // Holds at most one entry: the edited parameter's port and number. The linked
            // parameter is not included.
            ParametersCollection works = new ParametersCollection();
            if (m_parameterID.Number < 1)
            {
                return works;
            }
            works.Add(m_parameterID.Port, m_parameterID.Number);
            return works;

        }

        /// <summary>
        /// Gets a list of the parameter IDs this control uses.
        /// </summary>
        public System.Collections.Generic.List<ParameterID> GetUsedParameterIDs()
        {
            // Uses ParameterID.IsValid rather than the Number check used by GetUsedParameters.
            System.Collections.Generic.List<ParameterID> ids = new System.Collections.Generic.List<ParameterID>();

            if (m_parameterID.IsValid)
            {
                ids.Add(m_parameterID);
            }

            return ids;
        }
        #endregion // GetUsedParameters()

        #region DrawItem Events
        /// <summary>
        /// The combos are owner-drawn, so these handlers supply all visible text. An index of 0 or
        /// more draws the item; a negative index (nothing selected) draws the Disabled resource for
        /// a negative slot, or otherwise "slot - Invalid", for example "3 - Invalid". The brush is
        /// disposed in the finally block on every path.
        /// </summary>
        private void SlotComboBox_DrawItem(object sender, DrawItemEventArgs e)
        {
            e.DrawBackground();
            Brush myBrush = new SolidBrush(e.ForeColor);

            try
            {
                if (e.Index >= 0)
                {
                    e.Graphics.DrawString(SlotComboBox.Items[e.Index].ToString(), e.Font, myBrush, e.Bounds.Location);
                }
                else if (e.Index < 0)
                {
                    int port = 0;
                    port = m_CurrentValue.Slot;
                    if (port < 0)
                    {
                        e.Graphics.DrawString(My.Resources.WizardControlsResource.Disabled, e.Font, myBrush, e.Bounds.Location);
                    }
                    else
                    {
                        e.Graphics.DrawString(port + " - " + My.Resources.WizardControlsResource.Invalid, e.Font, myBrush, e.Bounds.Location);
                    }
                }
            }
            finally
            {
                myBrush.Dispose();
            }

            e.DrawFocusRectangle();
        }

        /// <summary>
        /// With nothing selected and a nonnegative slot, the current parameter number is drawn;
        /// while the list is being refilled the Invalid text is left off.
        /// </summary>
        private void ParameterComboBox_DrawItem(object sender, DrawItemEventArgs e)
        {
            e.DrawBackground();
            Brush myBrush = new SolidBrush(e.ForeColor);

            try
            {
                if (e.Index >= 0)
                {
                    e.Graphics.DrawString(ParameterComboBox.Items[e.Index].ToString(), e.Font, myBrush, e.Bounds.Location);
                }
                else if (e.Index < 0)
                {
                    if (m_CurrentValue.Slot < 0)
                    {
                        e.Graphics.DrawString(My.Resources.WizardControlsResource.Disabled, e.Font, myBrush, e.Bounds.Location);
                    }
                    else
                    {
                        if (populatingParameterComboBox)
                        {
                            e.Graphics.DrawString(m_CurrentValue.Parameter + " - ", e.Font, myBrush, e.Bounds.Location);
                        }
                        else
                        {
                            e.Graphics.DrawString(m_CurrentValue.Parameter + " - " + My.Resources.WizardControlsResource.Invalid, e.Font, myBrush, e.Bounds.Location);
                        }
                    }
                }
            }
            finally
            {
                myBrush.Dispose();
            }

            e.DrawFocusRectangle();
        }

        /// <summary>
        /// Like the parameter combo, but the Invalid text is left off while either list is being
        /// refilled, since a parameter refill also leads to a bit refill.
        /// </summary>
        private void BitComboBox_DrawItem(object sender, DrawItemEventArgs e)
        {
            e.DrawBackground();
            Brush myBrush = new SolidBrush(e.ForeColor);

            try
            {
                if (e.Index >= 0)
                {
                    e.Graphics.DrawString(BitComboBox.Items[e.Index].ToString(), e.Font, myBrush, e.Bounds.Location);
                }
                else if (e.Index < 0)
                {
                    if (m_CurrentValue.Slot < 0)
                    {
                        e.Graphics.DrawString(My.Resources.WizardControlsResource.Disabled, e.Font, myBrush, e.Bounds.Location);
                    }
                    else
                    {
                        if (populatingBitComboBox || populatingParameterComboBox)
                        {
                            e.Graphics.DrawString(m_CurrentValue.Bit + " - ", e.Font, myBrush, e.Bounds.Location);
                        }
                        else
                        {
                            e.Graphics.DrawString(m_CurrentValue.Bit + " - " + My.Resources.WizardControlsResource.Invalid, e.Font, myBrush, e.Bounds.Location);
                        }
                    }
                }
            }
            finally
            {
                myBrush.Dispose();
            }

            e.DrawFocusRectangle();
        }

        #endregion // DrawItem Events

        #endregion // Methods
 
        /// <summary>
        /// Shows m_sZeroText when there is no link or the disabled choice is active. Otherwise it
        /// asks whether the linked parameter exists, takes its name from the cache when it does,
        /// and takes the bit text from the enabled bit combo. Example: a link on port 2 named N
        /// with bit item "3 - B" gives PortParamBit formatted with 2, N and "3 - B"; without a name
        /// only the Port format is used.
        /// </summary>
        public string DisplayString
        {
            get
            {
                string works = "";
                string paraName = "";
                string bitName = "";
                if (ParameterLinkID == null || m_CurrentValue.IsDisabled)
                {
                    works = m_sZeroText;
                }
                else
                {
                    CachedParameter cp = null;
                    bool exists = false;
                    if (this.SDKForm != null)
                    {
                        if (ParameterLinkID != null)
                        {
                            // The return code of the existence query is ignored; exists stays
                            // false on failure, so no name is used.
                            this.SDKForm.DeviceAccessObj.GetDoesParameterExists(ParameterLinkID, out exists);
                        }
                        if (exists)
                            cp = SDKForm.GetCachedParameter(ParameterLinkID);
                    }
                    if (cp != null)
                        paraName = cp.pi.strName;
                    if (BitComboBox.Enabled && BitComboBox.SelectedItem != null)
                        bitName = BitComboBox.SelectedItem.ToString();
                    if (!string.IsNullOrEmpty(bitName) && !string.IsNullOrEmpty(paraName))
                    {
                        works = string.Format(My.Resources.WizardControlsResource.PortParamBit, ParameterLinkID.Port, paraName, bitName);
                    }
                    else if (paraName != "")
                        works = string.Format(My.Resources.WizardControlsResource.PortParam, ParameterLinkID.Port, paraName);
                    else
                        works = string.Format(My.Resources.WizardControlsResource.Port, ParameterLinkID.Port);

                }


                return works;
            }
        }


        /// <summary>
        /// Returns the parameter ID text, not the hover text built by UpdateToolTip.
        /// </summary>
        public string ToolTip
        {
            get { return ParameterID.ToString(); }
        }

        #region ICollapsibleControl

        /// <summary>
        /// Applies any outstanding changes by simulating a Validate event
        /// </summary>
        public void ApplyChanges()
        {
            // Leaves apply/cancel mode for one validation pass so OnValidating commits the value
            // to the cached parameter, then announces the link and display string and restores the
            // mode. The cancel result of that pass is discarded.
            if (this.DesignMode)
            {
                return;
            }
            bool bTempApplyCancelMode = m_bIsApplyCancelMode;
            m_bIsApplyCancelMode = false;
            OnValidating(new System.ComponentModel.CancelEventArgs());
            OnParameterLinkChangeEvent(new ParameterLinkEventArgs(ParameterLinkID));
            OnDisplayStringChanged(EventArgs.Empty);
            m_bIsApplyCancelMode = bTempApplyCancelMode;
        }

        /// <summary>
        /// Cancels the outstanding apply changes, restoring the original value of the control
        /// </summary>
        public void CancelChanges()
        {
            // Restores the snapshot taken by SetApplyCancelMode(true), reloads all three lists
            // from it and validates; without a snapshot the value becomes 0.
            bool bTempApplyCancelMode = m_bIsApplyCancelMode;
            m_bIsApplyCancelMode = false;
            m_CurrentValue.InternalValue = m_PreviousValue;
            LoadSlotCB();
            LoadParameterCB();
            LoadBitCB();
            this.IsValid();
            OnParameterLinkChangeEvent(new ParameterLinkEventArgs(ParameterLinkID));
            OnDisplayStringChanged(EventArgs.Empty);
            m_bIsApplyCancelMode = bTempApplyCancelMode;

        }

        /// <summary>
        /// Turns ApplyCancel mode on and off. In ApplyCancel mode, calls to the ApplyChanges() and CancelChanges() methods are valid
        /// </summary>
        public void SetApplyCancelMode(bool bEnable)
        {
            // Enabling takes a new snapshot each time; disabling only clears the flag and keeps
            // the old snapshot.
            if (bEnable)
            {
                m_bIsApplyCancelMode = bEnable;
                m_PreviousValue = m_CurrentValue.InternalValue;
            }
            else
            {
                m_bIsApplyCancelMode = bEnable;
            }
        }
        #endregion

        #region Tooltip for DelayedTooltip
        /// <summary>
        /// The hover state, the point where the tip appears and the time the timer was started
        /// together drive the delayed tooltip.
        /// </summary>
        Timer m_ToolTipTimer;       // timer for when to show or hide parameter tooltip
        Point m_ToolTipLocation;    // location to show tooltip
        DateTime m_LastTipDisplay;  // the time last tooltip was displayed
        /// <summary>
        /// Unshown means the next hover starts the timer; Showing means the timer has been started
        /// or the tip is on screen.
        /// </summary>
        enum ToolTipProgress { Unshown, Showing };
        ToolTipProgress m_ToolTipProgress;


        /// <summary>
        /// The tick stops the timer and shows the tip for AutoPopDelay only if no HideToolTip call
        /// has reset the state back to Unshown in the meantime.
        /// </summary>
        void m_ToolTipTimer_Tick(object sender, EventArgs e)
        {
            m_ToolTipTimer.Stop();
            switch (m_ToolTipProgress)
            {
                case ToolTipProgress.Showing:
                    {
                        SDKForm.WizardToolTip.Show(m_tooltip, this, m_ToolTipLocation, SDKForm.WizardToolTip.AutoPopDelay);
                        break;
                    }
                default:
                    {
                        break;
                    }
            }
        }
        /// <summary>
        /// Hover is hooked on the labels, the combos and the control itself; the location is always
        /// taken relative to this control, 10 pixels below the cursor.
        /// </summary>
        private void Control_MouseHover(object sender, EventArgs e)
        {
            if (this.SDKForm != null && this.SDKForm.WizardToolTip != null)
            {
                switch (m_ToolTipProgress)
                {
                    case ToolTipProgress.Showing:
                        {
                            DateTime now = DateTime.UtcNow;
                            // A Showing state older than AutoPopDelay + ReshowDelay + InitialDelay
                            // is reset so a new hover can restart the timer. Example: 5000, 100
                            // and 500 ms allow a restart after 5600 ms.
                            if (((now - m_LastTipDisplay).TotalMilliseconds) > (this.SDKForm.WizardToolTip.AutoPopDelay +
                                this.SDKForm.WizardToolTip.ReshowDelay + this.SDKForm.WizardToolTip.InitialDelay))
                            {
                                m_ToolTipProgress = ToolTipProgress.Unshown;
                            }
                            break;
                        }
                    default:
                        {
                            break;
                        }
                }
                switch (m_ToolTipProgress)
                {
                    case ToolTipProgress.Unshown:
                        {
                            m_ToolTipTimer.Interval = SDKForm.WizardToolTip.InitialDelay;
                            // keep track of current location to show tip when interval elapses.
                            m_ToolTipLocation = this.PointToClient(Cursor.Position);
                            m_ToolTipLocation.Y += 10;
                            m_ToolTipProgress = ToolTipProgress.Showing;
                            m_LastTipDisplay = DateTime.UtcNow;
                            m_ToolTipTimer.Start();
                            break;
                        }
                    default:
                        {
                            break;
                        }
                }
            }
        }
        /// <summary>
        /// Children also raise MouseLeave when the pointer moves between a label and a combo, so
        /// the tip is hidden only when the cursor is on or outside the edge of this control's
        /// client area.
        /// </summary>
        private void Control_MouseLeave(object sender, EventArgs e)
        {
            bool ok = false;
            Point mp = this.PointToClient(Cursor.Position);
            if (mp.X <= this.ClientRectangle.Left ||
                mp.X >= this.ClientRectangle.Right ||
                mp.Y <= this.ClientRectangle.Top ||
                mp.Y >= this.ClientRectangle.Bottom)
            {
                ok = true;
            }
            if (ok)
            {
                HideToolTip();
            }
        }
        /// <summary>
        /// Any click on the control or its children hides the tip.
        /// </summary>
        private void Control_MouseDown(object sender, MouseEventArgs e)
        {
            HideToolTip();
        }

        /// <summary>
        /// The state is reset even without a tooltip object, so a pending tick will not show the
        /// tip.
        /// </summary>
        private void HideToolTip()
        {
            if (SDKForm != null && SDKForm.WizardToolTip != null)
            {
                SDKForm.WizardToolTip.Hide(this);
            }
            m_ToolTipProgress = ToolTipProgress.Unshown;
        }

        /// <summary>
        /// Revalidates when the control is enabled or disabled: disabling clears the error through
        /// IsValid, and enabling shows any current error. Nothing happens while the parameter ID is
        /// not valid.
        /// </summary>
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            if (m_parameterID.IsValid)
            {
                this.IsValid();
            }
        }
        #endregion

        // The following code was generated by the visual studio designer
        #region Windows Form Designer generated code
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Created in InitializeComponent; the combos are owner-drawn drop-down lists, so the user
        /// can only pick listed entries.
        /// </summary>
        private System.Windows.Forms.Label BitLabel;
        private System.Windows.Forms.ComboBox BitComboBox;
        private System.Windows.Forms.Label ParameterLabel;
        private System.Windows.Forms.ComboBox ParameterComboBox;
        private System.Windows.Forms.Label SlotLabel;
        private System.Windows.Forms.ComboBox SlotComboBox;

        /// <summary>
        /// This method is required by the Windows Form Designer.
        /// Do not modify the contents of this method with the code editor.
        /// </summary>        
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ParameterIndirectControl));
            this.BitLabel = new System.Windows.Forms.Label();
            this.BitComboBox = new System.Windows.Forms.ComboBox();
            this.ParameterLabel = new System.Windows.Forms.Label();
            this.ParameterComboBox = new System.Windows.Forms.ComboBox();
            this.SlotLabel = new System.Windows.Forms.Label();
            this.SlotComboBox = new System.Windows.Forms.ComboBox();
            this.SuspendLayout();
            // 
            // BitLabel
            // 
            this.BitLabel.AccessibleDescription = null;
            this.BitLabel.AccessibleName = null;
            resources.ApplyResources(this.BitLabel, "BitLabel");
            this.BitLabel.Font = null;
            this.BitLabel.Name = "BitLabel";
            this.BitLabel.MouseLeave += new System.EventHandler(Control_MouseLeave);
            this.BitLabel.MouseDown += new MouseEventHandler(Control_MouseDown);
            this.BitLabel.MouseHover += new System.EventHandler(Control_MouseHover);
            // 
            // BitComboBox
            // 
            this.BitComboBox.AccessibleDescription = null;
            this.BitComboBox.AccessibleName = null;
            resources.ApplyResources(this.BitComboBox, "BitComboBox");
            this.BitComboBox.BackgroundImage = null;
            this.BitComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.BitComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.BitComboBox.Font = null;
            this.BitComboBox.FormattingEnabled = true;
            this.BitComboBox.Name = "BitComboBox";
            this.BitComboBox.MouseHover += new System.EventHandler(Control_MouseHover);
            this.BitComboBox.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.BitComboBox_DrawItem);
            this.BitComboBox.MouseDown += new MouseEventHandler(Control_MouseDown);
            this.BitComboBox.MouseLeave += new System.EventHandler(Control_MouseLeave);
            // 
            // ParameterLabel
            // 
            this.ParameterLabel.AccessibleDescription = null;
            this.ParameterLabel.AccessibleName = null;
            resources.ApplyResources(this.ParameterLabel, "ParameterLabel");
            this.ParameterLabel.Font = null;
            this.ParameterLabel.Name = "ParameterLabel";
            this.ParameterLabel.MouseLeave += new System.EventHandler(Control_MouseLeave);
            this.ParameterLabel.MouseDown += new MouseEventHandler(Control_MouseDown);
            this.ParameterLabel.MouseHover += new System.EventHandler(Control_MouseHover);
            // 
            // ParameterComboBox
            // 
            this.ParameterComboBox.AccessibleDescription = null;
            this.ParameterComboBox.AccessibleName = null;
            resources.ApplyResources(this.ParameterComboBox, "ParameterComboBox");
            this.ParameterComboBox.BackgroundImage = null;
            this.ParameterComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.ParameterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ParameterComboBox.Font = null;
            this.ParameterComboBox.FormattingEnabled = true;
            this.ParameterComboBox.Name = "ParameterComboBox";
            this.ParameterComboBox.MouseHover += new System.EventHandler(Control_MouseHover);
            this.ParameterComboBox.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.ParameterComboBox_DrawItem);
            this.ParameterComboBox.MouseDown += new MouseEventHandler(Control_MouseDown);
            this.ParameterComboBox.MouseLeave += new System.EventHandler(Control_MouseLeave);
            // 
            // SlotLabel
            // 
            this.SlotLabel.AccessibleDescription = null;
            this.SlotLabel.AccessibleName = null;
            resources.ApplyResources(this.SlotLabel, "SlotLabel");
            this.SlotLabel.Font = null;
            this.SlotLabel.Name = "SlotLabel";
            this.SlotLabel.MouseLeave += new System.EventHandler(Control_MouseLeave);
            this.SlotLabel.MouseDown += new MouseEventHandler(Control_MouseDown);
            this.SlotLabel.MouseHover += new System.EventHandler(Control_MouseHover);
            // 
            // SlotComboBox
            // 
            this.SlotComboBox.AccessibleDescription = null;
            this.SlotComboBox.AccessibleName = null;
            resources.ApplyResources(this.SlotComboBox, "SlotComboBox");
            this.SlotComboBox.BackgroundImage = null;
            this.SlotComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.SlotComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.SlotComboBox.Font = null;
            this.SlotComboBox.FormattingEnabled = true;
            this.SlotComboBox.Name = "SlotComboBox";
            this.SlotComboBox.MouseHover += new System.EventHandler(Control_MouseHover);
            this.SlotComboBox.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.SlotComboBox_DrawItem);
            this.SlotComboBox.MouseDown += new MouseEventHandler(Control_MouseDown);
            this.SlotComboBox.MouseLeave += new System.EventHandler(Control_MouseLeave);
            // 
            // ParameterIndirectControl
            // 
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = null;
            this.Controls.Add(this.BitLabel);
            this.Controls.Add(this.BitComboBox);
            this.Controls.Add(this.ParameterLabel);
            this.Controls.Add(this.ParameterComboBox);
            this.Controls.Add(this.SlotLabel);
            this.Controls.Add(this.SlotComboBox);
            this.Font = null;
            this.Name = "ParameterIndirectControl";
            this.MouseLeave += new System.EventHandler(Control_MouseLeave);
            this.MouseDown += new MouseEventHandler(Control_MouseDown);
            this.MouseHover += new System.EventHandler(Control_MouseHover);
            this.ResumeLayout(false);

        }
        #endregion


        #region IParameterControl Members

        /// <summary>
        /// Forwards the interface call to Control.Focus and returns whether focus was set.
        /// </summary>
        bool IParameterControl.Focus()
        {
            return Focus();
        }

        #endregion
    }

}
