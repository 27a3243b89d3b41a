using System;
using System.Collections.Generic;
using System.Text;

using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;

using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// Parameter text box to display and collect a value for a parameter.
    /// </summary>
    [System.Drawing.ToolboxBitmap(typeof(ParameterTextBox), "ParameterTextBox.bmp")]
    [DefaultProperty("ParameterID")]
    public class ParameterTextBox : TextBox, SylaTec.IParameterControl
    {
        protected ParameterID m_parameterID = new ParameterID();    // The parameter this text box is for...
        protected bool keepFocusWhenInvalid = false;                // Prevent loss of focus when validation fails.
        protected bool disgardIllegalCharacters = true;             // Prevents illegal characters from being typed.
        protected bool checkingIfValid = false;                     // When checking if valid, don't try to access unavailable fields.
        protected RADrvAPIForm apiForm = null;              // The api form this text box is on.
        protected WizardPage wizardPage = null;             // The wizard Page this text box is on (if any).
        protected bool overrideParameterBounds = false;     // Causes the control to use manually set parameter bounds.
        protected string lastText = "";                     // Causes the control to ignore events to which the text has not changed.
        protected int prevSelectionStart = 0;               // Selection start the last time text was changed.
        protected int prevSelectionLength = 0;              // Selection length the last time text was changed.
        protected string prevSelectionText = "";            // Selection text the last time text had been changed.
        protected string userEngMinValue = "0";             // Overridden(user set) minimum eng value.
        protected string userEngMaxValue = "0";             // Overridden(user set) maximum eng value.
        protected int userInternalMinValue = 0;             // Overridden internal minimum value.
        protected int userInternalMaxValue = 0;             // Overridden internal maximum value.
        private string m_Error = "";                        // Validation error.
        private string m_AuxError = "";                     // Aux error string.
        protected bool bHasWrittenValue = false;            // True when this control has had a value written to a parameter...
        protected bool bIsInitialized = false;              // True when the control is initialized...
        private bool m_bDoesGetUpdates = false;             // True when this control attaches to a cached parameter to get updates...
        bool m_bAttachedToWizardRemove = false;             // True when attached to removal event of wizard...

        /// <summary>
        /// Create a new instance of ParameterTextBox.
        /// </summary>
        public ParameterTextBox()
            : base()
        {
        } // ctor();


        /// <summary>
        /// Create a new instance of ParameterTextBox with a parameter number.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number this text box will be for.</param>
        public ParameterTextBox(int nParameterNumber)
            : base()
        {
            if (nParameterNumber < 1)
                return;

            m_parameterID = new ParameterID(m_parameterID.Port, nParameterNumber, ParameterType.RealParameter);
        }

        /// <summary>
        /// Create a new instance of ParameterTextBox with a parameter number.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number this text box will be for.</param>
        /// <param name="nPortNumber">The port number this text box will be for.</param>
        public ParameterTextBox(int nParameterNumber, int nPortNumber)
            : base()
        {
            if (nParameterNumber < 1)
                return;
            m_parameterID = new ParameterID(nPortNumber, nParameterNumber, ParameterType.RealParameter);
        }


        /// <summary>
        /// Dispose this control detaching wizard page events.
        /// </summary>
        /// <param name="disposing">True when called from IDisposable.Dispose.</param>
        protected override void Dispose(bool disposing)
        {
            // The base is disposed first, so everything below must use only fields and the form
            // lookup, not the window handle.
            base.Dispose(disposing);

            if (disposing)
            {
                if (this.DesignMode)
                    return;

                if (SDKForm == null ||
                    m_parameterID.Number < 1 ||
                    SDKForm.DeviceAccessObj == (ZenmeTro.DeviceAccess)null)
                    return;

                if (m_parameterID.Port < 0 ||
                    m_parameterID.Port >= DeviceAccess.PortCount)
                    return;

                CachedParameter cp = SDKForm.GetExistingCachedParameter(m_parameterID);
                if (cp == null)
                    return;

                if (m_bDoesGetUpdates)
                {
                    // Detaching through the existing cached parameter is needed because that
                    // object lives in the form's cache and would otherwise keep this disposed
                    // control alive and keep writing Text to it.
                    cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                    m_bDoesGetUpdates = false;
                }

                if (wizardPage != null)
                {
                    if (m_bAttachedToWizardRemove)
                    {
                        wizardPage.WizardPageRemoved -= new EventHandler(wizardPage_WizardPageRemoved);
                        m_bAttachedToWizardRemove = false;
                    }
                }
            }
        } // end Dispose();


        /// <summary>
        /// The parameter number this ParameterTextBox is for.
        /// </summary>
        [Browsable(false)]
        [Description("The parameter number this ParameterTextBox is for."), DefaultValue(0)]
        public int ParameterNumber
        {
            get
            {
                return (m_parameterID.Number);
            }
            set
            {
                if (value != m_parameterID.Number)
                {
                    // The control detaches from the old parameter before the ID changes, because
                    // Uninitialize looks up the cached parameter by the current ID.
                    Uninitialize();

                    m_parameterID = new ParameterID(m_parameterID.Port, value, m_parameterID.Type);

                    // Reinitializing only on a loaded page avoids reading the device while the
                    // page is still being built; otherwise initialization happens later.
                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                        Initialize();
                }
            }
        } // end ParameterNumber property


        /// <summary>
        /// The port number this ParameterTextBox is for.
        /// </summary>
        [Browsable(false)]
        [Description("The port number this ParameterTextBox is for.")]
        public int PortNumber
        {
            get
            {
                return m_parameterID.Port;
            }
            set
            {
                if (value != m_parameterID.Port)
                {
                    Uninitialize();

                    m_parameterID = new ParameterID(value, m_parameterID.Number, m_parameterID.Type);

                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                        Initialize();
                }
            }
        } // end PortNumber


        /// <summary>
        /// The parameter that this ParameterTextBox is for.
        /// </summary>
        [Description("The parameter that this ParameterTextBox is for.")]
        public ParameterID ParameterID
        {
            get
            {
                return (m_parameterID);
            }
            set
            {
                if (!m_parameterID.Equals(value))
                {
                    Uninitialize();

                    m_parameterID = value;

                    if (wizardPage != null && wizardPage.WizardPageLoaded)
                        Initialize();
                }
            }
        } // end ParameterID property


        /// <summary>
        /// Auxiliary error description of this parameter.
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
                if (value == null)
                    m_AuxError = "";
                else
                    m_AuxError = value;

                if (SDKForm != null)
                {
                    if (SDKForm.WizardErrorProvider != null)
                    {
                        // The auxiliary error always takes precedence in the error provider; the
                        // validation error shows only while the auxiliary text is empty.
                        if (String.IsNullOrEmpty(m_AuxError) == false)
                            SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                        else
                            SDKForm.WizardErrorProvider.SetError(this, m_Error);
                    }
                }
            }
        } // end AuxiliaryError


        /// <summary>
        /// Set error description of this parameter.
        /// </summary>
        private void SetError(string error)
        {
            m_Error = error;

            if (SDKForm != null)
            {
                if (SDKForm.WizardErrorProvider != null)
                {
                    if (String.IsNullOrEmpty(m_AuxError) == false)
                    {
                        SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
                    }
                    else
                    {
                        SDKForm.WizardErrorProvider.SetError(this, m_Error);
                    }
                }
            }
        } // end SetError()


        /// <summary>
        /// When true prevents the ParameterTextBox from loosing focus if its value is invalid for the parameter it represents.
        /// </summary>
        [Description("When true prevents the ParameterTextBox from loosing focus if its value is invalid for the parameter it represents.")]
        public bool KeepFocusWhenInvalid
        {
            get
            {
                return (this.keepFocusWhenInvalid);
            }
            set
            {
                this.keepFocusWhenInvalid = value;
            }
        } // end KeepFocusWhenInvalid property


        /// <summary>
        /// The API form this parameter text box is on.
        /// </summary>
        [Browsable(false)]
        public RADrvAPIForm SDKForm
        {
            get
            {
                if (apiForm == (RADrvAPIForm)null)
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out this.apiForm, out this.wizardPage);

                return (apiForm);
            }
        } // end SDKForm property


        /// <summary>
        /// The WizardPage this parameter text box is on (if any).
        /// </summary>
        [Browsable(false)]
        public WizardPage WizardPage
        {
            get
            {
                if (this.wizardPage == (WizardPage)null)
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out this.apiForm, out this.wizardPage);

                return (wizardPage);
            }
        } // end WizardPage property


        /// <summary>
        /// Causes the control to use manually set parameter bounds.
        /// </summary>
        [Browsable(false)]
        public bool OverrideParameterBounds
        {
            get
            {
                return (this.overrideParameterBounds);
            }
            set
            {
                if (DesignMode)
                    return;

                // Bounds switch between device limits and user limits, so only a real change
                // forces initialization and a tooltip refresh.
                bool bOld = this.overrideParameterBounds;

                this.overrideParameterBounds = value;

                if (bOld != this.overrideParameterBounds)
                {
                    Initialize();

                    UpdateToolTip();
                }
            }
        } // end OverrideParameterBounds property


        /// <summary>
        /// When true prevents illegal characters from being typed.
        /// </summary>
        [DefaultValue(true)]
        [Description("When true prevents illegal characters from being typed.")]
        public bool DisgardIllegalCharacters
        {
            get
            {
                return disgardIllegalCharacters;
            }
            set
            {
                disgardIllegalCharacters = value;
            }
        } // end DisgardIllegalCharacters


        /// <summary>
        /// The overridden(user set) internal minimum accepted value.
        /// </summary>
        [Browsable(false)]
        public int UserInternalMinValue
        {
            get
            {
                return userInternalMinValue;
            }
            set
            {
                if (DesignMode || SDKForm == null)
                    return;

                userInternalMinValue = value;

                // Setting one form of a bound also converts and stores the other form, so the
                // internal and engineering bounds stay paired. A conversion failure throws,
                // leaving the new internal value stored with the old engineering value.
                int nRet = SDKForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID,
                                                                                  userInternalMinValue,
                                                                                  out userEngMinValue);
                if (nRet != 0)
                {
                    throw new System.Exception(String.Format(My.Resources.WizardControlsResource.fail_convert_int_eng, m_parameterID.Number, userInternalMinValue));
                }

                UpdateToolTip();
            }
        } // end UserInternalMinValue property


        /// <summary>
        /// The overridden(user set) internal maximum accepted value.
        /// </summary>
        [Browsable(false)]
        public int UserInternalMaxValue
        {
            get
            {
                return userInternalMaxValue;
            }
            set
            {
                if (DesignMode || SDKForm == null)
                    return;

                userInternalMaxValue = value;

                int nRet = SDKForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID,
                                                                                  userInternalMaxValue,
                                                                                  out userEngMaxValue);
                if (nRet != 0)
                {
                    throw new System.Exception(String.Format(My.Resources.WizardControlsResource.fail_convert_int_eng, m_parameterID.Number, userInternalMaxValue));
                }

                UpdateToolTip();
            }
        } // end UserInternalMaxValue property


        /// <summary>
        /// The overridden(user set) eng minimum accepted value.
        /// </summary>
        [Browsable(false)]
        public string UserEngMinValue
        {
            get
            {
                return userEngMinValue;
            }
            set
            {
                if (DesignMode || SDKForm == null)
                    return;

                userEngMinValue = value;

                int nRet = SDKForm.DeviceAccessObj.ConvertParameterEngineerValueStringToInternal(m_parameterID,
                                                                                  userEngMinValue,
                                                                                  out userInternalMinValue);
                if (nRet != 0)
                {
                    throw new System.Exception(String.Format(My.Resources.WizardControlsResource.fail_convert_eng_int, this.m_parameterID.Number, this.UserEngMinValue));
                }

                UpdateToolTip();
            }
        } // end UserEngMinValue property


        /// <summary>
        /// The overridden(user set) eng maximum accepted value.
        /// </summary>
        [Browsable(false)]
        public string UserEngMaxValue
        {
            get
            {
                return userEngMaxValue;
            }
            set
            {
                if (DesignMode || SDKForm == null)
                    return;

                userEngMaxValue = value;

                int nRet = SDKForm.DeviceAccessObj.ConvertParameterEngineerValueStringToInternal(m_parameterID,
                                                                                  userEngMaxValue,
                                                                                  out userInternalMaxValue);
                if (nRet != 0)
                {
                    throw new System.Exception(String.Format(My.Resources.WizardControlsResource.fail_convert_eng_int, this.m_parameterID.Number, this.UserEngMaxValue));
                }

                UpdateToolTip();
            }
        } // end UserEngMaxValue property


        /// <summary>
        /// Update the tool tip for this control.
        /// </summary>
        protected virtual void UpdateToolTip()
        {
            if (SDKForm.WizardToolTip != null)
            {
                CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
                string engMin, engMax;
                if (OverrideParameterBounds == false)
                {
                    engMin = cp.piEng.strEngMinValue.Trim();
                    engMax = cp.piEng.strEngMaxValue.Trim();
                }
                else
                {
                    engMin = this.UserEngMinValue.Trim();
                    engMax = this.UserEngMaxValue.Trim();
                }

                string strTip = "";
                if (SDKForm.ShowParameterNumberInTips)
                {
                    strTip += (this.ParameterID).ToString() + Environment.NewLine;
                }

                // The null fills format slot {0}; slots {1} and {2} take the minimum and maximum.
                strTip += String.Format(My.Resources.WizardControlsResource.legal_val_range, null, engMin, engMax);

                SDKForm.WizardToolTip.SetToolTip(this, strTip);
            }
        } // end UpdateToolTip()


        /// <summary>
        /// Initialize this parameter text box for a parameter.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number this control will be for.</param>
        /// <returns>True when initialization was a success.</returns>
        public bool Initialize(int nParameterNumber)
        {
            if (nParameterNumber < 1)
                return (false);

            Uninitialize();

            m_parameterID = new ParameterID(m_parameterID.Port, nParameterNumber, m_parameterID.Type);

            return (Initialize());
        } // end Initialize(nParameterNumber)


        /// <summary>
        /// Initialize this parameter text box for a parameter.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number this control will be for.</param>
        /// <param name="nPortNumber">The port number this control will be for.</param>
        /// <returns>True when initialization was a success.</returns>
        public bool Initialize(int nParameterNumber, int nPortNumber)
        {
            if (nParameterNumber < 1)
                return (false);

            Uninitialize();

            m_parameterID = new ParameterID(nPortNumber, nParameterNumber, m_parameterID.Type);

            return (Initialize());
        } // end Initialize(nParameterNumber)


        /// <summary>
        /// Initialize this parameter text box for a parameter.
        /// </summary>
        /// <returns>True when initialization was a success.</returns>
        public bool Initialize()
        {
            bool bRet = true;

            if (DesignMode)
                return (false);

            // Initialize is idempotent; Uninitialize must clear bIsInitialized before a parameter
            // or port change can re-read the value.
            if (bIsInitialized)
                return (true);

            if (SDKForm == null)
                return (false);

            // Port -1 means "use the form's port"; it is resolved here before the range check.
            if (m_parameterID.Port == -1)
            {
                this.m_parameterID = new ParameterID(SDKForm.PortNumber, m_parameterID.Number, m_parameterID.Type);
            }

            if (m_parameterID.Number < 1)
                return (false);

            if (SDKForm.DeviceAccessObj == (ZenmeTro.DeviceAccess)null)
                bRet = false;

            if (bRet)
            {
                if (m_parameterID.Port < 0 ||
                    m_parameterID.Port >= DeviceAccess.PortCount)
                    bRet = false;
            }

            if (bRet)
            {
                CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
                if (cp == null)
                    bRet = false;

                if (bRet)
                {
                    // Setting Text raises OnTextChanged; on a loaded page a value read from the
                    // device is therefore treated like an edit and can mark the page dirty.
                    this.Text = cp.piEng.strEngValue;

                    UpdateToolTip();

                    if (wizardPage != null)
                    {
                        // The flags keep each handler attached at most once, since Initialize can
                        // run again after Uninitialize and through DeviceContextSet.
                        if (m_bAttachedToWizardRemove == false)
                        {
                            wizardPage.WizardPageRemoved += new System.EventHandler(wizardPage_WizardPageRemoved);
                            m_bAttachedToWizardRemove = true;
                        }
                    }

                    if (m_bDoesGetUpdates == false)
                    {
                        cp.ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                        m_bDoesGetUpdates = true;
                    }
                }
            }

            if (bRet == false)
            {
                // On failure IsLegal still runs so the error provider shows why this control has
                // no usable value.
                this.IsLegal();

                return (false);
            }

            bIsInitialized = true;

            return (true);
        } // end Initialize()

        
        /// <summary>
        /// Uninitialize work...
        /// </summary>
        void wizardPage_WizardPageRemoved(object sender, EventArgs e)
        {
            Uninitialize();
        }

        /// <summary>
        /// Un-Initialize this parameter text box for a parameter.
        /// </summary>
        protected void Uninitialize()
        {
            if (DesignMode)
                return;

            if (SDKForm == null ||
                m_parameterID.Number < 1 ||
                SDKForm.DeviceAccessObj == (ZenmeTro.DeviceAccess)null)
                return;

            if (m_parameterID.Port < 0 ||
                m_parameterID.Port >= DeviceAccess.PortCount)
                return;

            CachedParameter cp = SDKForm.GetExistingCachedParameter(m_parameterID);
            if (cp == null)
                return;

            // Disable updates for this parameter...
            if (SDKForm.WizardToolTip != null)
                SDKForm.WizardToolTip.SetToolTip(this, "");

            if (m_bDoesGetUpdates)
            {
                cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(cp_ParameterValue_IDChangeEvent);
                m_bDoesGetUpdates = false;
            }

            bIsInitialized = false;
        } // end Uninitialize()


        /// <summary>
        /// Write the value to the parameter...
        /// </summary>
        /// <returns>The result of the write.</returns>
        public WriteResult WriteToParameter()
        {
            WriteResult result = new WriteResult();

            // A disabled control writes nothing and returns an empty result, which callers treat
            // as no error.
            if (Enabled == false)
            {
                System.Diagnostics.Trace.WriteLine(String.Format("Not writing parameter \"{0}\" because the control for it is disabled.",
                                                                     m_parameterID.Number));
                return result;
            }

            if (SDKForm == null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            if (SDKForm.DeviceAccessObj == (ZenmeTro.DeviceAccess)null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            if (m_parameterID.Number < 1)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            if (m_parameterID.Port < 0 ||
                m_parameterID.Port >= DeviceAccess.PortCount)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            if (this.IsLegal() == false)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            result = SDKForm.WriteStringValueToParameter(this.Text, m_parameterID);

            if (result.HasAnyErrors)
            {
                String strMessageFormat;
                if (this.m_parameterID.Diagnostic)
                {
                    strMessageFormat = My.Resources.WizardControlsResource.write_string_error_AsDiag;
                }
                else if (this.m_parameterID.Virtual)
                {
                    strMessageFormat = My.Resources.WizardControlsResource.write_string_error_AsVirt;
                }
                else
                {
                    strMessageFormat = My.Resources.WizardControlsResource.write_string_error;
                }
                SetError(String.Format(strMessageFormat, this.Text, m_parameterID.Number));

                result.ControlWithError = this;
            }

            // bHasWrittenValue gates GetAppliedChanges, so only controls that actually wrote
            // report applied changes.
            if (result.HasAnySuccessfulWrites)
                bHasWrittenValue = true;

            return (result);
        } // end WriteToParameter()


        /// <summary>
        /// Return true if the value in this text box for this parameter is legal.
        /// </summary>
        /// <returns>True when this text is legal for its parameter.</returns>
        public bool IsValid()
        {
            // An enabled control without a parameter is invalid, while a disabled control is
            // always valid and has its error cleared.
            if (Enabled == true &&
                m_parameterID.Number < 1)
                return (false);

            if (SDKForm == null)
                return (false);

            bool bRet = false;
            if (Enabled == false)
            {
                bRet = true;
                SetError("");
            }
            else
            {
                if (bIsInitialized == false)
                    Initialize();

                bRet = IsLegal();
            }

            return (bRet);
        } // end IsValid


        /// <summary>
        /// Check to see if this controls text is valid for its parameter.
        /// </summary>
        /// <returns>True when this controls text is valid for its parameter.</returns>
        public virtual bool IsLegal()
        {
            if (SDKForm == null)
                return (false);

            if (SDKForm.DeviceAccessObj == null)
                return (false);

            if (m_parameterID.Port < 0 ||
                m_parameterID.Port >= DeviceAccess.PortCount)
                return (false);

            bool bRet = true;
            bool bIsLegal = false;
            if (this.OverrideParameterBounds == true)
            {
                bIsLegal = SDKForm.IsParameterStringLegal(this.Text,
                                                          m_parameterID,
                                                          this.OverrideParameterBounds,
                                                          this.UserInternalMinValue,
                                                          this.UserInternalMaxValue,
                                                          this.UserEngMinValue,
                                                          this.UserEngMaxValue);
            }
            else
            {
                bIsLegal = SDKForm.IsParameterStringLegal(this.Text,
                                                          m_parameterID);
            }

            if (bIsLegal == false)
            {
                if (SDKForm.WizardErrorProvider != null)
                {
                    CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
                    // Without a cached parameter there are no limits to quote, so the message
                    // names the value and parameter number instead of a range.
                    if (cp == null)
                    {
                        string strMessageFormat;
                        if (this.m_parameterID.Diagnostic)
                        {
                            strMessageFormat = My.Resources.WizardControlsResource.illegal_value_error_AsDiag;
                        }
                        else if (this.m_parameterID.Virtual)
                        {
                            strMessageFormat = My.Resources.WizardControlsResource.illegal_value_error_AsVirt;
                        }
                        else
                        {
                            strMessageFormat = My.Resources.WizardControlsResource.illegal_value_error;
                        }
                        SetError(String.Format(strMessageFormat, this.Text, m_parameterID.Number));
                    }
                    else
                    {
                        if (this.OverrideParameterBounds == true)
                        {
                            SetError(String.Format(My.Resources.WizardControlsResource.val_AB_only_error, this.UserEngMinValue, this.UserEngMaxValue));
                        }
                        else
                        {
                            SetError(String.Format(My.Resources.WizardControlsResource.val_AB_only_error, cp.piEng.strEngMinValue, cp.piEng.strEngMaxValue));
                        }
                    }
                }

                bRet = false;
            }

            if (bRet)
            {
                SetError("");
            }

            // Legal text still fails while a write error set by WriteToParameter remains. That
            // error is cleared only when the range check passes.
            return (bRet && (String.IsNullOrEmpty(this.m_Error)));
        } // end IsLegal()


        /// <summary>
        /// override onvalidating for writing data...
        /// </summary>
        protected override void OnValidating(CancelEventArgs e)
        {
            bool bIsLoaded = false;
            if (wizardPage != null && wizardPage.WizardPageLoaded == true)
            {
                bIsLoaded = true;
            }
            else if (SDKForm != null && SDKForm.IsLoaded == true)
            {
                bIsLoaded = true;
            }

            // Validation during form or page loading is skipped so values assigned during setup
            // are not checked or written back.
            if (bIsLoaded == false)
                return;

            if (SDKForm == null)
                return;

            if (SDKForm.DeviceAccessObj == null)
                return;

            bool bIsValid = IsValid();
            if (bIsValid == false)
            {
                if (KeepFocusWhenInvalid == true)
                {
                    e.Cancel = true;
                    this.SelectAll();
                }
            }

            if (bIsValid == true &&
                Enabled == true &&
                m_parameterID.Number > 0 && 
                m_parameterID.Port > -1 &&
                m_parameterID.Port < DeviceAccess.PortCount)
            {
                CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
                if (cp != null)
                {
                    // Replacing Text moves the caret to the start, so its position is saved and
                    // restored around the precision rewrite.
                    int nSelectionStart = this.SelectionStart;
                    this.Text = ApplyPrecision(cp.pi.enumTypeParameter, this.Text, cp.DescriptorAttributes.nParameterDecimalDigits, cp.ExtendedDescriptorAttributes.FloatingPointMaxDecimals);
                    this.SelectionStart = nSelectionStart;

                    // The rounded text is stored in the cached parameter. Under immediate commit a
                    // failed store cancels validation so focus stays, and a success marks a value
                    // as written for GetAppliedChanges.
                    bool bSuccessful = cp.SetValue(this.Text);
                    if (SDKForm.IsImmediateCommit)
                    {
                        if (bSuccessful == false)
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

            base.OnValidating(e);
        } // end OnValidating()


        /// <summary>
        /// apply precision according to hardware setting..
        /// </summary>
        private string ApplyPrecision(eRADrvDataType DataType, string ParameterValue, int Precision, int FP_Precision)
        {
            double temp;
            long exponent;
            decimal pminprec, value;
            if (DataType == eRADrvDataType.eRADrvFloat32)
            {
                if (double.TryParse(ParameterValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo, out temp))
                {
                    // Rounding keeps Precision significant digits by truncating toward zero.
                    // Example: temp = 123.456, Precision = 4: exponent = 2, pminprec = 10^(2-4+1)
                    // = 0.1, 123.456 % 0.1 = 0.056, result 123.4.
                    exponent = (long)Math.Floor(Math.Log10(Math.Abs(temp)));
                    // Log10 of 0 is negative infinity, and casting that to long gives an undefined
                    // exponent, so zero uses exponent 0. A negative temp gives NaN here, not
                    // infinity, so only zero takes this branch.
                    if (Double.NegativeInfinity == Math.Log10(temp))
                    {
                        exponent = 0;
                    }
                    pminprec = (decimal)Math.Pow(10, exponent - Precision + 1);
                    value = (decimal)temp;
                    // decimal % keeps the sign of the dividend, so negative values are also
                    // truncated toward zero: -123.456 becomes -123.4.
                    value = value - (value % pminprec);
                    if (FP_Precision > 0)
                    {
                        // '#' placeholders drop trailing zeros, so FP_Precision = 3 formats 1.5 as
                        // "1.5" and 1.23456 as "1.235". Formatting rounds here, after the
                        // truncation above.
                        string dec = "0." + new string('#', FP_Precision); //Show no more than FP_Precision places for floating numbers
                        ParameterValue = value.ToString(dec);
                    }
                    else
                        ParameterValue = ((double)value).ToString();
                }
            }
            else if ((DataType == eRADrvDataType.eRADrvInt8) || (DataType == eRADrvDataType.eRADrvInt16) || (DataType == eRADrvDataType.eRADrvInt32)
                || (DataType == eRADrvDataType.eRADrvUint8) || (DataType == eRADrvDataType.eRADrvUint16) || (DataType == eRADrvDataType.eRADrvUint32))
            {
                // Integer types are reformatted only when a decimal separator is inside the text,
                // not trailing, so a value still being typed like "12." is left alone. "f" with
                // Precision digits rounds: "12.345" with Precision 1 becomes "12.3".
                if (ParameterValue.Contains(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) && !ParameterValue.EndsWith(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator))
                {
                    double result;
                    if (double.TryParse(ParameterValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo, out result))
                        ParameterValue = result.ToString("f" + Precision.ToString());
                }
            }
            return ParameterValue;
        }

        protected override void OnValidated(EventArgs e)
        {
            base.OnValidated(e);
        } // end OnValidated()


        /// <summary>
        /// fix textchanged events..
        /// </summary>
        /// <param name="e"></param>
        protected override void OnTextChanged(EventArgs e)
        {
            if (DesignMode)
            {
                base.OnTextChanged(e);
                return;
            }

            // Setting Text from inside this handler raises it again; this early return stops that
            // re-entry once lastText matches, and it skips base.OnTextChanged for unchanged text.
            if (this.Text == lastText)
                return;

            if (this.wizardPage != null)
            {
                // see if wizard error provider is already showing errors,
                // if so check the error status (only if we're in the wizard)
                if (wizardPage.WizardPageLoaded && (wizardPage.WizardErrorProvider.GetError(this).Length > 0))
                    IsValid();
            }
            else if (this.SDKForm != null)
            {
                if (this.SDKForm.IsLoaded &&
                    (this.SDKForm.WizardErrorProvider.GetError(this).Length > 0))
                    IsValid();
            }

            bool bIsLoaded = false;
            if (wizardPage != null && wizardPage.WizardPageLoaded == true)
            {
                bIsLoaded = true;
            }
            else if (SDKForm != null && SDKForm.IsLoaded == true)
            {
                bIsLoaded = true;
            }

            if (bIsLoaded && disgardIllegalCharacters)
            {
                string strNewValue = GetLastStringEntered();
                if (strNewValue.Length > 0)
                {
                    // The caret sits after the inserted text, so subtracting the length growth
                    // puts it back where it was before the edit; clamped at 0 when a paste
                    // shortened the text. Used only when the edit is reverted below.
                    int nNewSelectionStart = this.SelectionStart - (this.Text.Length - lastText.Length);
                    if (nNewSelectionStart < 0)
                        nNewSelectionStart = 0;

                    if (SDKForm.IsParameterTypeNumeric(m_parameterID))
                    {
                        StringBuilder sb = new StringBuilder(32);
                        sb.Append("0123456789");
                        sb.Append(System.Globalization.NumberFormatInfo.CurrentInfo.NegativeSign);
                        sb.Append(System.Globalization.NumberFormatInfo.CurrentInfo.PositiveSign);

                        sb.Append(System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator);

                        // The change is rejected only when none of the new characters is a digit,
                        // sign or decimal separator. A mixed insert such as "5x" passes this test
                        // and relies on the parse check below.
                        if (sb.ToString().IndexOfAny(strNewValue.ToCharArray()) < 0)
                        {
                            this.Text = lastText;
                        }
                        else
                        {
                            double dRet = 0;
                            if (double.TryParse(this.Text, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo, out dRet) == false)
                            {
                                // Appending "0" lets partial numbers that are still being typed
                                // survive, such as "-" or "1e", which do not parse yet but do with
                                // a trailing digit.
                                if (double.TryParse(this.Text + "0", System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo, out dRet) == false)
                                {
                                    this.Text = lastText;
                                }
                            }
                        }
                    }
                    else if (SDKForm.IsParameterTypeChar(m_parameterID))
                    {
                        // We wan't only ANSI chars, however the safest bet seems to be to reject all values here longer them 1 char in length...
                        if (this.Text.Length > 1)
                        {
                            this.Text = lastText;
                        }
                    }

                    // Text equal to lastText here means the edit was reverted, so the caret goes
                    // back to its position before the rejected input instead of the end of the
                    // text.
                    if (this.Text == lastText)
                    {
                        this.SelectionStart = nNewSelectionStart;
                    }
                }
            }

            if (lastText != this.Text)
            {
                lastText = this.Text;

                // The selection must be recorded after lastText is updated, because
                // GetLastStringEntered compares the next edit against both.
                RecordSelection();

                if (wizardPage != null && wizardPage.WizardPageLoaded == true)
                {
                    if (SDKForm != null &&
                        SDKForm.IsLoaded == true &&
                        SDKForm.IsImmediateCommit == false)
                        wizardPage.Dirty = true;
                }
            }            
            
            base.OnTextChanged(e);
        } // end OnTextChanged()


        /// <summary>
        /// Determine what was added to the text ala what can I accept?
        /// </summary>
        /// <returns>The characters added to the text box.</returns>
        protected virtual string GetLastStringEntered()
        {
            string strRet = "";

            int nLastLen = lastText.Length;
            int nCurLen = this.Text.Length;

            // Characters added = replaced selection length + net growth. Example: "123" with "2"
            // selected, typing "45" gives "1453": 1 + 4 - 3 = 2 added characters.
            int nAddLen = prevSelectionLength + nCurLen - nLastLen;

            if (nAddLen < 0)
                return (strRet);

            // A negative start means the recorded selection no longer matches the text, as after
            // an undo, so nothing can be extracted and the filter lets the edit through.
            if (this.SelectionStart - nAddLen < 0)
            {
                if (bIsInitialized)
                {
                    System.Diagnostics.Trace.WriteLine("Failed to determine substring of changed text!");
                    System.Diagnostics.Trace.WriteLine("\tThis is probably due to Ctrl-Z/Undo.  Returning empty string.");
                }

                return (strRet);
            }

            strRet = this.Text.Substring(this.SelectionStart - nAddLen, nAddLen);

            return (strRet);
        } // end GetLastStringEntered()


        /// <summary>
        /// Record caret and selection positions...
        /// </summary>
        /// <param name="e"></param>
        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);

            RecordSelection();
        } // end OnKeyUp()


        /// <summary>
        /// Override mouse up event and record what the caret and selection is like...
        /// </summary>
        protected override void OnMouseUp(MouseEventArgs mevent)
        {
            RecordSelection();

            base.OnMouseUp(mevent);
        } // end OnMouseUp()


        /// <summary>
        /// Record the current selection...
        /// </summary>
        protected virtual void RecordSelection()
        {
            this.prevSelectionStart = this.SelectionStart;
            this.prevSelectionLength = this.SelectionLength;
            this.prevSelectionText = this.SelectedText;
        } // end RecordSelection()


        /// <summary>
        /// When a new device context is set initialize is called...
        /// </summary>
        public virtual void DeviceContextSet()
        {
            if (m_parameterID.Number > 0)
            {
                Uninitialize();
                Initialize();
            }            
        } // end DeviceContextSet()


        /// <summary>
        /// Grab pending changes from this control.
        /// </summary>
        /// <returns>Array list of PendingChanges.</returns>
        public System.Collections.ArrayList GetPendingChanges()
        {
            // Disabled, unbound or illegal controls contribute no pending changes.
            if (this.Enabled == false ||
                ((this.Enabled == true) &&
                 (m_parameterID.Number < 1 ||
                 this.IsLegal() == false)))
                return (new System.Collections.ArrayList());

            return (SDKForm.GetPendingChangesForParameter(m_parameterID, this.Text));
        } // end GetPendingChanges()


        /// <summary>
        /// Grab applied changes from this control.
        /// </summary>
        /// <returns>Array list of AppliedChanges</returns>
        public System.Collections.ArrayList GetAppliedChanges()
        {
            if (bHasWrittenValue)
                return (SDKForm.GetAppliedChangesForParameter(m_parameterID));

            return (new System.Collections.ArrayList());
        } // end GetAppliedChanges()


        /// <summary>
        /// Get a collection of used parameters.
        /// </summary>
        /// <returns>A collection of used parameters.</returns>
        public ParametersCollection GetUsedParameters()
        {
            ParametersCollection collRet = new ParametersCollection();

            if (m_parameterID.Number < 1)
                return (collRet);
            
            collRet.Add(m_parameterID.Port, m_parameterID.Number);

            return (collRet);
        } // end GetUsedParameters()


        /// <summary>
        /// Get a generic list of used parameters.
        /// </summary>
        /// <returns>A generic list of used parameters.</returns>
        public System.Collections.Generic.List<ParameterID> GetUsedParameterIDs()
        {
            System.Collections.Generic.List<ParameterID> list = new System.Collections.Generic.List<ParameterID>();

            if (m_parameterID.IsValid)
                list.Add(m_parameterID);

            return (list);
        } // end GetUsedParameterIDs()





        // Handle updates...




        /// <summary>
        /// Handler for value changes in the cached parameter...
        /// </summary>
        /// <param name="sender">The object raising the event.</param>
        /// <param name="e">The parameter value event args associated with this event.</param>
        private void cp_ParameterValueChangeEvent(object sender, ParameterValueEventArgs e)
        {
            // This handler is never attached in this class; the ID-based handler below is the one
            // used.
            if (this.Text != e.EngValue)
            {
                this.Text = e.EngValue;
                IsValid();
            }
        } // end cp_ParameterValueChangeEvent()

        /// <summary>
        /// Handle value change by parameter ID...
        /// </summary>
        private void cp_ParameterValue_IDChangeEvent(object sender, ParameterValue_IDChangeEventArgs e)
        {
            // The comparison stops a device update from re-raising text events when the value is
            // unchanged.
            if (this.Text != e.ParameterValue_ID.EngineeringValue)
            {
                this.Text = e.ParameterValue_ID.EngineeringValue;
                IsValid();
            }
        } // end cp_ParameterValue_IDChangeEvent()


        /// <summary>
        /// Override OnEnabledChanged to revalidate the parameter if we've been Enabled...
        /// </summary>
        /// <param name="e">The event arguments for this event.</param>
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);

            if (m_parameterID.IsValid)
                IsValid();
        } // end OnEnabledChanged()


        #region IParameterControl Members

        bool IParameterControl.Focus()
        {
            return Focus();
        }

        #endregion
    } // end class ParameterTextBox





    /// <summary>
    /// Edits a fixed-length string of '0' and '1'. Every key press overwrites one position in
    /// place, so the length never changes.
    /// </summary>
    public class ParameterBit : ParameterTextBox
    {
        private System.ComponentModel.IContainer components = null;

        public const int WM_CUT = 0x0300; 
        public const int WM_COPY = 0x0301;
        public const int WM_PASTE = 0x0302;

        public ParameterBit()
            : base()
        {
            InitializeComponent();
        } // ctor();

        /// <summary>
        /// handles key down..
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            // All key presses are suppressed after handling, so typed characters never reach the
            // text directly; only this method and paste can change it.
            base.OnKeyDown(e);

            int nOldSelectStart = this.SelectionStart;

            // handle backspace
            if (e.KeyCode == Keys.Back)
            {
                // only allow backspace to the left
                if (this.SelectionStart != 0)
                {
                    System.Text.StringBuilder sb = new System.Text.StringBuilder();
                    // Backspace clears the bit left of the caret to 0 and moves the caret left
                    // instead of removing a character, keeping the length fixed.
                    sb.Append(this.Text.Substring(0, this.SelectionStart - 1));
                    sb.Append("0");
                    sb.Append(this.Text.Substring(this.SelectionStart));
                    this.Text = sb.ToString();
                    this.SelectionStart = nOldSelectStart - 1;
                }
            }
                // handle 0 key and delete
            else if (e.KeyCode == Keys.D0 || e.KeyCode == Keys.NumPad0 || e.KeyCode == Keys.Delete)
            {
                // only allow if not at end of string
                if (this.SelectionStart != this.Text.Length)
                {
                    System.Text.StringBuilder sb = new System.Text.StringBuilder();
                    sb.Append(this.Text.Substring(0, this.SelectionStart));
                    sb.Append("0");
                    sb.Append(this.Text.Substring(this.SelectionStart + 1));
                    this.Text = sb.ToString();
                }

                // do move position over 1
                this.SelectionStart = nOldSelectStart + 1;
            }
                // handle 1 key...
            else if (e.KeyCode == Keys.D1 || e.KeyCode == Keys.NumPad1)
            {
                // only allow if not at end of string
                if (this.SelectionStart != this.Text.Length)
                {
                    System.Text.StringBuilder sb = new System.Text.StringBuilder();
                    sb.Append(this.Text.Substring(0, this.SelectionStart));
                    sb.Append("1");
                    sb.Append(this.Text.Substring(this.SelectionStart + 1));
                    this.Text = sb.ToString();

                    // do move position over 1
                    this.SelectionStart = nOldSelectStart + 1;
                }
            }
            else if (e.KeyCode == Keys.Right)
            {
                // only allow arrow move if not at end of string...
                if (this.SelectionStart != this.Text.Length)
                {
                    this.SelectionStart = nOldSelectStart + 1;
                }
            }
            else if (e.KeyCode == Keys.Left)
            {
                // only allow arrow move if not at beginning of string...
                if (this.SelectionStart != 0)
                {
                    this.SelectionStart = nOldSelectStart - 1;
                }
            }

            e.SuppressKeyPress = true;
        } // end OnKeyDown()

        /// <summary>
        /// Handle copy paste and cut operations for bit controls.
        /// </summary>
        [System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand,
        Flags = System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)]
        protected override void WndProc(ref Message m)
        {
            if (m.Msg == WM_PASTE)
            {
                string prePasteValue = this.Text;

                // Pasting into emptied text makes the result be just the clipboard content. It is
                // then left-padded with zeros to the old length.
                this.Text = String.Empty;
                base.WndProc(ref m);
                StringBuilder sb = new StringBuilder(this.Text);
                // add leading zeros
                while (sb.Length < prePasteValue.Length)
                    sb.Insert(0, '0');
                this.Text = sb.ToString();
                // evaluate result...
                int nZero = 0;
                int nOne = 0;
                foreach (char c in this.Text.ToCharArray())
                {
                    if (c == '0')
                    {
                        ++nZero;
                    }
                    else if (c == '1')
                    {
                        ++nOne;
                    }
                }
                // if clipboard text isn't a well-formed binary number, do nothing
                if (nZero + nOne != prePasteValue.Length)
                {
                    this.Text = prePasteValue;
                }
            }
            else if (m.Msg == WM_CUT)
            {
                string s = this.Text;
                base.WndProc(ref m);
                // Cut copies the selection to the clipboard but the text is restored, so cutting
                // never shortens the bit field.
                this.Text = s;
            }
            else
                base.WndProc(ref m);
        } // end WndProc()


        /// <summary>
        /// for the component designer..
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        } // end Dispose()


        /// <summary>
        /// Initialize component...
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        } // end InitializeComponent()

    } // end class ParameterBit{}


} // end namespace SylaTec
