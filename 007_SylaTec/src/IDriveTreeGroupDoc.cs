using System.Collections.ObjectModel;

namespace SylaTec
{
    /// <summary>
    /// Interface to facilitate convenient access of TreeNode.Tag object representing the group portions of the DriveTree.
    /// </summary>
    public interface IDriveTreeGroupDoc : IDriveTreeFileDoc, IDriveTreePortDoc, IDriveTreeNodeDoc
    {
        /// <summary>
        /// The group number.
        /// </summary>
        int GroupNumber { get; }
        /// <summary>
        /// A readonly collection of ParameterIDs representing the parameters associated with the group represented by the node.
        /// </summary>
        ReadOnlyCollection<ZenmeTro.ParameterID> Parameters { get; }
    }
}
