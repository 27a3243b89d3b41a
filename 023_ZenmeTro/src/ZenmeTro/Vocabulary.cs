/*
 * Shared vocabulary of the drive access layer: a success code, flag and plain enums, the
 * descriptor structs that parameter queries fill, the acquisition interfaces and the event
 * delegates. The [Flags] enums are combined with |, as the wizard's attributes do; the plain enums
 * hold one value at a time. The info types are structs, so each out argument a query fills is the
 * caller's own copy.
 */
using System;
using System.Collections.Generic;

namespace ZenmeTro
{
	/// <summary>Result code every DPI call returns on success.</summary>
	public static class DpiErrors
	{
		/// <summary>
		/// Callers compare result codes against this value; anything other than 0 is a failure
		/// code.
		/// </summary>
		public const int Okay = 0;
	}

	/// <summary>
	/// Each protocol is its own bit, so any set of them fits in one value. For example, DPI |
	/// Serial | TCPIP | USB is 0x2 | 0x4 | 0x8 | 0x10 = 0x1E.
	/// </summary>
	[Flags]
	public enum ProtocolFlags
	{
		NONE = 0,
		SCANport = 0x1,
		DPI = 0x2,
		Serial = 0x4,
		TCPIP = 0x8,
		USB = 0x10,
		RADRV_CONNECTION_COMMS = 0x20,
		DeviceNet = 0x40,
		ControlNet = 0x80
	}

	/// <summary>The client application that opens the device; the browser's list ID is this value.</summary>
	public enum eClientApp
	{
		OEM = 0,
		DriveExplorer = 1,
		DriveTools = 2,
		RSLogix5000 = 3,
		/// <summary>
		/// No member has the value 4. Casting 4 to this enum yields an unnamed value whose ToString
		/// prints "4".
		/// </summary>
		ConfigReductionWin32 = 5,
		/// <summary>Premier integration clients (016 leaves its motor-running pages out for them in multi-drive mode).</summary>
		ACPremierDI = 6,
		ACPremierIPDT = 7,
		ACPremierSI = 8,
		/// <summary>Multi-drive clients that 008 (PF523) leaves its motor-running pages out for.</summary>
		RMF = 9,
		BMF = 10,
		SMF = 11,
		/// <summary>The project set-up client that starts the ADC auditor (001).</summary>
		Setup = 12,
		/// <summary>The names the launchers use: DT is DriveTools, AOP the add-on profile client (RSLogix5000).</summary>
		DT = DriveTools,
		/// <summary>
		/// DT and DriveTools share 2, and AOP and RSLogix5000 share 3. ToString of either value may
		/// print either of its names.
		/// </summary>
		AOP = RSLogix5000
	}

	public enum AccessModes
	{
		DEFAULT_ACCESS = 0,
		READ_ONLY = 1,
		READ_WRITE = 2
	}

	public enum UpdatePriority
	{
		AtRate = 0,
		Lowest,
		Low,
		Normal,
		High,
		Highest
	}

	public enum CommLostTypes
	{
		Lost,
		Found
	}

	public enum WizardTypes
	{
		Other = 0,
		Startup,
		Application,
		Diagnostic,
		METAD,
		INITIALIZATION,
		PROPERTIES,
		EDITING,
		PUBLISHING
	}

	[Flags]
	public enum BrandCodes
	{
		/// <summary>
		/// -1 has every bit set, so a bitwise test of any brand bit against it succeeds.
		/// </summary>
		ALL_BRANDS = -1
	}

	public enum SupportedConnections
	{
		ON_LINE = 1,
		OFF_LINE = 2,
		/// <summary>
		/// ON_OFF_LINE equals ON_LINE | OFF_LINE (1 | 2 = 3), so bitwise tests still work although
		/// the enum lacks [Flags].
		/// </summary>
		ON_OFF_LINE = 3
	}

	[Flags]
	public enum PlatformFlags
	{
		NONE = 0,
		WIN_32 = 1
	}

	[Flags]
	public enum ClientLevelFlags
	{
		NONE = 0,
		SupportsLevel1 = 1,
		SupportsLevel2 = 2
	}

	/// <summary>Index of each client's entry in a SupportedClientVersion list.</summary>
	public enum ServerTypes
	{
		DE_CLIENT = 0,
		DT_CLIENT = 1,
		AOP_CLIENT = 2
	}

	public enum ClientVersions
	{
		UNKNOWN_CLIENT_VERSION = -1
	}

	public enum eRADrvDataType
	{
		/// <summary>
		/// The first member is 0, so a zeroed structParameterDescriptorAttributes reports
		/// eRADrvBitEnum8_default as its data type.
		/// </summary>
		eRADrvBitEnum8_default = 0,
		eRADrvBitEnum16,
		eRADrvBitEnum32,
		eRADrvUint8,
		eRADrvUint16,
		eRADrvUint32,
		eRADrvInt8,
		eRADrvInt16,
		eRADrvInt32,
		eRADrvFloat32,
		eRADrvASCIIString,
		eRADrvIP,
		eRADrvMACAddr,
		eRADrvMailbox,
		eRADrvCustom,
		eRADrvProgRefNoPC,
		eRADrvProgRefNoPCandSoftLimits,
		/// <summary>Integer, enumerated and event types of the ADC auditor's parameter editor (001) that no type above names.</summary>
		eRADrvInt9, eRADrvInt10, eRADrvInt12, eRADrvParamEnum, eRADrvEvent1, eRADrvEvent2
	}

	public enum DpiParameterType
	{
		Invalid,
		Bool_8,
		Bool_16,
		Bool_32,
		Byte,
		Char,
		Int16,
		Int32,
		Single
	}

	/// <summary>A DPI parameter descriptor word, read bit by bit.</summary>
	[Flags]
	public enum DpiParameterDescriptor : uint
	{
		/// <summary>
		/// Only None is named. Other bits are tested as raw uint values cast to this type.
		/// </summary>
		None = 0
	}

	public struct structParameterDescriptorAttributes
	{
		/// <summary>
		/// DeviceAccessDE.Attributes fills the data type, decimal digits and a few of the flags;
		/// every field it leaves out stays false or 0.
		/// </summary>
		public eRADrvDataType nParameterDataType;
		public int nParameterDecimalDigits;
		public bool bParameterSignedType, bParameterWritableType, bParameterWritableInRunType, bParameterHiddenType,
			bParameterEnumTextType, bParameterEnhancedEnumType, bParameterEnhancedBitEnumType, bParameterWritableEnumsType,
			bParameterLinkSinkType, bParameterLinkSourceType, bParameterIndexedType, bParameterExtendedDescriptorType,
			bParameterFormulaLinksType, bParameterAlwaysLoadType, bParameterNVSRecallableType, bParameterOfflineEditType;
	}

	public struct ExtendedDescriptorAttributes
	{
		public bool IsDigitalIndirectSelector, IncludeAnalogInputList, IncludeDigitalInputList, IncludeFeedbackList,
			IncludeAnalogOutputList, IncludeDigitalOutputList, IncludeType05List, IncludeType06List, IncludeType07List,
			IncludeType08List, IncludeType09List, IncludeType10List, IncludeType11List, IncludeType12List, IncludeType13List,
			IncludeType14List, IsExtendedParameterReference, UseRatingTable, IsWritableReferencedParameter,
			HideDisableSelection, DatalinkOut, DatalinkIn, NotWritableWhileIOActive, CommandParameter,
			CurrentValueIsDefault, UseZeroText;
		/// <summary>
		/// DeviceAccessDE.Describe sets this from a parameter's maxdecimals extra and leaves it at
		/// 0 when that extra is absent.
		/// </summary>
		public int FloatingPointMaxDecimals;
	}

	public struct structFullParameterInfo
	{
		public bool Exists_Valid;
		public string strName, strUnit;
		public int nValue, nLinkValue, nMinValue, nMaxValue, nDefaultValue;
		public int nMultiplier, nDivisor, nBase, nOffset;
		public int nNextParameterNumber, nPreviousParameterNumber;
		public structParameterDescriptorAttributes descriptorAttributes;
		public ExtendedDescriptorAttributes extendedDescriptorAttributes;
		/// <summary>The parameter's data type (SylaTec's name for descriptorAttributes.nParameterDataType).</summary>
		public eRADrvDataType enumTypeParameter { get { return descriptorAttributes.nParameterDataType; } }
	}

	/// <summary>Link value of a parameter that is not linked.</summary>
	public enum LinkValues
	{
		/// <summary>
		/// A link value of 0 means the parameter takes no value from another parameter;
		/// DeviceAccessDE.Describe copies the drive's link into nLinkValue.
		/// </summary>
		LINKEND = 0
	}

	public struct structFullParameterOfflineInfo
	{
		public bool Exists_Valid;
		public int nVersion;
		public string strName, strUnit;
		public int nValue, nMinValue, nMaxValue, nDefaultValue, nMultiplier, nDivisor, nBase, nOffset;
		public int nMinParameterInstance, nMaxParameterInstance, nDefautParameterInstance, nMultiplierParameterInstance,
			nDivisorParameterInstance, nBaseParameterInstance, nOffsetParameterInstance, nFormulaNumber, nHelpInstance;
		public structParameterDescriptorAttributes descriptorAttributes;
		public ExtendedDescriptorAttributes extendedDescriptorAttributes;
	}

	public struct StructReferenceOrFeedBackInfo
	{
		public string strRefUnit, strFeedbackUnit;
		public int BOOLArrayRefDescriptor, nRefMinValue, nRefMaxValue, nRefMultiplier, nRefDivisor, nRefBase, nRefOffset;
		public int BOOLArrayFeedbackDescriptor, nFeedbackMinValue, nFeedbackMaxValue, nFeedbackMutiplier, nFeedbackDivisor,
			nFeedbackBase, nFeedbackOffset;
	}

	public struct StructSIReferenceOrFeedBackInfo
	{
		public int nFeedbackMaxDecimals;
	}

	public struct ProductOptionSupportBits
	{
		public bool DeviceIsPeripheral, DiagnosticClassSupported;
	}

	public struct ExtendedProductOptionSupportBits
	{
	}

	/// <summary>One entry of a CompatibleDevices string: "family:firmware[!]:configuration:custom".</summary>
	public struct Device
	{
		public int nFamilyCode, nConfigCode, nCustomCode;
		/// <summary>
		/// Firmware is held as a double, such as 1.0 from the entry "40:1.0".
		/// </summary>
		public double dFirmWareVersion;
		public bool bFWVerIsMinimum;
	}

	public interface IStatus
	{
	}

	public interface ICommand
	{
	}

	public interface IParametersAcquisition
	{
		/// <summary>
		/// Each method returns an int result code in place of throwing; the parameter lists travel
		/// as List&lt;ParameterID&gt;, and GetUpdate hands back the current set through its out
		/// argument.
		/// </summary>
		int StartUpdates(int UpdateRate, UpdatePriority Priority);
		int StopUpdates();
		int AddUpdate(List<ParameterID> ParameterIDs);
		int RemoveUpdate(List<ParameterID> ParameterIDs);
		int GetUpdate(out List<ParameterID> ParameterIDs);
	}

	public interface IRADeviceDataAcquisition
	{
		/// <summary>
		/// The handler given here reaches the update object that is created, so that object can
		/// report Lost and Found through CommLostEventArgs.
		/// </summary>
		IRAAcquisitionUpdate GetNewAcquisitionUpdate(CommLostEventHandler commLostEventHandler);
	}

	/// <summary>
	/// All four delegates follow the (sender, e) event pattern with their own argument types.
	/// </summary>
	public delegate void CommLostEventHandler(object sender, CommLostEventArgs e);
	public delegate void LostControlEventHandler(object sender, LostControlEventArgs e);
	public delegate void Parameters_ValIDEventHandler(object sender, Parameters_ValIDEventArgs e);
	public delegate void StatusFeedbackEventHandler(object sender, StatusFeedbackEventArgs e);
}
