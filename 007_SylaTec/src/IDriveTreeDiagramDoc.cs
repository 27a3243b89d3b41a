using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// Interface to facilitate convenient access of TreeNode.Tag object representing the diagram portions of the DriveTree.
    /// </summary>
    public interface IDriveTreeDiagramDoc : IDriveTreePortDoc, IDriveTreeNodeDoc
    {
        /// <summary>
        /// Provides the DiagramDoc object containing the detailed parameter information and arrays of ParameterIDs for 
        /// individual diagrams, number of diagrams, etc.
        /// </summary>
        ZenmeTro.IDiagramDoc DiagramDoc { get; }
    }
}
