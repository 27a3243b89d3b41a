/*
 * Declares the contract for reading and writing drive parameters, walking their file and group
 * layout, exchanging logic command and status words, and querying ports and device information.
 * Every method returns an int and hands its data back through out or ref parameters; the interface
 * itself does not define what the int values mean. Most operations come in two forms. One
 * addresses a parameter by port value and parameter number. A later set addresses it by a
 * ParameterID, with ParameterType choosing real or virtual parameters or diagnostics.
 */
using DataEngineering;
using System;
using System.Windows.Forms;
using ZenmeTro;

/// <summary>
/// Extends IDisposable, so whoever obtains an implementation is expected to dispose it once done
/// with the device.
/// </summary>
public interface IRADeviceAccess: IDisposable
{
	int GetParameterValue( int nPortValue, int nParameterNumber, out int nParameterValue );
	int SetParameterValue( int nPortValue, int nParameterNumber, int nParameterValue );
	int GetParameterEngineerValueString( int nPortValue, int nParameterNumber, out string strParameterEngineerValue );
	int SetParameterEngineerValueString( int nPortValue, int nParameterNumber, string strParameterEngineerValue );
	/// <summary>
	/// Unlike the Get/Set engineer-string calls, both converters take the value to convert as an
	/// argument, turning an internal int into its engineer string and back for the given parameter.
	/// </summary>
	int ConvertParameterInternalValueToEngineer( int nPortValue, int nParameterNumber, int nParameterValue, out string strParameterEngineerValue );
	int ConvertParameterEngineerValueStringToInternal( int nPortValue, int nParameterNumber, string strParameterEngineerValue, out int nParameterValue );
	int GetParameterLinkValue( int nPortValue, int nParameterNumber, out int nLinkValue );
	int SetParameterLinkValue( int nPortValue, int nParameterNumber, int nSinkValue );
	int ResetDevice( int nPortValue );
	int ClearDeviceFaultOrEvent( int nPortValue );
	int ClearDeviceFaultOrEventQueue( int nPortValue );
	int GetEnumText( int nPortValue, int nParameterNumber, int nEnumValue, out string strEnumText );
	int GetFullParameterDescription( int nPortValue, int nParameterNumber, out structFullParameterInfo structFullParameter );
	/// <summary>
	/// SetControlState, SetLogicCommandAndReference and the first GetLogicStatusAndFeedBack take no
	/// port value; the overload that follows adds one.
	/// </summary>
	int SetControlState( int nApplicationTimeOutValue );
	int SetLogicCommandAndReference( int nLogicCommandValue, int nReferenceValue );
	int GetLogicStatusAndFeedBack( out int nLogicStatusValue, out int nFeedBackValue );
	int GetLogicStatusAndFeedBack( int nPortValue, out int nLogicStatusValue, out int nFeedBackValue );
	int GetReference( int nPortValue, out int nReference );
	int GetReferenceOrFeedBackInfo( out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo );
	/// <summary>
	/// DataArray and nDataSize are passed by ref, so an implementation can hand back a different
	/// buffer and length than the caller sent; read both again after the call.
	/// </summary>
	int SendGeneric( int nPortValue, int nService, int nClass, int nInstance, int nAttribute, ref byte[] DataArray, ref int nDataSize );

	//Gets all ports that are available to communicate with (devices and PCCC network connection)
	int GetPortsInUse( out int[] ArrayPorts );
	//returns the Vendor/Product/Code/Config codes and Family/Configuration strings.
	int GetPortDeviceInfo( int nPortValue, out int nVendorCode, out int nFamilyCode, out int nConfigurationCode, out bool bCurrentNodeConnection, out string strFamilyText, out string strConfigurationText );
	int GetPortValue( out int nPortValue );
	int GetConnectedPortValue( out int nConnectedPortValue );
	int GetDescriptorAttributes( int nPortValue, int nParameterNumber, out structParameterDescriptorAttributes DescriptorAttributes );
	int GetLastParameterNumber( int nPortValue, out int nParameterNumber );
	/// <summary>
	/// These calls walk the parameter tree. GetFileCount gives the files, and GetFileName and
	/// GetGroupCount take a file number. GetGroupName and GetGroupParameters take a file and group
	/// number, and GetGroupParameters returns the parameter numbers of that group.
	/// </summary>
	int GetFileCount( int nPortValue, out int nFileCount );
	int GetFileName( int nPortValue, int nFileNumber, out string strFileName );
	int GetGroupCount( int nPortValue, int nFileNumber, out int nGroupCount );
	int GetGroupName( int nPortValue, int nFileNumber, int nGroupNumber, out string strGroupName );
	int GetGroupParameters( int nPortValue, int nFileNumber, int nGroupNumber, out int[] ParameterNumbers );
	int GetParameterFormulaLinks( int nPortValue, int nParameterNumber, out int nMultiplierLink, out int nDivisorLink, out int nBaseLink, out int nOffsetLink );

	/// <summary>
	/// From here on the same parameter operations take a ParameterID in place of a port value and
	/// parameter number pair.
	/// </summary>
	int GetParameterValue( ParameterID parameterID, out int nParameterValue );
	int SetParameterValue( ParameterID parameterID, int nParameterValue );
	int GetParameterEngineerValueString( ParameterID parameterID, out string strParameterEngineerValue );
	int SetParameterEngineerValueString( ParameterID parameterID, string strParameterEngineerValue );
	int ConvertParameterInternalValueToEngineer( ParameterID parameterID, int nParameterValue, out string strParameterEngineerValue );
	int ConvertParameterEngineerValueStringToInternal( ParameterID parameterID, string strParameterEngineerValue, out int nParameterValue );
	int GetParameterLinkValue( ParameterID parameterID, out int nLinkValue );
	int SetParameterLinkValue( ParameterID parameterID, int nSinkValue );
	int GetEnumText( ParameterID parameterID, int nEnumValue, out string strEnumText );
	int GetFullParameterDescription( ParameterID parameterID, out structFullParameterInfo structFullParameter );
	/// <summary>
	/// These overloads add a ParameterType, so the last-parameter, file and group queries can
	/// target real or virtual parameters or diagnostics; GetGroupParameters then yields
	/// ParameterIDs rather than plain numbers.
	/// </summary>
	int GetLastParameterNumber( int nPortValue, ParameterType Type, out ParameterID lastParameter );
	int GetParameterFormulaLinks( ParameterID parameterID, out int nMultiplierLink, out int nDivisorLink, out int nBaseLink, out int nOffsetLink );
	int GetFileCount( int nPortValue, ParameterType Type, out int nFileCount );
	int GetFileName( int nPortValue, ParameterType Type, int nFileNumber, out string strFileName );
	int GetGroupCount( int nPortValue, ParameterType Type, int nFileNumber, out int nGroupCount );
	int GetGroupName( int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber, out string strGroupName );
	int GetGroupParameters( int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber, out ParameterID[] parameterIDs );
	/// <summary>
	/// Extends the earlier GetPortDeviceInfo overload with a rating code and rating text.
	/// </summary>
	int GetPortDeviceInfo( int nPortValue, out int nVendorCode, out int nFamilyCode, out int nConfigurationCode, out bool bCurrentNodeConnection, out string strFamilyText, out string strConfigurationText, out int nRatingCode, out string strRatingText );
	int GetPortDeviceType( int nPortValue, out bool bCurrentNodeConnection, out bool bHasRealPort, out bool bHasVirtualPort );
	int SendGeneric( int nPortValue, bool bPortIsVirtual, int nService, int nClass, int nInstance, int nAttribute, ref byte[] DataArray, ref int nDataSize );

	/// <summary>
	/// The first call reports whether the queried port includes indirect type lists; the two
	/// GetParametersForIndirects overloads return the lists as ParameterIDs or as ParameterName_ID
	/// entries.
	/// </summary>
	int GetPortSupportsIndirectSelections( int nPortToQuery, ParameterID indirectParameter, out bool IncludesIndirectTypesLists );
	int GetParametersForIndirects( int nPortToQuery, ParameterID indirectParameter, out ParameterID[] parameterIDs );
	int GetParametersForIndirects( int nPortToQuery, ParameterID indirectParameter, out ParameterName_ID[] parameterIDs );

	int PortIsDualPort( int nPortValue, out bool bDualPort );
	/// <summary>
	/// The only property in the interface and the only member that does not return an int.
	/// </summary>
	bool FastOfflineLaunch { get; }

	int GetPortDeviceSupportBits( int nPortValue, out ProductOptionSupportBits supportBits );
	int GetPortDeviceExtendedSupportBits( int nPortValue, out ExtendedProductOptionSupportBits extendedSupportBits );

	/// <summary>
	/// These overloads add bVirtual to the support-bit queries above.
	/// </summary>
	int GetPortDeviceSupportBits( int nPortValue, bool bVirtual, out ProductOptionSupportBits supportBits );
	int GetPortDeviceExtendedSupportBits( int nPortValue, bool bVirtual, out ExtendedProductOptionSupportBits extendedSupportBits );

	int GetFullParameterOfflineDescription( ParameterID parameterID, out structFullParameterOfflineInfo structFullParameterOffline );

	//used when multiple parameter setting windows open
	int ShowParameterPropertiesWindow( ParameterID parameterID );
	/// <summary>
	/// Fills the same structFullParameterInfo type as GetFullParameterDescription.
	/// </summary>
	int GetNonValueOnlineParameterInfo( ParameterID parameterID, out structFullParameterInfo structFullParameter );
	int GetLanguageCode( out int nLanguageCode );
}
