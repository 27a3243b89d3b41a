using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// This is the "base" DRV API form.  When this form is instantiated with the device access object passed as a parameter this object is 
    /// capable of reading parameters from a real device and writing parameter changes back to the device. In addition, a CachedParameter cache 
    /// is maintained for use in simple comparisons, simple value extraction (e.g. min, max value), and storing of pending parameter changes. 
    /// 
    /// If instantiated as the default No ARG instructor, this form is only suitable for use with the Visual Studio IDE's form editor and is
    /// not useful during runtime unless it is the appropriate parent for the Wizard Line ARP ("RaaAppForm").  The RaaAppForm form
    /// will convert this form to its Control equivalent (RaaAppControl) which is suitable for use in non-IDE user interfaces.
    /// 
    /// This class also offers an extensive API which Raa applications can use to help with parameter manipulation and conversion (string <-> enum).
    /// </summary>
    public class RADrvAPIForm : Form
    {
        /// <summary>
        /// This holds the tool tip, so disposing it in Dispose(bool) frees the tool tip as well.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// The drive access object, which is the main gateway to the drive.  This object is initialized by a parent entity after
        /// being given the go-ahead by the user to open a new connection via a compatible communication method which information
        /// is supplied in the "PC Inverter Support Tool" ("PCISTSoftware") application.
        /// 
        /// When this object is first created it is initialized to null.  Raa applications which descend from the RaaApp class and do
        /// not offer other initialization methods will be intialized with a DeviceAccess object and will remain functional.
        /// 
        /// The RaaApp class descends from the RaaAppForm class, which in its default form does not have a valid DA since its intended
        /// for use in the Visual Studio form design environment, which populates the form's class variables directly via it's 
        /// initialization methods.
        /// </summary>
        protected DeviceAccess deviceAccessObj;
        
        /// <summary>
        /// An additional gateway for the Raa form classes to issue invalid value feedback to the end user.
        /// </summary>
        protected ErrorProvider wizardInfoProvider;

        /// <summary>
        /// A derived object for providing invalid value feedback to the user specifically designed for Raa applications.
        /// </summary>
        protected TreeWizardErrorProvider wizardErrorProvider;

        /// <summary>
        /// The tool tip is registered with components in InitializeComponent and is disposed with
        /// the form.
        /// </summary>
        protected ToolTip wizardToolTip;

        /// <summary>
        /// The port number that this Raa app is currently using to read and write parameter values.
        /// </summary>
        protected int portNumber;

        /// <summary>
        /// Whether this form has been re/loaded and made visible to the user.
        /// </summary>
        private bool _isLoaded;

        /// <summary>
        /// Whether the user has initiated a cancel requested to this form.
        /// </summary>
        protected bool m_CancelRequested;

        /// <summary>
        /// Whether some, but not all values have been successfully written.
        /// </summary>
        protected bool m_AtLeastOneWriteCompleted;

        private bool m_bIsImmediateCommit;

        /// <summary>
        /// Whether the typical behavior of no-link by value write should be followed; if true, link is automatically removed,
        /// if false, value write fails.
        /// </summary>
        protected bool failValueWriteIfLinked = true;

        /// <summary>
        /// Whether parameter numbers should be displayed as part of tooltips, this is by default true and should rarely
        /// need to be set by a Line App.
        /// </summary>
        protected bool showParameterNumberInTips = true;

        /// <summary>
        /// This hashtable maintains a cache of all the CachedParameters created by this form, 
        /// previously the form caches the key was the parameter number, however RADrvAPI
        /// supports multiple op-port modules in the same drive
        /// </summary>
        private Hashtable ParameterID_CachedParameters = new Hashtable();

        private List<int> HighestNumberedParameter = new List<int>(16);

        private ReadOnlyDictionary<ParameterID, Boolean> m_WritePendingPar_RO;
        /// <summary>
        /// IDs whose local value differs from the cached drive value. Within this class only
        /// CacheParamUpdate changes it.
        /// </summary>
        private Dictionary<ParameterID, Boolean> m_WritePendingParameters = new Dictionary<ParameterID, bool>();

        /// <summary>
        /// Designer constructor. No device is attached, portNumber stays 0, and the methods that
        /// check for a device return their failure value.
        /// </summary>
        public RADrvAPIForm()
        {
            this.InitializeComponent();
            this.m_WritePendingPar_RO = new ReadOnlyDictionary<ParameterID, bool>(this.m_WritePendingParameters);
            for (int i = 0; i < 32; i++)
                this.HighestNumberedParameter.Add(0);
        }

        /// <summary>
        /// Creates the form for the passed device access object and reads the port number it uses.
        /// </summary>
        /// <param name="da">The device access object used to read and write parameters.</param>
        public RADrvAPIForm(DeviceAccess da)
        {
            this.InitializeComponent();
            this.m_WritePendingPar_RO = new ReadOnlyDictionary<ParameterID, bool>(this.m_WritePendingParameters);
            this.deviceAccessObj = da;
            // The constructor refuses a missing device, so a form built this way starts with one.
            if (this.deviceAccessObj == null)
                throw new ApplicationException(global::SylaTec.My.Resources.WizardControlsResource.fail_create_DA);
            // The port is read only here. Methods without a port argument use this value for the
            // life of the form.
            int callResult = this.deviceAccessObj.GetPortValue(out this.portNumber);
            if (callResult < 0)
                throw new ApplicationException(global::SylaTec.My.Resources.WizardControlsResource.DA_getPortVal_err);
            if (this.portNumber < 0 && this.portNumber > DeviceAccess.PortCount)
                throw new ApplicationException(global::SylaTec.My.Resources.WizardControlsResource.DA_invalidPort_err);
            for (int i = 0; i < ZenmeTro.DeviceAccess.PortCount; i++)
                this.HighestNumberedParameter.Add(0);
        }

        /// <summary>
        /// DONT EDIT OR DELETE, AUTO-GENERATED BLOCK, USED BY VISUAL STUDIO.NET.
        /// </summary>
        /// <param name="disposing"></param>
       
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                // components holds only the tool tip. The error providers are disposed in
                // OnFormClosing.
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        #region form and parameter control lookup
        /// <summary>
        /// Walks up the parent chain of the passed control to find the api form and the wizard page it lives in.
        /// </summary>
        /// <param name="control">The control to start the search from.</param>
        /// <param name="apiForm">The api form found, or null.</param>
        /// <param name="wizardPage">The wizard page found, or null.</param>
        public static void GetWizardAPIFormAndPage(Control control, out RADrvAPIForm apiForm, out WizardPage wizardPage)
        {
            apiForm = null;
            wizardPage = null;
            GetFormPageInParent(control, ref apiForm, ref wizardPage);
        }

        /// <summary>
        /// This climbs the Parent chain until both a form and a page are known. While one is still
        /// missing, a later match of the kind already found replaces the earlier one. On reaching
        /// an IParameterForm, the search first climbs from its ParameterFormHolder and then carries
        /// on with the form's own parent.
        /// </summary>
        private static void GetFormPageInParent(Control controlParent, ref RADrvAPIForm apiForm, ref WizardPage wizardPage)
        {
            while (controlParent != null && (wizardPage == null || apiForm == null))
            {
                if (controlParent is WizardPage)
                    wizardPage = (WizardPage)controlParent;
                else if (controlParent is RADrvAPIForm)
                    apiForm = controlParent as RADrvAPIForm;
                else if (controlParent is IParameterForm)
                    GetFormPageInParent((controlParent as IParameterForm).ParameterFormHolder, ref apiForm, ref wizardPage);
                controlParent = controlParent.Parent;
            }
        }

        /// <summary>
        /// Builds a list of all the controls implementing IParameterControl in the passed control and its children.
        /// </summary>
        /// <param name="ctrl">The control to search.</param>
        /// <param name="paramControls">The parameter controls found.</param>
        public static void GetParameterControlsInControl(Control ctrl, out List<IParameterControl> paramControls)
        {
            paramControls = new List<IParameterControl>();
            GetParamControls(ctrl, ref paramControls);
        }

        /// <summary>
        /// This is a pre-order walk: a control is listed before its children, and a holder's
        /// ParameterForm after the holder's own children. Nothing is de-duplicated here, so a
        /// control reachable both as a child and through a holder is listed twice.
        /// </summary>
        private static void GetParamControls(Control ctrl, ref List<IParameterControl> paramControls)
        {
            // A holder with no ParameterForm passes null here.
            if (ctrl == null)
                return;
            if (ctrl is IParameterControl)
                paramControls.Add(ctrl as IParameterControl);
            foreach (Control child in ctrl.Controls)
            {
                GetParamControls(child, ref paramControls);
            }
            if (ctrl is IParameterFormHolder)
                GetParamControls((ctrl as IParameterFormHolder).ParameterForm, ref paramControls);
        }
        #endregion

        #region component designer code
        /// <summary>
        /// Designer code. components is created first so that the tool tip can be registered with
        /// it.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(RADrvAPIForm));
            this.wizardInfoProvider = new System.Windows.Forms.ErrorProvider();
            this.wizardErrorProvider = new SylaTec.TreeWizardErrorProvider();
            this.wizardToolTip = new System.Windows.Forms.ToolTip(this.components);
            // 
            // wizardInfoProvider
            // 
            this.wizardInfoProvider.ContainerControl = this;
            this.wizardInfoProvider.Icon = ((System.Drawing.Icon)(resources.GetObject("wizardInfoProvider.Icon")));
            // 
            // wizardErrorProvider
            // 
            this.wizardErrorProvider.ContainerControl = this;
            // 
            // wizardToolTip
            // 
            this.wizardToolTip.AutoPopDelay = 25000;
            this.wizardToolTip.InitialDelay = 500;
            this.wizardToolTip.ReshowDelay = 100;
            // 
            // RADrvAPIForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(6, 15);
            this.ClientSize = new System.Drawing.Size(482, 342);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "RADrvAPIForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "RADrvAPIForm";

        }
        #endregion
        #region Property Accessor Methods
        /// <summary>
        /// Whether at least one value or link write to the drive has completed.
        /// </summary>
        public bool AtLeastOneWriteCompleted
        {
            [DebuggerStepThrough()]
            get { 
                // This is set by any successful value or link write, including the link removal
                // inside a value write whose value part later fails. Nothing in this class clears
                // it.
                return this.m_AtLeastOneWriteCompleted; 
            }
        }

        /// <summary>
        /// True while the pending-write set has any entry. CPWritesPendingChanged fires when this
        /// value flips.
        /// </summary>
        public bool CachedParameterWritesPending
        {
            [DebuggerStepThrough()]
            get
            {
                return this.m_WritePendingParameters.Count == 0 ? false : true;
            }
        }

        /// <summary>
        /// The keys are the IDs whose cached local value differs from the cached drive value; see
        /// CacheParamUpdate.
        /// </summary>
        public ReadOnlyDictionary<ParameterID, Boolean> PendingCachedParameterWrites
        {
            [DebuggerStepThrough()]
            get
            {
                return m_WritePendingPar_RO;
            }
        }

        /// <summary>
        /// Raised on the UI thread through BeginInvoke from CacheParamUpdate, and only when
        /// CachedParameterWritesPending changes.
        /// </summary>
        public event EventHandler CPWritesPendingChanged;

        /// <summary>
        /// Flag representing the forms intent to cancel something.
        /// </summary>
        [Browsable(false)]
        public bool CancelRequested
        {
            [DebuggerStepThrough()]
            get { return m_CancelRequested; }
            // |= makes the flag sticky: assigning true sets it, and assigning false leaves it as
            // it was. Only the field itself can clear it.
            [DebuggerStepThrough()]
            set { m_CancelRequested |= value; }
        }

        [DefaultValue(false)]
        [Category("Behavior"), 
        Description("Whether CachedParameter changes are immediate commit.  This does NOT save changes that were made prior to setting this variable.")]
        public bool IsImmediateCommit
        {
            [DebuggerStepThrough()]
            get { return m_bIsImmediateCommit; }
            [DebuggerStepThrough()]
            set { m_bIsImmediateCommit = value; }
        }

        /// <summary>
        /// Represents whether this form has been loaded and completed its required parameter loading process.
        /// </summary>
        [Browsable(false)]
        public bool IsLoaded
        {
            [DebuggerStepThrough()]
            get { return this._isLoaded; }
        }

        /// <summary>
        /// Exposes the device access object this form is using, so RADrvAPI and member UserControls can access it.  Useful in some situations.
        /// It probably is a problem if the member control this code is this important to.
        /// </summary>
        [Browsable(false)]
        public DeviceAccess DeviceAccessObj
        {
            [DebuggerStepThrough()]
            get { return this.deviceAccessObj; }
        }

        /// <summary>
        /// Exposes the RaaErrorProvider so member UserControls may access it.
        /// </summary>
        [Browsable(false)]
        public TreeWizardErrorProvider WizardErrorProvider
        {
            [DebuggerStepThrough()]
            get { return this.wizardErrorProvider; }
        }

        /// <summary>
        /// Exposes the RaaInfoProvider so member UserControls may access it.
        /// </summary>
        [Browsable(false)]
        public ErrorProvider WizardInfoProvider
        {
            [DebuggerStepThrough()]
            get { return this.wizardInfoProvider; }
        }

        /// <summary>
        /// Exposes the RaaToolTip object so UserControls may access it.
        /// </summary>
        [Browsable(false)]
        public ToolTip WizardToolTip
        {
            [DebuggerStepThrough()]
            get { return this.wizardToolTip; }
        }

        /// <summary>
        /// Read once in the constructor; it is 0 for a form made with the designer constructor.
        /// </summary>
        [Browsable(false)]
        public int PortNumber
        {
            get { return this.portNumber; }
        }
        #endregion

        #region Customizable Write Paramater Behaviors
        #region Property Accessor Methods
        /// <summary>
        /// The default is true. The write overloads without a bFailValueWriteIfLinked argument use
        /// this value.
        /// </summary>
        [Category("Behavior"), Description("When false, link is automatically removed so value can be written.")]
        public bool FailValueWriteIfLinked
        {
            [DebuggerStepThrough()]
            get
            {
                return this.failValueWriteIfLinked;
            }
            [DebuggerStepThrough()]
            set
            {
                this.failValueWriteIfLinked = value;
            }
        }

        [Category("Behavior"), Description("When true, parameter number displayed as part of tooltips.")]
        public bool ShowParameterNumberInTips
        {
            [DebuggerStepThrough()]
            get { return this.showParameterNumberInTips; }
            [DebuggerStepThrough()]
            set { this.showParameterNumberInTips = value; }
        }
        #endregion
        #endregion

        #region api public methods
        #region parameter writes
        /// <summary>
        /// This method writes an internal value to the specified parameter number.  This method will remove links from the parameter if necessary to write
        /// the value, which will remove sharing from the drive, but that is probably the cost of link removal in most cases.  This method has protections so that
        /// it can still work if the specified new value is valid.  If the current parameter internal value == lNewValue then no action is taken and no errors
        /// are returned.  If upon writing the specified value the device returns an error indicating the value written has not taken then an error dialog is displayed
        /// and the user is prompted if they want to retry, ignore, or abort the write.  If ignore is chosen then the previously cached value is applied to the
        /// local cached copy.  If retry is selected then SetParameterValue is called again.  If abort is chosen a error is returned to the caller.
        /// </summary>
        /// <param name="lNewValue">The candidate value to write to the parameter in the drive.
        /// It is of type long not int so that integer values up to UInt.MaxValue are accepted without machine dependent problems,
        /// for instance an automatic cast on return from the WORD32 typedef functions might fail if the running operating system
        /// is not 32-bit.
        /// </param>
        /// <param name="nParameterNumber">
        /// Which parameter the value will be written to.</param>
        /// <param name="nPortNumber">The port module parameter specified by nParameterNumber should be contained in.  In most cases
        /// can just use the other overload of this function which defaults to the top level port number (-1).
        /// </param>
        /// <param name="bFailValueWriteIfLinked">Normally IPC control paradigm is to automatically remove link which is generally expected, some users however
        /// might not understand that behavior and want the operation to stop here instead of removing the link automatically, so thats the purpose
        /// of this parameter.
        /// </param>
        /// <returns>Whether an error was encountered during the write of the parameter value</returns>
        public virtual WriteResult WriteInternalValueToParameter(long lNewValue, int nParameterNumber, int nPortNumber, bool bFailValueWriteIfLinked)
        {
            WriteResult result = new WriteResult();
            if (this.DeviceAccessObj == null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            // Values from Int32.MinValue through UInt32.MaxValue are accepted, so both signed and
            // unsigned 32-bit callers fit. The unchecked cast to int that follows keeps the low 32
            // bits. For example, 4294967295 becomes -1 and 3000000000 becomes -1294967296, and the
            // drive receives the same bit pattern either way.
            if (lNewValue > UInt32.MaxValue || lNewValue < Int32.MinValue)
            {
                //value falls outside 32bit bounds, cant be written
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            // Parameter numbers start at 1. Zero and negative numbers are rejected as a minor
            // error without contacting the drive.
            if (nParameterNumber < 1)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            // in one call we want to reduce the value lNewValue to both a signed or unsigned int
            // since most values are going to be unsigned or the values will be values we actually
            // desire to write to the drive regardless of their "intended signedness", 
            // we use an unsigned cast; the result should look identical in memory anyway
            // if the value is < 0.
            int nNewValue = (int)lNewValue;

            // Port and number were checked above, so the range exceptions in
            // GetExistingCachedParameter cannot fire from this call. If the parameter is not
            // cached yet, this is its first drive read.
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            // The comparison is against the cached drive value, not a fresh read, so a value
            // already written by someone else since caching is skipped here. The result returned
            // at this point was only constructed; no ResultType was assigned.
            if (cParam.DriveInternalValue == nNewValue)
            {
                //no need to write parameter since drive value == new local value
                return result;
            }

            // Each pass re-reads the link, re-runs the unlink and re-sends the value. A Retry
            // therefore repeats the whole sequence, not only SetParameterValue. The loop ends on
            // any dialog answer other than Retry, and also when no dialog was shown because the
            // drive accepted the value.
            DialogResult diagResult;
            do
            {
                // This must be reset on every pass. None is what marks a value the drive accepted
                // in the switch below, so a Retry from the previous pass must not carry over.
                diagResult = DialogResult.None;
                int paramLink;
                //determine if parameter is linked (shared)
                if (this.DeviceAccessObj.GetParameterLinkValue(nPortNumber, nParameterNumber, out paramLink) != DpiErrors.Okay)
                {
                    result.ResultType = WriteResult.WriteResultType.MajorError;
                    return result;
                }
                // When the parameter is linked and bFailValueWriteIfLinked is true, the method
                // stops with MajorError before anything is written. Otherwise, linked or not,
                // control falls through to the unlink call, so a linked parameter loses its link
                // before the value is sent.
                if (paramLink != (int)LinkValues.LINKEND)
                {
                    if (bFailValueWriteIfLinked)
                    {
                        result.ResultType = WriteResult.WriteResultType.MajorError;
                        return result;
                    }
                }
                //remove link since desired value is not a link value
                result = WriteLinkSourceToParameter((int)LinkValues.LINKEND, nParameterNumber, nPortNumber);
                // The unlink call just above overwrote result, so until the value write replaces
                // it the caller sees the unlink outcome. For a parameter that already reads
                // LINKEND, WriteLinkSourceToParameter only reads the link and writes nothing.
                if (result.HasMajorErrors)
                    return result;
                // By this point the link is already removed. Abort and Ignore leave it removed,
                // and a successful unlink has already set m_AtLeastOneWriteCompleted even if the
                // value itself is then refused.
                if (this.DeviceAccessObj.SetParameterValue(nPortNumber, nParameterNumber, nNewValue) != DpiErrors.Okay)
                {
                    diagResult = System.Windows.Forms.MessageBox.Show(this.DeviceAccessObj.LastError,
                        global::SylaTec.My.Resources.WizardControlsResource.fail_write_val,
                    MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                    // Abort returns at once with MajorError. The cached drive value is not
                    // touched, so the next call still compares against the old value.
                    if (diagResult == DialogResult.Abort)
                    {
                        result.ResultType = WriteResult.WriteResultType.MajorError;
                        return result;
                    }
                }
                // Only None, Ignore or Retry reach this switch. None updates the cache, Ignore
                // reports a minor error and leaves the cache as it was, and Retry goes through
                // default and loops.
                switch (diagResult)
                {
                    // The cache is told the new drive value only here. That keeps
                    // DriveInternalValue equal to what the drive holds, which the equality
                    // shortcut above depends on.
                    case DialogResult.None:
                        //value was written correctly, update cached param representation
                        cParam.internal_SetCurrent_Drive_Value(nNewValue);
                        result.ResultType = WriteResult.WriteResultType.AtLeastOneWriteComplete;
                        this.m_AtLeastOneWriteCompleted = true;
                        break;
                    case DialogResult.Ignore:
                        //pretend it was written correctly, but dont update cached parameter
                        result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                        break;
                    default:
                        break;
                }
            } while (diagResult == DialogResult.Retry);

            return result;
        }

        /// <summary>
        /// This method writes an internal value to the specified parameter number.  This method will remove links from the parameter if necessary to write
        /// the value, which will remove sharing from the drive, but that is probably the cost of link removal in most cases.  This method has protections so that
        /// it can still work if the specified new value is valid.  If the current parameter internal value == lNewValue then no action is taken and no errors
        /// are returned.  If upon writing the specified value the device returns an error indicating the value written has not taken then an error dialog is displayed
        /// and the user is prompted if they want to retry, ignore, or abort the write.  If ignore is chosen then the previously cached value is applied to the
        /// local cached copy.  If retry is selected then SetParameterValue is called again.  If abort is chosen a error is returned to the caller.
        /// </summary>
        /// <param name="lNewValue">The candidate value to write to the parameter in the drive.
        /// It is of type long not int so that integer values up to UInt.MaxValue are accepted without machine dependent problems,
        /// for instance an automatic cast on return from the WORD32 typedef functions might fail if the running operating system
        /// is not 32-bit.
        /// </param>
        /// <param name="parameterID">
        /// Which parameter the value will be written to.</param>
        /// <param name="bFailValueWriteIfLinked">Normally IPC control paradigm is to automatically remove link which is generally expected, some users however
        /// might not understand that behavior and want the operation to stop here instead of removing the link automatically, so thats the purpose
        /// of this parameter.
        /// </param>
        /// <returns>Whether an error was encountered during the write of the parameter value</returns>
        public virtual WriteResult WriteInternalValueToParameter(long lNewValue, ParameterID parameterID, bool bFailValueWriteIfLinked)
        {
            WriteResult result = new WriteResult();
            if (this.DeviceAccessObj == null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            // Same range rule as the port/number overload: Int32.MinValue through UInt32.MaxValue,
            // reduced to int by an unchecked cast that keeps the low 32 bits.
            if (lNewValue > UInt32.MaxValue || lNewValue < Int32.MinValue)
            {
                //value falls outside 32bit bounds, cant be written
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (parameterID.Number < 1)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            // in one call we want to reduce the value lNewValue to both a signed or unsigned int
            // since most values are going to be unsigned or the values will be values we actually
            // desire to write to the drive regardless of their "intended signedness", 
            // we use an unsigned cast; the result should look identical in memory anyway
            // if the value is < 0.
            int nNewValue = (int)lNewValue;

            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            // The comparison uses the cached drive value, and an equal value returns without a
            // dialog or a drive call.
            if (cParam.DriveInternalValue == nNewValue)
            {
                //no need to write parameter since drive value == new local value
                return result;
            }

            // Each pass repeats the link read, unlink and value write, as in the port/number
            // overload.
            DialogResult diagResult;
            do
            {
                diagResult = DialogResult.None;
                int paramLink;
                //determine if parameter is linked (shared)
                if (this.DeviceAccessObj.GetParameterLinkValue(parameterID, out paramLink) != DpiErrors.Okay)
                {
                    result.ResultType = WriteResult.WriteResultType.MajorError;
                    return result;
                }
                // A linked parameter either stops the write with MajorError or is unlinked before
                // the value is sent, depending on bFailValueWriteIfLinked.
                if (paramLink != (int)LinkValues.LINKEND)
                {
                    if (bFailValueWriteIfLinked)
                    {
                        result.ResultType = WriteResult.WriteResultType.MajorError;
                        return result;
                    }
                }
                //remove link since desired value is not a link value
                result = WriteLinkSourceToParameter((int)LinkValues.LINKEND, parameterID);
                // The result here comes from the unlink step; a major error there stops before the
                // value is sent.
                if (result.HasMajorErrors)
                    return result;
                if (this.DeviceAccessObj.SetParameterValue(parameterID, nNewValue) != DpiErrors.Okay)
                {
                    diagResult = System.Windows.Forms.MessageBox.Show(this.DeviceAccessObj.LastError,
                        global::SylaTec.My.Resources.WizardControlsResource.fail_write_val,
                    MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                    if (diagResult == DialogResult.Abort)
                    {
                        result.ResultType = WriteResult.WriteResultType.MajorError;
                        return result;
                    }
                }
                switch (diagResult)
                {
                    // Only an accepted write updates the cached drive value.
                    case DialogResult.None:
                        //value was written correctly, update cached param representation
                        cParam.internal_SetCurrent_Drive_Value(nNewValue);
                        result.ResultType = WriteResult.WriteResultType.AtLeastOneWriteComplete;
                        this.m_AtLeastOneWriteCompleted = true;
                        break;
                    // Ignore leaves the cache as it was and reports a minor error.
                    case DialogResult.Ignore:
                        //pretend it was written correctly, but dont update cached parameter
                        result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                        break;
                    default:
                        break;
                }
            } while (diagResult == DialogResult.Retry);

            return result;
        }

        /// <summary>
        /// See WriteInternalValueToParameter for a description.
        /// </summary>
        /// <param name="lNewValue"></param>
        /// <param name="nParameterNumber"></param>
        /// <param name="nPortNumber"></param>
        /// <returns></returns>
        public virtual WriteResult WriteInternalValueToParameter(long lNewValue, int nParameterNumber, int nPortNumber)
        {
            // This uses the form's FailValueWriteIfLinked setting.
            return WriteInternalValueToParameter(lNewValue, nParameterNumber, nPortNumber, failValueWriteIfLinked);
        }

        /// <summary>
        /// See WriteInternalValueToParameter for a description.
        /// </summary>
        /// <param name="lNewValue"></param>
        /// <param name="parameterID"></param>
        /// <returns></returns>
        public virtual WriteResult WriteInternalValueToParameter(long lNewValue, ParameterID parameterID)
        {
            // This uses the form's FailValueWriteIfLinked setting.
            return WriteInternalValueToParameter(lNewValue, parameterID, failValueWriteIfLinked);
        }

        /// <summary>
        /// This method wraps the two step process of reading the current value, then OR-ing together a new value with a
        /// bit masked precomputed from the uBitNumber field.  It allows for pending bit changes to be set or reset depending
        /// on the bSetBit flag.
        /// </summary>
        /// <param name="bSetBit">Whether to set the bit indicated by uBitNumber in the parameter value.</param>
        /// <param name="uBitNumber">The bit in the parameter value that we want to change [0..31]</param>
        /// <param name="nParameterNumber">The parameter number within the drive whose value we want to change.</param>
        /// <param name="nPortNumber">The internal port number within the drive (should be between 0 and ZenmeTro.DeviceAccess.PortCount-1).</param>
        /// <returns>Whether there was an error when changing the parameter value.</returns>
        public virtual WriteResult WriteBitValueToParameter(Boolean bSetBit, UInt32 uBitNumber, int nParameterNumber, int nPortNumber)
        {
            // This uses the form's FailValueWriteIfLinked setting.
            return WriteBitValueToParameter(bSetBit, uBitNumber, nParameterNumber, nPortNumber, failValueWriteIfLinked);
        }

        /// <summary>
        /// This method wraps the two step process of reading the current value, then OR-ing together a new value with a
        /// bit masked precomputed from the uBitNumber field.  It allows for pending bit changes to be set or reset depending
        /// on the bSetBit flag.
        /// </summary>
        /// <param name="bSetBit">Whether to set the bit indicated by uBitNumber in the parameter value.</param>
        /// <param name="uBitNumber">The bit in the parameter value that we want to change [0..31]</param>
        /// <param name="parameterID">The parameter's full ID</param>
        /// <returns>Whether there was an error when changing the parameter value.</returns>
        public virtual WriteResult WriteBitValueToParameter(Boolean bSetBit, UInt32 uBitNumber, ParameterID parameterID)
        {
            // This uses the form's FailValueWriteIfLinked setting.
            return WriteBitValueToParameter(bSetBit, uBitNumber, parameterID, failValueWriteIfLinked);
        }

        /// <summary>
        /// This method wraps the two step process of reading the current value, then OR-ing together a new value with a
        /// bit masked precomputed from the uBitNumber field.  It allows for pending bit changes to be set or reset depending
        /// on the bSetBit flag.
        /// </summary>
        /// <param name="bSetBit">Whether to set the bit indicated by uBitNumber in the parameter value.</param>
        /// <param name="uBitNumber">The bit in the parameter value that we want to change [0..31]</param>
        /// <param name="nParameterNumber">The parameter number within the drive whose value we want to change.</param>
        /// <param name="nPortNumber">The internal port number within the drive (should be between 0 and ZenmeTro.DeviceAccess.PortCount-1).</param>
        /// <param name="bFailValueWriteIfLinked">Normally IPC control paradigm is to automatically remove link which is generally expected, some users however
        /// might not understand that behavior and want the operation to stop here instead of removing the link automatically, so thats the purpose
        /// of this parameter.
        /// </param>
        /// <returns>Whether there was an error when changing the parameter value.</returns>
        public virtual WriteResult WriteBitValueToParameter(Boolean bSetBit, UInt32 uBitNumber, int nParameterNumber, int nPortNumber, Boolean bFailValueWriteIfLinked)
        {
            if (nParameterNumber < 1)
            {
                WriteResult result = new WriteResult();
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (this.DeviceAccessObj == null)
            {
                WriteResult result = new WriteResult();
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
            {
                WriteResult result = new WriteResult();
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
            {
                WriteResult result = new WriteResult();
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            // The starting value is the cached pi.nValue, not a fresh drive read. Example: a
            // cached 0x05 with bit 1 set gives 0x07; with bit 0 reset it gives 0x04. A bit number
            // above 31 makes SetBit or ResetBit throw OverflowException, which is not caught here.
            UInt32 uValueToWrite = 0;

            if (bSetBit)
                uValueToWrite = SetBit((UInt32)cParam.pi.nValue, uBitNumber);
            else
                uValueToWrite = ResetBit((UInt32)cParam.pi.nValue, uBitNumber);
            // The cast to long keeps values above Int32.MaxValue positive. For example, 0x80000000
            // arrives as 2147483648, passes the range check and is then stored as int -2147483648.
            return WriteInternalValueToParameter((long)uValueToWrite, nParameterNumber, nPortNumber, bFailValueWriteIfLinked);
        }

        /// <summary>
        /// This method wraps the two step process of reading the current value, then OR-ing together a new value with a
        /// bit masked precomputed from the uBitNumber field.  It allows for pending bit changes to be set or reset depending
        /// on the bSetBit flag.
        /// </summary>
        /// <param name="bSetBit">Whether to set the bit indicated by uBitNumber in the parameter value.</param>
        /// <param name="uBitNumber">The bit in the parameter value that we want to change [0..31]</param>
        /// <param name="parameterID">The parameter's full ID</param>
        /// <param name="bFailValueWriteIfLinked">Normally IPC control paradigm is to automatically remove link which is generally expected, some users however
        /// might not understand that behavior and want the operation to stop here instead of removing the link automatically, so thats the purpose
        /// of this parameter.
        /// </param>
        /// <returns>Whether there was an error when changing the parameter value.</returns>
        public virtual WriteResult WriteBitValueToParameter(Boolean bSetBit, UInt32 uBitNumber, ParameterID parameterID, Boolean bFailValueWriteIfLinked)
        {
            if (parameterID.Number < 1)
            {
                WriteResult result = new WriteResult();
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (this.DeviceAccessObj == null)
            {
                WriteResult result = new WriteResult();
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
            {
                WriteResult result = new WriteResult();
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
            {
                WriteResult result = new WriteResult();
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }

            // The starting value follows the same rule as the port/number overload: the cached
            // pi.nValue with one bit changed.
            UInt32 uValueToWrite = 0;

            if (bSetBit)
                uValueToWrite = SetBit((UInt32)cParam.pi.nValue, uBitNumber);
            else
                uValueToWrite = ResetBit((UInt32)cParam.pi.nValue, uBitNumber);
            // The uint widens implicitly to long, so large unsigned values stay positive for the
            // range check.
            return WriteInternalValueToParameter(uValueToWrite, parameterID, bFailValueWriteIfLinked);
        }

        /// <summary>
        /// This method does not change parameter values, it simply runs a legality check on the value we intend to write to
        /// the parameter, to prevent illegal range errors when writing to a parameter (e.g. preventing a write of a value 4 to a
        /// 3-bit bit select).  
        /// 
        /// Special protections are in place to not allow forbidden values for different protocols (e.g. Bit 3 in Device Net or ControlNet;
        /// Bit 2 in RS485 protocol).  If you try to write a reserved value while in one of these protocols an illegal value is returned.
        /// </summary>
        /// <param name="nParameterNumber">ParameterNumber to write to, for example: 50 = Reference 1 Select</param>
        /// <param name="bBitIsSet">Whether to set the specified bit in the passed parameter value (othwise we clear it)</param>
        /// <param name="uBitNumber">Which bit out of the parameter value is going to be configured (depending on whether we are changing a
        /// parameter for a link sink, we might not need to write to the drive, but just check if the value is legal, which is what this overload does)</param>
        /// <returns>True if value is legal; false otherwise.</returns>
        public virtual bool IsParameterBitStateLegal(bool bBitIsSet, uint uBitNumber, int nParameterNumber, int nPortNumber)
        {
            if (nParameterNumber < 1)
                return false;
            if (this.DeviceAccessObj == null)
                return false;
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
                return false;

            // Bit-type parameters get the mask test only when a bit is being set and the
            // connection is neither DeviceNet nor ControlNet. Clearing a bit, those two protocols,
            // and every other type all fall through to the whole-value range test below.
            switch (cParam.pi.enumTypeParameter)
            {
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvBitEnum32:
                case eRADrvDataType.eRADrvCustom:
                case eRADrvDataType.eRADrvProgRefNoPC:
                case eRADrvDataType.eRADrvMailbox:
                    if (bBitIsSet)
                    {
                        ProtocolFlags pFlags;
                        this.DeviceAccessObj.GetProtocol(out pFlags);
                        // Either flag counts, so the name stands for both DeviceNet and
                        // ControlNet.
                        bool bNotDeviceNet = ((pFlags & ProtocolFlags.DeviceNet) == 0) && ((pFlags & ProtocolFlags.ControlNet) == 0);
                        if (bNotDeviceNet)
                        {
                            UInt32 uBitMask = (UInt32)(1 << (int)uBitNumber);
                            // A set bit is legal on this path only if the same bit is set in
                            // nMaxValue, which acts as the mask of usable bits. Example: nMaxValue
                            // 0x0B (binary 1011) allows bits 0, 1 and 3; bit 2 (mask 4) is
                            // refused.
                            bool bBitInParameterMask = (cParam.pi.nMaxValue & uBitMask) != 0;
                            if (((UInt32)(uBitMask)) > (UInt32)(cParam.pi.nMaxValue) || bBitInParameterMask == false)
                                return false;
                            // This returns true without the range test below, so the rest of the
                            // current value is not checked on this path.
                            return true;
                        }
                    }
                    break;
                case eRADrvDataType.eRADrvUint8:
                case eRADrvDataType.eRADrvUint16:
                case eRADrvDataType.eRADrvUint32:
                case eRADrvDataType.eRADrvInt8:
                case eRADrvDataType.eRADrvInt16:
                case eRADrvDataType.eRADrvInt32:
                default:
                    break;
            }

            // SetBit and ResetBit throw OverflowException for bit numbers above 31, and nothing
            // here catches it.
            UInt32 uValueToWrite = 0;

            if (bBitIsSet)
                uValueToWrite = SetBit((UInt32)cParam.pi.nValue, uBitNumber);
            else
                uValueToWrite = ResetBit((UInt32)cParam.pi.nValue, uBitNumber);
            // The whole word after the change is compared with min and max as unsigned numbers.
            // Example: with min 0, max 7 and a cached value of 5, setting bit 3 gives 13, which is
            // rejected. A negative bound becomes a large unsigned number, for example -1 becomes
            // 4294967295.
            if ((uValueToWrite < (UInt32)cParam.pi.nMinValue) || (uValueToWrite > (UInt32)cParam.pi.nMaxValue))
                return false;
            return true;
        }

        /// <summary>
        /// This method does not change parameter values, it simply runs a legality check on the value we intend to write to
        /// the parameter, to prevent illegal range errors when writing to a parameter (e.g. preventing a write of a value 4 to a
        /// 3-bit bit select).  
        /// 
        /// Special protections are in place to not allow forbidden values for different protocols (e.g. Bit 3 in Device Net or ControlNet;
        /// Bit 2 in RS485 protocol).  If you try to write a reserved value while in one of these protocols an illegal value is returned.
        /// </summary>
        /// <param name="parameterID">Parameter full ID{Port, Number, ParamType}</param>
        /// <param name="bBitIsSet">Whether to set the specified bit in the passed parameter value (othwise we clear it)</param>
        /// <param name="uBitNumber">Which bit out of the parameter value is going to be configured (depending on whether we are changing a
        /// parameter for a link sink, we might not need to write to the drive, but just check if the value is legal, which is what this overload does)</param>
        /// <returns>True if value is legal; false otherwise.</returns>
        public virtual bool IsParameterBitStateLegal(bool bBitIsSet, uint uBitNumber, ParameterID parameterID)
        {
            // Same checks as the port/number overload, with the port and number taken from the ID.
            if (parameterID.Number < 1)
                return false;
            if (this.DeviceAccessObj == null)
                return false;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
                return false;

            // Bit types get the mask test only when setting a bit outside DeviceNet and
            // ControlNet; every other case falls through to the range test.
            switch (cParam.pi.enumTypeParameter)
            {
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvBitEnum32:
                case eRADrvDataType.eRADrvCustom:
                case eRADrvDataType.eRADrvProgRefNoPC:
                case eRADrvDataType.eRADrvMailbox:
                    if (bBitIsSet)
                    {
                        ProtocolFlags pFlags;
                        this.DeviceAccessObj.GetProtocol(out pFlags);
                        bool bNotDeviceNet = ((pFlags & ProtocolFlags.DeviceNet) == 0) && ((pFlags & ProtocolFlags.ControlNet) == 0);
                        if (bNotDeviceNet)
                        {
                            // As in the other overload, the bit must be set in nMaxValue to be
                            // legal here.
                            UInt32 uBitMask = (UInt32)(1 << (int)uBitNumber);
                            bool bBitInParameterMask = (cParam.pi.nMaxValue & uBitMask) != 0;
                            if (((UInt32)(uBitMask)) > (UInt32)(cParam.pi.nMaxValue) || bBitInParameterMask == false)
                                return false;
                            return true;
                        }
                    }
                    break;
                case eRADrvDataType.eRADrvUint8:
                case eRADrvDataType.eRADrvUint16:
                case eRADrvDataType.eRADrvUint32:
                case eRADrvDataType.eRADrvInt8:
                case eRADrvDataType.eRADrvInt16:
                case eRADrvDataType.eRADrvInt32:
                default:
                    break;
            }

            UInt32 uValueToWrite = 0;

            if (bBitIsSet)
                uValueToWrite = SetBit((UInt32)cParam.pi.nValue, uBitNumber);
            else
                uValueToWrite = ResetBit((UInt32)cParam.pi.nValue, uBitNumber);
            // The range test is unsigned, as in the other overload.
            if ((uValueToWrite < (UInt32)cParam.pi.nMinValue) || (uValueToWrite > (UInt32)cParam.pi.nMaxValue))
                return false;
            return true;
        }

        /// <summary>
        /// This method performs a string-based comparison of the current parameter, read from the API
        /// if not cached into the cache.  This is probably a time-exhaustive process but is useful
        /// for those circumstances when an exhaustive check need to be performed.  This method returns false
        /// when any of the preconditions fail, for instance when the drive device access is null.
        /// </summary>
        /// <param name="sParameterNewValue">The edit values that should be checked against the device's value.</param>
        /// <param name="nParameterNumber">The parameter number we are checking in the drive to see if there is a difference to the value.</param>
        /// <param name="nPortNumber">The internal port number to look up the parameter in the drive within (see ZenmeTro.DeviceAccess.PortCount)</param>
        /// <returns>Whether the local string edit value is different than the value of the parameter saved at the device</returns>
        public virtual bool HasParameterChanged(string sParameterNewValue, int nParameterNumber, int nPortNumber)
        {
            // A false result means either that there is no difference or that the comparison could
            // not be made: no device, empty text, a bad number or port, or no cache entry.
            // WriteStringValueToParameter then skips the write without reporting an error.
            if (this.DeviceAccessObj == null)
                return false;
            if (sParameterNewValue == null || sParameterNewValue.Length <= 0)
                return false;
            if (nParameterNumber < 1)
                return false;
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
                return false;

            // first see if the parameter is a special string value, if so we will need to adjust the 
            // method by which we do the comparison so we dont get an exception when trying to convert
            // the string from its current value into a double for comparison.
            bool bIsNumeric = !cParam.pi.descriptorAttributes.bParameterEnumTextType; // an enumerated value reads as its text
            switch (cParam.pi.enumTypeParameter)
            {
                case eRADrvDataType.eRADrvProgRefNoPCandSoftLimits:
                case eRADrvDataType.eRADrvIP:
                case eRADrvDataType.eRADrvMACAddr:
                    //non numeric compare types, we dont want to convert these into doubles, but let them stay strings
                    bIsNumeric = false;
                    break;
                case eRADrvDataType.eRADrvASCIIString:
                    // A character parameter only compares single-character strings; any other
                    // length reports no change.
                    if (sParameterNewValue.Length != 1)
                        return false;
                    bIsNumeric = false;
                    //non numeric compare type, we dont want to convert these into doubles, but let them stay strings
                    break;
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvBitEnum32:
                    bIsNumeric = true; // a bit enum reads as its 0/1 digits, whatever their count
                    break;
                case eRADrvDataType.eRADrvCustom:
                case eRADrvDataType.eRADrvProgRefNoPC:
                case eRADrvDataType.eRADrvMailbox:
                case eRADrvDataType.eRADrvInt8:
                case eRADrvDataType.eRADrvInt16:
                case eRADrvDataType.eRADrvInt32:
                case eRADrvDataType.eRADrvUint8:
                case eRADrvDataType.eRADrvUint16:
                case eRADrvDataType.eRADrvUint32:
                // Types not listed, Float32 among them, take the numeric path.
                default:
                    // dont need to adjust since its either numeric or we dont know anyway
                    break;
            }
            double cachedValueDouble = 0.0;
            double parameterValueDouble = 0.0;
            // Non-numeric types compare the strings with ==, which is ordinal and case-sensitive,
            // so a difference only in letter case or spacing counts as a change.
            if (bIsNumeric)
            {
                // Double.Parse throws FormatException when either string is not a number in the
                // current culture, and this method does not catch it. Because both sides are
                // parsed, "1", "1.0" and "01" all compare as equal.
                cachedValueDouble = Double.Parse(cParam.DriveEngineeringValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo);
                parameterValueDouble = Double.Parse(sParameterNewValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo);
            }

            // do the comparison here
            if ((bIsNumeric && cachedValueDouble != parameterValueDouble) || (!bIsNumeric && cParam.DriveEngineeringValue != sParameterNewValue))
                return true;

            return false;
        }

        /// <summary>
        /// This method performs a string-based comparison of the current parameter, read from the API
        /// if not cached into the cache.  This is probably a time-exhaustive process but is useful
        /// for those circumstances when an exhaustive check need to be performed.  This method returns false
        /// when any of the preconditions fail, for instance when the drive device access is null.
        /// </summary>
        /// <param name="sParameterNewValue">The edit values that should be checked against the device's value.</param>
        /// <param name="parameterID">The parameter number we are checking in the drive to see if there is a difference to the value.</param>
        /// <returns>Whether the local string edit value is different than the value of the parameter saved at the device</returns>
        public virtual bool HasParameterChanged(string sParameterNewValue, ParameterID parameterID)
        {
            // False covers both "no difference" and "could not compare", as in the port/number
            // overload.
            if (this.DeviceAccessObj == null)
                return false;
            if (sParameterNewValue == null || sParameterNewValue.Length <= 0)
                return false;
            if (parameterID.Number < 1)
                return false;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
                return false;

            // first see if the parameter is a special string value, if so we will need to adjust the 
            // method by which we do the comparison so we dont get an exception when trying to convert
            // the string from its current value into a double for comparison.
            bool bIsNumeric = !cParam.pi.descriptorAttributes.bParameterEnumTextType; // an enumerated value reads as its text
            // Same type split as the port/number overload: listed string types compare as text,
            // everything else is parsed as a number.
            switch (cParam.pi.enumTypeParameter)
            {
                case eRADrvDataType.eRADrvProgRefNoPCandSoftLimits:
                case eRADrvDataType.eRADrvIP:
                case eRADrvDataType.eRADrvMACAddr:
                    //non numeric compare types, we dont want to convert these into doubles, but let them stay strings
                    bIsNumeric = false;
                    break;
                case eRADrvDataType.eRADrvASCIIString:
                    if (sParameterNewValue.Length != 1)
                        return false;
                    bIsNumeric = false;
                    //non numeric compare type, we dont want to convert these into doubles, but let them stay strings
                    break;
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvBitEnum32:
                    bIsNumeric = true; // a bit enum reads as its 0/1 digits, whatever their count
                    break;
                case eRADrvDataType.eRADrvCustom:
                case eRADrvDataType.eRADrvProgRefNoPC:
                case eRADrvDataType.eRADrvMailbox:
                case eRADrvDataType.eRADrvInt8:
                case eRADrvDataType.eRADrvInt16:
                case eRADrvDataType.eRADrvInt32:
                case eRADrvDataType.eRADrvUint8:
                case eRADrvDataType.eRADrvUint16:
                case eRADrvDataType.eRADrvUint32:
                default:
                    // dont need to adjust since its either numeric or we dont know anyway
                    break;
            }
            double cachedValueDouble = 0.0;
            double parameterValueDouble = 0.0;
            if (bIsNumeric)
            {
                // Double.Parse throws FormatException on text that is not a number, and nothing
                // here catches it.
                cachedValueDouble = Double.Parse(cParam.DriveEngineeringValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo);
                parameterValueDouble = Double.Parse(sParameterNewValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo);
            }

            // do the comparison here
            if ((bIsNumeric && cachedValueDouble != parameterValueDouble) || (!bIsNumeric && cParam.DriveEngineeringValue != sParameterNewValue))
                return true;

            return false;
        }

        /// <summary>
        /// This method will write a string value to a parameter.  The string must contain a value that this method can convert into either
        /// an Int or a Double, since all parameters currently in the drive are stored internally as 32-bit signed or unsigned integers.
        /// 
        /// When this method is called with a parameter number parameter and reads the parameter from the drive it first
        /// converts the string into UInt or Int, depending on whether the parameter value is signed (Int) or signed (UInt) itself.  If
        /// the conversion of the string value passed to this method fails, then we assume the parameter is valued at nParameterValue.
        /// If the passed parameter has a value less than or equal to 0 then we assume the parameter is valued at the max value 
        /// supported by an UInt or a 32-bit signed int number.
        /// 
        /// We further test that the conversion from the double or int value to a string and comparing it to the input parameter
        /// value string are not the same we assume the conversion is lossy and fail the function.  This situation might
        /// result from rounding during the conversion to a string, or a failed conversion to a string, or some other type
        /// of loss.  This step is performed to insure we can meaningfully write back the value the user is sending 
        /// to this method.
        /// </summary>
        /// <param name="sParameterNewValue">The string value that should represent either an Int32 or Int64 numeric quantity.  Internally the
        /// drive stores everything as a Int32 or UInt32</param>
        /// <param name="nParameterNumber">The parameter number the new value is supposed to be written to.</param>
        /// <param name="nPortNumber">The port module (component in a layered device such as a parameter mapping module) to look up the parameter number in.</param>
        /// <returns>A WriteResult (indicating the outcome of the write) object if this method was able to convert the value and write it back to
        /// the device, false otherwise.</returns>
        public virtual WriteResult WriteStringValueToParameter(string sParameterNewValue, int nParameterNumber, int nPortNumber, bool bFailValueWriteIfLinked)
        {
            WriteResult result = new WriteResult();
            // Any exception in the body becomes MajorError. This includes a FormatException from
            // HasParameterChanged's number parsing and any exception from creating the cache
            // entry. When HasParameterChanged returns false, including for every failed
            // precondition, nothing is written and the freshly constructed result is returned.
            try
            {
                // only try to write the value if its different, no need to make an API call if we dont have to, since this API can
                // be quite slow (when done exhaustively over the network layer)
                if (HasParameterChanged(sParameterNewValue, nParameterNumber, nPortNumber))
                {
                    DialogResult diagResult;
                    // HasParameterChanged only returns true after it has found this entry, so this
                    // is a plain cache lookup.
                    CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
                    do
                    {
                        diagResult = DialogResult.None;
                        int paramLink;
                        //determine if parameter is linked (shared)
                        if (this.DeviceAccessObj.GetParameterLinkValue(nPortNumber, nParameterNumber, out paramLink) != DpiErrors.Okay)
                        {
                            result.ResultType = WriteResult.WriteResultType.MajorError;
                            return result;
                        }
                        if (paramLink != (int)LinkValues.LINKEND)
                        {
                            if (bFailValueWriteIfLinked)
                            {
                                result.ResultType = WriteResult.WriteResultType.MajorError;
                                return result;
                            }
                        }
                        //remove link since desired value is not a link value
                        result = WriteLinkSourceToParameter((int)LinkValues.LINKEND, nParameterNumber, nPortNumber);
                        if (result.HasMajorErrors)
                            return result;
                        // The text goes to the drive as an engineering value and the drive does
                        // the conversion; no local int conversion happens here.
                        if (this.DeviceAccessObj.SetParameterEngineerValueString(nPortNumber, nParameterNumber, sParameterNewValue) != DpiErrors.Okay)
                        {
                            diagResult = System.Windows.Forms.MessageBox.Show(this.DeviceAccessObj.LastError,
                                global::SylaTec.My.Resources.WizardControlsResource.fail_write_val,
                            MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                            if (diagResult == DialogResult.Abort)
                            {
                                result.ResultType = WriteResult.WriteResultType.MajorError;
                                return result;
                            }
                        }
                        switch (diagResult)
                        {
                            // On success the cache takes the text exactly as it was passed, not a
                            // value read back from the drive.
                            case DialogResult.None:
                                //value was written correctly, update cached param representation
                                cParam.internal_SetCurrent_Drive_Value(sParameterNewValue);
                                this.m_AtLeastOneWriteCompleted = true;
                                result.ResultType = WriteResult.WriteResultType.AtLeastOneWriteComplete;
                                break;
                            case DialogResult.Ignore:
                                //pretend it was written correctly, but dont update cached parameter
                                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                                break;
                            default:
                                break;
                        }
                    } while (diagResult == DialogResult.Retry);
                }
            }
            catch (Exception)
            {
                result.ResultType = WriteResult.WriteResultType.MajorError;
                return result;
            }

            return result;
        }

        /// <summary>
        /// This method will write a string value to a parameter.  The string must contain a value that this method can convert into either
        /// an Int or a Double, since all parameters currently in the drive are stored internally as 32-bit signed or unsigned integers.
        /// 
        /// When this method is called with a parameter number parameter and reads the parameter from the drive it first
        /// converts the string into UInt or Int, depending on whether the parameter value is signed (Int) or signed (UInt) itself.  If
        /// the conversion of the string value passed to this method fails, then we assume the parameter is valued at nParameterValue.
        /// If the passed parameter has a value less than or equal to 0 then we assume the parameter is valued at the max value 
        /// supported by an UInt or a 32-bit signed int number.
        /// 
        /// We further test that the conversion from the double or int value to a string and comparing it to the input parameter
        /// value string are not the same we assume the conversion is lossy and fail the function.  This situation might
        /// result from rounding during the conversion to a string, or a failed conversion to a string, or some other type
        /// of loss.  This step is performed to insure we can meaningfully write back the value the user is sending 
        /// to this method.
        /// </summary>
        /// <param name="sParameterNewValue">The string value that should represent either an Int32 or Int64 numeric quantity.  Internally the
        /// drive stores everything as a Int32 or UInt32</param>
        /// <param name="parameterID">The parameter full ID</param>
        /// <returns>A WriteResult (indicating the outcome of the write) object if this method was able to convert the value and write it back to
        /// the device, false otherwise.</returns>
        public virtual WriteResult WriteStringValueToParameter(string sParameterNewValue, ParameterID parameterID, Boolean bFailValueWriteIfLinked)
        {
            WriteResult result = new WriteResult();
            // Any exception becomes MajorError, and no change means nothing is written.
            try
            {
                // only try to write the value if its different, no need to make an API call if we dont have to, since this API can
                // be quite slow (when done exhaustively over the network layer)
                if (HasParameterChanged(sParameterNewValue, parameterID))
                {
                    DialogResult diagResult;
                    // HasParameterChanged has already found this entry, so this is a plain lookup.
                    CachedParameter cParam = GetCachedParameter(parameterID);
                    do
                    {
                        diagResult = DialogResult.None;
                        int paramLink;
                        //determine if parameter is linked (shared)
                        if (this.DeviceAccessObj.GetParameterLinkValue(parameterID, out paramLink) != DpiErrors.Okay)
                        {
                            result.ResultType = WriteResult.WriteResultType.MajorError;
                            return result;
                        }
                        if (paramLink != (int)LinkValues.LINKEND)
                        {
                            if (bFailValueWriteIfLinked)
                            {
                                result.ResultType = WriteResult.WriteResultType.MajorError;
                                return result;
                            }
                        }
                        //remove link since desired value is not a link value
                        result = WriteLinkSourceToParameter((int)LinkValues.LINKEND, parameterID);
                        if (result.HasMajorErrors)
                            return result;
                        // The drive converts the engineering text itself.
                        if (this.DeviceAccessObj.SetParameterEngineerValueString(parameterID, sParameterNewValue) != DpiErrors.Okay)
                        {
                            diagResult = System.Windows.Forms.MessageBox.Show(this.DeviceAccessObj.LastError,
                                global::SylaTec.My.Resources.WizardControlsResource.fail_write_val,
                            MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
                            if (diagResult == DialogResult.Abort)
                            {
                                result.ResultType = WriteResult.WriteResultType.MajorError;
                                return result;
                            }
                        }
                        switch (diagResult)
                        {
                            // The cache takes the passed text as the new drive value.
                            case DialogResult.None:
                                //value was written correctly, update cached param representation
                                cParam.internal_SetCurrent_Drive_Value(sParameterNewValue);
                                this.m_AtLeastOneWriteCompleted = true;
                                result.ResultType = WriteResult.WriteResultType.AtLeastOneWriteComplete;
                                break;
                            case DialogResult.Ignore:
                                //pretend it was written correctly, but dont update cached parameter
                                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                                break;
                            default:
                                break;
                        }
                    } while (diagResult == DialogResult.Retry);
                }
            }
            catch (Exception)
            {
                result.ResultType = WriteResult.WriteResultType.MajorError;
                return result;
            }

            return result;
        }

        /// <summary>
        /// See WriteStringValueToParameter for a description.
        /// </summary>
        /// <param name="sParameterNewValue"></param>
        /// <param name="nParameterNumber"></param>
        /// <param name="nPortNumber"></param>
        /// <returns></returns>
        public virtual WriteResult WriteStringValueToParameter(string sParameterNewValue, int nParameterNumber, int nPortNumber)
        {
            // This uses the form's FailValueWriteIfLinked setting.
            return WriteStringValueToParameter(sParameterNewValue, nParameterNumber, nPortNumber, failValueWriteIfLinked);
        }

        /// <summary>
        /// See WriteStringValueToParameter for a description.
        /// </summary>
        /// <param name="sParameterNewValue"></param>
        /// <param name="parameterID"></param>
        /// <returns></returns>
        public virtual WriteResult WriteStringValueToParameter(string sParameterNewValue, ParameterID parameterID)
        {
            // This uses the form's FailValueWriteIfLinked setting.
            return WriteStringValueToParameter(sParameterNewValue, parameterID, failValueWriteIfLinked);
        }

        /// <summary>
        /// This method will perform a write of the nLinkSourceParameterNumber to the nLinkSinkParameterNumber.
        /// Currently in all Drives this is performed as an assignment to all of the destination parameter's values
        /// </summary>
        /// <param name="nLinkSourceParameterNumber">The link source, -1 for no link.  If this parameter is <= -1 an error is returned</param>
        /// <param name="nLinkSinkParameteNumber">The parameter which will be the sink of the parameter link</param>
        /// <param name="nPortNumber">The internal port number whose sink parameter number should be included, -1 (the default for one arg overload)
        /// indicates top level drive number.
        /// </param>
        /// <returns>WriteResult indicating the outcome of the write.</returns>
        public virtual WriteResult WriteLinkSourceToParameter(int nLinkSourceParameterNumber, int nLinkSinkParameteNumber, int nPortNumber)
        {
            WriteResult result = new WriteResult();
            if (this.DeviceAccessObj == null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (nLinkSinkParameteNumber < -1) //-1 means link this parameter to no remote parameter
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            CachedParameter cParam = GetCachedParameter(nPortNumber, nLinkSinkParameteNumber);
            if (cParam == null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            int linkValue;
            // The live link is read from the drive, not from the cache, before deciding whether to
            // write.
            if (DeviceAccessObj.GetParameterLinkValue(nPortNumber, nLinkSinkParameteNumber, out linkValue) != DpiErrors.Okay)
            {
                result.ResultType = WriteResult.WriteResultType.MajorError;
                return result;
            }
            // The link is written only when the drive's current link differs. An equal link leaves
            // result unassigned and does not set m_AtLeastOneWriteCompleted.
            if (linkValue != nLinkSourceParameterNumber)
            {
                if (this.DeviceAccessObj.SetParameterLinkValue(nPortNumber, nLinkSinkParameteNumber, nLinkSourceParameterNumber)
                    != DpiErrors.Okay)
                {
                    result.ResultType = WriteResult.WriteResultType.MajorError;
                    return result;
                }
                //value was written correctly, update cached param representation
                this.m_AtLeastOneWriteCompleted = true;
                // Both DriveLinkValue and the entry's own link value get the new source.
                // GetPendingChangesForParameterLink compares against DriveLinkValue.
                cParam.DriveLinkValue = nLinkSourceParameterNumber;
                cParam.SetLinkValue(nLinkSourceParameterNumber);
                result.ResultType = WriteResult.WriteResultType.AtLeastOneWriteComplete;
            }

            return result;
        }

        /// <summary>
        /// This method will perform a write of the nLinkSourceParameterNumber to the nLinkSinkParameterNumber.
        /// Currently in all Drives this is performed as an assignment to all of the destination parameter's values
        /// </summary>
        /// <param name="nLinkSourceParameterNumber">The link source, -1 for no link.  If this parameter is <= -1 an error is returned</param>
        /// <param name="sinkParameterID">The parameter which will be the sink of the parameter link</param>
        /// <returns>WriteResult indicating the outcome of the write.</returns>
        public virtual WriteResult WriteLinkSourceToParameter(int nLinkSourceParameterNumber, ParameterID sinkParameterID)
        {
            WriteResult result = new WriteResult();
            if (this.DeviceAccessObj == null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            // Sources below -1 are rejected as minor errors.
            if (nLinkSourceParameterNumber < -1) //-1 means link this parameter to no remote parameter
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            if (sinkParameterID.Port < 0 || sinkParameterID.Port >= DeviceAccess.PortCount)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            CachedParameter cParam = GetCachedParameter(sinkParameterID);
            if (cParam == null)
            {
                result.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return result;
            }
            int linkValue;
            // As in the other overload, the live link is read first and the drive is written only
            // if it differs.
            if (DeviceAccessObj.GetParameterLinkValue(sinkParameterID, out linkValue) != DpiErrors.Okay)
            {
                result.ResultType = WriteResult.WriteResultType.MajorError;
                return result;
            }
            if (linkValue != nLinkSourceParameterNumber)
            {
                if (this.DeviceAccessObj.SetParameterLinkValue(sinkParameterID, nLinkSourceParameterNumber)
                    != DpiErrors.Okay)
                {
                    result.ResultType = WriteResult.WriteResultType.MajorError;
                    return result;
                }
                //value was written correctly, update cached param representation
                this.m_AtLeastOneWriteCompleted = true;
                // The cache is updated only after the drive accepted the link.
                cParam.DriveLinkValue = nLinkSourceParameterNumber;
                cParam.SetLinkValue(nLinkSourceParameterNumber);
                result.ResultType = WriteResult.WriteResultType.AtLeastOneWriteComplete;
            }

            return result;
        }

        /// <summary>
        /// This method wraps the step of getting the current source link number associated with a parameter's value.
        /// </summary>
        /// <param name="nParameteNumber">The parameter in question</param>
        /// <param name="nPortNumber">The port that this parameter is resident in on the drive.</param>
        /// <returns>The drive source parameter's current link value</returns>
        public virtual int GetParameterLinkSource(int nParameteNumber, int nPortNumber)
        {
            // Every failure returns -1. The change-list builders treat any negative value as a
            // reason to return an empty list.
            if (this.DeviceAccessObj == null)
                return -1;
            if (nParameteNumber < -1) //-1 means link this parameter to no remote parameter
                return -1;
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
                return -1;
            int paramLink;
            //determine if parameter is linked (shared)
            if (this.DeviceAccessObj.GetParameterLinkValue(nPortNumber, nParameteNumber, out paramLink) != DpiErrors.Okay)
                return -1;
            return paramLink;
        }

        /// <summary>
        /// This method wraps the step of getting the current source link number associated with a parameter's value.
        /// </summary>
        /// <param name="parameterID">The parameter's full ID in question</param>
        /// <returns>The drive source parameter's current link value</returns>
        public virtual int GetParameterLinkSource(ParameterID parameterID)
        {
            // Every failure returns -1, which callers treat as a reason to report nothing.
            if (this.DeviceAccessObj == null)
                return -1;
            if (parameterID.Number < -1) //-1 means link this parameter to no remote parameter
                return -1;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return -1;
            int paramLink;
            //determine if parameter is linked (shared)
            if (this.DeviceAccessObj.GetParameterLinkValue(parameterID, out paramLink) != DpiErrors.Okay)
                return -1;
            return paramLink;
        }

        /// <summary>
        /// This method takes an internal parameter value and tests whether the bit specified
        /// by uBit is set.
        /// </summary>
        /// <param name="uWord">The internal (raw) value of the parameter.  To get the raw value of the parameter Call one
        /// of the RADrvAPI methods to get the parameter integer for the associated parameter (e.g. 
        /// DriveAccessObj.GetParameterValue(parameterNumber, out paramValue))</param>
        /// <param name="uBit">The bit in question, between 0 (least significant bit) and 31 (most significant bit)</param>
        /// <returns>Whether the bit is set in the parameters internal value</returns>
        public bool IsBitSet(UInt32 uWord, UInt32 uBit)
        {
            // Bits outside 0..31 throw OverflowException instead of being shifted. C# takes an int
            // shift count modulo 32, so bit 32 would otherwise silently test bit 0.
            if (uBit > 31)
                throw new OverflowException(global::SylaTec.My.Resources.WizardControlsResource.bit_0_31);
            if ((uWord & (1 << (int)uBit)) != 0)
                return true;
            return false;
        }

        /// <summary>
        /// This method will set the bit in the uWord specified by uBit and return the value. 
        /// Does not actually change the word in the drive, but a member's of
        /// this class who try to write to the drive in a later step
        /// will be able to do so.
        /// </summary>
        /// <param name="uWord">The parameter value to change by setting a bit, typically the value is
        /// from an internal parameter value and not an engineering value
        /// (e.g. the value you get from GetParameterValue, not the value your get from GetParameterEngineerValueString).</param>
        /// <param name="uBit">The 0-indexed bit in the value that should be modified in a bitwise-or manner</param>
        /// <returns>The value after the bit at position uBit is set</returns>
        public UInt32 SetBit(UInt32 uWord, UInt32 uBit)
        {
            if (uBit > 31)
                throw new OverflowException(global::SylaTec.My.Resources.WizardControlsResource.bit_0_31);
            // Example: 0x05 with bit 1 set gives 0x07. A bit that is already set leaves the value
            // unchanged.
            Int32 iWord = (Int32)(uWord | ((UInt32)(1 << (Int32)uBit)));
            uWord = (UInt32)iWord;
            return (UInt32)iWord;
        }
        
        /// <summary>
        /// This method will set a bit in the uWord specified by uBit and return the value. 
        /// Does not actually change the word in the drive, but a member's of
        /// this class who try to write to the drive in a later step
        /// will be able to do so.  This function is useful when the modification of setting a bit field value actually depends
        /// on the value of another parameter, which we require the user to write to the drive first (e.g. in the Speed Pod, the
        /// jog speed resolution bit indexes which bit to write to; however, the user needs to write the jog speed resolution to
        /// the drive first OR we have to write it to the drive in the back ground).
        /// </summary>
        /// <param name="uWord">The starting value of the </param>
        /// <param name="uBit">The 0-indexed bit in the value that should be modified using a bitwise-and with the system's complement</param>
        /// <returns>The value of the parameter with the specified bit no longer set (has value zero)</returns>
        public UInt32 ResetBit(UInt32 uWord, UInt32 uBit)
        {
            if (uBit > 31)
                throw new OverflowException(global::SylaTec.My.Resources.WizardControlsResource.bit_0_31);
            // XOR with all ones gives the complement of the one-bit mask, so only the chosen bit
            // is cleared. Example: 0x0F with bit 2 reset gives 0x0B.
            return uWord &= (UInt32)((UInt64)(UInt32.MaxValue) ^ ((UInt32)(1 << (int)uBit)));
        }
        #region parameter controls
        /// <summary>
        /// This method is required as part of the IParameterControl requirements for all controls that add Raa specific functionality
        /// to controls in order that somebody can call the Form's OnDeviceContextSet method and have it call all of its ParameterControls'
        /// OnDeviceContextSet method automatically.  This is part of an EventHandler scheme that is difficult to do manually if you
        /// are using this primitive wizard framework instead of something that builds on it such as the Wizard Control Language.
        /// </summary>
        /// <param name="ctrl"></param>
        public void NotifyDeviceContextSet(Control ctrl)
        {
            // Controls are notified in GetParameterControlsInControl's order, parent before its
            // children.
            List<IParameterControl> paramControls;
            RADrvAPIForm.GetParameterControlsInControl(ctrl, out paramControls);
            foreach (IParameterControl ip in paramControls)
            {
                // The cancel flag is checked before each control, so a cancel stops the remaining
                // controls from being notified. Controls already notified are not undone.
                if (this.m_CancelRequested)
                    return;
                //this parameter control will have a valid DA component and thus will need to be notified when that happens
                ip.DeviceContextSet();
            }
        }
        /// <summary>
        /// This method loops over all control instances in the passed control looking for classes that implement the IParameterControl
        /// interface.  When found it adds them to the parameter, calls their update display for parameters (which will ensure they
        /// are visible in their default edit state (read-write wizard), and then calls their write parameter method.  Together this process reads all
        /// parameters, displays them, and then writes all parameters that are dirty (their "current" value is different from their
        /// display value).
        /// </summary>
        /// <param name="ctrl">The control to recurse over looking for controls that implement IParameterControl.</param>
        public WriteResult WriteParameterControl(Control ctrl)
        {
            WriteResult result = new WriteResult();
            List<IParameterControl> paramControls;
            GetParameterControlsInControl(ctrl, out paramControls);
            foreach (IParameterControl ipControl in paramControls)
            {
                // Results accumulate through WriteResult's + operator. The first major error stops
                // the loop, so controls later in discovery order are not written.
                result += ipControl.WriteToParameter();
                if (result.HasMajorErrors)
                    break;
            }
            return result;
        }
        /// <summary>
        /// This method creates a string-result list of all the parameters in ctrl that
        /// implement IParameterControl based UserControls that need writing to the drive.
        /// </summary>
        /// <param name="ctrl">A top-level control to search for control containing IParameterControls in.</param>
        /// <returns>An arraylist of all of the changes for IParameterControls in the passed ctrl</returns>
        public ArrayList GetParameterControlPendingChanges(Control ctrl)
        {
            ArrayList changes = new ArrayList();
            List<IParameterControl> paramControls;
            GetParameterControlsInControl(ctrl, out paramControls);
            foreach (IParameterControl ipControl in paramControls)
            {
                // Changes are collected in discovery order, and duplicates are removed afterwards.
                changes.AddRange(ipControl.GetPendingChanges());
            }
            // the issue here is that WQP boxes might be showing up multiple times in the list; we need to remove
            // that duplication here by some method
            changes = CreateDistinctArrayList(changes);
            return changes;
        }

        /// <summary>
        /// Returns a copy of the passed list with duplicate entries removed.
        /// </summary>
        /// <param name="list"></param>
        /// <returns></returns>
        private ArrayList CreateDistinctArrayList(ArrayList list)
        {
            ArrayList result = new ArrayList();
            foreach (object o in list)
            {
                // Contains uses Equals, so equal strings from different controls count as one
                // entry and the first occurrence keeps its place. Each item is checked against the
                // whole list so far, so the cost grows with the square of the list length.
                if (!result.Contains(o))
                    result.Add(o);
            }
            return result;
        }

        /// <summary>
        /// This method creates a string-result list of applied changes only.
        /// </summary>
        /// <param name="ctrl">A top-level control to search for control containing IParameterControls in.</param>
        /// <returns>An arraylist of all of the applied changes for IParameterControls in the passed ctrl</returns>
        public ArrayList GetParameterControlAppliedChanges(Control ctrl)
        {
            ArrayList changes = new ArrayList();
            List<IParameterControl> paramControls;
            GetParameterControlsInControl(ctrl, out paramControls);
            foreach (IParameterControl ipControl in paramControls)
            {
                // Unlike the pending list, applied changes are not de-duplicated.
                changes.AddRange(ipControl.GetAppliedChanges());
            }
            return changes;
        }

        /// <summary>
        /// This method loops over all control instances in the passed control looking for classes that implement the IParameterControl
        /// interface.  When found it calls their IsValid method, and only returns true if all the controls in the passed param
        /// controlEvaluate to true when this method is called.
        /// </summary>
        /// <returns>Whether the passed control ctrl's IParameterControls all evaluate to valid values.</returns>
        public bool IsParameterControlLegal(Control ctrl)
        {
            bool bIsValid = true;
            List<IParameterControl> paramControls;
            GetParameterControlsInControl(ctrl, out paramControls);
            foreach (IParameterControl ipControl in paramControls)
            {
                // &= does not short-circuit, so IsValid runs on every control even after one has
                // failed. With no parameter controls the result is true.
                bIsValid &= ipControl.IsValid();
            }
            return bIsValid;
        }
        #endregion
        #region compatibility methods
        /// <summary>
        /// This method tests to see if the <emph>signed</emph> value Value is inside the uint32 range the parameter
        /// currently has with regard to what is currently in the drive.  This method will call ZenmeTro.DeviceAccess.GetParameterValue
        /// to determine if this value is inside a legal range and will return false if the value is not.  This feature
        /// might be useful when trying to determine if the user is placing a value larger than the bit-field range (e.g. 
        /// 4 when a 3-bit bit-select is required, or >255 when a 8-bit bit-enum is required).  For example a number like -1 is a number that will
        /// be cast to 255 when written to the device, depending on the user, this might be OK (e.g. when using the scratch pad area)
        /// but in most other cases it will not be.  The user should call this method with eDrvGoRA descendant forms before calling
        /// WriteInternalValueToParameter (which will perform a cast from Int to UInt) as this function does not check if what you are going to write
        /// is legal; instead it only checks if you are able to invoke a legal API call with this value.  It is the eDrvGoRA descendant's responsibility
        /// to determine whether the the value is legal.
        /// </summary>
        /// <param name="nParameterValue">The parameter value to check in question</param>
        /// <param name="nParameterNumber">The parameter number this value is intended for</param>
        /// <param name="nPortNumber">The port number that this parameter number should be referenced against.</param>
        /// <returns>True if the Int value cast into UInt32 falls inside the defined drive range.</returns>
        public virtual bool IsParameterInternalValueLegal(int nParameterValue, int nParameterNumber, int nPortNumber)
        {
            if (this.DeviceAccessObj == null)
                return false;
            if (nParameterNumber < 1)
                return false;
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
                return false;

            // The value and both bounds are reinterpreted as unsigned. Example: with a range of
            // 0..255, -1 becomes 4294967295, which is above 255 and rejected, while 200 passes.
            UInt32 unsigned = (UInt32)nParameterValue;
            UInt32 minUnsigned = (UInt32)cParam.pi.nMinValue;
            UInt32 maxUnsigned = (UInt32)cParam.pi.nMaxValue;
            if (unsigned < minUnsigned || unsigned > maxUnsigned)
                return false;
            return true;
        }
        /// <summary>
        /// This method tests to see if the <emph>signed</emph> value Value is inside the uint32 range the parameter
        /// currently has with regard to what is currently in the drive.  This method will call ZenmeTro.DeviceAccess.GetParameterValue
        /// to determine if this value is inside a legal range and will return false if the value is not.  This feature
        /// might be useful when trying to determine if the user is placing a value larger than the bit-field range (e.g. 
        /// 4 when a 3-bit bit-select is required, or >255 when a 8-bit bit-enum is required).  For example a number like -1 is a number that will
        /// be cast to 255 when written to the device, depending on the user, this might be OK (e.g. when using the scratch pad area)
        /// but in most other cases it will not be.  The user should call this method with eDrvGoRA descendant forms before calling
        /// WriteInternalValueToParameter (which will perform a cast from Int to UInt) as this function does not check if what you are going to write
        /// is legal; instead it only checks if you are able to invoke a legal API call with this value.  It is the eDrvGoRA descendant's responsibility
        /// to determine whether the the value is legal.
        /// </summary>
        /// <param name="nParameterValue">The parameter value to check in question</param>
        /// <param name="parameterID">The parameter full id this value is intended for</param>
        /// <returns>True if the Int value cast into UInt32 falls inside the defined drive range.</returns>
        public virtual bool IsParameterInternalValueLegal(int nParameterValue, ParameterID parameterID)
        {
            if (this.DeviceAccessObj == null)
                return false;
            if (parameterID.Number < 1)
                return false;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
                return false;

            // This uses the same unsigned comparison as the port/number overload.
            UInt32 unsigned = (UInt32)nParameterValue;
            UInt32 minUnsigned = (UInt32)cParam.pi.nMinValue;
            UInt32 maxUnsigned = (UInt32)cParam.pi.nMaxValue;
            if (unsigned < minUnsigned || unsigned > maxUnsigned)
                return false;
            return true;
        }

        /// <summary>
        /// This function does not check if the underlying parameters are writeable, it just determines if the desired link is legal.
        /// See the documentation for the other overload of this function for an example.
        /// </summary>
        /// <param name="nSourceParameter">The drive front panel parameter number (from Help->Parameters) that you want to link from</param>
        /// <param name="nSinkParameter">The drive front panel parameter number (from Help->Parameters) that you want to link to</param>
        /// <param name="nPortNumber">The port module the parameters should be looked up in, can use other overload to default that to top level</param>
        /// <returns>One of LinkLegalReasons - an enum that allows you to see why the link is not legal (if it is not legal)</returns>
        public virtual LinkLegalReasons IsParameterLinkLegal(int nSourceParameter, int nSinkParameter, int nPortNumber)
        {
            if (this.DeviceAccessObj == null)
                return LinkLegalReasons.OtherError;
            // This is checked before the cache or drive is touched.
            if (nSourceParameter == nSinkParameter)
                return LinkLegalReasons.LinkToItself;
            int lastParamNumber = 0;
            // Source numbers above the last parameter on this port are rejected here. No lower
            // bound is checked at this point.
            if (deviceAccessObj.GetLastParameterNumber(nPortNumber, out lastParamNumber) != DpiErrors.Okay)
                return LinkLegalReasons.OtherError;
            if (nSourceParameter > lastParamNumber)
                return LinkLegalReasons.OtherError;
            CachedParameter cpSink = GetCachedParameter(nPortNumber, nSinkParameter);
            if (cpSink == null)
                return LinkLegalReasons.OtherError;

            // Source 0 removes the link and is valid for any sink, even one that cannot be linked.
            // That is why it is tested before the sink-type check below.
            if (nSourceParameter == 0)
                return LinkLegalReasons.IsValid;

            if (!cpSink.DescriptorAttributes.bParameterLinkSinkType && (nSourceParameter != 0))
                return LinkLegalReasons.SinkCannotLink;

            if (nSourceParameter != 0)
            {
                // search the drive for where nSourceParameter links to, if we get back to nSinkParameter, we have a cycle,
                // if we get back to 0 we're o.k.
                int currentSearchValue = nSourceParameter;
                // This walks the chain of existing links starting at the source. The visited set
                // starts with the sink, so arriving at the sink, or at any parameter already seen,
                // is a cycle. Example: sink 10, source 20, 20 linked to 30, 30 linked to 10. The
                // walk adds 20 and 30, then finds 10 in the set and returns LinkCycle.
                Dictionary<int, int> linkQueryStore = new Dictionary<int, int>();
                linkQueryStore.Add(nSinkParameter, 0);

                while (true)
                {
                    if (linkQueryStore.ContainsKey(currentSearchValue))
                    {
                        return LinkLegalReasons.LinkCycle;
                    }
                    // Each parameter on the chain is judged by its cached link value. Parameters
                    // not yet cached are created here, which reads them from the drive, but a link
                    // changed on the drive after caching is not seen. A negative number on the
                    // chain, the starting source included, reaches GetExistingCachedParameter,
                    // which throws ArgumentOutOfRangeException.
                    CachedParameter cp = GetCachedParameter(nPortNumber, currentSearchValue);
                    if (cp == null)
                    {
                        return LinkLegalReasons.OtherError;
                    }
                    // A parameter that cannot be a link source ends the walk. It is reported as
                    // SourceCannotBeLinkedTo when it is the requested source itself, and as
                    // OtherError when it is further down the chain.
                    if (!cp.DescriptorAttributes.bParameterLinkSourceType)
                    {
                        if (currentSearchValue == nSourceParameter)
                            return LinkLegalReasons.SourceCannotBeLinkedTo;
                        else
                            return LinkLegalReasons.OtherError;
                    }
                    // Every step adds a number not seen before or returns, so the walk ends after
                    // at most as many steps as there are distinct parameters on the chain.
                    linkQueryStore.Add(currentSearchValue, 0);
                    currentSearchValue = cp.LinkValue;
                    // Zero ends the chain as unlinked, so the link is legal.
                    if (currentSearchValue == 0)
                    {
                        return LinkLegalReasons.IsValid;
                    }
                }
            }

            return LinkLegalReasons.IsValid;
        }

        /// <summary>
        /// This function does not check if the underlying parameters are writeable, it just determines if the desired link is legal.
        /// See the documentation for the other overload of this function for an example.
        /// </summary>
        /// <param name="nSourceParameter">The drive front panel parameter number (from Help->Parameters) that you want to link from</param>
        /// <param name="sinkParameterID">The drive front panel parameter full id (from Help->Parameters) that you want to link to</param>
        /// <returns>One of LinkLegalReasons - an enum that allows you to see why the link is not legal (if it is not legal)</returns>
        public virtual LinkLegalReasons IsParameterLinkLegal(int nSourceParameter, ParameterID sinkParameterID)
        {
            if (this.DeviceAccessObj == null)
                return LinkLegalReasons.OtherError;
            // Diagnostic IDs are refused as sinks before anything else is checked.
            if (sinkParameterID.Diagnostic)
                return LinkLegalReasons.SinkCannotLink;
            if (nSourceParameter == sinkParameterID.Number)
                return LinkLegalReasons.LinkToItself;
            ParameterID lastParamID;
            // The last parameter number is looked up for the sink's own port and type.
            if (deviceAccessObj.GetLastParameterNumber(sinkParameterID.Port, sinkParameterID.Type, out lastParamID) != DpiErrors.Okay)
                return LinkLegalReasons.OtherError;
            if (nSourceParameter > lastParamID.Number)
                return LinkLegalReasons.OtherError;
            CachedParameter cpSink = GetCachedParameter(sinkParameterID);
            if (cpSink == null)
                return LinkLegalReasons.OtherError;

            if (nSourceParameter == 0)
                return LinkLegalReasons.IsValid;

            if (!cpSink.DescriptorAttributes.bParameterLinkSinkType && (nSourceParameter != 0))
                return LinkLegalReasons.SinkCannotLink;

            if (nSourceParameter != 0)
            {
                // search the drive for where nSourceParameter links to, if we get back to nSinkParameter, we have a cycle,
                // if we get back to 0 we're o.k.
                int currentSearchValue = nSourceParameter;
                Dictionary<int, int> linkQueryStore = new Dictionary<int, int>();
                linkQueryStore.Add(sinkParameterID.Number, 0);

                while (true)
                {
                    if (linkQueryStore.ContainsKey(currentSearchValue))
                    {
                        return LinkLegalReasons.LinkCycle;
                    }
                    // The chain is followed with port/number lookups, which build CONTROL-type IDs
                    // on the sink's port whatever type the sink itself has.
                    CachedParameter cp = GetCachedParameter(sinkParameterID.Port, currentSearchValue);
                    if (cp == null)
                    {
                        return LinkLegalReasons.OtherError;
                    }
                    if (!cp.DescriptorAttributes.bParameterLinkSourceType)
                    {
                        if (currentSearchValue == nSourceParameter)
                            return LinkLegalReasons.SourceCannotBeLinkedTo;
                        else
                            return LinkLegalReasons.OtherError;
                    }
                    linkQueryStore.Add(currentSearchValue, 0);
                    currentSearchValue = cp.LinkValue;
                    if (currentSearchValue == 0)
                    {
                        return LinkLegalReasons.IsValid;
                    }
                }
            }

            return LinkLegalReasons.IsValid;
        }

        /// <summary>
        /// This method does a best guess determination as to whether the passed string value can be converted into an integer or a 
        /// signed integer and then compared to the bounds of the parameter which it will be written to.  In the case of a parameter
        /// that is signed (e.g. Integrator Accel) any number less than 0 will always fail; but custom parameter's value's range might include a negative number.
        /// IMPORTANT NOTE: this function does not work properly in parameters of type:  wqp, file name, ascii string, IP address of any kind, MAC address.
        /// Some of these parameters are specifically disallowed currently (e.g. File Name - 4700)
        /// 
        /// Parameter types supported: f32 (Floats like Ramp), u16 (uint16), u8 (uint8), i8 (int16), i16(int16), i32 (int32), u32 (uint32), bit select,
        /// bit enum, and custom types.
        /// 
        /// Parameter types specifically not supported: WQP, File Name, ASCII String, IP Address, any Mac Address Type
        /// </summary>
        /// <param name="sParameterValue">The string value that should represent what will be written to the parameter all the way down in the drive, in
        /// the units that are suitable for it (e.g. tenths of a degree for a temperature)</param>
        /// <param name="nParameterNumber">The parameter number that will be written; because the drive might have a different "range" that it thinks is valid
        /// and the graphical user interface (e.g. the wizard) might want to enforce its own range on the user values; this function will evaluate only the drives' range
        /// when making its determination, not the user interface's</param>
        /// <param name="nPortNumber">The port to check for the parameter in</param>
        /// <returns>Whether the passed string value could pass a range check based upon the parameterValue's range.</returns>
        public virtual bool IsParameterStringLegal(string sParameterValue, int nParameterNumber, int nPortNumber)
        {
            // The bounds passed here are ignored: with the override flag false, the eight-argument
            // overload replaces them with the drive's range.
            bool bOverrideParameterBounds = false;
            int nInternalMinValue = 0;
            int nInternalMaxValue = 0;
            string strEngMinValue = "";
            string strEngMaxValue = "";
            return IsParameterStringLegal(sParameterValue, nParameterNumber, nPortNumber, bOverrideParameterBounds, nInternalMinValue, nInternalMaxValue, strEngMinValue, strEngMaxValue);
        }

        /// <summary>
        /// This method does a best guess determination as to whether the passed string value can be converted into an integer or a 
        /// signed integer and then compared to the bounds of the parameter which it will be written to.  In the case of a parameter
        /// that is signed (e.g. Integrator Accel) any number less than 0 will always fail; but custom parameter's value's range might include a negative number.
        /// IMPORTANT NOTE: this function does not work properly in parameters of type:  wqp, file name, ascii string, IP address of any kind, MAC address.
        /// Some of these parameters are specifically disallowed currently (e.g. File Name - 4700)
        /// 
        /// Parameter types supported: f32 (Floats like Ramp), u16 (uint16), u8 (uint8), i8 (int16), i16(int16), i32 (int32), u32 (uint32), bit select,
        /// bit enum, and custom types.
        /// 
        /// Parameter types specifically not supported: WQP, File Name, ASCII String, IP Address, any Mac Address Type
        /// </summary>
        /// <param name="sParameterValue">The string value that should represent what will be written to the parameter all the way down in the drive, in
        /// the units that are suitable for it (e.g. tenths of a degree for a temperature)</param>
        /// <param name="parameterID">The parameter ID that will be written; because the drive might have a different "range" that it thinks is valid
        /// and the graphical user interface (e.g. the wizard) might want to enforce its own range on the user values; this function will evaluate only the drives' range
        /// when making its determination, not the user interface's</param>
        /// <returns>Whether the passed string value could pass a range check based upon the parameterValue's range.</returns>
        public virtual bool IsParameterStringLegal(string sParameterValue, ParameterID parameterID)
        {
            bool bOverrideParameterBounds = false;
            int nInternalMinValue = 0;
            int nInternalMaxValue = 0;
            string strEngMinValue = "";
            string strEngMaxValue = "";
            return IsParameterStringLegal(sParameterValue, parameterID, bOverrideParameterBounds, nInternalMinValue, nInternalMaxValue, strEngMinValue, strEngMaxValue);
        }

        /// <summary>
        /// This method does a best guess determination as to whether the passed string value can be converted into an integer or a 
        /// signed integer and then compared to the bounds of the parameter which it will be written to.  In the case of a parameter
        /// that is signed (e.g. Integrator Accel) any number less than 0 will always fail; but custom parameter's value's range might include a negative number.
        /// This method is useful when the drive has defined parameter limits (which most do not do, instead they rely on the Raa to define the limits)
        /// but the internal parameter limits differ from what the Raa wants; in this situation you might use this method to check input
        /// values against hand-entered values.
        /// IMPORTANT NOTE: this function does not work properly in parameters of type:  wqp, file name, ascii string, IP address of any kind, MAC address.
        /// Some of these parameters are specifically disallowed currently (e.g. File Name - 4700)
        /// 
        /// Parameter types supported: f32 (Floats like Ramp), u16 (uint16), u8 (uint8), i8 (int16), i16(int16), i32 (int32), u32 (uint32), bit select,
        /// bit enum, and custom types.
        /// 
        /// Parameter types specifically not supported: WQP, File Name, ASCII String, IP Address, any Mac Address Type
        /// </summary>
        /// <param name="sParameterValue">The string value that should represent what will be written to the parameter all the way down in the drive, in
        /// the units that are suitable for it (e.g. tenths of a degree for a temperature)</param>
        /// <param name="nParameterNumber">The parameter number; because we will override the driver's internal ranges with the passed ranges we will not
        /// be doing any internal lookup for the range bounds</param>
        /// <param name="nPortNumber">The port to check for the parameter in</param>
        /// <param name="bOverrideParameterBounds">Whether you want to override the drive's defined range for this parameter.  Set this to true and pass legal
        /// bounds that are more appropriate to the unit's application.</param>
        /// <param name="nInternalMinValue">The internal value of the parameter's range</param>
        /// <param name="nInternalMaxValue">The internal value of the parameter's range</param>
        /// <param name="strEngMinValue">The engineering value of the parameter's range (e.g. 0.0) (must be legally convertible to a double or an exception is thrown).</param>
        /// <param name="strEngMaxValue">The engineering value of the parameter's range (e.g. 30.0) (must be legally convertible to a double or an exception is thrown).</param>
        /// <returns>Whether the passed string was in legal range for the parameter by either the internal (range) or engineering (range) methods.</returns>
        public virtual bool IsParameterStringLegal(string sParameterValue, int nParameterNumber, int nPortNumber, Boolean bOverrideParameterBounds, int nInternalMinValue, int nInternalMaxValue, String strEngMinValue, String strEngMaxValue)
        {
            if (this.DeviceAccessObj == null)
                return false;
            if (nParameterNumber < 1)
                return false;
            if (sParameterValue == null || sParameterValue.Length < 1)
            {
                System.Diagnostics.Trace.WriteLine("Passed parameter value is undefined!");
                return false;
            }
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
                return false;

            // if we want to override the parameter bounds and use information from a source outside the drive, we can check
            // passed engineering values by using the int and eng values the user passes in, useful when the Drive's ACTUAL defined
            // range should be ignored for raa user interface purposes
            if (bOverrideParameterBounds == false)
            {
                // Without the override, the caller's bounds are discarded and the drive's internal
                // and engineering limits are used instead.
                nInternalMinValue = cParam.pi.nMinValue;
                nInternalMaxValue = cParam.pi.nMaxValue;
                strEngMinValue = cParam.piEng.strEngMinValue;
                strEngMaxValue = cParam.piEng.strEngMaxValue;
            }
            // first see which kind of comparison the parameter type needs; types we cant compare to bounds return false right away.
            bool bIsNumeric = true;
            // Unlike HasParameterChanged, unknown types return false here rather than being
            // treated as numeric. The numeric list matches the one in IsParameterTypeNumeric, and
            // the two need to stay in step.
            switch (cParam.pi.enumTypeParameter)
            {
                case eRADrvDataType.eRADrvUint8:
                case eRADrvDataType.eRADrvUint16:
                case eRADrvDataType.eRADrvUint32:
                case eRADrvDataType.eRADrvInt8:
                case eRADrvDataType.eRADrvInt16:
                case eRADrvDataType.eRADrvInt32:
                case eRADrvDataType.eRADrvFloat32:
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvBitEnum32:
                case eRADrvDataType.eRADrvCustom:
                case eRADrvDataType.eRADrvProgRefNoPC:
                case eRADrvDataType.eRADrvMailbox:
                    bIsNumeric = true;
                    break;
                case eRADrvDataType.eRADrvProgRefNoPCandSoftLimits:
                case eRADrvDataType.eRADrvIP:
                case eRADrvDataType.eRADrvMACAddr:
                    bIsNumeric = false;
                    break;
                case eRADrvDataType.eRADrvASCIIString:
                    if (sParameterValue.Length != 1)
                        return false;
                    bIsNumeric = false;
                    break;
                default:
                    //special parameter types; we definately dont want to process this!
                    return false;
            }
            // Numeric types are judged by engineering bounds only; the internal min and max play
            // no part on this path. Bounds are inclusive: with "0.0" to "30.0", "30" passes and
            // "30.01" fails.
            if (bIsNumeric)
            {
                double paramValueDouble;
                // TryParse uses the current culture, so a value or bound written in another
                // decimal format makes the check fail rather than throw.
                if (!double.TryParse(sParameterValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo,
                    out paramValueDouble))
                {
                    //threw, so fail
                    return false;
                }
                double engMinDouble;
                if (!double.TryParse(strEngMinValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo,
                    out engMinDouble))
                {
                    //threw, so fail
                    return false;
                }
                double engMaxDouble;
                if (!double.TryParse(strEngMaxValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo,
                    out engMaxDouble))
                {
                    //threw, so fail
                    return false;
                }
                // the engineering maximum value is always defined higher than the engineering minimum, so if we see that occurrence fail
                if (engMinDouble > engMaxDouble)
                {
                    return false;
                }
                else
                {
                    // single conversion - minimal risk of error this way
                    if (paramValueDouble < engMinDouble || paramValueDouble > engMaxDouble)
                    {
                        return false;
                    }
                    return true;
                }
            }
            else
            {
                int paramValueInt;
                // Non-numeric types go through the drive's own conversion to an internal value,
                // which is then compared, signed and inclusive, against the internal bounds. The
                // engineering bounds are not used on this path, and a failed conversion counts as
                // illegal.
                if (this.DeviceAccessObj.ConvertParameterEngineerValueStringToInternal(nPortNumber, nParameterNumber, sParameterValue, out paramValueInt) != DpiErrors.Okay)
                    return false;
                if (paramValueInt < nInternalMinValue || paramValueInt > nInternalMaxValue)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
        }

        /// <summary>
        /// This method does a best guess determination as to whether the passed string value can be converted into an integer or a 
        /// signed integer and then compared to the bounds of the parameter which it will be written to.  In the case of a parameter
        /// that is signed (e.g. Integrator Accel) any number less than 0 will always fail; but custom parameter's value's range might include a negative number.
        /// This method is useful when the drive has defined parameter limits (which most do not do, instead they rely on the Raa to define the limits)
        /// but the internal parameter limits differ from what the Raa wants; in this situation you might use this method to check input
        /// values against hand-entered values.
        /// IMPORTANT NOTE: this function does not work properly in parameters of type:  wqp, file name, ascii string, IP address of any kind, MAC address.
        /// Some of these parameters are specifically disallowed currently (e.g. File Name - 4700)
        /// 
        /// Parameter types supported: f32 (Floats like Ramp), u16 (uint16), u8 (uint8), i8 (int16), i16(int16), i32 (int32), u32 (uint32), bit select,
        /// bit enum, and custom types.
        /// 
        /// Parameter types specifically not supported: WQP, File Name, ASCII String, IP Address, any Mac Address Type
        /// </summary>
        /// <param name="sParameterValue">The string value that should represent what will be written to the parameter all the way down in the drive, in
        /// the units that are suitable for it (e.g. tenths of a degree for a temperature)</param>
        /// <param name="parameterID">The parameter full ID; because we will override the driver's internal ranges with the passed ranges we will not
        /// be doing any internal lookup for the range bounds</param>
        /// <param name="bOverrideParameterBounds">Whether you want to override the drive's defined range for this parameter.  Set this to true and pass legal
        /// bounds that are more appropriate to the unit's application.</param>
        /// <param name="nInternalMinValue">The internal value of the parameter's range</param>
        /// <param name="nInternalMaxValue">The internal value of the parameter's range</param>
        /// <param name="strEngMinValue">The engineering value of the parameter's range (e.g. 0.0) (must be legally convertible to a double or an exception is thrown).</param>
        /// <param name="strEngMaxValue">The engineering value of the parameter's range (e.g. 30.0) (must be legally convertible to a double or an exception is thrown).</param>
        /// <returns>Whether the passed string was in legal range for the parameter by either the internal (range) or engineering (range) methods.</returns>
        public virtual bool IsParameterStringLegal(string sParameterValue, ParameterID parameterID, Boolean bOverrideParameterBounds, int nInternalMinValue, int nInternalMaxValue, String strEngMinValue, String strEngMaxValue)
        {
            if (this.DeviceAccessObj == null)
                return false;
            if (parameterID.Number < 1)
                return false;
            if (sParameterValue == null || sParameterValue.Length < 1)
            {
                System.Diagnostics.Trace.WriteLine("Passed parameter value is undefined!");
                return false;
            }
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
                return false;

            // if we want to override the parameter bounds and use information from a source outside the drive, we can check
            // passed engineering values by using the int and eng values the user passes in, useful when the Drive's ACTUAL defined
            // range should be ignored for raa user interface purposes
            if (bOverrideParameterBounds == false)
            {
                // With the override off, the drive's limits replace whatever the caller passed, as
                // in the port/number overload.
                nInternalMinValue = cParam.pi.nMinValue;
                nInternalMaxValue = cParam.pi.nMaxValue;
                strEngMinValue = cParam.piEng.strEngMinValue;
                strEngMaxValue = cParam.piEng.strEngMaxValue;
            }
            // first see which kind of comparison the parameter type needs; types we cant compare to bounds return false right away.
            bool bIsNumeric = true;
            switch (cParam.pi.enumTypeParameter)
            {
                case eRADrvDataType.eRADrvUint8:
                case eRADrvDataType.eRADrvUint16:
                case eRADrvDataType.eRADrvUint32:
                case eRADrvDataType.eRADrvInt8:
                case eRADrvDataType.eRADrvInt16:
                case eRADrvDataType.eRADrvInt32:
                case eRADrvDataType.eRADrvFloat32:
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvBitEnum32:
                case eRADrvDataType.eRADrvCustom:
                case eRADrvDataType.eRADrvProgRefNoPC:
                case eRADrvDataType.eRADrvMailbox:
                    bIsNumeric = true;
                    break;
                case eRADrvDataType.eRADrvProgRefNoPCandSoftLimits:
                case eRADrvDataType.eRADrvIP:
                case eRADrvDataType.eRADrvMACAddr:
                    bIsNumeric = false;
                    break;
                case eRADrvDataType.eRADrvASCIIString:
                    if (sParameterValue.Length != 1)
                        return false;
                    bIsNumeric = false;
                    break;
                default:
                    //special parameter types; we definately dont want to process this!
                    return false;
            }
            if (bIsNumeric)
            {
                double paramValueDouble;
                if (!double.TryParse(sParameterValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo,
                    out paramValueDouble))
                {
                    //threw, so fail
                    return false;
                }
                double engMinDouble;
                if (!double.TryParse(strEngMinValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo,
                    out engMinDouble))
                {
                    //threw, so fail
                    return false;
                }
                double engMaxDouble;
                if (!double.TryParse(strEngMaxValue, System.Globalization.NumberStyles.Any, System.Globalization.NumberFormatInfo.CurrentInfo,
                    out engMaxDouble))
                {
                    //threw, so fail
                    return false;
                }
                // the engineering maximum value is always defined higher than the engineering minimum, so if we see that occurrence fail
                if (engMinDouble > engMaxDouble)
                {
                    return false;
                }
                else
                {
                    // single conversion - minimal risk of error this way
                    if (paramValueDouble < engMinDouble || paramValueDouble > engMaxDouble)
                    {
                        return false;
                    }
                    return true;
                }
            }
            else
            {
                int paramValueInt;
                // The drive converts the text using the full ID, so the parameter's type is part
                // of the lookup.
                if (this.DeviceAccessObj.ConvertParameterEngineerValueStringToInternal(parameterID, sParameterValue, out paramValueInt) != DpiErrors.Okay)
                    return false;
                if (paramValueInt < nInternalMinValue || paramValueInt > nInternalMaxValue)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
        }

        /// <summary>
        /// This uses this form's port number and the drive's own range.
        /// </summary>
        public virtual bool IsParameterStringLegal(string sParameterValue, int nParameterNumber)
        {
            return IsParameterStringLegal(sParameterValue, nParameterNumber, this.portNumber);
        }

        /// <summary>
        /// This uses this form's port number.
        /// </summary>
        public virtual bool IsParameterTypeNumeric(int nParameterNumber)
        {
            return IsParameterTypeNumeric(nParameterNumber, this.portNumber);
        }

        /// <summary>
        /// Returns whether the passed parameter can have its string value coerced into a Double 
        /// (thus we can meaningfully say that its a numeric parameter such as a floating point temperature
        /// in a temperature monitor).
        /// </summary>
        /// <param name="nParameterNumber">The parameter number to inquire about (type, string value, may not actually read from the drive)</param>
        /// <param name="nPortNumber">The port module the parameter will be resident in</param>
        /// <returns>Whether the underlying paramter type is numeric or not.</returns>
        public virtual bool IsParameterTypeNumeric(int nParameterNumber, int nPortNumber)
        {
            if (this.DeviceAccessObj == null)
                return false;
            if (nParameterNumber < 1)
                return false;
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
                return false;

            bool bIsNumeric = false;
            // Only these thirteen types count as numeric; every other type returns false.
            switch (cParam.pi.enumTypeParameter)
            {
                // these types dont have engineering values that are strings, its assumed
                // that any access to the internals of these values should just read
                // and set the parameter directly based on its internal value, thus
                // its assumed that we are not concerned about string values in the 
                // context of using this method.
                case eRADrvDataType.eRADrvInt8:
                case eRADrvDataType.eRADrvInt16:
                case eRADrvDataType.eRADrvInt32:
                case eRADrvDataType.eRADrvUint8:
                case eRADrvDataType.eRADrvUint16:
                case eRADrvDataType.eRADrvUint32:
                case eRADrvDataType.eRADrvFloat32:
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvBitEnum32:
                case eRADrvDataType.eRADrvCustom:
                case eRADrvDataType.eRADrvProgRefNoPC:
                case eRADrvDataType.eRADrvMailbox:
                    bIsNumeric = true;
                    break;
                default:
                    // dont need to adjust since its either numeric or we dont know anyway
                    break;
            }
            return bIsNumeric;
        }

        /// <summary>
        /// Returns whether the passed parameter can have its string value coerced into a Double 
        /// (thus we can meaningfully say that its a numeric parameter).
        /// </summary>
        /// <param name="parameterID">The parameter full ID to inquire about.  May not actually read to the drive.</param>
        /// <returns>Whether the underlying parameter type is numeric or not.</returns>
        public virtual bool IsParameterTypeNumeric(ParameterID parameterID)
        {
            if (this.DeviceAccessObj == null)
                return false;
            if (parameterID.Number < 1)
                return false;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
                return false;

            bool bIsNumeric = false;
            // The list here matches the port/number overload and IsParameterStringLegal.
            switch (cParam.pi.enumTypeParameter)
            {
                // these types dont have engineering values that are strings, its assumed
                // that any access to the internals of these values should just read
                // and set the parameter directly based on its internal value, thus
                // its assumed that we are not concerned about string values in the 
                // context of using this method.
                case eRADrvDataType.eRADrvInt8:
                case eRADrvDataType.eRADrvInt16:
                case eRADrvDataType.eRADrvInt32:
                case eRADrvDataType.eRADrvUint8:
                case eRADrvDataType.eRADrvUint16:
                case eRADrvDataType.eRADrvUint32:
                case eRADrvDataType.eRADrvFloat32:
                case eRADrvDataType.eRADrvBitEnum8_default:
                case eRADrvDataType.eRADrvBitEnum16:
                case eRADrvDataType.eRADrvBitEnum32:
                case eRADrvDataType.eRADrvCustom:
                case eRADrvDataType.eRADrvProgRefNoPC:
                case eRADrvDataType.eRADrvMailbox:
                    bIsNumeric = true;
                    break;
                default:
                    // dont need to adjust since its either numeric or we dont know anyway
                    break;
            }
            return bIsNumeric;
        }

        /// <summary>
        /// Returns whether the passed parameter is a "character-type" enumeration or not.  The main use of this function 
        /// is to determine if a parameter is an ASCII text parameters (e.g. the parameter will are allowed a string value without returning
        /// a parse exception.
        /// </summary>
        /// <param name="nParameterNumber"></param>
        /// <returns></returns>
        public virtual bool IsParameterTypeChar(int nParameterNumber)
        {
            return IsParameterTypeChar(nParameterNumber, this.portNumber);
        }

        /// <summary>
        /// Returns whether the passed parameter is a "character-type" enumeration or not.  The main use of this function 
        /// is to determine if a parameter is an ASCII text parameters (e.g. the parameter will are allowed a string value without returning
        /// a parse exception.
        /// </summary>
        /// <param name="nParameterNumber"></param>
        /// <param name="nPortNumber"></param>
        /// <returns></returns>
        public virtual bool IsParameterTypeChar(int nParameterNumber, int nPortNumber)
        {
            if (this.DeviceAccessObj == null)
                return false;
            if (nParameterNumber < 1)
                return false;
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
                return false;

            bool bIsChar = false;
            eRADrvDataType type = cParam.pi.enumTypeParameter;
            // Only ASCIIString counts; IP and MAC address types return false.
            if (type == eRADrvDataType.eRADrvASCIIString)
                bIsChar = true;
            return bIsChar;
        }

        /// <summary>
        /// Returns whether the passed parameter is a "character-type" enumeration or not.  The main use of this function 
        /// is to determine if a parameter is an ASCII text parameters (e.g. the parameter will are allowed a string value without returning
        /// a parse exception.
        /// </summary>
        /// <param name="parameterID">The parameter full ID</param>
        /// <returns></returns>
        public virtual bool IsParameterTypeChar(ParameterID parameterID)
        {
            if (this.DeviceAccessObj == null)
                return false;
            if (parameterID.Number < 1)
                return false;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
                return false;

            bool bIsChar = false;
            eRADrvDataType type = cParam.pi.enumTypeParameter;
            // As in the port/number overload, only ASCIIString counts.
            if (type == eRADrvDataType.eRADrvASCIIString)
                bIsChar = true;
            return bIsChar;
        }

        /// <summary>
        /// This method performs a data write to the device where the keyword is first converted into a integer
        /// value via a database lookup.
        /// </summary>
        /// <param name="sParameterNewValue">The keyword version of the enumeration the parameter should be written
        /// with (e.g. "Control Word" or "Closed Loop").</param>
        /// <param name="nParameterNumber">The parameter number we want to write to.</param>
        /// <returns>The write result of the write operation.</returns>
        public virtual WriteResult WriteStringValueToParameter(string sParameterNewValue, int nParameterNumber)
        {
            // This uses this form's port number.
            return WriteStringValueToParameter(sParameterNewValue, nParameterNumber, this.portNumber);
        }

        /// <summary>
        /// See WriteInternalValueToParameter for a description; uses the port number of this form.
        /// </summary>
        /// <param name="lNewValue">The value to write.</param>
        /// <param name="nParameterNumber">The parameter number. </param>
        /// <returns>Whether an error was encountered writing the parameter.</returns>
        public virtual WriteResult WriteInternalValueToParameter(long lNewValue, int nParameterNumber)
        {
            // This uses this form's port number.
            return WriteInternalValueToParameter(lNewValue, nParameterNumber, this.portNumber);
        }
        #endregion
        #endregion
        #region IppCompare methods
        //////////////////////////////////////
        // *** New IppCompare Methods
        //////////////////////////////////////
        /// <summary>
        /// This method returns an arraylist containing a text string that indicates what has changed
        /// in a particular parameter when the user made a series of changes to the a parameter
        /// (e.g. his changes to a launch level parameter).  It will also report the drive parameter source link value in this string.
        /// </summary>
        /// <param name="nParameteNumber">The parameter number we should look at for changes</param>
        /// <returns>An arraylist of strings containing the changes</returns>
        public ArrayList GetPendingChangesForParameter(int parameterNumber, string pendingValue)
        {
            // This uses this form's port number and leaves the port out of the text.
            return GetPendingChangesForParameter(parameterNumber, pendingValue, this.portNumber);
        }

        /// <summary>
        /// This method returns an arraylist containing a text string that indicates what has changed
        /// in a particular parameter when the user made a series of changes to the a parameter
        /// (e.g. his changes to a launch level parameter).  It will also report the drive parameter source link value in this string.
        /// </summary>
        /// <param name="nParameteNumber">The parameter number we should look at for changes</param>
        /// <returns>An arraylist of strings containing the changes</returns>
        public ArrayList GetPendingChangesForParameter(int nParameterNumber, string pendingValue, int nPortNumber)
        {
            // Passing false leaves the port number out of the text.
            return GetPendingChangesForParameter(nParameterNumber, pendingValue, nPortNumber, false);
        }

        /// <summary>
        /// This method returns an arraylist containing a text string that indicates what has changed
        /// in a particular parameter when the user made a series of changes to the a parameter
        /// (e.g. his changes to a launch level parameter).  It will also report the drive parameter source link value in this string.
        /// </summary>
        /// <param name="parameterID">The parameter full ID we should look at for changes</param>
        /// <returns>An arraylist of strings containing the changes</returns>
        public ArrayList GetPendingChangesForParameter(ParameterID parameterID, string pendingValue)
        {
            // Passing false leaves the port number out of the text.
            return GetPendingChangesForParameter(parameterID, pendingValue, false);
        }

        /// <summary>
        /// This method returns an arraylist containing a text string that indicates what has changed
        /// in a particular parameter.  This is done by reading the current parameter value 
        /// from the API, and comparing it to the internal "user value" set by the IppControl.
        /// </summary>
        /// <param name="nParameteNumber">The parameter number we should look for changes on</param>
        /// <returns>An arraylist of strings containing what has changed for this parameter.  An empty
        /// arraylist if nothing has changed</returns>
        public ArrayList GetAppliedChangesForParameter(int nParameterNumber, int nPortNumber)
        {
            return GetAppliedChangesForParameter(nParameterNumber, nPortNumber, false, false);
        }

        /// <summary>
        /// This method returns an arraylist containing a text string that indicates what has changed
        /// in a particular parameter.  This is done by reading the current parameter value 
        /// from the API, and comparing it to the internal "user value" set by the IppControl.
        /// </summary>
        /// <param name="parameterID">The parameter full ID we should look for changes on</param>
        /// <returns>An arraylist of strings containing what has changed for this parameter.  An empty
        /// arraylist if nothing has changed</returns>
        public ArrayList GetAppliedChangesForParameter(ParameterID parameterID)
        {
            return GetAppliedChangesForParameter(parameterID, false, false);
        }

        /// <summary>
        /// This method returns an arraylist containing a text string that indicates what has changed
        /// in a particular parameter.  This is done by reading the current parameter value 
        /// from the API, and comparing it to the internal "user value" set by the IppControl.
        /// </summary>
        /// <param name="nParameteNumber">The parameter number we should look for changes on</param>
        /// <returns>An arraylist of strings containing what has changed for this parameter.  An empty
        /// arraylist if nothing has changed</returns>
        public ArrayList GetAppliedChangesForParameterRaw(int nParameterNumber, int nPortNumber)
        {
            return GetAppliedChangesForParameter(nParameterNumber, nPortNumber, false, true);
        }

        /// <summary>
        /// This method returns an arraylist containing a text string that indicates what has changed
        /// in a particular parameter.  This is done by reading the current parameter value 
        /// from the API, and comparing it to the internal "user value" set by the IppControl.
        /// </summary>
        /// <param name="parameterID">The parameter full ID we should look for changes on</param>
        /// <returns>An arraylist of strings containing what has changed for this parameter.  An empty
        /// arraylist if nothing has changed</returns>
        public ArrayList GetAppliedChangesForParameterRaw(ParameterID parameterID)
        {
            return GetAppliedChangesForParameter(parameterID, false, true);
        }

        /// <summary>
        /// This method returns an arraylist containing a text string that indicates the change
        /// in link value of a particular parameter.  The cached parameter must be of type number.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number we should look for changes on</param>
        /// <returns>An arraylist of strings containing what has changed for this parameter.  An empty
        /// arraylist if nothing has changed</returns>
        public ArrayList GetAppliedChangesForParameterLink(int nParameterNumber, int nPortNumber)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(nPortNumber, nParameterNumber);
            if(cp == null)
                return result;
            String sParamname = "";
            // Nothing is reported unless the cache entry records a link write.
            if (cp.LinkValueWasWritten)
            {
                // A drive link of 0 is reported as a removal, showing the original source. Any
                // other value is reported with both the new and the original source.
                if (cp.DriveLinkValue == 0)
                {
                    sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.removed_source_link, cp.OriginalLinkValue, nParameterNumber, cp.pi.strName);
                }
                else
                {
                    sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.did_set_source_link,
                        cp.DriveLinkValue, nParameterNumber, cp.pi.strName, cp.OriginalLinkValue);
                }
                result.Add(sParamname);
            }
            return result;
        }

        /// <summary>
        /// This method returns an arraylist containing a text string that indicates the change
        /// in link value of a particular parameter.  The cached parameter must match the criteria for "isNumeric".
        /// </summary>
        /// <param name="parameterID">The parameter full ID we should look for changes on</param>
        /// <returns>An arraylist of strings containing what has changed for this parameter.  An empty
        /// arraylist if nothing has changed</returns>
        public ArrayList GetAppliedChangesForParameterLink(ParameterID parameterID)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(parameterID);
            if (cp == null)
                return result;
            Boolean bDualPort = false;
            // If the dual-port query fails, the port is treated as single-port, which selects the
            // plain message instead of the virtual-parameter one.
            if (DeviceAccessObj.PortIsDualPort(parameterID.Port, out bDualPort) != DpiErrors.Okay)
                bDualPort = false;
            String sParamname = "";
            if (cp.LinkValueWasWritten)
            {
                if (cp.DriveLinkValue == 0)
                {
                    if (parameterID.Diagnostic)
                        sParamname = "";
                    else if (parameterID.Virtual && bDualPort != false)
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.removed_source_link_AsVirtParam,
                            cp.OriginalLinkValue, parameterID.Number, cp.pi.strName, parameterID.Port);
                    else
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.removed_source_link,
                            cp.OriginalLinkValue, parameterID.Number, cp.pi.strName);
                }
                else
                {
                    if (parameterID.Diagnostic)
                        sParamname = "";
                    else if (parameterID.Virtual && bDualPort != false)
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.did_set_source_link_AsVirtParam,
                            cp.DriveLinkValue, parameterID.Number, cp.pi.strName, parameterID.Port, cp.OriginalLinkValue);
                    else
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.did_set_source_link,
                            cp.DriveLinkValue, parameterID.Number, cp.pi.strName, cp.OriginalLinkValue);
                }
                result.Add(sParamname);
            }
            return result;
        }

        /// <summary>
        /// Backing method for the methods that get differences in parameters.  Allows for better
        /// partitioning of the code.  Basically this method looks up the cached parameter
        /// object containing the desired drive parameter's string and internal values and compares
        /// the string value to the value in the drive.  The other overload is
        /// </summary>
        /// <param name="nParameteNumber">The drive parameter number to check</param>
        /// <param name="bDetailPortNumber">Set to true if you want the port number to be reported in any resulting strings</param>
        /// <param name="bUseRawValue">true if you want to use internal (unsigned integer) representation of the values
        /// false if you want to use an engineering (string) representation</param>
        /// <returns>An array of text strings containing any differences produced by this call.</returns>
        public ArrayList GetAppliedChangesForParameter(int nParameterNumber, int nPortNumber, Boolean bDetailPortNumber, Boolean bUseRawValue)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cp == null)
            {
                return result;
            }
            // The link message, if any, is added before the value message.
            String sParamname = "";
            if (cp.LinkValueWasWritten)
            {
                if (cp.DriveLinkValue == 0)
                {
                    sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.removed_source_link, cp.OriginalLinkValue, nParameterNumber, cp.pi.strName);
                }
                else
                {
                    sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.did_set_source_link,
                        cp.DriveLinkValue, nParameterNumber, cp.pi.strName, cp.OriginalLinkValue);
                }
                result.Add(sParamname);
            }
            // The value is reported when the internal values differ, even when the message shows
            // engineering text. Two different engineering strings that map to one internal value
            // produce no message.
            if (cp.DriveInternalValue != cp.OriginalInternalValue)
            {
                string sOldVal = "";
                string sNewVal = "";
                // Raw mode prints the internal numbers; otherwise the cached engineering strings
                // are shown.
                if (bUseRawValue)
                {
                    sOldVal = cp.OriginalInternalValue.ToString();
                    sNewVal = cp.DriveInternalValue.ToString();
                }
                else
                {
                    sOldVal = cp.OriginalEngineeringValue;
                    sNewVal = cp.DriveEngineeringValue;
                }
                if (bDetailPortNumber)
                {
                    // The unit variant is chosen only when the unit has non-blank text; a unit
                    // made of spaces counts as none.
                    if (cp.pi.strUnit.Trim().Length > 0)
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_port_unit, nPortNumber,
                            nParameterNumber, cp.pi.strName, sOldVal, sNewVal, cp.pi.strUnit);
                    else
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_port, nPortNumber,
                            nParameterNumber, cp.pi.strName, sOldVal, sNewVal);
                }
                else
                {
                    if (cp.pi.strUnit.Trim().Length > 0)
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_unit, nParameterNumber,
                            cp.pi.strName, sOldVal, sNewVal, cp.pi.strUnit);
                    else
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val, nParameterNumber,
                            cp.pi.strName, sOldVal, sNewVal);
                }
                result.Add(sParamname);
            }
            
            return result;
        }

        /// <summary>
        /// Backing method for the methods that get differences in parameters.  Allows for better
        /// partitioning of the code.  Basically this method looks up the cached parameter
        /// object containing the desired drive parameter's string and internal values and compares
        /// the string value to the value in the drive.  The other overload is
        /// </summary>
        /// <param name="parameterID">The drive parameter full ID to check</param>
        /// <param name="bDetailPortNumber">Set to true if you want the port number to be reported in any resulting strings</param>
        /// <param name="bUseRawValue">true if you want to use internal (unsigned integer) representation of the values
        /// false if you want to use an engineering (string) representation</param>
        /// <returns>An array of text strings containing any differences produced by this call.</returns>
        public ArrayList GetAppliedChangesForParameter(ParameterID parameterID, Boolean bDetailPortNumber, Boolean bUseRawValue)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(parameterID);
            if (cp == null)
            {
                return result;
            }
            // A failed query falls back to single-port wording, as in the link-only overload.
            Boolean bDualPort = false;
            if (DeviceAccessObj.PortIsDualPort(parameterID.Port, out bDualPort) != DpiErrors.Okay)
                bDualPort = false;
            String sParamname = "";
            if (cp.LinkValueWasWritten)
            {
                if (cp.DriveLinkValue == 0)
                {
                    if (parameterID.Diagnostic)
                        sParamname = "";
                    else if (parameterID.Virtual && bDualPort != false)
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.removed_source_link_AsVirtParam,
                            cp.OriginalLinkValue, parameterID.Number, cp.pi.strName, parameterID.Port);
                    else
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.removed_source_link, 
                            cp.OriginalLinkValue, parameterID.Number, cp.pi.strName);
                }
                else
                {
                    if (parameterID.Diagnostic)
                        sParamname = "";
                    else if (parameterID.Virtual && bDualPort != false)
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.did_set_source_link_AsVirtParam,
                            cp.DriveLinkValue, parameterID.Number, cp.pi.strName, parameterID.Port, cp.OriginalLinkValue);
                    else
                        sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.did_set_source_link,
                            cp.DriveLinkValue, parameterID.Number, cp.pi.strName, cp.OriginalLinkValue);
                }
                result.Add(sParamname);
            }
            // The same internal-value comparison as the port/number overload decides whether a
            // value line is added.
            if (cp.DriveInternalValue != cp.OriginalInternalValue)
            {
                string sOldVal = "";
                string sNewVal = "";
                if (bUseRawValue)
                {
                    sOldVal = cp.OriginalInternalValue.ToString();
                    sNewVal = cp.DriveInternalValue.ToString();
                }
                else
                {
                    sOldVal = cp.OriginalEngineeringValue;
                    sNewVal = cp.DriveEngineeringValue;
                }
                if (bDetailPortNumber)
                {
                    if (cp.pi.strUnit.Trim().Length > 0)
                    {
                        // Diagnostic is tested before Virtual, so a diagnostic ID that is also
                        // virtual gets the diagnostic text.
                        if (parameterID.Diagnostic)
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_port_unit_AsDiag, parameterID.Port,
                                parameterID.Number, cp.pi.strName, sOldVal, sNewVal, cp.pi.strUnit);
                        else if (parameterID.Virtual && bDualPort != false)
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_port_unit_AsVirt, parameterID.Port,
                                parameterID.Number, cp.pi.strName, sOldVal, sNewVal, cp.pi.strUnit);
                        else
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_port_unit, parameterID.Port,
                                parameterID.Number, cp.pi.strName, sOldVal, sNewVal, cp.pi.strUnit);
                    }
                    else
                    {
                        if (parameterID.Diagnostic)
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_port_AsDiag, parameterID.Port,
                                parameterID.Number, cp.pi.strName, sOldVal, sNewVal);
                        else if (parameterID.Virtual && bDualPort != false)
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_port_AsVirt, parameterID.Port,
                                parameterID.Number, cp.pi.strName, sOldVal, sNewVal);
                        else
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_port, parameterID.Port,
                                parameterID.Number, cp.pi.strName, sOldVal, sNewVal);
                    }
                }
                else
                {
                    if (cp.pi.strUnit.Trim().Length > 0)
                    {
                        if (parameterID.Diagnostic)
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_unit_AsDiag, parameterID.Number,
                                cp.pi.strName, sOldVal, sNewVal, cp.pi.strUnit);
                        else if (parameterID.Virtual && bDualPort != false)
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_unit_AsVirt, parameterID.Number,
                                cp.pi.strName, sOldVal, sNewVal, cp.pi.strUnit);
                        else
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_unit, parameterID.Number,
                                cp.pi.strName, sOldVal, sNewVal, cp.pi.strUnit);
                    }
                    else
                    {
                        if(parameterID.Diagnostic)
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_AsDiag, parameterID.Number,
                                cp.pi.strName, sOldVal, sNewVal);
                        else if(parameterID.Virtual && bDualPort != false)
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val_AsVirt, parameterID.Number,
                                cp.pi.strName, sOldVal, sNewVal);
                        else
                            sParamname = string.Format(global::SylaTec.My.Resources.WizardControlsResource.changed_param_val, parameterID.Number,
                                cp.pi.strName, sOldVal, sNewVal);
                    }
                }
                result.Add(sParamname);
            }

            return result;
        }

        /// <summary>
        /// This method is to determine whether the given parameter's string value contents are different
        /// than the pendingValue's contents.  This method will also report whether the parameter is linked, only if that link is
        /// going to be removed.  This method does not indicate anything about link additions (which, if you are removing a link,
        /// is pointless anyway).  This overload of the method defaults to including port numbers in the generated text.  Use the
        /// four-arg overload to turn those off.
        /// </summary>
        /// <param name="nParameteNumber">Parameter number to test</param>
        /// <param name="pendingValue">The pending value to test = cp.DriveEngineeringValue</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameter(int nParameterNumber, string pendingValue, int nPortNumber, Boolean bDetailPortNumber)
        {
            ArrayList result = new ArrayList();
            // Any failed precondition inside HasParameterChanged gives an empty list. A
            // FormatException from its number parsing is not caught and reaches the caller.
            if (HasParameterChanged(pendingValue, nParameterNumber, nPortNumber))
            {
                CachedParameter cp = GetCachedParameter(nPortNumber, nParameterNumber);
                // The link is read fresh from the drive. If that read fails, the whole list is
                // empty, including the value change.
                int linkValue = GetParameterLinkSource(nParameterNumber, nPortNumber);
                if (0 > linkValue)
                {
                    return result;
                }
                String sChangedMsg = "";
                // Only an existing link is reported, as one the write will remove, matching the
                // unlink step in the write methods. A link of 0 is treated as no link.
                if (linkValue > 0)
                {
                    sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.remove_source_link, linkValue, nParameterNumber, cp.pi.strName);
                    result.Add(sChangedMsg);
                }
                // we need to do this string format here and not in the API call since its a fair amount less work and more
                // portable than similar API calls
                if (bDetailPortNumber)
                {
                    // The old value shown is the cached DriveEngineeringValue, not a new drive
                    // read.
                    if (cp.pi.strUnit.Trim().Length > 0)
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port_unit,
                            nPortNumber, nParameterNumber, cp.pi.strName, cp.DriveEngineeringValue, pendingValue, cp.pi.strUnit);
                    else
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port, nPortNumber,
                            nParameterNumber, cp.pi.strName, cp.DriveEngineeringValue, pendingValue);
                }
                else
                {
                    if (cp.pi.strUnit.Trim().Length > 0)
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_unit,
                            nParameterNumber, cp.pi.strName, cp.DriveEngineeringValue, pendingValue, cp.pi.strUnit);
                    else
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val,
                            nParameterNumber,
                            cp.pi.strName, cp.DriveEngineeringValue, pendingValue);
                }
                result.Add(sChangedMsg);
            }
            return result;
        }

        /// <summary>
        /// This method is to determine whether the given parameter's string value contents are different
        /// than the pendingValue's contents.  This method will also report whether the parameter is linked, only if that link is
        /// going to be removed.  This method does not indicate anything about link additions (which, if you are removing a link,
        /// is pointless anyway).  This overload of the method defaults to including port numbers in the generated text.  Use the
        /// four-arg overload to turn those off.
        /// </summary>
        /// <param name="parameterID">Parameter full id to test</param>
        /// <param name="pendingValue">The pending value to test = cp.DriveEngineeringValue</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameter(ParameterID parameterID, string pendingValue, Boolean bDetailPortNumber)
        {
            ArrayList result = new ArrayList();
            if (HasParameterChanged(pendingValue, parameterID))
            {
                CachedParameter cp = GetCachedParameter(parameterID);
                // If the link read fails, the list stays empty even though the value differs.
                int linkValue = GetParameterLinkSource(parameterID);
                if (0 > linkValue)
                {
                    return result;
                }
                Boolean bDualPort = false;
                // A failed query falls back to single-port wording.
                if (DeviceAccessObj.PortIsDualPort(parameterID.Port, out bDualPort) != DpiErrors.Okay)
                    bDualPort = false;
                String sChangedMsg = "";
                // Diagnostic IDs never get a link-removal message, whatever their link value.
                if (linkValue > 0 && !parameterID.Diagnostic)
                {
                    if(parameterID.Virtual && bDualPort != false)
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.removed_source_link_AsVirtParam,
                            linkValue, parameterID.Number, cp.pi.strName, parameterID.Port);
                    else
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.remove_source_link,
                            linkValue, parameterID.Number, cp.pi.strName);
                    result.Add(sChangedMsg);
                }
                // we need to do this string format here and not in the API call since its a fair amount less work and more
                // portable than similar API calls
                if (bDetailPortNumber)
                {
                    if (cp.pi.strUnit.Trim().Length > 0)
                    {
                        // Diagnostic is tested before Virtual in each branch, so a diagnostic
                        // virtual ID uses the diagnostic text.
                        if (parameterID.Diagnostic)
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port_unit_AsDiag,
                            parameterID.Port, parameterID.Number, cp.pi.strName, cp.DriveEngineeringValue, pendingValue, cp.pi.strUnit);
                        else if (parameterID.Virtual && bDualPort != false)
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port_unit_AsVirt,
                            parameterID.Port, parameterID.Number, cp.pi.strName, cp.DriveEngineeringValue, pendingValue, cp.pi.strUnit);
                        else
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port_unit,
                            parameterID.Port, parameterID.Number, cp.pi.strName, cp.DriveEngineeringValue, pendingValue, cp.pi.strUnit);
                    }
                    else
                    {
                        if (parameterID.Diagnostic)
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port_AsDiag,
                            parameterID.Port, parameterID.Number, cp.pi.strName, cp.DriveEngineeringValue, pendingValue);
                        else if (parameterID.Virtual && bDualPort != false)
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port_AsVirt,
                            parameterID.Port, parameterID.Number, cp.pi.strName, cp.DriveEngineeringValue, pendingValue);
                        else
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port,
                            parameterID.Port, parameterID.Number, cp.pi.strName, cp.DriveEngineeringValue, pendingValue);
                    }
                }
                else
                {
                    if (cp.pi.strUnit.Trim().Length > 0)
                    {
                        if (parameterID.Diagnostic)
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_unit_AsDiag,
                            parameterID.Number, cp.pi.strName, cp.DriveEngineeringValue, pendingValue, cp.pi.strUnit);
                        else if (parameterID.Virtual && bDualPort != false)
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_unit_AsVirt,
                            parameterID.Number, cp.pi.strName, cp.DriveEngineeringValue, pendingValue, cp.pi.strUnit);
                        else
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_unit,
                            parameterID.Number, cp.pi.strName, cp.DriveEngineeringValue, pendingValue, cp.pi.strUnit);
                    }
                    else
                    {
                        if(parameterID.Diagnostic)
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_AsDiag,
                            parameterID.Number,
                            cp.pi.strName, cp.DriveEngineeringValue, pendingValue);
                        else if(parameterID.Virtual && bDualPort != false)
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_AsVirt,
                            parameterID.Number,
                            cp.pi.strName, cp.DriveEngineeringValue, pendingValue);
                        else
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val,
                            parameterID.Number,
                            cp.pi.strName, cp.DriveEngineeringValue, pendingValue);
                    }
                }
                result.Add(sChangedMsg);
            }
            return result;
        }

        /// <summary>
        /// Implementation method the for GetChangesToParameter call.  Directly tests string representation of parameters.  This
        /// method is used when you want to 
        /// </summary>
        /// <param name="nParameterNumber"></param>
        /// <param name="pendingLinkValue"></param>
        /// <param name="nPortNumber"></param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterLink(int nParameterNumber, int pendingLinkValue, int nPortNumber)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(nPortNumber, nParameterNumber);
            if(cp == null)
                return result;
            // The comparison uses the cached DriveLinkValue, not the drive, so a link changed on
            // the drive after caching is not seen.
            if (cp.DriveLinkValue != pendingLinkValue)
            {
                String sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_link,
                null, nParameterNumber,
                cp.pi.strName, cp.DriveLinkValue, pendingLinkValue);
                result.Add(sChangedMsg);
            }
            return result;
        }

        /// <summary>
        /// Implementation method the for GetChangesToParameter call.  Directly tests string representation of parameters.  This
        /// method is used when you want to 
        /// </summary>
        /// <param name="nParameterNumber"></param>
        /// <param name="pendingLinkValue"></param>
        /// <param name="nPortNumber"></param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterLink(ParameterID parameterID, int pendingLinkValue)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(parameterID);
            if (cp == null)
                return result;
            // Diagnostic IDs produce no message even when the link differs.
            if (cp.DriveLinkValue != pendingLinkValue)
            {
                Boolean bDualPort = false;
                if (DeviceAccessObj.PortIsDualPort(parameterID.Port, out bDualPort) != DpiErrors.Okay)
                    bDualPort = false;
                if (!parameterID.Diagnostic)
                {
                    if(parameterID.Virtual && bDualPort != false)
                    {
                        String sChangedMsgAsVirt = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_link_AsVirt,
                            null, parameterID.Number,
                            cp.pi.strName, cp.DriveLinkValue, pendingLinkValue);
                        result.Add(sChangedMsgAsVirt);
                    }
                    else
                    {
                        String sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_link,
                        null, parameterID.Number,
                        cp.pi.strName, cp.DriveLinkValue, pendingLinkValue);
                        result.Add(sChangedMsg);
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// This method is to determine whether the given parameter's internal raw value is different than the
        /// passed value.  This method will also report whether the parameter is linked, only if that link is
        /// going to be removed.  This method does not indicate anything about link additions (which, if you are removing a link,
        /// is pointless anyway).
        /// </summary>
        /// <param name="nParameteNumber">Parameter number to test</param>
        /// <param name="nPendingValue">The pending value to test = cp.DriveInternalValue</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterRawValue(int nParameterNumber, int nPendingValue)
        {
            // This uses this form's port number.
            return GetPendingChangesForParameterRawValue(nParameterNumber, nPendingValue, this.portNumber);
        }

        /// <summary>
        /// This method is to determine whether the given parameter's internal raw value is different than the
        /// passed value.  This method will also report whether the parameter is linked, only if that link is
        /// going to be removed.  This method does not indicate anything about link additions (which, if you are removing a link,
        /// is pointless anyway).
        /// </summary>
        /// <param name="nParameteNumber">Parameter number to test</param>
        /// <param name="nPendingValue">The pending value to test = cp.DriveInternalValue</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterRawValue(int nParameterNumber, int nPendingValue, int nPortNumber)
        {
            // Passing false leaves the port number out of the text.
            return GetPendingChangesForParameterRawValue(nParameterNumber, nPendingValue, nPortNumber, false);
        }

        /// <summary>
        /// This method is to determine whether the given parameter's internal raw value is different than the
        /// passed value.  This method will also report whether the parameter is linked, only if that link is
        /// going to be removed.  This method does not indicate anything about link additions (which, if you are removing a link,
        /// is pointless anyway).
        /// </summary>
        /// <param name="parameterID">Parameter full id to test</param>
        /// <param name="nPendingValue">The pending value to test = cp.DriveInternalValue</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterRawValue(ParameterID parameterID, int nPendingValue)
        {
            return GetPendingChangesForParameterRawValue(parameterID, nPendingValue, false);
        }

        /// <summary>
        /// This method is to determine whether the given parameter's internal raw value is different than the
        /// passed value.  This method will also report whether the parameter is linked, only if that link is
        /// going to be removed.  This method does not indicate anything about link additions (which, if you are removing a link,
        /// is pointless anyway).  This method uses the parameter's internal value for any changes.
        /// </summary>
        /// <param name="nParameteNumber">The parameter number to inquire about.</param>
        /// <param name="nPendingValue">The value we presumably want to change the parameter to</param>
        /// <param name="nPortNumber">The port that this parameter number should be checked in.</param>
        /// <param name="bDetailPortNumber">Whether we should generate strings where the port number is notated in the string we generate</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterRawValue(int nParameterNumber, int nPendingValue, int nPortNumber, Boolean bDetailPortNumber)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cp == null)
            {
                return result;
            }
            int val = 0;
            // The current value is read from the drive on every call; the cache entry only
            // supplies the parameter name. A failed read gives an empty list.
            if (deviceAccessObj.GetParameterValue(nPortNumber, nParameterNumber, out val) != DpiErrors.Okay)
            {
                return result;
            }
            // The raw values are compared as signed ints.
            if (nPendingValue != val)
            {
                int linkValue = GetParameterLinkSource(nParameterNumber, nPortNumber);
                if (0 > linkValue)
                {
                    return result;
                }
                String sChangedMsg = "";
                if (linkValue > 0)
                {
                    sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.remove_source_link, linkValue, nParameterNumber, cp.pi.strName);
                    result.Add(sChangedMsg);
                }
                // There is no unit variant here; the numbers shown are internal values.
                if (bDetailPortNumber)
                {
                    sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port, nPortNumber,
                        nParameterNumber, cp.pi.strName, val, nPendingValue);
                }
                else
                {
                    sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val, nParameterNumber,
                        cp.pi.strName, val, nPendingValue);
                }
                result.Add(sChangedMsg);
            }
            return result;
        }

        /// <summary>
        /// This method is to determine whether the given parameter's internal raw value is different than the
        /// passed value.  This method will also report whether the parameter is linked, only if that link is
        /// going to be removed.  This method does not indicate anything about link additions (which, if you are removing a link,
        /// is pointless anyway).  This method uses the parameter's internal value for any changes.
        /// </summary>
        /// <param name="parameterID">The parameter full id to inquire about.</param>
        /// <param name="nPendingValue">The value we presumably want to change the parameter to</param>
        /// <param name="bDetailPortNumber">Whether we should generate strings where the port number is notated in the string we generate</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterRawValue(ParameterID parameterID, int nPendingValue, Boolean bDetailPortNumber)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(parameterID);
            if (cp == null)
            {
                return result;
            }
            int val = 0;
            // As in the port/number overload, the drive is read directly and a failed read gives
            // an empty list.
            if (deviceAccessObj.GetParameterValue(parameterID, out val) != DpiErrors.Okay)
            {
                return result;
            }
            Boolean bDualPort = false;
            if (DeviceAccessObj.PortIsDualPort(parameterID.Port, out bDualPort) != DpiErrors.Okay)
                bDualPort = false;
            if (nPendingValue != val)
            {
                int linkValue = GetParameterLinkSource(parameterID);
                if (0 > linkValue)
                {
                    return result;
                }
                String sChangedMsg = "";
                // Diagnostic IDs never get a link-removal message.
                if (linkValue > 0 && !parameterID.Diagnostic)
                {
                    if(parameterID.Virtual && bDualPort != false)
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.removed_source_link_AsVirtParam,
                            linkValue, parameterID.Number, cp.pi.strName, parameterID.Port);
                    else
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.remove_source_link,
                            linkValue, parameterID.Number, cp.pi.strName);
                    result.Add(sChangedMsg);
                }
                if (bDetailPortNumber)
                {
                    if(parameterID.Diagnostic)
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port_AsDiag,
                            parameterID.Port, parameterID.Number, cp.pi.strName, val, nPendingValue);
                    else if(parameterID.Virtual && bDualPort != false)
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port_AsVirt,
                            parameterID.Port, parameterID.Number, cp.pi.strName, val, nPendingValue);
                    else
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_port,
                            parameterID.Port, parameterID.Number, cp.pi.strName, val, nPendingValue);
                }
                else
                {
                    if(parameterID.Diagnostic)
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_AsDiag,
                            parameterID.Number,
                        cp.pi.strName, val, nPendingValue);
                    else if(parameterID.Virtual && bDualPort != false)
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val_AsVirt,
                            parameterID.Number,
                        cp.pi.strName, val, nPendingValue);
                    else
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_val,
                            parameterID.Number,
                        cp.pi.strName, val, nPendingValue);
                }
                result.Add(sChangedMsg);
            }
            return result;
        }

        /// <summary>
        /// Get any pending bit value changes for the parameter specified by nParameterNumber and the bit value
        /// specified by nBitNumber on the given nPendingBitState.
        /// </summary>
        /// <param name="nParameterNumber">Parameter to inquire about</param>
        /// <param name="nBitNumber">Which bit in the parameter value (computed based on its internal value.</param>
        /// <param name="nPendingBitState">Whether the pending changes should be expected to make the bit a 0 or 1</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterBit(int nParameterNumber, int nBitNumber, int nPendingBitState)
        {
            return GetPendingChangesForParameterBit(nParameterNumber, nBitNumber, nPendingBitState, this.portNumber);
        }

        /// <summary>
        /// Get any pending bit value changes for the parameter specified by nParameterNumber and the bit value
        /// specified by nBitNumber on the given nPendingBitState.
        /// </summary>
        /// <param name="nParameterNumber">Parameter to inquire about</param>
        /// <param name="nBitNumber">Which bit in the parameter value (computed based on its internal value.</param>
        /// <param name="nPendingBitState">Whether the pending changes should be expected to make the bit a 0 or 1</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterBit(int nParameterNumber, int nBitNumber, int nPendingBitState, int nPortNumber)
        {
            // The default is to include the link check.
            return GetPendingChangesForParameterBit(nParameterNumber, nBitNumber, nPendingBitState, nPortNumber, true);
        }

        /// <summary>
        /// Get any pending bit value changes for the parameter specified by parameterID and the bit value
        /// specified by nBitNumber on the given nPendingBitState.
        /// </summary>
        /// <param name="parameterID">The parameter full id to inquire about</param>
        /// <param name="nBitNumber">Which bit in the parameter value (computed based on its internal value.</param>
        /// <param name="nPendingBitState">Whether the pending changes should be expected to make the bit a 0 or 1</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterBit(ParameterID parameterID, int nBitNumber, int nPendingBitState)
        {
            return GetPendingChangesForParameterBit(parameterID, nBitNumber, nPendingBitState, true);
        }

        /// <summary>
        /// Get any pending bit value changes for the parameter specified by nParameterNumber and the bit value
        /// specified by nBitNumber on the given nPendingBitState, and allows the user to selectively refuse 
        /// to perform a link check before getting the enum string result from the API (this can be much faster
        /// when you are getting many changes at once).
        /// </summary>
        /// <param name="nParameterNumber">Parameter to inquire about</param>
        /// <param name="nBitNumber">Which bit in the parameter value (computed based on its internal value.</param>
        /// <param name="nPendingBitState">Whether the pending changes should be expected to make the bit a 0 or 1</param>
        /// <param name="bCheckIfLinked">Pass true if you want a link check in the result.</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterBit(int nParameterNumber, int nBitNumber, int nPendingBitState, int nPortNumber, Boolean bCheckIfLinked)
        {
            // Passing false leaves the port number out of the text.
            return GetPendingChangesForParameterBit(nParameterNumber, nBitNumber, nPendingBitState, nPortNumber, bCheckIfLinked, false);
        }

        /// <summary>
        /// Get any pending bit value changes for the parameter specified by parameterID and the bit value
        /// specified by nBitNumber on the given nPendingBitState, and allows the user to selectively refuse 
        /// to perform a link check before getting the enum string result from the API (this can be much faster
        /// when you are getting many changes at once).
        /// </summary>
        /// <param name="parameterID">The parameter full id to inquire about}</param>
        /// <param name="nBitNumber">Which bit in the parameter value (computed based on its internal value.</param>
        /// <param name="nPendingBitState">Whether the pending changes should be expected to make the bit a 0 or 1</param>
        /// <param name="bCheckIfLinked">Pass true if you want a link check in the result.</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterBit(ParameterID parameterID, int nBitNumber, int nPendingBitState, Boolean bCheckIfLinked)
        {
            return GetPendingChangesForParameterBit(parameterID, nBitNumber, nPendingBitState, bCheckIfLinked, false);
        }

        /// <summary>
        /// Get any pending bit value changes for the parameter specified by parameterID and the bit value
        /// specified by nBitNumber on the given nPendingBitState, and allows the user to selectively refuse 
        /// to perform a link check before getting the enum string result from the API (this can be much faster
        /// when you are getting many changes at once).
        /// </summary>
        /// <param name="parameterID">The parameter full id to inquire about}</param>
        /// <param name="nBitNumber">Which bit in the parameter value (computed based on its internal value.</param>
        /// <param name="nPendingBitState">Whether the pending changes should be expected to make the bit a 0 or 1</param>
        /// <param name="bCheckIfLinked">Pass true if you want a link check in the result.</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterBit(ParameterID parameterID, int nBitNumber, int nPendingBitState, Boolean bCheckIfLinked, Boolean bDetailPortNumber)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(parameterID);
            if (cp == null)
            {
                return result;
            }
            int drivePendingValue = 0;
            if (deviceAccessObj.GetParameterValue(parameterID, out drivePendingValue) != DpiErrors.Okay)
            {
                return result;
            }
            // The same exactly-1 rule for the pending state applies here, and the bit is read from
            // the drive.
            if (IsBitSet((UInt32)drivePendingValue, (UInt32)nBitNumber) != (nPendingBitState == 1))
            {
                string sName;
                // If the bit's text cannot be read, nothing is reported.
                if (0 > DeviceAccessObj.GetEnumText(parameterID, nBitNumber, out sName))
                {
                    return result;
                }
                Boolean bDualPort = false;
                if (DeviceAccessObj.PortIsDualPort(parameterID.Port, out bDualPort) != DpiErrors.Okay)
                    bDualPort = false;
                // The link check, when asked for, comes before the bit message and can empty the
                // list if the link read fails.
                if (bCheckIfLinked)
                {
                    int linkValue = GetParameterLinkSource(parameterID);
                    if (0 > linkValue)
                    {
                        return result;
                    }
                    String sChangedMsg = "";
                    if (linkValue > 0 && !parameterID.Diagnostic)
                    {
                        if(parameterID.Virtual && bDualPort != false)
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.removed_source_link_AsVirtParam,
                                linkValue, parameterID.Number, cp.pi.strName, parameterID.Port);
                        else
                            sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.remove_source_link,
                                linkValue, parameterID.Number, cp.pi.strName);
                        result.Add(sChangedMsg);
                    }
                }
                // we need to do this string format here and not in the API call since its a fair amount less work and more
                // portable than similar API calls
                if (bDetailPortNumber)
                {
                    // Diagnostic is tested before Virtual, so a diagnostic virtual ID uses the
                    // diagnostic text.
                    if(parameterID.Diagnostic)
                        result.Add(string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_bit_port_AsDiag,
                            parameterID.Port, parameterID.Number, cp.pi.strName, nBitNumber,
                            sName,
                            nPendingBitState == 1 ? "0" : "1", nPendingBitState));
                    else if(parameterID.Virtual && bDualPort != false)
                        result.Add(string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_bit_port_AsVirt,
                            parameterID.Port, parameterID.Number, cp.pi.strName, nBitNumber,
                            sName,
                            nPendingBitState == 1 ? "0" : "1", nPendingBitState));
                    else
                        result.Add(string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_bit_port,
                            parameterID.Port, parameterID.Number, cp.pi.strName, nBitNumber,
                            sName,
                            nPendingBitState == 1 ? "0" : "1", nPendingBitState));
                }
                else
                {
                    if(parameterID.Diagnostic)
                        result.Add(string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_bit_AsDiag,
                            parameterID.Number, cp.pi.strName, nBitNumber,
                            sName,
                            nPendingBitState == 1 ? "0" : "1", nPendingBitState));
                    else if(parameterID.Virtual && bDualPort != false)
                        result.Add(string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_bit_AsVirt,
                            parameterID.Number, cp.pi.strName, nBitNumber,
                            sName,
                            nPendingBitState == 1 ? "0" : "1", nPendingBitState));
                    else
                        result.Add(string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_bit,
                            parameterID.Number, cp.pi.strName, nBitNumber,
                            sName,
                            nPendingBitState == 1 ? "0" : "1", nPendingBitState));
                }
            }
            return result;
        }

        /// <summary>
        /// Backing method for the get pending changes for parameter bit.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number to change the bit value in (so we can determine what we are talking about
        /// in the resulting string values.</param>
        /// <param name="nBitNumber">The bit number within the parameter to get information for.</param>
        /// <param name="nPendingBitState">The state the bit should be in after targetting it.</param>
        /// <param name="nPortNumber">The port number this parameter should be found in (yes it is possible for parameters to be shared).</param>
        /// <param name="bCheckIfLinked">Whether we should first check to see if the parameter is linked and add the string
        /// to the result only if the parameter is still linked.</param>
        /// <returns></returns>
        public ArrayList GetPendingChangesForParameterBit(int nParameterNumber, int nBitNumber, int nPendingBitState, int nPortNumber, Boolean bCheckIfLinked, Boolean bDetailPortNumber)
        {
            ArrayList result = new ArrayList();
            CachedParameter cp = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cp == null)
            {
                return result;
            }
            int drivePendingValue = 0;
            // The bit is tested against a fresh drive read, not the cache.
            if (deviceAccessObj.GetParameterValue(nPortNumber, nParameterNumber, out drivePendingValue) != DpiErrors.Okay)
            {
                return result;
            }
            // Only a pending state of exactly 1 means set; any other number is taken as cleared. A
            // negative nBitNumber casts to a value above 31 and makes IsBitSet throw
            // OverflowException. For example, -1 becomes 4294967295.
            if (IsBitSet((UInt32)drivePendingValue, (UInt32)nBitNumber) != (nPendingBitState == 1))
            {
                string sName;
                // The text for the bit comes from the drive; if that lookup fails, the whole list
                // is empty.
                if (0 > DeviceAccessObj.GetEnumText(nPortNumber, nParameterNumber, nBitNumber, out sName))
                {
                    return result;
                }
                // Skipping the link check saves one drive read and drops the removal message.
                if (bCheckIfLinked)
                {
                    int linkValue = GetParameterLinkSource(nParameterNumber, nPortNumber);
                    if (0 > linkValue)
                    {
                        return result;
                    }
                    String sChangedMsg = "";
                    if (linkValue > 0)
                    {
                        sChangedMsg = string.Format(global::SylaTec.My.Resources.WizardControlsResource.remove_source_link, linkValue, nParameterNumber, cp.pi.strName);
                        result.Add(sChangedMsg);
                    }
                }
                // we need to do this string format here and not in the API call since its a fair amount less work and more
                // portable than similar API calls
                if (bDetailPortNumber)
                {
                    // The old bit state is printed as the opposite of the pending one. That holds
                    // because this branch is only reached when the drive's bit differs from the
                    // pending state.
                    result.Add(string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_bit_port,
                        nPortNumber, nParameterNumber, cp.pi.strName, nBitNumber,
                        sName,
                        nPendingBitState == 1 ? "0" : "1", nPendingBitState));
                }
                else
                {
                    result.Add(string.Format(global::SylaTec.My.Resources.WizardControlsResource.change_param_bit,
                        nParameterNumber, cp.pi.strName, nBitNumber,
                        sName,
                        nPendingBitState == 1 ? "0" : "1", nPendingBitState));
                }
            }
            return result;
        }

        /// <summary>
        /// Returns the drive's specified "default" engineering value of the passed parameter.  Almost all, but not all parameters
        /// in the drive have "default" values when connected to an actual drive.  This method returns false
        /// when any of the preconditions fail, for instance when the drive device access is null.
        /// </summary>
        /// <param name="nParameterNumber"></param>
        /// <param name="sDefaultValue"></param>
        /// <param name="nPortNumber"></param>
        /// <returns>True if sDefaultValue was populated successfully, false otherwise.</returns>
        public bool GetDefaultValue(int nParameterNumber, ref string sDefaultValue, int nPortNumber)
        {
            // On any failure, sDefaultValue is left exactly as the caller passed it.
            if (nParameterNumber < 1)
                return false;
            if (this.DeviceAccessObj == null)
                return false;
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
                return false;
            // The value comes from the cached engineering info, not from a drive read at this
            // point.
            sDefaultValue = cParam.piEng.strEngDefaultValue;
            return true;
        }

        /// <summary>
        /// Returns the drive's specified "default" engineering value of the passed parameter.  Almost all, but not all parameters
        /// in the drive have "default" values when connected to an actual drive.  This method returns false
        /// when any of the preconditions fail, for instance when the drive device access is null.
        /// </summary>
        /// <param name="parameterID"></param>
        /// <param name="sDefaultValue"></param>
        /// <returns>True if sDefaultValue was populated successfully, false otherwise.</returns>
        public bool GetDefaultValue(ParameterID parameterID, ref string sDefaultValue)
        {
            if (parameterID.Number < 1)
                return false;
            if (this.DeviceAccessObj == null)
                return false;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
                return false;
            sDefaultValue = cParam.piEng.strEngDefaultValue;
            return true;
        }

        /// <summary>
        /// Returns the drive's specified "default" engineering value of the passed parameter in the port of this form.
        /// This method returns false when any of the preconditions fail, for instance when the drive device access is null.
        /// </summary>
        /// <param name="nParameterNumber"></param>
        /// <param name="sDefaultValue"></param>
        /// <returns>True if sDefaultValue was populated successfully, false otherwise.</returns>
        public bool GetDefaultValue(int nParameterNumber, ref string sDefaultValue)
        {
            return GetDefaultValue(nParameterNumber, ref sDefaultValue, this.portNumber);
        }

        /// <summary>
        /// Returns the drive's internal "default" value of the passed parameter.  Almost all, but not all parameters
        /// in the drive have "default" values when connected to an actual drive.  This method returns false
        /// when any of the preconditions fail, for instance when the drive device access is null.
        /// </summary>
        /// <param name="nParameterNumber"></param>
        /// <param name="nDefaultValue"></param>
        /// <returns>True if nDefaultValue was populated successfully, false otherwise.</returns>
        public bool GetInternalDefaultValue(int nParameterNumber, ref int nDefaultValue, int nPortNumber)
        {
            if (nParameterNumber < 1)
                return false;
            if (this.DeviceAccessObj == null)
                return false;
            if (nPortNumber < 0 || nPortNumber >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(nPortNumber, nParameterNumber);
            if (cParam == null)
                return false;
            // The value comes from the cached internal info; nDefaultValue is left untouched when
            // false is returned.
            nDefaultValue = cParam.pi.nDefaultValue;
            return true;

        }

        /// <summary>
        /// Returns the drive's internal "default" value of the passed parameter.  Almost all, but not all parameters
        /// in the drive have "default" values when connected to an actual drive.  This method returns false
        /// when any of the preconditions fail, for instance when the drive device access is null.
        /// </summary>
        /// <param name="parameterID"></param>
        /// <param name="nDefaultValue"></param>
        /// <returns>True if nDefaultValue was populated successfully, false otherwise.</returns>
        public bool GetInternalDefaultValue(ParameterID parameterID, ref int nDefaultValue)
        {
            if (parameterID.Number < 1)
                return false;
            if (this.DeviceAccessObj == null)
                return false;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return false;
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam == null)
                return false;
            // As in the port/number overload, this comes from the cache, and the ref value is left
            // untouched on failure.
            nDefaultValue = cParam.pi.nDefaultValue;
            return true;

        }

        /// <summary>
        /// Returns the drive's internal "default" value of the passed parameter.  Almost all, but not all parameters
        /// in the drive have "default" values when connected to an actual drive.  This method returns false
        /// when any of the preconditions fail, for instance when the drive device access is null.
        /// </summary>
        /// <param name="nParameterNumber"></param>
        /// <param name="nDefaultValue"></param>
        /// <returns>True if nDefaultValue was populated successfully, false otherwise.</returns>
        public bool GetInternalDefaultValue(int nParameterNumber, ref int nDefaultValue)
        {
            return GetInternalDefaultValue(nParameterNumber, ref nDefaultValue, this.portNumber);
        }
        #endregion

        /// <summary>
        /// This method will look in the cache to see if an existing CachedParameter object exists in the cache,
        /// if so it returns a pointer to it, if not it returns null.  To get new parameters that load return values
        /// into the cache see GetCachedParameter.
        /// </summary>
        /// <param name="portNumber">The port component to find the parameter in</param>
        /// <param name="parameterNumber">The parameter number to find the value for</param>
        /// <exception cref="ArgumentOutOfRangeException"></exception>
        /// <returns>A CachedParameter object</returns>
        public CachedParameter GetExistingCachedParameter(int portNumber, int parameterNumber)
        {
            // Port/number lookups always build a CONTROL-type ID, so entries cached under other
            // types are not found this way.
            return GetExistingCachedParameter(new ParameterID(portNumber, parameterNumber, ParameterType.RealParameter));
        }

        /// <summary>
        /// This method will look in the cache to see if an existing CachedParameter object exists in the cache,
        /// if so it returns a pointer to it, if not it returns null.  To get new parameters that load return values
        /// into the cache see GetCachedParameter.
        /// </summary>
        /// <param name="parameterID">The parameter full id to get existing values for, in the cache</param>
        /// <exception cref="ArgumentOutOfRangeException"></exception>
        /// <returns>A CachedParameter object</returns>
        public CachedParameter GetExistingCachedParameter(ParameterID parameterID)
        {
            // With no device this returns null, but it throws ArgumentOutOfRangeException for a
            // bad port or a number below 1. Most callers check both first, so the throws do not
            // fire from them.
            if (this.DeviceAccessObj == null)
                return null;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
            {
                throw new ArgumentOutOfRangeException(global::SylaTec.My.Resources.WizardControlsResource.portNumber, parameterID.Port,
                    global::SylaTec.My.Resources.WizardControlsResource.val_0_7);
            }
            if (parameterID.Number < 1)
            {
                throw new ArgumentOutOfRangeException(global::SylaTec.My.Resources.WizardControlsResource.parameterNumber, parameterID.Number,
                    global::SylaTec.My.Resources.WizardControlsResource.val_greater_0);
            }
            // A missing key gives null from the Hashtable indexer rather than an exception.
            return this.ParameterID_CachedParameters[parameterID] as CachedParameter;
        }

        /// <summary>
        /// This method clears the cache, which will incur a slightly increased processing
        /// cost since it will then have to read all parameters again.
        /// </summary>
        public void ClearCachedParameters()
        {
            // Only the cache is emptied; the pending-write set keeps its entries. CachedParameter
            // objects already handed out stay alive, but later lookups return new objects instead
            // of them.
            this.ParameterID_CachedParameters.Clear();
        }

        /// <summary>
        /// Query the cache to see if a parameter that matches portNumber & parameterNumber's values
        /// exists in the cache.  Does not search above or below.  Otherwise this is identical to the
        /// other overload of this method.
        /// </summary>
        /// <param name="portNumber">Port to search for parameter within</param>
        /// <param name="parameterNumber">Parameter number to search for within that port</param>
        /// <returns></returns>
        public bool IsParameterCached(int portNumber, int parameterNumber)
        {
            CachedParameter cp = GetExistingCachedParameter(portNumber, parameterNumber);
            if (cp != null)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Query the cache to see if a parameter that matches parameterID's values
        /// exists in the cache.  Does not search above or below.
        /// </summary>
        /// <param name="parameterID">Parameter full ID to search for within that port</param>
        /// <returns></returns>
        public bool IsParameterCached(ParameterID parameterID)
        {
            CachedParameter cp = GetExistingCachedParameter(parameterID);
            if (cp != null)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// This method looks in the cache to see if the parameter associated with
        /// "parameterNumber" was already read into the cache; if so it returns a pointer
        /// to the object, if not they it tries to create the object and read its values
        /// from the drive, put it on the reference list if the read from the drive is 
        /// successful and return it.
        /// </summary>
        /// <param name="parameterNumber">The parameter number you want to get a reference
        /// object for.  This method ensures that it will read the parameter from the drive
        /// the first time it is referenced.</param>
        /// <returns>A reference for the cached parameter object</returns>
        public CachedParameter GetCachedParameter(int portNumber, int parameterNumber)
        {
            return GetCachedParameter(new ParameterID(portNumber, parameterNumber, ParameterType.RealParameter));
        }

        /// <summary>
        /// This method looks in the cache to see if the parameter associated with
        /// "parameterNumber" was already read into the cache; if so it returns a pointer
        /// to the object, if not they it tries to create the object and read its values
        /// from the drive, put it on the reference list if the read from the drive is 
        /// successful and return it.
        /// </summary>
        /// <param name="parameterID">The parameter full id to get existing values for, in the cache</param>
        /// <returns>A reference for the cached parameter object</returns>
        public CachedParameter GetCachedParameter(ParameterID parameterID)
        {
            // Calls from other threads are marshalled to the UI thread with Invoke, which blocks
            // until the call has run there. Before the form or a parent has a window handle,
            // InvokeRequired is false and the call runs on the calling thread.
            if (this.InvokeRequired)
            {
                return (CachedParameter)this.Invoke(new del_GetCachedParameter(this.GetCachedParameter), new Object[] { parameterID });
            }
            else
            {
                // The lock makes check-then-add one step, so a ParameterID gets a single cache
                // entry. OnCPWritesPendingChanged takes the same lock.
                lock (this)
                {
                    CachedParameter cp = GetExistingCachedParameter(parameterID);
                    if (cp == null)
                    {
                        // need to create it.
                        cp = new CachedParameter(parameterID, this);
                        if (cp == null)
                        {
                            Boolean bDualPort = false;
                            if (DeviceAccessObj.PortIsDualPort(parameterID.Port, out bDualPort) != DpiErrors.Okay)
                                bDualPort = false;   
                            if(parameterID.Diagnostic)
                                throw new Exception(String.Format(global::SylaTec.My.Resources.WizardControlsResource.fail_create_cp_port_param_AsDiag,
                                    parameterID.Port, parameterID.Number));
                            if (parameterID.Virtual)
                            {
                                if (bDualPort)
                                {
                                    throw new Exception(String.Format(global::SylaTec.My.Resources.WizardControlsResource.fail_create_cp_port_param_AsVirt,
                                        parameterID.Port, parameterID.Number));
                                }
                            }
                            throw new Exception(String.Format(global::SylaTec.My.Resources.WizardControlsResource.fail_create_cp_port_param,
                                parameterID.Port, parameterID.Number));
                        }
                        if (cp != null)
                        {
                            // The entry is added only after the constructor returns, so a
                            // constructor that throws leaves nothing in the cache.
                            this.ParameterID_CachedParameters.Add(parameterID, cp);
                        }
                    }
                    return cp;
                }
            }
        }

        /// <summary>
        /// This method will refresh the cache before returning the cached query, this will incur
        /// a slightly increased processing cost since it will then have to read all the parameters again.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number to refresh and return</param>
        /// <returns>The refreshed CachedParameter.</returns>
        public CachedParameter RefreshAndGetCachedParameter(int portNumber, int parameterNumber)
        {
            CachedParameter retVal = GetExistingCachedParameter(portNumber, parameterNumber);
            if (retVal != null)
            {
                // An existing entry is refreshed in place, so everyone holding that object sees
                // the new values. A missing entry is created, which reads it from the drive
                // anyway.
                retVal.Refresh();
                return retVal;
            }
            else
            {
                return GetCachedParameter(portNumber, parameterNumber);
            }
        }

        /// <summary>
        /// This method will refresh the cache before returning the cached query parameter, this will incur
        /// a slightly increased processing cost since it will then have to read 
        /// (RADrvAPIForm.MaxNumberOfParameters + RADrvAPIForm.MaxNumberOfTuningParameters) parameters again.
        /// </summary>
        /// <param name="parameterID">The parameter full id to get the cached value for</param>
        /// <returns>The refreshed CachedParameter.</returns>
        public CachedParameter RefreshAndGetCachedParameter(ParameterID parameterID)
        {
            CachedParameter retVal = GetExistingCachedParameter(parameterID);
            if (retVal != null)
            {
                retVal.Refresh();
                return retVal;
            }
            else
            {
                return GetCachedParameter(parameterID);
            }
        }

        /// <summary>
        /// This method will set the engineering value of the passed cached
        /// parameter.  It will refresh its local value from the drive once 
        /// the change is submitted, and it will return a reference to the modified
        /// cached parameter object.  Its primary use is to issue rapid changes
        /// to the same drive, without having the overhead of calling GetCachedParameter
        /// and then SetEngineerStringValue.
        /// </summary>
        /// <param name="nParameterNumber">Which parameter number to change the value of.</param>
        /// <param name="engVal">What engineering value to change the parameter's internal value to</param>
        /// <returns>A CachedParameter object if the parameter change was successful; null otherwise</returns>
        public CachedParameter SetCachedParameter(int portNumber, int parameterNumber, string engVal)
        {
            // The parameter number is not checked here. A number below 1 reaches
            // GetExistingCachedParameter and throws ArgumentOutOfRangeException.
            if (this.DeviceAccessObj == null)
                return null;
            if (portNumber < 0 || portNumber >= DeviceAccess.PortCount)
                return null;
            CachedParameter cParam = GetCachedParameter(portNumber, parameterNumber);
            if (cParam != null)
            {
                cParam.SetValue(engVal);
            }
            return cParam;
        }

        /// <summary>
        /// This method will set the engineering value of the passed cached
        /// parameter.  It will refresh its local value from the drive once 
        /// the change is submitted, and it will return a reference to the modified
        /// cached parameter object.  Its primary use is to issue rapid changes
        /// to the same drive, without having the overhead of calling GetCachedParameter
        /// and then SetEngineerStringValue.
        /// </summary>
        /// <param name="parameterID">Which parameter id to change the value of.</param>
        /// <param name="engVal">What engineering value to change the parameter's internal value to</param>
        /// <returns>A CachedParameter object if the parameter change was successful; null otherwise</returns>
        public CachedParameter SetCachedParameter(ParameterID parameterID, string engVal)
        {
            // As in the port/number overload, only the device and the port are checked before the
            // lookup.
            if (this.DeviceAccessObj == null)
                return null;
            if (parameterID.Port < 0 || parameterID.Port >= DeviceAccess.PortCount)
                return null;
            CachedParameter cParam = GetCachedParameter(parameterID);
            if (cParam != null)
            {
                cParam.SetValue(engVal);
            }
            return cParam;
        }
        #region CachedParameterPendingWrite
        /// <summary>
        /// This keeps the pending-write set in step with one cache entry: the ID is in the set
        /// exactly when the entry's InternalValue differs from its DriveInternalValue. The values
        /// stored are always true; only the keys matter.
        /// </summary>
        internal void CacheParamUpdate(CachedParameter cp)
        {
            bool wasPending = this.CachedParameterWritesPending;

            // Removing an ID that is not in the set does nothing.
            if (cp.InternalValue == cp.DriveInternalValue)
            {
                this.m_WritePendingParameters.Remove(cp.ParameterID);
            }
            else
            {
                this.m_WritePendingParameters[cp.ParameterID] = true;
            }
            bool isPending = this.CachedParameterWritesPending;
            // The event fires only when the set goes from empty to non-empty or back, not every
            // time an entry changes.
            if (wasPending != isPending)
            {
                // BeginInvoke queues the event on the UI thread and returns at once, so handlers
                // run later and may see a set that has changed again. BeginInvoke throws
                // InvalidOperationException while the form has no window handle.
                this.BeginInvoke(new del_EventArg(this.OnCPWritesPendingChanged), System.EventArgs.Empty);
            }
        }

        protected virtual void OnCPWritesPendingChanged(System.EventArgs eventArgs)
        {
            EventHandler handler;
            // The handler is copied to a local so the null test and the call use the same
            // delegate, even if a subscriber is removed in between.
            lock (this)
            {
                handler = this.CPWritesPendingChanged;
            }
            if (handler != null)
            {
                handler(this, eventArgs);
            }
        }
        #endregion
        #endregion
        #region backend/protected methods
        #region Form Event Overrides
        /// <summary>
        /// Overrides the form closing event so we can dispose of the wizard error provider data.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // The error and info providers were created without the components container, so
            // Dispose(bool) does not free them; they are disposed here.
            this.wizardErrorProvider.Dispose();
            this.wizardInfoProvider.Dispose();
            base.OnFormClosing(e);
        }

        /// <summary>
        /// This event loads all the controls up when the form is first displayed.  It
        /// performas a initial parameter read on all the parameter controls so that they are ready
        /// to accept input.
        /// </summary>
        /// <param name="e">Standard form argument</param>
        protected override void OnLoad(EventArgs e)
        {
            // Load handlers attached to the form run inside base.OnLoad, before the parameter
            // controls are notified and before IsLoaded becomes true.
            base.OnLoad(e);
            // In the designer there is no device, so nothing is read and IsLoaded stays false.
            if (this.DesignMode)
            {
                _isLoaded = false;
                return;
            }
            if (this.deviceAccessObj == null)
                throw new ApplicationException(global::SylaTec.My.Resources.WizardControlsResource.API_load_da_null);

            // call the parameter control on device context set method to build a list of all
            // parameters in the drive for this form.
            foreach (System.Windows.Forms.Control ctrl in this.Controls)
            {
                // Only top-level controls are iterated; NotifyDeviceContextSet recurses into each
                // one. After a cancel, each remaining call returns at once, but IsLoaded is still
                // set to true afterwards.
                NotifyDeviceContextSet(ctrl);
            }

            // ReadOnlyMode only changes the title here.
            if (deviceAccessObj.ReadOnlyMode)
            {
                this.Text += global::SylaTec.My.Resources.WizardControlsResource.read_only_mode;
            }
            // we are done loading, i.e. reading the minimum set of parameters required for us to ensure the form is in a legal state.
            _isLoaded = true;
        }

        /// <summary>
        /// Public debugging tool (only available on DEBUG builds) that will check the passed control
        /// and any controls within it to see whether they are going to fit properly when the ui is translated into
        /// another language.
        /// </summary>
        [Conditional("DEBUG")]
        public void DoDebugLanguageChecks(Control ControlToEvaluate, Boolean bDoControlOverlap, Boolean bDoControlOutsideParent, Boolean bMakeErrorNotifications, Boolean bCheckHidden, Boolean bCheckDisabled)
        {
            // Because of the Conditional("DEBUG") attribute, calls to this method, including
            // evaluation of their arguments, are removed from builds where DEBUG is not defined.
            string errString = "";
            ErrorProvider errProvider = this.WizardInfoProvider;
            // A hidden or disabled control is skipped entirely, children included, unless the
            // matching flag asks for it.
            if ((ControlToEvaluate.Visible == false && bCheckHidden == false) || (ControlToEvaluate.Enabled == false && bCheckDisabled == false))
                return;
            // Only direct children are checked for position. The method does not recurse, so
            // grandchildren need their own call.
            if (ControlToEvaluate.Controls.Count > 0)
            {
                Rectangle ClientArea = ControlToEvaluate.ClientRectangle;
                List<Control> checkedControls = new List<Control>();
                foreach (Control c in ControlToEvaluate.Controls)
                {
                    if (c.Visible == false && bCheckHidden == false)
                        continue;
                    if (c.Enabled == false && bCheckDisabled == false)
                        continue;
                    errString = "";
                    if (bDoControlOutsideParent && !ClientArea.Contains(c.Bounds))
                    {
                        errString += c.ToString() + " is Ouside of Bounds." + Environment.NewLine;
                    }
                    // Tab pages share the same area inside a TabControl, so overlap is not checked
                    // there. Each child is compared only with the children checked before it, and
                    // only the first overlap is reported.
                    if (bDoControlOverlap && !(ControlToEvaluate is System.Windows.Forms.TabControl))
                    {
                        foreach (Control o in checkedControls)
                        {
                            if (o.Bounds.IntersectsWith(c.Bounds))
                            {
                                errString += c.ToString() + " overlaps with: " + o.ToString() + Environment.NewLine;
                                break;
                            }
                        }
                        checkedControls.Add(c);
                    }
                    // SetError replaces any earlier text on the child; an empty string clears it.
                    if (bMakeErrorNotifications)
                    {
                        errProvider.SetError(c, errString);
                        errProvider.SetIconPadding(ControlToEvaluate, -30);
                    }
                }
            }
            {
                // if they are too long, then make an error.
                Graphics g = Graphics.FromHwnd(ControlToEvaluate.Handle);
                // This starts from the control's existing error text and appends to it. Reading
                // Handle on the line above creates the window handle if it does not exist yet.
                errString = errProvider.GetError(ControlToEvaluate);

                // These checks also change the controls they inspect. AutoEllipsis makes clipped
                // text end in an ellipsis, and scroll bars or scrolling are switched on for the
                // list and text controls.
                if (ControlToEvaluate is System.Windows.Forms.Button)
                {
                    System.Windows.Forms.ButtonBase ctrl = ControlToEvaluate as System.Windows.Forms.ButtonBase;
                    if (!ctrl.AutoSize)
                    {
                        ctrl.AutoEllipsis = true;
                        if (DebugLang_IsTextTooBig(g, ctrl.Text, ctrl.Font, new System.Drawing.Size(ctrl.ClientRectangle.Width - ctrl.Padding.Left - ctrl.Padding.Right, ctrl.ClientRectangle.Height - ctrl.Padding.Top - ctrl.Padding.Bottom), true, false))
                            errString += "Text does not fit button: " + ctrl.ToString() + Environment.NewLine;
                    }
                }
                else if (ControlToEvaluate is System.Windows.Forms.Label)
                {
                    System.Windows.Forms.Label ctrl = ControlToEvaluate as System.Windows.Forms.Label;
                    if (!ctrl.AutoSize)
                    {
                        ctrl.AutoEllipsis = true;
                        if (DebugLang_IsTextTooBig(g, ctrl.Text, ctrl.Font, new System.Drawing.Size(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height), true, false))
                            errString += "Text does not fit label: " + ctrl.ToString() + Environment.NewLine;
                    }
                }
                else if (ControlToEvaluate is System.Windows.Forms.RichTextBox)
                {
                    System.Windows.Forms.RichTextBox ctrl = ControlToEvaluate as System.Windows.Forms.RichTextBox;
                    ctrl.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Both;
                }
                else if (ControlToEvaluate is System.Windows.Forms.ComboBox)
                {
                    System.Windows.Forms.ComboBox ctrl = ControlToEvaluate as System.Windows.Forms.ComboBox;
                    foreach (Object o in ctrl.Items)
                    {
                        if (DebugLang_IsTextTooBig(g, o.ToString(), ctrl.Font, new System.Drawing.Size(ctrl.ClientRectangle.Width - ctrl.ClientRectangle.Height - 5, ctrl.ClientRectangle.Height), false, false))
                            errString += o.ToString() + ": is too long for this ComboBox." + Environment.NewLine;
                    }
                }
                else if (ControlToEvaluate is System.Windows.Forms.TextBoxBase)
                {
                    System.Windows.Forms.TextBoxBase ctrl = ControlToEvaluate as System.Windows.Forms.TextBoxBase;
                    if (DebugLang_IsTextTooBig(g, ctrl.Text, ctrl.Font, new System.Drawing.Size(ctrl.ClientSize.Width - (ctrl.Multiline ? 2 : 0), ctrl.ClientSize.Height - (ctrl.Multiline ? 2 : 0)), ctrl.Multiline, true))
                        errString += "Text does not fit this TextBox" + Environment.NewLine;
                }
                else if (ControlToEvaluate is System.Windows.Forms.ListBox)
                {
                    System.Windows.Forms.ListBox ctrl = ControlToEvaluate as System.Windows.Forms.ListBox;
                    //have to check this explicitly since this usually wraps or clips
                    ctrl.HorizontalScrollbar = true;
                }
                else if (ControlToEvaluate is System.Windows.Forms.ListView)
                {
                    System.Windows.Forms.ListView ctrl = ControlToEvaluate as System.Windows.Forms.ListView;
                    ctrl.Scrollable = true;
                    bool bColumnTooNarrow = false;
                    // The search stops at the first cell that does not fit, so at most one column
                    // message is added.
                    foreach (ColumnHeader h in ctrl.Columns)
                    {
                        foreach (ListViewItem i in ctrl.Items)
                        {
                            if (DebugLang_IsTextTooBig(g, i.SubItems[h.Index].Text, ctrl.Font, new System.Drawing.Size(h.Width - 7 - 5, ctrl.GetItemRect(i.Index).Height), false, false))
                            {
                                errString += "Column isn't wide enough for: " + i.SubItems[h.Index].Text + Environment.NewLine;
                                bColumnTooNarrow = true;
                                break;
                            }
                        }
                        if (bColumnTooNarrow)
                            break;
                    }

                    // The total column width is compared with the client width separately from the
                    // per-cell test.
                    Int32 width = 0;
                    foreach (ColumnHeader h in ctrl.Columns)
                    {
                        width += h.Width;
                    }
                    if (width > ctrl.ClientRectangle.Width)
                    {
                        errString += "Columns are too wide for this ListView" + Environment.NewLine;
                    }
                }
                else if (ControlToEvaluate is System.Windows.Forms.TreeView)
                {
                    System.Windows.Forms.TreeView ctrl = ControlToEvaluate as System.Windows.Forms.TreeView;
                    ctrl.Scrollable = true;
                    // This is a non-recursive depth-first walk: first child, else next sibling,
                    // else the parent's next sibling. depth counts levels below the root nodes and
                    // scales the indent in the width test.
                    TreeNode n = null;
                    Int32 depth = 0;
                    if(ctrl.Nodes.Count > 0)
                        n = ctrl.Nodes[0];
                    while(n != null)
                    {
                        Rectangle r = n.Bounds;
                        if (r.Width + 19 * depth  > ctrl.ClientRectangle.Width - ((ctrl.ShowLines && ctrl.ShowRootLines) || ctrl.ShowPlusMinus ? 22 : 3))
                        {
                            errString += "TreeView isn't wide enough for nodes" + Environment.NewLine;
                            break;
                        }
                        if(n.Nodes.Count > 0)
                        {
                            n = n.Nodes[0];
                            depth++;
                        }
                        else if(n.NextNode != null)
                        {
                            n = n.NextNode;
                        }
                        else
                        {
                            n = n.Parent;
                            if (n != null)
                                n = n.NextNode;
                            depth--;
                        }
                    }
                }
                else if (ControlToEvaluate is System.Windows.Forms.CheckBox)
                {
                    System.Windows.Forms.CheckBox ctrl = ControlToEvaluate as System.Windows.Forms.CheckBox;
                    if (!ctrl.AutoSize)
                        ctrl.AutoEllipsis = true;
                }
                else if (ControlToEvaluate is System.Windows.Forms.RadioButton)
                {
                    System.Windows.Forms.RadioButton ctrl = ControlToEvaluate as System.Windows.Forms.RadioButton;
                    if (!ctrl.AutoSize)
                        ctrl.AutoEllipsis = true;
                }
                if (bMakeErrorNotifications)
                {
                    errProvider.SetError(ControlToEvaluate, errString);
                    errProvider.SetIconPadding(ControlToEvaluate, -30);
                }
                g.Dispose();
            }
        }

        /// <summary>
        /// This method tests the size of the bounding box of characters drawn in the selected font
        /// and compare it to the character's window bounds.
        /// </summary>
        /// <param name="text"></param>
        /// <param name="font"></param>
        /// <param name="WindowSize"></param>
        /// <returns></returns>
        private bool DebugLang_IsTextTooBig(Graphics g, String text, Font font, Size WindowSize, bool bWrap, Boolean bTextBox)
        {
            bool bNoFit = false;
            // NoClipping and NoPadding measure the bare text. TextBoxControl is added for text
            // boxes, SingleLine when not wrapping, and word breaks when wrapping.
            System.Windows.Forms.TextFormatFlags tff = (System.Windows.Forms.TextFormatFlags.NoClipping | System.Windows.Forms.TextFormatFlags.PreserveGraphicsTranslateTransform | System.Windows.Forms.TextFormatFlags.NoPadding);
            if(bTextBox)
                tff |= System.Windows.Forms.TextFormatFlags.TextBoxControl;
            if (!bWrap)
            {
                tff |= System.Windows.Forms.TextFormatFlags.SingleLine;
            }
            else
            {
                tff |= System.Windows.Forms.TextFormatFlags.NoFullWidthCharacterBreak | System.Windows.Forms.TextFormatFlags.WordBreak; 
            }
            Size s = System.Windows.Forms.TextRenderer.MeasureText(g, text, font, WindowSize, tff);
            System.Drawing.FontFamily fontfamily = new System.Drawing.FontFamily(font.Name);
            // The single-line height comes from the font's ascent plus descent in design units,
            // scaled by the font size over the em height and rounded up. Example: ascent 1800,
            // descent 400, em height 2048 and size 10 give 2200 * 10 / 2048 = 10.74, so 11.
            int height = (int)Math.Ceiling((double)((fontfamily.GetCellAscent(font.Style) + fontfamily.GetCellDescent(font.Style)) * font.Size / fontfamily.GetEmHeight(font.Style)));
            // When wrapping, the measured height of all lines replaces the single-line height.
            if (bWrap)
            {
                height = s.Height;
            }
            // The text fails if either dimension is larger than the space given; equal sizes fit.
            if (height > WindowSize.Height || s.Width > WindowSize.Width)
            {
                bNoFit = true;
            }

            StringFormat sf = new StringFormat();            // do this wrap thing if we are hunting for deficient text formatting
            if (bWrap)
            {
                sf.FormatFlags |= StringFormatFlags.LineLimit;
            }
            sf.SetMeasurableCharacterRanges(new CharacterRange[]{(new CharacterRange(0, text.Length))});
            Region[] rs;

            rs = g.MeasureCharacterRanges(text, font, new RectangleF(0,0,WindowSize.Width, WindowSize.Height), sf);
            if (rs.GetLength(0) > 0)
            {
                RectangleF bounds = rs[0].GetBounds(g);
            }

            SizeF sizef = g.MeasureString(text, font, WindowSize, sf);
            return bNoFit;
        }
        #endregion
        #region conversion routines
        /// <summary>
        /// Enumeration that indicates the different reasons why a link operation might not be legal, this vocabulary
        /// is used in the IsParameterLinkLegal method.
        /// </summary>
        public enum LinkLegalReasons : int { IsValid = 0, SinkCannotLink = 1, SourceCannotBeLinkedTo = 2, LinkCycle = 4, LinkToItself = 8, OtherError = 16 }

        #endregion
        #endregion

        #region defines
        /// <summary>
        /// This delegate represents the function call CachedParameter GetCachedParameter.
        /// </summary>
        /// <param name="parameterID">The parameter full id to inquire about from the cache</param>
        private delegate CachedParameter del_GetCachedParameter(ParameterID parameterID);

        /// <summary>
        /// Delegate pattern for thread invokation when parameter writes change.
        /// </summary>
        /// <param name="eventArgs"></param>
        private delegate void del_EventArg(System.EventArgs eventArgs);
        #endregion
    }
}
