/*
 * Shows a device's drive tree beside a diagram viewer as a wizard window. Construction restores
 * saved window and splitter sizes from this assembly's config file, and loading is posted to run
 * after OnLoad behind a loading panel. Each DiagramsAdded event raises a counter and posts
 * SelectDiagram, each viewer InitializeFinished lowers it, and the panel is hidden when it reaches
 * zero. Hiding or closing posts WM_DIAGRAMSCLOSED to the window handle captured in Show; closing
 * also cancels pending loading and saves the sizes.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using ZenmeTro;
using SylaTec;
using ValnoZa;
using GalroLia;
using System.Reflection;
using System.Configuration;
using System.Runtime.InteropServices;
using System.Threading;
using System.Resources;

namespace DiagramWizard
{
    [ZenmeTro.WizardType(WizardTypes.Other)]
    [ZenmeTro.SupportedPlatforms(PlatformFlags.WIN_32)]
    [ZenmeTro.SupportedClientLevels(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2)]
    [ZenmeTro.SupportedProtocols(~ProtocolFlags.NONE)]
    [ZenmeTro.SupportedClientVersion("-2,-2,-2,-2")]
    [ZenmeTro.WizardDescTip("DiagramWizard.Properties.Resources", typeof(DiagramForm))]
    [ComVisible(false)]
    public partial class DiagramForm : RADrvAPIForm, ICOMCompatibleWizard
    {
        /// <summary>
        /// WM_DIAGRAMSCLOSED is 0x8000 + 0x16 = 0x8016 and WM_PARAMETERLISTCLOSED is 0x8015; only
        /// the first is posted in this class.
        /// </summary>
        private enum messages
        {
            WM_APP = 0x8000,
            WM_DIAGRAMSCLOSED = WM_APP + 0x016,
            WM_PARAMETERLISTCLOSED = WM_APP + 0x015
        }

        #region P/Invoke

        /// <summary>
        /// PostMessage queues the message and returns at once, so the host handles it after this
        /// call has returned.
        /// </summary>
        [DllImport("USER32.dll", EntryPoint = "PostMessage")]
        private static extern IntPtr PostMessage(IntPtr hWnd, int msg, int wp, int lp);

        #endregion

        #region Descriptions

        public String WizardDescription
        {
            [DebuggerStepThrough]
            get { return My.Resources.Resources.WizardDescription; }
        }

        public String WizardToolTips
        {
            [DebuggerStepThrough]
            get { return My.Resources.Resources.WizardToolTips; }
        }

        #endregion

        /// <summary>
        /// Set through SetActivePort before loading; SelectDiagram uses it to pick the port whose
        /// diagram is selected first.
        /// </summary>
        private Int32 m_nActivePort;
        public bool CanClose;
        #region Constructors

        /// <summary>
        /// Unlike the public constructor, this one has no DeviceAccess and does not restore saved
        /// sizes.
        /// </summary>
        private DiagramForm()
        {
            // Captured on the constructing thread; InitializeFinished uses it to hide the loading
            // panel.
            m_mainInvoker = ThreadInvoker.Current;
            InitializeComponent();
            // Read after InitializeComponent so it holds the resource-applied title that
            // TitleSuffix appends to.
            m_TitleBase = Text;

            AsyncControl.CreateControl();
        }

        public DiagramForm(DeviceAccess da)
            : base(da)
        {
            m_mainInvoker = ThreadInvoker.Current;

            InitializeComponent();
            m_TitleBase = Text;

            // Runs after InitializeComponent so saved sizes override the designer's.
            UpdateFormSizes();

            AsyncControl.CreateControl();
        }

        #endregion

        #region Event Handlers

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // BeginInvoke queues DoLoad behind the current message, so OnLoad returns and the form
            // can appear before loading starts.
            BeginInvoke(new ThreadStart(DoLoad));
        }

        private void DoLoad()
        {
            LoadingPanel.Visible = true;
            // DoEvents lets the loading panel paint before the tree or diagram work occupies the
            // UI thread.
            Application.DoEvents();

            // On the first pass the device is only added to the tree; when it is already there,
            // diagram adding starts, the viewer initializes and the active port's diagram is
            // selected.
            if (!driveTreeView1.Nodes.Contains(DeviceAccessObj))
            {
                driveTreeView1.Nodes.Add(DeviceAccessObj);
            }
            else
            {
                diagramSet1.DiagramRoots.BeginAdd(DeviceAccessObj);

                diagramViewer1.InitializeAll();

                SelectDiagram();
            }
        }

        #endregion

        #region ICOMCompatibleWizard

        DialogResult ICOMCompatibleWizard.ShowDialog()
        {
            return base.ShowDialog();
        }

        DialogResult ICOMCompatibleWizard.ShowDialog(IWin32Window b)
        {
            return base.ShowDialog(b);
        }

        private IntPtr m_parentHwnd = IntPtr.Zero;
        /// <summary>
        /// Declared with new rather than override, so the parent handle is captured only when Show
        /// is called through a DiagramForm reference.
        /// </summary>
        public new void Show(IWin32Window window)
        {
            m_parentHwnd = window.Handle;
            base.Show(window);
        }

        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            diagramSet1.SetUpdateParameters(Visible);
            // With no Show(window) call the handle stays zero and hiding posts nothing.
            if (m_parentHwnd != IntPtr.Zero && !Visible)
                try { PostMessage(m_parentHwnd, (int)messages.WM_DIAGRAMSCLOSED, 0, 0); } catch (TypeLoadException) { } // no user32 here: no host window to tell
        }

        public Boolean WizardCanLaunch
        {
            // Reports false once the form is disposed or any dialog result has been set.
            [DebuggerStepThrough]
            get { return !IsDisposed && DialogResult == DialogResult.None; }
        }

        public void SetActivePort(Int32 nPortNumber)
        {
            m_nActivePort = nPortNumber;
        }
        #endregion

        #region ICOMCompatibleWizard Members

        public String TitleSuffix
        {
            [DebuggerStepThrough]
            get { return m_TitleSuffix; }
            [DebuggerStepThrough]
            set
            {
                m_TitleSuffix = value;
                // Rebuilt from the base title each time so suffixes do not pile up: base T with
                // suffix S gives "T - S", and an empty or null suffix gives plain T.
                String newTitle = m_TitleBase;
                if (!String.IsNullOrEmpty(m_TitleSuffix))
                {
                    newTitle = newTitle + " - " + m_TitleSuffix;
                }
                this.Text = newTitle;
            }
        }

        private String m_TitleSuffix = "";
        private String m_TitleBase = "";

        /// <summary>
        /// After the base close, flags pending diagram adding and viewer initialization to cancel,
        /// writes the current sizes to the config file and posts WM_DIAGRAMSCLOSED to the captured
        /// parent handle.
        /// </summary>
        protected override void OnClosed(EventArgs e)
        {
            base.OnClosed(e);

            diagramSet1.CancelDiagramAdd = true;
            diagramViewer1.CancelInitialization = true;

            UpdateConfigFileSizes();

            try { PostMessage(m_parentHwnd, (int)messages.WM_DIAGRAMSCLOSED, 0, 0); } catch (TypeLoadException) { }

            GC.Collect();
            GC.Collect();
        }
        #endregion



        #region Wizard Resizing

        /// <summary>
        /// Dispose(false) skips components.Dispose(), so the finalizer does not touch other managed
        /// objects.
        /// </summary>
        ~DiagramForm()
        {
            if (!IsDisposed)
            {
                Dispose(false);
            }
        }

        /// <summary>
        /// Reads the config file tied to this assembly's location. Each entry must parse as a
        /// non-negative integer; a missing or unparsable one leaves the designer size. Width and
        /// height are capped at 1000: a saved FormWidth of 1200 gives 1000, while "-5" fails the
        /// parse and is ignored.
        /// </summary>
        private void UpdateFormSizes()
        {
            Configuration config = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location);

            UInt32 width;

            String setting = "FormWidth";
            if (config.AppSettings.Settings[setting] != null)
            {
                if (UInt32.TryParse(config.AppSettings.Settings[setting].Value, out width))
                {
                    this.Width = Math.Min((Int32)width, 1000);
                }
            }

            setting = "FormHeight";
            if (config.AppSettings.Settings[setting] != null)
            {
                if (UInt32.TryParse(config.AppSettings.Settings[setting].Value, out width))
                {
                    this.Height = Math.Min((Int32)width, 1000);
                }
            }

            // Example: a split container 800 wide with Panel2MinSize 25 and SplitterWidth 4 limits
            // the splitter to 771.
            setting = "SplitPanel1Width";
            if (config.AppSettings.Settings[setting] != null)
            {
                if (UInt32.TryParse(config.AppSettings.Settings[setting].Value, out width))
                {
                    // The splitter position is clamped so the second panel keeps its minimum size.
                    splitContainer1.SplitterDistance = Math.Min((Int32)width, splitContainer1.Width - splitContainer1.Panel2MinSize - splitContainer1.SplitterWidth);
                }
            }

        }

        /// <summary>
        /// Writes all three values and saves once; width and height are stored uncapped, and
        /// UpdateFormSizes applies the 1000 limit on the next read.
        /// </summary>
        private void UpdateConfigFileSizes()
        {
            Configuration config = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location);

            String setting = "FormWidth";
            SaveSetting(config, setting, Width.ToString());

            setting = "FormHeight";
            SaveSetting(config, setting, Height.ToString());

            setting = "SplitPanel1Width";
            SaveSetting(config, setting, splitContainer1.SplitterDistance.ToString());

            config.Save();
        }

        /// <summary>
        /// Adds the key when absent and overwrites its value otherwise.
        /// </summary>
        private void SaveSetting(Configuration config, String setting, String value)
        {
            if (config.AppSettings.Settings[setting] == null)
            {
                config.AppSettings.Settings.Add(setting, value);
            }
            else
            {
                config.AppSettings.Settings[setting].Value = value;
            }
        }
        #endregion

        

        #region ICOMDiagramWizard

        public Boolean DiagramExists(Int32 port)
        {
            return diagramSet1.DiagramExists(DeviceAccessObj, port);
        }

        #endregion

        private void zoomInToolStripButton_Click(object sender, EventArgs e)
        {
            diagramViewer1.ZoomIn();
            // Re-enables the buttons from the viewer's limits after every zoom step, so each one
            // greys out at its end of the range.
            UpdateZoomButtons();
        }

        private void zoomOutToolStripButton_Click(object sender, EventArgs e)
        {
            diagramViewer1.ZoomOut();
            UpdateZoomButtons();
        }

        private void UpdateZoomButtons()
        {
            zoomInToolStripButton.Enabled = diagramViewer1.CanZoomIn();
            zoomOutToolStripButton.Enabled = diagramViewer1.CanZoomOut();
        }

        private void diagramSet1_DiagramsAdded(object sender, DiagramSetCollectionChange e)
        {
            // The counter is changed with Interlocked and the selection is marshalled with
            // BeginInvoke, so this handler can run off the form's thread; events that arrive
            // before the handle exists are counted but select nothing, since BeginInvoke needs a
            // handle.
            Interlocked.Increment(ref m_AddedDiagrams);

            if (IsHandleCreated)
            {
                BeginInvoke(new SelectDiagram_del(SelectDiagram));
            }
        }

        private delegate void SelectDiagram_del();
        private void SelectDiagram()
        {
            // Leaves the selected node alone when it already names a diagram; otherwise selects
            // the active port's entry, with -1 as the diagram part of the ID.
            if (driveTreeView1.SelectedNode == null ||
                driveTreeView1.SelectedNode.TreeNodeID.Diagram < 0)
            {
                Boolean success;
                driveTreeView1.SelectNode(new TreeNodeID(new DiagramID(DeviceAccessObj, m_nActivePort, -1)), out success);   
            }
        }

        private Int32 m_AddedDiagrams = 0;

        private Control AsyncControl = new Control();
        private ThreadInvoker m_mainInvoker;
        private void diagramViewer1_InitializeFinished(object sender, EventArgs e)
        {
            // Pairs with the increment in DiagramsAdded: after two additions the counter goes 2,
            // then 1, then 0 on the second finish, and only then is the panel hidden, allowing up
            // to three minutes for the invoke.
            if (Interlocked.Decrement(ref m_AddedDiagrams) == 0)
            {
                m_mainInvoker.TryThreadInvoke(
                    TimeSpan.FromMinutes(3), 
                    new ThreadStart(() => LoadingPanel.Visible = false),
                    null);
            }
        }
    }
}
