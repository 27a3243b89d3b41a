/*
 * Binds one bit (0 to 31) of a device parameter, named by a ParameterID of port, number and type,
 * to a pair of true/false radio buttons. Initialize finds the owning RADrvAPIForm and WizardPage
 * and reads the cached parameter to check the matching button. It also sets tooltips and button
 * texts and subscribes to cache value changes and page removal, with flags ensuring each handler
 * is added once. A user click goes through trueRadioButton_CheckedChanged to OnCheckedChanged,
 * which validates and pushes the new bit into the cached parameter. WriteToParameter sends it to
 * the device, while IsValid and IsLegal report errors through the form's error provider.
 */
#region Using directives

using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

#endregion

namespace SylaTec
{
    /// <summary>
    /// The toolbox icon comes from the embedded ParameterRadioButton.bmp resource, and ParameterID
    /// is the property the property grid selects first.
    /// </summary>
    [ToolboxBitmap(typeof(ParameterRadioButton), "ParameterRadioButton.bmp")]
    [DefaultProperty("ParameterID")]
    public class ParameterRadioButton : System.Windows.Forms.UserControl, IParameterControl
    {
        #region Protected members

        /// <summary>
        /// Names the parameter this control edits. Setters replace it as a whole with new
        /// ParameterID(port, number, type), so every change path must call Uninitialize while the
        /// old identity is still stored here.
        /// </summary>
        protected ParameterID m_parameterID = new ParameterID ();
        /// <summary>
        /// Zero-based bit index within the parameter value. The constructors and Initialize
        /// overloads reject values above 31, while the BitNumber setter stores any int cast to
        /// uint.
        /// </summary>
        protected uint bitNumber = 0;
        /// <summary>
        /// These texts are shown on the two buttons unless UseParameterBitText is set. They match
        /// the DefaultValue attributes on TrueText and FalseText, so unchanged texts are not
        /// serialized by the designer.
        /// </summary>
        protected string trueText = "True Text";
        protected string falseText = "False Text";
        protected bool keepFocusWhenInvalid = false;
        protected bool useParameterBitText = false;
        protected bool checkingIfValid = false;
        /// <summary>
        /// Set after any successful write, either through WriteToParameter or through an
        /// immediate-commit change; GetAppliedChanges returns nothing until then.
        /// </summary>
        protected bool bHasWrittenValue = false;
        /// <summary>
        /// The SDKForm and WizardPage getters fill these two fields together and lazily.
        /// </summary>
        protected RADrvAPIForm apiForm;
        protected WizardPage wizardPage;
        /// <summary>
        /// Becomes true once Initialize has found the cached parameter and subscribed. After that,
        /// further Initialize calls return true without doing anything until Uninitialize clears
        /// the flag.
        /// </summary>
        protected bool bIsInitialized = false;

        #endregion
        #region Private members

        private System.Windows.Forms.RadioButton trueRadioButton;
        private System.Windows.Forms.RadioButton falseRadioButton;
        private System.ComponentModel.Container components;
        /// <summary>
        /// Tracks whether cp_ParameterValue_IDChangeEvent is attached to the cached parameter, so
        /// the handler is added at most once and removed only if it was added.
        /// </summary>
        private bool m_bDoesGetUpdates;
        /// <summary>
        /// The same kind of guard, for the WizardPageRemoved subscription on the owning page.
        /// </summary>
        private bool m_bAttachedToWizardRemove;

        #endregion
        #region Public methods

        /// <summary>
        /// Construct a new ParameterRadioButton instance
        /// for the first parameter number, first port number
        /// and bit 0 in that parameter.
        /// </summary>
        public ParameterRadioButton ()
        {
            // Keeps the ParameterID and bit 0 from the field initializers; the parameter can be
            // set later through ParameterID, ParameterNumber or an Initialize overload.
            InitializeComponent ();
            return;
        }




        /// <summary>
        /// Construct a new ParameterRadioButton instance
        /// for the specified parameter number on the first port number
        /// and bit 0 in that parameter.
        /// </summary>
        /// <param name="nParameterNumber"> 
        /// Parameter number that this control is for.
        /// </param>
        public ParameterRadioButton (int nParameterNumber)
        {
            InitializeComponent ();
            // A zero or negative number throws before the ParameterID is touched; for example, 0
            // raises ArgumentOutOfRangeException carrying the parameter-number name and the value
            // 0.
            if (nParameterNumber < 1)
            {
                // must have a valid parameter number (must be in range 1 to 1000)

                throw new System.ArgumentOutOfRangeException (My.Resources.WizardControlsResource.parameterNumber, 
                    nParameterNumber, My.Resources.WizardControlsResource.val_greater_0);
            }
            // set parameter number into ParameterID (must do this at end of
            // constructor)

            this.m_parameterID = new ParameterID (this.m_parameterID.Port, 
                nParameterNumber, this.m_parameterID.Type);

            return;
        }




        /// <summary>
        /// Construct a new ParameterRadioButton instance
        /// for specified parameter number, specified bit number within
        /// that parameter.
        /// </summary>
        /// <param name="nParameterNumber"> 
        /// Parameter number that this control is for.
        /// </param>
        /// <param name="uBitNumber">
        /// Bit number (port number is 0) in parameter that
        /// this control is for.
        /// </param>
        public ParameterRadioButton (int nParameterNumber, uint uBitNumber)
        {
            InitializeComponent ();
            // The same lower bound applies here; the port and type of the default ID are kept and
            // only the number is replaced.
            if (nParameterNumber < 1)
            {
                // must have a valid parameter number (must be in range 1 to 1000)

                throw new System.ArgumentOutOfRangeException (My.Resources.WizardControlsResource.parameterNumber, (int)nParameterNumber,
                                                              My.Resources.WizardControlsResource.val_greater_0);
            }
            // set parameter number into ParameterID (must do this at end of
            // constructor)

            this.m_parameterID = new ParameterID (this.m_parameterID.Port, 
                nParameterNumber, this.m_parameterID.Type);

            // The bit check comes after the number is stored, but a bit such as 32 still throws
            // out of the constructor, so no instance is returned.
            if (uBitNumber > 31)
            {
                throw new System.ArgumentOutOfRangeException (My.Resources.WizardControlsResource.bitNumber, 
                    uBitNumber, My.Resources.WizardControlsResource.bit_0_31);
            }
            this.bitNumber = uBitNumber;

            return;
        }




        /// <summary>
        /// Construct a new ParameterRadioButton instance
        /// for specified parameter number, bit number and port number.
        /// </summary>
        /// <param name="nParameterNumber"> 
        /// Parameter number that this control is for.
        /// </param>
        /// <param name="uBitNumber">
        /// Bit number in parameter that this control is for.
        /// </param>
        /// <param name="nPortNumber">
        /// Port number of port containing parameter that this control is for.  Zero is first port.
        /// </param>
        public ParameterRadioButton (int nParameterNumber, uint uBitNumber, int nPortNumber)
        {
            InitializeComponent ();
            if (nParameterNumber < 1)
            {
                // must have a valid parameter number (must be in range 1 to 1000)

                throw new System.ArgumentOutOfRangeException (My.Resources.WizardControlsResource.parameterNumber, 
                    nParameterNumber, My.Resources.WizardControlsResource.val_greater_0);
            }
            // Here the bit is checked and stored before the ParameterID is built, and the caller's
            // port replaces the default port while the type is kept.
            if (uBitNumber > 31)
            {
                throw new System.ArgumentOutOfRangeException (My.Resources.WizardControlsResource.bitNumber, uBitNumber, My.Resources.WizardControlsResource.bit_0_31);
            }
            bitNumber = uBitNumber;



            this.m_parameterID = new ParameterID (nPortNumber, 
                nParameterNumber, this.m_parameterID.Type);

            return;
        }
        /// <summary>
        /// Releases designer components and base resources first. It then detaches from the cached
        /// parameter and the page, but only when the conditions Initialize needed still hold:
        /// runtime mode, a form, a number of at least 1, a device object, a port in range, and the
        /// parameter present in the cache. If any of these fails, the subscriptions are left as
        /// they are.
        /// </summary>
        protected override void Dispose ( bool disposing )
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose ();
            }
            base.Dispose ( disposing );

            if (disposing)
            {
                if (!this.DesignMode && 
                    this.SDKForm != null && 
                    this.m_parameterID.Number >= 1 && 
                    this.SDKForm.DeviceAccessObj != null)
                {
                    if (this.m_parameterID.Port >= 0 && 
                        this.m_parameterID.Port < ZenmeTro.DeviceAccess.PortCount)
                    {
                        // Uses GetExistingCachedParameter, the same lookup Uninitialize uses,
                        // rather than the GetCachedParameter call found in Initialize.
                        CachedParameter cp = this.SDKForm.GetExistingCachedParameter (this.m_parameterID);

                        if (cp != null)
                        {
                            // The flags turn removal into a no-op when Initialize never
                            // subscribed, and resetting them keeps the guards consistent with the
                            // actual subscriptions.
                            if (m_bDoesGetUpdates)
                            {
                                cp.ParameterValue_IDChangeEvent -= cp_ParameterValue_IDChangeEvent;
                                m_bDoesGetUpdates = false;
                            }

                            // Uninitialize does not detach WizardPageRemoved, so this is the one
                            // place where the page subscription is removed.
                            if (this.wizardPage != null && 
                                m_bAttachedToWizardRemove)
                            {
                                this.wizardPage.WizardPageRemoved -= wizardPage_WizardPageRemoved;
                                m_bAttachedToWizardRemove = false;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Marked Localizable, so the designer stores this text per culture in the resources.
        /// </summary>
        [
        Description("This string will be used for the True radiobutton next to the parameter bit this ParameterRadioButton is for."),
        Localizable(true),
        DefaultValue("True Text")
        ]
        public string TrueText
        {
            get
            {
                return trueText;
            }

            // Calls Initialize only once the owning page has loaded. Before that the text is just
            // stored, and Initialize applies it unless UseParameterBitText is set.
            set
            {
                trueText = value;

                if ((wizardPage != null) &&
                    (wizardPage.WizardPageLoaded))
                {
                    Initialize ();
                }
            }
        }

        [Description ("This string will be used for the False radiobutton next to the parameter bit this ParameterRadioButton is for."),
        Localizable (true),
        DefaultValue ("False Text")
        ]
        public string FalseText
        {
            get
            {
                return falseText;
            }

            // Follows the same rule as TrueText, for the False button.
            set
            {
                falseText = value;

                if ((wizardPage != null) &&
                    (wizardPage.WizardPageLoaded))
                {
                    Initialize ();
                }
            }
        }
        /// <summary>
        /// Hidden from the property grid; ParameterID is the browsable way to pick the parameter in
        /// the designer.
        /// </summary>
        [Browsable(false),
        Description ("The parameter number this ParameterRadioButton is for."),
        DefaultValue (0)
        ]
        public int ParameterNumber
        {
            get
            {
                return m_parameterID.Number;
            }

            // Uninitialize must run before m_parameterID changes, because it finds the cached
            // parameter to unsubscribe from by the current ID. Running it afterwards would leave
            // the handler attached to the old parameter. Setting an unchanged value does nothing.
            set
            {
                if (value != m_parameterID.Number)
                {
                    Uninitialize ();
                    m_parameterID = new ParameterID (m_parameterID.Port, value, m_parameterID.Type);

                    // Re-initializes against the new parameter only after the page has loaded;
                    // earlier, the new number simply waits for a later Initialize call.
                    if ((wizardPage != null) &&
                        (wizardPage.WizardPageLoaded))
                    {
                        Initialize ();
                    }
                }
            }
        }
        [Description ("The (zero based) parameter bit number this ParameterRadioButton is for."),
        DefaultValue (0)
        ]
        public int BitNumber
        {
            get
            {
                return (int)bitNumber;
            }

            // No range check and no Uninitialize happen here. The int is cast to uint, so 5 is
            // stored as 5, while -1 becomes 4294967295 and is rejected by the bit <= 31 check in
            // the next Initialize that gets past the bIsInitialized test.
            set
            {
                bitNumber = (uint)value;

                if ((wizardPage != null) &&
                    (wizardPage.WizardPageLoaded))
                {
                    Initialize ();
                }
            }
        }
        [Browsable (false),
        Description ("The port number the parameter number this ParameterRadioButton is for."),
        DefaultValue(0)
        ]
        public int PortNumber
        {
            get
            {
                return m_parameterID.Port;
            }

            // Uses the same Uninitialize-then-replace order as ParameterNumber, keeping the number
            // and type. A port of -1 is later swapped for the form's port by Initialize.
            set
            {
                if (value != m_parameterID.Port)
                {
                    Uninitialize ();
                    m_parameterID = new ParameterID (value, m_parameterID.Number, m_parameterID.Type);

                    if ((wizardPage != null) &&
                        (wizardPage.WizardPageLoaded))
                    {
                        Initialize ();
                    }
                }
            }
        }
        /// <summary>
        /// Replacing the whole ID is compared with Equals, so assigning an identical ID causes no
        /// uninitialize or re-initialize.
        /// </summary>
        [Description ("The parameter that this ParameterRadioButton is for.")]
        public ParameterID ParameterID
        {
            get
            {
                return m_parameterID;
            }


            set
            {
                if (!m_parameterID.Equals (value))
                {
                    Uninitialize ();
                    m_parameterID = value;

                    if ((wizardPage != null) &&
                        (wizardPage.WizardPageLoaded))
                    {
                        Initialize ();
                    }
                }
            }
        }

        /// <summary>
        /// An extra message that takes precedence over the control's own validation error. It is
        /// never null, because the setter turns null into an empty string.
        /// </summary>
        private string m_AuxError = "";
        [Browsable ( false ), 
        DesignerSerializationVisibilityAttribute ( DesignerSerializationVisibility.Hidden ),
        Description("extra error for this control")]
        public string AuxiliaryError
        {
            get
            {
                return m_AuxError;
            }

            // Redisplays immediately. A non-empty auxiliary error replaces whatever m_Error shows,
            // and clearing it to null or an empty string falls back to m_Error.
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

                if (this.SDKForm != null &&
                    this.SDKForm.WizardErrorProvider != null)
                {
                    if (!String.IsNullOrEmpty ( m_AuxError ))
                    {
                        this.SDKForm.WizardErrorProvider.SetError ( this, m_AuxError );
                    }
                    else
                    {
                        // no auxiliary error so show the regular error

                        SDKForm.WizardErrorProvider.SetError ( this, m_Error );
                    }
                }
            } // AuxiliaryError // set
        } // AuxiliaryError


        /// <summary>
        /// Holds the last error from IsLegal, IsValid or WriteToParameter; it is null until the
        /// first SetError call.
        /// </summary>
        private string m_Error;
        /// <summary>
        /// Always records the error, but while an auxiliary error is set the provider keeps showing
        /// that one. This error becomes visible only once AuxiliaryError is cleared.
        /// </summary>
        private void SetError ( string error )
        {
            m_Error = error;

            if (this.SDKForm != null && this.SDKForm.WizardErrorProvider != null)
            {
                if (!String.IsNullOrEmpty ( m_AuxError ))
                {
                    this.SDKForm.WizardErrorProvider.SetError ( this, m_AuxError );
                }
                else
                {
                    SDKForm.WizardErrorProvider.SetError ( this, error );
                }
            }
        }

        /// <summary>
        /// Read by OnValidating, which cancels the focus change when IsValid fails and this flag is
        /// true.
        /// </summary>
        [Description ("When true prevents the ParameterRadioButton from loosing focus if its value is invalid for the parameter it represents.")
        ]
        public bool KeepFocusWhenInvalid
        {
            get
            {
                return keepFocusWhenInvalid;
            }

            set
            {
                keepFocusWhenInvalid = value;
            }
        }
        /// <summary>
        /// Only read inside Initialize, so changing it on an already initialized control leaves the
        /// button texts unchanged until Uninitialize and Initialize run again.
        /// </summary>
        [Description ("When true replaces the Text with the enumerated string for that bit."),
        DefaultValue (false)
        ]
        public bool UseParameterBitText
        {
            get
            {
                return useParameterBitText;
            }


            set
            {
                useParameterBitText = value;
            }
        }
        /// <summary>
        /// Lazy: while apiForm is null, every access repeats GetWizardAPIFormAndPage, which also
        /// overwrites wizardPage through its out parameter.
        /// </summary>
        [Browsable (false)]
        public RADrvAPIForm SDKForm
        {
            get
            {
                if (apiForm == null)
                {
                    RADrvAPIForm.GetWizardAPIFormAndPage ( this, out apiForm, out wizardPage);
                }
                return apiForm;
            }
        }
        /// <summary>
        /// Uses the same lookup as SDKForm; either getter fills both fields.
        /// </summary>
        [Browsable (false)]
        public WizardPage WizardPage
        {
            get
            {
                if (wizardPage == null)
                {
                    RADrvAPIForm.GetWizardAPIFormAndPage ( this, out apiForm, out wizardPage);
                }
                return wizardPage;
            }
        }
        /// <summary>
        /// The getter reads only the True button. The setter checks whichever button matches and
        /// relies on the two buttons sharing this control as parent, so checking one clears the
        /// other and trueRadioButton raises CheckedChanged.
        /// </summary>
        [Description ("The checked state of the parameter bit this control is for."),
        DefaultValue (false)
        ]
        public bool Checked
        {
            get
            {
                return this.trueRadioButton.Checked;
            }

            set
            {
                // When the matching button is already checked, nothing is assigned, so no
                // CheckedChanged event and no cache update follow.
                if (value && !this.trueRadioButton.Checked)
                {
                    this.trueRadioButton.Checked = true;
                }
                else if (!value && !this.falseRadioButton.Checked)
                {
                    this.falseRadioButton.Checked = true;
                }
            }
        }

        /// <summary>
        /// Initializes the ParameterRadioButton instance
        /// for the specified parameter number (for port 0, parameter
        /// bit 0) for the API dialog containing this ParameterRadioButton control,.
        /// </summary>
        /// <param name="nParameterNumber"> 
        /// Parameter number that this control is for.
        /// </param>
        /// <returns> Returns true if succeeded.</returns>
        public bool Initialize (int nParameterNumber)
        {
            bool bRetVal = false;

            // A number below 1 returns false without touching the current ID or the subscriptions.
            // Otherwise the old parameter is unsubscribed first, and its port and type are kept.
            if (nParameterNumber >= 1)
            {
                Uninitialize ();
                this.m_parameterID = new ParameterID (this.m_parameterID.Port, 
                    nParameterNumber, this.m_parameterID.Type);

                bRetVal = this.Initialize ();
            }

            return bRetVal;
        }
        /// <summary>
        /// Initializes the ParameterRadioButton instance
        /// for the specified parameter number, (for specified bit in the port 0
        /// parameter in that parameter number)
        /// for the API dialog containing this ParameterRadioButton control,.
        /// </summary>
        /// <param name="nParameterNumber"> 
        /// Parameter number that this control is for.
        /// </param>
        /// <param name="uBitNumber">
        /// Bit number (port number is 0) in parameter that
        /// this control is for.
        /// </param>
        /// <returns> Returns true if succeeded.</returns>
        public bool Initialize (int nParameterNumber, uint uBitNumber)
        {
            bool bRetVal = false;

            if (nParameterNumber >= 1)
            {
                Uninitialize ();
                this.m_parameterID = new ParameterID (this.m_parameterID.Port, 
                    nParameterNumber, this.m_parameterID.Type);

                // A bit above 31 returns false after the new number is already stored and the old
                // subscription dropped, so the control stays uninitialized on the new parameter.
                if (uBitNumber <= 31)
                {
                    // Goes through the BitNumber setter, which may itself call Initialize once the
                    // page has loaded; the explicit Initialize below still runs and supplies the
                    // return value.
                    this.BitNumber = (int)uBitNumber;

                    bRetVal = this.Initialize ();
                }
            }
            return bRetVal;
        }


        /// <summary>
        /// Initializes the ParameterRadioButton instance
        /// for specified parameter number, bit number and port number
        /// for the API dialog containing this ParameterRadioButton control,.
        /// </summary>
        /// <param name="nParameterNumber"> 
        /// Parameter number that this control is for.
        /// </param>
        /// <param name="uBitNumber">
        /// Bit number in parameter that this control is for.
        /// </param>
        /// <param name="nPortNumber">
        /// Port number of port containing parameter that this control is for.  Zero is first port.
        /// </param>
        /// <returns></returns>
        public bool Initialize (int nParameterNumber, uint uBitNumber, int nPortNumber)
        {
            bool bRetVal = false;

            if (nParameterNumber >= 1)
            {
                // Here the bit is set before Uninitialize. While the control is still initialized,
                // any Initialize that the BitNumber setter triggers returns at once because
                // bIsInitialized is still true.
                if (uBitNumber <= 31)
                {
                    this.BitNumber = (int)uBitNumber;

                    Uninitialize ();
                    // The given port replaces the current one. For example, Initialize(12, 3, 1)
                    // targets bit 3 of parameter 12 on the second, zero-based port.
                    this.m_parameterID = new ParameterID ( nPortNumber, 
                        nParameterNumber, this.m_parameterID.Type);

                    bRetVal = this.Initialize ();
                }
            }

            return bRetVal;
        }


        /// <summary>
        /// Initializes the ParameterRadioButton instance.
        /// for use in current API dialog 
        /// associated with this ParameterRadioButton control,.
        /// </summary>
        /// <returns> Returns true if succeeded.</returns>
        public bool Initialize ()
        {
            bool bRetVal = false;

            // Returns false in the designer without touching the form or the cache.
            if (!this.DesignMode)
            {  
                // An already initialized control returns true at once, without rereading the
                // value, texts or tooltips.
                if (!this.bIsInitialized)
                {
                    // is the an APIForm for this control?

                    if (this.SDKForm != null)
                    {
                        // A port of -1 is replaced by the owning form's port. For example, a form
                        // PortNumber of 2 turns port -1 into 2, with number and type kept.
                        if (this.m_parameterID.Port == -1)
                        {
                            this.m_parameterID = new ParameterID ( this.SDKForm.PortNumber, 
                                this.m_parameterID.Number, this.m_parameterID.Type);
                        }

                        // check parameter number

                        if (this.m_parameterID.Number >= 1)
                        {

                            // check bit number

                            if (this.bitNumber <= 31)
                            {

                                // check device context

                                if (this.SDKForm.DeviceAccessObj != null)
                                {

                                    // check port number

                                    if (this.m_parameterID.Port >= 0 && this.m_parameterID.Port < ZenmeTro.DeviceAccess.PortCount)
                                    {
                                        // A null result skips everything below, leaving
                                        // bIsInitialized false and sending the control to IsLegal
                                        // so it shows an error.
                                        CachedParameter cp = 
                                          this.SDKForm.GetCachedParameter ( this.m_parameterID);
                                        if (cp != null)
                                        {
                                            // is the parameter bit set?

                                            if (this.SDKForm.IsBitSet ( (uint)cp.pi.nValue, this.bitNumber))
                                            {
                                                // Checking a button here raises trueRadioButton's
                                                // CheckedChanged when its state flips, so
                                                // OnCheckedChanged and BitStateChanged can run
                                                // during initialization.
                                                trueRadioButton.Checked = true;
                                            }
                                            else
                                            {
                                                this.falseRadioButton.Checked = true;
                                            }
                                            // The tooltip text is built only when the form
                                            // provides a tooltip component. The same text goes on
                                            // the control and on both buttons, so hovering any of
                                            // them shows it.
                                            if (this.SDKForm.WizardToolTip != null)
                                            {
                                                string strTrimmedName;
                                                string strMessage = "";
                                                this.SDKForm.DeviceAccessObj.GetEnumText ( this.m_parameterID, (int)this.bitNumber, out strTrimmedName );
                                                // When parameter numbers are shown, the tip starts
                                                // with the ID, the current UI culture's list
                                                // separator, a space and the bit_x text for this
                                                // bit, followed by a line break.
                                                if (this.SDKForm.ShowParameterNumberInTips)
                                                {
                                                    strMessage = strMessage + this.ParameterID.ToString() +
                                                                 System.Globalization.CultureInfo.CurrentUICulture.TextInfo.ListSeparator + " " +
                                                                 String.Format(My.Resources.WizardControlsResource.bit_x, this.bitNumber) +
                                                                 Environment.NewLine;
                                                }

                                                // The tip body combines the trimmed parameter name
                                                // with the enum text that the device object returns
                                                // for this bit.
                                                strMessage = strMessage + String.Format(My.Resources.WizardControlsResource.ckbx_tip, 
                                                    cp.pi.strName.Trim(), strTrimmedName);
                                                this.SDKForm.WizardToolTip.SetToolTip ( this, strMessage);
                                                this.SDKForm.WizardToolTip.SetToolTip (this.trueRadioButton, strMessage);
                                                this.SDKForm.WizardToolTip.SetToolTip (this.falseRadioButton, strMessage);
                                            }

                                            // watch for page removed so we can deallocate things...

                                            if (wizardPage != null && !m_bAttachedToWizardRemove)
                                            {
                                                // Subscribed once. Uninitialize keeps this
                                                // subscription and the flag, so a page removal
                                                // followed by a later Initialize does not add a
                                                // second handler.
                                                wizardPage.WizardPageRemoved += wizardPage_WizardPageRemoved;
                                                m_bAttachedToWizardRemove = true;
                                            }


                                            // watch for value change so UI can keep up with changes in 
                                            // parameter value as well

                                            if (!m_bDoesGetUpdates)
                                            {
                                                // Lets cache value changes move the buttons;
                                                // Uninitialize and Dispose remove this subscription.
                                                cp.ParameterValue_IDChangeEvent += cp_ParameterValue_IDChangeEvent;
                                                m_bDoesGetUpdates = true;
                                            }


                                            // Bit texts replace TrueText and FalseText: the enum
                                            // text for this bit is formatted into the bit_true and
                                            // bit_false templates.
                                            if (this.useParameterBitText)
                                            {
                                                string bitText;

                                                this.SDKForm.DeviceAccessObj.GetEnumText ( this.m_parameterID,
                                                    (int)this.bitNumber, out bitText );

                                                this.trueRadioButton.Text = String.Format(My.Resources.WizardControlsResource.bit_true,
                                                    bitText);
                                                this.falseRadioButton.Text = String.Format(My.Resources.WizardControlsResource.bit_false, 
                                                    bitText);
                                            }
                                            else
                                            {
                                                this.trueRadioButton.Text = this.trueText;
                                                this.falseRadioButton.Text = this.falseText;
                                            }
                                            // Reached only when every check passed and the cached
                                            // parameter was found; this is the only place that
                                            // sets the flag.
                                            bIsInitialized = true;
                                            bRetVal = true;
                                        }  // if (cp != null)
                                    }  // if (this.m_parameterID.Port >= 0 && this.m_parameterID.Port < ZenmeTro.DeviceAccess.PortCount)
                                }// if (this.SDKForm.DeviceAccessObj != null)
                            }
                        }
                        // On any failure while a form is present, IsLegal runs so the error
                        // provider can show why the control could not bind.
                        if (bRetVal == false)
                        {
                            this.IsLegal ();
                        }
                    }
                }
                else 
                {
                    bRetVal = true; // already initialized
                }
            }
            return bRetVal;
        }

        /// <summary>
        /// Responds to the page's removal by unsubscribing from the cached parameter, while keeping
        /// the page subscription itself.
        /// </summary>
        void wizardPage_WizardPageRemoved ( object sender, EventArgs e )
        {
            // wizard page being removed to deallocate things
            Uninitialize ();

        }

        /// <summary>
        /// Repeats the checks from Initialize. When any of them fails, or the cached parameter is
        /// not found, nothing is detached and bIsInitialized keeps its value. Only the tooltip on
        /// the control itself is cleared; the two buttons keep theirs.
        /// </summary>
        protected void Uninitialize ()
        {
            if (!this.DesignMode)
            {
                if (this.SDKForm != null &&
                    this.m_parameterID.Number >= 1 && 
                    this.SDKForm.DeviceAccessObj != null)
                {
                    if (this.m_parameterID.Port >= 0 && 
                        this.m_parameterID.Port < ZenmeTro.DeviceAccess.PortCount)
                    {
                        CachedParameter cp = 
                            this.SDKForm.GetExistingCachedParameter ( this.m_parameterID);

                        if (cp != null)
                        {
                            if (this.SDKForm.WizardToolTip != null)
                            {
                                this.SDKForm.WizardToolTip.SetToolTip ( this, "");
                            }

                            // stop watch for value change

                            if (m_bDoesGetUpdates)
                            {
                                cp.ParameterValue_IDChangeEvent -= cp_ParameterValue_IDChangeEvent;
                                m_bDoesGetUpdates = false;
                            }
                            // Clearing the flag lets the next Initialize reread the value and
                            // subscribe again.
                            bIsInitialized = false;
                        }

                    }
                }
            }
        }

        /// <summary>
        /// Write contents of RadioButtons (as specified bit of parameter
        /// <see cref="ParameterID"/>)
        /// to device.
        /// </summary>
        /// <returns>Whether write is successful or not.</returns>
        public WriteResult WriteToParameter ()
        {
            // Form result
            WriteResult bWriteOkay = new WriteResult();

            // A disabled control counts as having nothing to write: the default WriteResult is
            // returned with no error type set here, and only a trace line records the skip.
            if (!this.Enabled)
            {
                System.Diagnostics.Trace.WriteLine ( String.Format ( "Not writing parameter \"{0}\" because the control for it is disabled.", this.m_parameterID.Number ) );
                return bWriteOkay;
            }

            // Each missing precondition (form, device object, a number of at least 1, a port in
            // range, a legal bit state) returns AtLeastOneMinorError without writing.
            if (this.SDKForm == null)
            {
                bWriteOkay.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return bWriteOkay;
            }

            if (this.SDKForm.DeviceAccessObj == null)
            {
                bWriteOkay.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return bWriteOkay;
            }


            if (this.m_parameterID.Number < 1)
            {
                bWriteOkay.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return bWriteOkay;
            }

            if (this.m_parameterID.Port < 0 || this.m_parameterID.Port >= ZenmeTro.DeviceAccess.PortCount)
            {
                bWriteOkay.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return bWriteOkay;
            }

            // IsLegal also refreshes the error shown on the control, so a rejected write leaves
            // its reason visible.
            if (!this.IsLegal())
            {
                bWriteOkay.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return bWriteOkay;

            }

            // Passes the True button's state, the bit index and the ID; the form's result replaces
            // the default result built above.
            bWriteOkay = this.SDKForm.WriteBitValueToParameter (this.trueRadioButton.Checked, this.bitNumber, this.m_parameterID);

            // The message template is chosen as diagnostic first, then virtual, then plain. For
            // example, a checked bit 3 of parameter 12 fills the placeholders with 1, 3 and 12.
            if (bWriteOkay.HasAnyErrors)
            {
                // write error
                this.SetError (
                  String.Format(m_parameterID.Diagnostic ? My.Resources.WizardControlsResource.write_bit_error_AsDiag :
                                                          m_parameterID.Virtual    ? My.Resources.WizardControlsResource.write_bit_error_AsVirt :
                                                                                    My.Resources.WizardControlsResource.write_bit_error,
                  this.Checked ? 1 : 0, this.bitNumber, this.m_parameterID.Number   ) );

                // Records this control in the result as the source of the error.
                bWriteOkay.ControlWithError = this;
            }

            // Any successful write counts, even alongside errors, so GetAppliedChanges reports the
            // parameter afterwards.
            if (bWriteOkay.HasAnySuccessfulWrites)
            {
                bHasWrittenValue = true;
            }

            return bWriteOkay;
        }

        /// <summary>
        /// Check validity of current value in RadioButtons versus current driver settings.
        /// </summary>
        /// <returns>True if value of Radiobuttons are valid, false otherwise.</returns>
        /// <remarks>If value is not valid
        /// <see cref="ParameterNumericUpDown.WriteToParameter"/> and should take whatever
        /// action is wanted in WizardValidation.</remarks>
        public bool IsValid ()
        {
            // An enabled control without a parameter number is invalid at once, before the form is
            // even looked up; a disabled one moves on to the form check.
            if (this.Enabled && 
                this.m_parameterID.Number < 1)
            {
                return false;
            }

            // Without an owning form there is no error provider and no cache, so this returns
            // false with a trace line, even for a disabled control.
            if (this.SDKForm == null)
            {
                System.Diagnostics.Trace.WriteLine ("Called IsValid() on ParameterRadioButton that was not associated with a RADrvAPIForm!");
                return false;
            }

            bool retVal;

            // A disabled control is always valid and clears its own error; an enabled one defers
            // to IsLegal, which also updates the error display.
            if (!this.Enabled)
            {
                retVal = true;
                SetError ( "" );
            }
            else
            {  
                retVal = IsLegal ();
            }

            return retVal;
        }

        /// <summary>
        /// Attempts Initialize only for a parameter number above 0 and ignores the result; an
        /// already initialized control returns without rereading.
        /// </summary>
        public virtual void DeviceContextSet ()
        {
            if (this.m_parameterID.Number > 0)
            {
                Initialize ();
            }

        }

        /// <summary>
        /// A disabled or unnumbered control reports no changes. Otherwise the form is asked with
        /// the bit value taken as 1 or 0 from the True button; for example, a checked bit 4 passes
        /// the ID, 4 and 1.
        /// </summary>
        public  ArrayList GetPendingChanges ()
        {
            if (!this.Enabled || 
                (this.Enabled && this.m_parameterID.Number < 1))
            {
                return new ArrayList ();
            }

            return SDKForm.GetPendingChangesForParameterBit (this.m_parameterID, 
                (int)this.bitNumber, this.trueRadioButton.Checked ? 1 : 0);
        }

        /// <summary>
        /// Stays empty until a write has succeeded at least once, so a control that never wrote
        /// adds nothing to the applied list.
        /// </summary>
        public System.Collections.ArrayList GetAppliedChanges ()
        {
            if (this.bHasWrittenValue)
            {  
                return this.SDKForm.GetAppliedChangesForParameter ( this.m_parameterID );
            }
            else
            {
                // did not actually write anything to device so haven't applied anything!
                return new ArrayList ();
            }
        }

        /// <summary>
        /// Adds only the port-and-number pair, and only for numbers of at least 1;
        /// GetUsedParameterIDs instead filters by ParameterID.IsValid and keeps the whole ID.
        /// </summary>
        public ParametersCollection GetUsedParameters ()
        {
            ParametersCollection cp = new ParametersCollection ( );

            if (this.m_parameterID.Number >= 1)
            {
                cp.Add ( this.PortNumber, this.ParameterNumber );
            }
            return cp;
        }

        public System.Collections.Generic.List<ParameterID> GetUsedParameterIDs()
        {
            System.Collections.Generic.List<ParameterID> cp = new System.Collections.Generic.List<ParameterID>();

            if (this.m_parameterID.IsValid)
            {
                cp.Add(this.m_parameterID);
            }
            return cp;
        }

        #endregion
        #region Protected methods

        private void cp_ParameterValueChangeEvent ( object sender, ParameterValueEventArgs e )
        {
            bool newState = SDKForm.IsBitSet ( (uint)e.InternalValue, this.bitNumber );

            if (newState != this.Checked)
            {
                this.Checked = newState;

                this.IsValid ();
            }

            return;
        }

        /// <summary>
        /// Derives the bit from the new internal value and updates the buttons only when it
        /// differs, which stops a change pushed by this control from echoing back. Setting Checked
        /// runs OnCheckedChanged, and IsValid then refreshes the error display.
        /// </summary>
        private void cp_ParameterValue_IDChangeEvent ( object sender, ParameterValue_IDChangeEventArgs e )
        {
            bool newState = SDKForm.IsBitSet ( (uint)e.ParameterValue_ID.InternalValue, this.bitNumber );

            if (newState != this.Checked)
            {
                this.Checked = newState;

                this.IsValid ();
            }

            return;
        }

        
        /// <summary>
        /// Asks the form whether the current button state is legal for this bit, then looks up the
        /// cached parameter. A missing parameter is always illegal. Otherwise the form's verdict is
        /// returned, with the control's own error cleared when the state is legal.
        /// </summary>
        protected virtual bool IsLegal ()
        {
            bool legal = this.SDKForm.IsParameterBitStateLegal ( this.Checked, this.bitNumber, 
                this.m_parameterID);


            CachedParameter cp = this.SDKForm.GetCachedParameter (this.m_parameterID);

            if (cp == null)
            {
                if (SDKForm.WizardErrorProvider != null)
                {
                    // The template is chosen as diagnostic, then virtual, then plain, and is
                    // filled with the True button's state, the parameter number and the bit.
                    SetError ( String.Format (this.m_parameterID.Diagnostic ? My.Resources.WizardControlsResource.illegal_bit_state_AsDiag :
                                                                           this.m_parameterID.Virtual    ? My.Resources.WizardControlsResource.illegal_bit_state_AsVirt :
                                                                                                           My.Resources.WizardControlsResource.illegal_bit_state, 
                    this.trueRadioButton.Checked, this.m_parameterID.Number, this.bitNumber));
                }

                return false;      // always false if parameter does not exist
            }

            if (!legal)
            {
                if (SDKForm.WizardErrorProvider != null)
                {
                    // For the message only, this computes the value the parameter would take with
                    // this bit set or cleared, and shows it together with the parameter's minimum
                    // and maximum.
                    uint newInternalValue = 0;

                    if (this.Checked)
                    {
                        newInternalValue = this.SDKForm.SetBit ( (uint)cp.pi.nValue, this.bitNumber );
                    }
                    else
                    {
                        newInternalValue = this.SDKForm.ResetBit ( (uint)cp.pi.nValue, this.bitNumber );
                    }

                    SetError ( String.Format ( this.m_parameterID.Diagnostic ? My.Resources.WizardControlsResource.bit_state_beyond_valid_AsDiag :
                                               this.m_parameterID.Virtual    ? My.Resources.WizardControlsResource.bit_state_beyond_valid_AsVirt :
                                                                               My.Resources.WizardControlsResource.bit_state_beyond_valid,
                            this.bitNumber, this.Checked, this.m_parameterID.Number, newInternalValue,
                            cp.pi.nMinValue, cp.pi.nMaxValue));
                }
            }
            else
            {
                // A legal state clears this control's own error, so the provider falls back to the
                // auxiliary error or to nothing.
                SetError ( "");
            }

            return legal && String.IsNullOrEmpty ( this.m_Error );

        }

    #endregion
    #region Protected event overrides
    /// <summary>
    /// IsValid always runs, refreshing the error display, and focus is held only when it fails and
    /// KeepFocusWhenInvalid is set. The base call comes after e.Cancel is decided, so Validating
    /// subscribers see that decision.
    /// </summary>
    protected override void OnValidating ( System.ComponentModel.CancelEventArgs e )
    {
      if (!IsValid () && KeepFocusWhenInvalid)
      {
        e.Cancel = true;
      }

      base.OnValidating ( e );
    }

    protected void OnCheckedChanged ( EventArgs e )
    {
      // Changes made in the designer never reach the cache.
      if (this.DesignMode)
      {
        return;
      }

      bool WizLoaded = false;

      // Either a loaded page or a loaded form is enough; state changes made before then only move
      // the buttons and are not pushed into the cached parameter.
      if (wizardPage != null && wizardPage.WizardPageLoaded)
      {
        WizLoaded = true;
      }
      else if (SDKForm != null && SDKForm.IsLoaded)
      {
        WizLoaded = true;
      }

      if (!WizLoaded)
      {
        return;
      }

      if (this.SDKForm == null)
      {
        return;
      }

      // An illegal state stays in the UI only, with its error shown by IsValid, and nothing is
      // pushed to the cache.
      if (!this.IsValid ())
      {
        return;
      }
      CachedParameter cp = this.SDKForm.GetCachedParameter ( this.m_parameterID);

      if (cp == null)
      {
        return;
      }
      uint newInternalValue = 0;

      // Builds the full new value from the cached value with only this bit changed, according to
      // the True button.
      if (this.trueRadioButton.Checked)
      {
        newInternalValue = SDKForm.SetBit ( (uint)cp.pi.nValue, this.bitNumber );
      }
      else
      {
        newInternalValue = SDKForm.ResetBit ( (uint)cp.pi.nValue, this.bitNumber );
      }

      // The page is marked dirty only when the new value differs from DriveInternalValue and
      // changes wait for an explicit commit; in immediate-commit mode nothing is marked.
      if ((int)newInternalValue != cp.DriveInternalValue)
      {
        // after value has potentially changed mark the page dirty so the commit can be enabled

        if (this.wizardPage != null && ! this.SDKForm.IsImmediateCommit)
        {
          wizardPage.Dirty = true;
        }
      }


      // Pushes the new value into the cached parameter; the return value matters only in
      // immediate-commit mode.
      bool bWriteOkay = cp.SetInternalValue ( (int)newInternalValue );


      if (this.SDKForm.IsImmediateCommit)
      {
        if (!bWriteOkay)
        {
          // Flipping Checked raises CheckedChanged again, so this method and BitStateChanged run
          // once more for the restored state before this return.
          this.Checked = !this.Checked; // flip checked when error on commit
          return;
        }  
        else
        {
          this.bHasWrittenValue = true;
        }
      }
    }

    /// <summary>
    /// Fires when the True button is checked and when it is unchecked, which covers every change
    /// because the False button is its only sibling. The cache is updated before BitStateChanged
    /// subscribers are told.
    /// </summary>
    private void trueRadioButton_CheckedChanged ( object sender, System.EventArgs e )
    {
      OnCheckedChanged ( e );
      OnBitStateChanged ( e );
    }

    /// <summary>
    /// Raised after each state change of the True button, once the cache update in OnCheckedChanged
    /// has run or been skipped.
    /// </summary>
    public event EventHandler BitStateChanged;

    /// <summary>
    /// An overridable hook that invokes subscribers only when there are any, since a null delegate
    /// cannot be called.
    /// </summary>
    protected virtual void OnBitStateChanged(EventArgs e)
    {
      // Condition.
        if (BitStateChanged != null)
        {
          // Call.
          BitStateChanged(this, e);
        }
    }

    #endregion

        #region Windows Form Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ParameterRadioButton));
            this.trueRadioButton = new System.Windows.Forms.RadioButton();
            this.falseRadioButton = new System.Windows.Forms.RadioButton();
            this.SuspendLayout();
            // 
            // trueRadioButton
            // 
            this.trueRadioButton.AccessibleDescription = null;
            this.trueRadioButton.AccessibleName = null;
            resources.ApplyResources(this.trueRadioButton, "trueRadioButton");
            this.trueRadioButton.BackgroundImage = null;
            this.trueRadioButton.Font = null;
            this.trueRadioButton.Name = "trueRadioButton";
            this.trueRadioButton.CheckedChanged += new System.EventHandler(this.trueRadioButton_CheckedChanged);
            // 
            // falseRadioButton
            // 
            this.falseRadioButton.AccessibleDescription = null;
            this.falseRadioButton.AccessibleName = null;
            resources.ApplyResources(this.falseRadioButton, "falseRadioButton");
            this.falseRadioButton.BackgroundImage = null;
            this.falseRadioButton.Checked = true;
            this.falseRadioButton.Font = null;
            this.falseRadioButton.Name = "falseRadioButton";
            this.falseRadioButton.TabStop = true;
            // 
            // ParameterRadioButton
            // 
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.BackgroundImage = null;
            this.Controls.Add(this.trueRadioButton);
            this.Controls.Add(this.falseRadioButton);
            this.Font = null;
            this.Name = "ParameterRadioButton";
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// After the base raises EnabledChanged, revalidating lets a disabled control clear its
        /// error and a re-enabled one show it again; this is skipped when the ParameterID is not
        /// valid.
        /// </summary>
        protected override void OnEnabledChanged ( EventArgs e )
        {
            base.OnEnabledChanged ( e );
            if (this.m_parameterID.IsValid)
            {
              IsValid();
            }
        }

  #region IParameterControl Members
        /// <summary>
        /// An explicit interface member, so IParameterControl callers get Control.Focus's result,
        /// which is true when focus was set.
        /// </summary>
        bool IParameterControl.Focus ()
        {
            return this.Focus ();
        }
  #endregion

    }
}
