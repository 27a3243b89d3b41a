namespace SylaTec
{
    /// <summary>
    /// Interface to facilitate convenient access of TreeNode.Tag object representing the port or its descendant portions of the DriveTree.
    /// </summary>
    public interface IDriveTreePortDoc : IDriveTreeNodeDoc
    {
        /// <summary>
        /// The port number.
        /// </summary>
        int Port { get; }
    }
}
