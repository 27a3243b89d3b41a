using System;


namespace ZenmeTro
{
	#region AcquisitionUpdate
	/// -----------------------------------------------------------------------------
	/// Project	 : RADrvAPI
	/// Class	 : RADrvAPI.AcquisitionUpdate
	/// 
	/// -----------------------------------------------------------------------------
	/// <summary>
	/// This abstract class defines the interface to work with the Master Simulation Monitor.
	/// </summary>
	/// -----------------------------------------------------------------------------
	public abstract class AcquisitionUpdate : IRAAcquisitionUpdate, IDisposable
	{
		#region internal variables

		/// <summary>
		/// Set only by the constructor; nothing in this class reassigns it.
		/// </summary>
		private DeviceAccess			m_DeviceAccessObj;				// DevAccess object for the Master command port
		#endregion

		#region public properties
		/// <summary>
		/// Read the acquisition parameters.
		/// </summary>
		public abstract IParametersAcquisition Parameters
		{
			get;
		}

		/// <summary>
		/// Read all status values.
		/// </summary>
		public abstract StatusAcquisitionCollection Status
		{
			get;
		}

		/// <summary>
		/// Read all control values.
		/// </summary>
		public abstract ControlAcquisitionCollection Control
		{
			get;
		}
		#endregion

		#region internal methods
		/// <summary>
		/// Gives subclasses the object passed to the constructor, which is null if the caller
		/// passed null.
		/// </summary>
		protected DeviceAccess DeviceAccessObj
		{
			get
			{
				return m_DeviceAccessObj;
			}
		}
		#endregion


		#region c'tor and d'tor

		/// <summary>
		/// The given handler is attached before any other subscriber, so it runs first whenever
		/// OnCommLost raises the event. A null handler adds nothing.
		/// </summary>
		protected internal AcquisitionUpdate (DeviceAccess DeviceAccessObject, CommLostEventHandler eh)
		{
			m_DeviceAccessObj = DeviceAccessObject;
			CommLost += eh;
		}


		~AcquisitionUpdate( )
		{
		}

		/// -----------------------------------------------------------------------------
		/// <summary>
		///	Releases all resource used by the <see cref="AcquisitionUpdate"/>.
		/// </summary>
		/// <remarks>
		///	Call <see cref="Dispose"/> when you are finished using the <see cref="AcquisitionUpdate"/>. The
		///	<see cref="Dispose"/> method leaves the <see cref="AcquisitionUpdate"/> in an unusable
		///	state. After calling <see cref="Dispose"/>, you must release all
		///	references to the <see cref="AcquisitionUpdate"/> so the garbage collector can reclaim the memory
		///	that the <see cref="AcquisitionUpdate"/> was occupying.
		/// </remarks>
		/// -----------------------------------------------------------------------------
		public virtual void Dispose()
		{	
			// Only raises Disposed. This base releases nothing and keeps no disposed flag, so
			// every call raises the event again.
			OnDispose(new EventArgs());
		}
		/// <summary>
		/// Handlers run synchronously on the thread that calls Dispose. With no subscribers nothing
		/// happens.
		/// </summary>
		protected virtual void OnDispose(EventArgs e)
		{
			if (Disposed != null)
			{
				Disposed(this, e); //raise the Disposed event
			}			
		}


		/// -----------------------------------------------------------------------------
		/// <summary>Event that is triggered when the <see cref="Dispose"/> method is called.</summary>
		/// -----------------------------------------------------------------------------
		public event EventHandler Disposed;

		/// -----------------------------------------------------------------------------
		/// <summary>
		///		Triggers the <see cref="ParametersUpdate"/> event.
		/// </summary>
		/// <param name="e">A <see cref="Parameters_ValIDEventArgs"/> that contains the event data.</param>
		/// -----------------------------------------------------------------------------
		protected virtual void OnParametersUpdate(Parameters_ValIDEventArgs e)
		{
			// As with the other On methods, handlers run synchronously on the caller's thread, and
			// with no subscribers the call does nothing.
			if (ParametersUpdate != null)
			{
				ParametersUpdate(this, e);
			}			
		}
		public event Parameters_ValIDEventHandler ParametersUpdate;

		/// -----------------------------------------------------------------------------
		/// <summary>
		///		Triggers the <see cref="StatusFeedbackUpdate"/> event.
		/// </summary>
		/// <param name="e">A <see cref="StatusFeedbackEventArgs"/> that contains the event data.</param>
		/// -----------------------------------------------------------------------------
		protected virtual void OnStatusFeedbackUpdate(StatusFeedbackEventArgs e)
		{
			if (StatusFeedbackUpdate != null)
			{
				StatusFeedbackUpdate(this, e);
			}			
		}
		public event StatusFeedbackEventHandler StatusFeedbackUpdate;

		/// -----------------------------------------------------------------------------
		/// <summary>
		///		Triggers the <see cref="LostControl"/> event.
		/// </summary>
		/// <param name="e">A <see cref="LostControlEventArgs"/> that contains the event data.</param>
		/// -----------------------------------------------------------------------------
		protected virtual void OnLostControl(LostControlEventArgs e)
		{
			if (LostControl != null)
			{
				LostControl(this, e);	
			}			
		}
		public event LostControlEventHandler LostControl;

		/// -----------------------------------------------------------------------------
		/// <summary>
		///		Triggers the <see cref="CommLost"/> event.
		/// </summary>
		/// <param name="e">A <see cref="CommLostEventArgs"/> that contains the event data.</param>
		/// -----------------------------------------------------------------------------
		protected virtual void OnCommLost(CommLostEventArgs e)
		{
			// This also reaches the handler passed to the constructor, unless it was null or has
			// since been removed.
			if (CommLost != null)
			{
				CommLost(this, e);			
			}			
		}
		public event CommLostEventHandler CommLost;

		#endregion
	}
	#endregion

}
