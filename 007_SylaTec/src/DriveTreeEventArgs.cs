using System;

namespace SylaTec
{
    /// <summary>The new options of one node type, raised to the nodes of that type.</summary>
    public class TypeOptionChangeEventArgs : EventArgs
    {
        public TypeOptionChangeEventArgs(DriveTreeNodeOptions options) { Options = options; }
        public DriveTreeNodeOptions Options { get; private set; }
    }

    /// <summary>A document added to a drive tree document.</summary>
    internal class ChildAddedEventArgs : EventArgs
    {
        public ChildAddedEventArgs(DTN_BaseDoc child) { Child = child; }
        public DTN_BaseDoc Child { get; private set; }
    }
}
