/*
 * Lets the user pick one drive parameter: a drive tree on the left and, for the selected group or
 * list node, a two-column list of parameter numbers and names on the right. Parameter details come
 * from a WizardParameters object shared by every selector on the same form and device access. Rows
 * whose details are unknown are queued in UnreadItems, and a single static background thread is
 * signalled through SelectorsToUpdate and UpdateThreadWait. Its results come back through
 * ParameterInfoUpdated and HiddenParamRangeFound and are posted to the UI thread through
 * m_mainInvoker, which fill in or remove rows. Initialize must run first, because the tree handler
 * leaves the list empty while m_AllParameterInfo is null. Selection changes flow through
 * SelectedParameter and the list and raise SelectedParameterChanged, and a find box searches both
 * columns with wraparound.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using System.Diagnostics.CodeAnalysis;
using System.Collections;
using System.Diagnostics;
using System.ComponentModel;
using System.Drawing;
using System.Threading;
using System.Security.Permissions;

namespace SylaTec
{
    /// <summary>
    /// The control provides the user with selecting a parameter from the drive.
    /// The control consists of two panels where the left panel is the drive tree
    /// view panel and the right panel is the parameter list view panel. If the user
    /// selects a group or a list node from the tree view panel then the list of all
    /// parameters within the group/list is provided in the parameter list view panel.
    /// The selection of the parameter can be done from the parameter list view panel by
    /// clicking on any row. The row value on the specific parameter is highlighted once
    /// it is selected.
    /// A parameter can be preselected by setting the property 'SelectedParameter'
    /// of type 'ParameterID', which also queries the currently selected parameter.
    /// The value of the control changes as soon as the user selects a different
    /// parameter from the list.
    /// </summary>
    public class ParameterSelector : UserControl
    {
        #region Private static references
        /// <summary>
        /// Cache shared by all instances, keyed by form and device access. It holds weak
        /// references, so a WizardParameters can be collected once no selector keeps it in
        /// m_AllParameterInfo, and Initialize then replaces the dead entry with a new one.
        /// </summary>
        static Dictionary<APIFormDA_ID, WeakReference> m_ParamInfoRepository
            = new Dictionary<APIFormDA_ID,WeakReference>();
        /// <summary>
        /// The one updater thread for all selectors. Initialize starts a new one only when this is
        /// null, no longer alive, or WizardParameters.m_bThreadRunning is false.
        /// </summary>
        static Thread m_UpdatingThread = null;
        #endregion

        #region Private members
        /// <summary>
        /// Parameter still waiting to be shown as selected. It is cleared to null once it is found
        /// or given up, and TrySelectParameter compares it with m_CurrentlySelectedParameter to
        /// detect that something else was chosen in the meantime.
        /// </summary>
        ParameterID m_ToSelectParameter;
        bool m_IncludeReadOnlyParameters = true;
        bool m_OnlyVirtuals = true;
        bool m_IncludeDiagnostics = true;

        /// <summary>
        /// Value returned by SelectedParameter. It becomes null when the chosen tree node holds no
        /// parameters or a requested parameter cannot be found.
        /// </summary>
        ParameterID m_CurrentlySelectedParameter = new ParameterID();
        /// <summary>
        /// Point where reading should resume: the first still-unread row at or below the top
        /// visible row. It is reassigned under lock(this) after each list rebuild and on every
        /// scroll.
        /// </summary>
        internal LinkedListNode<ParameterID> CurrentItemToRead;

        /// <summary>
        /// Row for each listed parameter, rebuilt on every tree selection. Selection and the
        /// background updates use it to find a row without scanning the list.
        /// </summary>
        Dictionary<ParameterID, ListViewItem> m_ItemsForParameters
         = new Dictionary<ParameterID, ListViewItem>();

        /// <summary>
        /// Parameters whose info was unknown when the list was built, in list order. Each row's Tag
        /// holds the same LinkedListNode, so a node whose List is null is no longer pending.
        /// </summary>
        internal LinkedList<ParameterID> UnreadItems = new LinkedList<ParameterID>();

        /// <summary>
        /// Shared parameter info, null until Initialize gets a form and assigns it.
        /// </summary>
        internal WizardParameters m_AllParameterInfo;
        /// <summary>
        /// Last find text that matched a row; the find box is rolled back to it when new text
        /// matches nothing.
        /// </summary>
        string m_OldFind = String.Empty;
        #endregion

        #region Constructor and Initialization
        /// <summary>
        /// Default Constructor
        /// </summary>
        public ParameterSelector()
        {
            // Must come first, because the lines after it dereference splitContainer1, which
            // InitializeComponent creates.
            InitializeComponent();
            //default color setup
            base.BackColor = SystemColors.ControlDark;
            // The panels get a lighter color than the control itself, so the control's own
            // ControlDark background shows only in the gap between them and acts as the splitter.
            splitContainer1.Panel1.BackColor = SystemColors.Control;
            splitContainer1.Panel2.BackColor = SystemColors.Control;
        }

        #endregion

        #region Public properties

        /// <summary>
        /// Fowards the color setting to the two subpanels.
        /// </summary>
        [AmbientValue(typeof(Color), "Control")]
        [DefaultValue(typeof(Color), "Control")]
        public override Color BackColor
        {
            [DebuggerStepThrough]
            get
            {
                // we return the panel2 color, which is the default color set for the control
                // somebody may set the panel1 (the separator) color, and thereafter, changing the backcolor
                // of the control will reset both the panels.
                return splitContainer1.Panel2.BackColor;
            }
            [DebuggerStepThrough]
            set
            {
                // Both panels change together, so the splitter set through SplitterColor stays the
                // only differing area.
                splitContainer1.Panel1.BackColor = value;
                splitContainer1.Panel2.BackColor = value;
                // The find buttons are forced back to the system button face whatever panel color
                // is chosen.
                m_FindNext.BackColor = SystemColors.Control;
                m_FindPrev.BackColor = SystemColors.Control;
            }

        }

        /// <summary>
        /// changes the splitter color between the left and right panels
        /// </summary>
        [DefaultValue(typeof(Color), "ControlDark")]
        [Category("Appearance")]
        [Description("Color for the splitter that divides the tree and the list")]
        [RefreshProperties(System.ComponentModel.RefreshProperties.All)]
        public Color SplitterColor
        {
            [DebuggerStepThrough]
            get
            {
                // The splitter is the base background visible between the panels, so its color is
                // the base BackColor.
                return base.BackColor;
            }
            [DebuggerStepThrough]
            set
            {
                // The panel color is captured before the base color changes and reapplied
                // afterwards through the BackColor setter, so the panels and find buttons keep
                // their color when only the splitter changes.
                Color old = BackColor;
                base.BackColor = value;
                splitContainer1.BackColor = value;
                BackColor = old;
            }
        }

        /// <summary>
        /// Whether to include read-only parameters in the list
        /// </summary>
        [Description("whether to include read only parameters in the list")]
        [DefaultValue(true)]
        public bool IncludeReadOnlyParams
        {
            [DebuggerStepThrough]
            get
            {
                return m_IncludeReadOnlyParameters;
            }
            [DebuggerStepThrough]
            set
            {
                // Returning on an unchanged value avoids clearing and rebuilding the list.
                if (m_IncludeReadOnlyParameters == value)
                {
                    return;
                }

                m_IncludeReadOnlyParameters = value;
                // Calls the tree handler directly so the list is rebuilt for the current node at
                // once with the new filter. With no node selected the handler clears the list and
                // nulls the selection.
                driveTreeView1_AfterSelect(driveTreeView1,
                 new TreeViewEventArgs(driveTreeView1.SelectedNode));
            }
        }

        /// <summary>
        /// Whether to show only virtual and drive parameters
        /// </summary>
        [DefaultValue(true)]
        [Description("whether only drive and virtual parameters are shown in the list")]
        public bool OnlyVirtuals
        {
            [DebuggerStepThrough]
            get
            {
                return m_OnlyVirtuals;
            }
            [DebuggerStepThrough]
            set
            {
                // Unlike IncludeReadOnlyParams there is no equality check, so assigning the same
                // value still reapplies the tree options; Initialize relies on this with
                // OnlyVirtuals = OnlyVirtuals.
                m_OnlyVirtuals = value;
                UpdateTreeOptions();
            }
        }

        /// <summary>
        /// Whether to show diagnostics in the list
        /// </summary>
        [DefaultValue(true)]
        [Description("whether to include diagnostic items in the tree")]
        public bool IncludeDiagnostics
        {
            [DebuggerStepThrough]
            get
            {
                return m_IncludeDiagnostics;
            }
            [DebuggerStepThrough]
            set
            {
                m_IncludeDiagnostics = value;
                UpdateTreeOptions();
            }
        }

        /// <summary>
        /// PortMask
        /// </summary>
        [Description("removes specific ports from the tree")]
        [DefaultValue(typeof(ulong), "18446744073709551615")]
        public ulong PortMask
        {
            // The default ulong.MaxValue has every bit set, so no port is masked out.
            set
            {
                // Read, modify and assign back, so the tree view receives the change through its
                // PortOptions setter.
                DriveTreeNodeOptions options = driveTreeView1.PortOptions;
                options.PortMask = value;
                driveTreeView1.PortOptions = options;
            }

            [DebuggerStepThrough]
            get
            {
                return driveTreeView1.PortOptions.PortMask;
            }
        }

        /// <summary>
        /// Maps the two flags onto node visibility. In virtual-only mode the parameter lists,
        /// diagnostic lists, files and groups are always hidden, and only the virtual diagnostic
        /// list follows the diagnostics flag. Otherwise parameter lists show, files and groups show
        /// when they have data, and both diagnostic lists follow the flag. The virtual list, file
        /// and group options are never changed here and keep their InitializeComponent values.
        /// </summary>
        void UpdateTreeOptions()
        {
            DriveTreeNodeOptions options;
            // Diagnostic lists are hidden with their children unless IncludeDiagnostics turns them
            // on below.
            DriveTreeNodeOptions.NodeTypeVisible diagoptions
             = DriveTreeNodeOptions.NodeTypeVisible.HideAlways_HideChildren;
            if (m_IncludeDiagnostics)
            {
                // if diagnostics is on, we always show, irrespective of
                // number of diagnostics
                diagoptions = DriveTreeNodeOptions.NodeTypeVisible.ShowInTree;
            }
            if (m_OnlyVirtuals)
            {
                options = driveTreeView1.ParameterListOptions;
                options.VisibleType = DriveTreeNodeOptions.NodeTypeVisible.HideAlways_HideChildren;
                driveTreeView1.ParameterListOptions = options;

                options = driveTreeView1.DiagnosticListOptions;
                options.VisibleType = DriveTreeNodeOptions.NodeTypeVisible.HideAlways_HideChildren;
                driveTreeView1.DiagnosticListOptions = options;

                options = driveTreeView1.VirtualDiagnosticListOptions;
                options.VisibleType = diagoptions;
                driveTreeView1.VirtualDiagnosticListOptions = options;

                options = driveTreeView1.FileOptions;
                options.VisibleType = DriveTreeNodeOptions.NodeTypeVisible.HideAlways_HideChildren;
                driveTreeView1.FileOptions = options;

                options = driveTreeView1.GroupOptions;
                options.VisibleType = DriveTreeNodeOptions.NodeTypeVisible.HideAlways_HideChildren;
                driveTreeView1.GroupOptions = options;
            }
            else
            {
                options = driveTreeView1.ParameterListOptions;
                options.VisibleType = DriveTreeNodeOptions.NodeTypeVisible.ShowInTree;
                driveTreeView1.ParameterListOptions = options;

                options = driveTreeView1.DiagnosticListOptions;
                options.VisibleType = diagoptions;
                driveTreeView1.DiagnosticListOptions = options;

                options = driveTreeView1.VirtualDiagnosticListOptions;
                options.VisibleType = diagoptions;
                driveTreeView1.VirtualDiagnosticListOptions = options;

                options = driveTreeView1.FileOptions;
                options.VisibleType = DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild;
                driveTreeView1.FileOptions = options;

                options = driveTreeView1.GroupOptions;
                options.VisibleType = DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild;
                driveTreeView1.GroupOptions = options;
            }
        }

        /// <summary>
        /// To query the parameter ID of the currently selected parameter
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public ParameterID SelectedParameter
        {
            [DebuggerStepThrough]
            get{ return m_CurrentlySelectedParameter; }
            set {
                // Both fields are set to the same value so that TrySelectParameter's first guard
                // lets the request through. A null value, number 0 or undefined type clears the
                // selection instead.
                m_ToSelectParameter = value;
                m_CurrentlySelectedParameter = value;

                // Passing true allows the tree to jump to the node containing the parameter when
                // it is not in the current list. The event below fires even if the attempt fails
                // and the selection ends up null.
                TrySelectParameter(true);
                //fire the event
                ThreadInvoker.InvokeEvent<EventArgs>(SelectedParameterChanged, this, EventArgs.Empty);
                }
        }

        /// <summary>
        /// Attempts to query the full information for
        /// any parameter
        /// </summary>
        /// <param name="parameter"></param>
        /// <param name="fullInfo"></param>
        public bool TryGetParameterFullInfo(ParameterID parameter, out structFullParameterInfo fullInfo)
        {
            // Callers get a default struct and false on a miss. m_AllParameterInfo is dereferenced
            // here, so this must only be called after Initialize has assigned it.
            fullInfo = new structFullParameterInfo();
            ParameterInfo info;
            if (m_AllParameterInfo.ParameterInfo.TryGetValue(parameter, out info))
            {
                fullInfo = info.FullInfo;
                return true;
            }
            return false;
        }

        #endregion Properties

        #region Events
        /// <summary>
        /// Fired when the selected parameter changes
        /// </summary>
        public event EventHandler<EventArgs> SelectedParameterChanged;

        #endregion Events

        #region Event Handlers (private)
        /// <summary>
        /// Rebuilds the parameter list for the tree node the user or code just selected. It first
        /// clears everything, then returns early for no node, no parameter info or a node that
        /// holds no parameters. Otherwise it collects the node's parameter IDs, adds one row per
        /// visible parameter, restores the previous selection, picks the read start point and wakes
        /// the updater thread.
        /// </summary>
        private void driveTreeView1_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // lock(this) keeps the rebuild from interleaving with TrySelectParameter, scroll
            // handling and selection handling, which take the same lock.
            lock (this)
            {
                try
                {
                    ParameterList.SuspendLayout();
                    ParameterList.BeginUpdate();
                    // Everything is cleared before any early return, so each exit leaves an empty
                    // list and empty lookup structures, and the finally block restores drawing.
                    ParameterList.Items.Clear();
                    ParamInDeviceLabel.Text = String.Empty;
                    m_ItemsForParameters.Clear();
                    UnreadItems.Clear();
                    // No selected node, as in the IncludeReadOnlyParams setter with nothing
                    // selected, means no parameter can be selected, so listeners are told the
                    // selection is now null.
                    if (e.Node == null)
                    {
                        m_CurrentlySelectedParameter = null;
                        ThreadInvoker.InvokeEvent<EventArgs>(SelectedParameterChanged, this, EventArgs.Empty);
                        return;
                    }

                    // Before Initialize the list stays empty and no event fires; Initialize later
                    // selects the drive node, which runs this handler again.
                    if (m_AllParameterInfo == null)
                    {
                        return;
                    }

                    //*****************
                    //get the tree node.
                    //THIS WILL BE A NODE SELECTED BY THE USER.
                    //Thus, it may not be a parameter node, but could be the 
                    //list node or a folder node.
                    //*****************
                    TreeNodeID node = (e.Node as DriveTreeNode).TreeNodeID;
                    // The node holds no listable parameters when it has a negative port, an
                    // undefined type, or a file index but no group, so the selection is cleared
                    // and announced.
                    if (node.Port < 0
                     || node.Type == ParameterType.Undefined
                     || (node.File > 0 && node.Group < 0))
                    {
                        m_CurrentlySelectedParameter = null;
                        ThreadInvoker.InvokeEvent<EventArgs>(SelectedParameterChanged, this, EventArgs.Empty);
                        return;
                    }
                    

                    //Get the drive and device.
                    //*****************
                    //Let's just find the drive information from the tree view.
                    //*****************
                    try
                    {
                        bool dummy;
                        // Looks up the drive node for this device and port only to name it in the
                        // label. Any failure, for example a null node, falls back to the generic
                        // text.
                        DriveTreeNode driveNode = driveTreeView1.TryGetNode(
                         new TreeNodeID(node.DeviceAccess, node.Port), out dummy);
                        ParamInDeviceLabel.Text = String.Format(
                         My.Resources.WizardControlsResource.ParamInDevice, e.Node.Text,
                         driveNode.Text);
                    }
                    catch
                    {
                        //ignore errors, fall back to the generic text
                        ParamInDeviceLabel.Text = My.Resources.WizardControlsResource.ParamInDevice_generic;
                    }

                    //get list of parameters.
                    //*****************
                    //Now gets the parameter list
                    //*****************
                    IList<ParameterID> allParams;
                    // Group nodes supply their own parameter list. Linear list nodes are
                    // enumerated from 1 up to LastParameter.
                    if (node.Group >= 0)
                    {
                        IDriveTreeGroupDoc group = (IDriveTreeGroupDoc)
                         (e.Node as DriveTreeNode).Document;
                        allParams = group.Parameters;
                    }
                    else
                    {
                        IDriveTreeLinearListDoc list
                         = (IDriveTreeLinearListDoc)(e.Node as DriveTreeNode).Document;
                        //enumerate the parameters: we get the last parameter, and enumerate up
                        allParams = new List<ParameterID>();
                        // Example: with LastParameter 10, highest access level, and info for 3
                        // saying the next parameter is 7, i becomes 6 and then 7 after the
                        // increment, so 4 to 6 are never added. No skip happens when the next
                        // number is i + 1 or lower.
                        for (int i = 1; i <= list.LastParameter; ++i)
                        {
                            ParameterID id = new ParameterID(
                             node.Port, i, node.Type);
                            allParams.Add(id);
                            ParameterInfo paramInfo;
                            // The skip applies only at the highest access level and only when info
                            // for this number is already known; otherwise every number is listed.
                            if (SDKForm.DeviceAccessObj.AccessLevelSetToHighest
                             && m_AllParameterInfo.ParameterInfo.TryGetValue(
                             id, out paramInfo))
                            {
                                if (paramInfo.FullInfo.nNextParameterNumber > (i + 1))
                                {
                                    //Skip ahead to the next known parameter number, so
                                    //the hidden range in between is not enumerated.
                                    i = paramInfo.FullInfo.nNextParameterNumber - 1;
                                }
                            }
                        }
                    }

                    //get all the parameters in the list.
                    //*****************
                    //Now gets the info for all those parameters (they are read from the
                    //PopulateThread)
                    //*****************
                    ListViewItem selectItem = null;
                    // Read-only and hidden filters apply only where info is already known. Rows
                    // with unknown info are kept and queued, and DoParamInfoUpdate removes them
                    // later if they turn out hidden or filtered.
                    foreach (ParameterID id in allParams)
                    {
                        ParameterInfo paramInfo;
                        m_AllParameterInfo.ParameterInfo.TryGetValue(id, out paramInfo);

                        if (paramInfo != null && !paramInfo.Writable && !IncludeReadOnlyParams)
                        {
                            //exclude readonly parameters
                            continue;
                        }

                        ListViewItem item = new ListViewItem(id.Number.ToString());
                        // This node goes both into the row's Tag and, when unread, into
                        // UnreadItems, so the row can tell whether it is still pending by checking
                        // the node's List.
                        LinkedListNode<ParameterID> itemid = new LinkedListNode<ParameterID>(id);
                        item.Tag = itemid;
                        if (paramInfo != null)
                        {
                            // Hidden rows are dropped before they reach UnreadItems or the lookup
                            // map, so no later update can find them.
                            if (paramInfo.Hidden)
                            {
                                //if it is hidden, do not include in list
                                continue;
                            }

                            item.SubItems.Add(paramInfo.Name);
                            item.SubItems[1].Tag = paramInfo;
                            item.ToolTipText = paramInfo.ToolTip;
                        }
                        else
                        {
                            // Queued in list order, so reading can proceed downward from
                            // CurrentItemToRead.
                            UnreadItems.AddLast(itemid);
                            item.SubItems.Add(String.Empty);
                            item.ToolTipText = id.ToString();
                        }

                        // Dictionary.Add throws ArgumentException if the same ID appears twice in
                        // allParams.
                        m_ItemsForParameters.Add(id, item);
                        ParameterList.Items.Add(item);

                        // A row matching the current selection is remembered so the selection
                        // survives the rebuild.
                        if (id == SelectedParameter)
                        {
                            selectItem = item;
                        }
                    }

                    //after the list is updated, bring back focus to the previously selected
                    //parameter
                    if (selectItem != null)
                    {
                        // Setting Selected raises the list's SelectedIndexChanged, which stores
                        // the parameter again and fires SelectedParameterChanged.
                        selectItem.Selected = true;
                        selectItem.EnsureVisible();
                    }

                    //choose the item at the top of the list as
                    //the priority item to read
                    ListViewItem topItem = ParameterList.TopItem;//first visible item
                    // TopItem can be null, for example while the list is not yet shown, so the
                    // first row is used instead.
                    if (topItem == null)
                    {
                        if (ParameterList.Items.Count > 0)
                        {
                            topItem = ParameterList.Items[0];
                        }
                    }
                    // Reading starts at the first unread row at or below what the user sees, or
                    // nothing when there are no rows.
                    CurrentItemToRead = GetNextUnread(topItem);

                    // notify the thread that has been updated.
                    lock (WizardParameters.AsyncLockObject)
                    {
                        // The dictionary is used as a set keyed by selector, under the lock the
                        // updater thread shares; the value 0 carries nothing.
                        WizardParameters.SelectorsToUpdate[new ParamSelectorID(this)] = 0;
                        WizardParameters.UpdateThreadWait.Set();
                    }
                }
                finally
                {
                    ParameterList.ResumeLayout();
                    ParameterList.EndUpdate();
                    // Runs on every exit, including the early returns where the registration above
                    // was skipped, so the thread also sees a cleared list.
                    WizardParameters.UpdateThreadWait.Set();//trigger again, for the clear.
                }
            }
            // Called outside the lock with false, so an unmatched request is dropped rather than
            // selecting a tree node again, which would re-enter this handler.
            TrySelectParameter(false);
        }

        /// <summary>
        /// Two-pass selection of m_ToSelectParameter. If its row is in the current list it is
        /// selected. Otherwise, with bTrySelectTree true, the tree node containing it is selected,
        /// whose AfterSelect rebuilds the list and calls back here with false to pick the row. If
        /// it is still missing then, the request is dropped.
        /// </summary>
        void TrySelectParameter(bool bTrySelectTree)
        {
            lock (this)
            {
                // After a successful selection the pending value is null while the current one is
                // not, so later calls return here too.
                if (m_ToSelectParameter != m_CurrentlySelectedParameter)
                {
                    //it has been changed again
                    return;
                }

                // A null value, number 0 or undefined type all mean "no parameter"; the list
                // selection is cleared.
                if (m_ToSelectParameter == null
                 || m_ToSelectParameter.Number == 0
                 || m_ToSelectParameter.Type == ParameterType.Undefined)
                {
                    //deselect it
                    ParameterList.SelectedItems.Clear();
                    m_CurrentlySelectedParameter = null;
                    return;
                }

                // Setting SelectedParameter can happen before OnLoad, so the shared info and tree
                // are set up here if needed; Initialize returns at once when already done.
                Initialize();

                //index using the dictionary
                ListViewItem item;

                // The row is in the current list: select it, scroll it into view and end the
                // request.
                if (m_ItemsForParameters.TryGetValue(m_ToSelectParameter, out item))
                {
                    item.Selected = true;
                    item.EnsureVisible();
                    m_ToSelectParameter = null;
                    return;
                }
                else
                {
                    if (bTrySelectTree)
                    {
                        bool bExpanded;
                        // Selects the tree node built from the device and parameter, which
                        // rebuilds the list through AfterSelect.
                        driveTreeView1.SelectNode(
                         new TreeNodeID(SDKForm.DeviceAccessObj, m_ToSelectParameter),
                         out bExpanded);
                        // Neither an expansion nor any selected node resulted, so the parameter
                        // cannot be reached and both fields are cleared.
                        if (!bExpanded && driveTreeView1.SelectedNode == null)
                        {
                            //the node could not be selected, so
                            //clear the selection
                            m_ToSelectParameter = null;
                            m_CurrentlySelectedParameter = null;
                        }
                        return;
                    }
                    else
                    {
                        // Second pass after a rebuild and the row is still absent, for example
                        // hidden or filtered as read-only; both fields are cleared without firing
                        // an event.
                        m_ToSelectParameter = null;
                        m_CurrentlySelectedParameter = null;
                    }
                }
            }
        }
        #endregion

        #region Helper Functions  and handlers for Threaded updating
        /// <summary>
        /// Called when the loading is done
        /// </summary>
        /// <param name="e"></param>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Setup waits until load, because SDKForm is found through the control's parent chain.
            Initialize();
        }
        #endregion

        /// <summary>
        /// Call initialization if needed
        /// </summary>
        public void Initialize()
        {
            // Skipped at design time so the designer never creates parameter info or starts the
            // updater thread.
            if (DesignMode)
            {
                return;
            }

            lock (this)
            {
                // Only the first successful call does the setup; later calls return here.
                if (m_AllParameterInfo != null)
                {
                    return;
                }

                // No form found yet, so setup is left for a later call from OnLoad or
                // TrySelectParameter.
                if (SDKForm == null)
                {
                    return;
                }

                //sets up the drive tree view.
                OnlyVirtuals = OnlyVirtuals;
                // Captures the invoker of the thread running Initialize, so updater results can be
                // posted back to it.
                m_mainInvoker = ThreadInvoker.Current;

                //cache the information for the selected node, this time upon load.
                APIFormDA_ID cacheid = new APIFormDA_ID(SDKForm, SDKForm.DeviceAccessObj);
                WeakReference weakRefToParamInfo;
                // Example: a second selector on the same form and device access finds the entry,
                // reuses the live WizardParameters and its already-read info, and creates a new
                // one only if the weak target was collected.
                if (!m_ParamInfoRepository.TryGetValue(cacheid, out weakRefToParamInfo))
                {
                    m_AllParameterInfo = new WizardParameters(SDKForm);
                    weakRefToParamInfo = new WeakReference(m_AllParameterInfo);
                    m_ParamInfoRepository.Add(cacheid, weakRefToParamInfo);
                }
                else
                {
                    m_AllParameterInfo = (WizardParameters)weakRefToParamInfo.Target;
                    if (m_AllParameterInfo == null)
                    {
                        m_AllParameterInfo = new WizardParameters(SDKForm);
                        m_ParamInfoRepository[cacheid]
                         = new WeakReference(m_AllParameterInfo);
                    }
                }
                // Subscribed once per instance, because the null check above stops any second
                // pass.
                m_AllParameterInfo.HiddenParamRangeFound +=
                 new EventHandler<HiddenParamInfoEventsArgs>(
                 m_AllParameterInfo_HiddenParamRangeFound);
                m_AllParameterInfo.ParameterInfoUpdated +=
                 new EventHandler<ParameterInfoEventArgs>(
                 m_AllParameterInfo_ParameterInfoUpdated);

                //select the drive
                driveTreeView1.Nodes.Add(SDKForm.DeviceAccessObj);
                bool dummy;
                // Selecting the drive root raises AfterSelect, so the list is built now that
                // m_AllParameterInfo is set.
                driveTreeView1.SelectNode(new TreeNodeID(SDKForm.DeviceAccessObj), out dummy);

                //Start the thread if needed.
                lock (WizardParameters.AsyncLockObject)
                {
                    // Checked and set under the shared lock, so concurrent initializations of
                    // several selectors start at most one thread.
                    if (m_UpdatingThread == null
                     || !m_UpdatingThread.IsAlive
                     || !WizardParameters.m_bThreadRunning)
                    {
                        WizardParameters.m_bThreadRunning = true;
                        m_UpdatingThread = new Thread(
                         WizardParameters.UpdatingThread);
                        // As a background thread it does not keep the process alive; it runs in a
                        // single-threaded apartment.
                        m_UpdatingThread.IsBackground = true;
                        m_UpdatingThread.Name = "ParamSel_Updater";
                        m_UpdatingThread.SetApartmentState(
                         ApartmentState.STA);
                        m_UpdatingThread.Start();
                    }
                }
            }
        }
        void m_AllParameterInfo_ParameterInfoUpdated(object sender,
         ParameterInfoEventArgs e)
        {
            // The handler may run on another thread, so the row update is posted to the thread
            // captured in Initialize and this method does not wait for it.
            m_mainInvoker.BeginThreadInvoke(
             new Action<ParameterInfoEventArgs>(DoParamInfoUpdate), new object[]{e});
        }

        /// <summary>
        /// Applies one parameter's newly read info to its row. IDs not in the current list are
        /// ignored. Rows that turn out hidden, or read-only while those are excluded, are removed
        /// with the scroll position kept; others get their name and tooltip.
        /// </summary>
        void DoParamInfoUpdate(ParameterInfoEventArgs e)
        {
            ListViewItem item;
            if (m_ItemsForParameters.TryGetValue(e.ParameterInfo.ParameterID,
             out item))
            {
                try
                {
                    ParameterList.SuspendLayout();
                    ParameterList.BeginUpdate();
                    if (e.ParameterInfo.Hidden
                     || (!e.ParameterInfo.Writable && !IncludeReadOnlyParams))
                    {
                        //hidden, delete
                        ListViewItem badItem;
                        if (m_ItemsForParameters.TryGetValue(e.ParameterInfo.ParameterID,
                         out badItem))
                        {
                            // The view position is saved before removal so RestoreListPosition can
                            // keep the visible area steady.
                            RemovePrep removeInfo = SaveRemoveInfo();
                            ParameterList.Items.Remove(
                                m_ItemsForParameters[e.ParameterInfo.ParameterID]);
                            RestoreListPosition(removeInfo);
                            // The map entry is removed so later updates for this ID are ignored.
                            m_ItemsForParameters.Remove(e.ParameterInfo.ParameterID);
                        }
                        return;
                    }
                    // Every row gets a second subitem when created, so index 1 exists.
                    item.SubItems[1].Text = e.ParameterInfo.Name;
                    item.ToolTipText = e.ParameterInfo.ToolTip;
                }
                finally
                {
                    ParameterList.ResumeLayout();
                    ParameterList.EndUpdate();
                }
            }
        }


        /// <summary>
        /// When the thread has found hidden parameters,
        /// they are removed from the list
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void m_AllParameterInfo_HiddenParamRangeFound(object sender, HiddenParamInfoEventsArgs e)
        {
            // An empty batch posts no UI work.
            if (e.RemovedItems.Count == 0)
            {
                return;
            }
            m_mainInvoker.BeginThreadInvoke(
                new Action<HiddenParamInfoEventsArgs>(DoHiddenParamUpdate),
                new object[] { e });
            
        }
        /// <summary>
        /// Removes all rows named in a hidden-range batch in one pass. IDs not in the map, or whose
        /// rows are already out of the list (Index -1), are skipped.
        /// </summary>
        void DoHiddenParamUpdate(HiddenParamInfoEventsArgs e)
        {
            try
            {
                ParameterList.SuspendLayout();
                ParameterList.BeginUpdate();
                ListViewItem item;
                RemovePrep removeInfo = SaveRemoveInfo();
                // A SortedList orders the row indexes ascending, so the loop below can remove from
                // the highest down.
                SortedList<int, int> removeItemIndex = new SortedList<int, int>();

                foreach (ParameterID id in e.RemovedItems)
                {
                    if (m_ItemsForParameters.TryGetValue(id, out item)
                     && item.Index >= 0)
                    {
                        removeItemIndex.Add(item.Index, 0);
                    }
                }

                // Removing highest first keeps lower indexes valid. Example: for rows 2 and 5,
                // removing 5 first leaves row 2 in place, whereas removing 2 first would shift old
                // row 5 to 4.
                for (int i = removeItemIndex.Count - 1; i >= 0; --i)
                {
                    ParameterList.Items.RemoveAt(removeItemIndex.Keys[i]);
                }

                RestoreListPosition(removeInfo);
            }
            finally
            {
                ParameterList.ResumeLayout();
                ParameterList.EndUpdate();
            }
        }
        /// <summary>
        /// Snapshot of the top visible row and the selected row with their indexes, taken before
        /// removals; null and -1 mean none.
        /// </summary>
        class RemovePrep
        {
            public ListViewItem TopItem;
            public int TopItemIndex;
            public ListViewItem SelectedItem;
            public int SelectedItemIndex;
            public RemovePrep()
            {
                TopItem = null;
                TopItemIndex = -1;
                SelectedItem = null;
                SelectedItemIndex = -1;
            }
        }
        /// <summary>
        /// Records the view before rows are removed. The selected row is kept only when it is on
        /// screen, that is, not above the top row and not below the list's height; otherwise the
        /// top row alone anchors the view.
        /// </summary>
        RemovePrep SaveRemoveInfo()
        {
            RemovePrep remove = new RemovePrep();
            if (ParameterList.Items.Count == 0)
            {
                return remove;
            }
            remove.TopItem = ParameterList.TopItem;
            if (remove.TopItem == null)
            {
                remove.TopItem = ParameterList.Items[0];
            }
            remove.TopItemIndex = remove.TopItem.Index;
            if (ParameterList.SelectedItems.Count > 0)
            {
                remove.SelectedItem = ParameterList.SelectedItems[0];
                remove.SelectedItemIndex = remove.SelectedItem.Index;
                if (remove.SelectedItemIndex < remove.TopItemIndex
                 || remove.SelectedItem.Position.Y > ParameterList.Height)
                {
                    remove.SelectedItem = null;
                    remove.SelectedItemIndex = -1;
                }
            }
            return remove;
        }
        /// <summary>
        /// Restores the view after removals. If the selected row is still in the list, the gap
        /// between the top row and the selected row is kept. Example: with top 10 and selected 14,
        /// two rows removed above it make it 12, so the new top is 12 - 14 + 10 = 8. The result is
        /// clamped to the valid range. Otherwise the old top row is restored if it is still listed
        /// and no longer on top.
        /// </summary>
        void RestoreListPosition(RemovePrep info)
        {
            if (info.TopItem == null
             && info.SelectedItem == null)
            {
                return;
            }
            if (ParameterList.Items.Count == 0)
            {
                return;
            }
            // A removed row's ListView is null, so this also checks that the selected row
            // survived.
            if (info.SelectedItem != null
             && info.SelectedItem.ListView != null)
            {
                //if the sel item is visible, we try and keep visible
                int newSelIndex = info.SelectedItem.Index - info.SelectedItemIndex
                    + info.TopItemIndex;
                newSelIndex = Math.Max(0, newSelIndex);
                newSelIndex = Math.Min(ParameterList.Items.Count - 1, newSelIndex);

                ParameterList.TopItem = ParameterList.Items[newSelIndex];
            }
            else if (info.TopItem != null
             && info.TopItem.ListView != null
             && !object.ReferenceEquals(info.TopItem, ParameterList.TopItem))
            {
                // Reached only when no visible selection was kept; a removed top row leaves the
                // view where the list put it.
                ParameterList.TopItem = info.TopItem;
            }
        }

        #region SDKFormAndPage
        /// <summary>
        /// Both fields are filled together by GetWizardAPIFormAndPage, whichever property asks
        /// first.
        /// </summary>
        private RADrvAPIForm m_APIForm;
        private WizardPage m_WizardPage;
        /// <summary>
        /// Assigned in Initialize and null before then, so the update handlers depend on Initialize
        /// having run.
        /// </summary>
        ThreadInvoker m_mainInvoker;

        /// <summary>
        /// Usability for querying the RADrvAPIForm
        /// </summary>
        [Browsable(false)]
        public RADrvAPIForm SDKForm
        {
            [DebuggerStepThrough]
            get
            {
                if (m_APIForm == null)
                {
                    // The lookup is repeated on each get until it yields a form.
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out m_APIForm, out m_WizardPage);
                }
                return m_APIForm;
            }
        }

        /// <summary>
        /// Usability for querying the WizardPage
        /// </summary>
        [Browsable(false)]
        public WizardPage WizardPage
        {
            get
            {
                if (m_WizardPage == null)
                {
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out m_APIForm, out m_WizardPage);
                }
                return m_WizardPage;
            }
        }
        #endregion

        /// <summary>
        /// prepares the selector to the query the parameter info
        /// and visible-ness when it is coming up
        /// </summary>
        /// <param name="e"></param>
        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            lock (WizardParameters.AsyncLockObject)
            {
                // Re-registers the selector whenever visibility changes, so the updater thread
                // looks at it again.
                WizardParameters.SelectorsToUpdate[new ParamSelectorID(this)] = 0;
                WizardParameters.UpdateThreadWait.Set();
            }
        }
        /// <summary>
        /// Guards against re-entry, because rolling back m_FindBox.Text raises TextChanged again.
        /// </summary>
        bool m_bUpdatingFindBox = false;
        private void m_FindBox_TextChanged(object sender, EventArgs e)
        {
            // Button state is updated even in the re-entrant call, so it follows the rolled-back
            // text.
            if (String.IsNullOrEmpty(m_FindBox.Text))
            {
                m_FindNext.Enabled = false;
                m_FindPrev.Enabled = false;
            }
            else
            {
                m_FindNext.Enabled = true;
                m_FindPrev.Enabled = true;
            }

            if (m_bUpdatingFindBox)
            {
                return;
            }
            m_bUpdatingFindBox = true;
            try
            {
                // Offset 0 starts at the focused row itself, so typing more characters keeps the
                // current row while it still matches. An empty string matches the first row
                // checked, because IndexOf returns 0 for it.
                int newIndex = DoFind(0, 1);
                // No row matches: the text reverts to the last matching text, and the caret goes
                // to the first differing character or the old caret position, whichever comes
                // first. Example: old "12", the user types x at the start giving "x12" with the
                // caret at 1; index 0 differs, so the text becomes "12" with the caret at 0.
                if (newIndex < 0)
                {
                    //reset
                    int i = 0;
                    for (; i < m_FindBox.TextLength; ++i)
                    {
                        if ((m_OldFind.Length > i && m_FindBox.Text[i] != m_OldFind[i])
                         || i == m_FindBox.SelectionStart)
                        {
                            break;
                        }
                    }
                    //now rollback
                    m_FindBox.Text = m_OldFind;
                    m_FindBox.SelectionStart = i;
                    m_FindBox.SelectionLength = 0;
                }

                //Hack.  Sometimes they can manage to clear the text box somehow using 
                //the IME Japanese input, leaving the button disabled whereas
                //it is actually enabled again.
                if (String.IsNullOrEmpty(m_FindBox.Text))
                {
                    m_FindNext.Enabled = false;
                    m_FindPrev.Enabled = false;
                }
            }
            finally
            {
                // Cleared in finally so a failure during rollback cannot block later searches.
                m_bUpdatingFindBox = false;
            }
        }

        /// <summary>
        /// Circular search over all rows, starting at the focused row plus offset and stepping by
        /// searchDir, with at most one check per row. A row matches when its number or name
        /// contains the text, ignoring case with invariant culture. On a hit it records m_OldFind,
        /// focuses, selects and scrolls to the row, and returns its index; otherwise it returns -1.
        /// </summary>
        private int DoFind(int offset, int searchDir)
        {
            if (ParameterList.Items.Count == 0)
            {
                return -1;
            }
            string find = m_FindBox.Text;
            int foundItem = -1;
            int i;
            if (ParameterList.FocusedItem == null)
            {
                // With no focused row the search starts at 0 whatever the offset.
                i = 0;
            }
            else
            {
                i = ParameterList.FocusedItem.Index + offset;
            }
            for (int j = 0; j < ParameterList.Items.Count; ++j)
            {
                // Wraps around in either direction. Example: with 5 rows, focused row 4 and offset
                // 1, i becomes 5 and wraps to 0.
                if (i < 0)
                {
                    i = ParameterList.Items.Count - 1;
                }
                else if (i >= ParameterList.Items.Count)
                {
                    i = 0;
                }
                if (ParameterList.Items[i].Text.IndexOf(find, StringComparison.InvariantCultureIgnoreCase) != -1)
                {
                    foundItem = i;
                    break;
                }
                // Index 1 is the name column, which every row has.
                if (ParameterList.Items[i].SubItems[1].Text.IndexOf(find, StringComparison.InvariantCultureIgnoreCase) != -1)
                {
                    foundItem = i;
                    break;
                }
                i += searchDir;
            }
            if (foundItem >= 0)
            {
                m_OldFind = find;
                ParameterList.FocusedItem = ParameterList.Items[foundItem];
                ParameterList.Items[foundItem].Selected = true;
                ParameterList.Items[foundItem].EnsureVisible();
            }
            return foundItem;
        }

        private void m_FindNext_Click(object sender, EventArgs e)
        {
            // Starts one row past the focus so the current match is not found again.
            DoFind(1, 1);
        }

        private void m_FindPrev_Click(object sender, EventArgs e)
        {
            // Starts one row before the focus and searches backward.
            DoFind(-1, -1);
        }

        private void ParameterList_ScrollPosChanged(object sender, ScrollPosChangedEventArgs e)
        {
            lock (this)
            {
                // Moves the read start point to what the user now sees.
                CurrentItemToRead = GetNextUnread(e.TopItem);
            }
        }

        /// <summary>
        /// Returns the next unread item in the list
        /// starting from the specified topItem index.
        /// If none is found, it returns null.
        /// </summary>
        /// <param name="topItem"></param>
        /// <returns></returns>
        LinkedListNode<ParameterID> GetNextUnread(ListViewItem topItem)
        {
            // Walks down from topItem to the first row whose Tag node is still in UnreadItems, and
            // returns null at the end of the list. Rows above topItem are never considered.
            if (topItem == null)
            {
                return null;
            }
            int next = topItem.Index;
            int count = ParameterList.Items.Count;
            // A node's List becomes null when it is removed from UnreadItems or the list is
            // cleared, which marks the row read.
            while ((topItem.Tag as LinkedListNode<ParameterID>).List == null)
            {
                //see if this item is referenced
                next += 1;
                if (next >= count)
                {
                    //we have no more left
                    return null;
                }
                topItem = ParameterList.Items[next];
            }
            //found the item
            return topItem.Tag as LinkedListNode<ParameterID>;
        }

        private void ParameterList_SelectedIndexChanged(object sender, EventArgs e)
        {
            lock (this)
            {
                // An empty selection leaves the stored parameter and fires no event, so
                // deselecting a row keeps the last value.
                if (ParameterList.SelectedItems.Count == 0)
                {
                    return;
                }
                // The row's Tag node carries the parameter ID.
                m_CurrentlySelectedParameter
                 = (ParameterList.SelectedItems[0].Tag as
                 LinkedListNode<ParameterID>).Value;

                //fire the event
                ThreadInvoker.InvokeEvent<EventArgs>(SelectedParameterChanged, this, EventArgs.Empty);
            }
        }

        private void ParameterList_ItemDrag(object sender, ItemDragEventArgs e)
        {
            // The drag and activate events are re-raised with the selector as sender.
            ThreadInvoker.InvokeEvent<ItemDragEventArgs>(ListItemDrag, this, e);
        }

        private void driveTreeView1_ItemDrag(object sender, ItemDragEventArgs e)
        {
            ThreadInvoker.InvokeEvent<ItemDragEventArgs>(TreeItemDrag, this, e);
        }

        private void ParameterList_ItemActivate(object sender, EventArgs e)
        {
            ThreadInvoker.InvokeEvent<EventArgs>(ListItemActivate, this, e);
        }

        /// <summary>
        /// The tree item drag event
        /// </summary>
        public event EventHandler<ItemDragEventArgs> TreeItemDrag;
        /// <summary>
        /// The list item drag event
        /// </summary>
        public event EventHandler<ItemDragEventArgs> ListItemDrag;
        /// <summary>
        /// The list item activate (by double clicking) event
        /// </summary>
        public event EventHandler<EventArgs> ListItemActivate;

        #region Component Designer generated code
        private IContainer components = null;
        private DriveTreeView driveTreeView1;
        private SplitContainer splitContainer1;
        private Label ParamInDeviceLabel;
        private Label label1;
        private TextBox m_FindBox;
        private Button m_FindNext;
        private Button m_FindPrev;
        private ColumnHeader columnHeader1;
        private ColumnHeader columnHeader2;
        private Label label2;
        internal ScrollEventListView ParameterList;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes designer-owned components only when disposing managed resources.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and lays out the child controls from resources and connects the tree, list and
        /// find handlers above. Tree visibility set here is only the starting point;
        /// UpdateTreeOptions overrides it for parameter lists, diagnostic lists, files and groups.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(ParameterSelector));
            this.splitContainer1 = new SplitContainer();
            this.driveTreeView1 = new DriveTreeView();
            this.label2 = new Label();
            this.ParameterList = new ScrollEventListView();
            this.columnHeader1 = new ColumnHeader();
            this.columnHeader2 = new ColumnHeader();
            this.label1 = new Label();
            this.m_FindBox = new TextBox();
            this.m_FindNext = new Button();
            this.m_FindPrev = new Button();
            this.ParamInDeviceLabel = new Label();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.AccessibleDescription = null;
            this.splitContainer1.AccessibleName = null;
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.BackColor = SystemColors.ControlDark;
            this.splitContainer1.BackgroundImage = null;
            this.splitContainer1.Font = null;
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.AccessibleDescription = null;
            this.splitContainer1.Panel1.AccessibleName = null;
            resources.ApplyResources(this.splitContainer1.Panel1, "splitContainer1.Panel1");
            this.splitContainer1.Panel1.BackColor = SystemColors.Control;
            this.splitContainer1.Panel1.BackgroundImage = null;
            this.splitContainer1.Panel1.Controls.Add(this.driveTreeView1);
            this.splitContainer1.Panel1.Controls.Add(this.label2);
            this.splitContainer1.Panel1.Font = null;
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.AccessibleDescription = null;
            this.splitContainer1.Panel2.AccessibleName = null;
            resources.ApplyResources(this.splitContainer1.Panel2, "splitContainer1.Panel2");
            this.splitContainer1.Panel2.BackColor = SystemColors.Control;
            this.splitContainer1.Panel2.BackgroundImage = null;
            this.splitContainer1.Panel2.Controls.Add(this.ParameterList);
            this.splitContainer1.Panel2.Controls.Add(this.label1);
            this.splitContainer1.Panel2.Controls.Add(this.m_FindBox);
            this.splitContainer1.Panel2.Controls.Add(this.m_FindNext);
            this.splitContainer1.Panel2.Controls.Add(this.m_FindPrev);
            this.splitContainer1.Panel2.Controls.Add(this.ParamInDeviceLabel);
            this.splitContainer1.Panel2.Font = null;
            // 
            // driveTreeView1
            // 
            this.driveTreeView1.AccessibleDescription = null;
            this.driveTreeView1.AccessibleName = null;
            resources.ApplyResources(this.driveTreeView1, "driveTreeView1");
            this.driveTreeView1.BackgroundImage = null;
            this.driveTreeView1.DiagnosticListOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);
            this.driveTreeView1.DiagramOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.HideAlways_HideChildren, true, false);
            this.driveTreeView1.FileOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild, false, false);
            this.driveTreeView1.GroupOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild, true, false);
            this.driveTreeView1.Name = "driveTreeView1";
            this.driveTreeView1.NodeOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold), Color.RoyalBlue, DriveTreeNodeOptions.NodeTypeVisible.HideAlways_ShowChildren, false, true);
            this.driveTreeView1.ParameterListOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);
            this.driveTreeView1.PortOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoVisibleChild, false, true);
            this.driveTreeView1.ShowPort0WithRealOrVirtual = true;
            this.driveTreeView1.VirtualDiagnosticListOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);
            this.driveTreeView1.VirtualFileOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild, false, false);
            this.driveTreeView1.VirtualGroupOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild, true, false);
            this.driveTreeView1.VirtualParameterListOptions = new DriveTreeNodeOptions(new Font("Microsoft Sans Serif", 8.25F), SystemColors.WindowText, DriveTreeNodeOptions.NodeTypeVisible.ShowInTree, true, false);
            this.driveTreeView1.AfterSelect += new TreeViewEventHandler(this.driveTreeView1_AfterSelect);
            this.driveTreeView1.ItemDrag += new ItemDragEventHandler(this.driveTreeView1_ItemDrag);
            // 
            // label2
            // 
            this.label2.AccessibleDescription = null;
            this.label2.AccessibleName = null;
            resources.ApplyResources(this.label2, "label2");
            this.label2.Font = null;
            this.label2.Name = "label2";
            // 
            // ParameterList
            // 
            this.ParameterList.AccessibleDescription = null;
            this.ParameterList.AccessibleName = null;
            resources.ApplyResources(this.ParameterList, "ParameterList");
            this.ParameterList.AutoArrange = false;
            this.ParameterList.BackgroundImage = null;
            this.ParameterList.Columns.AddRange(new ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2});
            this.ParameterList.Font = null;
            this.ParameterList.FullRowSelect = true;
            this.ParameterList.HeaderStyle = ColumnHeaderStyle.Nonclickable;
            this.ParameterList.HideSelection = false;
            this.ParameterList.MultiSelect = false;
            this.ParameterList.Name = "ParameterList";
            this.ParameterList.ShowItemToolTips = true;
            this.ParameterList.UseCompatibleStateImageBehavior = false;
            this.ParameterList.View = View.Details;
            this.ParameterList.ItemActivate += new EventHandler(this.ParameterList_ItemActivate);
            this.ParameterList.SelectedIndexChanged += new EventHandler(this.ParameterList_SelectedIndexChanged);
            this.ParameterList.ScrollPosChanged += new EventHandler<ScrollPosChangedEventArgs>(this.ParameterList_ScrollPosChanged);
            this.ParameterList.ItemDrag += new ItemDragEventHandler(this.ParameterList_ItemDrag);
            // 
            // columnHeader1
            // 
            resources.ApplyResources(this.columnHeader1, "columnHeader1");
            // 
            // columnHeader2
            // 
            resources.ApplyResources(this.columnHeader2, "columnHeader2");
            // 
            // label1
            // 
            this.label1.AccessibleDescription = null;
            this.label1.AccessibleName = null;
            resources.ApplyResources(this.label1, "label1");
            this.label1.Font = null;
            this.label1.Name = "label1";
            // 
            // m_FindBox
            // 
            this.m_FindBox.AccessibleDescription = null;
            this.m_FindBox.AccessibleName = null;
            resources.ApplyResources(this.m_FindBox, "m_FindBox");
            this.m_FindBox.BackgroundImage = null;
            this.m_FindBox.Font = null;
            this.m_FindBox.Name = "m_FindBox";
            this.m_FindBox.TextChanged += new EventHandler(this.m_FindBox_TextChanged);
            // 
            // m_FindNext
            // 
            this.m_FindNext.AccessibleDescription = null;
            this.m_FindNext.AccessibleName = null;
            resources.ApplyResources(this.m_FindNext, "m_FindNext");
            this.m_FindNext.BackgroundImage = null;
            this.m_FindNext.Font = null;
            this.m_FindNext.Name = "m_FindNext";
            this.m_FindNext.UseVisualStyleBackColor = true;
            this.m_FindNext.Click += new EventHandler(this.m_FindNext_Click);
            // 
            // m_FindPrev
            // 
            this.m_FindPrev.AccessibleDescription = null;
            this.m_FindPrev.AccessibleName = null;
            resources.ApplyResources(this.m_FindPrev, "m_FindPrev");
            this.m_FindPrev.BackgroundImage = null;
            this.m_FindPrev.Font = null;
            this.m_FindPrev.Name = "m_FindPrev";
            this.m_FindPrev.UseVisualStyleBackColor = true;
            this.m_FindPrev.Click += new EventHandler(this.m_FindPrev_Click);
            // 
            // ParamInDeviceLabel
            // 
            this.ParamInDeviceLabel.AccessibleDescription = null;
            this.ParamInDeviceLabel.AccessibleName = null;
            resources.ApplyResources(this.ParamInDeviceLabel, "ParamInDeviceLabel");
            this.ParamInDeviceLabel.Font = null;
            this.ParamInDeviceLabel.Name = "ParamInDeviceLabel";
            // 
            // ParameterSelector
            // 
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackgroundImage = null;
            this.Controls.Add(this.splitContainer1);
            this.Font = null;
            this.MinimumSize = new Size(165, 166);
            this.Name = "ParameterSelector";
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
