/*
 * Wraps one drive tree document as a WinForms tree node. The node keeps its own sorted list of
 * logical children, separate from the base TreeNode children that are actually displayed. Document
 * events may arrive off the GUI thread and are marshalled onto it, where SyncWithDocument adds
 * child nodes, refreshes text and icons, and rebuilds the displayed tree. A node's shown state
 * comes from its type options, the port mask and its parents; SyncBaseNodes places the shown
 * nodes, and the shown children of hidden nodes, into the base node lists. Navigation helpers walk
 * children and siblings, starting the initialization of any uninitialized node they meet.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// One node of a DriveTreeView, shown for one drive tree document. Its children come from the document as the
    /// background worker adds them; whether the node shows in the base tree follows its type options, so a hidden
    /// node may still show its children in its place.
    /// </summary>
    public class DriveTreeNode : TreeNode, IDriveTreeLocation
    {
        private readonly DriveTreeView m_Tree;
        private readonly IDriveTreeLocation m_Parent;
        private readonly DTN_BaseDoc m_Doc;
        /// <summary>
        /// Logical children keyed and ordered by tree node id. Additions, and the copies taken by
        /// ImmediateNodes, happen under DriveTreeView.AsyncObject.
        /// </summary>
        private readonly SortedList<TreeNodeID, DriveTreeNode> m_Children;
        /// <summary>
        /// Created on the first read of SortedImmediateNodes and reused after that.
        /// </summary>
        private ReadOnlyIDictionary<TreeNodeID, DriveTreeNode> m_SortedChildren;
        private DriveTreeNodeOptions m_Options;
        /// <summary>
        /// m_bInitRequested keeps a second initialization request from being queued while one is
        /// pending.
        /// </summary>
        private bool m_bInitialized, m_bInitRequested, m_bChecked, m_bCheckEnabled = true;
        /// <summary>
        /// Once true, the node stops initializing and syncing, and its own shown state becomes
        /// Hidden_HideChildren.
        /// </summary>
        internal bool m_bDeleted;

        internal DriveTreeNode(DriveTreeView tree, DeviceAccess deviceAccess, IDriveTreeLocation parent, DTN_BaseDoc doc)
        {
            m_Tree = tree;
            m_Parent = parent;
            m_Doc = doc;
            // The document's own TreeNodeID is passed as the comparer that orders the children.
            m_Children = new SortedList<TreeNodeID, DriveTreeNode>(doc.TreeNodeID);
            Text = doc.Text;
            // The handler is passed with the lookup, so that later option changes for this node
            // type reach Options_Changed.
            ApplyOptions(tree.GetOptions(doc.TreeNodeID, Options_Changed));
            // Both handlers only queue SyncWithDocument on the GUI thread, so they are fine to
            // call from any thread.
            doc.Initialized += Doc_Initialized;
            doc.ChildrenAdded += Doc_ChildrenAdded;
        }

        public TreeNodeID TreeNodeID { get { return m_Doc.TreeNodeID; } }
        internal IDTN_Document Document { get { return m_Doc; } }
        IDTN_Document IDriveTreeLocation.Document { get { return m_Doc; } }
        /// <summary>
        /// TypeOptions and Options return the same stored value.
        /// </summary>
        public DriveTreeNodeOptions TypeOptions { get { return m_Options; } }
        public DriveTreeNodeOptions Options { get { return m_Options; } }
        public bool Selectable { get { return m_Options.Selectable; } }
        public bool IsInitialized { get { return m_bInitialized; } }

        #region initialization
        public void Initialize()
        {
            Initialize(DriveTreeView.InitPriority.SearchingInit);
        }

        /// <summary>Queues the document's initialization once; the node catches up when the document reports it.</summary>
        internal void Initialize(DriveTreeView.InitPriority initPriority)
        {
            if (m_bInitialized || m_bDeleted)
                return;
            // The document is already initialized, so nothing is queued; the node only syncs with
            // it.
            if (m_Doc.IsInitialized)
            {
                OnGui(SyncWithDocument);
                return;
            }
            // The flag is set before queuing and is not cleared here. Later calls therefore wait
            // for Doc_Initialized instead of queuing again.
            if (m_bInitRequested)
                return;
            m_bInitRequested = true;
            DriveTreeView.AddInitializationRequest(m_Doc.Initialize, null, initPriority);
        }

        void IDriveTreeLocation.Initialize(DriveTreeView.InitPriority initPriority) { Initialize(initPriority); }

        internal void InitializeImmediateChildren()
        {
            // ImmediateNodes returns a locked copy, so children added during the loop do not
            // disturb it.
            foreach (DriveTreeNode child in ImmediateNodes)
                child.Initialize(DriveTreeView.InitPriority.DisplayInit);
        }

        /// <summary>Shows the node (or its children in its place) in the base tree and starts its initialization.</summary>
        internal static void PutNodeInTree(DriveTreeNode node, DriveTreeView.InitPriority priority)
        {
            // Initialization is only queued here. The rebuild runs at once when already on the GUI
            // thread, and is queued otherwise.
            node.Initialize(priority);
            node.OnGui(node.RebuildBase);
        }

        private void Doc_Initialized(object sender, EventArgs e)
        {
            OnGui(SyncWithDocument);
        }

        private void Doc_ChildrenAdded(object sender, ChildAddedEventArgs e)
        {
            OnGui(SyncWithDocument);
        }

        /// <summary>Takes the document's text, image and children (on the GUI thread) and refreshes the base tree.</summary>
        private void SyncWithDocument()
        {
            // Checked again because the call may have been queued before the node was deleted or
            // the tree disposed.
            if (m_bDeleted || m_Tree.IsDisposed)
                return;
            lock (DriveTreeView.AsyncObject)
            {
                m_bInitialized = m_Doc.IsInitialized;
                // The document's children are copied first, so the loop never enumerates the live
                // collection.
                foreach (DTN_BaseDoc childDoc in new List<DTN_BaseDoc>(m_Doc.Children.Values))
                {
                    // Ids that already have a node are skipped, so repeated syncs create each
                    // child node only once.
                    if (!m_Children.ContainsKey(childDoc.TreeNodeID))
                        m_Children.Add(childDoc.TreeNodeID, childDoc.CreateNode(this));
                }
            }
            Text = m_Doc.Text;
            UpdateStateIcon();
            // The rebuild starts at the tree root, because a change here can alter what parents
            // show when they hide or show by their children.
            RebuildBase();
            // Children are initialized only when they could be seen, so collapsed branches load on
            // demand.
            if (ShowsChildren)
                InitializeImmediateChildren();
        }

        /// <summary>Whether this node's children can be seen: it is expanded, or it (or, hidden, its place) is open in the base tree.</summary>
        private bool ShowsChildren
        {
            get
            {
                if (IsExpanded)
                    return true;
                // The children of a node hidden with its children shown appear under its nearest
                // shown ancestor, so that ancestor's position decides.
                IDriveTreeLocation place = OwnShownState == ShownStates.Hidden_ShowChildren ? ((IDriveTreeLocation)this).ToBaseParent : this;
                if (place is DriveTreeView)
                    return true;
                DriveTreeNode node = place as DriveTreeNode;
                // Otherwise the place must be attached to the base tree, and either be top level
                // or sit inside an expanded parent.
                return node != null && node.TreeView != null && (node.Parent == null || node.Parent.IsExpanded);
            }
        }

        private void OnGui(Action action)
        {
            // From another thread the action is queued, and it is dropped if the tree is already
            // disposed.
            if (ThreadID.Current == m_Tree.ThreadID_GUI)
                action();
            else if (!m_Tree.IsDisposed)
                m_Tree.ThreadInvoker.BeginThreadInvoke(action);
        }

        private void Options_Changed(object sender, TypeOptionChangeEventArgs e)
        {
            // The options are stored at once on the calling thread; only the rebuild waits for the
            // GUI thread.
            ApplyOptions(e.Options);
            OnGui(RebuildBase);
        }

        private void ApplyOptions(DriveTreeNodeOptions options)
        {
            m_Options = options;
            NodeFont = options.Font;
            ForeColor = options.ForeColor;
        }
        #endregion

        #region shown state
        public ShownStates CurrentShownState
        {
            get
            {
                // A parent that hides its children hides every descendant, whatever the
                // descendant's own options say.
                if (m_Parent != null && m_Parent.CurrentShownState == ShownStates.Hidden_HideChildren)
                    return ShownStates.Hidden_HideChildren;
                return OwnShownState;
            }
        }

        /// <summary>The state this node's options, document and children give it, whatever its parents show.</summary>
        private ShownStates OwnShownState
        {
            get
            {
                // Deleted nodes, and nodes that fail the port mask (their own or any ancestor's),
                // hide together with their children.
                if (m_bDeleted || !VisibleViaMask)
                    return ShownStates.Hidden_HideChildren;
                switch (m_Options.VisibleType)
                {
                    case DriveTreeNodeOptions.NodeTypeVisible.HideAlways_HideChildren:
                        return ShownStates.Hidden_HideChildren;
                    case DriveTreeNodeOptions.NodeTypeVisible.HideAlways_ShowChildren:
                        return ShownStates.Hidden_ShowChildren;
                    case DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoData_NoImmediateChild:
                        // For example, a node with no data and no children yet is hidden. It
                        // becomes ShownInTree when SyncWithDocument adds its first child.
                        return (m_Doc.HasData || m_Children.Count > 0) ? ShownStates.ShownInTree : ShownStates.Hidden_HideChildren;
                    case DriveTreeNodeOptions.NodeTypeVisible.HideWhenNoVisibleChild:
                        // Shown while any child could show something, or while children may still
                        // arrive. Hidden only once all children are added and every one hides with
                        // its children.
                        foreach (DriveTreeNode child in ImmediateNodes)
                            if (child.OwnShownState != ShownStates.Hidden_HideChildren)
                                return ShownStates.ShownInTree;
                        return AllImmediateChildrenAdded ? ShownStates.Hidden_HideChildren : ShownStates.ShownInTree;
                    default:
                        return ShownStates.ShownInTree;
                }
            }
        }

        public bool Visible { get { return CurrentShownState == ShownStates.ShownInTree; } }

        public bool VisibleViaMask
        {
            // The mask test recurses up through the parents, so a node passes only if every
            // ancestor passes too.
            get { return m_Doc.IsVisibleViaMask(m_Options.PortMask) && (m_Parent == null || m_Parent.VisibleViaMask); }
        }

        /// <summary>The nodes shown under a location: shown children, and the shown children of hidden ones in their place.</summary>
        private static void AddShownNodes(IDriveTreeLocation location, List<TreeNode> shown)
        {
            // Recursion flattens hidden nodes: a Hidden_ShowChildren child adds its own shown
            // children in its place, in order, and a Hidden_HideChildren child adds nothing.
            foreach (DriveTreeNode child in location.ImmediateNodes)
            {
                ShownStates state = child.CurrentShownState;
                if (state == ShownStates.ShownInTree)
                    shown.Add(child);
                else if (state == ShownStates.Hidden_ShowChildren)
                    AddShownNodes(child, shown);
            }
        }

        private void RebuildBase()
        {
            if (m_Tree.IsDisposed)
                return;
            // Redrawing is suspended during the rebuild, and the finally block runs EndUpdate even
            // if syncing throws.
            m_Tree.BeginUpdate();
            try { SyncBaseNodes(m_Tree, m_Tree.ToBaseNodes); }
            finally { m_Tree.EndUpdate(); }
        }

        /// <summary>Brings the base nodes under a location in line with what should show there, then does the same below.</summary>
        internal static void SyncBaseNodes(IDriveTreeLocation location, IList baseNodes)
        {
            List<TreeNode> shown = new List<TreeNode>();
            AddShownNodes(location, shown);
            // Base nodes are replaced only when the count differs or any position holds a
            // different node by reference, which avoids needless removing and re-adding.
            bool same = baseNodes.Count == shown.Count;
            for (int i = 0; same && i < shown.Count; i++)
                same = ReferenceEquals(baseNodes[i], shown[i]);
            if (!same)
            {
                baseNodes.Clear();
                foreach (TreeNode node in shown)
                {
                    // A TreeNode can sit in only one place, so it is detached from its current
                    // base position before being added here.
                    node.Remove();
                    baseNodes.Add(node);
                }
            }
            // The recursion runs even when this level already matched, since deeper levels may
            // have changed.
            foreach (DriveTreeNode node in shown)
                SyncBaseNodes(node, node.Nodes);
        }
        #endregion

        #region checked state and icons
        public new bool Checked
        {
            get { return m_bChecked; }
            set
            {
                m_bChecked = value;
                // The icons of this node and every ancestor are refreshed, because an ancestor's
                // ChildChecked state depends on this node.
                for (IDriveTreeLocation l = this; l != null; l = l.ImmediateParent)
                    l.UpdateStateIcon();
            }
        }

        public bool CheckEnabled
        {
            get { return m_bCheckEnabled; }
            set { m_bCheckEnabled = value; UpdateStateIcon(); }
        }

        public TreeNodeCheckedStates CheckedState
        {
            get
            {
                if (!m_Options.UseCheckBoxes)
                    return TreeNodeCheckedStates.Irrelevent;
                if (m_bChecked)
                    return TreeNodeCheckedStates.FullyChecked;
                // Computed recursively on each read. For example, if an unchecked node has an
                // unchecked child whose own child is checked, both the node and its child read
                // ChildChecked.
                foreach (DriveTreeNode child in m_Children.Values)
                    if (child.CheckedState == TreeNodeCheckedStates.FullyChecked || child.CheckedState == TreeNodeCheckedStates.ChildChecked)
                        return TreeNodeCheckedStates.ChildChecked;
                return TreeNodeCheckedStates.Unchecked;
            }
        }

        public void UpdateStateIcon()
        {
            // -1 clears the image when the tree hides icons.
            int image = m_Tree.ShowIcons ? (int)m_Doc.ImageIndex : -1;
            ImageIndex = SelectedImageIndex = image;
            StateImageIndicies state = StateImageIndicies.None;
            // Checkbox images need both the tree's checkbox mode and this node type's
            // UseCheckBoxes. In connected-state mode the document supplies the state image
            // instead.
            if (m_Tree.StateInfo == DriveTreeStateInfo.CheckBoxes && m_Options.UseCheckBoxes)
            {
                switch (CheckedState)
                {
                    case TreeNodeCheckedStates.FullyChecked:
                        state = m_bCheckEnabled ? StateImageIndicies.Checked : StateImageIndicies.Checked_Disabled; break;
                    case TreeNodeCheckedStates.ChildChecked:
                        state = StateImageIndicies.Checked_Child; break;
                    default:
                        state = m_bCheckEnabled ? StateImageIndicies.Checked_UnChecked : StateImageIndicies.Checked_UnChecked_Disabled; break;
                }
            }
            else if (m_Tree.StateInfo == DriveTreeStateInfo.ConnectedState)
                state = m_Doc.StateImageIndex;
            StateImageIndex = (int)state;
        }
        #endregion

        #region children and neighbours
        public IList<DriveTreeNode> ImmediateNodes
        {
            // A copy made under the lock, so callers can enumerate it while children are being
            // added.
            get { lock (DriveTreeView.AsyncObject) return new List<DriveTreeNode>(m_Children.Values); }
        }

        public ReadOnlyIDictionary<TreeNodeID, DriveTreeNode> SortedImmediateNodes
        {
            get { return m_SortedChildren ?? (m_SortedChildren = new ReadOnlyIDictionary<TreeNodeID, DriveTreeNode>(m_Children)); }
        }

        public bool AllImmediateChildrenAdded
        {
            // All three conditions must hold. For example, a document with 3 children but only 2
            // nodes made gives false.
            get { return m_bInitialized && m_Doc.AllChildrenAdded && m_Children.Count == m_Doc.Children.Count; }
        }

        TreeView IDriveTreeLocation.ToBaseTreeView { get { return m_Tree; } }
        IList IDriveTreeLocation.ToBaseNodes { get { return Nodes; } }
        IDriveTreeLocation IDriveTreeLocation.ImmediateParent { get { return m_Parent; } }
        public DriveTreeView ImmediateTreeView { get { return m_Tree; } }

        /// <summary>The nearest location above that shows in the base tree.</summary>
        IDriveTreeLocation IDriveTreeLocation.ToBaseParent
        {
            get
            {
                IDriveTreeLocation p = m_Parent;
                // Hidden ancestors are skipped; the result is null when no ancestor is shown.
                while (p != null && p.CurrentShownState != ShownStates.ShownInTree)
                    p = p.ImmediateParent;
                return p;
            }
        }

        /// <summary>An uninitialized node found is started and reported instead of returned.</summary>
        private static IDriveTreeLocation Started(DriveTreeNode node, out bool uninitializedNodeFound)
        {
            // A null node gives null with the flag false, so callers can tell "no node" apart from
            // "not ready yet" by the flag.
            uninitializedNodeFound = false;
            if (node == null || node.IsInitialized)
                return node;
            node.Initialize();
            uninitializedNodeFound = true;
            return null;
        }

        private IDriveTreeLocation Child(bool first, out bool uninitializedNodeFound)
        {
            IList<DriveTreeNode> children = ImmediateNodes;
            if (children.Count == 0)
            {
                // There are no child nodes yet. If more may come, the node's initialization is
                // queued at SearchingList priority and the flag tells the caller to try again.
                uninitializedNodeFound = !AllImmediateChildrenAdded;
                if (uninitializedNodeFound)
                    Initialize(DriveTreeView.InitPriority.SearchingList);
                return null;
            }
            return Started(children[first ? 0 : children.Count - 1], out uninitializedNodeFound);
        }

        private IDriveTreeLocation Sibling(int step, out bool uninitializedNodeFound)
        {
            IList<DriveTreeNode> siblings = m_Parent.ImmediateNodes;
            int index = siblings.IndexOf(this) + step;
            // A step past either end gives null with the flag false.
            return Started(index >= 0 && index < siblings.Count ? siblings[index] : null, out uninitializedNodeFound);
        }

        IDriveTreeLocation IDriveTreeLocation.ImmediateFirstNode(out bool UninitializedNodeFound) { return Child(true, out UninitializedNodeFound); }
        IDriveTreeLocation IDriveTreeLocation.ImmediateLastNode(out bool UninitializedNodeFound) { return Child(false, out UninitializedNodeFound); }
        IDriveTreeLocation IDriveTreeLocation.ImmediateNextNode(out bool UninitializedNodeFound) { return Sibling(1, out UninitializedNodeFound); }
        IDriveTreeLocation IDriveTreeLocation.ImmediatePrevNode(out bool UninitializedNodeFound) { return Sibling(-1, out UninitializedNodeFound); }
        /// <summary>
        /// Visible neighbours follow the base tree's display order, so hidden nodes are skipped. A
        /// neighbour that is not a DriveTreeNode reads as null.
        /// </summary>
        IDriveTreeLocation IDriveTreeLocation.ImmediateNextVisibleNode(out bool UninitializedNodeFound) { return Started(NextVisibleNode as DriveTreeNode, out UninitializedNodeFound); }
        IDriveTreeLocation IDriveTreeLocation.ImmediatePrevVisibleNode(out bool UninitializedNodeFound) { return Started(PrevVisibleNode as DriveTreeNode, out UninitializedNodeFound); }
        #endregion
    }
}
