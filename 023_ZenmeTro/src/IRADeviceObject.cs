/// <summary>
/// Declares per-port queries for a device's identifying codes, product series and revision, and its
/// user, family, status and configuration text, plus port-independent IsDeviceOnline and
/// GetProtocol; each returns an int with data in out parameters, except SetDeviceUserText, which
/// only takes input.
/// </summary>
public interface IRADeviceObject
{
	int GetBrandCode( int nPortValue, out int nBrandCode );
	int GetFamilyCode( int nPortValue, out int nFamilyCode );
	int GetConfigCode( int nPortValue, out int nConfigCode );
	int GetCustomCode( int nPortValue, out int nCustomCode );
	int GetCustomRev( int nPortValue, out int nCustomRev );
	int IsDeviceOnline( out bool bDeviceIsOnline );
	int GetProtocol( out ZenmeTro.ProtocolFlags eProtocol );
	int GetProductSeries( int nPortValue, out int nSeries );
	int GetProductRev( int nPortValue, out int nMajorRev, out int nMinorRev, out string strProductRev );
	int GetDeviceUserText( int nPortValue, out string strDeviceUserText );
	int SetDeviceUserText( int nPortValue, string strDeviceUserText );
	int GetDeviceFamilyText( int nPortValue, out string strFamilyText );
	int GetDeviceStatusText( int nPortValue, out string strStatusText );
	int GetDeviceConfigurationText( int nPortValue, out string strConfigurationText );
}
