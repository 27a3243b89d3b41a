namespace SylaTec
{
    using System;

    /// <summary>
    /// Enum representing the checked state of all 'Value Nodes' in the RSTreeView control.
    /// </summary>
    public enum TreeNodeCheckedStates
    {
        /// <summary>
        /// Unknown.  Don't know the status.
        /// </summary>
        Unknown = 0,

        /// <summary>
        /// There is no relevence to the checked status for this node.
        /// </summary>
        Irrelevent,
        
        /// <summary>
        /// This node is fully checked.
        /// </summary>
        FullyChecked,

        /// <summary>
        /// This node is indeterminate, in other words, one or more of its children are checked.
        /// </summary>
        ChildChecked,

        /// <summary>
        /// This node is not checked.
        /// </summary>
        Unchecked,
    }

}
