/*
 * Base for the data documents behind drive tree nodes. Each document holds the APIFormDA_ID it was
 * built from, its TreeNodeID and parent, display text and images, and a sorted list of child
 * documents. Subclasses fill these in Initialize and queue requests that add children, then call
 * this base Initialize, which marks the document initialized and raises Initialized. Child loading
 * is tracked by two counters guarded by DriveTreeView.AsyncObject: SetChildGroupCount sets how
 * many child-adding requests are pending, and each request reports its child count through
 * AddToExpectedChildren before adding children with AddChildNode.
 */
using System;
using System.Collections.Generic;
namespace SylaTec
{
  internal abstract class DTN_BaseDoc : IDTN_Document, SylaTec.IDriveTreeNodeDoc
  {
    private SylaTec.APIFormDA_ID m_MainID;
    private SylaTec.IDTN_Document m_Parent;
    private bool m_bIsInitialized;
    private SylaTec.TreeNodeID m_TreeNodeID;
    /// <summary>
    /// Sum of child counts reported so far through AddToExpectedChildren; AllChildrenAdded compares
    /// it with Children.Count.
    /// </summary>
    private int m_ExpectedTotalChildren = 0;
    public abstract SylaTec.NodeTypes NodeType{ get;}
    public abstract bool HasData { get; }
    #region Visual Properties

    /// <summary>
    /// A TreeNodeID instance built from a null DeviceAccess is the key comparer, so children stay
    /// ordered by TreeNodeID; adding a second child with an equal key throws ArgumentException.
    /// </summary>
    private System.Collections.Generic.SortedList<SylaTec.TreeNodeID, SylaTec.DTN_BaseDoc> m_Children = 
      new System.Collections.Generic.SortedList<SylaTec.TreeNodeID, SylaTec.DTN_BaseDoc>(new SylaTec.TreeNodeID((ZenmeTro.DeviceAccess)null));
    private string m_Text = string.Empty;
    private SylaTec.ImageIndicies m_ImageIndex = SylaTec.ImageIndicies.None;
    private SylaTec.StateImageIndicies m_StateImageIndex = SylaTec.StateImageIndicies.None;
    #endregion
    /// <summary>
    /// Number of child-adding requests that have not yet reported; it stays -1 until
    /// SetChildGroupCount runs, so AllChildrenAdded is false before that.
    /// </summary>
    private int m_ChildGroupsToAddChildren = -1;
    private global::WeakEventHandler<SylaTec.ChildAddedEventArgs> m_ChildrenAdded = new WeakEventHandler<ChildAddedEventArgs>();
    private global::WeakEventHandler<System.EventArgs> m_Initialized = new WeakEventHandler<EventArgs>();

    protected DTN_BaseDoc(SylaTec.APIFormDA_ID apiID, SylaTec.TreeNodeID treeNodeID, SylaTec.IDTN_Document parent)
    {
      this.m_MainID = apiID;
      this.m_TreeNodeID = treeNodeID;
      this.m_Parent = parent;
    }

    public event EventHandler<ChildAddedEventArgs> ChildrenAdded
    {
      add
      {
        this.m_ChildrenAdded.Add(value);
      }
      remove
      {
        this.m_ChildrenAdded.Remove(value);
      }
    }
    protected virtual void OnChildrenAdded(SylaTec.ChildAddedEventArgs e)
    {
      this.m_ChildrenAdded.Invoke(this, e);
    }

    public event EventHandler<System.EventArgs> Initialized
    {
      add
      {
        this.m_Initialized.Add(value);
      }
      remove
      {
        this.m_Initialized.Remove(value);
      }
    }
    protected virtual void OnInitialized()
    {
      this.m_Initialized.Invoke(this, System.EventArgs.Empty);
    }

    /// <summary>
    /// Example: SetChildGroupCount(1), then one request reports 2 ports; the counter drops to 0 and
    /// the expected total becomes 2, so this turns true only once both children are in the list,
    /// and is false while any request is outstanding.
    /// </summary>
    public bool AllChildrenAdded
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        bool result;

        lock (DriveTreeView.AsyncObject)
        {
          if (this.m_ChildGroupsToAddChildren != 0)
            return false;
          result = (this.m_ExpectedTotalChildren == this.m_Children.Count);
        }

        return result;
      }
    }

    /// <summary>
    /// Resolved through DriveTreeView.GetDeviceAccess for the stored ID, while the explicit
    /// interface member and MainThreadDA return the ID's own DeviceAccess directly.
    /// </summary>
    public ZenmeTro.DeviceAccess DeviceAccess
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return DriveTreeView.GetDeviceAccess(this.m_MainID);
      }
    }

    ZenmeTro.DeviceAccess IDriveTreeNodeDoc.DeviceAccess
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return this.m_MainID.DeviceAccess;
      }
    }

    public SylaTec.IDTN_Document Parent
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return this.m_Parent;
      }
    }
    public SylaTec.TreeNodeID TreeNodeID
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
      return this.m_TreeNodeID;
      }
    }

    protected internal ZenmeTro.DeviceAccess MainThreadDA
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return this.m_MainID.DeviceAccess;
      }
    }
    protected internal SylaTec.RADrvAPIForm MainForm
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
      return this.m_MainID.Form;
      }
    }
    protected internal SylaTec.APIFormDA_ID MainID
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return this.m_MainID;
      }
    }
    #region IDTN_Document Members
    public bool IsInitialized
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        bool result;
        lock (DriveTreeView.AsyncObject)
          result = this.m_bIsInitialized;
        return result;
      }
    }
    public string Text
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
      return this.m_Text;
      }
      [System.Diagnostics.DebuggerStepThrough]
      protected set
      {
      this.m_Text = value;
      }
    }
    public SylaTec.ImageIndicies ImageIndex
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
      return this.m_ImageIndex;
      }
      [System.Diagnostics.DebuggerStepThrough]
      protected set
      {
      this.m_ImageIndex = value;
      }
    }
    public SylaTec.StateImageIndicies StateImageIndex
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
      return this.m_StateImageIndex;
      }
      [System.Diagnostics.DebuggerStepThrough]
      protected set
      {
      this.m_StateImageIndex = value;
      }
    }
    public System.Collections.Generic.SortedList<SylaTec.TreeNodeID, SylaTec.DTN_BaseDoc> Children
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
      return this.m_Children;
      }
    }
    #endregion

    /// <summary>
    /// Call this before queuing the matching requests: each request decrements the counter when it
    /// runs, and setting it afterwards would overwrite decrements already made.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough]
    protected void SetChildGroupCount(int count)
    {
      lock (SylaTec.DriveTreeView.AsyncObject)
        this.m_ChildGroupsToAddChildren = count;
    }
    /// <summary>
    /// Called once by each child-adding request, with zero when it found nothing, so the pending
    /// group count can still reach zero.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough]
    internal void AddToExpectedChildren(int numMoreChildren)
    {
      lock (SylaTec.DriveTreeView.AsyncObject)
      {
        this.m_ChildGroupsToAddChildren--;
        this.m_ExpectedTotalChildren += numMoreChildren;
      }
    }

    #region Methods dealing with initializing data and children.
    /// <summary>
    /// Subclasses call this last, so the flag is set only after their own setup; Initialized is
    /// raised outside the shared lock.
    /// </summary>
    public virtual void Initialize(object o)
    {
      lock (SylaTec.DriveTreeView.AsyncObject)
        this.m_bIsInitialized = true;
      this.OnInitialized();
    }
    /// <summary>
    /// The list changes under a lock on this document, and ChildrenAdded is raised after the lock
    /// is released, once per child.
    /// </summary>
    protected internal void AddChildNode(SylaTec.DTN_BaseDoc child)
    {
      lock (this)
      {
        this.m_Children.Add(child.TreeNodeID, child);
      }
      this.OnChildrenAdded(new SylaTec.ChildAddedEventArgs(child));
    }
    #endregion

    #region Methods dealing with creating UI element
    internal SylaTec.DriveTreeNode CreateNode(SylaTec.IDriveTreeLocation parent)
    {
      return new SylaTec.DriveTreeNode(parent.ImmediateTreeView, this.MainThreadDA, parent, this);
    }
    #endregion

    /// <summary>
    /// The base document is visible for every port mask; port documents override this.
    /// </summary>
    public virtual bool IsVisibleViaMask(ulong portMask)
    {
      return true;
    }
  }
}
