/*
 * Creates tree nodes for the linear parameter and diagnostic lists of a drive port.
 * AddItemsToParent queries the last parameter number for each list type the init data enables.
 * These are real parameters, real diagnostics only when the support bits allow them, virtual
 * parameters and virtual diagnostics. It creates a node for each list whose last number is
 * positive, announces the count and adds the nodes. Initialize then picks a caption and icon from
 * the list type, declares no child groups and queues no further requests. The node's content is
 * described by its type and LastParameter alone.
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
    /// One parameter or diagnostic list of a port, covering parameter numbers up to LastParameter.
    /// </summary>
    sealed class DTN_LinearListDoc : DTN_BaseDoc, IDriveTreeLinearListDoc
    {
        #region Initialization Data
        /// <summary>
        /// Argument bundle for AddItemsToParent; RealSupportBits controls whether the real
        /// diagnostic list is queried. IsPeripheral is copied into every node created.
        /// </summary>
        public class DTN_LinearListDoc_InitData
        {
            public DTN_BaseDoc Parent;
            public int Port;
            public bool HasReal;
            public bool HasVirtual;
            public ProductOptionSupportBits RealSupportBits;
            public bool IsPeripheral;
            public DTN_LinearListDoc_InitData(DTN_BaseDoc parent, int port, bool hasReal, bool hasVirtual, ProductOptionSupportBits realSupportBits, bool isPheripheral)
            {
                this.Parent = parent;
                this.Port = port;
                this.HasReal = hasReal;
                this.HasVirtual = hasVirtual;
                this.RealSupportBits = realSupportBits;
                this.IsPeripheral = isPheripheral;
            }
        }
        #endregion

        #region Fields
        private ParameterType m_Type;
        private bool m_bIsPeripheral;
        private int m_Port = -1;
        /// <summary>
        /// AddItemsToParent only creates nodes with a positive value here; -1 only until the
        /// constructor assigns it.
        /// </summary>
        private int m_LastParameter = -1;
        #endregion

        #region Constructors
        /// <summary>
        /// The tree ID carries only device, port and type, with no file or group part, so each port
        /// has one node per list type.
        /// </summary>
        internal DTN_LinearListDoc(APIFormDA_ID mainID, int port, ParameterType type,
            int lastParameter, bool isPeripheral, IDTN_Document parent)
            : base(mainID, new TreeNodeID(mainID.DeviceAccess, port, type), parent)
        {
            m_Port = port;
            m_Type = type;
            m_LastParameter = lastParameter;
            m_bIsPeripheral = isPeripheral;
        }
        #endregion

        #region IDriveTreeLinearListDoc implementation
        /// <summary>
        /// 0 based port number that this node belongs to...
        /// </summary>
        public int Port { [DebuggerStepThrough] get { return m_Port; } }

        /// <summary>
        /// Type of the parameter list..
        /// </summary>
        public ParameterType Type { [DebuggerStepThrough] get { return m_Type; } }

        /// <summary>
        /// The last parameter number available in this parameter list.  If 0, no parameters.
        /// </summary>
        public int LastParameter { [DebuggerStepThrough] get { return m_LastParameter; } }

        /// <summary>
        /// Is this the parameter list for the peripheral device...
        /// </summary>
        public bool IsPeripheral { [DebuggerStepThrough] get { return m_bIsPeripheral; } }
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
                // RealParameter and any unlisted type fall through to the plain parameter list.
                switch (this.m_Type)
                {
                    case ParameterType.VirtualParameter:
                        return NodeTypes.VirtualParameterList;
                    case ParameterType.RealDiagnostic:
                        return NodeTypes.DiagnosticList;
                    case ParameterType.VirtualDiagnostic:
                        return NodeTypes.VirtualDiagnosticList;
                    case ParameterType.RealParameter:
                    default:
                        return NodeTypes.ParameterList;
                }
            }
        }
        #endregion

        #region Background image initialization
        /// <summary>
        /// Main workhorse for the list doc
        /// </summary>
        public static void AddItemsToParent(object o)
        {
            DTN_LinearListDoc_InitData initData = (DTN_LinearListDoc_InitData)o;
            RADrvAPI_DA.DeviceAccess da = initData.Parent.DeviceAccess;
            ParameterID lastParamID;
            List<DTN_LinearListDoc> toAdd = new List<DTN_LinearListDoc>();
            int nRetVal;
            // With no device handle no lists are created, and 0 is announced below.
            if (da != null)
            {
                if (initData.HasReal)       // Real parameters...
                {
                    // A last number of 250 creates a list node with LastParameter 250; a failed
                    // call or a last number of 0 adds nothing.
                    nRetVal = da.GetLastParameterNumber(initData.Port, ParameterType.RealParameter, out lastParamID);
                    if (nRetVal == 0 && lastParamID.Number > 0)
                    {
                        toAdd.Add(new DTN_LinearListDoc(initData.Parent.MainID, initData.Port, ParameterType.RealParameter,
                            lastParamID.Number, initData.IsPeripheral, initData.Parent));
                    }

                    // Real diagnostics are queried only when supported, while virtual diagnostics
                    // are queried whenever virtual lists are, with no such check.
                    if (initData.RealSupportBits.DiagnosticClassSupported)
                    {
                        nRetVal = da.GetLastParameterNumber(initData.Port, ParameterType.RealDiagnostic, out lastParamID);
                        if (nRetVal == 0 && lastParamID.Number > 0)
                        {
                            toAdd.Add(new DTN_LinearListDoc(initData.Parent.MainID, initData.Port, ParameterType.RealDiagnostic,
                                lastParamID.Number, initData.IsPeripheral, initData.Parent));
                        }
                    }
                }

                if (initData.HasVirtual)    // Virtual parameters...
                {
                    nRetVal = da.GetLastParameterNumber(initData.Port, ParameterType.VirtualParameter, out lastParamID);
                    if (nRetVal == 0 && lastParamID.Number > 0)
                    {
                        toAdd.Add(new DTN_LinearListDoc(initData.Parent.MainID, initData.Port, ParameterType.VirtualParameter,
                            lastParamID.Number, initData.IsPeripheral, initData.Parent));
                    }

                    nRetVal = da.GetLastParameterNumber(initData.Port, ParameterType.VirtualDiagnostic, out lastParamID);
                    if (nRetVal == 0 && lastParamID.Number > 0)
                    {
                        toAdd.Add(new DTN_LinearListDoc(initData.Parent.MainID, initData.Port, ParameterType.VirtualDiagnostic,
                            lastParamID.Number, initData.IsPeripheral, initData.Parent));
                    }
                }
            }
            // Nodes are announced and added in query order: real parameters, real diagnostics,
            // virtual parameters, virtual diagnostics.
            initData.Parent.AddToExpectedChildren(toAdd.Count);
            foreach (DTN_LinearListDoc dtnd in toAdd)
            {
                initData.Parent.AddChildNode(dtnd);
            }
        }

        public override void Initialize(object o)
        {
            if (this.IsInitialized)
                return;
            // Real and virtual diagnostic lists share one caption and, below, one icon; any other
            // type leaves the text and icon unchanged.
            switch (this.Type)
            {
                case ParameterType.RealDiagnostic:
                case ParameterType.VirtualDiagnostic:
                    this.Text = My.Resources.WizardControlsResource.DiagnosticItemList;
                    break;
                case ParameterType.RealParameter:
                    // Port 0 always uses the parameter-list caption; other ports use the device
                    // caption only when flagged peripheral. Port 2 with IsPeripheral set gives
                    // DeviceParameters, and port 2 without it gives ParameterList.
                    if (this.Port == 0 || !this.IsPeripheral)
                        this.Text = My.Resources.WizardControlsResource.ParameterList;
                    else
                        this.Text = My.Resources.WizardControlsResource.DeviceParameters;
                    break;
                case ParameterType.VirtualParameter:
                    this.Text = My.Resources.WizardControlsResource.HostConfigList;
                    break;
            }

            switch (this.Type)
            {
                case ParameterType.RealDiagnostic:
                case ParameterType.VirtualDiagnostic:
                    this.ImageIndex = ImageIndicies.Diagnostic_LL;
                    break;
                case ParameterType.RealParameter:
                    this.ImageIndex = ImageIndicies.Parameter_LL;
                    break;
                case ParameterType.VirtualParameter:
                    this.ImageIndex = ImageIndicies.VirtParam_LL;
                    break;
            }

            // No child groups are declared, and no child request is queued.
            this.SetChildGroupCount(0);
            base.Initialize(o);
        }

        /// <summary>
        /// Reports data before initialization; afterwards only for a positive LastParameter, which
        /// holds for every node AddItemsToParent creates.
        /// </summary>
        public override bool HasData
        {
            get
            {
                if (!IsInitialized)
                    return true;
                if (LastParameter > 0)
                    return true;
                return false;
            }
        }

        /// <summary>
        /// Tests this port's bit in the mask; port 1 needs bit value 2, so a mask of 0x03 passes
        /// and 0x01 fails.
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
