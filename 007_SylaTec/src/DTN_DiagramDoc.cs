/*
 * Builds tree nodes for the diagram documents of a drive port and fills in their children through
 * queued background requests. AddItemsToParent receives an init-data object and picks a diagram
 * set. When the parent diagram number is negative, it reads the root registered for the device and
 * port; otherwise it reads the tree node under the parent diagram. It then raises the parent's
 * expected child count and adds one node per sub-diagram through GetToAdd. Each new node's
 * constructor queues its own Initialize, which queues AddItemsToParent with itself as parent, so
 * the tree grows one level per request.
 */
#region Using Directives

using System;
using System.Diagnostics;
using System.Windows.Forms;
using RADrvAPI_DA = ZenmeTro;

#endregion

namespace SylaTec
{
    /// <summary>
    /// Tree node for one diagram document; its identity pairs the diagram's ID with the node's
    /// index among its siblings.
    /// </summary>
    sealed class DTN_DiagramDoc : DTN_BaseDoc, IDriveTreeDiagramDoc
    {
        #region Initialization Data
        /// <summary>
        /// Argument bundle passed as the object parameter of AddItemsToParent; a null DiagramSet
        /// makes AddItemsToParent look the set up from the parent's main-thread device access
        /// instead.
        /// </summary>
        public class DTN_DiagramDoc_InitData
        {
            public DTN_BaseDoc Parent;
            public int Port;
            public RADrvAPI_DA.DiagramID ParentDiagramID;
            public RADrvAPI_DA.IDiagramSet DiagramSet;
            public DTN_DiagramDoc_InitData(DTN_BaseDoc parent, int port, RADrvAPI_DA.DiagramID parentDiagramID)
            {
                this.Parent = parent;
                this.Port = port;
                this.ParentDiagramID = parentDiagramID;
                this.DiagramSet = null;
            }
            public DTN_DiagramDoc_InitData(DTN_BaseDoc parent, int port, RADrvAPI_DA.DiagramID parentDiagramID, RADrvAPI_DA.IDiagramSet diagramSet)
            {
                this.Parent = parent;
                this.Port = port;
                this.ParentDiagramID = parentDiagramID;
                this.DiagramSet = diagramSet;
            }
        }
        #endregion

        #region Fields
        private RADrvAPI_DA.IDiagramDoc m_DiagramDoc;
        private RADrvAPI_DA.IDiagramSet m_DiagramSet;
        /// <summary>
        /// When true the node shows a fixed resource caption instead of the diagram's own name; set
        /// only for the single child of a root holding exactly one sub-diagram.
        /// </summary>
        private bool m_bOverrideNameToDiagram;
        private int m_Port = -1;
        #endregion

        #region Constructors
        internal DTN_DiagramDoc(APIFormDA_ID mainID, int port, RADrvAPI_DA.IDiagramDoc diagramDoc,
            RADrvAPI_DA.IDiagramSet diagramSet, int nDiagramIndex, bool bOverrideNameToDiagram, IDTN_Document parent)
            : base(mainID, new TreeNodeID(diagramDoc.DiagramID, nDiagramIndex), parent)
        {
            m_Port = port;
            m_DiagramDoc = diagramDoc;
            m_DiagramSet = diagramSet;
            m_bOverrideNameToDiagram = bOverrideNameToDiagram;
            // Initialization is deferred to the tree view's queue at display priority, so the node
            // exists and can be added before its children are looked up.
            DriveTreeView.AddInitializationRequest(new System.Threading.ParameterizedThreadStart(Initialize), null, DriveTreeView.InitPriority.DisplayInit);
        }
        #endregion

        #region IDTN_Document implementation
        /// <summary>
        /// The node type of this node...
        /// </summary>
        public override NodeTypes NodeType
        {
            [DebuggerStepThrough]
            get { return NodeTypes.Diagram; }
        }

        /// <summary>
        /// 0 based port number that this node belongs to...
        /// </summary>
        public int Port { [DebuggerStepThrough] get { return m_Port; } }
        #endregion

        #region IDriveTreeDiagramDoc implementation
        /// <summary>
        /// The diagram document represented by this node.
        /// </summary>
        public RADrvAPI_DA.IDiagramDoc DiagramDoc { [DebuggerStepThrough] get { return m_DiagramDoc; } }

        /// <summary>
        /// The diagram set this diagram belongs to.
        /// </summary>
        public RADrvAPI_DA.IDiagramSet DiagramSet { [DebuggerStepThrough] get { return m_DiagramSet; } }
        #endregion

        #region Background Process methods
        public static void AddItemsToParent(object o)
        {
            DTN_DiagramDoc_InitData initData = (DTN_DiagramDoc_InitData)o;
            // Get the right Diagram Set...
            RADrvAPI_DA.IDiagramSet diagSet = initData.DiagramSet;
            // Uses the set carried in the init data first and falls back to a lookup; if both are
            // null, zero expected children are reported so the parent still receives a count.
            if (diagSet == null)
                diagSet = DriveTreeView.GetDiagramSet(initData.Parent.MainThreadDA);
            if (diagSet == null)
            {
                initData.Parent.AddToExpectedChildren(0);
                return;
            }

            // A negative diagram number means the parent is not a diagram, so children come from
            // the root keyed by its device access and port.
            if (initData.ParentDiagramID.Diagram < 0)
            {
                RADrvAPI_DA.DiagramRootID diagRootID = new RADrvAPI_DA.DiagramRootID(
                    initData.ParentDiagramID.DeviceAccess, initData.ParentDiagramID.Port);
                if (diagSet.DiagramRoots.ContainsKey(diagRootID))
                {
                    RADrvAPI_DA.IDiagramTreeNode diagTreeNode =
                        diagSet.DiagramRoots[diagRootID];
                    // A registered but null root entry is treated like an empty one.
                    if (diagTreeNode == null)
                    {
                        initData.Parent.AddToExpectedChildren(0);
                        return;
                    }

                    // If the parent already holds any diagram child, this root was expanded
                    // before, so it returns without adding duplicates or changing the expected
                    // count.
                    foreach (DTN_BaseDoc dtnd in initData.Parent.Children.Values)
                    {
                        if (dtnd is DTN_DiagramDoc)
                        {
                            return;
                        }
                    }

                    // The expected count is raised before any child is added. With Count 1, the
                    // only child gets index 0 and the fixed caption; with Count 3, children get
                    // indexes 0, 1 and 2 and keep their own names.
                    initData.Parent.AddToExpectedChildren(diagTreeNode.Count);
                    int i = 0;
                    foreach (RADrvAPI_DA.IDiagramTreeNode subDiagramNode in diagTreeNode)
                    {
                        initData.Parent.AddChildNode(GetToAdd(initData.Parent.MainID, initData.Port, subDiagramNode.DiagramDoc,
                            diagSet, i, diagTreeNode.Count == 1, initData.Parent));
                        i++;
                    }
                    return;
                }
                else if (!diagSet.DiagramExists(initData.ParentDiagramID.DeviceAccess, initData.ParentDiagramID.Port))
                {
                    initData.Parent.AddToExpectedChildren(0);
                    return;
                }
                // No root exists yet but a diagram does, so BeginAdd starts building the root;
                // this pass adds no children and reports no expected count.
                diagSet.DiagramRoots.BeginAdd(initData.ParentDiagramID.DeviceAccess, initData.ParentDiagramID.Port);
            }
            else
            {
                // For a parent that is itself a diagram, its sub-diagrams are read by indexing the
                // roots with its ID; name overriding is never requested on this path.
                RADrvAPI_DA.IDiagramTreeNode diagTreeNode =
                    diagSet.DiagramRoots[initData.ParentDiagramID];
                initData.Parent.AddToExpectedChildren(diagTreeNode.Count);
                int i = 0;
                foreach (RADrvAPI_DA.IDiagramTreeNode subNode in diagTreeNode)
                {
                    initData.Parent.AddChildNode(
                        GetToAdd(initData.Parent.MainID, initData.Port, subNode.DiagramDoc, diagSet, i, false, initData.Parent));
                    i++;
                }
            }
        }
    
        /// <summary>
        /// Creates a child node and sets its caption and icon right away, before its queued
        /// Initialize runs.
        /// </summary>
        private static DTN_DiagramDoc GetToAdd(APIFormDA_ID mainID, int port, RADrvAPI_DA.IDiagramDoc diagramDoc,
            RADrvAPI_DA.IDiagramSet diagramSet, int diagramIndex, bool bOverrideName, IDTN_Document parent)
        {
            DTN_DiagramDoc dtndd = new DTN_DiagramDoc(mainID, port, diagramDoc, diagramSet, diagramIndex, bOverrideName, parent);
            if (dtndd.m_bOverrideNameToDiagram)
                dtndd.Text = My.Resources.WizardControlsResource.Diagrams;
            else
                dtndd.Text = diagramDoc.DiagramName;
            dtndd.ImageIndex = ImageIndicies.Diagram;
            return dtndd;
        }

        /// <summary>
        /// Declares one child group and queues AddItemsToParent at child priority, passing this
        /// node, its port, diagram ID and set, so the set lookup is skipped. The base call then
        /// marks the node initialized, and repeat calls return early.
        /// </summary>
        public override void Initialize(object o)
        {
            if (IsInitialized)
                return;
            SetChildGroupCount(1);
            DriveTreeView.AddInitializationRequest(new System.Threading.ParameterizedThreadStart(AddItemsToParent),
                new DTN_DiagramDoc_InitData(this, Port, DiagramDoc.DiagramID, DiagramSet),
                  DriveTreeView.InitPriority.AddChildInit);

            base.Initialize(o);
        }

        /// <summary>
        /// Always true, whether or not any children have been found.
        /// </summary>
        public override bool HasData { get { return true; } }

        /// <summary>
        /// Tests this port's bit in the mask: port 3 gives 2^3 = 8, so a mask of 0x0C passes and
        /// 0x04 fails. A port of -1 gives 0.5, which truncates to 0, so the test fails.
        /// </summary>
        public override bool IsVisibleViaMask(ulong portMask)
        {
            if ((portMask & (ulong)Math.Pow(2, Port)) != 0)
                return true;
            return false;
        }
        #endregion
    }
}
