using System;
using System.Collections.Generic;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// Interface to facilitate convenient access of TreeNode.Tag object representing the Linear List portions of the DriveTree.
    /// </summary>
    public interface IDriveTreeLinearListDoc : IDriveTreePortDoc, IDriveTreeNodeDoc
    {
        /// <summary>
        /// The ParameterType that all parameters must be in the linear list.
        /// </summary>
        ParameterType Type { get; }

        /// <summary>
        /// The parameter number of the last parameter in the linear list.
        /// </summary>
        int LastParameter { get; }
    }
}
