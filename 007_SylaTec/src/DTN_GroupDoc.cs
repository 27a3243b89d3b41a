/*
 * Creates tree nodes for the groups inside one parameter file of a drive port. AddItemsToParent
 * runs from the request queued by a file node: it asks the device for the file's group count,
 * announces it and adds one node per group, numbered from 1. Each group node's Initialize reads
 * the group name and the IDs of its parameters from the device. It sets the caption and icon and
 * stores those IDs in a read-only list. HasData then depends on that list, since groups declare no
 * child groups.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Windows.Forms;

#endregion

namespace SylaTec
{
    /// <summary>
    /// Doc to represent a group within a parameter file...
    /// </summary>
    sealed class DTN_GroupDoc : DTN_BaseDoc, IDriveTreeGroupDoc
    {
        #region Initialization Data
        /// <summary>
        /// Argument bundle for AddItemsToParent, naming the parent file node and the port, type and
        /// file number of that file.
        /// </summary>
        public class DTN_GroupDoc_InitData
        {
            public DTN_BaseDoc Parent;
            public int Port;
            public ParameterType Type;
            public int File;
            public DTN_GroupDoc_InitData(DTN_BaseDoc parent, int port, ParameterType type, int file)
            {
                this.Parent = parent;
                this.Port = port;
                this.Type = type;
                this.File = file;
            }
        }
        #endregion

        #region Fields
        private ParameterType m_Type;
        /// <summary>
        /// Null until Initialize runs with a device; it becomes empty rather than null when the
        /// parameter query fails.
        /// </summary>
        private ReadOnlyCollection<ParameterID> m_Parameters;
        private int m_Port = -1;
        private int m_FileNumber = -1;
        private int m_GroupNumber = -1;
        #endregion

        #region Constructors
        internal DTN_GroupDoc(APIFormDA_ID mainID, int port, ParameterType type,
            int fileNumber, int groupNumber, IDTN_Document parent)
            : base(mainID, new TreeNodeID(mainID.DeviceAccess, port, type, fileNumber, groupNumber), parent)
        {
            m_Port = port;
            m_Type = type;
            m_FileNumber = fileNumber;
            m_GroupNumber = groupNumber;
        }
        #endregion

        #region IDriveTreeFileDoc implementation
        /// <summary>
        /// 0 based port number that this node belongs to...
        /// </summary>
        public int Port { [DebuggerStepThrough] get { return m_Port; } }

        /// <summary>
        /// Type of the parameter list..
        /// </summary>
        public ParameterType Type { [DebuggerStepThrough] get { return m_Type; } }

        /// <summary>
        /// The number of the file this group belongs to.
        /// </summary>
        public int FileNumber { [DebuggerStepThrough] get { return m_FileNumber; } }
        #endregion

        #region IDriveTreeGroupDoc implementation
        /// <summary>
        /// The number of this group within its file.
        /// </summary>
        public int GroupNumber { [DebuggerStepThrough] get { return m_GroupNumber; } }

        /// <summary>
        /// The parameters contained in this group.
        /// </summary>
        public ReadOnlyCollection<ParameterID> Parameters { [DebuggerStepThrough] get { return m_Parameters; } }
        #endregion

        #region IDriveTreeNodeDoc implementation
        /// <summary>
        /// The node type of this node...
        /// </summary>
        public override NodeTypes NodeType
        {
            [DebuggerStepThrough]
            get
            {
                // Any type other than RealParameter is reported as a virtual group.
                if (m_Type != ParameterType.RealParameter)
                    return NodeTypes.VirtualGroup;
                else
                    return NodeTypes.Group;
            }
        }
        #endregion

        #region BackgroundProcess methods
        /// <summary>
        /// Groups are numbered 1 to groupCount and added one by one as they are found. The expected
        /// count is raised before any of them are added.
        /// </summary>
        public static void AddItemsToParent(object o)
        {
            DTN_GroupDoc_InitData initData = (DTN_GroupDoc_InitData)o;
            int groupCount = 0;
            if (initData.Parent.DeviceAccess != null)
            {
                // A nonzero return code or a count of 0 or less is treated as 0 groups, so the
                // expected count is never negative.
                if (!(initData.Parent.DeviceAccess.GetGroupCount(initData.Port, initData.Type, initData.File, out groupCount) == 0
                    && groupCount > 0))
                    groupCount = 0;
            }
            // Announced even when the device is null or the query fails, so the parent always
            // receives a count.
            initData.Parent.AddToExpectedChildren(groupCount);
            for (int x = 1; x <= groupCount; x++)
            {
                initData.Parent.AddChildNode(
                    new DTN_GroupDoc(initData.Parent.MainID, initData.Port, initData.Type, initData.File, x, initData.Parent));
            }
        }

        public override void Initialize(object o)
        {
            if (this.IsInitialized)
                return;
            try
            {
                string strName = string.Empty;
                // Without device access, caption, icon and parameters are left unset, so
                // Parameters stays null.
                if (DeviceAccess != null)
                {
                    // The return code is not checked; an empty or null name gives empty text.
                    DeviceAccess.GetGroupName(Port, Type, FileNumber, GroupNumber, out strName);
                    if (string.IsNullOrEmpty(strName))
                        Text = string.Empty;
                    else
                        Text = strName.Trim();

                    if (this.Type == ParameterType.VirtualParameter)
                        this.ImageIndex = ImageIndicies.VirtParam_Group;
                    else
                        this.ImageIndex = ImageIndicies.Parameter_Group;

                    ParameterID[] paramIDs;
                    List<ParameterID> toInter = new List<ParameterID>();
                    // On a nonzero return the empty list built above is kept, so a failed query
                    // gives an empty collection.
                    if (DeviceAccess.GetGroupParameters(Port, Type, FileNumber, GroupNumber, out paramIDs) == 0)
                        toInter = new List<ParameterID>(paramIDs);
                    m_Parameters = new ReadOnlyCollection<ParameterID>(toInter);
                }
                // Groups declare no child groups; their content is the Parameters list, not
                // further tree nodes.
                SetChildGroupCount(0);
            }
            finally
            {
                // In finally so the node is marked initialized even if a device call throws.
                base.Initialize(o);
            }
        }

        /// <summary>
        /// Reports data before initialization. After it, a null list (no device) and an empty list
        /// both count as no data.
        /// </summary>
        public override bool HasData
        {
            get
            {
                if (!IsInitialized)
                    return true;
                else
                {
                    if (Parameters == null)
                        return false;
                    return Parameters.Count != 0;
                }
            }
        }

        /// <summary>
        /// Tests this port's bit in the mask; port 0 gives bit 1, and port 4 gives bit 16.
        /// </summary>
        public override bool IsVisibleViaMask(ulong portMask)
        {
            if ((portMask & (ulong)Math.Pow(2, Port)) != 0)
                return true;
            return false;
        }
        #endregion
    }
}
