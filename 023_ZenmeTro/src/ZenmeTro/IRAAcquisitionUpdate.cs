using System;


namespace ZenmeTro
{
	#region RADrv API
	/// -----------------------------------------------------------------------------
	/// Project	 : RADrvAPI
	/// Class	 : RADrvAPI.IRAAcquisitionUpdate
	/// 
	/// -----------------------------------------------------------------------------
	/// <summary>
	/// This interface defines the properties and events for driving the Master Simulation Monitor.
	/// </summary>
	/// -----------------------------------------------------------------------------
	public interface IRAAcquisitionUpdate : IDisposable
	{
		/// <summary>
		/// Read the acquisition parameters.
		/// </summary>
		IParametersAcquisition Parameters
		{
			get;
		}

		/// <summary>
		/// Read all status values.
		/// </summary>
		StatusAcquisitionCollection Status
		{
			get;
		}

		/// <summary>
		/// Read all control values.
		/// </summary>
		ControlAcquisitionCollection Control
		{
			get;
		}

		/// <summary>
		/// The device access object has been disposed
		/// </summary>
		event EventHandler Disposed;

		/// <summary>
		/// The Status Polling Interval has been modified
		/// </summary>
		event Parameters_ValIDEventHandler ParametersUpdate;

		/// <summary>
		///  A new value for the simualtion status from the RT has been received.
		/// </summary>
		/// <remarks>Obsolete. Because the PMDrv always sends all diagram objects, it may be quite
		/// expensive to determine what exactly changed. Therefore the common Status.Changed event
		/// will be used: if there are any changes these will be announced. User code may check
		/// for all important variables in this common eventhandler to determine further actions.
		/// </remarks>
		event StatusFeedbackEventHandler StatusFeedbackUpdate;

		/// <summary>
		/// The device access lost synchronization with a control value or might be aborted.
		/// </summary>
		event LostControlEventHandler LostControl;

		/// <summary>
		/// Communication to PMDrv via RADrvAPI has been lost!
		/// </summary>
		event CommLostEventHandler CommLost;
	}
	#endregion

	#region support data structures for blocking initial limit check during changes
	/// <summary>
	/// Diagram Object ID.
	/// </summary>
	[System.Diagnostics.DebuggerStepThrough()]
	[System.Diagnostics.DebuggerDisplay("DA {daToString}; pt {m_nPort}; diag {m_nDiagObj}")]	
	public class DiagramObjectID
	{
		#region internal variables
		/// <summary>
		/// All four fields are set only in the constructor, so an instance's hash code stays stable
		/// while it is used as a dictionary key.
		/// </summary>
		int m_nDiagram;
		int m_nDiagObj;
		int m_nPort;
		DeviceAccess m_DA;
		#endregion

		#region internal properties
		public int Diagram
		{
			get
			{
				return m_nDiagram;
			}
		}

		public int ControlID
		{
			get
			{
				return m_nDiagObj;
			}
		}

		public int Port
		{
			get
			{
				return m_nPort;
			}
		}

		public DeviceAccess DeviceAccess
		{
			get
			{
				return m_DA;
			}
		}

		private string daToString
		{
			get
			{
				// Used by the DebuggerDisplay text. This throws if the device access is null, and
				// so does GetHashCode.
				return m_DA.ToString();
			}
		}
		#endregion

		/// <summary>
		/// The argument order differs from the field order: control becomes ControlID.
		/// </summary>
		public DiagramObjectID(DeviceAccess deviceAccess, int port, int diagram, int control)
		{
			m_DA = deviceAccess;
			m_nPort = port;
			m_nDiagObj = control;
			m_nDiagram = diagram;
		}

		
		
		/// <summary>
		/// Delegates to operator ==, so comparison is by value and a null argument gives false.
		/// </summary>
		public bool Equals(DiagramObjectID obj) 
		{
			return this == obj;		
		}

		public override bool Equals(object obj) 
		{

			// Any object that is not a DiagramObjectID becomes null here and compares unequal.
			return Equals(obj as DiagramObjectID); 
		}

		public override int GetHashCode()
		{
			// With device-access hash h, port 1, diagram 2 and control 3, the result is h + 4096 +
			// 2097152 + 805306368. Shifts drop high bits, so control keeps only its low four. In
			// an unchecked context the sum wraps, so distinct IDs can share a hash.
			int nRet = m_DA.GetHashCode();
			nRet+= m_nPort<<12;
			nRet+= m_nDiagram<<20;
			nRet+= m_nDiagObj<<28;
			return nRet;
		}

		public static bool operator==(DiagramObjectID obj1, DiagramObjectID obj2) 
		{
			// If both are null, or both are same instance, return true.
			if (Object.ReferenceEquals(obj1, obj2)) 
				return true;

			// If one is null, but not both, return false.
			if ((object) obj1 == null || (object) obj2 == null) 
				return false;

			// DeviceAccess is compared with ==, which is reference equality unless that type
			// overloads the operator.
			return obj1.DeviceAccess == obj2.DeviceAccess && obj1.Port==obj2.Port && obj1.Diagram==obj2.Diagram && obj1.ControlID == obj2.ControlID;		
		}

		public static bool operator!=(DiagramObjectID obj1, DiagramObjectID obj2) 
		{
			return !(obj1 == obj2);
		}
	}
	#endregion
}
