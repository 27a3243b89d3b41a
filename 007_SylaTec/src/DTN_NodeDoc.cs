/*
 * Two tree documents built on DTN_BaseDoc: a device node and one port under it. Initializing a
 * node names it after the device's protocol and queues one AddItemsToParent request, which asks
 * the DeviceAccess for the ports in use and adds a DTN_PortDoc for each. Initializing a port reads
 * the device's port information to build its name, peripheral flag and images, then queues three
 * requests that add linear list, file and diagram children. Both report data until initialized,
 * and after that only when they hold children.
 */
using System;
using System.Threading;
using ZenmeTro;
using System.Diagnostics;
namespace SylaTec
{
  internal sealed class DTN_NodeDoc : SylaTec.DTN_BaseDoc
  {
    internal DTN_NodeDoc(SylaTec.APIFormDA_ID mainID, SylaTec.IDTN_Document parent) :
      base(mainID, new TreeNodeID(mainID.DeviceAccess), parent)
    {
    }

    public override void Initialize(object o)
    {
      if (this.IsInitialized)
        return;
      
      ZenmeTro.ProtocolFlags protocol;
      this.DeviceAccess.GetProtocol(out protocol);
      // Enum.GetName returns null when the protocol value matches no single named member, so Text
      // can be null.
      this.Text = System.Enum.GetName(typeof(ZenmeTro.ProtocolFlags), protocol);
      this.ImageIndex = SylaTec.ImageIndicies.Node;

      // One child group matches the single request queued below; AddItemsToParent reports to it
      // even when no ports are found.
      this.SetChildGroupCount(1);
      SylaTec.DriveTreeView.AddInitializationRequest(new System.Threading.ParameterizedThreadStart(SylaTec.DTN_PortDoc.AddItemsToParent),
        new DTN_PortDoc.DTN_PortDoc_InitData(this),
        SylaTec.DriveTreeView.InitPriority.AddChildInit);

      base.Initialize(o);
    }

    public override bool HasData
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        if (this.IsInitialized == false)
          return true;

        return (this.Children.Count != 0);
      }
    }

    public override NodeTypes NodeType
    {
      [DebuggerStepThrough]
      get
      {
        return NodeTypes.Node;
      }
    }
  }

  internal sealed class DTN_PortDoc : SylaTec.DTN_BaseDoc, SylaTec.IDriveTreePortDoc
  {
    private bool m_bIsPeripheral = false;
    private int m_Port = -1;
    private string m_PortName = string.Empty;
    /// <summary>
    /// The TreeNodeID combines the DeviceAccess with the port, so the ports of one device get
    /// distinct keys in the parent's sorted children.
    /// </summary>
    internal DTN_PortDoc(SylaTec.APIFormDA_ID mainID, int port, SylaTec.IDTN_Document parent) :
      base(mainID, new TreeNodeID(mainID.DeviceAccess, port), parent)
    {
      this.m_Port = port;
    }

    #region IDTN_PortNode Members

    public int Port
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return this.m_Port;
      }
    }

    public bool IsPeripheral
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return this.m_bIsPeripheral;
      }
    }

    public string PortName
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return this.m_PortName;
      }
    }

    #endregion

    public override NodeTypes NodeType
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return NodeTypes.Port;
      }
    }

    public class DTN_PortDoc_InitData
    {
      public SylaTec.DTN_BaseDoc Parent;
      public DTN_PortDoc_InitData(SylaTec.DTN_BaseDoc parent)
      {
        this.Parent = parent;
      }
    }
    /// <summary>
    /// Runs as a queued initialization request with a DTN_PortDoc_InitData. A null DeviceAccess
    /// leaves the port array empty, yet AddToExpectedChildren(0) still runs, so the parent's
    /// pending group count drops and AllChildrenAdded can become true with no children. Each port
    /// document shares the parent's MainID.
    /// </summary>
    public static void AddItemsToParent(object o)
    {
      DTN_PortDoc.DTN_PortDoc_InitData initData = (DTN_PortDoc.DTN_PortDoc_InitData)o;
      int[] ports = new int[0];

      if (initData.Parent.DeviceAccess != null) // it is possible the DA was bad (file not found, etc).
        initData.Parent.DeviceAccess.GetPortsInUse(out ports);
      initData.Parent.AddToExpectedChildren(ports.Length);
      foreach (int port in ports)
      {
        initData.Parent.AddChildNode(new SylaTec.DTN_PortDoc(initData.Parent.MainID, port, initData.Parent));
      }
    }

    public override void Initialize(object o)
    {
      if (IsInitialized) return;
      // The finally block runs base.Initialize on every path, including the early return for a
      // null DeviceAccess and any exception, so the port is marked initialized even when no
      // children were queued.
      try
      {
        ZenmeTro.DeviceAccess da = this.DeviceAccess;
        if (da == null) return; // device access may be bad (could not create, etc)
        
        // PortDataField types
        int deviceType;
        int bootcodeType;
        int OTPVersion;
        bool isConnected;
        string moduleName;
        string portModuleDescription;
        int deviceSecurity;
        string portProductCode;
        da.GetPortDeviceInfo(this.Port, out deviceType, out bootcodeType, out OTPVersion, out isConnected, out moduleName, out portModuleDescription, out deviceSecurity, out portProductCode);
        // The name is the module name plus a space, then the product code if it is set and differs
        // from the module name, otherwise the description under the same rule; for module "A" and
        // product code "B" it is "A B", and port 3 gets Text "3 - A B" after trimming.
        string moduleDesc = string.Empty;
        if (!string.IsNullOrEmpty(moduleName))
          moduleDesc = moduleName + " ";
        if (!string.IsNullOrEmpty(portProductCode) && portProductCode != moduleName)
        {
          moduleDesc += portProductCode;
        }
        else if (!string.IsNullOrEmpty(portModuleDescription) && portModuleDescription != moduleName)
          moduleDesc += portModuleDescription;
        this.m_PortName = moduleDesc;
        ProductOptionSupportBits bits;
        // A return of 0 is taken as success; bootcode types 0 and 255 then force the peripheral
        // flag regardless of the bits.
        if (da.GetPortDeviceSupportBits(this.Port, out bits) == 0)
          this.m_bIsPeripheral = bits.DeviceIsPeripheral;
        if ((bootcodeType == 0) || (bootcodeType == 255))
          this.m_bIsPeripheral = true;
        this.Text = this.Port.ToString() + " - " + this.m_PortName.Trim();
        #region  ImageIndex processing
        // Type 255 is shown as HIM. Type 0 or a peripheral support bit picks the connected or
        // unconnected port image by isConnected. Anything else is shown as a drive.
        if (bootcodeType == 255) // HIM
          this.ImageIndex = SylaTec.ImageIndicies.Port_HIM;
        else if ((bootcodeType == 0) || bits.DeviceIsPeripheral) // peripheral
        {
          if (isConnected)
            this.ImageIndex = SylaTec.ImageIndicies.Port_Connected;
          else
            this.ImageIndex = SylaTec.ImageIndicies.Port_Unconnected;
        }
        else // drive
          this.ImageIndex = SylaTec.ImageIndicies.Port_Drive;
        #endregion
        #region StateImageIndex processing
        bool isOnline = false;
        // The connected overlay needs the online query to succeed, report online, and the port to
        // be connected; otherwise StateImageIndex keeps its value.
        if (da.IsDeviceOnline(out isOnline) == 0 && isOnline)
        {
          // if connected, draw the "connected" overlay
          if (isConnected)
            this.StateImageIndex = SylaTec.StateImageIndicies.Connected;
        }
        #endregion
        #region For port children, get the device type.
        bool isPeek;
        bool isEditor;
        bool isFileCompat;
        // If the type query fails, the port is treated as an editor that is not file compatible.
        if (da.GetPortDeviceType(this.Port, out isPeek, out isEditor, out isFileCompat) != 0)
        {
          isEditor = true;
          isFileCompat = false;
        }
        ProductOptionSupportBits supportBits = new ProductOptionSupportBits();
        // Support bits are queried only for editors; a failed query falls back to default bits.
        if (isEditor && da.GetPortDeviceSupportBits(this.Port, false, out supportBits) != 0)
          supportBits = new ProductOptionSupportBits();
        #endregion
        #region Finish the port node creation

        // Three groups, one for each request queued below.
        this.SetChildGroupCount(3);
        SylaTec.DriveTreeView.AddInitializationRequest(new System.Threading.ParameterizedThreadStart(SylaTec.DTN_LinearListDoc.AddItemsToParent),
         new SylaTec.DTN_LinearListDoc.DTN_LinearListDoc_InitData(
         this,
         this.Port,
         isEditor,
         isFileCompat,
         supportBits,
         this.IsPeripheral),
         SylaTec.DriveTreeView.InitPriority.AddChildInit);

        SylaTec.DriveTreeView.AddInitializationRequest(new System.Threading.ParameterizedThreadStart(SylaTec.DTN_FileDoc.AddItemsToParent), 
          new SylaTec.DTN_FileDoc.DTN_FileDoc_InitData(this, this.Port, isEditor, isFileCompat), 
          SylaTec.DriveTreeView.InitPriority.AddChildInit);

        SylaTec.DriveTreeView.AddInitializationRequest(new System.Threading.ParameterizedThreadStart(SylaTec.DTN_DiagramDoc.AddItemsToParent),
          new SylaTec.DTN_DiagramDoc.DTN_DiagramDoc_InitData(this, this.Port, new ZenmeTro.DiagramID(this.MainThreadDA, this.Port, -1)),
          SylaTec.DriveTreeView.InitPriority.AddChildInit);
        #endregion
      }
      finally
      {
        base.Initialize(o);
      }
    }
    public override bool HasData
    {
      get
      {
        if (this.IsInitialized == false)
          return true;

        return (this.Children.Count != 0);
      }
    }


    /// <summary>
    /// Tests the mask bit numbered by the port: port 3 gives Math.Pow(2, 3) = 8, so the port is
    /// visible when bit 3 is set.
    /// </summary>
    public override bool IsVisibleViaMask(ulong portMask)
    {
      return ((portMask & (ulong)(Math.Pow(2, m_Port))) != 0);
    }
  }
}
