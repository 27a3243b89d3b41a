using DataEngineering;
using System;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.ComponentModel;

namespace ZenmeTro
{
	[AttributeUsage (AttributeTargets.All)]
	public abstract class DeviceAccess : System.Attribute, IRADeviceAccess, System.IDisposable,
		IRADeviceObject, IRADeviceDataAcquisition, System.ICloneable
	{
		#region Fields

		/// <summary>
		/// This flag is the only guard against repeated disposal in this class.
		/// </summary>
		private bool m_bIsDisposed;
		/// <summary>
		/// Stays at the enum default when the parameterless constructor is used.
		/// </summary>
		protected eClientApp m_eClientApp;
		/// <summary>
		/// Read by ReadOnlyMode and GetAccessMode. Within this class it changes only through
		/// SetAccessMode.
		/// </summary>
		protected AccessModes eAccessMode;
		/// <summary>
		/// Only the AccessLevelSetToHighest property stores this. No member of this class reads it
		/// to change device access.
		/// </summary>
		private bool m_AccessLevelSetToHighest;
		/// <summary>
		/// Starts as "", not null, so LastError returns an empty string until a derived driver
		/// records an error.
		/// </summary>
		protected string m_strLastError = "";

		#endregion
		#region Protected Methods

		/// <summary>
		/// Constructor.
		/// </summary>
		protected DeviceAccess()
		{

		}

		/// <summary>
		/// Constructor - used when client supplies information about itself whenever creating
		/// this object.
		/// </summary>
		/// <param name="New_eClientApp"> Names the exact type of client software Dispose.</param>
		protected DeviceAccess(eClientApp New_eClientApp)
		{
			// The only place this class sets the client type. ClientAppType returns it unchanged.
			m_eClientApp = New_eClientApp;
		}

		/// <summary>
		/// Implements IDisposable.Dispose - 'standard' pattern (not multi-threaded) so may not be robust
		/// enough for some cases, but good enough for most purposes.
		/// </summary>
		public void Dispose()
		{
			// A second call does nothing, so Dispose(true) runs at most once through this path.
			if (m_bIsDisposed)
				return;
 
			// The flag is set before the virtual call. An override that calls back into Dispose()
			// then returns at the guard instead of recursing.
			m_bIsDisposed = true;
			Dispose(true);
			// Keeps the finalizer from running Dispose(false) after Dispose(true). If an override
			// throws, this line is skipped, and the finalizer will still call Dispose(false)
			// later.
			GC.SuppressFinalize(this); 
		}
 
		/// <summary>
		/// Destructor - invokes protected, overridable Dispose method so that derived
		/// classes can dispose before base class does.
		/// </summary>
		~DeviceAccess()
		{
			// This runs only when Dispose() was never called, on the finalizer thread.
			// Dispose(false) overrides must not touch other managed objects here, since those may
			// already be finalized.
			m_bIsDisposed = true; // Set so that multiple .NET GC's do not reinvoke this.

			Dispose(false); // Never disposing as result of being explicitly
							// called by the client (would have suppressed the GC call)
							// thus we pass false.
		}

		/// <summary>
		/// Dispose method for deriving classes to optionally dispose in advance of base class.
		/// Derived classes should override this method and NOT call the IDisposible Dispose method
		/// (that would be re-entrant).
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
		}

		/// <summary>
		/// Gets IRADeviceAccess.IsDisposed property.
		/// </summary>
		public bool IsDisposed
		{
			[System.Diagnostics.DebuggerStepThrough]
			get
			{
				return m_bIsDisposed;
			}
		}
		#endregion
		#region Methods in IRADeviceAccess

		/// <summary>
		/// Gets the internal (raw integer) value of a drive parameter.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="nParameterValue"> (out) Internal (raw) value for the parameter.</param>
		/// <returns> Result error code.</returns>
		/// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
		public virtual int GetParameterValue(int nPortValue, int nParameterNumber, out int nParameterValue)
		{
			// The base does no device I/O. It sets the out value to its default and returns 5.
			// Every virtual member below follows this shape unless noted, so a derived driver that
			// leaves a member unoverridden hands 5 back to the caller.
			nParameterValue = default(int);
			return  5;
		}

		/// <summary>
		/// Sets the internal (raw integer) value of a drive parameter. In practice invokes the LV encoder
		/// write operation.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="nParameterValue"> Internal (raw) value for the parameter.</param>
		/// <returns> Result error code.</returns>
		/// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
		public virtual int SetParameterValue(int nPortValue, int nParameterNumber, int nParameterValue)
		{
			// Nothing is written to any drive, and all three arguments are ignored.
			return 5;
		}

		/// <summary>
		/// Gets the engineered value of a parameter as an ASCII readable string. Such values will include
		/// units, which can be important to know in many applications.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="strParameterEngineerValue"> (out) Engineered value of a parameter as an ASCII readable string. 
		/// Such values will include units, which can be important to know in many applications.</param>
		/// <returns> Result error code.</returns>
		/// <remarks> Recommended for most purposes.</remarks>
		public virtual int GetParameterEngineerValueString(int nPortValue, int nParameterNumber, out string strParameterEngineerValue)
		{
			// default(string) is null here, while the ParameterID overload hands back "". Callers
			// of this overload must allow for null.
			strParameterEngineerValue = default(string);
			return 5;
		}

		/// <summary>
		/// Sets the engineered value of a parameter from an ASCII readable string. Such values will include
		/// units, which can be important to know in some applications, but otherwise the conversion
		/// in such a method may be automatic. Refer to implementing class documentation.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="strParameterEngineerValue"> Engineered value of a parameter as an ASCII readable string. 
		/// Such values include units, which can be important to know in some applications..</param>
		/// <returns> Result error code.</returns>
		/// <remarks> Recommended for most purposes. May rely on implementing class to interpret
		/// engineering units, or to leave that interpretation up to the device.</remarks>
		public virtual int SetParameterEngineerValueString(int nPortValue, int nParameterNumber,
			string strParameterEngineerValue)
		{
			// The string is not parsed or checked here.
			return 5;
		}

		/// <summary>
		/// Converts the engineered value of a parameter to a readable value as an ASCII serial string.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="nParameterValue"> Parameter value in raw integer format..</param>
		/// <param name="strParameterEngineerValue"> (out) Engineered value of a parameter as an ASCII readable string.
		/// Such values include units, which can be important to know in some applications.
		/// </param>
		/// <returns> Result error code.</returns>
		/// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
		public virtual int ConvertParameterInternalValueToEngineer(int nPortValue, int nParameterNumber,
			int nParameterValue, out string strParameterEngineerValue)
		{
			// No conversion is done. The out string is null.
			strParameterEngineerValue = default(string);
			return 5;
		}

		/// <summary>
		/// Converts the readable engineered value of a parameter to an raw integer value.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="strParameterEngineerValue"> Engineered value of a parameter as an ASCII readable string.
		/// Such values include units, which can be important to know in some applications.</param>
		/// <param name="nParameterValue"> (out) Parameter value in raw integer format..</param>
		/// <returns> Result error code.</returns>
		/// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
		public virtual int ConvertParameterEngineerValueStringToInternal(int nPortValue,
			int nParameterNumber,
			string strParameterEngineerValue,
			out int nParameterValue)
		{
			// No conversion is done. The out value is 0 whatever string was passed.
			nParameterValue = default(int);
			return 5;
		}

		/// <summary>
		/// Gets the value of Link of a parameter, which is needed to access the Source Value
		/// in the correct encoder (the controller). In practice invokes the LV encoder
		/// write operation.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="nLinkValue">(out) Integer value of the parameter's Source, Sink, Control, or Safety TieID
		/// value (a LV Encoder handle). Zero (0) is returned if the parameter
		/// does not exist in the device controller.</param>
		/// <returns> Result error code.</returns>
		/// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
		public virtual int GetParameterLinkValue(int nPortValue, int nParameterNumber, out int nLinkValue)
		{
			// Zero is also the value documented for a parameter that does not exist. The out value
			// alone cannot tell that case from an unoverridden call, so check the return code.
			nLinkValue = 0;
			return 5;
		}

		/// <summary>
		/// Sets the value of Link of a parameter, which is needed to access the Source Value
		/// in the correct encoder (the controller). In practice invokes the LV encoder
		/// write operation.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="nSinkValue"> Integer value of the parameter's Source, Sink, Control, or Safety TieID
		/// value (a LV Encoder handle).</param>
		/// <returns> Result error code.</returns>
		/// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
		public virtual int SetParameterLinkValue(int nPortValue, int nParameterNumber, int nSinkValue)
		{
			return 5;
		}

		/// <summary>
		/// Invokes 'modal reset' of the drive.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <returns> Result error code.</returns>
		public virtual int ResetDevice(int nPortValue)
		{
			// No reset is sent to the port.
			return 5;
		}

		/// <summary>
		/// Clears any faults or events present at the device.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <returns> Result error code.</returns>
		/// <remarks> Supported for Bulletin 1336F drives only.</remarks>
		public virtual int ClearDeviceFaultOrEvent(int nPortValue)
		{
			// No clear request is sent, so faults on the device stay as they are.
			return 5;
		}

		/// <summary>
		/// Clear faults.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <returns> Result error code.</returns>
		/// <remarks> Supported for Bulletin 1336 Plus and Bulletin 1336 Force, Bulletin PowerFlex Drives.</remarks>
		public virtual int ClearDeviceFaultOrEventQueue(int nPortValue)
		{
			// The fault queue is not touched.
			return 5;
		}

		/// <summary>
		/// Gets the device's user-defineable text. Getting of this value is done at the device level
		/// in a single operator specific. The setting of this value is done in each parameter's
		/// encoder.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="strDeviceUserText"> (out)The device's user-defineable text.</param>
		/// <returns> Result error code.</returns>
		/// <remarks> Supported for F6, H6, and PF4 Drives.
		/// </remarks>
		public virtual int GetDeviceUserText(int nPortValue, out string strDeviceUserText)
		{
			// The out text is null, not "".
			strDeviceUserText = default(string);
			return 5;
		}

		/// <summary>
		/// Gets the value of Link of a parameter, which is needed to access the Source Value
		/// in the correct encoder (the controller).
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="structFullParameter"> (out) Structure contained composite information for
		/// the parameter.</param>
		/// <returns> Result error code.</returns>
		/// <remarks> Most classes do not implement this method.</remarks>
		public virtual int GetFullParameterDescription(int nPortValue, int nParameterNumber,
			out structFullParameterInfo  structFullParameter)
		{
			// The struct comes back with every field at its default value.
			structFullParameter = default(structFullParameterInfo);
			return 5;
		}

		/// <summary>
		/// Grants write access to the drive for the communciations application.
		/// </summary>
		/// <param name="nApplicationTimeOutValue"> Expressed in ms, 0 for no timeout.</param>
		/// <returns> Result error code.</returns>
		public virtual int SetControlState(int nApplicationTimeOutValue)
		{
			// Control is not taken, and the timeout value is ignored.
			return 5;
		}

		/// <summary>
		/// Sets the control word and reference for the drive.
		/// </summary>
		/// <param name="nLogicCommandValue"> Control word value to write.</param>
		/// <param name="nReferenceValue"> Reference value to write.</param>
		/// <returns> Result error code.</returns>
		public virtual int SetLogicCommandAndReference(int nLogicCommandValue, int nReferenceValue)
		{
			// No control word or reference reaches the drive.
			return 5;
		}

		/// <summary>
		/// Gets the status word and feedback for the drive.
		/// </summary>
		/// <param name="nLogicStatusValue"> (out) Control word value to read.</param>
		/// <param name="nFeedBackValue"> (out) Reference value to read.</param>
		/// <returns> Result error code.</returns>
		public virtual int GetLogicStatusAndFeedBack(out int nLogicStatusValue, out int nFeedBackValue)
		{
			// Status and feedback both read as zero.
			nLogicStatusValue = default(int);
			nFeedBackValue = default(int);
			return 5;
		}

		/// <summary>
		/// Gets the status word and feedback for the drive in a desired port.
		/// </summary>
		/// <param name="nPort"> Port number to use.</param>
		/// <param name="nLogicStatusValue"> Control word value to read.</param>
		/// <param name="nFeedBackValue"> Reference value to read.</param>
		/// <returns> Result error code.</returns>
		public virtual int GetLogicStatusAndFeedBack(int nPort, out int nLogicStatusValue, out int nFeedBackValue)
		{
			nLogicStatusValue = default(int);
			nFeedBackValue = default(int);
			return 5;
		}

		/// <summary>
		/// The overload is picked by the type of the feedback out variable: a float variable
		/// selects this one, an int variable the one above.
		/// </summary>
		public virtual int GetLogicStatusAndFeedBack(out int nLogicStatusValue, out float fFeedBackValue)
		{
			nLogicStatusValue = default(int);
			fFeedBackValue = default(float);
			return 5;
		}

		/// <summary>
		/// The port-taking float form. Like the others, it reports status and feedback as zero.
		/// </summary>
		public virtual int GetLogicStatusAndFeedBack(int nPort, out int nLogicStatusValue, out float fFeedBackValue)
		{
			nLogicStatusValue = default(int);
			fFeedBackValue = default(float);
			return 5;
		}

		/// <summary>
		/// Gets the drive's reference/feedback form and status for client software.
		/// </summary>
		/// <param name="structRefenceFeedBackInfo"> (out) The drive's reference/feedback form and status
		/// for client software.</param>
		/// <returns> Result error code.</returns>
		/// <remarks> This method will replace GetLogicStatusAndFeedBack. </remarks>
		public virtual int GetReferenceOrFeedBackInfo(out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo)
		{
			// Returns a default struct, so every status field reads zero or null.
			structRefenceFeedBackInfo = default(StructReferenceOrFeedBackInfo);
			return 5;
		}


		/// <summary>
		/// bForceRefreshRefFdbkInfo is ignored here, so both overloads give the same default struct
		/// and 5.
		/// </summary>
		public virtual int GetReferenceOrFeedBackInfo(out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo, bool bForceRefreshRefFdbkInfo)
		{
			structRefenceFeedBackInfo = default(StructReferenceOrFeedBackInfo);
			return 5;
		}

		/// <summary>
		/// Sends a generic LV command.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nService"> Service code to use with command.</param>
		/// <param name="nClass"> LV class code to use with command.</param>
		/// <param name="nInstance"> LV instance code to use with command.</param>
		/// <param name="nAttribute"> LV attribute code to use with command.</param>
		/// <param name="DataArray"> (in/outs) Data to send and data received back.</param>
		/// <param name="nDataSize"> (in/outs) Size of DataArray to send and received back..</param>
		/// <returns> Result error code.</returns>
		/// <remarks> This method is available for NI LabView, and .NET Interop type applications.</remarks>
		public virtual int SendGeneric(int nPortValue, int nService, int nClass, int nInstance, int nAttribute, 
			ref byte[] DataArray, ref int nDataSize)
		{
			// DataArray and nDataSize are left exactly as the caller passed them. When 5 comes
			// back, their contents are not a reply from the device.
			return 5;
		}

		/// <summary>
		/// Gets the array of ports currently in use by this driver.
		/// </summary>
		/// <param name="ArrayPorts"> (out) Array of ports that are in use.</param>
		/// <returns> Result error code.</returns>
		public virtual int GetPortsInUse(out int[] ArrayPorts)
		{
			// A null array, not an empty one, so callers that enumerate the ports must check
			// first.
			ArrayPorts = default(int[]);
			return 5;
		}

		/// <summary>
		/// Gets suitable report about what device is connected to a drive.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nVendorCode"> (out) VendorID for the connected device.</param>
		/// <param name="nFamilyCode">(out) Family Code for the connected device.</param>
		/// <param name="nConfigurationCode">(out) Configuration Code for the connected device.</param>
		/// <param name="bCurrentNodeConnection">(out) True if devices connected to the current port,* or 
		/// *false if on a remote port.</param>
		/// <param name="strFamilyText">(out) Friendly name of the Family as an ASCII readable string</param>
		/// <param name="strConfigurationText">(out) Friendly name of the Configuration Name as an ASCII readable string</param>
		/// <returns> Result error code.</returns>
		/// <remarks> This method should not be confused with the Compatibility Attribute defined elsewhere.</remarks>
		public virtual int GetPortDeviceInfo(int nPortValue, out int nVendorCode, out int nFamilyCode,
			out int nConfigurationCode, out bool bCurrentNodeConnection,
			out string strFamilyText, out string strConfigurationText)
		{
			// The chained assignment sets all three codes to zero.
			nVendorCode = nFamilyCode = nConfigurationCode = default(int);
			bCurrentNodeConnection = default(bool);
			// Both friendly-name strings are null.
			strFamilyText = strConfigurationText = default(string);
			return 5;
		}

		/// <summary>
		/// Gets the port value that the client software should use for its purpose, for instance initialize
		/// the combo box.
		/// </summary>
		/// <param name="InitializePortValue"> (out) Suggestion for port to use based on drive capabiltiies.
		/// Is especially designed to provide an appropriate drive port number to a combo box to initialize
		/// display.</param>
		/// <returns> Result error code.</returns>
		public virtual int GetPortValue(out int InitializePortValue)
		{
			InitializePortValue = default(int);
			// Returns 1, not the 5 the other base members return, and the suggested port is 0.
			return 1;
		}

		/// <summary>
		/// Gets the port value that the client software should use for its purpose, for instance initialize
		/// the combo box.
		/// </summary>
		/// <param name="nConnectedPortValue">(out) port number of the connected drive</param>
		/// <returns> Result error code.</returns>
		public virtual int GetConnectedPortValue(out int nConnectedPortValue)
		{
			// Port -1 with code 1, the same code GetPortValue returns rather than the 5 used
			// elsewhere.
			nConnectedPortValue = -1;
			return 1;
		}

		/// <summary>
		/// Gets the reference.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nReference">(out) drive reference.</param>
		/// <returns> Result error code.</returns>
		public virtual int GetReference(int nPortValue, out int nReference)
		{
			nReference = default(int);
			return 5;
		}

		/// <summary>
		/// Gets the parameter's templated attributes as mostly defined by the device object model.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="DescriptorAttributes"> (out) Parameter's templated attributes as mostly defined by the device object model.</param>
		/// <returns> Result error code.</returns>
        /// <remarks>This call is expensive so use this api only when absolutely needed.</remarks>
		public virtual int GetDescriptorAttributes(int nPortValue, int nParameterNumber, 
			out structParameterDescriptorAttributes DescriptorAttributes)
		{
			// Returns at once. The cost noted above applies only to derived implementations.
			DescriptorAttributes = default(structParameterDescriptorAttributes);
			return 5;
		}


		#endregion
		#region Methods in IRADeviceAccess2

		/// <summary>
		/// Gets the internal (raw integer) value of a drive parameter.
		/// </summary>
		/// <param name="parameterID"> ParameterID object.</param>
		/// <param name="nParameterValue"> (out) Internal (raw) value for the parameter.</param>
		/// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
		public virtual int GetParameterValue(ParameterID parameterID, out int nParameterValue)
		{
			// Same default as the port-and-number overload: 0 and 5.
			nParameterValue = default(int);
			return 5;
		}

		/// <summary>
		/// Sets the internal (raw integer) value of a drive parameter.
		/// </summary>
		/// <param name="parameterID"> ParameterID object.</param>
		/// <param name="nParameterValue"> Internal (raw) value for the parameter.</param>
		/// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
		public virtual int SetParameterValue(ParameterID parameterID, int nParameterValue)
		{
			return 5;
		}

		/// <summary>
		/// Gets the engineered value of a parameter as an ASCII readable string. Such values will include
		/// units, which can be important to know in many applications.
		/// </summary>
		/// <param name="parameterID"> ParameterID object.</param>
		/// <param name="strParameterEngineerValue"> (out) Engineered value of a parameter as an ASCII readable string. 
		/// Such values will include units, which can be important to know in many applications.</param>
		/// <remarks> Recommended for most purposes.</remarks>
		public virtual int GetParameterEngineerValueString(ParameterID parameterID, out string strParameterEngineerValue)
		{
			// "" here, but the port-and-number overload gives null, so the two overloads differ
			// for callers that test for null.
			strParameterEngineerValue = "";
			return 5;
		}

		/// <param name="parameterID"> ParameterID object.</param>
		/// <param name="strParameterEngineerValue"> Engineered value of a parameter as an ASCII readable string. 
		/// Such values include units, which can be important to know in some applications, but otherwise the conversion
		/// in such a method may be automatic. Refer to implementing class documentation.</param>
		/// <remarks> Recommended for most purposes? May rely on implementing class to interpret
		/// engineering units, or to leave that interpretation up to the device.</remarks>
		public virtual int SetParameterEngineerValueString(ParameterID parameterID, string strParameterEngineerValue)
		{
			return 5;
		}

		/// <summary>
		/// Converts the engineered value of a parameter to a readable value as an ASCII serial string.
		/// </summary>
		/// <param name="parameterID"> ParameterID object.</param>
		/// <param name="nParameterValue"> Parameter value in raw integer format..</param>
		/// <param name="strParameterEngineerValue"> (out) Engineered value of a parameter as an ASCII readable string.
		/// Such values include units, which can be important to know in some applications.
		/// </param>
		/// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
		public virtual int ConvertParameterInternalValueToEngineer(ParameterID parameterID,
			int nParameterValue, out string strParameterEngineerValue)
		{
			// "" here, where the port-and-number overload gives null.
			strParameterEngineerValue = "";
			return 5;
		}

        /// <summary>
        /// Log No. 002 - The ability to read a zero text occurs only for the Bulletin 728S INA drive.
        /// </summary>
        public virtual int ReadZeroText(ParameterID parameterID, out string strParameterEngineerValue)
        {
            // ReadZeroText and ReadDisabledText share this "" default.
            strParameterEngineerValue = "";
          return 5;
        }

     /// <summary>
     /// Log No. 002 - The ability to read a disabled text occurs only for the Bulletin 728S INA drive.
     /// </summary>
     public virtual int ReadDisabledText(ParameterID parameterID, out string strParameterEngineerValue)
     {
       strParameterEngineerValue = "";
       return 5;
     }

        /// <summary>
        /// Converts the readable engineered value of a parameter to an raw integer value.
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        /// <param name="strParameterEngineerValue"> Engineered value of a parameter as an ASCII readable string.
        /// Such values include units, which can be important to know in some applications.</param>
        /// <param name="nParameterValue"> (out) Parameter value in raw integer format..</param>
        /// <remarks> This may be deprecated - used solely for general internal purposes.</remarks>
        public virtual int ConvertParameterEngineerValueStringToInternal(ParameterID parameterID,
	        string strParameterEngineerValue, out int nParameterValue)
        {
	        // The out value is 0 whatever string was passed.
	        nParameterValue = default(int);
	        return 5;
        }

        /// <summary>
        /// Gets the value of Link of a parameter, which is needed to access the Source Value
        /// in the correct encoder (the controller).
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        /// <param name="nLinkValue"> (out) Integer value of the parameter's Source, Sink, Control, or Safety TieID
        /// value (a LV Encoder handle). Zero (0) is returned if the parameter
        /// does not exist in the device controller.</param>
        public virtual int GetParameterLinkValue(ParameterID parameterID, out int nLinkValue)
        {
	        // Zero, the documented value for a parameter that does not exist.
	        nLinkValue = 0;
	        return 5;
        }

        /// <summary>
        /// Sets the value of Link of a parameter, which is needed to access the Source Value
        /// in the correct encoder (the controller).
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        /// <param name="nSinkValue"> Integer value of the parameter's Source, Sink, Control, or Safety TieID
        /// value (a LV Encoder handle).</param>
        public virtual int SetParameterLinkValue(ParameterID parameterID, int nSinkValue)
        {
	        return 5;
        }

        /// <summary>
        /// Gets the ENUM text associated with an ENUM parameter value.
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        /// <param name="nEnumValue"> ENUM value.</param>
        /// <param name="strEnumText"> (out) Enum text.</param>
        public virtual int GetEnumText(ParameterID parameterID, int nEnumValue, out string strEnumText)
        {
	        // "" here, where the port-and-number overload gives null.
	        strEnumText = "";
	        return 5;
        }

        /// <summary>
        /// Gets the value of Link of a parameter, which is needed to access the Source Value
        /// in the correct encoder (the controller).
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        /// <param name="structFullParameter"> (out) Structure contained composite information for
        /// the parameter.</param>
        public virtual int GetFullParameterDescription(ParameterID parameterID,
	        out structFullParameterInfo structFullParameter)
        {
	        // The struct comes back with every field at its default value.
	        structFullParameter = default(structFullParameterInfo);
	        return 5;
        }

        /// <summary>
        /// Gets the last parameter number defined in the drive.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="Type"> Enumeration designator the type of parameter being requested.</param>
        /// <param name="lastParameter"> (out) Last parameter number.</param>
        /// <returns> Result error code.</returns>
        public virtual int GetLastParameterNumber(int nPortValue, ParameterType Type, out ParameterID lastParameter)
        {
	        // lastParameter is null, so callers must check it before reading any member.
	        lastParameter = null;
	        return 5;
        }

        /// <summary>
        /// Gets the formula links for a drive parameter.
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        /// <param name="nMultiplierLink"> (out) Link Value of the Multiplier Link when used as a formula.
        /// Zero (0) if not a formula.</param>
        /// <param name="nDivisorLink"> (out) Link Value of the Divisor Link when used as a formula.
        /// Zero (0) if not a formula.</param>
        /// <param name="nBaseLink"> (out) Link Value of the Base Scaling Link when used as a formula.
        /// Zero (0) if not a formula.</param>
        /// <param name="nOffsetLink"> (out) Link Value of the Base Offset Link when used as a formula.
        /// Zero (0) if not a formula.</param>
        public virtual int GetParameterFormulaLinks(ParameterID parameterID, out int nMultiplierLink,
	        out int nDivisorLink, out int nBaseLink, out int nOffsetLink)
        {
	        // All four links are zero, the value documented for a parameter that is not a formula.
	        // Only the return code shows that nothing was read.
	        nMultiplierLink = 0;
	        nDivisorLink = 0;
	        nBaseLink = 0;
	        nOffsetLink = 0;
	        return 5;
        }

        /// <summary>
        /// Gets the number of files available for the parameter type.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="Type"> Enumeration designator the type of parameter being requested.</param>
        /// <param name="nFileCount">(out) Number of files available</param>
        /// <remarks>Scenario: Nano Instruction Table requires searching through all files for a particular structure.</remarks>
        public virtual int GetFileCount(int nPortValue, ParameterType Type, out int nFileCount)
        {
	        // A zero count, so loops over the files run no times.
	        nFileCount = 0;
	        return 5;
        }

        /// <summary>
        /// Get file name.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="Type"> Enumeration designator the type of parameter being requested.</param>
        /// <param name="nFileNumber">File Number</param>
        /// <param name="strFileName">(out) File Name</param>
        public virtual int GetFileName(int nPortValue, ParameterType Type, int nFileNumber, out string strFileName)
        {
	        // "" here, where the port-only overload gives null.
	        strFileName = "";
	        return 5;
        }

        /// <summary>
        /// Gets the number of groups in a file.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="Type"> Enumeration designator the type of parameter being requested.</param>
        /// <param name="nFileNumber">File Number</param>
        /// <param name="nGroupCount">(out) Count of groups in the file</param>
        public virtual int GetGroupCount(int nPortValue, ParameterType Type, int nFileNumber, out int nGroupCount)
        {
	        // A zero count, so loops over the groups run no times.
	        nGroupCount = 0;
	        return 5;
        }

        /// <summary>
        /// Gets the group name.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="Type"> Enumeration designator the type of parameter being requested.</param>
        /// <param name="nFileNumber">File Number</param>
        /// <param name="nGroupNumber">Group Number</param>
        /// <param name="strGroupName">(out) Group Name</param>
        public virtual int GetGroupName(int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber,
	        out string strGroupName)
        {
	        // "" here, where the port-only overload gives null.
	        strGroupName = "";
	        return 5;
        }

        /// <summary>
        /// Gets the array of parameter numbers in an array.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="Type"> Enumeration designator the type of parameter being requested.</param>
        /// <param name="nFileNumber">File Number</param>
        /// <param name="nGroupNumber">Group Number</param>
        /// <param name="parameterIDs">(out) ParameterID objects in the group</param>
        public virtual int GetGroupParameters(int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber,
	        out ParameterID[] parameterIDs)
        {
	        // An empty array, so a foreach over the result runs zero times. The int[] overload of
	        // GetGroupParameters returns null instead and cannot be iterated unchecked.
	        parameterIDs = new ParameterID[0];
	        return 5;
        }

        /// <summary>
        /// Gets suitable report about what device is connected to a drive.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="nVendorCode"> (out) VendorID for the connected device.</param>
        /// <param name="nFamilyCode">(out) Family Code for the connected device.</param>
        /// <param name="nConfigurationCode">(out) Configuration Code for the connected device.</param>
        /// <param name="bCurrentNodeConnection">(out) True if devices connected to the current port,* or 
        /// *false if on a remote port.</param>
        /// <param name="strFamilyText">(out) Friendly name of the Family as an ASCII readable string</param>
        /// <param name="strConfigurationText">(out) Friendly name of the Configuration Name as an ASCII readable string</param>
        /// <param name="nRatingCode"> (out) The drive's voltage rating.</param>
        /// <param name="strRatingText"> (out) A string in ASCII format version of the nRatingCode argument.</param>
        public virtual int GetPortDeviceInfo(int nPortValue, out int nVendorCode, out int nFamilyCode, 
          out int nConfigurationCode, out bool bCurrentNodeConnection,
          out string strFamilyText, out string strConfigurationText, 
          out int nRatingCode, out string strRatingText)
        {
          // The rating outputs added in this overload are defaulted along with the others.
          nVendorCode = nFamilyCode = nConfigurationCode = default(int);
          bCurrentNodeConnection = default(bool);
          strRatingText = strFamilyText = strConfigurationText = default(string);
          nRatingCode = default(int);
          return 5;
        }

     /// <summary>
     /// Gets the drive's basic device type (i.e. Mono or Multi Axis, Powerflex Digital or Analog etc.)
     /// </summary>
     /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
     /// <param name="bCurrentNodeConnection">(out) True if the drive connected to the current port,* or 
     /// *false if it is connected to a remote port.</param>
     /// <param name="bHasRealPort"> (out) Does the drive possess at least one real port?</param>
     /// <param name="bHasVirtualPort"> (out) Does the drive possess at least one virtual port?</param>
     /// <remarks>
     /// bCurrentNodeConnection not used by LabVIEW and may be removed in future releases..
     /// </remarks>
	   /// <summary>
	   /// Names the kind of device access, e.g. for thread names.
	   /// </summary>
	   public virtual string GetDeviceType()
	   {
	     return GetType().Name;
	   }

	   public virtual int GetPortDeviceType(int nPortValue, out bool bCurrentNodeConnection, 
       out bool bHasRealPort, out bool bHasVirtualPort)
     {
       // All three flags are false, so the base reports neither a real nor a virtual port.
       bCurrentNodeConnection = bHasRealPort = bHasVirtualPort = default(bool);
       return 5;
     }

        /// <summary>
        /// Sends a generic LV command to a device port or virtual port.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="bPortIsVirtual"> Is the drive port number a virtual port?</param>
        /// <param name="nService"> Service code to use with command.</param>
        /// <param name="nClass"> LV class code to use with command.</param>
        /// <param name="nInstance"> LV instance code to use with command.</param>
        /// <param name="nAttribute"> LV attribute code to use with command.</param>
        /// <param name="DataArray">(in/out)Data to send and data received back.</param>
        /// <param name="nDataSize">(in/out)Size of DataArray to send and received back.</param>
        /// <remarks> This method is available for NI LabView, and .NET Interop type applications.</remarks>
        public virtual int SendGeneric(int nPortValue, bool bPortIsVirtual, int nService, int nClass, int nInstance,
	        int nAttribute, ref byte[] DataArray, ref int nDataSize)
        {
	        // As in the other SendGeneric, the ref buffer and size are returned untouched, and
	        // bPortIsVirtual is ignored.
	        return 5;
        }

        /// <summary>
        ///Gets the device's full parameter offline description.
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        /// <param name="structFullParameterOffline">(out) structFullParameterOfflineInfo object.</param>
        public virtual int GetFullParameterOfflineDescription(ParameterID parameterID,
	        out structFullParameterOfflineInfo structFullParameterOffline)
        {
	        // The struct comes back with every field at its default value.
	        structFullParameterOffline = default(structFullParameterOfflineInfo);
	        return 5;
        }

        /// <summary>
        ///Shows the parameter's properties UI window.
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        public virtual int ShowParameterPropertiesWindow(ParameterID parameterID)
        {
	        // No window is shown.
	        return 5;
        }

        /// <summary>
        /// Gets the device's non-value only ("small") online parameter descriptor.
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        /// <param name="structFullParameter">(out) structFullParameterInfo object.</param>
        public virtual int GetNonValueOnlineParameterInfo(ParameterID parameterID,
	        out structFullParameterInfo structFullParameter)
        {
	        // The struct comes back with every field at its default value.
	        structFullParameter = default(structFullParameterInfo);
	        return 5;
        }

        /// <summary>
        /// Gets drive's current language code relative to the
        /// Multi-Language Table definition.
        /// </summary>
        /// <remarks>See the LanguageCode Data-Type definition.</remarks>
        /// <param name="nLanguageCode">(out) Multilanguage code ("-1" if failure)</param>
        public virtual int GetLanguageCode(out int nLanguageCode)
        {
          // -1 is the documented failure value, so the out value and the return code agree here.
          nLanguageCode = -1;
          return 5;
        }

        /// <summary>
        /// Gets a boolean value if the parameter exits on the connected device.
        /// </summary>
        /// <param name="parameterID"> ParameterID object.</param>
        /// <param name="bDoesExist">(out) Does the parameter exist?</param>
        public virtual int GetDoesParameterExists(ParameterID parameterID, out bool bDoesExist)
        {
          // false, so until a derived driver overrides this, every parameter reads as absent.
          bDoesExist = false;
          return 5;
        }
		#endregion
		#region Methods in IRADeviceAccess3

		///<summary>
		/// Returns if the implementation supports fast offline launch.
		/// Does not actually launch, but does update "state."
		///</summary>
		///<returns>
		///True if the library correctly supports a fast offline launch scenario.
		///</returns>
		public virtual bool FastOfflineLaunch
		{
			// The base never claims fast offline launch support.
			get {return false;}
		}

		#endregion
		#region Methods in IRADeviceAccess4

        /// <summary>
        /// Gets the firmware version for the connected drive.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="nMajorRev">(out) Major revision code as int (i.e. the '1' in '1.001')</param>
        /// <param name="nMinorRev">(out) Minor revision code as int (i.e. the '001' in '1.001')</param>
        /// <param name="strProductRev">(out) A string in ASCII format version of the concatention of the MajorRev and MinorRev.</param>
        public virtual int GetProductRev(int nPortValue, out int nMajorRev, out int nMinorRev, out string strProductRev)
        {
            nMajorRev = 0;
            nMinorRev = 0;
            // The product string is null, not "", and both revision numbers are zero.
            strProductRev = null;
            return 5;
        }

        /// <summary>
        /// Gets the BrandCode for the connected device.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="nBrandCode">(out) int type form of the drive hardware's Brand Code.</param>
        public virtual int GetBrandCode(int nPortValue, out int nBrandCode)
        {
            // Brand code 0 with 5. Check the return code before trusting this value.
            nBrandCode = 0;
            return 5;
        }

        /// <summary>
        /// Gets the FamilyCode for the connected device.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="nFamilyCode">(out) int type form of the drive hardware's Family Code.</param>
        public virtual int GetFamilyCode(int nPortValue, out int nFamilyCode)
        {
            // Family code 0 with 5. Check the return code first.
            nFamilyCode = 0;
            return 5;
        }

        /// <summary>
        /// Gets the ConfigCode for the connected device.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="nConfigCode">(out) int type form of the drive hardware's Config Code.</param>
        public virtual int GetConfigCode(int nPortValue, out int nConfigCode)
        {
            nConfigCode = 0;
            return 5;
        }

        /// <summary>
        /// Gets the CustomCode for the connected device.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="nCustomCode">(out) int type form of the drive hardware's Custom Code.</param>
        public virtual int GetCustomCode(int nPortValue, out int nCustomCode)
        {
            nCustomCode = 0;
            return 5;
        }

        /// <summary>
        /// Gets the custom revision for the connected device.
        /// </summary>
        /// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
        /// <param name="nCustomRev">(out) int type form of the drive hardware's revision version.</param>
        public virtual int GetCustomRev(int nPortValue, out int nCustomRev)
        {
          nCustomRev = 0;
          return 5;
        }

        /// <summary>
        /// Checks if the current configured device is online.
        /// </summary>
        /// <param name="bDeviceIsOnline">(out) Browse() and * GetPortDeviceType() are called internally to find out * if 
        /// the current configured device is still online. If the device * is connected, result is True, false otherwise.
        /// This is useful after a comm disconnect (irrelevant of OnCommLost Event) so the GUI's can be wary of what the code
        /// is about to do (ie read FeedBackInfo or SendGeneric).</param>
        public virtual int IsDeviceOnline(out bool bDeviceIsOnline)
        {
            // false: the base does not browse or query the device.
            bDeviceIsOnline = default(bool);
            return 5;
        }

			/// <summary>
			/// gets the protocol
			/// </summary>
			public virtual int GetProtocol(out ProtocolFlags eProtocol)
			{
				// None is reported until a derived driver overrides this.
				eProtocol=ProtocolFlags.NONE;
				return 5;
			}

        public virtual int GetProductSeries(int nPortValue, out int nSeries)
        {
          // Series 0 with 5.
          nSeries = 0;
          return 5;
        }
        #endregion
		#region Methods in IRADeviceAccess5

		/// <summary>
		/// Sets the device's user-defineable text. Getting of this value is done at the device level
		/// in a single operator specific. The setting of this value is done in each parameter's
		/// encoder.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="strDeviceUserText">Text value to store in the device.</param>
		/// <remarks> Supported for F6, H6, and PF4 Drives.
		/// </remarks>
		/// <returns> Result error code.</returns>
		public virtual int SetDeviceUserText(int nPortValue, string strDeviceUserText)
		{
			// The text is not stored anywhere.
			return 5;
		}

		/// <summary>
		/// Gets the ENUM text associated with an ENUM parameter value.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number for which the operation is to apply.</param>
		/// <param name="nEnumValue"> ENUM value.</param>
		/// <param name="strEnumText"> (out) Enum text.</param>
		public virtual int GetEnumText(int nPortValue, int nParameterNumber, int nEnumValue, out string strEnumText)
		{
			// null here, while the ParameterID overload of GetEnumText gives "".
			strEnumText = null;
			return 5;
		}

		/// <summary>
		/// Gets the device's family text, which is usually the initial character of the
		/// Configuration Text string.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="strFamilyText">(out) Device's family text.</param>
		public virtual int GetDeviceFamilyText(int nPortValue, out string strFamilyText)
		{
			strFamilyText = null;
			return 5;
		}

		/// <summary>
		/// Gets the device's status text.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="strStatusText">(out) Device's status text.</param>
		public virtual int GetDeviceStatusText(int nPortValue, out string strStatusText)
		{
			strStatusText = null;
			return 5;
		}

		/// <summary>
		/// Gets the device's configuration text.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="strConfigurationText">(out) Device's configuration text.</param>
		public virtual int GetDeviceConfigurationText(int nPortValue, out string strConfigurationText)
		{
			strConfigurationText = null;
			return 5;
		}

		#endregion
		#region Methods in IRADeviceAccess6

		/// <summary>
		/// Boolean interpretation of the whether the device is in multidrive mode. This routine actually
		/// reads the device directly -- calling it is expensive in terms of network traffic.
		/// </summary>
		/// <param name="bMultiDriveMode"> (out) Boolean interpretation of the whether the device is in 
		/// multidrive mode.</param>
		public virtual int IsMultiDriveMode(out bool bMultiDriveMode)
		{
			// The base reads nothing from the device. It reports false with 5.
			bMultiDriveMode = false;
			return 5;
		}

		/// <summary>
		/// Gets the last parameter number defined in the drive.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number.</param>
		/// <returns> Result error code.</returns>
		public virtual int GetLastParameterNumber(int nPortValue, out int nParameterNumber)
		{
			// -1 here, where the ParameterID overload returns null. Each overload signals "no
			// parameter" in its own way.
			nParameterNumber = -1;
			return 5;
		}

		/// <summary>Gets the number of files available in either config, general or
		/// appplication parameters.</summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nFileCount">(out) Number of files available.</param>
		public virtual int GetFileCount(int nPortValue, out int nFileCount)
		{
			// A zero count, so loops over the files run no times.
			nFileCount = 0;
			return 5;
		}

		/// <summary>
		/// Gets the file name.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nFileNumber">File Number</param>
		/// <param name="strFileName">(out) File Name.</param>
		public virtual int GetFileName(int nPortValue, int nFileNumber,
			out string strFileName)
		{
			// null here, where the ParameterType overload gives "".
			strFileName = null;
			return 5;
		}

		/// <summary>
		/// Gets the number of groups in a file.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nFileNumber">File Number.</param>
		/// <param name="nGroupCount">(out) Count of groups in the file.</param>
		public virtual int GetGroupCount(int nPortValue, int nFileNumber, out int nGroupCount)
		{
			nGroupCount = 0;
			return 5;
		}

		/// <summary>
		/// Gets the group name.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nFileNumber">File Number</param>
		/// <param name="nGroupNumber">Group Number</param>
		/// <param name="strGroupName">(out) Group Name</param>
		public virtual int GetGroupName(int nPortValue, int nFileNumber, int nGroupNumber,
			out string strGroupName)
		{
			// null here, where the ParameterType overload gives "".
			strGroupName = null;
			return 5;
		}

		/// <summary>
		/// Gets the array of parameter numbers in an array.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nFileNumber">File Number.</param>
		/// <param name="nGroupNumber">Group Number.</param>
		/// <param name="ParameterNumbers">(out) parameter numbers in group.</param>
		public virtual int GetGroupParameters(int nPortValue, int nFileNumber, int nGroupNumber,
			out int[] ParameterNumbers)
		{
			// null, not an empty array, unlike the ParameterID overload. Check before enumerating.
			ParameterNumbers = null;
			return 5;
		}

		/// <summary>
		/// Gets the formula links for a drive parameter.
		/// </summary>
		/// <param name="nPortValue"> Drive port number for the servo/drive to communicate with.</param>
		/// <param name="nParameterNumber"> Parameter number.</param>
		/// <param name="nMultiplierLink"> (out) Link Value of the Multiplier Link when used as a formula.
		/// Zero (0) if not a formula.</param>
		/// <param name="nDivisorLink"> (out) Link Value of the Divisor Link when used as a formula.
		/// Zero (0) if not a formula.</param>
		/// <param name="nBaseLink"> (out) Link Value of the Base Scaling Link when used as a formula.
		/// Zero (0) if not a formula.</param>
		/// <param name="nOffsetLink"> (out) Link Value of the Base Offset Link when used as a formula.
		/// Zero (0) if not a formula.</param>
		public virtual int GetParameterFormulaLinks(int nPortValue, int nParameterNumber,
			out int nMultiplierLink, out int nDivisorLink,
			out int nBaseLink, out int nOffsetLink)
		{
			// All four links are zero, the documented non-formula value.
			nMultiplierLink = 0;
			nDivisorLink = 0;
			nBaseLink = 0;
			nOffsetLink = 0;
			return 5;
		}

    #endregion

    #region IRADeviceAccessExt and IRADeviceAccessExt2 methods

    /// <summary>
    /// These two are abstract, so every concrete driver must implement both. They are the only
    /// members here without a base default.
    /// </summary>
    public abstract int GetPortDeviceSupportBits(int nPortValue, bool bVirtual, out ProductOptionSupportBits supportBits);

    public abstract int GetPortDeviceExtendedSupportBits(int nPortValue, bool bVirtual, out ExtendedProductOptionSupportBits extendedSupportBits);

    public virtual int GetPortSupportsIndirectSelections(int nPortValue, ParameterID indirectParameter,
      out bool IncludesIndirectTypesLists)
    {
      // false: the base reports no indirect type lists.
      IncludesIndirectTypesLists = false;
      return 5;
    }

    public virtual int GetParametersForIndirects(int nPortValue, ParameterID indirectParameter,
      out ParameterID[] parameterIDs)
    {
      // null, not empty. The overload is chosen by the element type of the out array: ParameterID
      // here, ParameterName_ID below.
      parameterIDs = null;
      return 5;
    }

    public virtual int GetParametersForIndirects(int nPortValue, ParameterID indirectParameter,
      out ParameterName_ID[] parameterIDs)
    {
      // null, like the ParameterID[] overload.
      parameterIDs = null;
      return 5;
    }

    public virtual int PortIsDualPort(int nPortValue, out bool bDualPort)
    {
      // false: the base reports every port as single.
      bDualPort = false;
      return 5;
    }
    /// <summary>
    /// These overloads without bVirtual do not forward to the abstract ones above. Unless
    /// overridden separately, they return default bits and 5.
    /// </summary>
    public virtual int GetPortDeviceSupportBits(int nPortValue, out ProductOptionSupportBits supportBits)
    {
      supportBits = default(ProductOptionSupportBits);
      return 5;
    }
    public virtual int GetPortDeviceExtendedSupportBits(int nPortValue, out ExtendedProductOptionSupportBits extendedSupportBits)
    {
      extendedSupportBits = default(ExtendedProductOptionSupportBits);
      return 5;
    }
    #endregion

    #region IRADeviceAccessExt3

    /// <summary>
    /// Returns null and ignores the handler. Callers must check for null before using the result.
    /// </summary>
    public virtual IRAAcquisitionUpdate GetNewAcquisitionUpdate(CommLostEventHandler commLostEventHandler)
    {
      return null;
    }

    #endregion

		#region Public properties

		/// <summary>
		/// Gets the LastError string.
		/// </summary>
		[Browsable(false)]
		public virtual string LastError // Poorly named but left alone for sake of VB6 interface
		{
			get
			{
				return m_strLastError;
			}
		}

		/// <summary>
		/// Gets eClientApp set in constructor. This allows for either implementation or software client
		/// customization.
		/// </summary>
		public virtual eClientApp ClientAppType
		{
			get
			{
				return m_eClientApp;
			}
		}

		/// <summary>
		/// ReadOnlyMode is TRUE whenever there are no write accesses possible.
		/// </summary>
		/// <returns> TRUE if the IRADeviceAccess object is set to read only and should not be updated.
		/// </returns>
		/// <remarks>
		/// This method is not dependent on the implementation.
		/// </remarks>
		[Browsable(false)]
		public virtual bool ReadOnlyMode
		{
			get
			{
				// True only when the mode equals ReadOnly exactly. Any other value reads as
				// writable, including the enum default that eAccessMode holds until SetAccessMode
				// is first called.
				if (eAccessMode != AccessModes.READ_ONLY)
					return false;
				else
					return true;
			}
		}

		/// <summary>
		/// Gets the AccessMode regardless of the implementation.
		/// </summary>
		public AccessModes GetAccessMode()
		{
			return eAccessMode;
		}

		/// <summary>
		/// Provides ability invoke an event whenever the access mode has changed.
		/// </summary>
		/// <remarks>
		/// This method is not dependent on the implementation.
		/// </remarks>
		public event EventHandler AccessModeChanged;

		/// <summary>
		/// Protected method for derived classes to call if they implement
		/// the AccessModeChanged event and then define, set then call OnAccessModeChanged.
		/// </summary>
		/// <remarks>
		/// This method is not dependent on the implementation.
		/// </remarks>
		protected virtual void OnAccessModeChanged(EventArgs e)
		{
			// The delegate is copied to a local first. A handler removed on another thread between
			// the null check and the call then cannot cause a null dereference.
			EventHandler handler = AccessModeChanged;
			if (handler != null)
				handler(this, e);
		}

		/// <summary>
		/// Set the AccessMode for the driver.
		/// </summary>
		public AccessModes SetAccessMode(AccessModes eNewAccessMode)
		{
			// This does not raise AccessModeChanged, even when the mode differs. A derived class
			// that wants the event must call OnAccessModeChanged itself. The previous mode is
			// returned so a caller can restore it.
			AccessModes eOldAccessMode = eAccessMode;

			eAccessMode = eNewAccessMode; // set new AccessMode

			return eOldAccessMode; // Return OldAccessMode
		}

		/// <summary>
		/// Gets the number of ports per device.
		/// </summary>
		public static int PortCount
		{
			get
			{
				// This is static, so every instance and every derived driver sees the same 16, and
				// no derived driver can override it.
				return 16;
			}
		}
		/// <summary>
		/// Specifies whether or not the drive should be set to 'AccessLevelSetToHighest'
    /// true  = AccessLevels will be set to highest (will not be set back to original)
    /// false = AccessLevels will be set to highest before device IO, and set back to
    /// their original setting.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool AccessLevelSetToHighest
		{
			[System.Diagnostics.DebuggerStepThrough]
			get {return m_AccessLevelSetToHighest;}
			[System.Diagnostics.DebuggerStepThrough]
			set {m_AccessLevelSetToHighest = value;}
		}
		#endregion
		#region Protected virtual methods

		/// <summary>
		/// Both IRADeviceAccess4.GetReferenceOrFeedBackInfo and DeviceAccess.GetReferenceOrFeedBackInfo share this method.
		/// </summary>
		protected internal virtual int GetReferenceOrFeedBackInfo(int nPortValue,
			out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo)
		{
			// Port-taking form for derived classes. The public GetReferenceOrFeedBackInfo
			// overloads above do not call it in this class.
			structRefenceFeedBackInfo = default(StructReferenceOrFeedBackInfo);
			return 5;
		}

		/// <summary>
		/// Gets the drive's reference/feedback form and status for client software. Used by the 5-inch
		/// version to define its own unique status.
		/// </summary>
		/// <param name="nPortValue">Port value for device (not virtual port).</param>
		/// <param name="structSIRefenceFeedBackInfo"> (out) The drive's reference/feedback form and status
		/// for client software.</param>
		/// <remarks>This method will replace GetLogicStatusAndFeedBack. 
		/// </remarks>
		protected internal virtual int GetSIReferenceOrFeedBackInfo(int nPortValue,
			out StructSIReferenceOrFeedBackInfo structSIRefenceFeedBackInfo)
		{
			// Returns a default struct with every field zero or null, and 5. The port is not
			// checked here.
			structSIRefenceFeedBackInfo = default(StructSIReferenceOrFeedBackInfo);
			return 5;
		}

    #endregion

    #region ICloneable Members

    public virtual DeviceAccess Clone()
    {
      throw new Exception("The method or operation is not implemented.");
    }

    object System.ICloneable.Clone()
    {
      // The explicit ICloneable member forwards to the public virtual Clone, so one override in a
      // derived driver serves both typed and ICloneable callers.
      return this.Clone();
    }

    #endregion
  }
}
