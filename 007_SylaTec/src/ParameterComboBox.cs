/*
 * Binds a drop-down list to one enumerated device parameter, identified by port and number, so the
 * user picks a text and the integer behind it is stored in the form's parameter cache or written
 * to the device. Initialize subscribes to the cache and shows only the current value as a single
 * item. LoadParameterComboBox builds the full list of texts from nMinValue to nMaxValue later, the
 * first time the control is entered, its selection is set or a value is searched. Selection
 * changes flow into the cache entry and cache changes flow back into the selection; the
 * processingOnSelectedIndexChanged, initializing and populatingComboBox flags keep these paths
 * from feeding each other. Validation through IsValid and IsLegal reports problems through the
 * form's error provider, and Uninitialize must run with the old ParameterID before the ID is
 * replaced, so the cache handler is detached from the right entry.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// this class is a combo box that will allow someone to select a enumerated value to write to a parameter.
    /// When writing to the edex device the valid values for the parameters are integers but normally the
    /// people are concerned with the text representations of these values so they have to look up the definition
    /// of the parameter to determine the value of the parameter. This class is supposed to emulate the engineer when
    /// using the edex SDK and to be a smarter combobox that can handle reading values from and writing values to a given
    /// parameter number on the edex device. You can set the device and parameter number in the designer and when the form 
    /// is loaded. The class queries the device for all values that are enumerated for this parameter and adds
    /// them to the list.
    /// </summary>
    [DefaultProperty("ParameterID"), ToolboxBitmap(typeof(ParameterComboBox), "ParameterComboBox.bmp")]
    public class ParameterComboBox : ComboBox, IParameterControl
    {
        // the parameter number of the parameter that is represented by this control
        // this integer needs to be one the engineer can use to load the parameter
        protected ParameterID m_parameterID = new ParameterID();
        // this value determines if focus should be shifted away from this ParameterTextBox if it is not valid
        // it defaults to FALSE
        protected bool keepFocusWhenInvalid = false;

        /// <summary>
        /// When false, IsLegal rejects a selection whose displayed text, upper-cased and trimmed,
        /// is RESERVED. IsValid and a failed Initialize both pass this field to IsLegal.
        /// </summary>
        protected bool allowReserved = false;

        /// <summary>
        /// When true, LoadParameterComboBox leaves out every value whose converted text matches
        /// RESERVED in the same way, so such values are absent from the full list.
        /// </summary>
        protected bool hideReserved = true;

        /// <summary>
        /// gets or sets an extra error message
        /// it is cleared whenever SetError is called
        /// </summary>
        [Description("extra error for this control"), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string AuxiliaryError
        {
            get { return (m_AuxError); }
            set
            {
                // A null value is stored as an empty string, so the field is never null.
                if (value == null) m_AuxError = "";
                else m_AuxError = value;
                // While the auxiliary message is non-empty it takes the place of the ordinary
                // error on the error provider, and clearing it brings back whatever m_Error holds.
                // Nothing is shown when the form or its error provider cannot be found.
                if (SDKForm != null && SDKForm.WizardErrorProvider != null)
                    if (!String.IsNullOrEmpty(m_AuxError))
                        SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                    else
                        SDKForm.WizardErrorProvider.SetError(this, m_Error);
            }
        }

        /// <summary>
        /// Records the ordinary validation error and refreshes the error provider with the same
        /// precedence as AuxiliaryError, so a non-empty auxiliary message still wins. m_Error is
        /// kept even when no provider exists, because the result of IsLegal depends on it.
        /// </summary>
        private void SetError(string error)
        {
            m_Error = error;
            if (SDKForm != null && SDKForm.WizardErrorProvider != null)
                if (!String.IsNullOrEmpty(m_AuxError))
                    SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                else
                    SDKForm.WizardErrorProvider.SetError(this, error);
        }

        protected bool populatingComboBox = false;

        /// <summary>
        /// DropDownList style keeps the user from typing free text, so Text is the selected item's
        /// text.
        /// </summary>
        public ParameterComboBox()
		{
            // set the style of the combobox to not allow editing of the text and only allow dropping the list
            this.DropDownStyle = ComboBoxStyle.DropDownList;
		}

        public ParameterComboBox(int nParameterNumber)
        {
            // Parameter numbers below 1 are not accepted, and the constructor returns at once with
            // the default ParameterID.
            if (nParameterNumber < 1) return;
            // Only the number changes; port and type are copied from the default ID.
            m_parameterID = new ParameterID(m_parameterID.Port, nParameterNumber, m_parameterID.Type);
            // set the style of the combobox to not allow editing of the text and only allow dropping the list
            this.DropDownStyle = ComboBoxStyle.DropDownList;
        }

        public ParameterComboBox(int nParameterNumber, int nPortNumber)
        {
            if (nParameterNumber < 1) return;
            m_parameterID = new ParameterID(nPortNumber, nParameterNumber, m_parameterID.Type);
            // set the style of the combobox to not allow editing of the text and only allow dropping the list
            this.DropDownStyle = ComboBoxStyle.DropDownList;
        }

        /// <summary>
        /// Detaches this control from the cache entry's change event and from the wizard page's
        /// removal event, so neither keeps calling into a disposed control. It uses the same guards
        /// as Uninitialize. If any guard fails, or the cache has no entry for the parameter, the
        /// handlers are left as they are.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            if (disposing)
            {
                // uninitialize
                if (this.DesignMode || this.SDKForm == null || this.m_parameterID.Number < 1 || this.SDKForm.DeviceAccessObj == null)
                    return;
                if (this.m_parameterID.Port < 0 || this.m_parameterID.Port >= DeviceAccess.PortCount)
                    return;
                CachedParameter cp = this.SDKForm.GetExistingCachedParameter(m_parameterID);
                if (cp == null)
                    return;
                // The flag records whether the handler was attached, and it is reset here so that
                // a later Uninitialize does not try to remove the handler again.
                if (this.m_bDoesGetUpdates)
                {
                    cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                    this.m_bDoesGetUpdates = false;
                }
                if (wizardPage != null && this.m_bAttachedToWizardRemove)
                {
                    wizardPage.WizardPageRemoved -= new EventHandler(wizardPage_WizardPageRemoved);
                    this.m_bAttachedToWizardRemove = false;
                }
            }
        }

        #region Properties

        /// <summary>
        /// this value is used to load the parameter info for the parameter this class represents
        /// and to write to the same parameter. This is the number that is typed in the openGUI
        /// editor and is the same number passed to the engineer to load a parameter.
        /// </summary>
        [DefaultValue(0), Description("The parameter number this ParameterComboBox is for."), Browsable(false)]
        public int ParameterNumber
        {
            get
            {
                return m_parameterID.Number;
            }
            // Uninitialize runs first because it looks up the cache entry with the current ID to
            // detach its handler; replacing the ID first would detach from the wrong entry.
            // m_bFullyLoaded is reset so the list is rebuilt for the new parameter. Initialize
            // runs again only when the page is already loaded; otherwise it waits for
            // DeviceContextSet or a later Initialize call.
            set
            {
                if (value != m_parameterID.Number)
                {
                    Uninitialize();
                    m_parameterID = new ParameterID(m_parameterID.Port, value, m_parameterID.Type);
                    m_bFullyLoaded = false;
                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                        Initialize();
                }
            }
        }

        /// <summary>
        /// the port number of the parameter this class represents.
        /// </summary>
        [Description("The port number the parameter number this ParameterTextBox is for."), Browsable(false)]
        public int PortNumber
        {
            get
            {
                return m_parameterID.Port;
            }
            // Follows the same order as ParameterNumber: detach with the old port, replace the ID,
            // mark the list as not loaded, and reinitialize only on a loaded page.
            set
            {
                if (value != m_parameterID.Port)
                {
                    Uninitialize();
                    m_parameterID = new ParameterID(value, m_parameterID.Number, m_parameterID.Type);
                    m_bFullyLoaded = false;
                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                        Initialize();
                }
            }
        }

        /// <summary>
        /// Gets or sets the parameter identifier.
        /// </summary>
        /// <value>The parameter identifier.</value>
        [Description("The parameter that this ParameterTextBox is for.")]
        public ParameterID ParameterID
        {
            get
            {
                return m_parameterID;
            }
            set
            {
                // Compares with Equals, so assigning an equal ID does not tear down and rebuild
                // the control. A different ID goes through the same detach, replace and reload
                // order as the number and port setters.
                if (!m_parameterID.Equals(value))
                {
                    Uninitialize();
                    m_parameterID = value;
                    m_bFullyLoaded = false;
                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                        Initialize();
                }
            }
        }


        /// <summary>
        /// Gets or sets a value indicating whether [keep focus when invalid].
        /// </summary>
        /// <value><c>true</c> if [keep focus when invalid]; otherwise, <c>false</c>.</value>
        [Description("When true prevents the ParameterTextBox from loosing focus if its value is invalid for the parameter it represents.")]
        public bool KeepFocusWhenInvalid
        {
            get { return (keepFocusWhenInvalid); }
            set { keepFocusWhenInvalid = value; }
        }

        [Description("When false, IsValid will return false when the selection string is \"Reserved\".")]
        public bool AllowReserved
        {
            get { return (allowReserved); }
            set { allowReserved = value; }
        }

        [Description("When true, the ComboBox list (Initialize()) will not add any \"Reserved\" enumerated items.")]
        public bool HideReserved
        {
            get { return (hideReserved); }
            set { hideReserved = value; }
        }

        #endregion

        #region Operations

        /// <summary>
        /// Initializes this ParameterComboBox instance for the specified parameter number.
        /// </summary>
        /// <param name="nParameterNumber">The n parameter number.</param>
        /// <returns>returns whether the initialization was successful</returns>
        public bool Initialize(int nParameterNumber)
        {
            // Numbers below 1 are refused without touching the current state. Otherwise the old
            // parameter is detached, the number is replaced while port and type are kept, and the
            // list is marked stale before the normal Initialize runs.
            if (nParameterNumber < 1) return (false);
            Uninitialize();
            m_parameterID = new ParameterID(m_parameterID.Port, nParameterNumber, m_parameterID.Type);
            m_bFullyLoaded = false;
            return (Initialize());
        }

        /// <summary>
        /// Initializes this ParameterComboBox instance for the specified parameter number.
        /// </summary>
        /// <param name="nParameterNumber">The n parameter number.</param>
        /// <returns>returns whether the initialization was successful</returns>
        public bool Initialize(int nParameterNumber, int nPortNumber)
        {
            // Works like the one-argument overload but also replaces the port. A port of -1 given
            // here is swapped for the form's port inside Initialize.
            if (nParameterNumber < 1) return (false);
            Uninitialize();
            m_parameterID = new ParameterID(nPortNumber, nParameterNumber, m_parameterID.Type);
            m_bFullyLoaded = false;
            return (Initialize());
        }

        protected RADrvAPIForm apiForm = null;

        [Browsable(false)]
        public RADrvAPIForm SDKForm
        {
            get
            {
                // The form and the wizard page are resolved together by GetWizardAPIFormAndPage
                // and cached in apiForm and wizardPage; each access tries again while the form is
                // still null. Code that reads the wizardPage field directly relies on SDKForm or
                // WizardPage having been read first.
                if (apiForm == null)
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
                return (apiForm);
            }
        }

        protected WizardPage wizardPage = null;

        [Browsable(false)]
        public WizardPage WizardPage
        {
            get
            {
                // Shares the lookup with SDKForm, so reading either property fills both fields.
                if (wizardPage == null)
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
                return (wizardPage);
            }
        }

        /// <summary>
        /// bIsInitialized is true after a successful Initialize and is cleared by Uninitialize.
        /// m_bFullyLoaded is true once LoadParameterComboBox has built the full list. initializing
        /// is set only while Initialize runs, and it makes the SelectedIndex setter and
        /// OnSelectedIndexChanged skip loading and writing back.
        /// </summary>
        protected bool bIsInitialized = false;
        protected bool m_bFullyLoaded = false;
        protected bool initializing = false;

        /// <summary>
        /// Initializes this ParameterComboBox instance.
        /// </summary>
        /// <returns>returns whether the initialization was successful</returns>
        public bool Initialize()
        {
            // do not touch the access object if not connected to a device yet
            if (this.DesignMode)
                return (false);
            // don't initialize if already done so
            if (this.bIsInitialized)
                return (true);
            // A fully loaded list also counts as initialized, so Initialize does not shrink it
            // back to one item. The cache subscription is not checked again in that case.
            if (m_bFullyLoaded)
                return (true);
            if (this.SDKForm == null)
                return (false);
            // A port of -1 means no port was chosen, so the form's port is taken while number and
            // type are kept.
            if (this.m_parameterID.Port == -1)
                m_parameterID = new ParameterID(this.SDKForm.PortNumber, this.m_parameterID.Number, this.m_parameterID.Type);
            if (this.m_parameterID.Number < 1)
                return (false);
            // Set before any item is added, so the selection made below goes straight to the base
            // class and is not written back to the cache as a user change.
            initializing = true;
            bool bSuccessfulInit = true;
            if (this.SDKForm.DeviceAccessObj == null)
                bSuccessfulInit = false;
            if (bSuccessfulInit)
            {
                if (m_parameterID.Port < 0 || m_parameterID.Port >= DeviceAccess.PortCount)
                    bSuccessfulInit = false;
            }
            if (bSuccessfulInit)
            {
                // look up the parameter in the parameter cache
                CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
                if (cp == null)
                    bSuccessfulInit = false;
                // make sure it is has bits correctly defined for setting the combo box contents. if not then release the control.
                if (bSuccessfulInit && cp.pi.nMinValue < 0)
                {
                    bSuccessfulInit = false;
                }
                if (bSuccessfulInit)
                {
                    // populate the combo box
                    this.BeginUpdate();
                    this.Items.Clear();
                    // Only the current value is added here, with the engineering text and internal
                    // value from the cache. LoadParameterComboBox builds the complete list later,
                    // so Initialize does not convert every enumerated value up front.
                    int newIndex = this.Items.Add(new EnumeratedParameterItem(cp.piEng.strEngValue, cp.pi.nValue));
                    this.SelectedIndex = newIndex;
                    // add tooltips
                    if (this.SDKForm.WizardToolTip != null)
                    {
                        if (this.SDKForm.ShowParameterNumberInTips)
                        {
                            // When parameter numbers are shown, the tooltip is the ParameterID
                            // text, a line break, then the resource hint.
                            string tip = this.ParameterID.ToString() + Environment.NewLine + string.Format(My.Resources.WizardControlsResource.clk_show_choices);
                            this.SDKForm.WizardToolTip.SetToolTip(this, tip);
                        }
                        else
                        {
                            this.SDKForm.WizardToolTip.SetToolTip(this, My.Resources.WizardControlsResource.clk_show_choices);
                        }
                    }
                    this.EndUpdate();
                    this.Refresh();
                    // The page subscription is made once and kept across Uninitialize, so removing
                    // the page later runs Uninitialize. The flag stops a second subscription if
                    // Initialize runs again.
                    if (wizardPage != null && !m_bAttachedToWizardRemove)
                    {
                        wizardPage.WizardPageRemoved += new EventHandler(wizardPage_WizardPageRemoved);
                        m_bAttachedToWizardRemove = true;
                    }
                    // This subscription lets changes made to the cached value elsewhere move this
                    // selection, and the flag prevents adding the handler twice.
                    if (!m_bDoesGetUpdates)
                    {
                        cp.ParameterValue_IDChangeEvent +=new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                        m_bDoesGetUpdates = true;
                    }
                }
            }
            bool bReturnValue;
            // On failure IsLegal runs so that the error provider can show why the selection cannot
            // be used, where it is able to tell.
            if (!bSuccessfulInit)
            {
                IsLegal(allowReserved);
                bReturnValue = false;
            }
            else
                bReturnValue = true;
            this.initializing = false;
            // bIsInitialized mirrors success, so a failed attempt is retried by the next
            // Initialize call.
            this.bIsInitialized = bSuccessfulInit;
            return (bReturnValue);
        }

        private bool m_bAttachedToWizardRemove = false;

        /// <summary>
        /// Removing the page detaches the control from the cache but keeps its items and its page
        /// subscription.
        /// </summary>
        void wizardPage_WizardPageRemoved(object sender, EventArgs e)
        {
            Uninitialize();
        }

        /// <summary>
        /// Reverses Initialize for the current ID: it clears the tooltip, detaches the cache change
        /// handler and clears bIsInitialized. It returns early without changing anything in design
        /// mode, without a form or device access object, with a number below 1, with a port outside
        /// 0 to PortCount - 1, or when the cache has no entry for the ID. The items and
        /// m_bFullyLoaded are left alone.
        /// </summary>
        protected virtual void Uninitialize()
        {
            // do not touch the access object if not connected to a device yet
            if (this.DesignMode || this.SDKForm == null || this.m_parameterID.Number < 1 || this.SDKForm.DeviceAccessObj == null)
                return;
            if (this.m_parameterID.Port < 0 || this.m_parameterID.Port >= DeviceAccess.PortCount)
                return;
            CachedParameter cp = this.SDKForm.GetExistingCachedParameter(this.m_parameterID);
            if (cp == null)
                return;
            // remove tooltips
            if (this.SDKForm.WizardToolTip != null)
                this.SDKForm.WizardToolTip.SetToolTip(this, "");
            if (this.m_bDoesGetUpdates)
            {
                cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                this.m_bDoesGetUpdates = false;
            }
            bIsInitialized = false;
        }

        /// <summary>
        /// Writes to the parameter.
        /// </summary>
        public WriteResult WriteToParameter()
        {
            // Each early return below hands back a result without touching the device. A disabled
            // control returns the result as constructed, so it is skipped rather than reported.
            // Every other unmet precondition marks AtLeastOneMinorError without setting an error
            // message on the control.
            WriteResult wResult = new WriteResult();
            if (!this.Enabled)
            {
                Trace.WriteLine(string.Format("Not writing parameter \"{0}\" because the control for it is disabled.", m_parameterID.Number));
                return (wResult);
            }
            if (this.SDKForm == null)
            {
                wResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return (wResult);
            }
            if (this.m_parameterID.Number < 1)
            {
                wResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return (wResult);
            }
            if (this.SDKForm.DeviceAccessObj == null)
            {
                wResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return (wResult);
            }
            if (this.SelectedIndex < 0)
            {
                wResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return (wResult);
            }
            if (m_parameterID.Port < 0 || m_parameterID.Port >= DeviceAccess.PortCount)
            {
                wResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return (wResult);
            }
            // get the selected engineer value
            if (!(this.SelectedItem is EnumeratedParameterItem))
            {
                wResult.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return (wResult);
            }
            // The value written is the integer stored with the selected item, not its text.
            Int32 nParameterValue = (this.SelectedItem as EnumeratedParameterItem).EnumValue;
            wResult = this.SDKForm.WriteInternalValueToParameter(nParameterValue, m_parameterID);
            if (wResult.HasAnyErrors)
            {
                string speErrorMsg;
                // The message is chosen by the kind of parameter, checking diagnostic before
                // virtual, and is filled with the displayed text and the parameter number before
                // SetError shows it. ControlWithError lets the caller find this control.
                if (m_parameterID.Diagnostic) speErrorMsg = My.Resources.WizardControlsResource.write_string_error_AsDiag;
                else if (m_parameterID.Virtual) speErrorMsg = My.Resources.WizardControlsResource.write_string_error_AsVirt;
                else speErrorMsg = My.Resources.WizardControlsResource.write_string_error;
                SetError(string.Format(speErrorMsg, this.Text, m_parameterID.Number));
                wResult.ControlWithError = this;
            }
            // A successful write makes GetAppliedChanges report this parameter from then on.
            if (wResult.HasAnySuccessfulWrites)
                bHasWrittenValue = true;
            return (wResult);
        }

        /// <summary>
        /// Determines whether the selection in this ParameterComboBox instance is valid.
        /// </summary>
        /// <returns><c>true</c> if the selection is valid; otherwise, <c>false</c>.</returns>
        public bool IsValid()
        {
            // do not touch the access object if not connected to a device yet
            if (this.Enabled && m_parameterID.Number < 1)
                return (false);
            // The number check above runs before the design-mode test, so an enabled control with
            // no parameter number is invalid even in the designer.
            if (this.DesignMode)
                return (true);
            bool bReturnValue = false;
            // A disabled control is always valid and its ordinary error is cleared; this is how
            // OnEnabledChanged removes the error mark when the control is disabled.
            if (!this.Enabled)
            {
                bReturnValue = true;
                SetError("");
            }
            else
            {
                bReturnValue = this.IsLegal(this.allowReserved);
            }
            return (bReturnValue);
        }

        protected string m_AuxError = "";

        protected bool checkingIfValid = false;

        /// <summary>
        /// Guards OnSelectedIndexChanged against re-entry, for instance when a failed immediate
        /// write puts the old selection back.
        /// </summary>
        protected bool processingOnSelectedIndexChanged = false;

        /// <summary>
        /// Set after a successful write, either through WriteToParameter or through an immediate
        /// commit, and never reset in this class. GetAppliedChanges depends on it.
        /// </summary>
        protected bool bHasWrittenValue = false;

        /// <summary>
        /// Starts as null; IsLegal treats null and empty alike as no error.
        /// </summary>
        private string m_Error = null;
        private bool m_bDoesGetUpdates = false;

        /// <summary>
        /// Determines whether the selection is correct according to the parameter of this ParameterComboBox instance.
        /// </summary>
        /// <param name="allowReserved">Whether a "Reserved" selection is accepted.</param>
        /// <returns><c>true</c> if the selection is valid; otherwise, <c>false</c>.</returns>
        public virtual bool IsLegal(bool allowReserved)
        {
            // Checks the selection in this order: a form and a device access object must exist, an
            // item must be selected, the text must not be RESERVED unless allowed, the port must
            // be in range, the cache must have an entry, and the item must carry a value between
            // nMinValue and nMaxValue. Only the no-selection, reserved and range failures set a
            // message; the other failures return false and leave the current error in place.
            if (this.SDKForm == null)
                return (false);
            if (this.SDKForm.DeviceAccessObj == null)
                return (false);
            if (this.SelectedIndex < 0)
            {
                if (this.SDKForm.WizardErrorProvider != null)
                    SetError(My.Resources.WizardControlsResource.no_item_sel);
                return (false);
            }
            bool bReturnValue = true;
            // The text is compared upper-cased and trimmed, so " Reserved" and "RESERVED" are both
            // caught.
            if (!allowReserved && this.Text.ToUpper().Trim() == "RESERVED")
            {
                if (this.SDKForm.WizardErrorProvider != null)
                    SetError(string.Format(My.Resources.WizardControlsResource.invalid_sel, this.Text));
                return (false);
            }
            if (m_parameterID.Port < 0 || m_parameterID.Port >= DeviceAccess.PortCount)
                return (false);
            CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
            if (cp == null)
                return (false);
            if (!(this.SelectedItem is EnumeratedParameterItem))
                return (false);
            Int32 nParameterValue = (this.SelectedItem as EnumeratedParameterItem).EnumValue;
            // For example, with nMinValue 1 and nMaxValue 4, a selected value of 5 sets the range
            // message with 1 and 4 and makes the result false.
            if (bReturnValue)
                if (nParameterValue < cp.pi.nMinValue || nParameterValue > cp.pi.nMaxValue)
                {
                    if (this.SDKForm.WizardErrorProvider != null)
                        SetError(string.Format(My.Resources.WizardControlsResource.val_AB_only_error, cp.pi.nMinValue, cp.pi.nMaxValue));
                    bReturnValue = false;
                }
            if (bReturnValue)
                SetError("");

            // On success m_Error has just been emptied, so the second test changes nothing on that
            // path, and the result is false whenever bReturnValue is.
            return (bReturnValue && string.IsNullOrEmpty(m_Error));
        }


        /// <summary>
        /// Builds the complete list by asking the device access object for the text of every
        /// internal value from nMinValue to nMaxValue inclusive, and selects the item that matches
        /// the cached value. It is called from OnEnter, OnSelectedIndexChanged, FindEnum and the
        /// SelectedIndex setter. It returns false without changing the list in design mode, without
        /// a form or device access object, with a port out of range, with no cache entry, for a
        /// parameter that is neither an enumerated nor an ASCII string type, or for a negative
        /// minimum.
        /// </summary>
        public virtual bool LoadParameterComboBox()
        {
            // do not touch the access object if not connected to a device yet
            if (this.DesignMode)
                return (false);
            if (this.SDKForm == null)
                return (false);
            if (this.SDKForm.DeviceAccessObj == null)
                return (false);
            if (m_parameterID.Port < 0 || m_parameterID.Port >= DeviceAccess.PortCount)
                return (false);
            CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
            if (cp == null)
                return (false);
            if (!cp.pi.descriptorAttributes.bParameterEnhancedBitEnumType 
                && !cp.pi.descriptorAttributes.bParameterEnhancedEnumType
                && !cp.pi.descriptorAttributes.bParameterEnumTextType
            && cp.pi.descriptorAttributes.nParameterDataType != eRADrvDataType.eRADrvASCIIString
            && cp.pi.descriptorAttributes.nParameterDataType != eRADrvDataType.eRADrvASCIIString
            && cp.pi.descriptorAttributes.nParameterDataType != eRADrvDataType.eRADrvASCIIString
            )
                return (false);
            if (cp.pi.nMinValue < 0)
                return (false);
            int nSelectedIndex = this.SelectedIndex;
            // While a population is already in progress the method returns true without
            // rebuilding, so a nested call made during the loop does nothing.
            if (populatingComboBox == false)
            {
                int newIndex = -1;
                // This flag makes the SelectedIndex setter ignore assignments while items are
                // cleared and added.
                this.populatingComboBox = true;
                Cursor.Current = Cursors.WaitCursor;
                this.BeginUpdate();
                this.Items.Clear();
                for (Int32 i = cp.pi.nMinValue; i <= cp.pi.nMaxValue; i++)
                {
                    string sEnumValue;
                    // A nonzero return from the conversion is treated as failure. The list goes
                    // back to the single cached value, the cursor, flag and update state are
                    // restored, and the device's LastError is thrown. m_bFullyLoaded stays false,
                    // so the next trigger tries again.
                    if (this.SDKForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, i, out sEnumValue) != 0)
                    {
                        this.Items.Clear();
                        newIndex = this.Items.Add(new EnumeratedParameterItem(cp.piEng.strEngValue, cp.pi.nValue));
                        base.SelectedIndex = newIndex;
                        Cursor.Current = Cursors.Default; this.populatingComboBox = false; this.EndUpdate();
                        throw (new Exception(this.SDKForm.DeviceAccessObj.LastError));
                    }
                    bool bItemElected = true;
                    // For example, values 0 to 3 that convert to Off, On, Reserved and Auto, with
                    // hideReserved true, give the items Off(0), On(1) and Auto(3); a cached value
                    // of 3 then selects index 2.
                    if (this.hideReserved && sEnumValue.ToUpper().Trim() == "RESERVED")
                        bItemElected = false;
                    if (bItemElected)
                    {
                        newIndex = this.Items.Add(new EnumeratedParameterItem(sEnumValue, i));
                        // If the cached value is hidden or outside the range, nSelectedIndex keeps
                        // the index that was selected before the list was cleared, and that index
                        // is applied to the new list as it is.
                        if (cp.pi.nValue == i)
                            nSelectedIndex = newIndex;
                    }
                }
                Cursor.Current = Cursors.Default;
                this.populatingComboBox = false;
                // Marked as loaded before the selection is set, so the SelectedIndex setter goes
                // straight to the base class instead of loading again.
                m_bFullyLoaded = true;
                this.SelectedIndex = nSelectedIndex;
                this.EndUpdate();
            }
            return (true);
        }

        protected override void OnValidating(CancelEventArgs e)
		{
			// When KeepFocusWhenInvalid is set, an invalid selection cancels validation so focus
			// stays here. IsValid is called either way, so the error marks are refreshed on every
			// validation.
			if (!IsValid() && this.KeepFocusWhenInvalid)
			{
				e.Cancel = true;
				SelectAll();
			}
			base.OnValidating(e);
		}

		protected override void OnValidated(EventArgs e)
		{
            base.OnValidated(e);
		}

        public virtual void DeviceContextSet()
        {
            // Initializes once a parameter number is known; a number of 0 or below leaves the
            // control untouched.
            if (this.m_parameterID.Number > 0)
                this.Initialize();
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            // Pushes a user selection into the parameter cache. Re-entry returns at once without
            // raising the event, and during Initialize the event is raised without any write.
            // Without a form or a device access object the event is not raised at all.
            if (processingOnSelectedIndexChanged)
                return;
            if (initializing)
            {
                base.OnSelectedIndexChanged(e);
                return;
            }
            processingOnSelectedIndexChanged = true;

            if (this.DesignMode)
            {
                base.OnSelectedIndexChanged(e);
                processingOnSelectedIndexChanged = false;
                return;
            }

            // read from the device?
            if (this.SDKForm == null)
            {
                processingOnSelectedIndexChanged = false;
                return;
            }
            if (this.SDKForm.DeviceAccessObj == null)
            {
                processingOnSelectedIndexChanged = false;
                return;
            }

            // The full list is loaded before the value is read. If loading fails, the guard is
            // reset before the exception is rethrown, so later selection changes are not blocked.
            if (!m_bFullyLoaded)
            {
                try
                {
                    LoadParameterComboBox();
                }
                catch
                {
                    processingOnSelectedIndexChanged = false;
                    throw;
                }
            }

            // only read if the form is loaded
            bool bIsLoaded = false;
            // Writes happen only once the wizard page or, failing that, the form reports being
            // loaded; before then the event is not raised.
            if (wizardPage != null && wizardPage.WizardPageLoaded == true)
                bIsLoaded = true;
            else if (this.SDKForm != null && this.SDKForm.IsLoaded)
                bIsLoaded = true;
            if (!bIsLoaded)
            {
                processingOnSelectedIndexChanged = false;
                return;
            }

            if (m_parameterID.Number > 0 && m_parameterID.Port > -1 && m_parameterID.Port < DeviceAccess.PortCount)
            {
                CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
                if (cp != null)
                {
                    int nParameterValue = -1;
                    if (this.SelectedIndex >= 0)
                        nParameterValue = (this.Items[this.SelectedIndex] as EnumeratedParameterItem).EnumValue;
                    // The page is marked dirty only when the chosen value differs from the cached
                    // one and changes are not committed immediately.
                    if (wizardPage != null && SelectedIndex >= 0 && cp.InternalValue != nParameterValue && wizardPage.WizardPageLoaded && !this.SDKForm.IsImmediateCommit)
                        wizardPage.Dirty = true;
                    if (nParameterValue >= 0)
                    {
                        // In immediate-commit mode a rejected value puts the cached value back
                        // through SelectedEnum. The guard is still set, so that nested selection
                        // change returns at once, and the base event is not raised for the
                        // rejected choice.
                        bool ok = cp.SetInternalValue(nParameterValue);
                        if (this.SDKForm.IsImmediateCommit)
                        {
                            //record a successful write
                            if (!ok)
                            {
                                SelectedEnum = cp.InternalValue;
                                processingOnSelectedIndexChanged = false;
                                return;
                            }
                            bHasWrittenValue = true;
                        }
                    }
                }
            }

            base.OnSelectedIndexChanged(e);
            processingOnSelectedIndexChanged = false;
        }

        /// <summary>
        /// Sets the same drop-down-list style as the constructors.
        /// </summary>
        private void InitializeComponent()
        {
            this.DropDownStyle = ComboBoxStyle.DropDownList;
        }

        public System.Collections.ArrayList GetPendingChanges()
        {
            // Returns an empty list for a disabled control, for a number below 1 or when nothing
            // is selected. Otherwise the form builds the pending changes from the ID and the
            // displayed text.
            if (!this.Enabled || (this.Enabled && m_parameterID.Number < 1 || this.SelectedIndex < 0))
                return new System.Collections.ArrayList();
            return this.SDKForm.GetPendingChangesForParameter(m_parameterID, this.Text);
        }

        public System.Collections.ArrayList GetAppliedChanges()
        {
            // Reports applied changes only after this control has written a value.
            if (this.bHasWrittenValue)
                return (this.SDKForm.GetAppliedChangesForParameter(m_parameterID));
            return new System.Collections.ArrayList();
        }

        public ParametersCollection GetUsedParameters()
        {
            ParametersCollection parms = new ParametersCollection();
            // Lists the parameter only when its number, port range, form and device access object
            // are all usable; otherwise the collection is empty.
            if (m_parameterID.Number > 0 && m_parameterID.Port >= 0 && SDKForm != null && SDKForm.DeviceAccessObj != null && m_parameterID.Port < DeviceAccess.PortCount)
            {
                parms.Add(this.PortNumber, this.ParameterNumber);
            }
            return parms;
        }

        /// <summary>
        /// Explicit interface member that forwards to Control.Focus.
        /// </summary>
        bool IParameterControl.Focus()
        {
            return (Focus());
        }

        public List<ParameterID> GetUsedParameterIDs()
        {
            List<ParameterID> pids = new List<ParameterID>();
            // Unlike GetUsedParameters, this relies only on ParameterID.IsValid and does not check
            // the form or the device access object.
            if (m_parameterID.IsValid)
                pids.Add(m_parameterID);
            return pids;
        }

        #endregion

        private void cp_ParameterValueChangeEvent(object sender, ParameterValueEventArgs e)
        {
            if (this.SelectedIndex >= 0 && e.InternalValue == this.SelectedEnum)
                return;
            int findIndex =FindEnum(e.InternalValue);
            if (findIndex>-1 )
                this.SelectedIndex = findIndex;
            else
                this.SelectedIndex = -1;
            IsValid();
        }

        /// <summary>
        /// Runs when the cached value changes. If the selection already shows that value, nothing
        /// happens. Otherwise the matching item is selected, or the selection is cleared when no
        /// item has that value, and validity is checked again. FindEnum may build the full list
        /// first, and the new selection passes through OnSelectedIndexChanged, which can write the
        /// value back to the cache.
        /// </summary>
        private void cp_ParameterValue_IDChangeEvent(object sender, ParameterValue_IDChangeEventArgs e)
        {
            if (this.SelectedIndex >= 0 && e.ParameterValue_ID.InternalValue == this.SelectedEnum)
                return;
            int findIndex = FindEnum(e.ParameterValue_ID.InternalValue);
            if (findIndex > -1)
                this.SelectedIndex = findIndex;
            else
                this.SelectedIndex = -1;
            IsValid();
        }

        //searches for a enumerated value in the list.
        public int FindEnum(int EnumVal)
        {
            // Loads the full list first, so the search sees every value and not just the single
            // item Initialize added; a load failure throws from here. Returns the index of the
            // first item with that value, or -1.
            if (!m_bFullyLoaded)
                LoadParameterComboBox();
            int index = -1;
            for (int i = 0; i < Items.Count; i++)
            {
                if (Items[i] is EnumeratedParameterItem && ((EnumeratedParameterItem)Items[i]).EnumValue == EnumVal)
                {
                    index = i;
                    break;
                }
            }
            return (index);
        }

        /// <summary>
        /// Changes the text stored in the item that holds the value, and returns false when no item
        /// has it.
        /// </summary>
        public bool SetEnumText(int EnumVal, string NewText)
        {
            bool bReturnValue = false;
            int index = FindEnum(EnumVal);
            if (index >= 0)
            {
                (Items[index] as EnumeratedParameterItem).EnumText = NewText;
                bReturnValue = true;
            }
            return (bReturnValue);
        }

        public bool RemoveEnum(int EnumVal)
        {
            bool bReturnValue = false;
            // FindEnum loads the full list first, so a later load does not undo this removal; a
            // change of parameter resets m_bFullyLoaded and the next load rebuilds the list
            // without it.
            int index = FindEnum(EnumVal);
            if (index >= 0)
            {
                Items.RemoveAt(index);
                bReturnValue = true;
            }
            return (bReturnValue);
        }

        protected override void OnEnter(EventArgs e)
        {
            // Entering the control builds the full list so the drop-down shows every choice. A
            // load failure is shown in a message box instead of propagating, and the control keeps
            // the single restored item.
            if (!m_bFullyLoaded)
            {
                try
                {
                    LoadParameterComboBox();
                }
                catch (Exception x)
                {
                    MessageBox.Show(x.Message, My.Resources.WizardControlsResource.read_enum_val_error);
                    Refresh();
                }
            }
            base.OnEnter(e);
        }

        public override int SelectedIndex
        {
            get
            {
                return base.SelectedIndex;
            }

            set
            {
                // Equal assignments are ignored, and assignments made while the list is being
                // populated are dropped. During Initialize they go straight to the base class.
                // Otherwise selecting a real index first builds the full list, and the index is
                // then applied to that rebuilt list.
                if (this.SelectedIndex == value)
                    return;
                if (populatingComboBox)
                    return;
                if (this.initializing)
                {
                    base.SelectedIndex = value;
                    return;
                }
                if (!m_bFullyLoaded && value > -1)
                    LoadParameterComboBox();
                base.SelectedIndex = value;
            }
        }

        public int SelectedEnum
        {
            get
            {
                // Returns the integer of the selected item, or -1 when nothing is selected or the
                // item is not an EnumeratedParameterItem.
                int retVal = -1;
                if (base.SelectedIndex >= 0 && Items[base.SelectedIndex] is EnumeratedParameterItem)
                    retVal = ((EnumeratedParameterItem)Items[base.SelectedIndex]).EnumValue;
                return retVal;
            }
            set
            {
                // Negative values and calls made during Initialize are ignored, and a value not in
                // the list leaves the selection as it is.
                if (value < 0) return;
                if (this.initializing)
                    return;
                int index = FindEnum(value);
                if (index >= 0)
                {
                    SelectedIndex = index;
                }
            }
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.EnabledChanged"></see> event.
        /// </summary>
        /// <param name="e">A <see cref="T:System.EventArgs"></see> that contains the event data.</param>
        protected override void OnEnabledChanged(EventArgs e)
        {
            // Revalidates after the change, so disabling clears the error mark and enabling shows
            // it again when the selection is not legal.
            base.OnEnabledChanged(e);
            if (m_parameterID.IsValid)
                IsValid();
        }
    }

    /// <summary>
    /// A list entry that pairs the text shown for an enumerated value with the integer written to
    /// the device; EnumValue is -1 until it is set.
    /// </summary>
    public class EnumeratedParameterItem
    {
        public string EnumText;
        public int EnumValue = -1;

        public EnumeratedParameterItem(string enumText, int enumValue)
        {
            EnumText = enumText;
            EnumValue = enumValue;
        }

        /// <summary>
        /// The combo box shows items through ToString, so EnumText is the displayed text and the
        /// Text that IsLegal and the error messages use.
        /// </summary>
        public override string ToString()
        {
            return (EnumText);
        }
    }
}
