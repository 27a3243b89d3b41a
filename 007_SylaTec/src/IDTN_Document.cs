using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// Interface for convenient access fo DTN_BaseDoc and DTN_DocForDTN to circumvent poor Abstract base class support in VB.
    /// 
    /// This interface also insures that the functionality specified by this continues to be supported by the each of the Document Classes and subclasses that each support this  interface
    /// </summary>
    interface IDTN_Document
    {
        /// <summary>
        /// Raised as children are added, which may happen after Initialized rather than all at
        /// once.
        /// </summary>
        event EventHandler<ChildAddedEventArgs> ChildrenAdded;
        event EventHandler<EventArgs> Initialized;
        bool IsInitialized { get; }
        string Text { get; }
        /// <summary>
        /// Keyed and ordered by TreeNodeID, so each child needs a distinct ID and iteration follows
        /// ID order.
        /// </summary>
        SortedList<TreeNodeID, DTN_BaseDoc> Children { get; }
        bool HasData { get; }
        IDTN_Document Parent { get; }
        void Initialize(object o);
        TreeNodeID TreeNodeID { get; }
        ImageIndicies ImageIndex { get; }
        NodeTypes NodeType { get; }
        /// <summary>
        /// The mask is a 64-bit value that the implementer tests against its own port.
        /// </summary>
        bool IsVisibleViaMask(ulong portMask);
    }
}
