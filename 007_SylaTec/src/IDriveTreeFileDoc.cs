using System;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// Interface to facilitate convenient access of TreeNode.Tag object representing 
    /// the file portions of the DriveTree.
    /// </summary>
    public interface IDriveTreeFileDoc : IDriveTreePortDoc, IDriveTreeNodeDoc
    {
        /// <summary>
        /// The ParameterType that all parameters must be in the file.
        /// </summary>
        ParameterType Type { get; }
        /// <summary>
        /// The file number.
        /// </summary>
        int FileNumber { get; }
    }
}
