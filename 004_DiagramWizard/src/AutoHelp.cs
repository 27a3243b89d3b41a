/*
 * Extends any WinForms control with an F1 help hookup. Turning UseAutoHelp on for a control
 * subscribes its HelpRequested event and records a .chm name built from the help folder and the
 * calling module's base name, or OverrideHelpFileName when set. The folder is recomputed by
 * SetupHelpFilePath whenever one of the three Help Settings properties is assigned, either from
 * the calling assembly's directory or from a registry value. On F1 or RequestHelp, GetValues
 * climbs the parent chain to the nearest registered control and builds a topic name from the
 * control and form names. GetFile then picks the first language variant of the file that exists,
 * and Help.ShowHelp opens that topic.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using System.ComponentModel;
using Microsoft.Win32;

namespace DiagramWizard
{
    [ProvideProperty("UseAutoHelp", typeof(Control))]
    public partial class AutoHelp : Component, IExtenderProvider
    {
        #region Member Variables
        /// <summary>
        /// Registry key and value that name the help folder; both must be non-empty before the
        /// registry lookup runs.
        /// </summary>
        private String  m_RegistryKeyPath;
        private String  m_RegistryKeyValue;
        /// <summary>
        /// When true, the help folder is the calling assembly's directory and both registry getters
        /// report an empty string.
        /// </summary>
        private Boolean m_UseLocalPath;
        #endregion

        #region Dictionaries
        /// <summary>
        /// Maps each registered control to the .chm name computed for it in SetupEvent; GetValues
        /// reads only this map, so an unregistered control gets help only through a registered
        /// ancestor.
        /// </summary>
        private Dictionary<Control, String> m_BaseHelpFileName = new Dictionary<Control,String>();
        /// <summary>
        /// Holds only controls switched on; a false setting is stored as absence, so ContainsKey is
        /// the whole on/off state.
        /// </summary>
        private Dictionary<Control, bool>   m_UseAutoHelp      = new Dictionary<Control, bool>();
        /// <summary>
        /// Help folder with a trailing backslash, or empty, in which case GetFile tests names
        /// relative to the process's current directory.
        /// </summary>
        private String m_HelpFilePath = "";
        #endregion

        public AutoHelp()
        {
            InitializeComponent();
        }

        public AutoHelp(IContainer container)
        {
            // Adding itself to the container lets the container dispose this component along with
            // its owner.
            container.Add(this);

            InitializeComponent();
        }

        #region Properties

        /// <summary>
        /// RefreshProperties.All makes the property grid reread every property after a change,
        /// because setting this clears UseLocalPath and changes what the registry getters return.
        /// </summary>
        [RefreshProperties(RefreshProperties.All)]
        [Description("The path to the registry entry to find the path for the help file")]
        [Category("Help Settings")]
        public String RegistryKeyPath
        {
            [DebuggerStepThrough]
            get
            {
                if (m_UseLocalPath)
                {
                    return string.Empty;
                }

                return m_RegistryKeyPath;
            }
            [DebuggerStepThrough]
            set
            {
                // Assigning a registry setting switches back to registry mode, so whichever of
                // UseLocalPath or a registry property is set last decides where help is looked up.
                m_UseLocalPath = false;
                m_RegistryKeyPath = value;
                // On the first of the two registry assignments the other is still empty, so
                // SetupHelpFilePath leaves the folder empty; the lookup only succeeds once both
                // are set.
                SetupHelpFilePath();
            }
        }

        [RefreshProperties(RefreshProperties.All)]
        [Description("The registry value to find the path for the help file")]
        [Category("Help Settings")]
        public String RegistryKeyValue
        {
            [DebuggerStepThrough]
            get
            {
                if (m_UseLocalPath)
                {
                    return string.Empty;
                }

                return m_RegistryKeyValue;
            }
            [DebuggerStepThrough]
            set
            {
                m_UseLocalPath = false;
                m_RegistryKeyValue = value;
                SetupHelpFilePath();
            }
        }

        [RefreshProperties(RefreshProperties.All)]
        [DefaultValue(false)]
        [Description("Whether to use the local path instead of a registry path")]
        [Category("Help Settings")]
        public Boolean UseLocalPath
        {
            [DebuggerStepThrough]
            get
            {
                return m_UseLocalPath;
            }
            [DebuggerStepThrough]
            set
            {
                m_UseLocalPath = value;
                SetupHelpFilePath();
            }
        }

        /// <summary>Base name of the help file in place of the caller's module name (empty: the module name).</summary>
        [Category("Help Settings")]
        public String OverrideHelpFileName { get; set; }

        #endregion

        #region IExtenderProvider Members

        /// <summary>
        /// True registers the control and false unregisters it; SetupEvent then subscribes or
        /// unsubscribes the handler and records or drops the .chm name.
        /// </summary>
        public void SetUseAutoHelp(Control extendee, Boolean value)
        {
            if (value)
            {
                m_UseAutoHelp[extendee] = value;
            }
            else
            {

                m_UseAutoHelp.Remove(extendee);
            }

            SetupEvent(extendee);
        }

        /// <summary>
        /// Found by name by the designer serializer, so only switched-on controls get a
        /// SetUseAutoHelp line in generated code.
        /// </summary>
        private bool ShouldSerializeUseAutoHelp(Control extendee)
        {
            return m_UseAutoHelp.ContainsKey(extendee);
        }

        private void ResetUseAutoHelp(Control extendee)
        {
            m_UseAutoHelp.Remove(extendee);
            SetupEvent(extendee);
        }

        [Category("Help Settings")]
        [Description("Turns on help for this control")]
        public Boolean GetUseAutoHelp(Control extendee)
        {
            return m_UseAutoHelp.ContainsKey(extendee);
        }

        /// <summary>
        /// In design mode nothing is hooked and no file name is recorded.
        /// </summary>
        private void SetupEvent(Control extendee)
        {
            if (this.DesignMode)
            {
                return;
            }

            if (m_UseAutoHelp.ContainsKey(extendee))
            {
                extendee.HelpRequested += new HelpEventHandler(extendee_HelpRequested);

                String baseHelpFileName = String.Empty;

                // Frame 0 is this method and frame 1 is SetUseAutoHelp or ResetUseAutoHelp, so
                // frame 2 is their caller, such as a form's InitializeComponent; the help file
                // takes that caller's module name.
                StackFrame frame = new StackFrame(2);
                FileInfo file = new FileInfo(frame.GetMethod().Module.FullyQualifiedName);

                // Example: a caller module named DiagramWizard.dll with folder F\ and no override
                // gives F\DiagramWizard.chm; with override Extra it gives F\Extra.chm.
                baseHelpFileName = m_HelpFilePath + (string.IsNullOrEmpty(OverrideHelpFileName) ? file.Name.Substring(0, file.Name.Length - file.Extension.Length) : OverrideHelpFileName) + ".chm";

                m_BaseHelpFileName[extendee] = baseHelpFileName;
            }
            else
            {
                // A new delegate for the same method and instance removes the earlier
                // subscription, since delegates compare by target and method.
                extendee.HelpRequested -= new HelpEventHandler(extendee_HelpRequested);

                m_BaseHelpFileName.Remove(extendee);
            }
        }

        #endregion

        #region Event Handlers
        /// <summary>
        /// RequestHelp calls this with null event args, which are never read here; an empty result
        /// from GetFile ends without showing anything.
        /// </summary>
        private void extendee_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            Control control = sender as Control;

            if (control == null)
            {
                return;
            }

            String baseHelpFileName, helpString;
            GetValues(control, out baseHelpFileName, out helpString);

            String actualHelpFileName = GetFile(baseHelpFileName);

            if (string.IsNullOrEmpty(actualHelpFileName))
            {
                return;
            }

            // Opens the .chm with no parent window and navigates to the topic in helpString, for
            // example okButton_DiagramForm.htm.
            Help.ShowHelp(null, actualHelpFileName, HelpNavigator.Topic, helpString);
        }
        #endregion

        #region Methods
        private void SetupHelpFilePath()
        {
            // Reset first so every early return below leaves an empty folder rather than a stale
            // one.
            m_HelpFilePath = "";

            if (DesignMode)
            {
                return;
            }

            if (m_UseLocalPath)
            {
                // Frame 0 is this method and frame 1 the property setter, so frame 2 is whoever
                // assigned the property; the folder is that caller's assembly directory.
                StackFrame frame = new StackFrame(2);
                string filename = frame.GetMethod().DeclaringType.Assembly.Location;

                FileInfo fi = new FileInfo(filename);
                // DirectoryName has no trailing separator, so one is added before file names are
                // appended.
                m_HelpFilePath = fi.DirectoryName + "\\";
                return;
            }

            if (string.IsNullOrEmpty(m_RegistryKeyPath) ||
                string.IsNullOrEmpty(m_RegistryKeyValue))
            {
                return;
            }

            // Registry.GetValue returns the default "" when the value is missing and null when the
            // key is missing; then there is no help folder and F1 finds no file.
            String path = Registry.GetValue(m_RegistryKeyPath, m_RegistryKeyValue, "") as String;

            if (string.IsNullOrEmpty(path))
            {
                return;
            }

            m_HelpFilePath = path + "\\";
        }

        /// <summary>
        /// Returns the full path to the help file to use
        /// It first looks in the given path first for the language specific one,
        /// then the language neutral one, and finally using English
        /// </summary>
        /// <returns>Full path of the correct help file to use</returns>
        private String GetFile(String baseHelpFileName)
        {
            // The folder part of the stored name is dropped and candidates are rebuilt from the
            // current m_HelpFilePath, so a folder change after registration still takes effect.
            FileInfo baseFile = new FileInfo(baseHelpFileName);
            String baseName = baseFile.Name.Substring(0, baseFile.Name.Length - baseFile.Extension.Length);

            String language = LCID.GetLanguageText(CultureInfo.CurrentUICulture.LCID);
            String neutral = "ENU";

            // With stored name DiagramWizard.chm and language suffix L, the tries are
            // F\DiagramWizardL.chm, then F\DiagramWizard.chm, then F\DiagramWizardENU.chm; the
            // first that exists wins.
            String retString = m_HelpFilePath + baseName + language + baseFile.Extension;

            if (!File.Exists(retString))
            {
                retString = m_HelpFilePath + baseName + baseFile.Extension;

                if (!File.Exists(retString))
                {
                    retString = m_HelpFilePath + baseName + neutral + baseFile.Extension;

                    if (!File.Exists(retString))
                    {
                        return "";
                    }
                }
            }

            return retString;
        }

        private void GetValues(Control extendee, out String baseHelpFileName, out String helpString)
        {
            Control currentControl = extendee;
            baseHelpFileName = String.Empty;
            helpString = String.Empty;

            // Stops at the first control with a stored name, so the nearest registered ancestor's
            // file is used.
            while (currentControl != null && !m_BaseHelpFileName.ContainsKey(currentControl))
            {
                currentControl = currentControl.Parent;
            }

            if (currentControl == null)
            {
                return;
            }

            if (!m_BaseHelpFileName.ContainsKey(currentControl))
            {
                return;
            }

            baseHelpFileName = m_BaseHelpFileName[currentControl];

            // The topic always uses the name of the control asked about, even when the file came
            // from an ancestor: okButton on form DiagramForm gives okButton_DiagramForm.htm, and
            // the form itself gives DiagramForm.htm.
            String controlName = extendee.Name;

            Form extendeeForm = extendee.FindForm();

            if (extendeeForm != null && extendeeForm != extendee)
            {
                controlName += "_" + extendeeForm.Name;
            }

            helpString = controlName + ".htm";
        }

        public void RequestHelp(Control control)
        {
            // Skips controls with no registered ancestor; a found name does not mean the file
            // exists, so GetFile may still show nothing.
            if (!IsHelpAvailable(control))
            {
                return;
            }

            extendee_HelpRequested(control, null);
        }

        public Boolean IsHelpAvailable(Control control)
        {
            String filename, anchor;

            GetValues(control, out filename, out anchor);
            // Only checks that a name was recorded, not that any variant of the file exists on
            // disk.
            return !(String.IsNullOrEmpty(filename));
        }

        /// <summary>
        /// Every Control can take the UseAutoHelp property; other components cannot.
        /// </summary>
        public bool CanExtend(object extendee)
        {
            return (extendee is Control);
        }

        #endregion
    }
}
