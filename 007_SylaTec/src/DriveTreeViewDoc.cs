/*
 * Root document of a drive tree view. It belongs to one RADrvAPIForm, always reports being
 * initialized and having data, and holds the top-level DTN_BaseDoc children keyed and sorted by
 * TreeNodeID. AddChildNode stores a child and raises ChildrenAdded through ZenmeTro.ThreadInvoker.
 * Two root documents are equal only when they wrap the same non-null form.
 */
using System;
using ZenmeTro;
namespace SylaTec
{
  [System.Diagnostics.DebuggerStepThrough]
  internal class DriveTreeViewDoc : SylaTec.IDTN_Document
  {
    private SylaTec.APIFormID m_Form;
    private readonly TreeNodeID m_ID = new TreeNodeID((ZenmeTro.DeviceAccess)null);
    /// <summary>
    /// Sorted with a TreeNodeID instance as comparer; adding a child whose key is already present
    /// throws ArgumentException, so the node collection checks Children before adding.
    /// </summary>
    private System.Collections.Generic.SortedList<SylaTec.TreeNodeID, SylaTec.DTN_BaseDoc> m_Children = new System.Collections.Generic.SortedList<SylaTec.TreeNodeID, SylaTec.DTN_BaseDoc>(new SylaTec.TreeNodeID((ZenmeTro.DeviceAccess)null));
    public DriveTreeViewDoc(SylaTec.RADrvAPIForm form)
    {
      this.m_Form = new SylaTec.APIFormID(form);
    }
    public SylaTec.NodeTypes NodeType
    {
      [System.Diagnostics.DebuggerStepThrough]
      get
      {
        return SylaTec.NodeTypes.Tree;
      }
    }
    public event System.EventHandler<SylaTec.ChildAddedEventArgs> ChildrenAdded;
    public event System.EventHandler<System.EventArgs> Initialized;
    protected void OnChildrenAdded(SylaTec.ChildAddedEventArgs e)
    {
      ZenmeTro.ThreadInvoker.InvokeEvent(this.ChildrenAdded, this, e);
    }
    public void AddChildNode(SylaTec.DTN_BaseDoc child)
    {
      this.m_Children.Add(child.TreeNodeID, child);
      this.OnChildrenAdded(new SylaTec.ChildAddedEventArgs(child));
    }
    public bool IsInitialized
    {
      get
      {
        return true;
      }
    }
    public string Text
    {
      get
      {
        return string.Empty;
      }
    }
    public System.Collections.Generic.SortedList<SylaTec.TreeNodeID, SylaTec.DTN_BaseDoc> Children
    {
      get
      {
        return this.m_Children;
      }
    }
    public bool HasData
    {
      get
      {
        return true;
      }
    }
    public SylaTec.IDTN_Document Parent
    {
      get
      {
        return null;
      }
    }
    /// <summary>
    /// There is nothing to load here: the root counts as initialized from construction, and its
    /// children are added from outside through AddChildNode.
    /// </summary>
    public void Initialize(object o)
    {
    }
    public SylaTec.TreeNodeID TreeNodeID
    {
      get
      {
        return m_ID;
      }
    }
    public SylaTec.ImageIndicies ImageIndex
    {
      get
      {
        return SylaTec.ImageIndicies.None;
      }
    }
    /// <summary>
    /// Compares the wrapped forms by reference; a document whose form is null is equal to no
    /// document.
    /// </summary>
    public override bool Equals(object obj)
    {
      SylaTec.DriveTreeViewDoc doc = obj as SylaTec.DriveTreeViewDoc;
      if (doc != null)
      {
        SylaTec.RADrvAPIForm objA = this.m_Form.Form;
        SylaTec.RADrvAPIForm objB = doc.m_Form.Form;
        if ((objA != null) && object.ReferenceEquals(objA, objB))
        {
          return true;
        }
      }
      return false;
    }
    /// <summary>
    /// The hash follows the form, with 0 when the form is null, so equal documents hash alike.
    /// </summary>
    public override int GetHashCode()
    {
      SylaTec.RADrvAPIForm form = this.m_Form.Form;
      if (form == null)
      {
        return 0;
      }
      else
      {
        return form.GetHashCode();
      }
    }
    public bool IsVisibleViaMask(ulong portMask)
    {
      return true;
    }
  }
}
