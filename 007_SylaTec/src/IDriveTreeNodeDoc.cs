using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// Interface to facilitate convenient access of TreeNode.Tag object representing some portion 
    /// of the DriveTree directly attached to the Drive or one representing at least NodeType.Port.
    /// </summary>
    public interface IDriveTreeNodeDoc
    {
        /// <summary>
        /// The DeviceAccess object being used to communicate between the host computer and the drive.
        /// </summary>
        ZenmeTro.DeviceAccess DeviceAccess { get; }
    }
}
