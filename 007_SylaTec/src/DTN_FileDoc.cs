/*
 * Creates tree nodes for the real and virtual parameter files of a drive port. AddItemsToParent
 * runs from a queued request and asks the device for the file count of each requested type. It
 * creates one node per file, numbered from 1, announces the total to the parent and then adds the
 * nodes. Each file node's Initialize reads its name from the device, chooses an icon by type and
 * queues DTN_GroupDoc.AddItemsToParent to fill in its groups. The device access handle may be
 * null, in which case nothing is read from the device.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using RADrvAPI_DA = ZenmeTro;

#endregion

namespace SylaTec
{
    /// <summary>
    /// Represents a file in the file list for a given parameter port.
    /// </summary>
    sealed class DTN_FileDoc : DTN_BaseDoc, IDriveTreeFileDoc
    {
        #region Initialization Data
        /// <summary>
        /// Argument bundle for AddItemsToParent; HasReal and HasVirtual choose which parameter
        /// types are queried for files.
        /// </summary>
        public class DTN_FileDoc_InitData
        {
            public DTN_BaseDoc Parent;
            public int Port;
            public bool HasReal;
            public bool HasVirtual;
            public DTN_FileDoc_InitData(DTN_BaseDoc parent, int port, bool hasReal, bool hasVirtual)
            {
                this.Parent = parent;
                this.Port = port;
                this.HasReal = hasReal;
                this.HasVirtual = hasVirtual;
            }
        }
        #endregion

        #region Fields
        private ParameterType m_Type;
        private int m_Port = -1;
        /// <summary>
        /// One-based file number within its parameter type; -1 only until the constructor assigns
        /// it.
        /// </summary>
        private int m_FileNumber = -1;
        #endregion

        #region Constructors
        internal DTN_FileDoc(APIFormDA_ID mainID, int port, ParameterType type, int fileNumber, IDTN_Document parent)
            : base(mainID, new TreeNodeID(mainID.DeviceAccess, port, type, fileNumber), parent)
        {
            m_Port = port;
            m_Type = type;
            m_FileNumber = fileNumber;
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
        /// The number of this file within its parameter list.
        /// </summary>
        public int FileNumber { [DebuggerStepThrough] get { return m_FileNumber; } }
        #endregion

        #region IDTN_Document implementation
        /// <summary>
        /// The node type of this node...
        /// </summary>
        public override NodeTypes NodeType
        {
            [DebuggerStepThrough]
            get
            {
                // Any type other than RealParameter is reported as a virtual file.
                if (m_Type != ParameterType.RealParameter)
                    return NodeTypes.VirtualFile;
                else
                    return NodeTypes.File;
            }
        }
        #endregion

        #region Background image initialization
        public static void AddItemsToParent(object o)
        {
            DTN_FileDoc_InitData initData = (DTN_FileDoc_InitData)o;
            int fileCount;
            int nRetVal;
            int x;

            // Nodes are collected first so the full count can be announced before any of them is
            // added.
            List<DTN_BaseDoc> toAdd = new List<DTN_BaseDoc>();

            RADrvAPI_DA.DeviceAccess da = initData.Parent.DeviceAccess;
            if (da != null)
            {
                // Add Real parameter files
                if (initData.HasReal)
                {
                    nRetVal = da.GetFileCount(initData.Port, ParameterType.RealParameter, out fileCount);
                    // A nonzero return code or a count of 0 skips that type. Otherwise files are
                    // numbered 1 to fileCount, so a fileCount of 3 gives files 1, 2 and 3.
                    if (nRetVal == 0 && fileCount > 0)
                    {
                        for (x = 1; x <= fileCount; x++)
                        {
                            toAdd.Add(new DTN_FileDoc(initData.Parent.MainID, initData.Port, ParameterType.RealParameter, x, initData.Parent));
                        }
                    }
                }
                if (initData.HasVirtual)
                {
                    // Add Virtual parameter files
                    nRetVal = da.GetFileCount(initData.Port, ParameterType.VirtualParameter, out fileCount);
                    if (nRetVal == 0 && fileCount > 0)
                    {
                        for (x = 1; x <= fileCount; x++)
                        {
                            toAdd.Add(new DTN_FileDoc(initData.Parent.MainID, initData.Port, ParameterType.VirtualParameter, x, initData.Parent));
                        }
                    }
                }
            }

            // Also runs when the device access is null, reporting 0 children.
            initData.Parent.AddToExpectedChildren(toAdd.Count);
            foreach (DTN_BaseDoc dtnd in toAdd)
            {
                initData.Parent.AddChildNode(dtnd);
            }
        }

        public override void Initialize(object o)
        {
            if (this.IsInitialized)
                return;

            try
            {
                RADrvAPI_DA.DeviceAccess da = this.DeviceAccess;
                // Returning here still runs the finally block, so the node is marked initialized
                // without a device and keeps its current text.
                if (da == null)
                    return;

                string strName;

                // The return code is not checked; a null or empty name gives empty text, and any
                // other name is trimmed.
                da.GetFileName(this.Port, this.Type, this.FileNumber, out strName);
                if (string.IsNullOrEmpty(strName))
                    Text = string.Empty;
                else
                    Text = strName.Trim();

                if (this.Type == ParameterType.VirtualParameter)
                    this.ImageIndex = ImageIndicies.VirtParam_File;
                else
                    this.ImageIndex = ImageIndicies.Parameter_File;

                // One child group is declared before the group-fill request for this file is
                // queued.
                this.SetChildGroupCount(1);

                DriveTreeView.AddInitializationRequest(new System.Threading.ParameterizedThreadStart(DTN_GroupDoc.AddItemsToParent),
                    new DTN_GroupDoc.DTN_GroupDoc_InitData(this, Port, Type, FileNumber),
                    DriveTreeView.InitPriority.AddChildInit);
            }
            finally
            {
                // Placed in finally so the node is marked initialized even when reading the name
                // or queuing throws; the exception still propagates.
                base.Initialize(o);
            }
        }

        /// <summary>
        /// Reports data before initialization; afterwards only when at least one group child has
        /// been added.
        /// </summary>
        public override bool HasData
        {
            get
            {
                if (!IsInitialized)
                    return true;
                else
                    return Children.Count != 0;
            }
        }

        public override bool IsVisibleViaMask(ulong portMask)
        {
            if ((portMask & (ulong)Math.Pow(2, Port)) != 0)
                return true;
            return false;
        }
        #endregion
    }
}
