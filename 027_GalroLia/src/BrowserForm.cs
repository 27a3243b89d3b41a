/*
 * Discovers wizard forms in the assemblies stored beside this one, filters them against the
 * connected device, and lets the user pick and run one. The constructor caches the device's port,
 * codes, firmware revision and online state. SetDeviceAsReadOnly and SetClientLevel change the
 * mode and client flags that the filters read, so they belong before a scan. ListWizardsHWND and
 * EncodeListOfWizardsToString both call GetCompatibleWizards to refill the shared
 * compatibleWizards collection: the first shows it as a category tree (or as a list box with a
 * placeholder when it is empty), and the second returns it as a delimited string.
 * LaunchModalFormHWND then trust-checks the chosen assembly, constructs the form with the
 * DeviceAccess, and may raise the device access level while the wizard is open.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;
using System.Reflection;
using System.IO;
using System.Threading;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Win32;
using ZenmeTro;
using RADrvAPIDE;
using SylaTec;
using GalroLia.My.Resources;

namespace GalroLia
{
    /// <summary>
    /// Serves both as the selection dialog and as a non-visual service object:
    /// EncodeListOfWizardsToString, GetCompatibleWizards and LaunchModalFormHWND can be called
    /// without ever showing the form.
    /// </summary>
    public class BrowserForm : System.Windows.Forms.Form
    {
        #region Members
        private System.Windows.Forms.Button selectButton;
        private System.Windows.Forms.Button cancelButton;
        private System.Windows.Forms.ListBox compatibleWizardsListBox;
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// The caller's device handle. Every filter and launch path checks it for null before use,
        /// and it is passed as the only constructor argument to each launched wizard.
        /// </summary>
        protected DeviceAccess deviceAccess;
        /// <summary>
        /// Set from the chosen list item or tree node only when ListWizardsHWND's dialog ends with
        /// OK; until then it is the empty CompatibleWizard made in the constructor.
        /// </summary>
        protected CompatibleWizard selectedWizard;
        /// <summary>
        /// Filled in place by GetCompatibleWizards, which clears it first, so it reflects the
        /// latest scan; the tree, the list box and the encoded string are all built from it.
        /// </summary>
        protected CompatibleWizardCollection compatibleWizards;
        /// <summary>
        /// Captured in OnLoad after the designer tooltip has been applied, and restored by the
        /// mouse-move handler whenever the pointer is over no list item.
        /// </summary>
        protected string strOriginalCompatibleWizardsListBoxToolTip;
        protected System.Windows.Forms.ToolTip availableWizardsToolTip;
        /// <summary>
        /// Online state read once in SetDeviceAccessDetailsCache. IsCompatible uses this cached
        /// value, whereas IsConnectedUsing and the launch path query the device again.
        /// </summary>
        protected bool bIsOnline;
        private System.Windows.Forms.PictureBox readOnlyPictureBox;
        private System.Windows.Forms.Label readOnlyLabel;
        private System.Windows.Forms.TreeView CompatibleWizardsTreeBox;
        /// <summary>
        /// Controls wizard filtering in IsCompatible, the read-only indicator in OnLoad and the
        /// mode pushed to the device before a wizard is constructed; change it through
        /// SetDeviceAsReadOnly before listing.
        /// </summary>
        protected AccessModes eAccessMode;
        /// <summary>
        /// Written as the first field of the encoded wizard list so a reader can tell which layout
        /// follows.
        /// </summary>
        private int nEncodedListOfWizardsVersion = 1;
        /// <summary>
        /// Ends every field in the encoded wizard list, including the last one.
        /// </summary>
        private char chUnitSeperator = '\u001F';
        /// <summary>
        /// Installed DE product version, cached by the first successful VerifyDEVersion call. The
        /// value -1 means not read yet, so a failed lookup is retried for the next wizard.
        /// </summary>
        private int nDEMajRev = -1;
        private int nDEMinRev = -1;
        /// <summary>
        /// Device details cached by SetDeviceAccessDetailsCache during construction; -1 marks a
        /// value that has not been read.
        /// </summary>
        protected int nPortNumber = -1;
        protected int nBrandCode = -1;
        protected int nFamilyCode = -1;
        protected int nConfigCode = -1;
        protected int nCustomCode = -1;
        protected int nLanguageCode = -1;
        /// <summary>
        /// Firmware revision parsed from the device's revision string; IsCompatible compares each
        /// wizard's firmware requirement against it.
        /// </summary>
        protected double dRevision = -1d;
        /// <summary>
        /// Client level flags matched against each wizard's SupportedClientLevelsAttribute. It
        /// starts at the flag value 3 and is replaced through SetClientLevel.
        /// </summary>
        protected ClientLevelFlags eClientLevel = (ClientLevelFlags)3;
        #endregion

        #region Constructor (BrowserForm[da])
        /// <summary>
        /// Prepares the regional registry key, visual styles and controls, then rejects a null
        /// device handle and caches the device details. A failure in SetDeviceAccessDetailsCache
        /// propagates, so a form is returned only once every device query has succeeded. The ref
        /// parameter is only read.
        /// </summary>
        public BrowserForm(ref DeviceAccess da)
        {
            System.Diagnostics.Trace.WriteLine("Entered BrowserForm::BrowserForm(da)");

            // Opened writable so the positive-sign value can be created below; if the key is
            // missing, it is created under the current user.
            RegistryKey rkSPos = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\\International", true);
            if (rkSPos == null)
            {
                System.Diagnostics.Trace.WriteLine("BrowserForm():rkSPos was null, creating key");
                rkSPos = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Control Panel\\International");
                if (rkSPos == null)
                    System.Diagnostics.Trace.WriteLine("BrowserForm():rkSPos is still null");
            }

            if (rkSPos != null)
            {
                // GetValue falls back to an empty string when the value is absent, so the SetValue
                // below runs both when the value is missing and when it is already empty, leaving
                // the value present under the key.
                String sPositiveSign = (String)rkSPos.GetValue("sPositiveSign", "");
                if (sPositiveSign == "")
                {
                    rkSPos.SetValue("sPositiveSign", "", RegistryValueKind.String);
                }

                rkSPos.Close();
            }

            // Enables Windows XP Themes.
            if (System.Windows.Forms.VisualStyles.VisualStyleInformation.IsSupportedByOS && System.Windows.Forms.VisualStyles.VisualStyleInformation.IsEnabledByUser)
            {
                // EnableVisualStyles only affects controls whose handles are created afterwards,
                // which is why it runs before InitializeComponent.
                System.Windows.Forms.Application.EnableVisualStyles();
                System.Windows.Forms.Application.DoEvents();
            }

            InitializeComponent();

            if (da == null)
                throw new ArgumentException( GalroLiaResource.exception_DA_cant_be_null);

            // Only the reference is kept; the same DeviceAccess object is later reconfigured by
            // LaunchModalFormHWND through SetAccessMode and AccessLevelSetToHighest.
            deviceAccess = da;
            try
            {
                // A construction failure here is reported in a message box and then rethrown, so
                // the caller still receives the exception.
                selectedWizard = new CompatibleWizard();
                compatibleWizards = new CompatibleWizardCollection();
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(String.Format(GalroLiaResource.fail_create_data_members), ex.Message);
                throw ex;
            }

            // Must run after deviceAccess is set. It fills the brand, family, config and custom
            // code, revision and online fields that IsCompatible reads during every scan.
            SetDeviceAccessDetailsCache();

            System.Diagnostics.Trace.WriteLine("Finished BrowserForm::BrowserForm(da)");
        }
        #endregion

        #region Dispose(disposing)
        /// <summary>
        /// Standard designer disposal: the tooltip belongs to components, so it is released here,
        /// and the base call releases the form's controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region InitializeComponent()
        /// <summary>
        /// Designer layout; positions and texts come from the form's resources. Setting the
        /// tooltip's AutomaticDelay recalculates its other delays, so the explicit InitialDelay,
        /// AutoPopDelay and ReshowDelay assignments must stay after it to take effect. Both the
        /// tree and the list box are created here; ListWizardsHWND decides which one is visible.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BrowserForm));
            this.selectButton = new System.Windows.Forms.Button();
            this.cancelButton = new System.Windows.Forms.Button();
            this.compatibleWizardsListBox = new System.Windows.Forms.ListBox();
            this.availableWizardsToolTip = new System.Windows.Forms.ToolTip(this.components);
            this.CompatibleWizardsTreeBox = new System.Windows.Forms.TreeView();
            this.readOnlyPictureBox = new System.Windows.Forms.PictureBox();
            this.readOnlyLabel = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.readOnlyPictureBox)).BeginInit();
            this.SuspendLayout();

            this.selectButton.AccessibleDescription = null;
            this.selectButton.AccessibleName = null;
            resources.ApplyResources(this.selectButton, "selectButton");
            this.selectButton.BackgroundImage = null;
            this.selectButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.selectButton.Font = null;
            this.selectButton.Name = "selectButton";
            this.availableWizardsToolTip.SetToolTip(this.selectButton, resources.GetString("selectButton.ToolTip"));

            this.cancelButton.AccessibleDescription = null;
            this.cancelButton.AccessibleName = null;
            resources.ApplyResources(this.cancelButton, "cancelButton");
            this.cancelButton.BackgroundImage = null;
            this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cancelButton.Font = null;
            this.cancelButton.Name = "cancelButton";
            this.availableWizardsToolTip.SetToolTip(this.cancelButton, resources.GetString("cancelButton.ToolTip"));

            this.compatibleWizardsListBox.AccessibleDescription = null;
            this.compatibleWizardsListBox.AccessibleName = null;
            resources.ApplyResources(this.compatibleWizardsListBox, "compatibleWizardsListBox");
            this.compatibleWizardsListBox.BackgroundImage = null;
            this.compatibleWizardsListBox.Font = null;
            this.compatibleWizardsListBox.Name = "compatibleWizardsListBox";
            this.availableWizardsToolTip.SetToolTip(this.compatibleWizardsListBox, resources.GetString("compatibleWizardsListBox.ToolTip"));
            this.compatibleWizardsListBox.SelectedIndexChanged += new System.EventHandler(this.compatibleWizardsListBox_SelectedIndexChanged);
            this.compatibleWizardsListBox.DoubleClick += new System.EventHandler(this.compatibleWizardsListBox_DoubleClick);
            this.compatibleWizardsListBox.MouseMove += new System.Windows.Forms.MouseEventHandler(this.compatibleWizardsListBox_MouseMove);

            this.availableWizardsToolTip.AutomaticDelay = 2000;
            this.availableWizardsToolTip.AutoPopDelay = 20000;
            this.availableWizardsToolTip.InitialDelay = 500;
            this.availableWizardsToolTip.ReshowDelay = 400;

            this.CompatibleWizardsTreeBox.AccessibleDescription = null;
            this.CompatibleWizardsTreeBox.AccessibleName = null;
            resources.ApplyResources(this.CompatibleWizardsTreeBox, "CompatibleWizardsTreeBox");
            this.CompatibleWizardsTreeBox.BackgroundImage = null;
            this.CompatibleWizardsTreeBox.Font = null;
            this.CompatibleWizardsTreeBox.Name = "CompatibleWizardsTreeBox";
            this.CompatibleWizardsTreeBox.ShowNodeToolTips = true;
            this.availableWizardsToolTip.SetToolTip(this.CompatibleWizardsTreeBox, resources.GetString("CompatibleWizardsTreeBox.ToolTip"));
            this.CompatibleWizardsTreeBox.NodeMouseDoubleClick += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.compatibleWizardsTreeBox_DoubleClick);
            this.CompatibleWizardsTreeBox.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.compatibleWizardsTreeBox_SelectedIndexChanged);

            this.readOnlyPictureBox.AccessibleDescription = null;
            this.readOnlyPictureBox.AccessibleName = null;
            resources.ApplyResources(this.readOnlyPictureBox, "readOnlyPictureBox");
            this.readOnlyPictureBox.BackgroundImage = null;
            this.readOnlyPictureBox.Font = null;
            this.readOnlyPictureBox.ImageLocation = null;
            this.readOnlyPictureBox.Name = "readOnlyPictureBox";
            this.readOnlyPictureBox.TabStop = false;
            this.availableWizardsToolTip.SetToolTip(this.readOnlyPictureBox, resources.GetString("readOnlyPictureBox.ToolTip"));

            this.readOnlyLabel.AccessibleDescription = null;
            this.readOnlyLabel.AccessibleName = null;
            resources.ApplyResources(this.readOnlyLabel, "readOnlyLabel");
            this.readOnlyLabel.Font = null;
            this.readOnlyLabel.Name = "readOnlyLabel";
            this.availableWizardsToolTip.SetToolTip(this.readOnlyLabel, resources.GetString("readOnlyLabel.ToolTip"));

            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.BackgroundImage = null;
            this.Controls.Add(this.readOnlyPictureBox);
            this.Controls.Add(this.readOnlyLabel);
            this.Controls.Add(this.selectButton);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.CompatibleWizardsTreeBox);
            this.Controls.Add(this.compatibleWizardsListBox);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "BrowserForm";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.availableWizardsToolTip.SetToolTip(this, resources.GetString("$this.ToolTip"));
            ((System.ComponentModel.ISupportInitialize)(this.readOnlyPictureBox)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion

        #region Properties (SelectedWizard, CompatibleWizards)
        /// <summary>
        /// Holds the wizard chosen in the last ListWizardsHWND call that ended with OK; before
        /// that, it is the empty instance made in the constructor.
        /// </summary>
        public CompatibleWizard SelectedWizard
        {
            get { return selectedWizard; }
        }

        /// <summary>
        /// The collection filled by the last GetCompatibleWizards scan, whether it ran through
        /// ListWizardsHWND or EncodeListOfWizardsToString.
        /// </summary>
        public CompatibleWizardCollection CompatibleWizards
        {
            get { return compatibleWizards; }
        }
        #endregion

        #region ListWizards[ID, bLaunchIfSelected, out nWizardReturn]
        /// <summary>
        /// Convenience overload that makes the current foreground window the dialog's owner and
        /// forwards to ListWizardsHWND, returning its status code unchanged.
        /// </summary>
        public Int32 ListWizards( Int32 ID,
                                  Boolean bLaunchIfSelected,
                                  out Int32 nWizardReturn)
        {
             return ListWizardsHWND( ForegroundWindow.Instance.Handle.ToInt32(),
                                     ID,
                                     bLaunchIfSelected,
                                     out nWizardReturn );
        }
        #endregion

        #region ListWizardsHWND[hwnd, ID, bLaunchIfSelected, out nWizardReturn]
        /// <summary>
        /// Scans for compatible wizards, shows them modally with hwnd as owner, and optionally
        /// launches the choice. Returns 0 on success or on a cancelled dialog, -2 without a device,
        /// -3 or -4 when scanning fails, and -5 when selecting or launching throws. nWizardReturn
        /// carries the dialog result and, after a launch, the wizard's own result, or 0 if
        /// LaunchModalFormHWND fails before showing it. LaunchModalFormHWND's status code is not
        /// passed back.
        /// </summary>
        public Int32 ListWizardsHWND( int hwnd,
                                      Int32 ID,
                                      Boolean bLaunchIfSelected,
                                      out Int32 nWizardReturn)
        {
            Trace.WriteLine("Entered ListWizardsHWND(int ID, bool bLaunchIfSelected, out int nWizardReturn )");
            Trace.WriteLine("\tID = " + ID.ToString() + ", bLaunchIfSelected = " + bLaunchIfSelected.ToString () + ", hwnd = " + hwnd);

            System.Windows.Forms.DialogResult dlgResult ;
            SupportedClientVersionErrorDlg     fmErrDlg = null;

            // The wait cursor is reset on the -2, -3 and -4 returns below so that a failed scan
            // does not leave it showing.
            Cursor.Current = Cursors.WaitCursor;

            // Early failures report a cancelled dialog.
            nWizardReturn = (Int32)DialogResult.Cancel;

            // 1 - Check the input parameters and verify the DeviceAccess object is still valid

            if (deviceAccess == null)
            {
                Cursor.Current = Cursors.Default;
                return -2;
            }

              // 2 - Find the wizards which are compatible with the current Server Client and Parent Application being used

                  try
                  {
                      // The field is passed by ref, so the scan clears and refills
                      // compatibleWizards itself; a negative status means the collection or the
                      // device was missing.
                      if ( 0 > GetCompatibleWizards(ID, ref compatibleWizards) )
                      {
                          Cursor.Current = Cursors.Default;
                          return -3;
                      }
                  }
                  catch ( Exception ex )
                  {
                      // Any exception from loading assemblies or reading attributes ends the call
                      // here with a message box and -4.
                      System.Windows.Forms.MessageBox.Show(
                          String.Format( GalroLiaResource.fail_get_list_wizards, ex.Message));
                      Cursor.Current = Cursors.Default;
                      return -4;
                  }

            // 3 - List all of the wizards which are compatible with BBB

            if ( compatibleWizards.Count >= 1 )
            {
                // With at least one wizard, the grouped tree is used and the list box is hidden
                // and disabled. That Enabled state tells the OK path below which control to read.
                this.CompatibleWizardsTreeBox.Visible = true;
                this.CompatibleWizardsTreeBox.Enabled = true;

                this.compatibleWizardsListBox.Visible = false;
                this.compatibleWizardsListBox.Enabled = false;

                SetupCompatibleWizardsTreeBox(); // ListBox does not have groups so have to do this
            }
            else
            {
                // With no wizards, the flat list box is shown instead so that the placeholder text
                // can be displayed.
                this.CompatibleWizardsTreeBox.Visible = false;
                this.CompatibleWizardsTreeBox.Enabled = false;

                this.compatibleWizardsListBox.Visible = true;
                this.compatibleWizardsListBox.Enabled = true;

                compatibleWizardsListBox.Items.Clear();
                foreach (CompatibleWizard cw in compatibleWizards)
                {
                    compatibleWizardsListBox.Items.Add(cw);
                    Trace.WriteLine("\tCompatibleWizard added to dialog - "
                                    + "Description = " + cw.Description + ", "
                                    + "DescriptionTip=" + cw.DescriptionTip + ", "
                                    + "SupportedClientVersion=" + cw.SupportedClientVersion.ToString() + ", "
                                    + "Assembly path name =" + cw.Assembly);
                }

                // no compatible wizards were found so have to display something

                if (compatibleWizardsListBox.Items.Count < 1)
                {
                    // no compatible wizards were found so have to display something

                    compatibleWizardsListBox.Items.Add(GalroLiaResource.no_wizards);
                    // Disabling the list keeps the placeholder string, which is not a
                    // CompatibleWizard, from being picked.
                    compatibleWizardsListBox.Enabled = false;
                }
            }

            // 4 - Wizards were found so wait until the user selects one

            // The chosen node is kept as the dialog closes: Mono's TreeView forgets its selection with its handle.
            TreeNode tnChosen = null;
            // Runs while the dialog closes, before ShowDialog returns, so tnChosen holds whichever
            // node was selected at that moment.
            FormClosed += delegate { tnChosen = CompatibleWizardsTreeBox.SelectedNode; };
            // WindowWrapper supplies hwnd as the owner, so the dialog stays above the calling
            // window. The select and cancel buttons close it through their DialogResult settings.
            dlgResult = ShowDialog(new WindowWrapper(hwnd));

            // 5 - When the user has selected a wizard launch that wizard

            nWizardReturn = (Int32)dlgResult;

            // 5.1 - The DE Version does not match - cannot launch device specific from BBB

            if (System.Windows.Forms.DialogResult.OK == dlgResult)
            {
                try
                {
                    // The list box is enabled only in the no-wizard layout; otherwise the wizard
                    // is taken from the Tag that SetupCompatibleWizardsTreeBox set on the chosen
                    // tree leaf.
                    if (this.compatibleWizardsListBox.Enabled)
                        selectedWizard = (CompatibleWizard)compatibleWizardsListBox.SelectedItem;
                    else
                        selectedWizard = (CompatibleWizard)tnChosen.Tag;

                    // When ID is the DE client value and the wizard does not report a supported
                    // client version, an explanatory dialog is shown and nothing is launched. The
                    // call still returns 0, with nWizardReturn holding OK.
                    if ((ID == (int)eClientApp.DriveExplorer) && !selectedWizard.SupportedClientVersion)
                    {
                        Cursor.Current = Cursors.Default;
                        fmErrDlg = new SupportedClientVersionErrorDlg(
                            GalroLiaResource.unsupported_DE,
                            GalroLiaResource.need_DE_502,
                            "http://www.vendor.example//support//drives//webupdate");

                        fmErrDlg.ShowDialog(new WindowWrapper(hwnd));
                        return 0;
                    }

                    // With bLaunchIfSelected false, the caller only wants the choice, which it
                    // reads through SelectedWizard.
                    if ((selectedWizard != null)
                    &&
                    (bLaunchIfSelected == true))
                    {
                        // The assembly path and namespace-qualified class recorded during the scan
                        // are loaded again and instantiated; nWizardReturn is overwritten with the
                        // wizard's result.
                        LaunchModalFormHWND(
                            hwnd,
                            selectedWizard.Assembly,
                            selectedWizard.Class,
                            out nWizardReturn);
                    }
                }
                catch (Exception ex)
                {
                    // Exceptions while resolving the selection or launching end the call with a
                    // message box and -5.
                    System.Windows.Forms.MessageBox.Show(
                        String.Format(GalroLiaResource.exception_launch_wizard, ex.Message));
                    return -5;
                }
            }

            Cursor.Current = Cursors.Default;
            Trace.WriteLine("Finished ListWizardsHWND(ID, bLaunchIfSelected, out int nWizardReturn = " + nWizardReturn.ToString() + ")");
            return 0;
        }
          #endregion

        #region GetCompatibleWizards[int ID, ref CompatibleWizardCollection compatibleWizards]
        /// <summary>
        /// Rebuilds compatibleWizards from every .dll and .exe in the folder of the executing
        /// assembly. Each Form-derived type must pass, in order: a CompatibleDevicesAttribute
        /// accepted by IsCompatible, the optional protocol, client level and platform attributes, a
        /// client version check chosen by ID, a public constructor taking one DeviceAccess, and a
        /// description attribute with non-empty text and tooltip. Returns -1 for a null collection,
        /// -2 without a device, and otherwise 0; other exceptions reach the caller.
        /// </summary>
        public Int32 GetCompatibleWizards( Int32 ID, ref CompatibleWizardCollection compatibleWizards)
        {
            Trace.WriteLine("Entered GetCompatibleWizards(int ID, ref CompatibleWizardCollection compatibleWizards )");

            // 1 - Check the input parameters and verify the DeviceAccess object is still valid

            if (compatibleWizards == null)
                return -1;

            if (deviceAccess == null)
                return -2;

            // 2 - Initialize the collection to an empty state before proceding

            compatibleWizards.Clear();

            // 3 - Search for dlls are exes in the directory where this assembly is located

            Assembly executingAssembly = System.Reflection.Assembly.GetExecutingAssembly() ;
            // Wizards are looked for only beside this assembly, not on any search path.
            string strAssemblyPath = System.IO.Path.GetDirectoryName(executingAssembly.Location);

            if (System.IO.Directory.Exists(strAssemblyPath))
            {
                 // DLLs come first in the combined array, so their wizards are added ahead of
                 // those from executables; within each group, the order is whatever
                 // Directory.GetFiles returns.
                 string[] dirsDLL = System.IO.Directory.GetFiles(strAssemblyPath, "*.dll");
                 string[] dirsEXE = System.IO.Directory.GetFiles(strAssemblyPath, "*.exe");

                string[] dirs = new string[dirsDLL.Length+dirsEXE.Length];
                 dirsDLL.CopyTo(dirs,0);
                 dirsEXE.CopyTo(dirs, dirsDLL.Length);

                 // Examine each file found in this folder
                 foreach (string dir in dirs)
                {
                    // Check to see if the file is an assembly
                    Trace.WriteLine("Checking to see if file is assembly - " + dir);

                    // IsAssembly rejects non-.NET files and assemblies that share this assembly's
                    // public key token, and it already loads the file as a side effect.
                    if (IsAssembly(dir))
                    {
                        // The file is an assembly so check it for valid wizard attributes

                        Assembly AOIW = Assembly.LoadFrom(dir); ;
                        // LoadFrom keeps the assembly loaded for the rest of the AppDomain's life,
                        // whether or not it contains a wizard.
                        if (AOIW != null)
                        {
                            Type[] AType = null;
                            try
                            {
                                // GetTypes throws when some types cannot be loaded; the whole file
                                // is then skipped with a trace message rather than a dialog.
                                AType = AOIW.GetTypes();
                            }
                            catch ( System.Exception ex )
                            {
                                String strErrMessage = String.Format( GalroLiaResource.fail_get_types_assembly, dir, ex.Message);
                                System.Diagnostics.Trace.WriteLine
                                ( strErrMessage); 
                                System.Diagnostics.Trace.WriteLine (ex.ToString() );
                                continue;
                            }

                            if (AType != null)
                            {
                                int i = 0;

                                // A continue inside the per-type checks below moves on to the next
                                // type in this assembly, not to the next file.
                                foreach ( Type t in AType )
                                {
                                    if (i >= 0)
                                    {
                                        // Verify the type found is derived from System.Windows.Forms.Form

                                        if (DoesInheritFrom(t, typeof(System.Windows.Forms.Form)))
                                        {
                                            // The type found is derived from form so verify that it has any and the correct attributes

                                            Object[] attCD = null;
                                            try
                                            {
                                                // Inherited attributes count too, so a subclass of a
                                                // wizard form carries that form's compatibility
                                                // rules.
                                                attCD = t.GetCustomAttributes(typeof(CompatibleDevicesAttribute), true);
                                            }
                                            catch (System.Exception ex)
                                            {
                                                System.Windows.Forms.MessageBox.Show(String.Format(GalroLiaResource.class_not_have_attribute + Environment.NewLine + Environment.NewLine + GalroLiaResource.error_1, t.Name, ex.Message));
                                                continue;
                                            }

                                            if (attCD.GetLength(0) >= 1)
                                            {
                                                CompatibleDevicesAttribute attCompatibleDevice = null;
                                                if (attCD.GetLength(0) == 1)
                                                    attCompatibleDevice = (CompatibleDevicesAttribute)attCD[0];

                                                // IsCompatible uses only the values cached at
                                                // construction plus the current eAccessMode.
                                                if (IsCompatible (attCompatibleDevice))
                                                {
                                                    Object[] attConnected = null;
                                                    try
                                                    {
                                                        attConnected = t.GetCustomAttributes(typeof(SupportedProtocolsAttribute), true);
                                                    }
                                                    catch (System.Exception ex)
                                                    {
                                                        System.Windows.Forms.MessageBox.Show(
                                                            String.Format(GalroLiaResource.exception_read_SPA, ex.Message));
                                                        continue;
                                                    }

                                                    SupportedProtocolsAttribute attConnection = null;
                                                    // Only the first SupportedProtocolsAttribute is
                                                    // used; a type without one is accepted for any
                                                    // connection.
                                                    if (attConnected.GetLength(0) > 0)
                                                        attConnection = (SupportedProtocolsAttribute)attConnected[0];

                                                    // IsConnectedUsing accepts every offline device; for
                                                    // an online one, the current protocol must share a
                                                    // bit with the allowed set.
                                                    if ((attConnection == null)
                                                         ||
                                                         IsConnectedUsing(attConnection.Protocols))
                                                    {
                                                        Object[] attClientLevel = null;
                                                        try
                                                        {
                                                            attClientLevel = t.GetCustomAttributes(typeof(SupportedClientLevelsAttribute), true);
                                                        }
                                                        catch (System.Exception ex)
                                                        {
                                                            System.Windows.Forms.MessageBox.Show(
                                                                String.Format(GalroLiaResource.exception_read_SPA, ex.Message));
                                                            continue;
                                                        }

                                                        SupportedClientLevelsAttribute attSupportedClientLevels = null;
                                                        // A missing client level attribute places no limit;
                                                        // a present one must overlap eClientLevel.
                                                        if (attClientLevel.GetLength(0) > 0)
                                                            attSupportedClientLevels = (SupportedClientLevelsAttribute)attClientLevel[0];

                                                        if ((attSupportedClientLevels == null) || DoesClientLevelAllowRunning(attSupportedClientLevels.ClientLevels))
                                                        {
                                                            Object[] attPlatforms = null;
                                                            try
                                                            {
                                                                attPlatforms = t.GetCustomAttributes(typeof(SupportedPlatformsAttribute), true);
                                                            }
                                                            catch (System.Exception ex)
                                                            {
                                                                System.Windows.Forms.MessageBox.Show(
                                                                    String.Format(GalroLiaResource.exception_read_SPA, ex.Message));
                                                                continue;
                                                            }

                                                            SupportedPlatformsAttribute attSupportedPlatform = null;
                                                            // A missing platform attribute is accepted; a
                                                            // present one must include WIN_32.
                                                            if (attPlatforms.GetLength(0) > 0)
                                                                attSupportedPlatform = (SupportedPlatformsAttribute)attPlatforms[0];

                                                            if ( (attSupportedPlatform == null) || DoesPlatformAllowRunning(attSupportedPlatform.Platforms))
                                                            {
                                                                // Stays true for wizards without a client version
                                                                // attribute and for IDs that have no version rule.
                                                                bool bVersionOK = true;

                                                                Object[] attClientVersions = null;
                                                                SupportedClientVersionAttribute attClientVersion = null;
                                                                try
                                                                {
                                                                    attClientVersions = t.GetCustomAttributes(typeof(SupportedClientVersionAttribute), true);

                                                                }
                                                                catch
                                                                {
                                                                    // Just leave it as null - not a failure condition since not all wizards may have this attribute.
                                                                    attClientVersions = null;
                                                                }

                                                                if (attClientVersions != null)
                                                                {
                                                                    if (attClientVersions.GetLength(0) > 0)
                                                                    {
                                                                        attClientVersion = (SupportedClientVersionAttribute)attClientVersions[0];

                                                                        // ID selects which client's version rule applies: 1
                                                                        // is DE, 2 is DT, 3 is AOP and 5 is IDF; any other
                                                                        // ID accepts every version.
                                                                        switch (ID)
                                                                        {
                                                                            case 1:
                                                                                {
                                                                                    bVersionOK = VerifyDEVersion(attClientVersion);
                                                                                    break;
                                                                                }
                                                                            case 2:
                                                                                {
                                                                                    bVersionOK = VerifyDTVersion(attClientVersion);
                                                                                    break;
                                                                                }
                                                                            case 3:
                                                                                {
                                                                                    bVersionOK = VerifyAOPVersion(attClientVersion);
                                                                                    break;
                                                                                }

                                                                            case 5:
                                                                                {
                                                                                    bVersionOK = VerifyIDFVersion(attClientVersion);
                                                                                    break;
                                                                                }

                                                                            default:
                                                                                {
                                                                                    break;
                                                                                }
                                                                        }

                                                                        // A failed version rule drops the type silently, so
                                                                        // any type that reaches the constructor check below
                                                                        // has bVersionOK true.
                                                                        if (!bVersionOK)
                                                                            continue;
                                                                    }
                                                                }

                                                                Object[] attTypes = null;
                                                                ZenmeTro.WizardType attWizType = null;
                                                                String strWizardType = null;

                                                                try
                                                                {
                                                                    // The wizard type name later selects the tree
                                                                    // category; it stays null when the attribute is
                                                                    // missing or reading it throws.
                                                                    attTypes = t.GetCustomAttributes(typeof(ZenmeTro.WizardType), true);
                                                                    if (attTypes.GetLength(0) > 0)
                                                                    {
                                                                        attWizType = (ZenmeTro.WizardType)attTypes[0];
                                                                        if (attWizType != null)
                                                                        {
                                                                            strWizardType = attWizType.GetTypeName();
                                                                        }
                                                                    }

                                                                    // Just leave it as null - not a failure condition since not all wizards may have this attribute.
                                                                }
                                                                catch (Exception ex)
                                                                {
                                                                }


                                                                // Check for a valid parameterized constructor

                                                                bool bHasDAConstructor = false;

                                                                try
                                                                {
                                                                    // Only public constructors are inspected. The
                                                                    // parameter type is compared by its full name, and
                                                                    // the ampersand suffix is how reflection names a
                                                                    // by-ref DeviceAccess parameter, so both the value
                                                                    // and the ref form count.
                                                                    ConstructorInfo[] al_ci = t.GetConstructors();
                                                                    foreach (ConstructorInfo ci in al_ci)
                                                                    {
                                                                        ParameterInfo[] pi = ci.GetParameters();
                                                                        if (pi.Length == 1)
                                                                        {
                                                                            if ((pi[0].ParameterType.FullName == "ZenmeTro.DeviceAccess")
                                                                             || (pi[0].ParameterType.FullName == "ZenmeTro.DeviceAccess&"))
                                                                                   bHasDAConstructor = true;
                                                                        }
                                                                    }

                                                                    if (!bHasDAConstructor)
                                                                    {
                                                                        // Unlike the other silent rejections, a Form with
                                                                        // matching attributes but no suitable constructor is
                                                                        // reported to the user by type name and file.
                                                                        MessageBox.Show(String.Format(GalroLiaResource.no_construct_wizard, t.Name, dir),
                                                                                        GalroLiaResource.compatible_wizard_list,
                                                                                        System.Windows.Forms.MessageBoxButtons.OK,
                                                                                        System.Windows.Forms.MessageBoxIcon.Hand);
                                                                        continue;
                                                                    }
                                                                }
                                                                catch (System.Exception ex)
                                                                {
                                                                     continue;
                                                                }

                                                                // Recorded as namespace plus simple name, which is
                                                                // the form Assembly.GetType is given at launch.
                                                                String strClass = t.Namespace + "." + t.Name;

                                                                Object[] attDescTips = null;
                                                                try
                                                                {
                                                                    attDescTips = t.GetCustomAttributes(typeof(WizardDescTipAttribute), true);
                                                                }
                                                                catch (System.Exception ex)
                                                                {
                                                                    System.Windows.Forms.MessageBox.Show(
                                                                        String.Format(GalroLiaResource.exception_read_SPA, ex.Message));
                                                                    continue;
                                                                }

                                                                WizardDescTipAttribute attDescTip = null;
                                                                if (attDescTips.GetLength(0) > 0)
                                                                    attDescTip = (WizardDescTipAttribute)attDescTips[0];

                                                                // Both the description and the tooltip text must be
                                                                // non-empty, or the type is left out without any
                                                                // message.
                                                                if ((attDescTip != null)
                                                                && (!String.IsNullOrEmpty(attDescTip.WizardDescription))
                                                                && (!String.IsNullOrEmpty(attDescTip.WizardToolTips)))
                                                                {
                                                                    // Every earlier check has already passed for this
                                                                    // type when the wizard is added.
                                                                    CompatibleWizard cw = new CompatibleWizard(dir, strClass, attDescTip.WizardDescription, attDescTip.WizardToolTips, strWizardType, bVersionOK );

                                                                    compatibleWizards.Add(cw);
                                                                }

                                                            } // platform passed
                                                        } // client levels passed
                                                    } // connection allowed
                                                }// DE is found in the list of ones with which the wizard is compatible
                                            }// at least one compatible device attribute was found on the class

                                        } // the type found is derived from System.Windows.Forms.Form
                                    }

                                } // foreach
                            }
                        }
                    }
                }

            }

            System.Diagnostics.Trace.WriteLine("Finished GetCompatibleWizards(int ID, ref CompatibleWizardCollection compatibleWizards )");
            return 0;
         }
        #endregion

        #region FixRegistry()
        /// <summary>
        /// Locates the DE executable, points the dxpfile default icon and open command under
        /// HKEY_CLASSES_ROOT at it, and returns the executable path followed by a space and %1. If
        /// the default Program Files location is missing, the user is asked to browse for the file:
        /// a chosen file with another name yields just the space and %1, and a cancelled dialog
        /// returns the unchecked default path with the suffix.
        /// </summary>
        public String FixRegistry()
        {
            string strPath = System.Environment.GetFolderPath( System.Environment.SpecialFolder.ProgramFiles ) +
                             "\\Fenlevio Automation\\DriveExplorer\\DriveExplorer.exe";
            if (System.IO.File.Exists(strPath))
            {
                RegistryKey rk ;
                rk = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("dxpfile\\defaulticon", true);

                if (rk != null)
                {
                    // The ",0" suffix selects the first icon resource in the executable.
                    rk.SetValue("", strPath + ",0");
                    rk.Close();
                    rk = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("dxpfile\\Shell\\Open\\Command", true);
                    if (rk != null)
                    {
                        // The command quotes both the executable and the %1 file argument so that
                        // paths containing spaces survive.
                        rk.SetValue("", "\"" + strPath + "\"" + " \"%1\"");
                        rk.Close();
                    }
                }
                
                // The returned string is unquoted, unlike the stored command. VerifyDEVersion cuts
                // it at the executable name, so only the text before that name matters there.
                strPath += " %1";
                return strPath;
            }
         
            else
            {
                  // Browsing starts at the root of drive C and lists only executables;
                  // RestoreDirectory puts the process's current directory back afterwards.
                  OpenFileDialog fd = new OpenFileDialog();
                  fd.InitialDirectory = "c:\\";
                  fd.Filter = "executable files (*.exe)|*.exe";
                  fd.RestoreDirectory = true;

                  if (fd.ShowDialog(ForegroundWindow.Instance) == DialogResult.OK)
                  {
                      strPath = fd.FileName;
                      // Only a file whose name ends in the expected executable name is written to
                      // the registry; any other choice clears the path.
                      if (strPath.EndsWith("DriveExplorer.exe"))
                      {
                          RegistryKey rk = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("dxpfile\\defaulticon", true);
                          if (rk != null)
                          {
                              rk.SetValue("", strPath + ",0");
                              rk.Close();
                              rk = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("dxpfile\\Shell\\Open\\Command", true);
                              if (rk != null)
                              {
                                  rk.SetValue("", "\"" + strPath + "\"" + " \"%1\"");
                                  rk.Close();
                              }
                          }
                      }
                      else
                          strPath = "";
                  }
              
               strPath += " %1";
               return strPath;            
            }
        }
        #endregion

        #region VerifyAOPVersion [attClientVersion]
        /// <summary>
        /// Accepts the wizard unless its version attribute lists at least three client entries. In
        /// that case the AOP entry must exist, and the value read into nMinRev must not be
        /// UNKNOWN_CLIENT_VERSION. No installed AOP version is compared.
        /// </summary>
        private Boolean VerifyAOPVersion(SupportedClientVersionAttribute attClientVersion)
        {
            int nMajRev, nMinRev ;

            if (attClientVersion.ClientVersions.Count < 3)
                return true;

            nMajRev = 0;
            nMinRev = 0;

            if (!attClientVersion.GetMajMinRev((int)ServerTypes.AOP_CLIENT, out nMinRev, out nMajRev))
                return false;

            if (nMinRev == (Int32)ClientVersions.UNKNOWN_CLIENT_VERSION)
                return false;

            return true;
        }   
        #endregion

        #region VerifyDTVersion[attClientVersion]
        /// <summary>
        /// Accepts the wizard unless its version attribute lists at least two client entries. In
        /// that case the DT entry must exist, and the value read into nMinRev must not be
        /// UNKNOWN_CLIENT_VERSION.
        /// </summary>
        private Boolean VerifyDTVersion(SupportedClientVersionAttribute attClientVersion)
        {
            Int32 nMajRev, nMinRev ;

            if (attClientVersion.ClientVersions.Count < 2)
                return true;

            nMajRev = 0;
            nMinRev = 0;

            if (!attClientVersion.GetMajMinRev((Int32)ServerTypes.DT_CLIENT, out nMinRev, out nMajRev))
                return false;

            if (nMinRev == (Int32)ClientVersions.UNKNOWN_CLIENT_VERSION)
                return false;

            return true;
        }   
        #endregion

        #region VerifyDEVersion[attClientVersion]
        /// <summary>
        /// Checks the installed DE product version against the DE_CLIENT version the wizard
        /// requires. The installed version is found once and cached in nDEMajRev and nDEMinRev; a
        /// failed registry lookup returns false without caching, so the next wizard retries.
        /// Example: an installed 5.1 against a required 5.2 fails on the minor part, while against
        /// a required 4.9 it passes on the major part.
        /// </summary>
        private Boolean VerifyDEVersion(SupportedClientVersionAttribute attClientVersion)
        {
            Int32   nReqDEMajRev,nReqDEMinRev;
            String  strInstallPath ;
            Boolean bIsDE;
            RegistryKey rk;

            if (nDEMajRev == -1 || nDEMinRev == -1)
            {
                bIsDE = false ;
                // The running executable's path decides which install key is read: the full
                // product key when the process file name contains that product's executable name,
                // and the second key otherwise.
                if (Environment.GetCommandLineArgs()[0].IndexOf("DriveExplorer.exe") != -1 )
                {
                      bIsDE = true ;
                      rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\Fenlevio Automation\\DriveExplorer");
                      if (rk == null)
                          return false;
                      
                      // Without an InstallPath value, the folder is recovered from the file
                      // association's open command instead.
                      strInstallPath = (string)rk.GetValue("InstallPath");
                      if (strInstallPath == null)
                      {
                          rk = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("dxpfile\\Shell\\Open\\Command");
                          if (rk == null)
                              return false;

                          strInstallPath = (string)rk.GetValue("");
                          // A command that still starts with the literal TARGETDIR marker, or a
                          // missing value whose StartsWith call throws, is replaced by
                          // FixRegistry's result, which may show a file dialog.
                          try
                          {
                              if (strInstallPath.StartsWith("<TARGETDIR>"))
                                  strInstallPath = FixRegistry();
                          }
                          catch ( System.Exception ex )
                          {
                                  strInstallPath = FixRegistry();
                          }

                          // Cutting at the executable name leaves the quoted folder, and trimming
                          // the leading quote gives the bare folder ending in a backslash. A
                          // string without the executable name makes Remove throw, and the
                          // exception propagates out of the scan.
                          strInstallPath = strInstallPath.Remove(strInstallPath.IndexOf("DriveExplorer.exe"));
                          strInstallPath = strInstallPath.TrimStart(new char[] { '"' });
                      }
                }

                else
                {
                    rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\Fenlevio Automation\\DriveExplorer Lite");
                    if (rk == null)
                        return false;

                    strInstallPath = (string)rk.GetValue("InstallPath");

                    if (strInstallPath == null)
                        return false;

                }
                
                // Both InstallPath and the recovered folder are expected to end with a separator,
                // because the file name is appended directly.
                if (bIsDE)
                    strInstallPath += "DriveExplorer.exe";
                else
                    strInstallPath += "DriveExplorer Lite.exe";

                // The version fields come from the executable's product version resource;
                // GetVersionInfo throws if the file is missing, and that exception reaches the
                // scan's caller.
                System.Diagnostics.FileVersionInfo vi = System.Diagnostics.FileVersionInfo.GetVersionInfo(strInstallPath);
                nDEMajRev = vi.ProductMajorPart;
                nDEMinRev = vi.ProductMinorPart;
            }

            nReqDEMajRev = 0;
            nReqDEMinRev = 0;
            
            if (!attClientVersion.GetMajMinRev((Int32)ServerTypes.DE_CLIENT, out nReqDEMajRev, out nReqDEMinRev))
                    return false;
            
            if (nReqDEMajRev == (Int32)ClientVersions.UNKNOWN_CLIENT_VERSION)
                return false;

            // Major versions are compared first; minor versions matter only when the majors are
            // equal.
            if (nDEMajRev < nReqDEMajRev)
                return false;

            if ((nDEMajRev == nReqDEMajRev) && (nDEMinRev < nReqDEMinRev))
                return false;

            return true;
        }   
        #endregion

        #region VerifyIDFVersion[attClientVersion]
        /// <summary>
        /// Follows the same pattern as VerifyDTVersion: fewer than two entries accepts the wizard;
        /// otherwise GetMajMinRev is asked for the AOP_CLIENT entry, and the value read into
        /// nMinRev must not be UNKNOWN_CLIENT_VERSION.
        /// </summary>
        private Boolean VerifyIDFVersion(ZenmeTro.SupportedClientVersionAttribute attClientVersion)
        {
            int nMajRev, nMinRev ;

            if (attClientVersion.ClientVersions.Count < 2)
                return true;

            nMajRev = 0;
            nMinRev = 0;

            if (!attClientVersion.GetMajMinRev((int)ServerTypes.AOP_CLIENT, out nMinRev, out nMajRev))
                return false;

            if (nMinRev == (Int32)ClientVersions.UNKNOWN_CLIENT_VERSION)
                return false;

            return true;
        }
        #endregion

        #region EncodeListOfWizardsToString(int ID, out string strEncodedListOfWizards )
        /// <summary>
        /// Runs the same scan as ListWizardsHWND but returns the result as one string instead of
        /// showing a dialog. The layout is the format version, the wizard count, then the assembly
        /// path, class, description and tooltip of each wizard, with every field followed by the
        /// separator; two wizards give 2 + 4 x 2 = 10 fields. Returns -2 without a device, -3 or -4
        /// when scanning fails, and otherwise 0; each early return leaves the output empty.
        /// </summary>
        public Int32 EncodeListOfWizardsToString(Int32 ID, out String strEncodedListOfWizards)
        {
            Trace.WriteLine("Entered EncodeListOfWizardsToString(int ID, out string strEncodedListOfWizards )");
            Trace.Flush();

            // 0 - Initialize output parameters and cursors before proceding

            strEncodedListOfWizards = "";
            Cursor.Current = Cursors.WaitCursor;

            // 1 - Check the input parameters and verify the DeviceAccess object is still valid

            if (deviceAccess == null)
            {
                Cursor.Current = Cursors.Default;
                return -2;
            }

              // 2 - Find the wizards which are compatible with the current Server Client and Parent Application being used

                  try
                  {
                      if (0 > GetCompatibleWizards(ID, ref compatibleWizards))
                      {
                          Cursor.Current = Cursors.Default;
                          return -3;
                      }
                  }
                  catch (Exception ex)
                  {
                      System.Windows.Forms.MessageBox.Show(
                          String.Format(GalroLiaResource.fail_get_list_wizards, ex.Message));
                      Cursor.Current = Cursors.Default;
                      return -4;
                  }

            // 3 - Encode each of the wizards into a string which is returned to the caller

            
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            // These first two fields let a reader check the layout version and know how many
            // four-field wizard records follow.
            sb.Append(nEncodedListOfWizardsVersion.ToString() + chUnitSeperator);
            sb.Append(compatibleWizards.Count.ToString() + chUnitSeperator);

            foreach (CompatibleWizard cw in compatibleWizards)
            { 
                // Records follow the order of compatibleWizards, which matches the scan's file and
                // type order.
                sb.Append(cw.Assembly + chUnitSeperator);
                sb.Append(cw.Class + chUnitSeperator);
                sb.Append(cw.Description + chUnitSeperator);
                sb.Append(cw.DescriptionTip + chUnitSeperator );
            }
            
            strEncodedListOfWizards = sb.ToString();

            return 0;
        }
        #endregion

        #region LaunchModalFormHWND[hwnd, strAssembly, strClass, out nWizardReturn]
        /// <summary>
        /// Loads strAssembly, creates strClass with deviceAccess as its only constructor argument,
        /// and shows it modally with hwnd as owner; the trust prompt comes first. Return codes: -23
        /// untrusted or declined, -1 no device, -2 missing file, -22 an exception during those
        /// checks, -3 or -4 a load failure, -5 or -6 class not found, -7 to -9 a construction
        /// failure, -11 an exception while raising the level or showing the form, and 0 otherwise.
        /// nWizardReturn stays 0 unless the form is shown.
        /// </summary>
        public Int32 LaunchModalFormHWND(
            int    hwnd,
            string strAssembly,
            string strClass,
            out int nWizardReturn
            )
        {
            System.Diagnostics.Trace.WriteLine("\t --- Entered LaunchModalFormHWND()\n\t\t strAssembly = " + strAssembly + ", strClass = " + strClass );
            System.Diagnostics.Trace.Flush();

            // 0 - Initialize output parameters before proceding

            nWizardReturn = 0;
            Boolean bPreChangeAccessLevel   = false;
            Int32 nPreChangeAccessLevel     = 0  ;
            Int32 nPort = 0 ;

            // A missing file already fails IsAssembly inside this check, so it returns -23 here
            // rather than -2 below.
            if (!IsAssemblyOKToUseHWND(hwnd, strAssembly))
                return -23;

            // 1 - Verify The DeviceAccess object and the assembly can be used
            try
            {
                if (deviceAccess == null)
                    return -1;

                if (!System.IO.File.Exists(strAssembly))
                    return -2;
            }
            catch ( System.Exception ex )
            {
                System.Windows.Forms.MessageBox.Show( new WindowWrapper(hwnd),
                  String.Format (GalroLiaResource.exception_LMF_param + Environment.NewLine + Environment.NewLine + GalroLiaResource.aborting_wizard,ex.ToString() ),
                  GalroLiaResource.launch_wizard_error,
                  System.Windows.Forms.MessageBoxButtons.OK,
                  System.Windows.Forms.MessageBoxIcon.Hand);
                    return -22 ;
            }

            // 2 - Verify that the assembly can be loaded

            System.Reflection.Assembly AOIW = null;

            try
            {
                // Loading the same path again returns the assembly already loaded by the scan or
                // by the trust check.
                AOIW = Assembly.LoadFrom(strAssembly);
                if (AOIW == null)
                {
                    System.Windows.Forms.MessageBox.Show(  new WindowWrapper(hwnd),
                        String.Format(GalroLiaResource.fail_load_assembly + Environment.NewLine + Environment.NewLine + GalroLiaResource.aborting_wizard,strAssembly),
                        GalroLiaResource.launch_wizard_error,
                        System.Windows.Forms.MessageBoxButtons.OK,
                        System.Windows.Forms.MessageBoxIcon.Hand);

                    return -3;
                }
            }
            catch ( System.Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(new WindowWrapper(hwnd),
                String.Format(GalroLiaResource.exception_load_assembly + Environment.NewLine + Environment.NewLine + GalroLiaResource.aborting_wizard, strAssembly, ex.ToString ()),
                GalroLiaResource.launch_wizard_error,
                        System.Windows.Forms.MessageBoxButtons.OK,
                        System.Windows.Forms.MessageBoxIcon.Hand);
                return -4;
            }

            // 3 - Get the class type of the class name being sought

            System.Type WizAOIType = null;

            try
            {
                // GetType needs the namespace-qualified name recorded by the scan and returns null
                // when the assembly has no such type.
                WizAOIType = AOIW.GetType(strClass);
                if (WizAOIType == null)
                    return -5;
            }
            catch ( System.Exception ex)
            {
                return -6;
            }

            // 4 - Instantiate an instance of the class with the device access object passed in as a parameter to the constructor

            object aoiObject = null;

            try
            {
                // The access mode is set before construction so that the wizard's constructor
                // already sees read-only or read-write.
                deviceAccess.SetAccessMode(eAccessMode);
                object[] oPara = { deviceAccess };
                // Activator picks a public constructor that accepts one DeviceAccess argument.
                // Without one, a MissingMethodException leads to -8; an exception thrown by the
                // wizard's own constructor arrives wrapped and returns -9.
                aoiObject = System.Activator.CreateInstance(WizAOIType, oPara);

                if (aoiObject == null)
                {
                    System.Windows.Forms.MessageBox.Show(
                        new WindowWrapper(hwnd),
                        String.Format(GalroLiaResource.fail_create_class_assembly, strClass, strAssembly));

                    return -7;
                }

            }
            catch (System.MissingMethodException)
            {

                System.Windows.Forms.MessageBox.Show(
                    new WindowWrapper(hwnd),
                    String.Format(GalroLiaResource.fail_create_class_assembly + Environment.NewLine + Environment.NewLine + GalroLiaResource.ensure_DA_in_constructor_only, strClass, strAssembly),
                    GalroLiaResource.launch_wizard_error,
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Hand);

                return -8;

            }
            catch (System.Exception )
            {
                return -9;
            }

            // 5 - If this is a device specific wizard that is about to be launched inside of Drive Explorer then
            //     switch the security level to highest before trying to launch the wizard

            try
            {
                // A 256-byte scratch buffer reused for every device request below; nActLvlRet
                // holds the byte count each request returns and is reset before each read.
                byte[] byActLvl = new byte[256] ;
                Int32 nActLvlRet = 256 ;

                // The access level is raised only when all four conditions hold: read-write mode,
                // a DeviceAccessDE, the comms protocol and an online device. Otherwise the wizard
                // runs at the current level.
                if (deviceAccess.GetAccessMode() == AccessModes.READ_WRITE)
                {
                    if ( (deviceAccess is RADrvAPIDE.DeviceAccessDE) )
                    {
                        ProtocolFlags eProtocolCur ;
                        Int32 nRet = deviceAccess.GetProtocol(out eProtocolCur);

                        if ( ( nRet == 0 ) && ( eProtocolCur == ProtocolFlags.RADRV_CONNECTION_COMMS ) )
                        {
                            bool bIsOnline = false ;
                            Int32 nRetIsOnline = deviceAccess.IsDeviceOnline (out bIsOnline );
                            if ( (nRetIsOnline == 0) && bIsOnline )
                            {

                                nActLvlRet = 0 ;
                                // The nested if is the body of this one, so the first request must
                                // return 0 with at least two bytes before its first 16-bit value
                                // is used as the index for the next requests.
                                if ( 0 == deviceAccess.SendGeneric(0, false, 0, 2, 0, 13, ref byActLvl, ref nActLvlRet) )
                                if ( nActLvlRet >= sizeof (UInt16) ) 
                                {
                                       // BitConverter reads in the machine's byte order, which is
                                       // little-endian on usual Windows hardware.
                                       UInt16 nMaxLvlIndex = BitConverter.ToUInt16 (byActLvl, 0) ;
                                       nActLvlRet = 0;
                                       // The second request, addressed by that index, yields the
                                       // number of level records to read.
                                       if ( 0 == deviceAccess.SendGeneric (0, 0, 26, nMaxLvlIndex, 1, ref byActLvl, ref nActLvlRet))
                                       if ( nActLvlRet >= sizeof (UInt16))
                                       {
                                           UInt16 nMaxLvl = BitConverter.ToUInt16 (byActLvl, 0) ;
                                           UInt16 nThisLevel ;
                                           Int32 nMaxPrivLevel = 0 ;
                                           Boolean bLevelsRead = true ;
                                           // Each level record must come back with at least 18
                                           // bytes. Its 16-bit value at offset 16 is compared, and
                                           // the largest one seen becomes nMaxPrivLevel; a single
                                           // short or failed read abandons the raise.
                                           for ( UInt16 nLvl = 0; nLvl <  nMaxLvl; nLvl++ )
                                           {
                                               nActLvlRet = 0 ;
                                               if ( ( 0 != deviceAccess.SendGeneric (0, 0, 26, nMaxLvlIndex, 2 + nLvl, ref byActLvl, ref nActLvlRet))
                                                 || ( nActLvlRet < 18 ) )
                                               {
                                                   bLevelsRead = false ;
                                                   break;
                                               }
                                               nThisLevel = BitConverter.ToUInt16 (byActLvl, 16) ;
                                               nMaxPrivLevel = Math.Max ( nMaxPrivLevel, nThisLevel ) ;
                                            }

                                            if ( bLevelsRead )
                                            {
                                                // If every record reported 0, the last level index
                                                // is used instead; with four records, nMaxPrivLevel
                                                // becomes 3.
                                                if ( nMaxPrivLevel == 0 )
                                                        nMaxPrivLevel = nMaxLvl - 1 ;
                                                // Really inefficient way of making sure the out parameter gets determined
                                                // by GetConnectedPortValue.
                                                if ( deviceAccess.GetConnectedPortValue(out nPort) != 0)
                                                    nPort = 0  ;

                                                // Only a port within 1..PortCount is touched; a
                                                // failed port query leaves nPort at 0 and skips the
                                                // raise.
                                                if ( (nPort > 0 ) && ( nPort <= ZenmeTro.DeviceAccess.PortCount ) )
                                                {
                                                    // We're online in DE and the max privilege level is found.
                                                    // This warrents special treatment.

                                                    Int32 nPreviousPrivilegeLevel = 0 ;
                                                    nActLvlRet = 0 ;
                                                    // The port's current level is read as one byte
                                                    // before deciding whether to change it.
                                                    if ( ( 0 == deviceAccess.SendGeneric(0, 0, 2, nPort, 1, ref byActLvl, ref nActLvlRet ))
                                                     && nActLvlRet >= 1)
                                                    {
                                                        nPreviousPrivilegeLevel = byActLvl[0] ;

                                                        // Already at the maximum: the flag is set, but
                                                        // nothing is written and nothing will be restored.
                                                        if ( nPreviousPrivilegeLevel == nMaxPrivLevel )
                                                        {
                                                            deviceAccess.AccessLevelSetToHighest = true ;
                                                        }
                                                        else
                                                        {

                                                            // The previous level is remembered before the write
                                                            // so that the finally block can put it back after
                                                            // the wizard closes.
                                                            bPreChangeAccessLevel = true;
                                                            nPreChangeAccessLevel = nPreviousPrivilegeLevel;

                                                            byActLvl[0] = (byte)nMaxPrivLevel;
                                                            // nActLvlRet is set to 1 for the single byte being
                                                            // written.
                                                            nActLvlRet = 1;
                                                            deviceAccess.SendGeneric( 0, 1, 2, nPort, 1, ref byActLvl, ref nActLvlRet );
                                                            deviceAccess.AccessLevelSetToHighest = true ;
                                                        }
                                                    }
                                                } // We're online, in DE and have the max privilege level
                                            }
                                        } // a privilege level was returned
                                } // a max privilege level was returned
                            } // Is online
                        } // Is protocol comms
                    } // Is driveexplorer
                } // read write mode

                // 6 - Run the form as a modal dialog

                try
                {

                    // A type that is not a Form fails this cast, which the outer catch turns into
                    // -11.
                    Form form = (Form)aoiObject ;

                    // Ensure the the device specific wizard is properly parented if run within Drive Explorer
                    if (aoiObject is SylaTec.TreeWizardForm)
                        if (hwnd != 0)
                        {
                            // Only TreeWizardForm types receive the native parent handle, and only
                            // when one was given; failures here are ignored so that the form still
                            // opens.
                            try
                            {
                                ((SylaTec.TreeWizardForm)aoiObject).SetParentHWnd(hwnd);
                            }
                            catch ( System.Exception e )
                            {}
                        }

                    if (form == null)
                        return -10 ;

                    System.Diagnostics.Trace.WriteLine("Calling (int)form.ShowDialog(new WindowWrapper(hwnd))");
                   
                    // The wizard's DialogResult is returned as an int through nWizardReturn.
                    nWizardReturn = (int)form.ShowDialog(new WindowWrapper(hwnd));
                    System.Diagnostics.Trace.WriteLine("Finished (int)form.ShowDialog(new WindowWrapper(hwnd))");
                    // ShowDialog does not dispose a modal form, so it is disposed explicitly once
                    // it has closed.
                    form.Dispose();
           
                }
                finally 
                {
                   // Runs even if ShowDialog throws, so a raised level is written back and the
                   // flag is cleared.
                   if (bPreChangeAccessLevel)
                    {

                            byActLvl[0] = (byte)nPreChangeAccessLevel ;
                            nActLvlRet = 1 ;
                            deviceAccess.AccessLevelSetToHighest =  false;

                            deviceAccess.SendGeneric( 0, 1, 2, nPort, 1, ref byActLvl, ref nActLvlRet );
                    }
                }
            }
            catch (System.Exception ex)
            {
                try
                {
                    return -11;
                }
                catch (System.Exception ex2)
                {
                    return -12;
                }
            }

            return 0;
        }
        #endregion

        #region IsAssembly( string )
        /// <summary>
        /// Returns true only for a file that reads as a .NET assembly, does not carry the executing
        /// assembly's public key token, and loads with LoadFrom; any exception means false. A file
        /// that passes stays loaded.
        /// </summary>
        public static Boolean IsAssembly(String strFilePath)
        {
            AssemblyName an;
            try
            {
                // GetAssemblyName reads the manifest without loading the file and throws for
                // native DLLs and other non-assembly files, which then yield false.
                an = AssemblyName.GetAssemblyName(strFilePath);

                // Don't load the DLL if it the same token as the framework
                if (ByteArrayValueEquals(an.GetPublicKeyToken(), Assembly.GetExecutingAssembly().GetName().GetPublicKeyToken()))
                    return false;
            }
            catch
            {
                return false;
            }

            
            Assembly AOIW = null;
            try
            {
                AOIW = Assembly.LoadFrom(strFilePath);
            }
            catch
            {
                return false;
            }
            
            if (AOIW != null)
                return true;

            return false;
        }
        #endregion

        #region Static (DynamXPortsCollections) ByteArrayValueEquals[array1, array2]
        /// <summary>
        /// Compares the arrays element by element: the same reference or two nulls are equal, a
        /// single null is not, and arrays of different lengths are not.
        /// </summary>
        private static bool ByteArrayValueEquals(byte[] array1, byte[] array2)
        {
            if (object.ReferenceEquals(array1, array2))
            {
                return true;
            }

            if (array1 == null || array2 == null)
            {
                return false;
            }

            if (array1.Length != array2.Length)
            {
                return false;
            }

            for (int i = 0; i < array1.Length; ++i)
            {
                if (!array1[i].Equals(array2[i]))
                {
                    return false;
                }
            }

            return true;
        }
        #endregion

        #region DoesInherintFrom(Type, Type)
        /// <summary>
        /// Walks the BaseType chain, so only strict subclasses count: a class deriving from a Form
        /// subclass gives true, Form itself gives false, and interfaces are never considered.
        /// </summary>
        public static Boolean DoesInheritFrom(Type subClass, Type superClass)
        {
            if (subClass == superClass)
                return false;

            for (Type t1 = subClass.BaseType;  t1 != null; t1 = t1.BaseType)
                if (t1 == superClass)
                    return true;

            return false;
        }
        #endregion

        #region OnLoad( EventArgs )
        /// <summary>
        /// Adjusts the layout before the base OnLoad raises the Load event.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            // Hide the read only indicator unless the device is read only.

            if (eAccessMode != AccessModes.READ_ONLY)
            {
                readOnlyLabel.Visible = false;
                readOnlyPictureBox.Visible = false;
                // When the indicator is hidden, the lists grow down to the label's bottom edge: a
                // list at Y 10 and a 15-pixel label at Y 200 get a height of 200 - 10 + 15 = 205,
                // with the width unchanged.
                Size  s = new Size(compatibleWizardsListBox.Width, readOnlyLabel.Location.Y -
                                                                   compatibleWizardsListBox.Location.Y +
                                                                   readOnlyLabel.Height);
                compatibleWizardsListBox.Size = s;
                CompatibleWizardsTreeBox.Size = s;
            }

            Cursor.Current = Cursors.WaitCursor;
            
            base.OnLoad (e);
            
            // Preserve the original tool tip so that it can restored
            // when the mouse moves out of the list items.
            strOriginalCompatibleWizardsListBoxToolTip = availableWizardsToolTip.GetToolTip(compatibleWizardsListBox);

            Cursor.Current = Cursors.Default;
        }
        #endregion

        #region WrapTextToColumn (strToWrap, nWrapToColumn)
        /// <summary>
        /// Breaks a trimmed string into lines of about nWrapToColumn characters at runs of
        /// whitespace, dropping the whitespace at each break and joining lines with \n. Text at or
        /// under the limit, or text without whitespace, is returned trimmed and otherwise
        /// unchanged. Example with limit 7: aaa bbb ccc ddd becomes aaa bbb, ccc and ddd on three
        /// lines.
        /// </summary>
        public String WrapTextToColumn (String strToWrap, Int32 nWrapToColumn)
        {
            // Trim(null) removes all leading and trailing white-space characters, so the break
            // positions below are indices into the trimmed text.
            string strTrimmed = strToWrap.Trim(null);
            if (strTrimmed.Length > nWrapToColumn)
            {
                StringBuilder sbWrapped = new StringBuilder(255);
                Regex rMatchWordBreakWhiteSpace = new Regex(@"\s+");
                MatchCollection mtchs = rMatchWordBreakWhiteSpace.Matches(strTrimmed) ;
                if (mtchs.Count < 1)
                    return strTrimmed.Trim(null);

                // nLastNewLine is the index of the whitespace run that ended the previous line and
                // lenNewLine its length, so a line starts at their sum; nLastMatch and nLastLength
                // describe the break before the current one.
                int nLastNewLine, nStart, nLastMatch, nLastLength, lenNewLine, nLineStart, nLineLength, nMatchCount ;
                nLastNewLine = nStart = nLastMatch = nLastLength = lenNewLine = nLineStart = nLineLength = nMatchCount = 0 ;

                foreach (Match m in mtchs)
                {
                        nMatchCount++ ;
                        // Keep track of the previous break for future calculations
                        nLastMatch = nStart;
                        
                        // Update the index of this match
                        nStart = m.Index;

                        // The current line no longer fits within the wrap column
                        if ( nStart > nWrapToColumn + nLastNewLine + lenNewLine )
                        {
                            // The previous break lies on the current line, so the line ends there.
                            // In the example, the break at 11 exceeds 7, and the text up to the
                            // break at 7 is written as aaa bbb.
                            if ( nLastMatch != nLastNewLine )
                            {
                                // Append what fits up to the previous break
                                nLineStart = nLastNewLine + lenNewLine;
                                nLineLength = nLastMatch - lenNewLine - nLastNewLine;

                                sbWrapped.Append(strTrimmed.Substring(nLineStart, nLineLength));
                                sbWrapped.Append("\n");

                                nLastNewLine = nLastMatch;
                                lenNewLine = nLastLength;

                                // At the last break, the text up to it may still be too long for
                                // one line, so it is written as well; in the example, ccc is
                                // flushed because 11 - 0 > 7.
                                if ((nMatchCount == mtchs.Count) 
                                 && 
                                 ((nStart - nLineStart) > nWrapToColumn))
                                {
                                    // This is the last match and we still have to much
                                    // to fit in one line, so append the remaing characters
                                    // up to the current break point.

                                    nLineStart = nLastNewLine + lenNewLine;
                                    nLineLength = nStart - lenNewLine - nLastNewLine;

                                    sbWrapped.Append(strTrimmed.Substring(nLineStart, nLineLength));
                                    sbWrapped.Append("\n");

                                    nLastNewLine = nStart;
                                    lenNewLine = m.Length;
                                }
                            }
                            else
                            {
                                // No earlier break on this line, so append up to the current break
                                nLineStart = nLastNewLine + lenNewLine;
                                // A single word longer than the limit gets a line of its own
                                // instead of being split.
                                nLineLength = nStart - lenNewLine - nLastNewLine;

                                sbWrapped.Append(strTrimmed.Substring(nLineStart, nLineLength));
                                sbWrapped.Append("\n");

                                nLastNewLine = nStart;
                                lenNewLine = m.Length;
                            }
                        }

                        nLastLength = m.Length;
                }

                // Append anything which is left over because the break chars are
                // near the wrap limit.

                if ( nStart < strTrimmed.Length )
                {
                    // The tail after the last line break; in the example it starts at 11 + 1 and
                    // runs 15 - 11 - 1 = 3 characters, giving ddd.
                    nLineStart = nLastNewLine + lenNewLine;
                    nLineLength = strTrimmed.Length - nLastNewLine - lenNewLine;

                    sbWrapped.Append(strTrimmed.Substring(nLineStart, nLineLength));
                }

                return sbWrapped.ToString();
            }

            return strTrimmed.Trim(null);
        }
        #endregion

        #region SetClientLevel(nClientLevel)
        /// <summary>
        /// Replaces the level used by DoesClientLevelAllowRunning and returns the previous one as
        /// an int; it must be set before a scan to affect which wizards are listed.
        /// </summary>
        public Int32 SetClientLevel(Int32 nClientLevel)
        {
            Int32  nCurrentLevel ;

            nCurrentLevel = (int)eClientLevel ;
            eClientLevel = (ClientLevelFlags)nClientLevel ; 

            return nCurrentLevel ;
        }
        #endregion

        #region SetDeviceAsReadOnly( bDeviceIsReadOnly
        /// <summary>
        /// Switches between READ_ONLY and READ_WRITE and returns whether the previous mode was
        /// READ_ONLY. Call it before showing the form or scanning, because OnLoad, IsCompatible and
        /// LaunchModalFormHWND read the mode at those points.
        /// </summary>
        public Boolean SetDeviceAsReadOnly(Boolean bDeviceIsReadOnly)
        {
            Boolean bPrevDeviceIsReadOnly =  ( eAccessMode == AccessModes.READ_ONLY ) ? true: false ;

            eAccessMode =  (bDeviceIsReadOnly) ?  AccessModes.READ_ONLY : AccessModes.READ_WRITE;

            return bPrevDeviceIsReadOnly;
        }
        #endregion

        #region LoadWizardDlls()
        /// <summary>
        /// Starts Async_LoadWizardDLLs on a new thread and returns at once. A new Thread is a
        /// foreground thread by default, so process exit waits for it to finish.
        /// </summary>
        public static void LoadWizardDlls()
        {
            Trace.WriteLine("Entered BrowserForm::LoadWizardDLLs()");

            Thread trd = new Thread(new ThreadStart(Async_LoadWizardDLLs));
            trd.Start();

            Trace.WriteLine("Finished BrowserForm::LoadWizardDLLs()");
        }
        #endregion

        #region NodeSorter Class Definition
        /// <summary>
        /// Orders tree nodes by their text, ignoring case; both arguments must be TreeNode objects.
        /// </summary>
        public class NodeSorter : System.Collections.IComparer
        {
            public int Compare(object x, object y)
            {
                TreeNode tx = x as TreeNode;
                TreeNode ty = y as TreeNode;
                return string.Compare(tx.Text, ty.Text, true);
            }
        }
        #endregion

        #region SetDeviceAccessDetailsCache
        // This method will cache the following details with regard to the device access object,
        // so that we can optimize performance during filtering of the compatible wizards list:
        // Port, Brand Code, Family Code, Config Code, Custom Code, Revision,
        // Online.
        // -----------------------------------------------------------------------------------------
        protected void SetDeviceAccessDetailsCache()
        {
            // Any positive status from the device queries below throws; zero and negative statuses
            // are accepted and leave whatever the out parameter returned.
            if (deviceAccess == null)
                throw new Exception( GalroLiaResource.no_DA_fail_DAD );

            if (0 < deviceAccess.GetPortValue(out nPortNumber) )
                 throw new Exception (GalroLiaResource.fail_port_number );
            
             // The port number read first addresses every later query, so it must stay first.
             if (0 < deviceAccess.GetBrandCode(nPortNumber, out nBrandCode))
               throw new Exception( String.Format( GalroLiaResource.fail_brand_code, nPortNumber ));

            if (0 < deviceAccess.GetFamilyCode(nPortNumber, out nFamilyCode))
                throw new Exception(String.Format( GalroLiaResource.fail_family_code, nPortNumber )); 

            if (0 < deviceAccess.GetConfigCode(nPortNumber, out nConfigCode))
                throw new Exception(String.Format( GalroLiaResource.fail_config_code, nPortNumber  )); 

            if (0 < deviceAccess.GetCustomCode(nPortNumber, out nCustomCode))
                throw new Exception(String.Format( GalroLiaResource.fail_custom_code, nPortNumber  )); 

            int nMajorRev;
            int nMinorRev;
            string strRevision;
            if (0 < deviceAccess.GetProductRev(nPortNumber, out nMajorRev, out nMinorRev, out strRevision))
                throw new Exception(String.Format( GalroLiaResource.fail_custom_code, nPortNumber));

            try
            {
                // Parsed with the invariant culture so that a revision such as 2.003 reads the
                // same on machines that use a comma as the decimal separator; a non-numeric string
                // throws with that text in the message.
                dRevision = Double.Parse(strRevision, System.Globalization.NumberFormatInfo.InvariantInfo );
            }
            catch (System.Exception ex)
            {
                String strMsg = String.Format( GalroLiaResource.fail_convert_rev_string, strRevision, ex.Message) ;
                throw new Exception(strMsg);
            }

            if ( 0 < deviceAccess.IsDeviceOnline ( out bIsOnline) )
            {
                throw new Exception( GalroLiaResource.fail_online_status );
            }
        }
        #endregion

        #region IsAssemblyOKToUseHWND(hwnd, strAssembly)
        /// <summary>
        /// Decides whether a wizard file may run. It must first pass IsAssembly. It then passes if
        /// the file is on the wizard trust list, or if it has a valid Authenticode signature from a
        /// publisher on the publisher trust list. Otherwise the user is asked: declining returns
        /// false, and choosing to always trust adds the publisher to its list. Any exception shows
        /// a message and returns false.
        /// </summary>
        public Boolean IsAssemblyOKToUseHWND ( Int32 hwnd, string strAssembly )
        {
            string strMsg;

            try
            {
                if ( !IsAssembly(strAssembly) )
                    return false ;

                // The trust prompt: a wizard file or publisher on the trust list goes on, any other asks the user first.
                RADrvWizardTrustList trustedWizards = new RADrvWizardTrustList(RADrvWizardTrustList.TrustItemType.Wizard, 16);
                RADrvWizardTrustList trustedPublishers = new RADrvWizardTrustList(RADrvWizardTrustList.TrustItemType.Publisher, 16);
                AuthenticodeHelper authHelper = new AuthenticodeHelper();
                // The signature is checked once; the helper then supplies the publisher name for
                // both the trust lookup and the confirmation dialog.
                bool bSigned = authHelper.CheckAuthenticode(strAssembly) == AuthenticationResult.Success;
                if (trustedWizards.IsTrusted(strAssembly) || (bSigned && trustedPublishers.IsTrusted(authHelper.PublisherName)))
                    return true;
                RADrvWizardConfirm confirm = new RADrvWizardConfirm();
                // The confirmation dialog shows signer details only for signed files.
                if (bSigned) confirm.SetSignedWizardInfo(strAssembly, authHelper); else confirm.SetUnsignedWizardInfo(strAssembly);
                if (confirm.ShowDialog(new WindowWrapper(hwnd)) != DialogResult.OK)
                    return false;
                if (confirm.GetAlwaysTrustState())
                    trustedPublishers.AddTrustedItem(authHelper.PublisherName);
            }
            catch ( System.Exception ex )
            {
                strMsg = String.Format(GalroLiaResource.exception_in_generic, 
                         "GalroLia.BrowserForm.IsAssemblyOKToUseHWND",
                         ex.Message);
                System.Windows.Forms.MessageBox.Show(strMsg) ;
                return false ;
            }

            return true ;
        }

        #endregion

        #region IsCompatible(CompatibleDevicesAttribute cda)
        /// <summary>
        /// Matches one CompatibleDevicesAttribute against the cached device in order: online state,
        /// brand bits, access mode, then a search of its device entries, where the first entry that
        /// fits accepts the wizard. Brand codes are bit masks: a device with 0x5 shares a bit with
        /// a wizard's 0x4 and passes, but not with 0x2.
        /// </summary>
        protected Boolean IsCompatible ( CompatibleDevicesAttribute cda)
        {
            // 1 - Has the driveexplorer object been destroyed

            if ( deviceAccess == null )
                return false;

            // 1.5 - Verify that the device online status matches

            if  ( ( bIsOnline && ( cda.SupportedConnection == SupportedConnections.OFF_LINE ) )
              ||  ( !bIsOnline && ( cda.SupportedConnection == SupportedConnections.ON_LINE  ) ) )
                return false ;

            // 2 - Does the brand match for the device specified on port

            if ((nBrandCode & ( int ) cda.BrandCode) == 0)
                return false;

             // 3 - Does the the device's access mode match an allowed access mode for this wizard

            switch (eAccessMode)
            {
                case AccessModes.READ_ONLY:

                    // Only read only wizards allowed for read only devices

                    if (cda.AccessMode != AccessModes.READ_ONLY)
                        return false;

                    break;

                case AccessModes.READ_WRITE:

                    // Read only and read write wizards supported for read write devices

                    if ((cda.AccessMode != AccessModes.READ_WRITE) && ( cda.AccessMode != AccessModes.READ_ONLY ))
                        return false;

                    break;

                default:
 
                    // Unknown access type

                   return false;
            }

            // Within an entry, -1 acts as a wildcard for the family and config codes. Firmware is
            // either a minimum, so an entry of 2.0 accepts a device at 2.5, or an exact double
            // match, so it does not.
            foreach (Device d in cda.CompatibleDevices)
            {
                // 4 - Check the Family Code if neccessary

                if (( d.nFamilyCode == -1 ) || ( d.nFamilyCode == nFamilyCode ) )
                {
                    if  ((  (d.bFWVerIsMinimum)
                    && ( d.dFirmWareVersion <= dRevision ) )
                      || ( (!d.bFWVerIsMinimum)
                      && (d.dFirmWareVersion == dRevision) )
                     )
                      {
                        // 5 - Check the Configuration Code if neccessary

                        if ((d.nConfigCode == -1) || (d.nConfigCode == nConfigCode))
                        {
                            // 6 - Check the Custom Code if neccessary

                            if ((d.nCustomCode != -1 )
                            ||
                            (nCustomCode == 0))
                            {

                                // Combined with the test above, an entry with custom code -1
                                // matches only devices whose custom code is 0, while any other
                                // entry code must equal the device's code exactly.
                                if ((d.nCustomCode == -1) || (d.nCustomCode == nCustomCode))
                                {
                                    return true;
                                }
                            }
                        }
                     }
                } // End if
            } // End foreach

            return false;
        }
        #endregion

        #region IsConnectedUsing [eAllowedProtocols ]
        /// <summary>
        /// Offline devices pass for every protocol set. Online devices pass only if the current
        /// protocol shares a flag with the allowed set, and a failed protocol query rejects the
        /// wizard.
        /// </summary>
        protected Boolean IsConnectedUsing(ProtocolFlags eAllowedProtocols)
        {
             // Verify that the Driveexplorer object is still valid
            if (deviceAccess == null)
                return false; 
            
            // Determine the behavior based on the online status
            Boolean bOnline = false ;
            deviceAccess.IsDeviceOnline(out bOnline) ;
            if (!bOnline)
                return true;

            ProtocolFlags protocolCurrent;
            Int32 nRet = deviceAccess.GetProtocol(out protocolCurrent);
            
            // If the value cannot be retrieved it cannot be verified - not allowed
            if (nRet != 0)
                return false;

            // Check the bit fields for a match

            if ((protocolCurrent & eAllowedProtocols) != ProtocolFlags.NONE )
                return true;

            return false;

        }
        #endregion

        #region DoesClientLevelAllowRunning [ eRequestedClientLevel ]
        /// <summary>
        /// Allows a wizard when its requested levels and eClientLevel share at least one flag.
        /// </summary>
        protected Boolean DoesClientLevelAllowRunning(ClientLevelFlags eRequestedClientLevel)
        {
            if ((eRequestedClientLevel & eClientLevel) == ClientLevelFlags.NONE)
                return false;
            
            return true ;
        }
        #endregion

        #region DoesPlatformAllowRunning[ eWizardPlatform ]
        /// <summary>
        /// A wizard runs here only if its platform flags include WIN_32; the other flags are not
        /// considered.
        /// </summary>
        protected Boolean DoesPlatformAllowRunning( PlatformFlags eWizardPlatform )
        {
            if ((eWizardPlatform & PlatformFlags.WIN_32 ) == PlatformFlags.NONE )
                return false;

            return true;
        }
        #endregion 


        #region SetupCompatibleWizardsTreeBox
        /// <summary>
        /// Fills the tree from compatibleWizards: four fixed category roots, extra roots for any
        /// other wizard type name, and wizard leaves tagged with their CompatibleWizard. Empty
        /// fixed roots are then removed and the rest expanded.
        /// </summary>
        private void SetupCompatibleWizardsTreeBox()
        {
            // Setup The ImageList of icons for this tree view
            ImageList imLis = new ImageList();
            // Image 0 is the category folder icon; image 1, a 1x1 bitmap, is given to the wizard
            // leaves.
            imLis.Images.Add(GalroLiaResource.WizardFolder);
            imLis.Images.Add(new Bitmap(1, 1));
            CompatibleWizardsTreeBox.ImageList = imLis;
            CompatibleWizardsTreeBox.ImageIndex = -1;

            // Add the 4 wizard types except unknown to the tree view as root nodes.
            TreeNode tnWizardRoot = new TreeNode(WizardType.GetTypeName(WizardTypes.INITIALIZATION), 0, 0);
            // Name is set equal to the displayed type name so that Nodes.Find can locate the
            // category by a wizard's WizardType string.
            tnWizardRoot.Name = tnWizardRoot.Text;
            CompatibleWizardsTreeBox.Nodes.Add(tnWizardRoot);
            tnWizardRoot = new TreeNode(WizardType.GetTypeName(WizardTypes.PROPERTIES), 0, 0);
            tnWizardRoot.Name = tnWizardRoot.Text;
            CompatibleWizardsTreeBox.Nodes.Add(tnWizardRoot);
            tnWizardRoot = new TreeNode(WizardType.GetTypeName(WizardTypes.EDITING), 0, 0);
            tnWizardRoot.Name = tnWizardRoot.Text;
            CompatibleWizardsTreeBox.Nodes.Add(tnWizardRoot);
            tnWizardRoot = new TreeNode(WizardType.GetTypeName(WizardTypes.PUBLISHING), 0, 0);
            tnWizardRoot.Name = tnWizardRoot.Text;
            CompatibleWizardsTreeBox.Nodes.Add(tnWizardRoot);

            // Add all of the known wizards beneath their respective nodes,
            // unknown types get a root node of their own.
            foreach (CompatibleWizard cw in compatibleWizards)
            {
                // Find searches by Name through all levels, and the first hit is used.
                TreeNode[] tnWizardRoots = CompatibleWizardsTreeBox.Nodes.Find(cw.WizardType, true);
                TreeNode tnWizardRootSel = null;

                TreeNode tnWizardAdd = new TreeNode(cw.Description) ;
                // A type name with no matching node gets a root of its own, added after the fixed
                // roots.
                if (tnWizardRoots.Length == 0)
                {
                    tnWizardRootSel = new TreeNode(cw.WizardType);
                    tnWizardRootSel.Name = tnWizardRootSel.Text;
                    tnWizardRootSel.ImageIndex = 0;
                    CompatibleWizardsTreeBox.Nodes.Add(tnWizardRootSel);
                }
                else
                    tnWizardRootSel = tnWizardRoots[0];
                tnWizardAdd.Name = tnWizardAdd.Text;
                tnWizardAdd.ImageIndex = 1;
                tnWizardAdd.SelectedImageIndex = 1;
                tnWizardAdd.ToolTipText = cw.DescriptionTip;
                // The Tag is how ListWizardsHWND recovers the wizard from the chosen node.
                tnWizardAdd.Tag = cw;

                // Insert the new wizard in descending alphabetical order.
                int nPosition = 0;
                // Scans to the first child whose text sorts at or before the new text and inserts
                // there, keeping children in descending order; adding Apple to Gamma, Beta, Alpha
                // stops at Alpha and gives Gamma, Beta, Apple, Alpha.
                foreach (TreeNode tnCur in tnWizardRootSel.Nodes)
                {
                    if (tnWizardAdd.Text.CompareTo(tnCur.Text) >= 0)
                    {
                        break;
                    }
                    ++nPosition;
                }
                tnWizardRootSel.Nodes.Insert(nPosition, tnWizardAdd);
            }

            // Remove any root category nodes which have no children and expand all remaining categories.
            TreeNode tnRemove = null;
            // tnWizardRoot still points at the last fixed root, so the walk goes backwards over
            // the four fixed categories only; roots added for other types always have a child.
            while (tnWizardRoot != null)
            {
                tnRemove = tnWizardRoot;
                // PrevNode is read before Remove so that the walk continues past a removed node.
                tnWizardRoot = tnWizardRoot.PrevNode;
                if (tnRemove.Nodes.Count == 0)
                    CompatibleWizardsTreeBox.Nodes.Remove(tnRemove);
            }
            CompatibleWizardsTreeBox.ExpandAll();
        }
        #endregion

        #region compatibleWizardsListbox_SelectedIndexChanged[sender, e]
        /// <summary>
        /// The select button is usable only while a list item is selected.
        /// </summary>
        private void compatibleWizardsListBox_SelectedIndexChanged(object sender, EventArgs e)
        {

            if (this.compatibleWizardsListBox.SelectedIndex > -1)
                this.selectButton.Enabled = true;
            else
                this.selectButton.Enabled = false;
        }
        #endregion

        #region compatibleWizardsTreeBox_SelectedIndexChanged[sender, e]
        private void compatibleWizardsTreeBox_SelectedIndexChanged(object sender, TreeViewEventArgs e)
        {
            if (CompatibleWizardsTreeBox.SelectedNode == null)
            {
                this.selectButton.Enabled = false;
                return;
            }

            // Level 0 nodes are categories, so only wizard leaves enable the select button.
            if (CompatibleWizardsTreeBox.SelectedNode.Level > 0) 
                this.selectButton.Enabled = true;
            else
                this.selectButton.Enabled = false;
        }
        #endregion

        #region compatibleWizardsListbox_DoubleClick[sender, e]
        /// <summary>
        /// Double-clicking an item closes the dialog with OK, just as the select button would.
        /// </summary>
        private void compatibleWizardsListBox_DoubleClick(object sender, EventArgs e)
        {
            // Clear the seletion of this item when double click is outside the item space.
            if ((this.compatibleWizardsListBox.SelectedIndex > -1) && (this.compatibleWizardsListBox.Enabled))
            {
                // A double-click below the selected item's rectangle, in the empty part of the
                // list, clears the selection instead of choosing.
                Point pos = this.compatibleWizardsListBox.PointToClient(Control.MousePosition);
                Rectangle rectCurItem = this.compatibleWizardsListBox.GetItemRectangle(this.compatibleWizardsListBox.SelectedIndex);
                if (pos.Y > rectCurItem.Bottom)
                    this.compatibleWizardsListBox.SelectedIndex = -1;
            }

            if ( this.compatibleWizardsListBox.SelectedIndex < 0 )
                return;

            this.DialogResult = System.Windows.Forms.DialogResult.OK ;
            this.Close () ;
        }
        #endregion
        
        #region compatibleWizardsTreeBox_DoubleClickEventHandler[sender, e]
        private void compatibleWizardsTreeBox_DoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {
             if (CompatibleWizardsTreeBox.SelectedNode == null)
             {
                 this.selectButton.Enabled = false;
                 return;
             }

             // Double-clicking a category clears the selection instead of closing the dialog.
             if (CompatibleWizardsTreeBox.SelectedNode.Level == 0)
             {
                 CompatibleWizardsTreeBox.SelectedNode = null;
                 this.selectButton.Enabled = false;
                 return;
             }

             this.DialogResult = System.Windows.Forms.DialogResult.OK ;
             this.Close () ;
        }
        #endregion

        #region helpButton_Click(object sender, System.EventArgs e)
        /// <summary>
        /// Shows the not-implemented message from the resources.
        /// </summary>
        private void helpButton_Click(object sender, System.EventArgs e)
        {
            System.Windows.Forms.MessageBox.Show(GalroLiaResource.not_implemented);
        }
        #endregion

        #region compatibleWizardsListBox_MouseMove(object sender, MouseEventArgs e)
        /// <summary>
        /// Shows the description tip of the item under the pointer as the list box tooltip, and
        /// restores the original tooltip when the pointer is over no item.
        /// </summary>
        private void compatibleWizardsListBox_MouseMove(object sender, MouseEventArgs e)
        {
            bool bDisplayWizardToolTips = true;
            bool forceWriteToolTip = false;

            Point mousePos = compatibleWizardsListBox.PointToClient(Control.MousePosition);
            int nMatchingIndex = compatibleWizardsListBox.IndexFromPoint(mousePos);
            if (nMatchingIndex > -1)
            {
                CompatibleWizard cw = (CompatibleWizard)compatibleWizardsListBox.Items[nMatchingIndex];
                String strToolTipFinal;
                int nWordWrapColumnLength = 50;

                System.Text.RegularExpressions.Regex rDoubleSlash, rSingleSlash;

                // Don't word wrap the ToolTip if the \n is in the middle of the text.
                bool bWrapThisToolTip = true;

                // A tip that already holds a real newline is shown exactly as written.
                foreach (char ch in cw.DescriptionTip)
                {
                    if (ch == '\n')
                    {
                        bWrapThisToolTip = false;
                        break;
                    }
                }

                if (bWrapThisToolTip)
                {
                    // If the literal string (not an actual NewLine char) is 
                    // included in the ToolTip, replace it with NewLine so that
                    // the ToolTip is properly formatted.
                    rDoubleSlash = new System.Text.RegularExpressions.Regex(@"\\\\n");
                    // rDoubleSlash matches two backslashes before n and rSingleSlash one backslash
                    // before n. Only tips with single escaped newlines have them turned into real
                    // line breaks; all other tips are wrapped at 50 columns.
                    rSingleSlash = new System.Text.RegularExpressions.Regex(@"\\n");

                    if (!(rDoubleSlash.IsMatch(cw.DescriptionTip)) 
                       &&
                       (rSingleSlash.IsMatch(cw.DescriptionTip)))
                       strToolTipFinal = rSingleSlash.Replace(cw.DescriptionTip, "\n");
                    else
                        strToolTipFinal = WrapTextToColumn(cw.DescriptionTip , nWordWrapColumnLength);
                }
                else
                {
                    strToolTipFinal = cw.DescriptionTip;
                }

                // When the text changes, a non-empty tooltip is cleared first, so moving between
                // items takes two mouse moves: the first clears the old text and the next sets the
                // new one.
                if (availableWizardsToolTip.GetToolTip(compatibleWizardsListBox) != strToolTipFinal || forceWriteToolTip)
                {
                    if ((availableWizardsToolTip.GetToolTip(compatibleWizardsListBox) == "") || (bDisplayWizardToolTips == false))
                    {
                        availableWizardsToolTip.SetToolTip(compatibleWizardsListBox, strToolTipFinal);
                        return;
                    }
                    else
                    {
                        availableWizardsToolTip.SetToolTip(compatibleWizardsListBox, "");
                        return;
                    }
                }

            }
            else if (availableWizardsToolTip.GetToolTip(compatibleWizardsListBox) != strOriginalCompatibleWizardsListBoxToolTip)
            {

                availableWizardsToolTip.SetToolTip(compatibleWizardsListBox, strOriginalCompatibleWizardsListBoxToolTip);

            }
        }
        #endregion

        #region Async_LoadWizardDLLs
        /// <summary>
        /// Runs on the thread started by LoadWizardDlls. It scans the same folder as
        /// GetCompatibleWizards, loads every qualifying assembly, and builds a resource manager on
        /// each assembly's first type to request a key whose result is discarded. Every exception
        /// is swallowed.
        /// </summary>
        static void Async_LoadWizardDLLs()
        {
            Trace.WriteLine("Entered BrowserForm::Async_LoadWizardDLLs()");

            try
            {

                // 3 - Search for dlls are exes in the directory where this assembly is located

                Assembly executingAssembly = System.Reflection.Assembly.GetExecutingAssembly ();
                string strAssemblyPath = System.IO.Path.GetDirectoryName(executingAssembly.Location);

                if (!System.IO.Directory.Exists(strAssemblyPath))
                    return ;

                List<string> dirs = new List<string>();
                dirs.AddRange(System.IO.Directory.GetFiles(strAssemblyPath, "*.dll"));
                dirs.AddRange(System.IO.Directory.GetFiles(strAssemblyPath, "*.exe"));

                // Examine each file found in this folder
                foreach (string dir in dirs)
                {
                    if (IsAssembly(dir))
                    {
                        // The file is an assembly so check it for valid wizard attributes 
                        Assembly AOIW = System.Reflection.Assembly.LoadFrom(dir);
                        if (AOIW != null)
                        {
                            Type[] AType = null;
                            try
                            {
                                AType = AOIW.GetTypes();
                            }
                            catch (System.Reflection.ReflectionTypeLoadException ex1)
                            {
                                // Type-load and bad-image failures skip the file without a trace
                                // message; other exceptions are traced.
                                String strDummy = ex1.ToString()  ;
                                continue;
                            }
                            catch ( BadImageFormatException ex2 )
                            {
                                String strDummy = ex2.ToString() ;
                                continue;
                            }
                            catch (System.Exception ex)
                            {
                                String strErrMessage = String.Format( GalroLiaResource.fail_get_types_assembly, dir, ex.Message);
                                System.Diagnostics.Trace.WriteLine
                                ( strErrMessage); 
                                System.Diagnostics.Trace.WriteLine (ex.ToString() );
                                continue;
                            }

                            if (( AType != null ) && ( AType.Length > 0))
                            {
                                ComponentResourceManager compRsrcs = null;
                                try
                                {
                                    compRsrcs = new ComponentResourceManager(AType[0]);
                                    String strTemp =  compRsrcs.GetString("h");
                                    // Don't care if resource exists or not - just trying to make sure that resource library is loaded
                                }
                                catch
                                {}
                            }

                        }
                    }
                }

            }
            catch
            {
                // A failure outside the per-file handling ends the whole preload, leaving a
                // warning in the trace.
                Trace.WriteLine("Warning - Caught exception in BrowserForm::Async_LoadWizardDLLs()");
                return;
            }

            Trace.WriteLine("Finished BrowserForm::Async_LoadWizardDLLs()");
        }
        #endregion 
    }
}
