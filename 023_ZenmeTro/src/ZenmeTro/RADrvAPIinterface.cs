/*
 * Defines two identifiers: a device access plus a port, and the same plus a diagram number.
 * Equality compares the port and diagram numbers by value but compares the DeviceAccess by
 * reference. Both Equals overloads route through operator ==, which first handles same-instance
 * and null cases.
 */
using System;
using System.Diagnostics;

namespace ZenmeTro
{
	[DebuggerDisplay("DA {daToString}; pt {m_nPort}")]
	[DebuggerStepThrough]
	public class DiagramRootID
	{
		public int Port
		{
			get { return m_nPort; }
		}
		public DeviceAccess DeviceAccess
		{
			get { return m_DA; }
		}
		string daToString
		{
			get { return m_DA.ToString(); }
		}

		public DiagramRootID(DeviceAccess deviceAccess, int port)
		{
			m_DA = deviceAccess;
			m_nPort = port;
		}

		public bool Equals(DiagramRootID obj)
		{
			return this == obj;
		}

		public override bool Equals(object obj)
		{
			// A non-DiagramRootID argument becomes null through "as", so == returns false.
			return Equals(obj as DiagramRootID);
		}

		public override int GetHashCode()
		{
			int uc = m_DA.GetHashCode();
			// Port is scaled before adding, e.g. port 3 adds 0x3000 to the access hash.
			uc += m_nPort * 0x1000;
			return uc;
		}

		int m_nPort;
		DeviceAccess m_DA;

		public static bool operator ==(DiagramRootID obj1, DiagramRootID obj2)
		{
			if (Object.ReferenceEquals(obj1, obj2))
				return true;

			if (((object)obj1 == null) || ((object)obj2 == null))
				return false;

			// Casting to object compares DeviceAccess instances by reference, ignoring any
			// equality DeviceAccess defines itself.
			return (object)obj1.DeviceAccess == (object)obj2.DeviceAccess && obj1.Port == obj2.Port;
		}

		public static bool operator !=(DiagramRootID obj1, DiagramRootID obj2)
		{
			return !(obj1 == obj2);
		}

	}

	[DebuggerDisplay("Port {m_nPort}, Diagram {m_nDiagram}")]
	[DebuggerStepThrough]
	public class DiagramID
	{
		public int Diagram
		{
			get { return m_nDiagram; }
		}
		public int Port
		{
			get { return m_nPort; }
		}
		public DeviceAccess DeviceAccess
		{
			get { return m_DA; }
		}

		public DiagramID(DeviceAccess deviceAccess, int port, int diagram)
		{
			m_DA = deviceAccess;
			m_nPort = port;
			m_nDiagram = diagram;
		}

		public bool Equals(DiagramID obj)
		{
			return this == obj;
		}

		public override bool Equals(object obj)
		{
			return Equals(obj as DiagramID);
		}

		public override int GetHashCode()
		{
			int uc = m_DA.GetHashCode();
			uc += m_nPort * 0x1000;
			// Diagram is scaled further, e.g. port 1 and diagram 2 add 0x1000 + 0x200000 =
			// 0x201000.
			uc += m_nDiagram * 0x100000;
			return uc;
		}

		int m_nDiagram;
		int m_nPort;
		DeviceAccess m_DA;

		public static bool operator ==(DiagramID obj1, DiagramID obj2)
		{
			if (Object.ReferenceEquals(obj1, obj2))
				return true;

			if (((object)obj1 == null) || ((object)obj2 == null))
				return false;

			// Same reference check on DeviceAccess as DiagramRootID, with diagram also required to
			// match.
			return (object)obj1.DeviceAccess == (object)obj2.DeviceAccess && obj1.Port == obj2.Port && obj1.Diagram == obj2.Diagram;
		}

		public static bool operator !=(DiagramID obj1, DiagramID obj2)
		{
			return !(obj1 == obj2);
		}
	}
}
