using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// Identifies a drive tree node: device, port, list type, file, group or diagram (-1 / Undefined when not set).
    /// As a comparer it orders siblings and matches a deeper ID to the sibling on its path, so a sorted list of
    /// children finds the child that leads to a node further down.
    /// </summary>
    public class TreeNodeID : IComparer<TreeNodeID>
    {
        private readonly DeviceAccess m_DeviceAccess;
        private readonly int m_Port = -1, m_File = -1, m_Group = -1, m_Diagram = -1, m_DiagramIndex = -1;
        private readonly ParameterType m_Type = ParameterType.Undefined;
        private readonly bool m_IsDiagram;

        public TreeNodeID(DeviceAccess deviceAccess) { m_DeviceAccess = deviceAccess; }
        public TreeNodeID(DeviceAccess deviceAccess, int port) : this(deviceAccess) { m_Port = port; }
        public TreeNodeID(DeviceAccess deviceAccess, int port, ParameterType type) : this(deviceAccess, port) { m_Type = type; }
        public TreeNodeID(DeviceAccess deviceAccess, int port, ParameterType type, int file) : this(deviceAccess, port, type) { m_File = file; }
        public TreeNodeID(DeviceAccess deviceAccess, int port, ParameterType type, int file, int group) : this(deviceAccess, port, type, file) { m_Group = group; }
        /// <summary>The linear list that holds the parameter.</summary>
        public TreeNodeID(DeviceAccess deviceAccess, ParameterID parameter) : this(deviceAccess, parameter.Port, parameter.Type) { }
        /// <summary>A diagram; diagram -1 stands for the first diagram below the port.</summary>
        public TreeNodeID(DiagramID diagram) : this(diagram.DeviceAccess, diagram.Port) { m_Diagram = diagram.Diagram; m_IsDiagram = true; }
        /// <summary>A diagram among its siblings; the index orders it.</summary>
        public TreeNodeID(DiagramID diagram, int index) : this(diagram) { m_DiagramIndex = index; }

        public DeviceAccess DeviceAccess { get { return m_DeviceAccess; } }
        public int Port { get { return m_Port; } }
        public ParameterType Type { get { return m_Type; } }
        public int File { get { return m_File; } }
        public int Group { get { return m_Group; } }
        public int Diagram { get { return m_Diagram; } }

        private int Depth
        {
            get
            {
                if (m_DeviceAccess == null) return -1;
                if (m_Port < 0) return 0;
                if (m_IsDiagram) return 2;
                if (m_Group >= 0) return 3;
                return (m_File >= 0 || m_Type != ParameterType.Undefined) ? 2 : 1;
            }
        }

        /// <summary>The ID on this ID's path at the depth of the node 'level', or this ID when level is not on its path.</summary>
        private TreeNodeID OnPathAt(TreeNodeID level)
        {
            int depth = level.Depth;
            if (depth < 0 || depth >= Depth)
                return this;
            if (depth == 0) return new TreeNodeID(m_DeviceAccess);
            if (depth == 1) return new TreeNodeID(m_DeviceAccess, m_Port);
            if (level.m_File >= 0 && level.m_Group < 0 && m_File >= 0) return new TreeNodeID(m_DeviceAccess, m_Port, m_Type, m_File);
            return this;
        }

        public int Compare(TreeNodeID x, TreeNodeID y)
        {
            if (ReferenceEquals(x, y)) return 0;
            if (x == null) return -1;
            if (y == null) return 1;
            if (y.Depth > x.Depth) y = y.OnPathAt(x);
            else if (x.Depth > y.Depth) x = x.OnPathAt(y);
            int c = Key(x.m_DeviceAccess).CompareTo(Key(y.m_DeviceAccess));
            if (c == 0) c = x.m_Port.CompareTo(y.m_Port);
            if (c == 0) c = x.m_IsDiagram.CompareTo(y.m_IsDiagram);
            if (c == 0 && x.m_IsDiagram && (x.m_Diagram < 0 || y.m_Diagram < 0)) return 0;
            if (c == 0 && x.m_IsDiagram && x.m_DiagramIndex >= 0 && y.m_DiagramIndex >= 0) c = x.m_DiagramIndex.CompareTo(y.m_DiagramIndex);
            if (c == 0) c = x.m_Diagram.CompareTo(y.m_Diagram);
            if (c == 0) c = ((int)x.m_Type).CompareTo((int)y.m_Type);
            if (c == 0) c = x.m_File.CompareTo(y.m_File);
            if (c == 0) c = x.m_Group.CompareTo(y.m_Group);
            return c;
        }

        private static int Key(DeviceAccess da)
        {
            return da == null ? int.MinValue : RuntimeHelpers.GetHashCode(da);
        }

        public override bool Equals(object obj)
        {
            TreeNodeID id = obj as TreeNodeID;
            return id != null && ReferenceEquals(id.m_DeviceAccess, m_DeviceAccess) && id.m_Port == m_Port && id.m_Type == m_Type
                && id.m_File == m_File && id.m_Group == m_Group && id.m_IsDiagram == m_IsDiagram
                && (id.m_Diagram == m_Diagram || (m_IsDiagram && (id.m_Diagram < 0 || m_Diagram < 0)));
        }

        public override int GetHashCode()
        {
            return Key(m_DeviceAccess) ^ (m_Port << 24) ^ ((int)m_Type << 20) ^ (m_File << 12) ^ m_Group;
        }
    }
}
