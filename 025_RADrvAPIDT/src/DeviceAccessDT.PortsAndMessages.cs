/*
 * Forwards the API's requests for parameter metadata, port capabilities and generic messages to
 * per-port wrapper objects, and turns their answers into API structs and integer status codes.
 * Most methods first reset their out values and return -1 when the object is disposed. They then
 * look up the port's wrapper through helpers such as GetPort and GetPortInfo, and a missing
 * wrapper ends in an error code instead of an exception. Exceptions thrown by the wrappers are
 * caught: the message and an "in function" line are appended to the shared m_strLastError, and the
 * method usually returns -2. The overloads that take a virtual flag either defer to the plain
 * per-port overloads or to virtual-port calls, depending on what the port's device info reports.
 */
namespace RADrvAPIDT
{
	using System;
	using My;
	using ZenmeTro;
	using System.Diagnostics;
	using System.IO;

	/// <summary>
	/// IMPLEMENTS: RADrvAPI.DeviceAccess
	/// </summary>
	public partial class DeviceAccessDT : ZenmeTro.DeviceAccess
	{

		/// <summary>
		/// This Function See if the specified parameter has formula links
		/// </summary>
		/// <param name="parameterID"> Parameter's ID</param>
		/// <param name="nMultiplierLink">   </param>
		/// <param name="nDivisorLink">   </param>
		/// <param name="nBaseLink">   </param>
		/// <param name="nOffsetLink">   </param>
		/// <returns>
		/// <listheader>returns]</listheader>
		/// <item>0</item>
		/// <item>-2</item>
		/// <item>-1</item>
		/// <item>1-65535</item>
		/// </returns>

		public override int GetParameterFormulaLinks(ParameterID parameterID, out int nMultiplierLink, out int nDivisorLink, out int nBaseLink, out int nOffsetLink)
		{
			// All four links are zeroed first, so every early exit (disposed, no wrapper, invalid
			// parameter or a thrown call) leaves defined values for the caller.
			nMultiplierLink = 0;
			nDivisorLink = 0;
			nBaseLink = 0;
			nOffsetLink = 0;
			if (IsDisposed)
				return -1;
			// GetPort looks up the parameter wrapper for the port named in the parameter ID. A
			// null result skips the whole block and ends at the final -1.
			COMWrapperDT.DeviceParameter paramDevice = GetPort(parameterID.Port);
			int nMult;
			int nDiv;
			int nBase;
			int nOff;
			int nStatus;
			if (paramDevice != null)
			{
				// An unknown number/type pair is not treated as an error here. The method returns
				// 0 and leaves all four links at 0, so a caller cannot tell it apart from a
				// parameter that has no links.
				if (!(bool)paramDevice.IsValidParameter(parameterID.Number, parameterID.Type))
				{
					return 0;
				}
				try
				{
					// The wrapper's status is passed through unchanged. The links are copied to
					// the outputs only when the call returns without throwing.
					nStatus = paramDevice.GetParameterFormulaLinks(parameterID.Number, parameterID.Type, out nMult, out nDiv, out nBase, out nOff);
					nMultiplierLink = nMult;
					nDivisorLink = nDiv;
					nBaseLink = nBase;
					nOffsetLink = nOff;
					return nStatus;
				}
				catch (Exception ex)
				{
					// The message is separated by a newline only when earlier error text exists,
					// so m_strLastError builds up across calls. The following line adds the method
					// name. The -2 return lets a caller tell a thrown call from the -1 of a
					// missing wrapper.
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += Environment.NewLine + string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetParameterFormulaLinks()");
					return -2;
				}
				finally
				{
				}
			}
			// Reached only when no parameter wrapper exists for the port.
			return -1;
		}

		/// <summary>
		/// Returns null both when the object is disposed and when building the update object
		/// throws, so callers must check for null and not expect an exception.
		/// </summary>
		public override IRAAcquisitionUpdate GetNewAcquisitionUpdate(CommLostEventHandler commLostEventHandler)
		{
			try
			{
				if (IsDisposed)
					return null;
				// The callback object is built from this instance's port schema dictionary, host
				// port, port device info list and parameter list. These collections are shared
				// with the new update object, not rebuilt for it.
				COMWrapperDT.ClientDataCallBack clientData = new COMWrapperDT.ClientDataCallBack(m_Port_SchemaDict, m_nHostPort, m_PortDeviceInfoList, m_DeviceParamList);
				IRAAcquisitionUpdate newObject = new AcquisitionUpdateDT(this, clientData, commLostEventHandler);
				// AcquisitionUpdateDisposed is subscribed before the object is stored in
				// m_UpdateClasses, so this instance hears when any update object it handed out is
				// disposed.
				newObject.Disposed += this.AcquisitionUpdateDisposed;
				m_UpdateClasses.Add(newObject);
				return newObject;
			}
			catch
			{
				return null;
			}
		}

		/// <summary>
		/// This Function Returns the Existance of a Dual-Port for the optionally specified fieldbus port
		/// </summary>
		/// <param name="nPortValue">Port </param>
		/// <returns>
		/// <listheader> returns]</listheader>
		/// <item>True</item>
		/// <item>False</item>
		/// </returns>

		public bool PortIsDualPort(int nPortValue)
		{
			bool bDual;
			if (IsDisposed)
				return false;
			// GetPortInfo returns the device info for the port. A null result (unknown port) gives
			// false, the same answer as a single port.
			COMWrapperDT.PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
			if (portDeviceInfo != null)
			{
				try
				{
					// A port counts as dual only when it reports both a real and a virtual side.
					// For example, HasReal true with HasVirtual false gives false.
					bDual = portDeviceInfo.HasReal && portDeviceInfo.HasVirtual;
					return bDual;
				}
				catch (Exception ex)
				{
					// On an exception this overload returns false, so only the text in
					// m_strLastError separates a failure from a port that is not dual.
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, "PortIsDualPort()");
					return false;
				}
				finally
				{
				}
			}
			return false;
		}

		/// <summary>
		/// This Function Returns the Existance of a Dual-Port for the optionally specified fieldbus port
		/// </summary>
		/// <param name="nPortValue">Port Value</param>
		/// <param name="bDualPort">Set to True if Port is Dual-Port</param>
		/// <returns>
		/// <listheader> returns]</listheader>
		/// <item>0</item>
		/// <item>-1</item>
		/// <item>1-65535</item>
		/// </returns>

		public override int PortIsDualPort(int nPortValue, out bool bDualPort)
		{
			bDualPort = false;
			if (IsDisposed)
				return -1;
			COMWrapperDT.PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
			// nStatus starts at 0, so a port that is found reports success whether or not it is
			// dual.
			int nStatus = 0;
			if (portDeviceInfo != null)
			{
				try
				{
					bDualPort = portDeviceInfo.HasReal && portDeviceInfo.HasVirtual;
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, "PortIsDualPort()");
					// In this overload a thrown exception yields -1, unlike most methods in this
					// file, which return -2 for that case.
					nStatus = -1;
				}
				finally
				{
				}
			}
			else
			{
				// A port with no device info yields -2 here, while the other port lookups in this
				// file return -1 for a missing wrapper.
				nStatus = -2;
			}
			return nStatus;
		}

		public override int GetPortDeviceSupportBits(int nPortValue, out ProductOptionSupportBits supportBits)
		{
			// A default-constructed bits struct is what the caller gets on every failure path,
			// including a thrown call, because the output is replaced only after the wrapper
			// returns.
			supportBits = new ProductOptionSupportBits();
			if (IsDisposed)
				return -1;
			COMWrapperDT.PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
			if (portDeviceInfo != null)
			{
				ProductOptionSupportBits portSpecificSupportBits;
				try
				{
					// Both the status and the bits come from the port's device info. The status is
					// returned as is, even when it is nonzero.
					int nStatus = portDeviceInfo.GetDeviceSupportBits(out portSpecificSupportBits);
					supportBits = portSpecificSupportBits;
					return nStatus;
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += Environment.NewLine + string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetPortDeviceSupportBits()");
					return -2;
				}
				finally
				{
				}
			}
			return -1;
		}

		public override int GetPortDeviceExtendedSupportBits(int nPortValue, out ExtendedProductOptionSupportBits extendedSupportBits)
		{
			// Same shape as the basic support-bits lookup, but for the extended bit set. Failure
			// paths leave a default-constructed struct.
			extendedSupportBits = new ExtendedProductOptionSupportBits();
			if (IsDisposed)
				return -1;
			COMWrapperDT.PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
			if (portDeviceInfo != null)
			{
				ExtendedProductOptionSupportBits portExtendedSupportBits;
				try
				{
					// The extended bits are copied out only after the wrapper call returns without
					// throwing.
					int nStatus = portDeviceInfo.GetDeviceExtendedSupportBits(out portExtendedSupportBits);
					extendedSupportBits = portExtendedSupportBits;
					return nStatus;
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += Environment.NewLine + string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetPortDeviceExtendedSupportBits()");
					return -2;
				}
				finally
				{
				}
			}
			return -1;
		}

		/// <summary>
		/// Chooses between the port's ordinary support bits and the virtual-side bits of a dual
		/// port, based on bVirtual.
		/// </summary>
		public override int GetPortDeviceSupportBits(int nPortValue, bool bVirtual, out ProductOptionSupportBits supportBits)
		{
			supportBits = new ProductOptionSupportBits();
			if (IsDisposed)
				return -1;
			COMWrapperDT.PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
			// A missing port info returns -1 without writing anything to m_strLastError.
			if (portDeviceInfo == null)
				return -1;
			// UseReal is asked with the parameter type that matches bVirtual. When it answers
			// true, the plain overload supplies the bits, so a virtual request can still be
			// answered with the port's standard bits.
			if ((bool)portDeviceInfo.UseReal(bVirtual ? ParameterType.VirtualParameter : ParameterType.RealParameter))
			{
				return GetPortDeviceSupportBits(nPortValue, out supportBits);
			}
			try
			{
				ExtendedProductOptionSupportBits extendedSupportBits;
				// The dual/virtual query fills both the basic and the extended sets at once. This
				// overload returns only the basic set and drops the extended one.
				int nStatus = portDeviceInfo.GetDual_VirtualDeviceSupportBits(out supportBits, out extendedSupportBits);
				return nStatus;
			}
			catch (Exception ex)
			{
				m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
				m_strLastError += Environment.NewLine + string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetPortDeviceExtendedSupportBits()");
				return -2;
			}
			finally
			{
			}
		}

		/// <summary>
		/// Mirrors the basic overload but returns the extended set from the dual/virtual query.
		/// </summary>
		public override int GetPortDeviceExtendedSupportBits(int nPortValue, bool bVirtual, out ExtendedProductOptionSupportBits extendedSupportBits)
		{
			extendedSupportBits = new ExtendedProductOptionSupportBits();
			if (IsDisposed)
				return -1;
			COMWrapperDT.PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
			if (portDeviceInfo == null)
				return -1;
			// As in the basic overload, a true UseReal answer defers to the plain per-port
			// extended lookup, which does its own disposal and lookup checks again.
			if ((bool)portDeviceInfo.UseReal(bVirtual ? ParameterType.VirtualParameter : ParameterType.RealParameter))
			{
				return GetPortDeviceExtendedSupportBits(nPortValue, out extendedSupportBits);
			}
			try
			{
				ProductOptionSupportBits supportBits;
				// The basic set filled by the same query is dropped here; only the extended set
				// reaches the caller.
				int nStatus = portDeviceInfo.GetDual_VirtualDeviceSupportBits(out supportBits, out extendedSupportBits);
				return nStatus;
			}
			catch (Exception ex)
			{
				m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
				m_strLastError += Environment.NewLine + string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetPortDeviceExtendedSupportBits()");
				return -2;
			}
			finally
			{
			}
		}

		public override int GetParametersForIndirects(int nPortValue, ParameterID indirectParameter, out ParameterID[] parameterIDs)
		{
			// The output starts as an empty array, not null, and stays empty on every failure
			// path.
			parameterIDs = new ParameterID[0];
			if (IsDisposed)
				return -1;
			// Two lookups are needed: the parameter wrapper comes from the indirect parameter's
			// own port, and the device info from nPortValue. These can be different ports.
			COMWrapperDT.DeviceParameter paramDevice = GetPort(indirectParameter.Port);
			COMWrapperDT.PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
			ParameterID[] paramIDs;
			int nStatus;
			if (paramDevice != null && portDeviceInfo != null)
			{
				try
				{
					// The list is built for nPortValue, and that port's IsPeripheral flag goes
					// along with the indirect parameter's number and type.
					nStatus = paramDevice.GetIndirectParameterList(nPortValue, portDeviceInfo.IsPeripheral, indirectParameter.Number, indirectParameter.Type, out paramIDs);
					parameterIDs = paramIDs;
					return nStatus;
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += Environment.NewLine + string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetParametersForIndirects()");
					return -2;
				}
				finally
				{
				}
			}
			return -1;
		}

		/// <summary>
		/// Same lookup as the ParameterID overload, but the wrapper returns entries that carry
		/// names as well as IDs.
		/// </summary>
		public override int GetParametersForIndirects(int nPortValue, ParameterID indirectParameter, out ParameterName_ID[] parameterIDs)
		{
			parameterIDs = new ParameterName_ID[0];
			if (IsDisposed)
				return -1;
			COMWrapperDT.DeviceParameter paramDevice = GetPort(indirectParameter.Port);
			COMWrapperDT.PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
			ParameterName_ID[] paramIDs;
			int nStatus;
			if (paramDevice != null && portDeviceInfo != null)
			{
				try
				{
					// Overload resolution on the out type picks the wrapper's name-bearing list
					// call.
					nStatus = paramDevice.GetIndirectParameterList(nPortValue, portDeviceInfo.IsPeripheral, indirectParameter.Number, indirectParameter.Type, out paramIDs);
					parameterIDs = paramIDs;
					return nStatus;
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += Environment.NewLine + string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetParametersForIndirects()");
					return -2;
				}
				finally
				{
				}
			}
			return -1;
		}

		public override int GetPortSupportsIndirectSelections(int nPortValue, ParameterID indirectParameter, out bool IncludesIndirectTypesLists)
		{
			// The flag is preset to false. The wrapper then writes it directly, because the out
			// parameter is passed straight through.
			IncludesIndirectTypesLists = false;
			if (IsDisposed)
				return -1;
			// Only the parameter wrapper of the indirect parameter's port is needed here;
			// nPortValue is just forwarded to the wrapper.
			COMWrapperDT.DeviceParameter paramDevice = GetPort(indirectParameter.Port);
			if (paramDevice != null)
			{
				try
				{
					// The wrapper's result code is returned unchanged.
					int result = paramDevice.GetSupportsIndirects(nPortValue, indirectParameter.Number, indirectParameter.Type, out IncludesIndirectTypesLists);
					return result;
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += Environment.NewLine + string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetParametersForIndirects()");
					return -2;
				}
				finally
				{
				}
			}
			return -1;
		}

		public override int SendGeneric(int nPortValue, bool bPortIsVirtual, int nService, int nClass, int nInstance, int nAttribute, ref byte[] DataArray, ref int nDataSize)
		{
			int nStatus;
			if (IsDisposed)
				return -1;
			// Non-virtual ports are handled entirely by the overload without the virtual flag.
			// Everything below applies only to virtual ports.
			if (!bPortIsVirtual)
			{
				return SendGeneric(nPortValue, nService, nClass, nInstance, nAttribute, ref DataArray, ref nDataSize);
			}

			// In read-only mode, service code 1 (the branch that writes through
			// SetGenericDataStreamForVirtualPort) is refused with the resource's read-only text
			// and -1. All other services still go through.
			if (ReadOnlyMode && nService == 1)
			{
				m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + My.Resources.RADrvAPIDTResource.read_only;
				return -1;
			}
			// The fault/alarm/warning access object may be null; each branch checks it before use.
			COMWrapperDT.DeviceFaultAlarmWarningAccess portFaultAlarmWarningAccess = GetPortFaultAlarmWarningAccess(nPortValue);
			if (nService == 1)
			{
				// The first nDataSize bytes of DataArray are copied into a memory stream of that
				// capacity. If DataArray holds fewer bytes, Write throws and the method returns -2
				// before anything is sent.
				MemoryStream ms = new MemoryStream(nDataSize);
				try
				{
					ms.Write(DataArray, 0, nDataSize);
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::SendGeneric() with Virtual Port");
					return -2;
				}
				finally
				{
				}
				// When the port has no access object, the write branch sends nothing and ends at
				// the final -1.
				if (portFaultAlarmWarningAccess != null)
				{
					try
					{
						// The write's status from the wrapper is returned directly.
						return portFaultAlarmWarningAccess.SetGenericDataStreamForVirtualPort(nClass, nInstance, nAttribute, ms);
					}
					catch (Exception ex)
					{
						m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
						m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::SendGeneric() with Virtual Port SET");
						return -2;
					}
					finally
					{
					}
				}
			}
			else
			{
				// Every service code other than 1 is treated as a read that returns its data as a
				// stream.
				nStatus = -1;
				long nLength = 0;
				Stream returnedStream = null;
				byte[] dataArray;
				if (portFaultAlarmWarningAccess != null)
				{
					try
					{
						// A positive nDataSize means DataArray already holds request data, and its
						// first nDataSize bytes are sent with the read. Zero or less uses the
						// plain read with no request data.
						if (nDataSize > 0)
						{
							nStatus = portFaultAlarmWarningAccess.GetGenericDataStreamWithDataForVirtualPort(nClass, nInstance, nAttribute, nDataSize, DataArray, out returnedStream);

						}
						else
						{
							nStatus = portFaultAlarmWarningAccess.GetGenericDataStreamForVirtualPort(nClass, nInstance, nAttribute, out returnedStream);
						}
					}

					catch (Exception ex)
					{
						m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
						m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::SendGeneric() GET with Virtual Port");
						return -2;
					}
					finally
					{
					}
					// A null stream gives -1, while an empty stream (checked next) gives -2.
					if (returnedStream == null)
					{
						return -1;
					}
					if (returnedStream.GetType() == null)
					{
						return -1;
					}
					nLength = returnedStream.Length;
					if (nLength == 0)
					{
						return -2;
					}
					// nDataSize is overwritten with the returned length, so on success the caller
					// learns how many bytes of DataArray are valid.
					nDataSize = Convert.ToInt32(nLength);
					// The caller's buffer is replaced only when the result does not fit. For
					// example, a 4-byte buffer and a 10-byte result give a new 10-byte array,
					// while a 16-byte buffer is kept.
					if (nDataSize > DataArray.Length)
					{
						DataArray = new byte[nDataSize];
					}
					// The scratch array is the size of the (possibly new) DataArray. The whole
					// scratch array is copied back, so with a 16-byte buffer and a 10-byte result,
					// bytes 0 to 9 hold the data and bytes 10 to 15 become zero.
					dataArray = new byte[DataArray.GetLength(0)];
					try
					{
						// The stream is rewound because its position after the wrapper call is not
						// assumed to be at the start.
						returnedStream.Seek(0, SeekOrigin.Begin);

						if ((object)dataArray != null)
						{
							// The byte count read is kept in nStatus only for the assertion below.
							// This path returns 0 whatever that count is.
							nStatus = returnedStream.Read(dataArray, 0, nDataSize);
							Array.Copy(dataArray, 0, DataArray, 0, dataArray.GetLength(0));
						}
						else
						{
							nStatus = returnedStream.Read(DataArray, 0, nDataSize);
						}
						Trace.Assert(nStatus == nDataSize, "Check Size Returned", "Size of the array is inconsistence");
					}
					catch (Exception ex)
					{
						m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
						m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::SendGeneric() GET with Virtual Port");
						// The returned stream is closed on both the failed-read path and the
						// success path.
						returnedStream.Close();
						return -2;
					}
					finally
					{
					}
					returnedStream.Close();
					return 0;
				}
				// A read on a port with no access object returns -2.
				return -2;
			}
			// Reached only from the write branch when the port has no access object.
			return -1;
		}



		/// <summary>
		/// This Function populates a FullParameterOfflineInfo object based upon a ParameterID
		/// Values not found will be preset to non-values
		/// </summary>
		/// <param name="parameterID">
		/// ParameterID parameter will be the port and parameter that took to read the information
		/// </param>
		/// <param name="structFullParameterOffline">
		/// RADrvAPI.RADrvAPI_DeviceAccess.FullParameterOfflineInfo
		/// </param>
		/// <returns>
		/// Returns 0 if successful otherwise returns error code and description
		/// </returns>


		public override int GetFullParameterOfflineDescription(ParameterID parameterID, out structFullParameterOfflineInfo structFullParameterOffline)
		{
			// Output starts default-constructed, so the disposed path and the no-wrapper path
			// return a blank record.
			structFullParameterOffline = new structFullParameterOfflineInfo();
			if (IsDisposed)
				return -1;
			structParameterDescriptorAttributes descriptorAttributes;
			descriptorAttributes = new structParameterDescriptorAttributes();
			ExtendedDescriptorAttributes extDescriptorAttributes;
			extDescriptorAttributes = new ExtendedDescriptorAttributes();
			COMWrapperDT.DeviceParameter paramDevice = GetPort(parameterID.Port);
			// Both lookups use the parameter's own port. Only the parameter wrapper decides
			// whether the main block runs.
			COMWrapperDT.PortDeviceInfo portDeviceInfo = GetPortInfo(parameterID.Port);

			uint nValue;
			string strName;
			string strUnit;
			uint nDefaultValue;
			uint nMaximum;
			uint nMinimum;
			int nStatus;
			int nDecimalsDigits;
			int nIdataType;
			ushort nHelp;
			ushort nMaxInstance;
			ushort nMinInstance;
			ushort nDefaultIndex;
			int nFormulaMultiplierInstance;
			int nFormulaDivisorInstance;
			int nBaseInstance;
			int nFormulaOffsetInstance;
			int nFormulaMultiplier;
			int nFormulaDivisor;
			int nFormulaBase;
			int nFormulaOffset;
			int nFormulaNumber;


			if (paramDevice != null)
			{
				nValue = 0;
				strName = "";
				strUnit = "";
				nDefaultValue = 0;
				nMaximum = 0;
				nMinimum = 0;
				nFormulaMultiplier = 0;
				nFormulaDivisor = 0;
				nFormulaBase = 0;
				nFormulaOffset = 0;
				nStatus = -1;
				// An invalid number/type pair is not an error. The method fills a placeholder
				// record with a padded "Reserved" name, a four-space unit, multiplier, divisor and
				// base of 1 and zeros elsewhere, then returns 0 with Exists_Valid false. Callers
				// must check Exists_Valid as well as the status.
				if (!(bool)paramDevice.IsValidParameter(parameterID.Number, parameterID.Type))
				{
					structFullParameterOffline.strName = "Reserved        ";
					structFullParameterOffline.strUnit = "    ";
					structFullParameterOffline.nBase = 1;
					structFullParameterOffline.nDefaultValue = 0;
					structFullParameterOffline.nDivisor = 1;
					structFullParameterOffline.nMaxValue = 0;
					structFullParameterOffline.nMinValue = 0;
					structFullParameterOffline.nMultiplier = 1;
					structFullParameterOffline.nOffset = 0;
					structFullParameterOffline.nValue = 0;
					structFullParameterOffline.nBaseParameterInstance = 0;
					//All of the rest, 0 values, like formulas, etc.  Leave these values
					structFullParameterOffline.nDefaultValue = 0;
					structFullParameterOffline.nDefautParameterInstance = 0;
					structFullParameterOffline.nDivisorParameterInstance = 0;
					structFullParameterOffline.nFormulaNumber = 0;
					structFullParameterOffline.nHelpInstance = 0;
					structFullParameterOffline.nMaxParameterInstance = 0;
					structFullParameterOffline.nMinParameterInstance = 0;
					structFullParameterOffline.nMultiplierParameterInstance = 0;
					structFullParameterOffline.nOffsetParameterInstance = 0;
					// The default-constructed attribute structs are copied into the placeholder,
					// so every flag in them reads as false.
					structFullParameterOffline.descriptorAttributes = descriptorAttributes;
					// The data type is set after the attribute block is copied in, so the
					// placeholder always reports Custom.
					structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvCustom;
					structFullParameterOffline.extendedDescriptorAttributes = extDescriptorAttributes;

					structFullParameterOffline.Exists_Valid = false;
					// nVersion is not set on this path and keeps its default. Only the full
					// success path below stamps version 1.
					return 0;
				}

				try
				{
					// Three wrapper queries run in order: full description, descriptor attributes,
					// then extended attributes unless the port skips virtual. The first nonzero
					// status or exception stops the method with Exists_Valid false. Fields already
					// copied stay in the struct.
					nStatus = paramDevice.GetFullParameterDescriptionOffline(parameterID.Number, parameterID.Type, out nMinimum, out nMaximum, out nDefaultValue, out strName, out strUnit, out nMinInstance, out nMaxInstance, out nDefaultIndex, out nFormulaMultiplierInstance, out nFormulaDivisorInstance, out nBaseInstance, out nFormulaOffsetInstance, out nFormulaNumber, out nHelp, out nValue, out nFormulaMultiplier, out nFormulaDivisor, out nFormulaBase, out nFormulaOffset);
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetFullParameterOfflineDescription()");
					structFullParameterOffline.Exists_Valid = false;
					return -2;
				}
				finally
				{
				}

				// A nonzero status here returns before any field is copied, so the caller gets an
				// otherwise default struct.
				if (nStatus != 0)
				{
					structFullParameterOffline.Exists_Valid = false;
					return nStatus;
				}

				// Values are narrowed with explicit casts to the struct's field types: short for
				// formula and instance fields, byte for the formula number, int for values and
				// limits.
				structFullParameterOffline.nBase = (short)nFormulaBase;
				structFullParameterOffline.nBaseParameterInstance = (short)nBaseInstance;
				structFullParameterOffline.nDefaultValue = (int)nDefaultValue;
				structFullParameterOffline.nDefautParameterInstance = (short)nDefaultIndex;
				structFullParameterOffline.nDivisor = (short)nFormulaDivisor;
				structFullParameterOffline.nDivisorParameterInstance = (short)nFormulaDivisorInstance;
				structFullParameterOffline.nFormulaNumber = (byte)nFormulaNumber;
				structFullParameterOffline.nHelpInstance = nHelp;
				structFullParameterOffline.nMaxParameterInstance = (short)nMaxInstance;
				structFullParameterOffline.nMaxValue = (int)nMaximum;
				structFullParameterOffline.nMinParameterInstance = (short)nMinInstance;
				structFullParameterOffline.nMinValue = (int)nMinimum;
				structFullParameterOffline.nMultiplier = (short)nFormulaMultiplier;
				structFullParameterOffline.nMultiplierParameterInstance = (short)nFormulaMultiplierInstance;
				structFullParameterOffline.nOffset = (short)nFormulaOffset;
				structFullParameterOffline.nOffsetParameterInstance = (short)nFormulaOffsetInstance;
				structFullParameterOffline.nValue = (int)nValue;
				structFullParameterOffline.nVersion = 1;
				structFullParameterOffline.strName = strName;
				structFullParameterOffline.strUnit = strUnit;

				bool bSigned;
				bool bHidden;
				bool bParamLinkSink;
				bool bNVS;
				bool bParamWritableInRun;
				bool bParamWritable;
				bool bParamEnumText;
				bool bParamIndexed;
				bool bParamOfflineEdit;
				bool bParamFormulaLinks;
				bool bParamAlwaysLoad;
				bool bParamWriteableEnums;
				bool bParamLinkSource;
				bool bParamEnhEnums;
				bool bParamEnhBitEnums;
				bool bExtendedPointer;

				try
				{
					// The wrapper's out order differs from the order of the struct assignments
					// below. For example, the enhanced-bit-enum flag comes before the
					// enhanced-enum flag in the call, so each value is matched by name, not by
					// position.
					nStatus = paramDevice.GetDescriptorAttributes(parameterID.Number, parameterID.Type, out nIdataType, out bSigned, out bHidden, out bParamLinkSink, out bNVS, out bParamEnumText, out bParamWritable, out bParamWritableInRun, out bParamIndexed, out nDecimalsDigits, out bParamOfflineEdit, out bParamFormulaLinks, out bParamWriteableEnums, out bParamLinkSource, out bParamEnhBitEnums, out bParamEnhEnums, out bExtendedPointer, out bParamAlwaysLoad);

					// When this step fails, the basic description fields copied above stay in the
					// returned struct, but Exists_Valid is false.
					if (nStatus != 0)
					{
						structFullParameterOffline.Exists_Valid = false;
						return nStatus;
					}
					structFullParameterOffline.descriptorAttributes.bParameterAlwaysLoadType = bParamAlwaysLoad;
					structFullParameterOffline.descriptorAttributes.bParameterEnhancedBitEnumType = bParamEnhBitEnums;
					structFullParameterOffline.descriptorAttributes.bParameterEnhancedEnumType = bParamEnhEnums;
					structFullParameterOffline.descriptorAttributes.bParameterEnumTextType = bParamEnumText;
					structFullParameterOffline.descriptorAttributes.bParameterExtendedDescriptorType = bExtendedPointer;
					structFullParameterOffline.descriptorAttributes.bParameterFormulaLinksType = bParamFormulaLinks;
					structFullParameterOffline.descriptorAttributes.bParameterHiddenType = bHidden;
					structFullParameterOffline.descriptorAttributes.bParameterIndexedType = bParamIndexed;
					structFullParameterOffline.descriptorAttributes.bParameterLinkSinkType = bParamLinkSink;
					structFullParameterOffline.descriptorAttributes.bParameterLinkSourceType = bParamLinkSource;
					structFullParameterOffline.descriptorAttributes.bParameterNVSRecallableType = bNVS;
					structFullParameterOffline.descriptorAttributes.bParameterOfflineEditType = bParamOfflineEdit;
					structFullParameterOffline.descriptorAttributes.bParameterSignedType = bSigned;
					structFullParameterOffline.descriptorAttributes.bParameterWritableEnumsType = bParamWriteableEnums;
					structFullParameterOffline.descriptorAttributes.bParameterWritableInRunType = bParamWritableInRun;
					structFullParameterOffline.descriptorAttributes.bParameterWritableType = bParamWritable;
					structFullParameterOffline.descriptorAttributes.nParameterDecimalDigits = nDecimalsDigits;

					// Device codes are the host's SDK data types 1 to 0x11 (bits, signed and
					// unsigned 8/16/32 with or without enum text, real, char); each maps onto the
					// API data type of its width and kind. Any other code becomes Custom.
					switch (nIdataType)
					{
						// Pairs of device codes share one API type (1/2, 3/4, 5/6, 8/9, 0xb/0xc,
						// 0xe/0xf). Codes 7, 0xa and 0xd are the only signed integer cases, and a
						// code such as 0 or 0x12 reaches the default branch.
						case 1:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvBitEnum8_default;
							break;
						case 2:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvBitEnum8_default;
							break;
						case 3:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvBitEnum16;
							break;
						case 4:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvBitEnum16;
							break;
						case 5:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvBitEnum32;
							break;
						case 6:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvBitEnum32;
							break;
						case 7:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvInt8;
							break;
						case 8:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvUint8;
							break;
						case 9:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvUint8;
							break;
						case 0xa:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvInt16;
							break;
						case 0xb:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvUint16;
							break;
						case 0xc:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvUint16;
							break;
						case 0xd:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvInt32;
							break;
						case 0xe:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvUint32;
							break;
						case 0xf:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvUint32;
							break;
						case 0x10:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvFloat32;
							break;
						case 0x11:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvASCIIString;
							break;
						default:
							structFullParameterOffline.descriptorAttributes.nParameterDataType = ZenmeTro.eRADrvDataType.eRADrvCustom;
							break;
					}
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetFullParameterOfflineDescription()");
					structFullParameterOffline.Exists_Valid = false;
					return -2;
				}
				finally
				{
				}

				try
				{
					// When SkipVirtual is true, the extended attributes keep their default values,
					// and nStatus stays 0 from the descriptor step, so the record is still
					// reported valid.
					if (!(bool)portDeviceInfo.SkipVirtual)
					{
						bool bIncludeType08List;
						bool bIncludeType09List;
						bool bIncludeType10List;
						bool bIncludeType11List;
						bool bIncludeType12List;
						bool bIncludeType13List;
						bool bIncludeType14List;
						bool bCommandParameter;
						bool bIsWritableReferencedParameter;
						bool bHideDisableSelection;
						bool bDatalinkOut;
						bool bDatalinkIn;
						int nFloatingPointMaxDecimals;
						bool bNotWritableWhileIOActive;
						bool bIsDigitalIndirectSelector;
						bool bIncludeFeedbackList;
						bool bIncludeAnalogInputList;
						bool bIncludeDigitalInputList;
						bool bIncludeAnalogOutputList;
						bool bIncludeDigitalOutputList;
						bool bIncludeType05List;
						bool bIncludeType06List;
						bool bIncludeType07List;
						bool bIsExtendedParameterReference;
						bool bUseRatingTable;
						bool bCurrentValueIsDefault;
						bool bUseZeroText;
						// As with the descriptor call, the wrapper's out order differs from the
						// assignments below. The list flags, decimals and writability flags are
						// matched by name.
						nStatus = paramDevice.GetExtendedDescriptorAttributes(parameterID.Number, parameterID.Type, out bIsDigitalIndirectSelector, out bIncludeAnalogInputList, out bIncludeDigitalInputList, out bIncludeFeedbackList, out bIncludeAnalogOutputList, out bIncludeDigitalOutputList, out bIncludeType05List, out bIncludeType06List, out bIncludeType07List, out bIncludeType08List, out bIncludeType09List, out bIncludeType10List, out bIncludeType11List, out bIncludeType12List, out bIncludeType13List, out bIncludeType14List, out nFloatingPointMaxDecimals, out bIsExtendedParameterReference, out bUseRatingTable, out bIsWritableReferencedParameter, out bHideDisableSelection, out bDatalinkOut, out bDatalinkIn, out bNotWritableWhileIOActive, out bCommandParameter, out bCurrentValueIsDefault, out bUseZeroText);
						// A nonzero status leaves the basic fields and descriptor attributes
						// filled in, with Exists_Valid false.
						if (nStatus != 0)
						{
							structFullParameterOffline.Exists_Valid = false;
							return nStatus;
						}
						structFullParameterOffline.extendedDescriptorAttributes.CommandParameter = bCommandParameter;
						structFullParameterOffline.extendedDescriptorAttributes.CurrentValueIsDefault = bCurrentValueIsDefault;
						structFullParameterOffline.extendedDescriptorAttributes.DatalinkIn = bDatalinkIn;
						structFullParameterOffline.extendedDescriptorAttributes.DatalinkOut = bDatalinkOut;
						structFullParameterOffline.extendedDescriptorAttributes.FloatingPointMaxDecimals = nFloatingPointMaxDecimals;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeAnalogInputList = bIncludeAnalogInputList;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeAnalogOutputList = bIncludeAnalogOutputList;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeDigitalInputList = bIncludeDigitalInputList;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeDigitalOutputList = bIncludeDigitalOutputList;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeFeedbackList = bIncludeFeedbackList;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType05List = bIncludeType05List;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType06List = bIncludeType06List;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType07List = bIncludeType07List;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType08List = bIncludeType08List;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType09List = bIncludeType09List;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType10List = bIncludeType10List;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType11List = bIncludeType11List;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType12List = bIncludeType12List;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType13List = bIncludeType13List;
						structFullParameterOffline.extendedDescriptorAttributes.IncludeType14List = bIncludeType14List;
						structFullParameterOffline.extendedDescriptorAttributes.IsDigitalIndirectSelector = bIsDigitalIndirectSelector;
						structFullParameterOffline.extendedDescriptorAttributes.IsExtendedParameterReference = bIsExtendedParameterReference;
						structFullParameterOffline.extendedDescriptorAttributes.IsWritableReferencedParameter = bIsWritableReferencedParameter;
						structFullParameterOffline.extendedDescriptorAttributes.NotWritableWhileIOActive = bNotWritableWhileIOActive;
						structFullParameterOffline.extendedDescriptorAttributes.HideDisableSelection = bHideDisableSelection;
						structFullParameterOffline.extendedDescriptorAttributes.UseRatingTable = bUseRatingTable;
						structFullParameterOffline.extendedDescriptorAttributes.UseZeroText = bUseZeroText;
					}
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::GetFullParameterOfflineDescription()");
					structFullParameterOffline.Exists_Valid = false;
					return -2;
				}
				finally
				{
				}

				// Every nonzero status has already returned by this point, so this path always
				// sets Exists_Valid true and returns 0.
				structFullParameterOffline.Exists_Valid = nStatus == 0;


				return nStatus;
			}

			// No parameter wrapper for the port: a blank record with Exists_Valid false and -1.
			structFullParameterOffline.Exists_Valid = false;
			return -1;
		}



		/// <summary>
		/// Launches the Runtime Parameter Properties Dialog
		/// </summary>
		/// <param name="parameterID"> ParameterID</param>
		/// <returns>
		/// Number 	Value-Description
		/// --------	--------
		/// 0 	Success
		/// -1 	General Failure
		/// -2 	Communications Failure
		/// -3 	Not Configured
		/// 1-65535 	Driver Access Error
		/// </returns>

		public override int ShowParameterPropertiesWindow(ParameterID parameterID)
		{
			if (IsDisposed)
				return -1;
			// GetParameterProperties looks up the properties-dialog wrapper for the port. A null
			// result skips the dialog and returns -1.
			COMWrapperDT.DeviceParamProp paramProp = GetParameterProperties(parameterID.Port);
			if (paramProp != null)
			{
				try
				{
					// The dialog opens read-only when this access is read-only.
					bool readOnly = ReadOnlyMode;
					// The dialog's status is returned unchanged, using the codes listed in the
					// summary above.
					int nStatus = paramProp.ShowParameterProperties(parameterID.Number, parameterID.Type, readOnly);
					return nStatus;
				}
				catch (Exception ex)
				{
					m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + ex.Message;
					// A thrown call is logged and reported as -2, the communications-failure code
					// in the summary.
					m_strLastError += Environment.NewLine + string.Format(My.Resources.RADrvAPIDTResource.in_function, "DeviceAccessDT::ShowParameterPropertiesWindow()");
					return -2;
				}
				finally
				{
				}
			}
			return -1;
		}
	}
}
