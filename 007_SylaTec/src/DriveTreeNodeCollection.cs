/*
 * Public collection of the top-level drive tree nodes, kept as two parallel lists so that the
 * DeviceAccess at an index belongs to the DriveTreeNode at the same index. Add and Insert take a
 * DeviceAccess, register it with DriveTreeView for the GUI thread, find or create its DTN_NodeDoc
 * under the tree view's root document, build a DriveTreeNode from it, initialize the node and
 * queue it for display. Lookups by DeviceAccess or TreeNodeID go through the DeviceAccess list and
 * return the node at the matching index. Removal drops both entries together; adding DriveTreeNode
 * objects directly is not supported.
 */
using System;
using System.Collections.Generic;
using ZenmeTro;
using System.Diagnostics;
namespace SylaTec
{
  public class DriveTreeNodeCollection : IList<SylaTec.DriveTreeNode>, IDictionary<SylaTec.TreeNodeID, SylaTec.DriveTreeNode>
  {
    private SylaTec.DriveTreeView m_DriveTreeView;
    /// <summary>
    /// Index-aligned with m_NodeList; every change to one list is made to the other at the same
    /// index.
    /// </summary>
    private System.Collections.Generic.List<ZenmeTro.DeviceAccess> m_DAList = new System.Collections.Generic.List<ZenmeTro.DeviceAccess>();
    private System.Collections.Generic.List<SylaTec.DriveTreeNode> m_NodeList = new System.Collections.Generic.List<SylaTec.DriveTreeNode>();
    internal DriveTreeNodeCollection(SylaTec.DriveTreeView dtv)
    {
      this.m_DriveTreeView = dtv;
    }
    #region IList<SylaTec.DriveTreeNode> Members

    public int IndexOf(ZenmeTro.DeviceAccess item)
    {
      return this.m_DAList.IndexOf(item);
    }
    public int IndexOf(SylaTec.DriveTreeNode item)
    {
      return this.m_NodeList.IndexOf(item);
    }

    /// <summary>
    /// Insert a new node into the tree
    /// </summary>
    public void Insert(int index, ZenmeTro.DeviceAccess deviceAccess)
    {
      // Rejects a DeviceAccess already present, requires the tree view's SDK form and must run on
      // the tree view's GUI thread; each failing check throws before any state changes.
      if (this.m_DAList.Contains(deviceAccess))
        throw new System.ArgumentException();

      SylaTec.RADrvAPIForm sdkForm = this.m_DriveTreeView.SDKForm;
      if (sdkForm == null)
        throw new System.InvalidOperationException();

      if (ZenmeTro.ThreadID.Current !=m_DriveTreeView.ThreadID_GUI)
        throw new System.InvalidOperationException();

      if (sdkForm == null)
        throw new System.ArgumentException();

      // Registers the DeviceAccess as the main-thread one for this form, along with the tree
      // view's diagram set when there is one, before any document or node uses it.
      SylaTec.DriveTreeView.SetMainThreadDA(deviceAccess, ThreadID.Current, sdkForm);
      if (this.m_DriveTreeView.DiagramSet != null)
        SylaTec.DriveTreeView.SetMainThreadDiagramSet(deviceAccess, this.m_DriveTreeView.DiagramSet);

      // Find the node doc for this DeviceAccess.
      SylaTec.TreeNodeID id = new SylaTec.TreeNodeID(deviceAccess);
      SylaTec.DriveTreeViewDoc doc = ((SylaTec.IDriveTreeLocation)this.m_DriveTreeView).Document as SylaTec.DriveTreeViewDoc;
      SylaTec.DTN_BaseDoc myDoc;
      // The root document keys its children by a TreeNodeID built from the DeviceAccess, so an
      // existing document, such as one left from an earlier add, is reused instead of duplicated.
      if (doc.Children.TryGetValue(id, out myDoc)==false)
      {
        myDoc = new SylaTec.DTN_NodeDoc(
          new SylaTec.APIFormDA_ID(this.m_DriveTreeView.SDKForm, deviceAccess),
          doc);
        doc.AddChildNode(myDoc);
      }

      // Create new tree node
      SylaTec.DriveTreeNode dtn = myDoc.CreateNode(this.m_DriveTreeView);
      
      // Add it to our internal structures
      this.m_DAList.Insert(index, deviceAccess);
      // An index above Count throws from the DeviceAccess list insert just above, before either
      // list changes.
      this.m_NodeList.Insert(index, dtn);
      
      // Make sure it is initialized
      dtn.Initialize();
      // Make sure it is put in the tree
      SylaTec.DriveTreeNode.PutNodeInTree(dtn, SylaTec.DriveTreeView.InitPriority.DisplayInit);
    }

    public void RemoveAt(int index)
    {
      // A negative index is ignored; otherwise the node is flagged deleted before both entries are
      // removed at that index.
      if (index < 0) return;
      if (m_NodeList.Count > index)
      {
        this.m_NodeList[index].m_bDeleted = true;
      }
      this.m_DAList.RemoveAt(index);
      this.m_NodeList.RemoveAt(index);
    }


    #endregion

    #region IDictionary<ZenmeTro.DeviceAccess,SylaTec.DriveTreeNode> Members

        /// <summary>
        /// An unknown DeviceAccess gives index -1, and the list indexer then throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        public SylaTec.DriveTreeNode this[ZenmeTro.DeviceAccess deviceAccess]
        {
          [System.Diagnostics.DebuggerStepThrough]
            get
            {
                int index = this.m_DAList.IndexOf(deviceAccess);
                return this.m_NodeList[index];
            }
        }
    #endregion

    #region IList<SylaTec.DriveTreeNode> Members


    public SylaTec.DriveTreeNode this[int index]
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return this.m_NodeList[index];
      }
     // Assignment always throws; nodes enter only through Add or Insert with a DeviceAccess.
     [System.Diagnostics.DebuggerStepThrough]
      set
      {
        throw new System.ArgumentException();
      }
    }


    #endregion

    #region IDictionary<TreeNodeID,DriveTreeNode> Members

    /// <summary>
    /// Returns null for a null key or a key without a DeviceAccess; a DeviceAccess not in the
    /// collection throws ArgumentOutOfRangeException, as in the DeviceAccess indexer.
    /// </summary>
    public SylaTec.DriveTreeNode this[SylaTec.TreeNodeID key]
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        if (key == null)
          return null;
        if (key.DeviceAccess == null)
          return null;
        int index = this.m_DAList.IndexOf(key.DeviceAccess);
        return this.m_NodeList[index];
      }
    }

    #endregion

    #region ICollection<SylaTec.DriveTreeNode> Members

    /// <summary>
    /// Same steps as Insert, but appends at the end of both lists instead of at a given index.
    /// </summary>
    public void Add(ZenmeTro.DeviceAccess item)
    {
      if (this.m_DAList.Contains(item))
        throw new System.ArgumentException();
      
      SylaTec.RADrvAPIForm sdkForm = this.m_DriveTreeView.SDKForm;
      if (sdkForm == null)
        throw new System.InvalidOperationException();

      if (ZenmeTro.ThreadID.Current != this.m_DriveTreeView.ThreadID_GUI)
        throw new System.InvalidOperationException();

      SylaTec.DriveTreeView.SetMainThreadDA(item, ThreadID.Current, sdkForm);
      if (this.m_DriveTreeView.DiagramSet != null)
        SylaTec.DriveTreeView.SetMainThreadDiagramSet(item, this.m_DriveTreeView.DiagramSet);
      
      // Find the node doc for this DeviceAccess.
      SylaTec.TreeNodeID id = new SylaTec.TreeNodeID(item);
      SylaTec.DriveTreeViewDoc doc = ((SylaTec.IDriveTreeLocation)this.m_DriveTreeView).Document as SylaTec.DriveTreeViewDoc;
      SylaTec.DTN_BaseDoc myDoc;
      if (doc.Children.TryGetValue(id, out myDoc) == false)
      {
        myDoc = new SylaTec.DTN_NodeDoc(new SylaTec.APIFormDA_ID(this.m_DriveTreeView.SDKForm, item), doc);
        doc.AddChildNode(myDoc);
      }
      
      // Create new tree node, Add it to our internal structures and Make sure it is initialized
      SylaTec.DriveTreeNode dtn = myDoc.CreateNode(this.m_DriveTreeView);
      this.m_DAList.Add(item);
      this.m_NodeList.Add(dtn);
      dtn.Initialize();

      // Make sure it is put in the tree
      SylaTec.DriveTreeNode.PutNodeInTree(dtn, SylaTec.DriveTreeView.InitPriority.DisplayInit);
    }

    /// <summary>
    /// Every node is flagged deleted before both lists are emptied; the root document's children
    /// are left as they are.
    /// </summary>
    public void Clear()
    {
      foreach (SylaTec.DriveTreeNode n in this.m_NodeList)
        n.m_bDeleted = true; // make it so that the node watcher will not hold onto this object.

      this.m_DAList.Clear();
      this.m_NodeList.Clear();
    }

    public bool Contains(SylaTec.DriveTreeNode item)
    {
      return this.m_NodeList.Contains(item);
    }
    public bool Contains(ZenmeTro.DeviceAccess item)
    {
      return this.m_DAList.Contains(item);
    }

    public void CopyTo(SylaTec.DriveTreeNode[] array, int arrayIndex)
    {
      this.m_NodeList.CopyTo(array, arrayIndex);
    }
    public void CopyTo(ZenmeTro.DeviceAccess[] array, int arrayIndex)
    {
      this.m_DAList.CopyTo(array, arrayIndex);
    }

    public int Count
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
      return this.m_NodeList.Count;
      }
    }

    public bool IsReadOnly
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
      return false;
      }
    }

    /// <summary>
    /// Returns false when the DeviceAccess is absent; otherwise it flags the node deleted and
    /// removes both entries at that index.
    /// </summary>
    public bool Remove(ZenmeTro.DeviceAccess deviceAccess)
    {
      int index = this.m_DAList.IndexOf(deviceAccess);
      if (index < 0)
        return false;

      if (m_NodeList.Count > index)
      {
        this.m_NodeList[index].m_bDeleted = true;
      }
      this.m_DAList.RemoveAt(index);
      this.m_NodeList.RemoveAt(index);

      return true;
    }

    #endregion

    #region IEnumerable<DriveTreeNode> Members

    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
    {
      return this.m_NodeList.GetEnumerator();
    }

    public IEnumerator<SylaTec.DriveTreeNode> GetEnumerator()
    {
      return this.m_NodeList.GetEnumerator();
    }

    void System.Collections.Generic.IList<SylaTec.DriveTreeNode>.Insert(int index, SylaTec.DriveTreeNode item)
    {
      throw new NotSupportedException();
    }

    void System.Collections.Generic.ICollection<SylaTec.DriveTreeNode>.Add(SylaTec.DriveTreeNode item)
    {
      throw new NotSupportedException();
    }

    /// <summary>
    /// Finds the node's index and removes the entries at that index from both lists, keeping them
    /// aligned.
    /// </summary>
    bool System.Collections.Generic.ICollection<SylaTec.DriveTreeNode>.Remove(SylaTec.DriveTreeNode item)
    {
      int index = this.m_NodeList.IndexOf(item);
      if (index < 0)
        return false;
      this.m_DAList.RemoveAt(index);
      this.m_NodeList.RemoveAt(index);
      return true;
    }
    void System.Collections.Generic.IDictionary<TreeNodeID, DriveTreeNode>.Add(TreeNodeID key, DriveTreeNode value)
    {
      throw new NotSupportedException();
    }

    /// <summary>
    /// A null key throws ArgumentNullException; otherwise the key's DeviceAccess is looked up.
    /// </summary>
    public bool ContainsKey(TreeNodeID key)
    {
      if (key == null) throw new ArgumentNullException();
      return Contains(key.DeviceAccess);
    }

    public ICollection<TreeNodeID> Keys
    {
      get { throw new System.NotImplementedException(); }
    }

    public bool Remove(TreeNodeID key)
    {
      if (key == null) throw new ArgumentNullException();
      return Remove(key.DeviceAccess);
    }

    /// <summary>
    /// Unlike the TreeNodeID indexer, this never throws for a missing key: a null key or an unknown
    /// DeviceAccess returns false with value null.
    /// </summary>
    public bool TryGetValue(TreeNodeID key, out DriveTreeNode value)
    {
      value = null;
      if (key == null) return false;
      int index = this.m_DAList.IndexOf(key.DeviceAccess);
      if (index < 0) return false;
      value = this.m_NodeList[index];
      return true;
    }

    public ICollection<DriveTreeNode> Values
    {
      // Returns this collection itself, so the values reflect later adds and removes.
      get { return this; }
    }

    /// <summary>
    /// Reads go to the public TreeNodeID indexer; assignment throws NotImplementedException, as do
    /// Keys and the KeyValuePair members below.
    /// </summary>
    DriveTreeNode IDictionary<TreeNodeID, DriveTreeNode>.this[TreeNodeID key]
    {
      get
      {
        return this[key];
      }
      set
      {
        throw new System.NotImplementedException();
      }
    }

    public void Add(KeyValuePair<TreeNodeID, DriveTreeNode> item)
    {
      throw new System.NotImplementedException();
    }

    public bool Contains(KeyValuePair<TreeNodeID, DriveTreeNode> item)
    {
      throw new System.NotImplementedException();
    }

    public void CopyTo(KeyValuePair<TreeNodeID, DriveTreeNode>[] array, int arrayIndex)
    {
      throw new System.NotImplementedException();
    }

    public bool Remove(KeyValuePair<TreeNodeID, DriveTreeNode> item)
    {
      throw new System.NotImplementedException();
    }

    IEnumerator<KeyValuePair<TreeNodeID, DriveTreeNode>> IEnumerable<KeyValuePair<TreeNodeID, DriveTreeNode>>.GetEnumerator()
    {
      throw new System.NotImplementedException();
    }

    #endregion
  }
}
