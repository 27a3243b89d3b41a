/*
 * Node of a diagram tree: each node keeps its parent, the diagram document it stands for, and an
 * ordered list of child nodes. The list is read through the public IList and ICollection members,
 * while changes go through the internal Add, Remove and Clear. The explicit interface mutators
 * throw instead of changing the list, except Add, and IsReadOnly reports true.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace ValnoZa
{
    public class DiagramTreeNode : ZenmeTro.IDiagramTreeNode
    {
        private ZenmeTro.IDiagramTreeNode m_Parent;
        public ZenmeTro.IDiagramTreeNode Parent { [DebuggerStepThrough] get { return m_Parent; } }
        private ZenmeTro.IDiagramDoc m_DiagramDoc;
        public ZenmeTro.IDiagramDoc DiagramDoc { [DebuggerStepThrough] get { return m_DiagramDoc; } }

        private List<ZenmeTro.IDiagramTreeNode> m_ChildList = new List<ZenmeTro.IDiagramTreeNode>();

        [DebuggerStepThrough]
        internal DiagramTreeNode(ZenmeTro.IDiagramTreeNode parent, ZenmeTro.IDiagramDoc diagramDoc)
        {
            // The constructor does not place this node in the parent's child list; adding it there
            // is a separate Add call on the parent.
            m_Parent = parent;
            m_DiagramDoc = diagramDoc;
        }
        
//=======
        [DebuggerStepThrough]
        public int IndexOf(ZenmeTro.IDiagramTreeNode item)
        {
            // Returns -1 when item is not a child.
            return m_ChildList.IndexOf(item);
        }
        void IList<ZenmeTro.IDiagramTreeNode>.Insert(int index, ZenmeTro.IDiagramTreeNode node)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        void IList<ZenmeTro.IDiagramTreeNode>.RemoveAt(int index)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        /// <summary>
        /// The public indexer is read-only; an index out of range throws
        /// ArgumentOutOfRangeException from the underlying List.
        /// </summary>
        public ZenmeTro.IDiagramTreeNode this[int index]
        {
            [DebuggerStepThrough]
            get { return m_ChildList[index]; }
        }
        ZenmeTro.IDiagramTreeNode IList<ZenmeTro.IDiagramTreeNode>.this[int index]
        {
            [DebuggerStepThrough]
            get { return m_ChildList[index]; }
            [DebuggerStepThrough]
            set {
                throw new Exception("not implemented");
            }
        }
        /// <summary>
        /// Unlike the other explicit mutators, this one appends to the child list, just as the
        /// internal Add does.
        /// </summary>
        void ICollection<ZenmeTro.IDiagramTreeNode>.Add(ZenmeTro.IDiagramTreeNode item)
        {
            m_ChildList.Add(item);
        }
        [DebuggerStepThrough]
        internal void Add(ZenmeTro.IDiagramTreeNode item)
        {
            m_ChildList.Add(item);
        }
        [DebuggerStepThrough]
        internal void Remove(ZenmeTro.IDiagramTreeNode item)
        {
            // Removes only the first child equal to item and does nothing if it is absent.
            m_ChildList.Remove(item);
        }
        void ICollection<ZenmeTro.IDiagramTreeNode>.Clear()
        {
            throw new Exception("The method or operation is not implemented.");
        }
        [DebuggerStepThrough]
        internal void Clear()
        {
            m_ChildList.Clear();
        }
        [DebuggerStepThrough]
        public bool Contains(ZenmeTro.IDiagramTreeNode item)
        {
            return m_ChildList.Contains(item);
        }
        void ICollection<ZenmeTro.IDiagramTreeNode>.CopyTo(ZenmeTro.IDiagramTreeNode[] array, int arrayIndex)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        public int Count { [DebuggerStepThrough] get { return m_ChildList.Count; } }
        public bool IsReadOnly { [DebuggerStepThrough] get { return true; } }
        [DebuggerStepThrough]
        bool ICollection<ZenmeTro.IDiagramTreeNode>.Remove(ZenmeTro.IDiagramTreeNode item)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        [DebuggerStepThrough]
        public IEnumerator<ZenmeTro.IDiagramTreeNode> GetEnumerator()
        {
            return m_ChildList.GetEnumerator();
        }
        [DebuggerStepThrough]
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return m_ChildList.GetEnumerator();
        }
    }
}
