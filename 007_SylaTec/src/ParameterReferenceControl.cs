/*
 * Lets the user choose a reference target, a slot (port) from a drop-down list and a parameter
 * number typed into a text box, and stores the pair as the internal value of one configured
 * reference parameter. Initialize binds to the cached parameter held by the API form, fills both
 * inputs from the drive's current value and subscribes to value-change and page-removed events,
 * while Uninitialize and Dispose undo those subscriptions. Every slot or number edit goes through
 * Set_m_CurrentValue, which keeps the text box enabled state in step and raises the link and
 * display-string events. IsValid checks the value and posts any message through SetError.
 * OnValidating, ApplyChanges and WriteToParameter then push the value to the cached parameter or
 * the device. Apply/cancel mode snapshots the value so CancelChanges can restore it, and a
 * one-shot timer shows a hover tooltip shared by all child controls.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Diagnostics;
using System.Collections;
using System.Globalization;
using System.Drawing.Design;
using System.Drawing.Printing;
using ZenmeTro;


namespace SylaTec
{
    /// <summary>
    /// A Parameter Reference Control allows you to select an SDK parameter. 
    /// There are two parts to the control: a slot selector and a parameter selector. 
    /// The user first selects a slot that the parameter is attached to. 
    ///	Once the user has chosen a slot, the parameter selector will show a 
    /// list of all valid parameters available for that specific drive.
    /// </summary>
    [ToolboxBitmap(typeof(ParameterReferenceControl), "ParameterReferenceControl.bmp"), DefaultProperty("ParameterID")]
    public class ParameterReferenceControl : UserControl,  IParameterControl, ILinkedControl, ICollapsibleControl
    {
        /// <summary>
        /// True while cp_ParameterValue_IDChangeEvent is subscribed to the cached parameter;
        /// Initialize sets it, and Uninitialize and Dispose clear it when they unsubscribe.
        /// </summary>
        private bool m_bDoesGetUpdates;
        /// <summary>
        /// True once the page-removed handler is attached, so Initialize attaches it at most once
        /// and Dispose knows to detach it.
        /// </summary>
        private bool m_bAttachedToWizardRemove;
        /// <summary>
        /// Set only at the end of a successful Initialize, which makes later Initialize calls
        /// return true at once; Uninitialize clears it so the next call binds again.
        /// </summary>
        protected bool bIsInitialized;
        protected bool keepFocusWhenInvalid;
        /// <summary>
        /// Internal value captured by SetApplyCancelMode(true) and restored by CancelChanges.
        /// </summary>
        private int m_PreviousValue;
        /// <summary>
        /// While true, OnValidating does not copy the value into the cached parameter; ApplyChanges
        /// and CancelChanges clear it temporarily and then restore it.
        /// </summary>
        private bool m_bIsApplyCancelMode;
        /// <summary>
        /// GetAppliedChanges returns an empty list until this is set by a successful write or an
        /// immediate-commit validation.
        /// </summary>
        protected bool bHasWrittenValue;
        /// <summary>
        /// True only while Initialize runs past its early-return checks.
        /// </summary>
        protected bool initializing;
        protected RADrvAPIForm apiForm;
        protected WizardPage wizardPage;
        /// <summary>
        /// Last message given to SetError; the AuxiliaryError setter shows it again once the
        /// auxiliary error is cleared.
        /// </summary>
        private string m_Error;
        private ToolTipProgress m_ToolTipProgress;
        /// <summary>
        /// UTC time at which a hover last armed the tooltip timer; Control_MouseHover uses it to
        /// decide whether a Showing state has expired.
        /// </summary>
        private DateTime m_LastTipDisplay;
        private System.Windows.Forms.Timer m_ToolTipTimer;
        private Point m_ToolTipLocation;
        private System.ComponentModel.IContainer components;
        private Label ParameterLabel;
        private Label SlotLabel;
        private ComboBox SlotComboBox;
        private TextBox ParamTextBox;
        private Label ValueLabel;
        private Label ParamNameLabel;
        /// <summary>
        /// Last text accepted in ParamTextBox; the TextChanged handler reverts to it on non-digit
        /// input and skips events whose text equals it.
        /// </summary>
        private string lastText = "";
        protected ParameterID m_parameterID = new ParameterID();
        protected ParameterID m_parameterIDLink = new ParameterID();
        /// <summary>
        /// Caption of the disabled choice in the slot list and name label; Initialize replaces the
        /// resource default with the device's zero or disabled text when that read succeeds.
        /// </summary>
        private string m_sZeroText = My.Resources.WizardControlsResource.Disabled;
        /// <summary>
        /// Tooltip text built by UpdateToolTip and shown by the timer tick.
        /// </summary>
        private string m_tooltip = "";

        public ParameterReferenceControl()
        {
            InitializeComponent();

            // Lines the combo box, text box and name label up in one column just right of the
            // widest caption label, plus the margins between them. For example, labels ending at
            // 40, 55 and 48 with margins of 3 and 3 give a column at 61.
            int xOffset = Math.Max(SlotLabel.Right, ParameterLabel.Right);
            xOffset = Math.Max(xOffset, ValueLabel.Right);
            xOffset += SlotLabel.Margin.Right + SlotComboBox.Margin.Left;
            SlotComboBox.Left = xOffset;
            ParamTextBox.Left = xOffset;
            ParamNameLabel.Left = xOffset;
            // The slot list and name label fill the rest of the client width, less the right
            // margin and padding; the text box keeps its designer width.
            int boxWidth = this.ClientRectangle.Width - SlotComboBox.Margin.Right - this.Padding.Right - xOffset;
            SlotComboBox.Width = boxWidth;
            ParamNameLabel.Width = boxWidth;

            // The timer is one-shot in effect: hover starts it with the tooltip's initial delay,
            // and the tick stops it before showing the tip.
            m_ToolTipTimer = new System.Windows.Forms.Timer();
            m_ToolTipTimer.Tick += new EventHandler(m_ToolTipTimer_Tick);
        }

        /// <summary>
        /// Read only by OnValidating, which then selects the text of the field at fault; validation
        /// itself is not cancelled by this flag.
        /// </summary>
        [Description("When true prevents the ParameterReferenceControl from loosing focus if its value is invalid for the parameter it represents.")]
        public bool KeepFocusWhenInvalid
        {
            get
            {
                    return keepFocusWhenInvalid;
            }
            set
            {
                    keepFocusWhenInvalid=value;
            }
        }

        /// <summary>
        /// Pushes the current internal value to the device through the API form. The checks run in
        /// order: enabled, form, device access, parameter number of at least 1, port in range, then
        /// IsValid. Each check after the first returns AtLeastOneMinorError without writing.
        /// </summary>
        public WriteResult WriteToParameter()
        {
            WriteResult writeResult = new WriteResult();

            // A disabled control is skipped with only a trace line, returning the WriteResult as
            // constructed.
            if (Enabled == false)
            {
                System.Diagnostics.Trace.WriteLine(string.Format("Not writing parameterID \"{0}:{1}\" because the control for it is disabled.", m_parameterID.Port, m_parameterID.Number));
                return writeResult;
            }

            if (this.SDKForm == null)
            {
                writeResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return writeResult;
            }


            if (this.SDKForm.DeviceAccessObj == null)
            {
                writeResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return writeResult;
            }

            if (m_parameterID.Number < 1)
            {
                writeResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return writeResult;
            }


            if ((m_parameterID.Port < 0) || (m_parameterID.Port >= DeviceAccess.PortCount))
            {
                writeResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return writeResult;
            }

            // IsValid also posts its message to the error provider, so a write refused here still
            // shows the reason.
            if (IsValid() == false)
            {
                writeResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return writeResult;
            }

            // The write is done on the merged internal value, not on the separate slot and
            // parameter parts.
            writeResult = this.SDKForm.WriteInternalValueToParameter(m_CurrentValue.InternalValue, m_parameterID);

            // The message is chosen by parameter kind, diagnostic first, then virtual, then
            // general, and is formatted with the value and the parameter number; ControlWithError
            // lets the caller point back at this control.
            if (writeResult.HasAnyErrors == true)
            {
                string errorMessage;
                if (m_parameterID.Diagnostic == true)
                {
                    errorMessage = My.Resources.WizardControlsResource.write_string_error_AsDiag;
                }
                else if (m_parameterID.Virtual == true)
                {
                    errorMessage = My.Resources.WizardControlsResource.write_string_error_AsVirt;
                }
                else
                {
                    errorMessage = My.Resources.WizardControlsResource.write_string_error;
                }
                this.SetError(string.Format(errorMessage, m_CurrentValue.InternalValue, m_parameterID.Number));
                writeResult.ControlWithError = this;
            }

            if (writeResult.HasAnySuccessfulWrites == true)
            {
                bHasWrittenValue = true;
            }

            return writeResult;
        }

        /// <summary>
        /// Initialize returns at once when already initialized, so this only rebinds after
        /// Uninitialize has run or an earlier attempt failed.
        /// </summary>
        public virtual void DeviceContextSet()
        {
            if (m_parameterID.Number > 0)
            {
                Initialize();
            }
        }

        /// <summary>
        /// The condition reduces to "disabled or parameter number below 1"; otherwise the form
        /// compares the current internal value with the parameter's own.
        /// </summary>
        public ArrayList GetPendingChanges()
        {
            if ((Enabled == false) || ((Enabled == true) && (m_parameterID.Number < 1)))
            {
                return new ArrayList();
            }
            return this.SDKForm.GetPendingChangesForParameterRawValue(m_parameterID, m_CurrentValue.InternalValue);
        }

        /// <summary>
        /// Asks the form only once a value has been written, so an unedited control reports
        /// nothing.
        /// </summary>
        public ArrayList GetAppliedChanges()
        {
            if (bHasWrittenValue)
            {
                return this.SDKForm.GetAppliedChangesForParameterRaw(m_parameterID);
            }
            return new ArrayList();
        }

        /// <summary>
        /// Returns at most one entry, the port and number of this control's own parameter, not the
        /// referenced target.
        /// </summary>
        public ParametersCollection GetUsedParameters()
        {
            ParametersCollection rList = new ParametersCollection();
            if (m_parameterID.Number < 1)
            {
                return rList;
            }

            rList.Add(m_parameterID.Port, m_parameterID.Number);
            return rList;
        }

        /// <summary>
        /// Uses ParameterID.IsValid instead of the number check used in GetUsedParameters.
        /// </summary>
        public List<ParameterID> GetUsedParameterIDs()
        {
            List<ParameterID> rList = new List<ParameterID>();

            if (m_parameterID.IsValid)
            {
                rList.Add(m_parameterID);
            }
            return rList;
        }

		/// <summary>
		/// Holds the chosen slot and parameter as one internal value; Slot and Parameter are edited
		/// separately, and InternalValue is what gets compared, written and restored. It starts at
		/// -1 parts until Initialize loads the drive value.
		/// </summary>
		IndirectValue m_CurrentValue = new IndirectValue(false, -1, -1, -1);

		/// <summary>
		/// Error set from outside the control; while non-empty it is shown instead of the control's
		/// own m_Error.
		/// </summary>
		private string m_AuxError = "";
        /// <summary>
        /// extra error for this control
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Description("extra error for this control")]
        public string AuxiliaryError
        {
            get
            {
                return m_AuxError;
            }
            set
            {
                // Null is stored as an empty string, so the getter never returns null and the
                // IsNullOrEmpty test below only has to handle empty.
                if (value == null)
                {
                    m_AuxError = "";
                }
                else
                {
                    m_AuxError = value;
                }

                //added check because wizard factory adds this control during load, so we need to check before we set this
                if (SDKForm != null && SDKForm.WizardErrorProvider != null)
                {
                    // An auxiliary error takes precedence; clearing it brings back the control's
                    // own last error.
                    if (!string.IsNullOrEmpty(m_AuxError))
                    {
                        SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                    }
                    else
                    {
                        SDKForm.WizardErrorProvider.SetError(this, m_Error);
                    }
                }
                this.OnDisplayStringChanged(EventArgs.Empty);
            }
        }


        /// <summary>
        /// Binds the control to its cached parameter and fills the inputs. It returns false in the
        /// designer, without an API form, or with a parameter number below 1, and true at once if
        /// already initialized. A port of -1 is replaced by the form's PortNumber, keeping the
        /// number and type.
        /// </summary>
        public bool Initialize()
        {
            if (this.DesignMode)
            {
                return false;
            }
            if (bIsInitialized)
            {
                return true;
            }

            if (this.SDKForm == null)
            {
                return false;
            }

            if (this.m_parameterID.Port == -1)
            {
                m_parameterID = new ParameterID(this.SDKForm.PortNumber, this.m_parameterID.Number, this.m_parameterID.Type);
            }

            if (m_parameterID.Number < 1)
            {
                return false;
            }

            initializing = true;
            bool bSuccess = true;

            // bSuccess stays true only if device access exists, the port is in range, the cached
            // parameter exists, it is an extended parameter reference and its minimum is not
            // negative; each later check runs only if the earlier ones passed.
            if (this.SDKForm.DeviceAccessObj == null)
            {
                bSuccess = false;
            }

            if (bSuccess == true)
            {
                if ((m_parameterID.Port < 0) || (m_parameterID.Port >= DeviceAccess.PortCount))
                {
                    bSuccess = false;
                }
            }

            CachedParameter pCachedParm = this.SDKForm.GetCachedParameter(m_parameterID);
            if (bSuccess == true && pCachedParm == null)
            {
                bSuccess = false;
            }
            if (bSuccess == true && pCachedParm.ExtendedDescriptorAttributes.IsExtendedParameterReference == false)
            {
                bSuccess = false;
            }

            if (bSuccess == true && pCachedParm.pi.nMinValue < 0)
            {
                bSuccess = false;
            }
            if (bSuccess)
            {
                // The drive value is loaded before LoadSlotCB and LoadParameterTB because both
                // choose their selection and text from m_CurrentValue.
                m_CurrentValue.InternalValue = pCachedParm.DriveInternalValue;

                string me = "";
                // UseZeroText decides which device text replaces m_sZeroText; a return of 0 counts
                // as success, and on failure the previous text stays.
                if (pCachedParm.pi.extendedDescriptorAttributes.UseZeroText == true)
                {
                    if (this.SDKForm.DeviceAccessObj.ReadZeroText(m_parameterID, out me) == 0)
                    {
                        m_sZeroText = me;
                    }
                }
                else
                {
                    if (this.SDKForm.DeviceAccessObj.ReadDisabledText(m_parameterID, out me) == 0)
                    {
                        m_sZeroText = me;
                    }
                }

                // The slot handler is attached only after LoadSlotCB has made its selection, so
                // that initial selection does not run it.
                bSuccess = LoadSlotCB();
                if (SlotComboBox.Enabled == true)
                {
                    SlotComboBox.SelectedValueChanged += new EventHandler(SlotComboBox_SelectedValueChanged);
                }

                if (bSuccess == true)
                {
                    bSuccess = LoadParameterTB();
                }
                if (ParamTextBox.Enabled == true)
                {
                    ParamTextBox.TextChanged += new EventHandler(ParamTextBox_TextValueChanged);
                }

                UpdateParamLabel();
            }

            // The tooltip is rebuilt even when binding failed.
            UpdateToolTip();


            // Subscribing once to page removal makes removing the page call Uninitialize.
            if (this.wizardPage != null && m_bAttachedToWizardRemove == false)
            {
                this.wizardPage.WizardPageRemoved += new EventHandler(wizardPage_WizardPageRemoved);
                m_bAttachedToWizardRemove = true;
            }

            // The change subscription is made only on success and only once, so later changes to
            // the cached value reload this control's inputs.
            if ((bSuccess == true) && (m_bDoesGetUpdates == false))
            {
                pCachedParm.ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                m_bDoesGetUpdates = true;
            }

            // Listeners receive the current link target on each attempt, including a failing one.
            if (ParameterLinkChangeEvent != null)
            {
                this.OnParameterLinkChangeEvent(new ParameterLinkEventArgs(ParameterLinkID));
                this.OnDisplayStringChanged(EventArgs.Empty);
            }

            // On failure IsValid runs so the error provider shows why; bIsInitialized stays false,
            // so the next call tries again.
            if (bSuccess == false)
            {
                this.IsValid();
                initializing = false;
                return false;
            }
            
            initializing = false;

            bIsInitialized = true;

            return true;
        }



        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
        }


        
        /// <summary>
        /// Setting a different ID unbinds from the old parameter first. It rebinds at once only if
        /// the wizard page is already loaded; otherwise Initialize is left to a later call. An
        /// equal ID is ignored.
        /// </summary>
        [Description("The parameter that this ParameterTextBox is for.")]
        public ParameterID ParameterID
        {
            get
            {
                return m_parameterID;
            }
            set
            {
                if (m_parameterID.Equals(value) == false)
                {
                    Uninitialize();
                    m_parameterID = value;
                    if (this.wizardPage != null && this.wizardPage.WizardPageLoaded == true)
                    {
                        Initialize();
                    }
                }
            }
        }

        /// <summary>
        /// Builds a new ParameterID from the slot and parameter parts on every read, and returns
        /// null when the value is disabled. For example, slot 2 and parameter 15 give
        /// ParameterID(2, 15, false, true); slot 0 gives false as the last argument.
        /// </summary>
        [Browsable(false)]
        public ParameterID ParameterLinkID
        {
            get
            {
                if (m_CurrentValue.IsDisabled)
                {
                    return null;
                }
                else
                {
                    ParameterID retVal = new ParameterID(m_CurrentValue.Slot, m_CurrentValue.Parameter, false, m_CurrentValue.Slot > 0 ? true : false);
                    return retVal;
                }
            }
        }
        
        /// <summary>
        /// When the value is invalid and KeepFocusWhenInvalid is set, this selects the text of the
        /// field at fault: the slot list when no slot is chosen and the value isn't disabled,
        /// otherwise the text box. When the value is valid outside apply/cancel mode, it copies the
        /// value into the cached parameter. Under immediate commit a refused set cancels
        /// validation, keeping focus, and a successful one marks the value written.
        /// </summary>
        protected override void OnValidating(System.ComponentModel.CancelEventArgs e)
        {
            if (this.DesignMode == true)
            {
                return;
            }
            if (IsValid() == false)
            {
                if (KeepFocusWhenInvalid == true)
                {
                    if ( (SlotComboBox.SelectedIndex < 0)&&(m_CurrentValue.IsDisabled == false) )
                    {
                        SlotComboBox.SelectAll();
                    }
                    else
                    {
                        ParamTextBox.SelectAll();
                    }
                }
            }

            if ((m_bIsApplyCancelMode == false)&&(IsValid() == true))
            {
                if ((Enabled == true) && (m_parameterID.Number > 0) && (m_parameterID.Port > -1) && (m_parameterID.Port < DeviceAccess.PortCount))
                {
                    CachedParameter pCachedParm = this.SDKForm.GetCachedParameter(m_parameterID);
                    if (pCachedParm != null)
                    {
                        bool bSucceed = pCachedParm.SetInternalValue(m_CurrentValue.InternalValue);
                        if (this.SDKForm.IsImmediateCommit == true)
                        {
                            if (bSucceed == false)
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
            }

            base.OnValidating(e);
        }



        /// <summary>
        /// Clears the tooltip, drops the change subscription and resets bIsInitialized so the next
        /// Initialize binds again. Any early return leaves bIsInitialized as it was.
        /// </summary>
        protected void Uninitialize()
        {
            if ((this.DesignMode == true) ||
                (this.SDKForm == null) || 
                (m_parameterID.Number < 1) || 
                (this.SDKForm.DeviceAccessObj == null))
            {
                return;
            }


            if (m_parameterID.Port < 0 || m_parameterID.Port >= DeviceAccess.PortCount)
            {
                return;
            }
            CachedParameter pCachedParm = this.SDKForm.GetExistingCachedParameter(m_parameterID);
            if (pCachedParm == null)
            {
                return;
            }
            if (this.SDKForm.WizardToolTip != null)
            {
                this.SDKForm.WizardToolTip.SetToolTip(this, "");
            }
            if (m_bDoesGetUpdates == true)
            {
                pCachedParm.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                m_bDoesGetUpdates = false;
            }


            bIsInitialized = false;
        }

		/// <summary>
		/// Get the API object
		/// </summary>
		[Browsable(false)]
		public RADrvAPIForm SDKForm
		{
			get
			{
				// The first successful lookup fills and caches both apiForm and wizardPage; while
				// the form is still null, each access looks it up again.
				if(apiForm == null)
				{
					RADrvAPIForm.GetWizardAPIFormAndPage(this, out this.apiForm, out this.wizardPage);
				}
				return this.apiForm;
			}
		}

        [Browsable(false)]
        public WizardPage WizardPage
        {
            get
            {
                // Uses the same lookup as SDKForm, so reading either property fills both fields.
                if (wizardPage == null)
                {
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out this.apiForm, out this.wizardPage);
                }
                return this.wizardPage;
            }
        }

		/// <summary>
		/// The slot comes from the selected item's EnumValue, which is -1 for the disabled entry;
		/// the parameter part is kept. IsValid runs even when nothing is selected, so a cleared
		/// selection shows its error.
		/// </summary>
		private void SlotComboBox_SelectedValueChanged(object sender, EventArgs e)
		{
			if(SlotComboBox.SelectedItem != null)
			{
				int newSlot = ((EnumeratedParameterItem)SlotComboBox.SelectedItem).EnumValue;
				this.Set_m_CurrentValue(newSlot, m_CurrentValue.Parameter);
				
                UpdateParamLabel();
            }
			IsValid();
		}

		/// <summary>
		/// Handles typing in the parameter box. It ignores edits before the page or form is loaded,
		/// and edits that leave the text equal to lastText, which also ends the extra call caused
		/// when the handler itself writes Text. prevParamValue holds the current slot, which is
		/// then used to look up the upper bound.
		/// </summary>
		private void ParamTextBox_TextValueChanged(object sender, EventArgs e)
		{
            int prevParamValue = 0;
			int newParamValue = 0;

            prevParamValue = m_CurrentValue.Slot;
            newParamValue = m_CurrentValue.Parameter;

            bool initialized = false;
            if (wizardPage != null && wizardPage.WizardPageLoaded == true)
            {
                initialized = true;
            }
            else if (SDKForm != null && SDKForm.IsLoaded == true)
            {
                initialized = true;
            }

            if (this.DesignMode == true ||
                initialized == false)
            {
                return;
            }
            if (ParamTextBox.Text == lastText)
            {
                return;
            }

            // Works out where the caret goes if the text is reverted. For example, with lastText
            // "12", typing "a" after the 1 gives "1a2" with the caret at 2, so x = 2 - (3 - 2) = 1
            // and the caret returns to between 1 and 2.
            int x = ParamTextBox.SelectionStart - (ParamTextBox.Text.Length - lastText.Length);

            if (x < 0)
            {
                x = 0;
            }

            // NumberStyles.None accepts digits only, with no sign, spaces or separators. Empty
            // text is let through and leaves newParamValue at 0, because TryParse outputs 0 on
            // failure.
            if (int.TryParse(ParamTextBox.Text, NumberStyles.None, NumberFormatInfo.CurrentInfo, out newParamValue) == false && ParamTextBox.Text.Length > 0)
            {
                ParamTextBox.Text = lastText;
            }

            // After the check at the top, the text can equal lastText here only if it was just
            // reverted, so this restores the caret only for rejected input.
            if (ParamTextBox.Text == lastText)
            {
                ParamTextBox.SelectionStart = x;
            }
            else
            {
                // The upper bound defaults to 9999 and is replaced by the device's last parameter
                // number when a link target exists. A larger number is clamped and written back,
                // so with 9999 typing 12345 leaves 9999 in the box.
                ParameterID pMax = new ParameterID(0, 9999, false, false);
                if (ParameterLinkID != null)
                {
                    this.SDKForm.DeviceAccessObj.GetLastParameterNumber(prevParamValue, ParameterLinkID.Type, out pMax);
                }
                if (newParamValue > pMax.Number)
                {
                    newParamValue = pMax.Number;
                    ParamTextBox.Text = newParamValue.ToString();
                }


                // lastText is updated before Set_m_CurrentValue so that events raised from there
                // see the accepted text.
                lastText = newParamValue.ToString();

                
                this.Set_m_CurrentValue(m_CurrentValue.Slot, newParamValue);
                
                UpdateParamLabel();
                
                // The page is marked dirty only when the page and form are loaded and the form is
                // not in immediate-commit mode.
                if (this.wizardPage != null && this.wizardPage.WizardPageLoaded && this.SDKForm != null && this.SDKForm.IsLoaded && (
                    this.SDKForm.IsImmediateCommit == false))
                {
                    this.wizardPage.Dirty = true;
                }
            }

            // Revalidates only while an error is shown, so typing can clear a stale error without
            // posting new ones for every half-typed number.
            if (wizardPage != null)
            {
                if (this.wizardPage.WizardPageLoaded && this.WizardPage.WizardPageLoaded && this.wizardPage.WizardErrorProvider.GetError(this).Length > 0)
                {
                    IsValid();
                }
            }
            else if (SDKForm != null)
            {
                if (SDKForm.IsLoaded && SDKForm.WizardErrorProvider.GetError(this).Length > 0)
                {
                    IsValid();
                }

            }
        }

        /// <summary>
        /// Sets the name label: the disabled text when there is no link, blank in the designer or
        /// without a form, and otherwise the referenced parameter's name or a message saying why
        /// there is none. The owning parameter's writable-reference flag decides whether a
        /// read-only target shows a read-only notice instead of its name.
        /// </summary>
        protected void UpdateParamLabel()
        {
            if (ParameterLinkID == null)
            {
                ParamNameLabel.Text = m_sZeroText;
            }
            else if (this.DesignMode || 
                        SDKForm == null || 
                        ParameterID == null ||
                        ParameterLinkID.Number < 1 || 
                        ParameterLinkID.Port < 0)
            {
                ParamNameLabel.Text = "";
            }
            else
            {
                bool pExists = false;
                CachedParameter CachedParm = null;
                CachedParameter cpReferencedParm = null;
                if (ParameterID != null)
                {
                    apiForm.DeviceAccessObj.GetDoesParameterExists(ParameterID, out pExists);
                }
                if (pExists == true)
                {
                    CachedParm = this.SDKForm.GetCachedParameter(ParameterID);
                }
                apiForm.DeviceAccessObj.GetDoesParameterExists(ParameterLinkID, out pExists);
                if (pExists == true)
                {
                    cpReferencedParm = this.SDKForm.GetCachedParameter(ParameterLinkID);
                }
                int[] pPortsInUse = null;
                bool bPortInUse = false;
                this.SDKForm.DeviceAccessObj.GetPortsInUse(out pPortsInUse);
                // Linear scan of the ports in use; the link's port must be among them before any
                // name is looked up.
                foreach (int port in pPortsInUse)
                {
                    if (port == ParameterLinkID.Port)
                    {
                        bPortInUse = true;
                    }
                }
                if (!bPortInUse)
                {
                    ParamNameLabel.Text = string.Format(My.Resources.WizardControlsResource.InvalidPortNonExistant, ParameterLinkID.Port);
                }
                else if (cpReferencedParm != null)
                {
                    if (CachedParm.pi.extendedDescriptorAttributes.IsWritableReferencedParameter == true)
                    {
                        if (cpReferencedParm.pi.descriptorAttributes.bParameterWritableType == true)
                        {
                            ParamNameLabel.Text = cpReferencedParm.pi.strName;
                        }
                        else
                        {
                            ParamNameLabel.Text = string.Format(My.Resources.WizardControlsResource.InvalidParamReadOnly, cpReferencedParm.ParameterID.Number);
                        }
                    }
                    else
                    {
                        ParamNameLabel.Text = cpReferencedParm.pi.strName;
                    }
                }
                else
                {
                    // A number that is not cached is reported as out of range when it lies beyond
                    // the port's last parameter number, and as nonexistent otherwise. For example,
                    // with 200 as the last number, 250 is out of range and a missing 150 is
                    // nonexistent.
                    int maxParm;
                    this.SDKForm.DeviceAccessObj.GetLastParameterNumber(ParameterLinkID.Port, out maxParm);
                    if (ParameterLinkID.Number < 0 || ParameterLinkID.Number > maxParm)
                    {
                        ParamNameLabel.Text = string.Format(My.Resources.WizardControlsResource.InvalidParamOutOfRange, ParameterLinkID.Number);
                    }
                    else
                    {
                        ParamNameLabel.Text = string.Format(My.Resources.WizardControlsResource.InvalidParamNonExistant, ParameterLinkID.Number);
                    }
                }
            }
        }

		/// <summary>
		/// All slot and parameter edits pass through here. The text box is disabled whenever the
		/// value is disabled, and the link and display-string events are raised when the old and
		/// new link IDs compare unequal.
		/// </summary>
		private void Set_m_CurrentValue(int slot, int param)
		{
            ParameterID oldLinkID = ParameterLinkID;
			m_CurrentValue.Slot = slot;
			m_CurrentValue.Parameter= param;
            ParamTextBox.Enabled = !m_CurrentValue.IsDisabled;
            ParameterID newLinkID = ParameterLinkID;
            if (oldLinkID != newLinkID)
            {
                OnParameterLinkChangeEvent(new ParameterLinkEventArgs(newLinkID));
                OnDisplayStringChanged(EventArgs.Empty);
            }
		}

		/// <summary>
		/// Removing the page unbinds the control, so it stops tracking a parameter it no longer
		/// shows.
		/// </summary>
		private void wizardPage_WizardPageRemoved(object sender, EventArgs e)
		{
			this.Uninitialize();
		}

		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
                // The change and page-removed handlers are detached only when the cached parameter
                // is still found for this ID; the timer is disposed and set to null in every
                // disposing call.
                if (SDKForm != null)
                {
                    CachedParameter pCachedParm = this.SDKForm.GetExistingCachedParameter(m_parameterID);
                    if (pCachedParm != null)
                    {
                        if (m_bDoesGetUpdates == true)
                        {
                            pCachedParm.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                            m_bDoesGetUpdates = false;
                        }

                        if ((wizardPage != null) && (m_bAttachedToWizardRemove == true))
                        {
                            wizardPage.WizardPageRemoved -= new EventHandler(wizardPage_WizardPageRemoved);
                            m_bAttachedToWizardRemove = false;
                        }
                    }

                }
 
				if(components != null)
				{
					components.Dispose();
				}

                m_ToolTipTimer.Dispose();
                m_ToolTipTimer = null;
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Rebuilds the slot list: an optional disabled entry with value -1, then one entry per
		/// port in use. Port 0 is always a candidate; other ports are kept only if their device has
		/// the diagnostic descriptor and a RealDiagnostic last parameter number above 0. It returns
		/// false only when GetPortsInUse fails, and EndUpdate runs on both paths to match
		/// BeginUpdate.
		/// </summary>
		protected bool LoadSlotCB()
        {
            int retVal = 0;
            SlotComboBox.Items.Clear();
            SlotComboBox.BeginUpdate();

        
            int[] pPorts;
            string strDeviceConfigurationText;
            string strDeviceFamilyText;
            int newIdx;

            int prevSlot=0;
            prevSlot=m_CurrentValue.Slot; 

            CachedParameter cp = this.SDKForm.GetCachedParameter(this.ParameterID);
            if (cp.pi.extendedDescriptorAttributes.HideDisableSelection == false)
            {
                // -1 is the slot value of the disabled choice; the slot handler passes it on to
                // Set_m_CurrentValue.
                newIdx = SlotComboBox.Items.Add(new EnumeratedParameterItem(m_sZeroText, -1));
                if (m_CurrentValue.IsDisabled == true)
                {
                    SlotComboBox.SelectedIndex = newIdx;
                }
            }

            retVal = this.SDKForm.DeviceAccessObj.GetPortsInUse(out pPorts);
            if (retVal != 0)
            {
                SlotComboBox.EndUpdate();
                return false;
            }

            //build a list of slots that have the matching descriptor attributes.
            bool bHasIndirectDescriptor;
            bool bHasReferenceDescriptor;
            bool bHasDiagnosticDescriptor;
            ParameterID HighestUserLevelParam;
            foreach (int port in pPorts)
            {
                if(port>0)
                {
                    this.SDKForm.DeviceAccessObj.GetPortDeviceType(port, out bHasIndirectDescriptor, out bHasReferenceDescriptor, out bHasDiagnosticDescriptor);
                    if (bHasDiagnosticDescriptor == false)
                    {
                        continue;
                    }
                    HighestUserLevelParam = null;
                    this.SDKForm.DeviceAccessObj.GetLastParameterNumber(port, ParameterType.RealDiagnostic, out HighestUserLevelParam);
                    if (HighestUserLevelParam == null || HighestUserLevelParam.Number <= 0)
                    {
                        continue;
                    }
                }


                // Each entry is labelled "port - family text", falling back to the configuration
                // text; a port with neither text is left out.
                retVal = this.SDKForm.DeviceAccessObj.GetDeviceFamilyText(port, out strDeviceFamilyText);
                if (retVal == 0 && !string.IsNullOrEmpty(strDeviceFamilyText))
                {
                    newIdx = SlotComboBox.Items.Add(new EnumeratedParameterItem(port.ToString() + " - " + strDeviceFamilyText, port));
                    // Reselects the entry whose port equals the stored slot, unless the internal
                    // value is 0. If nothing matches, SelectedIndex stays -1 after the Clear,
                    // DrawItem shows "slot - Invalid", and IsValid reports that no item is
                    // selected.
                    if (prevSlot == port && m_CurrentValue.InternalValue != 0)
                    {
                        SlotComboBox.SelectedIndex = newIdx;
                    }
                }
                else
                {
                    retVal = this.SDKForm.DeviceAccessObj.GetDeviceConfigurationText(port, out strDeviceConfigurationText);
                    if (retVal == 0 && !string.IsNullOrEmpty(strDeviceConfigurationText))
                    {
                        newIdx = SlotComboBox.Items.Add(new EnumeratedParameterItem(port.ToString() + " - " + strDeviceConfigurationText, port));
                        if (prevSlot == port && m_CurrentValue.InternalValue != 0)
                        {
                            SlotComboBox.SelectedIndex = newIdx;
                        }
                    }
                }
            }

            SlotComboBox.EndUpdate();

            return true;
        }

		/// <summary>
		/// Shows the parameter part of the value, blank when it is 0 or less, and enables the box
		/// only when the value isn't disabled; it always returns true.
		/// </summary>
		protected bool LoadParameterTB() 
        {
            int prevParameterVal = m_CurrentValue.Parameter;

            if (prevParameterVal <= 0)
            {
                ParamTextBox.Text = "";
            }
            else
            {
                ParamTextBox.Text = prevParameterVal.ToString();
            }
            

            if (m_CurrentValue.IsDisabled == true)
            {
                ParamTextBox.Enabled = false;
            }
            else
            {
                ParamTextBox.Enabled = true;
            }

            return true;
        }


        /// <summary>
        /// Runs when the cached value changes elsewhere. A different internal value is taken over
        /// and the list, text, label and error are all rebuilt; an equal value is ignored.
        /// </summary>
        private void cp_ParameterValue_IDChangeEvent(object sender, ParameterValue_IDChangeEventArgs e)
        {
            if (m_CurrentValue.InternalValue != e.ParameterValue_ID.InternalValue)
            {
                m_CurrentValue.InternalValue = e.ParameterValue_ID.InternalValue;
                LoadSlotCB();
                LoadParameterTB();
                UpdateParamLabel();
                IsValid();
            }
        }


		/// <summary>
		/// Builds an optional line with the parameter number, when the form asks for numbers in
		/// tips, followed by the fixed hint text, then raises DisplayStringChanged.
		/// </summary>
		public void UpdateToolTip()
        {
            m_tooltip = "";
    
            CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
            string toolTip = "";
            
            if (this.SDKForm.ShowParameterNumberInTips == true)
            {
                toolTip = toolTip + ParameterID.ToString() + Environment.NewLine;
            }
            toolTip += My.Resources.WizardControlsResource.clk_show_choices;

            m_tooltip = toolTip;

            OnDisplayStringChanged(EventArgs.Empty);
        }

        /// <summary>
        /// Checks, in order: parameter number, form, device access, port range, cached parameter,
        /// reference kind, link port in use, slot chosen, text parses, internal value within min
        /// and max, and a target that exists or a disable that is allowed. The first failure
        /// returns false, usually after posting a message when an error provider exists; passing
        /// all checks clears the error.
        /// </summary>
        public bool IsValid()
        {
            if ( (Enabled) && (m_parameterID.Number < 1))
            {
                return false;
            }

            if (this.SDKForm == null)
            {
                Trace.WriteLine("Called IsValid() on ParameterTextBox that was not associated with a RADrvAPIForm!");
                return false;
            }

            // A disabled control clears its error but still runs the remaining checks, so its
            // result can still be false.
            if (Enabled == false)
            {
                SetError("");
            }

            if (this.SDKForm.DeviceAccessObj == null)
            {
                return false;
            }

            if ((m_parameterID.Port < 0) || (m_parameterID.Port >= DeviceAccess.PortCount))
            {
                return false;
            }

            CachedParameter pCachedParm = this.SDKForm.GetCachedParameter(m_parameterID);
            if (pCachedParm == null)
            {
                return false;
            }

            if (pCachedParm.ExtendedDescriptorAttributes.IsExtendedParameterReference == false)
            {
                if (this.SDKForm.WizardErrorProvider != null)
                {
                    SetError(string.Format(My.Resources.WizardControlsResource.paramererNotReference, m_parameterID.Number));
                }
                return false;
            }

            if (ParameterLinkID != null)
            {
                int[] pPortsInUse = null;
                bool bPortInUse = false;
                this.SDKForm.DeviceAccessObj.GetPortsInUse(out pPortsInUse);
                foreach (int port in pPortsInUse)
                {
                    if (port == ParameterLinkID.Port)
                    {
                        bPortInUse = true;
                    }
                }
                if (!bPortInUse)
                {
                    if (this.SDKForm.WizardErrorProvider != null)
                    {
                        SetError(string.Format(My.Resources.WizardControlsResource.InvalidPortNonExistant, ParameterLinkID.Port));
                    }
                    return false;
                }
            }

            if ((SlotComboBox.SelectedIndex < 0) && (m_CurrentValue.IsDisabled == false))
            {
                if (this.SDKForm.WizardErrorProvider != null)
                {
                    SetError(My.Resources.WizardControlsResource.no_item_sel);
                }
                return false;
            }
            // Empty text is parsed as "0". A parse failure returns false without a message, and
            // the range check below uses the stored internal value, not the parsed number.
            int xVal = 0;

            string tempStr = ParamTextBox.Text;
            if (tempStr.Length <= 0)
            {
                tempStr = "0";
            }


            if (int.TryParse(tempStr, NumberStyles.None, NumberFormatInfo.CurrentInfo, out xVal) == false)
            {
                return false;
            }
            // For example, with nMinValue 0 and nMaxValue 1000, an internal value of 1200 fails
            // with a message that shows 0 and 1000.
            int n = m_CurrentValue.InternalValue;
            if (n < pCachedParm.pi.nMinValue || n > pCachedParm.pi.nMaxValue)
            {
                if (this.SDKForm.WizardErrorProvider != null)
                {
                    SetError(string.Format(My.Resources.WizardControlsResource.val_AB_only_error, pCachedParm.pi.nMinValue, pCachedParm.pi.nMaxValue));
                }
                return false;
            }

            //test against the parameter we are setting: Does this parameter exist on the selected slot?
            bool pExists = false;
            CachedParameter cpReferencedParm = null;
            if (ParameterLinkID != null)
            {
                apiForm.DeviceAccessObj.GetDoesParameterExists(ParameterLinkID, out pExists);
                if (pExists == true)
                {
                    cpReferencedParm = this.SDKForm.GetCachedParameter(ParameterLinkID);
                }
                if (cpReferencedParm == null)
                {
                    if (this.SDKForm.WizardErrorProvider != null)
                    {
                        SetError(string.Format(My.Resources.WizardControlsResource.InvalidParamNonExistant, ParameterLinkID.Number));
                    }
                    return false;
                }
            }
            else
            {
                // With no link target, a disabled value is rejected when the parameter hides the
                // disable choice.
                if ((m_CurrentValue.IsDisabled == true) && (pCachedParm.pi.extendedDescriptorAttributes.HideDisableSelection == true))
                {
                    if (this.SDKForm.WizardErrorProvider != null)
                    {
                        SetError(string.Format(My.Resources.WizardControlsResource.ParameterCantBeDisabled, ParameterID.Number));
                    }
                    return false;
                }
            }


            if (SDKForm.WizardErrorProvider != null)
            {
                SetError("");
            }

            return true;
				
        }


        
        /// <summary>
        /// The list is owner-drawn. Index -1 draws the closed box with no matching entry as the
        /// disabled text or "slot - Invalid", and the brush is disposed in finally on every path.
        /// </summary>
        private void SlotComboBox_DrawItem(object sender, DrawItemEventArgs e)
        {
            e.DrawBackground();
            Brush brush = new SolidBrush(e.ForeColor);
            try
            {
                if (e.Index >= 0)
                {
                    e.Graphics.DrawString(SlotComboBox.Items[e.Index].ToString(), e.Font, brush, e.Bounds.Location);
                }
                else
                {
                    int port = 0;

                    port = m_CurrentValue.Slot;

                    if (m_CurrentValue.IsDisabled == true)
                    {
                        e.Graphics.DrawString(m_sZeroText, e.Font, brush, e.Bounds.Location);
                    }
                    else
                    {
                        e.Graphics.DrawString(port.ToString() + " - " + My.Resources.WizardControlsResource.Invalid, e.Font, brush, e.Bounds.Location);
                    }

                }

            }

            finally
            {
                brush.Dispose();
            }
            e.DrawFocusRectangle();            
        }
        
        [Description("Occurs when the Indirect's Paramter Link value is changed")]
        [Category("ChangeEvents")]
        public event ParameterLinkEventHandler ParameterLinkChangeEvent;

        /// <summary>
        /// Raised from Initialize, Set_m_CurrentValue, ApplyChanges and CancelChanges with the
        /// current link target, which may be null.
        /// </summary>
        protected void OnParameterLinkChangeEvent(ParameterLinkEventArgs e)
        {
            if (ParameterLinkChangeEvent != null)
            {
                ParameterLinkChangeEvent(this, e);
            }
        }

        public event System.EventHandler DisplayStringChanged;

        protected void OnDisplayStringChanged(EventArgs e)
        {
            if (DisplayStringChanged != null)
            {
                DisplayStringChanged(this, e);
            }
        }

        /// <summary>
        /// Stores the control's own error, shows the auxiliary error instead while one is set, and
        /// always raises DisplayStringChanged.
        /// </summary>
        private void SetError(string error)
        {
            m_Error = error;
            //added check because wizard factory adds this control during load, so we need to check before we set this
            if (SDKForm != null && SDKForm.WizardErrorProvider != null)
            {
                if (!string.IsNullOrEmpty(m_AuxError))
                {
                    SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                }
                else
                {
                    SDKForm.WizardErrorProvider.SetError(this, error);
                }
            }
            this.OnDisplayStringChanged(EventArgs.Empty);
        }

        /// <summary>
        /// One-line summary of the chosen target: empty without a form, the disabled text when
        /// there is no link, otherwise the port with the target's name, or the port alone when no
        /// name is found.
        /// </summary>
        public string DisplayString
        {
            get
            {
                string retVal = "";
                string targParameterName = "";
                if (this.SDKForm == null)
                {
                    return retVal;
                }
                if (ParameterLinkID == null || m_CurrentValue.IsDisabled == true)
                {
                    retVal = m_sZeroText;
                }
                else
                {
                    CachedParameter cp = null;
                    bool pExists = false;
                    if (this.SDKForm != null)
                    {
                        if (ParameterLinkID != null)
                        {
                            this.SDKForm.DeviceAccessObj.GetDoesParameterExists(ParameterLinkID, out pExists);
                        }
                        if (pExists == true)
                        {
                            cp = this.SDKForm.GetCachedParameter(ParameterLinkID);
                        }
                    }
                    if (cp != null)
                    {
                        targParameterName = cp.pi.strName;
                    }
                    if (targParameterName != "")
                    {
                        retVal = string.Format(My.Resources.WizardControlsResource.PortParam, ParameterLinkID.Port, targParameterName);
                    }
                    else
                    {
                        retVal = string.Format(My.Resources.WizardControlsResource.Port, ParameterLinkID.Port);
                    }

                }



                return retVal;
            }
        }

        /// <summary>
        /// Returns this control's own parameter ID, not the m_tooltip text shown on hover.
        /// </summary>
        public string ToolTip
        {
            get
            {
                return ParameterID.ToString();
            }
        }


        /// <summary>
        /// Clears apply/cancel mode so that OnValidating commits the value, then notifies listeners
        /// and restores the previous mode; any cancel set during that validation is discarded.
        /// </summary>
        public void ApplyChanges()
        {
            bool bOldApplyCancelMode = m_bIsApplyCancelMode;
            m_bIsApplyCancelMode = false;
            this.OnValidating(new System.ComponentModel.CancelEventArgs());
            OnParameterLinkChangeEvent(new ParameterLinkEventArgs(this.ParameterLinkID));
            this.OnDisplayStringChanged(EventArgs.Empty);
            m_bIsApplyCancelMode = bOldApplyCancelMode;
        }

        /// <summary>
        /// Restores the value captured by SetApplyCancelMode(true), rebuilds the inputs and error,
        /// and notifies listeners, with the mode cleared meanwhile.
        /// </summary>
        public void CancelChanges()
        {
            bool bOldApplyCancelMode = m_bIsApplyCancelMode;


            m_bIsApplyCancelMode = false;
            m_CurrentValue.InternalValue = m_PreviousValue;
            LoadSlotCB();
            LoadParameterTB();
            UpdateParamLabel();
            IsValid();

            this.OnParameterLinkChangeEvent(new ParameterLinkEventArgs(this.ParameterLinkID));
            this.OnDisplayStringChanged(EventArgs.Empty);
            m_bIsApplyCancelMode = bOldApplyCancelMode;
        }

        /// <summary>
        /// Turning the mode on takes a snapshot of the value for CancelChanges; turning it off only
        /// clears the flag.
        /// </summary>
        public void SetApplyCancelMode(bool bEnable)
        {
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

        /// <summary>
        /// Only refreshes the error; committing the value happens in the control's own
        /// OnValidating.
        /// </summary>
        private void ParamTextBox_Validating(object sender, CancelEventArgs e)
        {
            this.IsValid();
        }

        /// <summary>
        /// Shows the tip only if no mouse-down or leave has reset the state to Unshown since the
        /// hover.
        /// </summary>
        private void m_ToolTipTimer_Tick(object sender, EventArgs e)
        {
            m_ToolTipTimer.Stop();
            if (m_ToolTipProgress == ToolTipProgress.Showing)
            {
                this.SDKForm.WizardToolTip.Show(m_tooltip, this, m_ToolTipLocation, this.SDKForm.WizardToolTip.AutoPopDelay);
            }

        }
        enum ToolTipProgress
        {
            Unshown = 0,
            Showing
        }
        /// <summary>
        /// Shared by every child control and the control itself. A Showing state older than the
        /// tip's AutoPop, Reshow and Initial delays combined counts as expired, for example 5000 +
        /// 100 + 500 = 5600 ms, so a new hover can arm the timer. The tip is placed 10 pixels below
        /// the cursor.
        /// </summary>
        private void Control_MouseHover(object sender, System.EventArgs e)
        {
            if (this.SDKForm != null && this.SDKForm.WizardToolTip != null)
            {
                if (m_ToolTipProgress == ToolTipProgress.Showing)
                {
                    DateTime now = DateTime.UtcNow;
                    double WaitTime = (now - m_LastTipDisplay).TotalMilliseconds;
                    if (WaitTime > (this.SDKForm.WizardToolTip.AutoPopDelay + this.SDKForm.WizardToolTip.ReshowDelay + this.SDKForm.WizardToolTip.InitialDelay))
                    {
                        m_ToolTipProgress = ToolTipProgress.Unshown;
                    }
                }

                if (m_ToolTipProgress == ToolTipProgress.Unshown)
                {
                    m_ToolTipTimer.Interval = this.SDKForm.WizardToolTip.InitialDelay;
                    m_ToolTipLocation = this.PointToClient(Cursor.Position);
                    m_ToolTipLocation.Y += 10;
                    m_ToolTipProgress = ToolTipProgress.Showing;
                    m_LastTipDisplay = System.DateTime.UtcNow;
                    m_ToolTipTimer.Start();

                }
            }
        }


        /// <summary>
        /// Leaving a child control fires this even while the cursor stays inside this control, so
        /// the tip is hidden only when the cursor lies outside the client rectangle, with points on
        /// its edge counting as outside.
        /// </summary>
        private void Control_MouseLeave(object sender, System.EventArgs e)
        {
            bool bHide = false;
            System.Drawing.Point pos = this.PointToClient(Cursor.Position);

            if (pos.X <= this.ClientRectangle.Left || pos.X >= this.ClientRectangle.Right || pos.Y <= this.ClientRectangle.Top || pos.Y >= this.ClientRectangle.Bottom)
            {
                bHide = true;
            }
            if (bHide)
            {
                this.HideToolTip();
            }
        }

        private void Control_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            this.HideToolTip();
        }

        private void HideToolTip()
        {
            if (this.SDKForm != null && this.SDKForm.WizardToolTip != null)
            {
                this.SDKForm.WizardToolTip.Hide(this);
            }
            m_ToolTipProgress = ToolTipProgress.Unshown;
        }

        /// <summary>
        /// Revalidates on every enable change when the ID is valid, so disabling clears any shown
        /// error.
        /// </summary>
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            if (m_parameterID.IsValid == true)
            {
                IsValid();
            }
        }

        #region Component Designer generated code

        /// <summary>
        /// Every child control and the control itself send hover, leave and down events to the
        /// shared tooltip handlers; the slot list is an owner-drawn DropDownList, and layout text
        /// comes from the resources.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ParameterReferenceControl));
            this.ParameterLabel = new System.Windows.Forms.Label();
            this.SlotLabel = new System.Windows.Forms.Label();
            this.SlotComboBox = new System.Windows.Forms.ComboBox();
            this.ParamTextBox = new System.Windows.Forms.TextBox();
            this.ValueLabel = new System.Windows.Forms.Label();
            this.ParamNameLabel = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // ParameterLabel
            // 
            resources.ApplyResources(this.ParameterLabel, "ParameterLabel");
            this.ParameterLabel.Name = "ParameterLabel";
            this.ParameterLabel.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
            this.ParameterLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            this.ParameterLabel.MouseHover += new System.EventHandler(this.Control_MouseHover);
            // 
            // SlotLabel
            // 
            resources.ApplyResources(this.SlotLabel, "SlotLabel");
            this.SlotLabel.Name = "SlotLabel";
            this.SlotLabel.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
            this.SlotLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            this.SlotLabel.MouseHover += new System.EventHandler(this.Control_MouseHover);
            // 
            // SlotComboBox
            // 
            resources.ApplyResources(this.SlotComboBox, "SlotComboBox");
            this.SlotComboBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.SlotComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.SlotComboBox.FormattingEnabled = true;
            this.SlotComboBox.Name = "SlotComboBox";
            this.SlotComboBox.MouseHover += new System.EventHandler(this.Control_MouseHover);
            this.SlotComboBox.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.SlotComboBox_DrawItem);
            this.SlotComboBox.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            this.SlotComboBox.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
            // 
            // ParamTextBox
            // 
            resources.ApplyResources(this.ParamTextBox, "ParamTextBox");
            this.ParamTextBox.Name = "ParamTextBox";
            this.ParamTextBox.TextChanged += new System.EventHandler(this.ParamTextBox_TextValueChanged);
            this.ParamTextBox.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
            this.ParamTextBox.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            this.ParamTextBox.MouseHover += new System.EventHandler(this.Control_MouseHover);
            this.ParamTextBox.Validating += new System.ComponentModel.CancelEventHandler(this.ParamTextBox_Validating);
            // 
            // ValueLabel
            // 
            resources.ApplyResources(this.ValueLabel, "ValueLabel");
            this.ValueLabel.Name = "ValueLabel";
            this.ValueLabel.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
            this.ValueLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            this.ValueLabel.MouseHover += new System.EventHandler(this.Control_MouseHover);
            // 
            // ParamNameLabel
            // 
            resources.ApplyResources(this.ParamNameLabel, "ParamNameLabel");
            this.ParamNameLabel.Name = "ParamNameLabel";
            this.ParamNameLabel.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
            this.ParamNameLabel.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            this.ParamNameLabel.MouseHover += new System.EventHandler(this.Control_MouseHover);
            // 
            // ParameterReferenceControl
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.ParamNameLabel);
            this.Controls.Add(this.ValueLabel);
            this.Controls.Add(this.ParamTextBox);
            this.Controls.Add(this.ParameterLabel);
            this.Controls.Add(this.SlotLabel);
            this.Controls.Add(this.SlotComboBox);
            this.Name = "ParameterReferenceControl";
            this.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
            this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
            this.MouseHover += new System.EventHandler(this.Control_MouseHover);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        #region IParameterControl Members

        /// <summary>
        /// Explicit interface member that forwards to Control.Focus.
        /// </summary>
        bool IParameterControl.Focus()
        {
            return Focus();
        }

        #endregion
    }
}
