using System.Collections.Generic;
using System.Windows.Forms;

namespace SylaTec
{
    /// <summary>
    /// Common interface shared by both DTN_ForTN and DTN_ForTView object. 
    /// 
    /// This interface insures that functionality required by DriveTree operation is provided.
    /// This interface removes some of the need to wrap shared state in virtual functions and properties.
    /// This interface reduces the amount of documentation and redundancy necessary.
    /// 
    /// **required because VB does not allow class being passed as an instance as a parameter to an interface method
    /// **required because VB does not allow creating a shared interface as a wrapper around both DTN_ForTN and DTN_ForTView.
    /// </summary>
    interface IDriveTreeLocation
    {
        /// <summary>
        /// Because of DriveTreeView is not derived from  TreeView, this provides a direct TreeView property reference to TreeView properties needed by DriveTreeView.
        /// Use ToBaseTreeView wherever you will need to treat DriveTreeNode or DriveTreeView as a TreeNode or TreeView.
        /// Without ToBaseTreeView properties, this would be the same as ImmediateTreeNode or ImmediateTreeView.
        /// </summary>
        TreeView ToBaseTreeView { get; }
        /// <summary>
        /// Because the DriveTreeNode is not derived from and does not contain or copy nodes of its base type, this provides a convenient way to cast these objects as TreeNode.
        /// </summary>
        System.Collections.IList ToBaseNodes { get; }
        /// <summary>
        /// This provides convenient access the nodes contained by this node in a sorted list.
        /// </summary>
        System.Collections.Generic.IList<DriveTreeNode> ImmediateNodes { get; }
        /// <summary> 
        /// This provides an accessor to read nodes contained at this node of OrderKey and index using a key of OrderKey.
        /// </summary>
        ReadOnlyIDictionary<TreeNodeID, DriveTreeNode> SortedImmediateNodes { get; }
        /// <summary>
        /// This is the reference-able parent when used in situations that only require TreeNode/TreeView and NOT teh full functionality of the DriveTreeNode/DriveTreeView.
        /// </summary>
        IDriveTreeLocation ToBaseParent { get; }
        /// <summary>
        /// The actual immediate parent in the node or view hierarchy.
        /// </summary>
        IDriveTreeLocation ImmediateParent { get; }
        /// <summary>
        /// The actual immediate parent in the tree view hierarchy.
        /// Use after ImmediateParent if needed, and after ToBaseTView() ON all other locations.
        /// </summary>
        DriveTreeView ImmediateTreeView { get; }
        /// <summary>
        /// Provides useful shown state for INODE or IVIEW.
        /// </summary>
        ShownStates CurrentShownState { get; }
        /// <summary>
        /// The most commonly used visible property value.
        /// </summary>
        bool Visible { get; }
        /// <summary>
        /// Visibility due to all conditions listed in ShownStates enum except via portMask.
        /// </summary>
        bool VisibleViaMask { get; }
        /// <summary>
        /// True when this node should display any child nodes.
        /// </summary>
        bool IsExpanded { get; }
        /// <summary>
        /// Provides a way to access this instance's initialization parameters.
        /// </summary>
        DriveTreeNodeOptions Options { get; }
        /// <summary>
        /// Provides a convenient reference to this node's document.
        /// </summary>
        IDTN_Document Document { get; }
        /// <summary>
        /// True when this node has been initialized.
        /// </summary>
        bool IsInitialized { get; }
        /// <summary>
        /// Causes initialization as if a high priority request had been made.
        /// </summary>
        void Initialize();
        /// <summary>
        /// Uses init priority to setup initialization request.
        /// </summary>
        /// <param name="initPriority"></param>
        void Initialize(DriveTreeView.InitPriority initPriority);
        /// <summary>
        /// Updates the checkbox image for missing and Country sofware icons.
        /// </summary>
        void UpdateStateIcon();
        /// <summary>
        /// Gets/Sets whether this is checked.
        /// </summary>
        bool Checked { get; set; }
        /// <summary>
        /// Gets/Sets whether the checked state(checkbox) is enabled (able to be changed by the user).
        /// </summary>
        bool CheckEnabled { get; set; }
        /// <summary>
        /// Attempts to return the node numerically equivalent to the last ordered node regardless of the typae and parents order key.
        /// Returns this node when this node is already the last ordered node or
        /// when the OrderKeys of the parent nodes, the node's OrderKeys, and this node see this node as the last ordered node.
        /// Returns null only when a node has not been initialized, but is assumed to have the potential to be the result.
        /// </summary>
        IDriveTreeLocation ImmediateLastNode(out bool UninitializedNodeFound);
        /// <summary>
        /// Attempts to return the node numerically equivalent to the first ordered node regardless of the typae and parents order key.
        /// Returns this node when this node is already the first ordered node or
        /// when the OrderKeys of the parent nodes, the node's OrderKeys, and this node see this node as the first ordered node.
        /// Returns null only when a node has not been initialized, but is assumed to have the potential to be the result.
        /// </summary>
        IDriveTreeLocation ImmediateFirstNode(out bool UninitializedNodeFound);
        /// <summary>
        /// Attempts to return the node numerically equivalent to the next ordered node regardless of the typae and parents order key.
        /// Returns this node when this node is already the last ordered node or
        /// when the OrderKeys of the parent nodes, the node's OrderKeys, and this node see this node as the last ordered node.
        /// Returns null only when a node has not been initialized, but is assumed to have the potential to be the result.
        /// </summary>
        IDriveTreeLocation ImmediateNextNode(out bool UninitializedNodeFound);
        /// <summary>
        /// Searches for the next visible Node (if this node is visible the next may be the this node) in order perform a single iteration all visible node search.
        /// Returns Null if no nodes are found.
        /// </summary>
        IDriveTreeLocation ImmediateNextVisibleNode(out bool UninitializedNodeFound);
        /// <summary>
        /// Attempts to return the node numerically equivalent to the previous ordered node regardless of the typae and parents order key.
        /// Returns this node when this node is already the last ordered node or
        /// when the OrderKeys of the parent nodes, the node's OrderKeys, and this node see this node as the last ordered node.
        /// Returns null only when a node has not been initialized, but is assumed to have the potential to be the result.
        /// </summary>
        IDriveTreeLocation ImmediatePrevNode(out bool UninitializedNodeFound);
        /// <summary>
        /// Searches for the previous visible Node (if this node is visible the next may be the this node) in order perform a single iteration all visible node search.
        /// Returns Null if no nodes are found.
        /// </summary>
        IDriveTreeLocation ImmediatePrevVisibleNode(out bool UninitializedNodeFound);
        /// <summary>
        /// A convenient way to see if all possible immediate children (nodes appropriate for node type) have been added.
        /// </summary>
        bool AllImmediateChildrenAdded { get; }
    }
}
