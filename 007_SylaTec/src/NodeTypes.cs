namespace SylaTec
{
    /// <summary>
    /// Tree is -1 so Node starts at 0; the rest follow by implicit numbering, so inserting a member
    /// shifts every later value.
    /// </summary>
    public enum NodeTypes
    {
        /// <summary>
        /// The root of the tree.
        /// </summary>
        Tree = -1,

        /// <summary>
        /// Node like on is in a drive or the initial connection in the hardware connection sequence.
        /// </summary>
        Node = 0,

        /// <summary>
        /// Port like located on the adapter, drive, or HIM.
        /// </summary>
        Port,

        /// <summary>
        /// A list of Parameters.
        /// </summary>
        ParameterList,

        /// <summary>
        /// A list of Virtual Parameters.
        /// </summary>
        VirtualParameterList,

        /// <summary>
        /// A list of Diagnostic Parameters.
        /// </summary>
        DiagnosticList,

        /// <summary>
        /// A list of Virtual Diagnostic Parameters.
        /// </summary>
        VirtualDiagnosticList,

        /// <summary>
        /// An individual Parameter.  Represented as a *.adf file for tagging.
        /// </summary>
        File,

        /// <summary>
        /// An individual Virtual Parameter.  Represented as a *.adf file for tagging.
        /// </summary>
        VirtualFile,

        /// <summary>
        /// An group of Parameters you can use for tagging.
        /// </summary>
        Group,

        /// <summary>
        /// An group of Virtual Parameters you can use for tagging.
        /// </summary>
        VirtualGroup,

        /// <summary>
        /// This is a node that represents a single diagram within a ObreVan Configuration.
        /// </summary>
        Diagram
    }
}
