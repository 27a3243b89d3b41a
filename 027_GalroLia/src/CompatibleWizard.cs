using System;
using System.Runtime;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using System.Reflection;

namespace GalroLia {
    /// <summary>This class contains the smallest amount of information necessary to describe a
    /// compatible wizard</summary>
    public class CompatibleWizard {
        /// <summary>
        /// Empty defaults let the accessors return "" rather than null for any field a shorter
        /// constructor does not set.
        /// </summary>
        protected string strAssembly = "";
        protected string strClass = "";
        protected string strDescription = "";
        protected string strDescriptionTip = "";
        /// <summary>
        /// Defaults to the METAD wizard type name, so every constructor except the six-argument one
        /// leaves this value.
        /// </summary>
        protected string strWizardType = ZenmeTro.WizardType.GetTypeName(ZenmeTro.WizardTypes.METAD);
        /// <summary>
        /// Stays true unless a constructor that takes bSupportedClientVersion is given false.
        /// </summary>
        protected bool _SupportedClientVersion = true; // start by assuming everything's supported until proven otherwise

        /// <summary>
        /// A null strWizardType keeps the METAD default; the other arguments are stored as given,
        /// null included.
        /// </summary>
        public CompatibleWizard(string strAssembly,
                                string strClass,
                                string strDescription,
                                string strDescriptionTip,
                                string strWizardType,
                                bool bSupportedClientVersion) {

            this.strAssembly = strAssembly;
            this.strClass = strClass;
            this.strDescription = strDescription;
            this.strDescriptionTip = strDescriptionTip;
            this._SupportedClientVersion = bSupportedClientVersion;
            if(strWizardType != null) this.strWizardType = strWizardType;
        }

        /// <summary>
        /// Same as the six-argument constructor but the wizard type is always the METAD default.
        /// </summary>
        public CompatibleWizard(string strAssembly,
                                string strClass,
                                string strDescription,
                                string strDescriptionTip,
                                bool bSupportedClientVersion) {

            this.strAssembly = strAssembly;
            this.strClass = strClass;
            this.strDescription = strDescription;
            this.strDescriptionTip = strDescriptionTip;
            this._SupportedClientVersion = bSupportedClientVersion;
        }
        /// <summary>
        /// DescriptionTip stays "" and SupportedClientVersion stays true.
        /// </summary>
        public CompatibleWizard(string strAssembly,
                                string strClass,
                                string strDescription) {

            this.strAssembly = strAssembly;
            this.strClass = strClass;
            this.strDescription = strDescription;
        }
        /// <summary>
        /// Description stays "", so ToString returns "" and a lookup by "" in
        /// CompatibleWizardCollection matches this entry.
        /// </summary>
        public CompatibleWizard(string strAssembly, string strClass) {
            this.strAssembly = strAssembly;
            this.strClass = strClass;
        }
        public CompatibleWizard() { }

        /// <summary>
        /// The description is returned so that a list or combo box bound to these objects shows the
        /// description text.
        /// </summary>
        public override string ToString() {
            return this.strDescription;
        }

        public string Assembly {
            get { return this.strAssembly; }
        }
        public string Class {
            get { return this.strClass; }
        }
        public string Description {
            get { return this.strDescription; }
        }
        public string DescriptionTip {
            get { return this.strDescriptionTip; }
        }
        public bool SupportedClientVersion {
            get { return this._SupportedClientVersion; }
        }
        public string WizardType {
            get { return this.strWizardType; }
        }
    }

    /// <summary>
    /// ArrayList that exposes CompatibleWizard-typed members. The base untyped Add still accepts
    /// any object, so readers must expect elements that are not CompatibleWizard.
    /// </summary>
    public class CompatibleWizardCollection : System.Collections.ArrayList {
        public CompatibleWizardCollection() { }
        public new CompatibleWizard this[int index] {
            // An element of another type comes back as null here instead of throwing a cast
            // exception.
            get { return base[index] as CompatibleWizard; }
            set { base[index] = value; }
        }
        /// <summary>
        /// Linear search on Description. With duplicate descriptions the first match in list order
        /// wins; no match returns null.
        /// </summary>
        public CompatibleWizard this[string descriptionText] {
            get {
                foreach(object o in this) {
                    CompatibleWizard cw = o as CompatibleWizard;
                    // The comparison is ordinal and case-sensitive, so the text must match
                    // exactly.
                    if(null != cw && cw.Description == descriptionText) return cw;
                }
                return null;
            }
        }

        public int Add(CompatibleWizard cw) {
            return base.Add(cw);
        }
        public bool Contains(CompatibleWizard cw) {
            return base.Contains(cw);
        }
        public void Remove(CompatibleWizard cw) {
            base.Remove(cw);
        }
    }






    /// <summary>
    /// IWin32Window whose handle is read anew on every access. It is not fixed to the window that
    /// was in front when the instance was created.
    /// </summary>
    public class ForegroundWindow : IWin32Window {

        /// <summary>
        /// One shared instance is enough because it has no state of its own.
        /// </summary>
        private static ForegroundWindow _window = new ForegroundWindow();

        private ForegroundWindow() {
        }

        public static IWin32Window Instance {
            get { return _window; }
        }

        IntPtr IWin32Window.Handle {
            // Each read calls GetForegroundWindow, so two reads can give different windows. The
            // result can be IntPtr.Zero when no window is in the foreground, or where user32 is absent (Mono).
            get { try { return GetForegroundWindow(); } catch (TypeLoadException) { return IntPtr.Zero; } }
        }

        [DllImport("user32.dll")]
        static extern IntPtr GetForegroundWindow();
    }



    /// <remarks> This is an abstract class that provides some helper functions.  Inherit from this to easily create a custom Wizard browser control</remarks>
    [ComVisible(true),
    Guid("60BA0D55-B8AF-11D3-9495-0060B0F8E92E"),
    ClassInterface(ClassInterfaceType.None),
    ProgId("GalroLia.ICOMWizard")]
    abstract public class CoCOMWizard : ICOMWizard {

        /// <summary>
        /// Boxed and passed as the single object argument that ParameterizedThreadStart allows.
        /// </summary>
        private struct ModelessData {
            public int nParentHwnd;
        }
        /// <summary>
        /// Set by the Initialize_* methods and released by Dispose. Only the most recent Initialize
        /// call is kept; an earlier value is overwritten without being disposed.
        /// </summary>
        private ZenmeTro.DeviceAccess m_DA = null;

        public CoCOMWizard() {
        }

        #region Inherit from this functions

        /// <summary>creates the ICOMCompatibleWizard (this will be launched soon after being created)</summary>
        abstract protected void CreateWizard(out ICOMCompatibleWizard wizard, out ZenmeTro.DeviceAccess deviceAccessClone);
        /// <summary>
        /// Called only after a wizard has run without throwing. The device access clone is disposed
        /// after this call returns.
        /// </summary>
        abstract protected void DestroyWizard(ICOMCompatibleWizard wizard);

        #endregion

        #region accessors
        protected ZenmeTro.DeviceAccess DeviceAccessObj {
            get { return this.m_DA; }
        }
        #endregion

        #region ICOMWizard implementation

        /// <summary>This version is for DT wizards in DT, launches in "set" GUI mode</summary>
        /// <param name="nSchemaInstanceNumber">0 to indicate that the wizard will use the schema of the selected drive, or
        ///                                     anything other than 0 if the wizard will use a custom schema</param>
        /// <param name="bDeviceIsReadOnly">true if the device is read-only</param>
        /// <returns>0=success, -1=failure</returns>
        public int Initialize_DT_1(int nSchemaInstanceNumber, bool bDeviceIsReadOnly) {
            // Passing -1 as the display schema sends Initialize_DT_AOP down the single-schema
            // constructor.
            Trace.WriteLine("Entered CoCOMWizard::Initialize_DT_1(nSchemaInstanceNumber = " +
                                        nSchemaInstanceNumber + ", bDeviceIsReadOnly = " +
                                        bDeviceIsReadOnly + ");");

            return Initialize_DT_AOP(nSchemaInstanceNumber, -1, bDeviceIsReadOnly, eClientApp.DT);
        }

        /// <summary>
        /// Same as Initialize_DT_1 with the AOP client and no trace line.
        /// </summary>
        public int Initialize_AOP_1(int nSchemaInstanceNumber, bool bDeviceIsReadOnly) {
            return Initialize_DT_AOP(nSchemaInstanceNumber, -1, bDeviceIsReadOnly, eClientApp.AOP);
        }

        public int Initialize_DT_2(int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber,
                                             bool bDeviceIsReadOnly) {
            Trace.WriteLine("Entered CoCOMWizard::Initialize_DT_2(nSchemaInstanceNumber = " +
                                        nSchemaInstanceNumber + ", nDisplaySchemaInstanceNumber = " +
                                        nDisplaySchemaInstanceNumber + ", bDeviceIsReadOnly = " +
                                        bDeviceIsReadOnly + ");");
            return Initialize_DT_AOP(nSchemaInstanceNumber, nDisplaySchemaInstanceNumber, bDeviceIsReadOnly, eClientApp.DT);
        }

        public int Initialize_AOP_2(int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber,
                                             bool bDeviceIsReadOnly) {
            Trace.WriteLine("Entered CoCOMWizard::Initialize_AOP_2(nSchemaInstanceNumber = " +
                                        nSchemaInstanceNumber + ", nDisplaySchemaInstanceNumber = " +
                                        nDisplaySchemaInstanceNumber + ", bDeviceIsReadOnly = " +
                                        bDeviceIsReadOnly + ");");
            return Initialize_DT_AOP(nSchemaInstanceNumber, nDisplaySchemaInstanceNumber, bDeviceIsReadOnly, eClientApp.AOP);
        }


        /// <summary>called by Wizards that are using DriveExplorer to access the drive</summary>
        /// <param name="nPortNumber">DriveExplorer "Port" number this device is connected on</param>
        /// <param name="bDeviceIsReadOnly">true if the device is read-only</param>
        /// <returns>0=sucess, -1=failure</returns>
        public int Initialize_DE_1(int nPortNumber, bool bDeviceIsReadOnly) {
            // Any failure, including a bad port, is reported only through the -1 return; no
            // message box is shown here.
            try {
                Trace.WriteLine("Entered CoCOMWizard::Initialize_DE_1(nPortNumber = " + nPortNumber + ", bDeviceIsReadOnly = " + bDeviceIsReadOnly + ");");
                // The connection is always opened as an OEM client, whatever host calls this
                // method.
                RADrvAPIDE.DeviceAccessDE de = new RADrvAPIDE.DeviceAccessDE(nPortNumber, eClientApp.OEM);
                ((ZenmeTro.DeviceAccess)de).SetAccessMode(bDeviceIsReadOnly ? ZenmeTro.AccessModes.READ_ONLY : ZenmeTro.AccessModes.DEFAULT_ACCESS);
                // Assigned only after the access mode is set, so a failure in SetAccessMode leaves
                // the previous m_DA in place.
                m_DA = de;
            } catch {
                return -1;
            }
            return 0;
        }

        /// <summary>This version is for IDF wizards, where you've already created a DeviceAccessIDF or a DeviceAccessDE and have set the ReadOnly setting yourself.</summary>
        /// <param name="de">This can be safely cast up to a TalroMex.DeviceAccessIDF or a RADrvAPIDE.DeviceAccessDE</param>
        /// <returns>0=success, -1=failure</returns>
        public int Initialize_IDF(ZenmeTro.DeviceAccess de) {
            try {
                m_DA = de;
            } catch {
                return -1;
            }
            return 0;
        }

        /// <summary>launches the wizard</summary>
        /// <param name="nWizardReturn">the return value from wizard.ShowDialog()</param>
        /// <param name="bWizardCanLaunchAgain">true indicates that this wizard still needs wizards after it</param>
        /// <returns>0=success, -1=failure</returns>
        public int LaunchWizard(out int nWizardReturn, out bool bWizardCanLaunchAgain) {
            bWizardCanLaunchAgain = false;
            nWizardReturn = 0;
            // Declared outside the try so the finally block can reach it after CreateWizard has
            // filled it in.
            ZenmeTro.DeviceAccess deviceAccessClone = null;
            try {
                ICOMCompatibleWizard wizard;
                this.CreateWizard(out wizard, out deviceAccessClone);
                // Parented to whichever window is in the foreground at this moment, not to a
                // handle supplied by the host.
                nWizardReturn = (int)wizard.ShowDialog(ForegroundWindow.Instance);
                // Read before DestroyWizard because the wizard may no longer be usable afterwards.
                bWizardCanLaunchAgain = wizard.WizardCanLaunch;
                this.DestroyWizard(wizard);
            } catch {
                return -1;
            } finally {
                // this DA was created by us, so we need to be sure to clean it up after
                // ourselves.  Note that this should only be done after the call to
                // DestroyWizard() above, so that anything the wizard was doing with the DA
                // is complete before we kill it.
                try {
                    // If CreateWizard threw before setting the clone it is still null; the
                    // exception this causes is swallowed by the empty catch.
                    deviceAccessClone.Dispose();
                }
                catch {}
            }
            return 0;
        }
        public int SetWizardLCID(int nLCID) {
            try {
                Trace.WriteLine("Entered CoCOMWizard::SetWizardLCID(nLCID = " + nLCID + ");");
                // The LCID is first turned into a culture name so that CreateSpecificCulture can
                // turn a neutral culture into a specific one. An unknown LCID throws and gives -1.
                System.Globalization.CultureInfo ci = new System.Globalization.CultureInfo(nLCID);
                ci = System.Globalization.CultureInfo.CreateSpecificCulture(ci.Name);
                // Only the UI culture of the calling thread changes. The modeless thread copies it
                // when launched; other threads do not inherit it.
                Thread.CurrentThread.CurrentUICulture = ci;
            } catch {
                return -1;
            }
            return 0;
        }

        /// <summary>'shows' the wizard, but returns immediately</summary>
        public int LaunchWizardModeless(int nParentHwnd) {
            // Returns 0 as soon as the thread has started. Later errors inside the wizard are
            // never reported to the caller.
            try {
                // The thread runs in a single-threaded apartment and uses the caller's UI culture.
                Thread aTemp = new Thread(new ParameterizedThreadStart(DoLaunchWindowModeless));
                aTemp.SetApartmentState(ApartmentState.STA);
                aTemp.CurrentUICulture = Thread.CurrentThread.CurrentUICulture;
                aTemp.Name = "modeless Diagram";
                ModelessData modelData = new ModelessData();
                modelData.nParentHwnd = nParentHwnd;
                aTemp.Start(modelData);
            } catch {
                return -1;
            }
            return 0;
        }

        /// <summary>
        /// Runs on its own thread with its own message loop. Application.Run blocks until the
        /// wizard form closes, and only then is the wizard destroyed.
        /// </summary>
        private void DoLaunchWindowModeless(object o) {
            ModelessData md = (ModelessData)o;
            ICOMCompatibleWizard wizard;
            ZenmeTro.DeviceAccess deviceAccessClone = null;
            try {
                this.CreateWizard(out wizard, out deviceAccessClone);
                // The window is shown with the host's raw HWND as owner before the message loop
                // starts.
                wizard.Show(new WindowWrapper(md.nParentHwnd));
                // Throws InvalidCastException, which the empty catch swallows, if the wizard
                // object is not a Form.
                Application.Run((Form)wizard);
                this.DestroyWizard(wizard);
            } catch {
            } finally {
                // this DA was created by us, so we need to be sure to clean it up after
                // ourselves.  Note that this should only be done after the call to
                // DestroyWizard() above, so that anything the wizard was doing with the DA
                // is complete before we kill it.
                try {
                    deviceAccessClone.Dispose();
                } catch {}
            }
        }


        /// <summary>All clients of this class MUST Release the class when done</summary>
        public virtual int Dispose() {
            // Setting m_DA to null makes a second call a no-op that returns 0.
            try {
                if(null != this.DeviceAccessObj) {
                    this.DeviceAccessObj.Dispose();
                    this.m_DA = null;
                }
                return 0;
            } catch {
                return -1;
            }
        }

        /// <summary>Called to give the wizard it's operational parameters</summary>
        /// <param name="nSchemaInstanceNumber">who's schema are we using</param>
        /// <param name="bDeviceIsReadOnly">is the device readonly?</param>
        /// <param name="ClientApp">who's calling</param>
        /// <returns>0=success, -1=failure</returns>
        private int Initialize_DT_AOP(int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber,
            bool bDeviceIsReadOnly, eClientApp ClientApp) {
            try {
                RADrvAPIDT.DeviceAccessDT DT = null;
                try {
                    // The two-schema constructor is used only when the display schema is positive
                    // and differs from the main schema. For example, (3, 3) and (3, -1) both use
                    // the single-schema constructor, while (3, 5) uses the two-schema one.
                    if(nDisplaySchemaInstanceNumber > 0 && nDisplaySchemaInstanceNumber != nSchemaInstanceNumber)
                        DT = new RADrvAPIDT.DeviceAccessDT(nSchemaInstanceNumber, nDisplaySchemaInstanceNumber, ClientApp);
                    else
                        DT = new RADrvAPIDT.DeviceAccessDT(nSchemaInstanceNumber, ClientApp);
                } catch(Exception e) {
                    // Shows the failing schema number together with the exception message before
                    // returning -1.
                    MessageBox.Show(string.Format(My.Resources.GalroLiaResource.exception_DT_schema_create, nSchemaInstanceNumber, e.Message));
                    return -1;
                }
                if(null == DT) {
                    MessageBox.Show(My.Resources.GalroLiaResource.fail_make_DA, My.Resources.GalroLiaResource.aborting_wizard, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    // Distinct codes: -6 means no object was made and -7 means the cast failed,
                    // separate from the -1 for a thrown exception.
                    return -6;
                }
                ZenmeTro.DeviceAccess da = DT as ZenmeTro.DeviceAccess;
                if(null == da) {
                    MessageBox.Show(My.Resources.GalroLiaResource.fail_cast_DT_DA, My.Resources.GalroLiaResource.aborting_wizard, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return -7;
                }
                ((ZenmeTro.DeviceAccess)DT).SetAccessMode(bDeviceIsReadOnly ? ZenmeTro.AccessModes.READ_ONLY : ZenmeTro.AccessModes.DEFAULT_ACCESS);
                // Assigned last, so m_DA is replaced only after the access mode has been set
                // successfully.
                m_DA = da;
            } catch {
                return -1;
            }
            return 0;
        }

        #endregion
    }
}
