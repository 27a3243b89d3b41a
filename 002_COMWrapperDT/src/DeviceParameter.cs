/*
 * Wraps four COM objects from the RADrvDBMgr interop library (parameter, virtual parameter,
 * diagnostic item and schema manager) behind one object tied to a port number and two schema
 * instance numbers. Most operations come in two forms. The plain overload talks only to the
 * parameter object. The typed overload asks the PortDeviceInfo given to the constructor whether a
 * ParameterType goes to the diagnostic, virtual or real object, and most typed methods test in
 * that order. Raw values cross the COM boundary as uint bit patterns, and text values are
 * converted between current-culture and invariant formatting. The constructor must store
 * PortDeviceInfo before Initialize creates the COM objects. Failures come back as int codes (0,
 * -1, sometimes 1) instead of exceptions, except in the user text methods.
 */
using System;
using Interop.RADrvDBMgr;
using System.Globalization;

namespace COMWrapperDT
{
	/// <summary>
	/// Object with .NET bindings for accessing a RADriveparameter object.
	/// </summary>
	public class DeviceParameter
	{
		#region Properties

		/// <summary>
		/// Stored exactly as the constructor receives it; no COM call in this class is passed the
		/// port number.
		/// </summary>
		public int PortNumber
		{
			get { return this.m_nPortNumber; }
		}

		/// <summary>
		/// Instance number sent to the COM objects for every value read, write, range check,
		/// attribute query, formula query and neighbour lookup made by this class.
		/// </summary>
		public int SchemaInstanceNumber
		{
			get { return this.m_nSchemaInstanceNumber; }
		}

        /// <summary>
        /// Instance used for internal-to-engineering conversions, for enum text and for names and
        /// units. When it equals SchemaInstanceNumber, the string methods take a one-call
        /// engineering path instead of reading a raw value and converting it.
        /// </summary>
        public int DisplaySchemaInstanceNumber
        {
            get { return this.m_nDisplaySchemaInstanceNumber; }
        }

		#endregion

		#region Private/protected Members

		protected int m_nSchemaInstanceNumber;
        /// <summary>
        /// Equal to m_nSchemaInstanceNumber unless the four-argument constructor supplies a
        /// different value. That inequality is the switch the string and description methods test
        /// before choosing their COM calls.
        /// </summary>
        protected int m_nDisplaySchemaInstanceNumber;
		protected int m_nPortNumber;

		#endregion

		#region Public Methods

        /// <summary>
        /// Sets both instance numbers to the same value, so text reads and writes go straight
        /// through the COM engineering-value calls. The PortDeviceInfo must be stored before
        /// Initialize runs, because Initialize reads its SkipVirtual flag to decide whether to
        /// create the virtual parameter object.
        /// </summary>
        public DeviceParameter(int nPortNumber, int nSchemaInstanceNumber, PortDeviceInfo portDevice)
		{
			this.m_nSchemaInstanceNumber = nSchemaInstanceNumber;
            this.m_nDisplaySchemaInstanceNumber = nSchemaInstanceNumber;
			this.m_nPortNumber = nPortNumber;
            // Assigned before Initialize. If the call were moved above this line, Initialize would
            // read SkipVirtual through a null reference, and its catch would then null the COM
            // references.
            this.m_PortDeviceInfo = portDevice;

			// Creates the COM objects. If creation fails the object is still constructed, but its
			// COM references are null, so the null-checked methods return their failure codes.
			this.Initialize();
		}

        /// <summary>
        /// Lets the display instance differ from the schema instance. String and description
        /// methods then read raw values from nSchemaInstanceNumber and render names, units and text
        /// with the conversion rules of nDisplaySchemaInstance.
        /// </summary>
        public DeviceParameter(int nPortNumber, int nSchemaInstanceNumber, int nDisplaySchemaInstance, PortDeviceInfo portDevice)
        {
            this.m_nSchemaInstanceNumber = nSchemaInstanceNumber;
            this.m_nDisplaySchemaInstanceNumber = nDisplaySchemaInstance;
            this.m_nPortNumber = nPortNumber;
            this.m_PortDeviceInfo = portDevice;

            this.Initialize();
        }

	    /// <summary>
		/// Retreives the value of the parameter of the drive associated with this schema instance number.
		/// </summary>
		/// <param name="nParameterNumber">The parameter number to query</param>
		/// <param name="nParameterValue">The parameter value (int data types are *not* sign extended)</param>
		/// <returns>
		/// 0 on success
		/// -1 on error
		/// </returns>
		public int GetValue(int nParameterNumber, out uint nParameterValue)
		{
			// The out value must be assigned on every path, so it starts at 0 and stays 0 when the
			// parameter object is missing; only then is -1 returned.
			int nResult = -1;
			nParameterValue = 0;
			if (this.m_IRADrvParamObj != null)
			{
				nParameterValue = 0;
				// The 1 matches the nNumReturned count that the string methods pass in the same
				// position. The raw uint is returned unchanged, so a stored -1 reads back as
				// 4294967295.
				this.m_IRADrvParamObj.GetParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, 1, out nParameterValue);
				nResult = 0;
			}
			return nResult;
		}

        /// <summary>
        /// Retreives the value of the parameter of the drive associated with this schema instance number.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number to query</param>
        /// <param name="nParameterValue">The parameter value (int data types are *not* sign extended)</param>
        /// <returns>
        /// 0 on success
        /// -1 on error
        /// </returns>
        public int GetValue(int nParameterNumber, ParameterType type, out uint nParameterValue)
        {
            // Routing order is diagnostic, then virtual, then real, and the first Use check that
            // accepts the type wins. A type that none of the three accepts, or a chosen object
            // that is null, leaves the result at -1 and the value at 0.
            int nResult = -1;
            nParameterValue = 0;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    nParameterValue = 0;
                    this.m_IRADrvDiagItemObj.GetItemValue(this.m_nSchemaInstanceNumber, nParameterNumber, 1, out nParameterValue);
                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    nParameterValue = 0;
                    this.m_IRADrvVirtParamObj.GetVirtualParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, 1, out nParameterValue);
                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    nParameterValue = 0;
                    this.m_IRADrvParamObj.GetParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, 1, out nParameterValue);
                    nResult = 0;
                }
            }

            return nResult;
        }

        /// <summary>
        /// Returns whether the supplied value is within the allowed valid range of the parameter
        /// </summary>
        /// <param name="nParameterNumber">The parameter number being queried</param>
        /// <param name="nParameterValue">The value of the parameter</param>
        public bool IsParameterInRange(int nParameterNumber, ParameterType type, int nParameterValue)
        {
            // Starts at -1 so that an unmatched type or a missing object falls through to the
            // final comparison and yields false, the same answer as a value the COM object reports
            // out of range.
            int nInRange = -1;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    // The signed value is cast to uint for the COM call, and the default unchecked
                    // cast keeps the bit pattern. So -5 reaches IsValueInRange as 4294967291.
                    this.m_IRADrvDiagItemObj.IsValueInRange(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue, out nInRange);
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    this.m_IRADrvVirtParamObj.IsValueInRange(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue, out nInRange);
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    this.m_IRADrvParamObj.IsValueInRange(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue, out nInRange);
                }
            }

            // Only a strictly positive answer counts as in range; both 0 and the untouched -1 give
            // false.
            return (nInRange > 0);
        }

        #region Set Value

		/// <summary>
		/// Sets the value of the parameter.
		/// </summary>
		/// <param name="nParameterNumber">Parameter to be set.</param>
		/// <param name="nParameterValue">Signed 32 bit value; unsigned types will be converted internally.</param>
		/// <returns>0 on success, -1 on error.</returns>
		public int SetValue(int nParameterNumber, int nParameterValue)
		{
			// Writes only after IsValueInRange answers positive. An out-of-range value returns -1
			// without SetParameterValue being called, as does a missing parameter object.
			int nResult = -1;

			if (this.m_IRADrvParamObj != null)
			{
				int nInRange = -1;
				// The same uint bit pattern is used for the range check and for the write, so a
				// negative int such as -1 is checked and written as 0xFFFFFFFF.
				this.m_IRADrvParamObj.IsValueInRange(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue, out nInRange);

				if (nInRange > 0)
				{
					this.m_IRADrvParamObj.SetParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue);
					nResult = 0;
				}
			}

			return nResult;
		}

        /// <summary>
        /// Sets the value of the parameter.
        /// </summary>
        /// <param name="nParameterNumber">Parameter to be set.</param>
        /// <param name="nParameterValue">Signed 32 bit value; unsigned types will be converted internally.</param>
        /// <returns>0 on success, -1 on error.</returns>
        public int SetValue(int nParameterNumber, ParameterType type, int nParameterValue)
        {
            // Each branch repeats the check-then-write sequence on its own object. -1 covers a
            // missing object, an unmatched type and an out-of-range value alike, so a caller
            // cannot tell these cases apart from the return code.
            int nResult = -1;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    int nInRange = -1;
                    this.m_IRADrvDiagItemObj.IsValueInRange(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue, out nInRange);

                    if (nInRange > 0)
                    {
                        this.m_IRADrvDiagItemObj.SetItemValue(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue);
                        nResult = 0;
                    }
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    int nInRange = -1;
                    this.m_IRADrvVirtParamObj.IsValueInRange(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue, out nInRange);

                    if (nInRange > 0)
                    {
                        this.m_IRADrvVirtParamObj.SetVirtualParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue);
                        nResult = 0;
                    }
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    int nInRange = -1;
                    this.m_IRADrvParamObj.IsValueInRange(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue, out nInRange);

                    if (nInRange > 0)
                    {
                        this.m_IRADrvParamObj.SetParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, (uint)nParameterValue);
                        nResult = 0;
                    }
                }
            }

            return nResult;
        }

        #endregion

        #region GetLinkValue
        /// <summary>
        /// Returns value of parameter number that is linked to nSinkParameter.
        /// </summary>
        /// <param name="nSinkParameter">Parameter number of sink parameter to check for link</param>
        /// <param name="nLinkValue">Output, receives parameter number linked to nSinkParameter</param>
        /// <returns>
        /// 0 upon success
        /// -1 otherwise</returns>
		public int GetLinkValue(int nSinkParameter, out int nLinkValue)
		{
			// nLinkValue starts at -1 and stays there when the parameter object is missing.
			// Otherwise GetLinkSource overwrites it with the source number the COM object reports
			// for nSinkParameter on the schema instance.
			int nResult = -1;
			nLinkValue = -1;

			if (this.m_IRADrvParamObj != null)
			{
				this.m_IRADrvParamObj.GetLinkSource(this.m_nSchemaInstanceNumber, nSinkParameter, out nLinkValue);
				nResult = 0;
			}

			return nResult;
		}

        /// <summary>
        /// Returns value of parameter number that is linked to nSinkParameter.
        /// </summary>
        /// <param name="nSinkParameter">Parameter number of sink parameter to check for link</param>
        /// <param name="nLinkValue">Output, receives parameter number linked to nSinkParameter</param>
        /// <returns>
        /// 0 upon success
        /// -1 otherwise</returns>
        public int GetLinkValue(int nSinkParameter, ParameterType type, out int nLinkValue)
        {
            // Diagnostic and virtual types query no COM object: they report success with link 0.
            // Only real parameters can return a link source, through GetLinkSource; an unmatched
            // type returns -1 with the link still -1.
            int nResult = -1;
            nLinkValue = -1;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                nLinkValue = 0;
                nResult = 0;
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                nLinkValue = 0;
                nResult = 0;
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    this.m_IRADrvParamObj.GetLinkSource(this.m_nSchemaInstanceNumber, nSinkParameter, out nLinkValue);
                    nResult = 0;
                }
            }

            return nResult;
        }

        #endregion

        #region SetLinkValue

        /// <summary>
        /// Sets parameter link between two parameters
        /// </summary>
        /// <param name="nSinkParameter">Parameter number of sink parameter</param>
        /// <param name="nSourceParameter">Parameter number of source parameter</param>
        /// <returns>
        /// 0 on success
        /// -1 on general failure
        /// </returns>
		public int SetLinkValue(int nSinkParameter, int nSourceParameter)
		{
			// Unlike the value setters, this COM call is wrapped. An exception is printed to the
			// console and returned as -1, and nResult becomes 0 only after SetLinkSource returns
			// normally.
			int nResult = -1;

			if (this.m_IRADrvParamObj != null)
			{
				try
				{
					this.m_IRADrvParamObj.SetLinkSource(this.m_nSchemaInstanceNumber, nSinkParameter, nSourceParameter);
				}
				catch (Exception objException)
				{
                    System.Console.WriteLine("Unexpected COM exception: " + objException.Message);
					return nResult;
				}

				nResult = 0;
			}

			return nResult;
		}

        /// <summary>
        /// Sets parameter link between two parameters
        /// </summary>
        /// <param name="nSinkParameter">Parameter number of sink parameter</param>
        /// <param name="nSourceParameter">Parameter number of source parameter</param>
        /// <returns>
        /// 0 on success
        /// -1 on general failure
        /// </returns>
        public int SetLinkValue(int nSinkParameter, ParameterType type, int nSourceParameter)
        {
            // Diagnostic and virtual types return -1 at once, because this class sets links only
            // on real parameters. An unmatched type also ends at -1, through nResult.
            int nResult = -1;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                return -1;
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                return -1;
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    try
                    {
                        this.m_IRADrvParamObj.SetLinkSource(this.m_nSchemaInstanceNumber, nSinkParameter, nSourceParameter);
                    }
                    catch (Exception objException)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + objException.Message);
                        return nResult;
                    }

                    nResult = 0;
                }
            }

            return nResult;
        }

        #endregion

        #region Parameter value string methods

        #region GetParameterStringValue

        /// <summary>
        /// Gets the parameter value in human readable form.
        /// </summary>
        /// <param name="nParameterNumber">The number of the parameter value to read.</param>
        /// <param name="strParameterString">The deserialized string.</param>
        /// <returns>
        /// 0 on success
        /// -1 on error
        /// </returns>
		public int GetParameterStringValue(int nParameterNumber, out string strParameterString)
		{
			// Text comes from one of two paths. When both instance numbers match, the COM object
			// formats the value itself. Otherwise the raw uint from the schema instance is
			// converted with the display instance's rules. Either way ConvertInvariantToCulture
			// then reformats the result using the parameter's SDK data type and two precision
			// attributes.
			int nResult = -1;
			strParameterString = "";
			if (this.m_IRADrvParamObj != null)
			{
				int nNumReturned = 1;
                if (m_nSchemaInstanceNumber == m_nDisplaySchemaInstanceNumber)
                {
                    this.m_IRADrvParamObj.GetParameterEngValue_1(this.m_nSchemaInstanceNumber, nParameterNumber, nNumReturned, out strParameterString);
                }
                else
                {
                    uint ParameterValue;
                    // Read-then-convert keeps the value from m_nSchemaInstanceNumber but renders
                    // it as the display instance would, so the number shown follows the display
                    // instance's conversion formula and units.
                    this.m_IRADrvParamObj.GetParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, nNumReturned, out ParameterValue);
                    this.m_IRADrvParamObj.ConvertInternalToEngineering(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, ParameterValue, out strParameterString);
                }

                int nPrecision;
                // The attribute read into nPrecision becomes the Precision argument of
                // ConvertInvariantToCulture. For REAL_32 it sets the number of significant digits
                // kept; for integer types it sets the fixed-point decimals.
                this.m_IRADrvParamObj.GetParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, 2, out nPrecision);
                int nDataType;
                this.m_IRADrvParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nDataType);
                // Stays 0 when SkipVirtual is set. That sends REAL_32 values down the plain
                // double.ToString path instead of the '0.###' style format built from this
                // attribute.
                int nPrecisionFloatingPoint = 0;
                if (!m_PortDeviceInfo.SkipVirtual)
                    this.m_IRADrvParamObj.GetParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, 17, out nPrecisionFloatingPoint);
                // The data type comes from GetSDKDataType on the schema instance. Non-numeric
                // types, such as enums, pass through ConvertInvariantToCulture unchanged.
                strParameterString = ConvertInvariantToCulture(nDataType, strParameterString, nPrecision, nPrecisionFloatingPoint);

				nResult = 0;
			}
			return nResult;
		}

        /// <summary>
        /// Gets the parameter value in human readable form.
        /// </summary>
        /// <param name="nParameterNumber">The number of the parameter value to read.</param>
        /// <param name="strParameterString">The deserialized string.</param>
        /// <returns>
        /// 0 on success
        /// -1 on error
        /// </returns>
        public int GetParameterStringValue(int nParameterNumber, ParameterType type, out string strParameterString)
        {
            // Same two-path read as the untyped overload, done on whichever object the type routes
            // to. The final reformat calls the typed ConvertInvariantToCulture, which fetches
            // precision and data type from that same object before formatting.
            int nResult = -1;
            strParameterString = "";

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    int nNumReturned = 1;
                    if (m_nSchemaInstanceNumber == m_nDisplaySchemaInstanceNumber)
                    {
                        this.m_IRADrvDiagItemObj.GetItemEngValue_1(this.m_nSchemaInstanceNumber, nParameterNumber, nNumReturned, out strParameterString);
                    }
                    else
                    {
                        uint ParameterValue;
                        this.m_IRADrvDiagItemObj.GetItemValue(this.m_nSchemaInstanceNumber, nParameterNumber, nNumReturned, out ParameterValue);
                        this.m_IRADrvDiagItemObj.ConvertInternalToEngineering(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, ParameterValue, out strParameterString);
                    }
                    // The reformat runs only once text has been read. If the routed object is
                    // null, the string stays empty and -1 is returned.
                    strParameterString = ConvertInvariantToCulture(nParameterNumber, type, strParameterString);
                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    int nNumReturned = 1;
                    if (m_nSchemaInstanceNumber == m_nDisplaySchemaInstanceNumber)
                    {
                        this.m_IRADrvVirtParamObj.GetVirtualParameterEngValue_1(this.m_nSchemaInstanceNumber, nParameterNumber, nNumReturned, out strParameterString);
                    }
                    else
                    {
                        uint ParameterValue;
                        this.m_IRADrvVirtParamObj.GetVirtualParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, nNumReturned, out ParameterValue);
                        this.m_IRADrvVirtParamObj.ConvertInternalToEngineering(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, ParameterValue, out strParameterString);
                    }
                    strParameterString = ConvertInvariantToCulture(nParameterNumber, type, strParameterString);
                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    int nNumReturned = 1;
                    if (m_nSchemaInstanceNumber == m_nDisplaySchemaInstanceNumber)
                    {
                        this.m_IRADrvParamObj.GetParameterEngValue_1(this.m_nSchemaInstanceNumber, nParameterNumber, nNumReturned, out strParameterString);
                    }
                    else
                    {
                        uint ParameterValue;
                        this.m_IRADrvParamObj.GetParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, nNumReturned, out ParameterValue);
                        this.m_IRADrvParamObj.ConvertInternalToEngineering(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, ParameterValue, out strParameterString);
                    }
                    strParameterString = ConvertInvariantToCulture(nParameterNumber, type, strParameterString);
                    nResult = 0;
                }
            }
            return nResult;
        }

        /// <summary>
        /// Takes text written in invariant format and rewrites it for the current culture. REAL_32
        /// values are truncated toward zero to Precision significant digits, then printed either
        /// with up to FP_Precision decimals or as a plain double. The six non-enum integer types
        /// print fixed-point with Precision decimals. Other types, and text that does not parse as
        /// a number, come back unchanged.
        /// </summary>
        public string ConvertInvariantToCulture(int DataType, string ParameterValue, int Precision, int FP_Precision)
        {
            double dblParameterValue;
            if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_REAL_32 == DataType)
            {
                // Parsing uses invariant formatting, while the ToString calls below take no format
                // provider and so print with the current culture. That pairing is where the
                // culture change happens. NumberStyles.Any also accepts exponents and group
                // separators.
                if (double.TryParse(ParameterValue, NumberStyles.Any, NumberFormatInfo.InvariantInfo, out dblParameterValue))
                {
                    // Exponent of the value's magnitude, truncated toward zero. 123.456 has Log10
                    // of about 2.09, giving 2; 0.05 has about -1.30, giving -1; 5 has about 0.70,
                    // giving 0.
                    long lParamValue = (long)Math.Log10(Math.Abs(dblParameterValue));
                    // For a zero value Log10 is negative infinity, so the exponent is forced to 0
                    // instead of keeping whatever casting infinity to long produced.
                    if (Double.NegativeInfinity == Math.Log10(dblParameterValue))
                    {
                        lParamValue = 0;
                    }
                    // The truncation step is 10^(exponent - Precision + 1). For 123.456 with
                    // Precision 5 that is 10^(2-5+1) = 0.01; with Precision 2 it is 10^1 = 10; for
                    // 0.05 with Precision 3 it is 10^(-1-3+1) = 0.001.
                    decimal multiplier = (decimal)Math.Pow(10, lParamValue - Precision + 1);
                    decimal RoundedParameterValue = (decimal)dblParameterValue;
                    // Subtracting the remainder truncates toward zero, because decimal % keeps the
                    // dividend's sign. 123.456 % 0.01 = 0.006 leaves 123.45, -123.456 leaves
                    // -123.45, and with step 10, 123.456 becomes 120.
                    RoundedParameterValue -= RoundedParameterValue % multiplier;
                    // A positive FP_Precision selects a format of '0.' followed by that many '#'
                    // characters. With FP_Precision 3, 123.45 prints as 123.45 and 120 prints as
                    // 120, with no trailing zeros. Otherwise the decimal goes back to double and
                    // uses the default format.
                    if (FP_Precision > 0)
                    {
                        string format = "0." + new string('#', FP_Precision);
                        ParameterValue = RoundedParameterValue.ToString(format);
                    }
                    else
                        ParameterValue = ((double)RoundedParameterValue).ToString();
                }
            }
            else if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_8 == DataType
                || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_8 == DataType
                || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_16 == DataType
                || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_16 == DataType
                || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_32 == DataType
                || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_32 == DataType)
            {
                // Integer types print fixed-point. With Precision 2, invariant "1500" becomes
                // 1500.00 using the current culture's decimal separator (1500,00 in a culture that
                // writes decimals with a comma). Precision 0 gives 1500, with no group separator
                // in either case.
                if (double.TryParse(ParameterValue, NumberStyles.Any, NumberFormatInfo.InvariantInfo, out dblParameterValue))
                {
                    ParameterValue = dblParameterValue.ToString("f" + Precision.ToString());
                }
            }
            return ParameterValue;
        }

        /// <summary>
        /// Gathers Precision, the data type and, unless SkipVirtual is set, the floating-point
        /// digit attribute from the routed object, then passes them to the four-argument overload.
        /// A missing object or unmatched type returns an empty string, so the caller's text is
        /// discarded, not passed through.
        /// </summary>
        public string ConvertInvariantToCulture(int nParameterNumber, ParameterType type, string ParameterValue)
        {
            int DataType = -1;
            int Precision = 0;
            int FP_Precision = 0;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    // Diagnostic items get their data type from GetDataType, which derives it from
                    // an older type code and flags, not from GetSDKDataType. FP_Precision stays 0
                    // here, so REAL_32 diagnostic values use the plain double format.
                    this.m_IRADrvDiagItemObj.GetItemAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, 2, out Precision);
                    this.GetDataType(nParameterNumber, type, out DataType);
                }
                else
                {
                    return "";
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    this.m_IRADrvVirtParamObj.GetVirtualParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, 2, out Precision);
                    // Virtual and real parameters report their SDK code directly. The
                    // floating-point digit attribute below is fetched only when SkipVirtual is
                    // false, which mirrors the untyped string read.
                    this.m_IRADrvVirtParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out DataType);

                    if (!m_PortDeviceInfo.SkipVirtual)
                        this.m_IRADrvVirtParamObj.GetVirtualParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, 17, out FP_Precision);
                }
                else
                {
                    return "";
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    this.m_IRADrvParamObj.GetParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, 2, out Precision);
                    this.m_IRADrvParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out DataType);

                    if (!m_PortDeviceInfo.SkipVirtual)
                        this.m_IRADrvParamObj.GetParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, 17, out FP_Precision);
                }
                else
                {
                    return "";
                }
            }
            else
                return "";

            // Data type stays -1 only if the COM call leaves it unchanged. -1 matches no
            // SDKDataTypes member, so the text would come back as it went in.
            return ConvertInvariantToCulture(DataType, ParameterValue, Precision, FP_Precision);
        }

        #endregion

        #region SetParameterStringValue

        /// <summary>
        /// Sets the parameter value from a human readable form.
        /// </summary>
        /// <param name="nParameterNumber">The number of the parameter value to write.</param>
        /// <param name="strParameterString">The string of input.</param>
        /// <returns>
        /// 0 on success
        /// -1 on error
        /// </returns>
		public int SetParameterStringValue(int nParameterNumber, string strParameterString)
		{
			// Reverse of the read path. Numeric text typed in the current culture is normalized to
			// invariant form before it reaches COM. It is then either written as engineering text
			// directly, or converted to internal form with the display instance's rules and
			// written to the schema instance as a raw value.
			int nResult = -1;
			if (this.m_IRADrvParamObj != null)
			{
                int nDataType;
				this.m_IRADrvParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nDataType);

                // Only REAL_32 and the six non-enum integer types are normalized. Bool, enum, char
                // and unknown types pass their text through untouched.
                if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_REAL_32 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_8 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_8 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_16 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_16 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_32 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_32 == nDataType)
                {
                    double dblParameterValue;
                    // Parsing with CurrentInfo and printing with InvariantInfo turns "1,5" into
                    // "1.5" in a culture that writes decimals with a comma. NumberStyles.Any also
                    // accepts group separators, so "1.234,5" there becomes "1234.5". Text that
                    // fails to parse is sent exactly as given.
                    if (double.TryParse(strParameterString, NumberStyles.Any, NumberFormatInfo.CurrentInfo, out dblParameterValue))
                    {
                        strParameterString = dblParameterValue.ToString(NumberFormatInfo.InvariantInfo);
                    }
                }

				// With matching instances the COM object parses the text itself. Otherwise
				// ConvertEngineeringToInternal interprets it under the display instance, and the
				// resulting raw value is written to the schema instance.
				if (m_nSchemaInstanceNumber == m_nDisplaySchemaInstanceNumber)
				{
					this.m_IRADrvParamObj.SetParameterEngValue(this.m_nSchemaInstanceNumber, nParameterNumber, strParameterString);
				}
				else
				{
					uint ParameterValue;
					this.m_IRADrvParamObj.ConvertEngineeringToInternal(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, strParameterString, out ParameterValue);
					this.m_IRADrvParamObj.SetParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, ParameterValue);
				}
				// Success is reported whenever the parameter object exists; unlike SetValue, no
				// IsValueInRange call precedes the write.
				nResult = 0;
			}
			return nResult;
		}

        /// <summary>
        /// Sets the parameter value from a human readable form.
        /// </summary>
        /// <param name="nParameterNumber">The number of the parameter value to write.</param>
        /// <param name="strParameterString">The string of input.</param>
        /// <returns>
        /// 0 on success
        /// -1 on error
        /// </returns>
        public int SetParameterStringValue(int nParameterNumber, ParameterType type, string strParameterString)
        {
            // Repeats the normalize-then-write sequence for whichever object the type routes to.
            // Each branch asks its own object for the SDK data type, and each branch uses the same
            // instance-number switch for direct versus converted writes.
            int nResult = -1;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    int nDataType;
                    this.m_IRADrvDiagItemObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nDataType);

                    if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_REAL_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_32 == nDataType)
                    {
                        double dblParameterValue;
                        if (double.TryParse(strParameterString, NumberStyles.Any, NumberFormatInfo.CurrentInfo, out dblParameterValue))
                        {
                            strParameterString = dblParameterValue.ToString(NumberFormatInfo.InvariantInfo);
                        }
                    }

                    if (m_nSchemaInstanceNumber == m_nDisplaySchemaInstanceNumber)
                    {
                        this.m_IRADrvDiagItemObj.SetItemEngValue(this.m_nSchemaInstanceNumber, nParameterNumber, strParameterString);
                    }
                    else
                    {
                        uint ParameterValue;
                        this.m_IRADrvDiagItemObj.ConvertEngineeringToInternal(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, strParameterString, out ParameterValue);
                        this.m_IRADrvDiagItemObj.SetItemValue(this.m_nSchemaInstanceNumber, nParameterNumber, ParameterValue);
                    }
                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    int nDataType;
                    this.m_IRADrvVirtParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nDataType);

                    if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_REAL_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_32 == nDataType)
                    {
                        double dblParameterValue;
                        if (double.TryParse(strParameterString, NumberStyles.Any, NumberFormatInfo.CurrentInfo, out dblParameterValue))
                        {
                            strParameterString = dblParameterValue.ToString(NumberFormatInfo.InvariantInfo);
                        }
                    }

                    if (m_nSchemaInstanceNumber == m_nDisplaySchemaInstanceNumber)
                    {
                        this.m_IRADrvVirtParamObj.SetVirtualParameterEngValue(this.m_nSchemaInstanceNumber, nParameterNumber, strParameterString);
                    }
                    else
                    {
                        uint ParameterValue;
                        this.m_IRADrvVirtParamObj.ConvertEngineeringToInternal(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, strParameterString, out ParameterValue);
                        this.m_IRADrvVirtParamObj.SetVirtualParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, ParameterValue);
                    }
                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    int nDataType;
                    this.m_IRADrvParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nDataType);

                    if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_REAL_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_32 == nDataType)
                    {
                        double dblParameterValue;
                        if (double.TryParse(strParameterString, NumberStyles.Any, NumberFormatInfo.CurrentInfo, out dblParameterValue))
                        {
                            strParameterString = dblParameterValue.ToString(NumberFormatInfo.InvariantInfo);
                        }
                    }

                    if (m_nSchemaInstanceNumber == m_nDisplaySchemaInstanceNumber)
                    {
                        this.m_IRADrvParamObj.SetParameterEngValue(this.m_nSchemaInstanceNumber, nParameterNumber, strParameterString);
                    }
                    else
                    {
                        uint ParameterValue;
                        this.m_IRADrvParamObj.ConvertEngineeringToInternal(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, strParameterString, out ParameterValue);
                        this.m_IRADrvParamObj.SetParameterValue(this.m_nSchemaInstanceNumber, nParameterNumber, ParameterValue);
                    }
                    nResult = 0;
                }
            }
            return nResult;
        }

        #endregion

        #region GetDeviceUserText

        /// <summary>
        /// Gets the User Text from a drive
        /// </summary>
        public int GetDeviceUserText(out string strDeviceUserText)
        {
            // Reads text only when device attribute flag 1007 is positive; otherwise it returns -1
            // with an empty string. The flag query sits outside the try, so its exceptions
            // propagate unchanged. A failing text read is rethrown as ApplicationException
            // carrying the original message, a resource text and the method name, unlike most
            // methods here.
            int nResult = -1;
            strDeviceUserText = "";

            if (m_IRADrvSchemaManObj != null)
            {
                int bHasAttribute = -1;
                m_IRADrvSchemaManObj.GetDeviceAttributeFlag(this.m_nSchemaInstanceNumber, 1007, out bHasAttribute);
                if (bHasAttribute > 0)
                {
                    try
                    {
                        m_IRADrvSchemaManObj.GetDeviceTextAttribute(this.m_nSchemaInstanceNumber, 14, out strDeviceUserText);
                    }
                    catch (Exception e)
                    {
                        String strError = e.Message;
                        strError += My.Resources.COMWrapperDTResource.unex_COM_exception + "GetDeviceUserText()";
                        throw new ApplicationException(strError);
                    }

                    nResult = 0;
                }
            }
            return nResult;
        }

        #endregion

        #region SetDeviceUserText

        public int SetDeviceUserText(string strDeviceUserText)
        {
            // Writes under the same flag check and exception translation as GetDeviceUserText,
            // using the same text attribute number 14. -1 means the schema manager is missing or
            // the flag is not positive.
            int nResult = -1;
            if (m_IRADrvSchemaManObj != null)
            {
                int bHasAttribute = -1;
                m_IRADrvSchemaManObj.GetDeviceAttributeFlag(this.m_nSchemaInstanceNumber, 1007, out bHasAttribute);
                if (bHasAttribute > 0)
                {
                    try
                    {
                        m_IRADrvSchemaManObj.SetDeviceTextAttribute(this.m_nSchemaInstanceNumber, 14, strDeviceUserText);
                    }
                    catch (Exception e)
                    {
                        String strError = e.Message;
                        strError += My.Resources.COMWrapperDTResource.unex_COM_exception + "SetDeviceUserText()";
                        throw new ApplicationException(strError);
                    }
                    nResult = 0;
                }
            }
            return nResult;
        }

        #endregion

        #region GetEnumText

        /// <summary>
        /// Returns the enumerated text for the specified parameter and value.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number for which to obtain text</param>
        /// <param name="nEnumValue">A valid enumerated value</param>
        /// <param name="strEnumText">The associated text string</param>
        public int GetEnumText(int nParameterNumber, int nEnumValue, out string strEnumText)
        {
            // Enum text is looked up on the display instance, matching how the string methods
            // render values. The int is passed as its uint bit pattern, so -1 is looked up as
            // 4294967295.
            int nResult = -1;
            strEnumText = "";

            if (this.m_IRADrvParamObj != null)
            {
                this.m_IRADrvParamObj.GetParameterEnumText(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, (uint)nEnumValue, out strEnumText);
                nResult = 0;
            }
            return nResult;
        }

        /// <summary>
        /// Returns the enumerated text for the specified parameter and value.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number for which to obtain text</param>
        /// <param name="nEnumValue">A valid enumerated value</param>
        /// <param name="strEnumText">The associated text string</param>
        public int GetEnumText(int nParameterNumber, ParameterType type, int nEnumValue, out string strEnumText)
        {
            // Routes the lookup to the chosen object, again on the display instance. A missing
            // routed object or unmatched type leaves the text empty and returns -1.
            int nResult = -1;
            strEnumText = "";

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    this.m_IRADrvDiagItemObj.GetItemEnumText(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, (uint)nEnumValue, out strEnumText);
                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    this.m_IRADrvVirtParamObj.GetVirtualParameterEnumText(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, (uint)nEnumValue, out strEnumText);
                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    this.m_IRADrvParamObj.GetParameterEnumText(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, (uint)nEnumValue, out strEnumText);
                    nResult = 0;
                }
            }

            return nResult;
        }

        #endregion

        #endregion

        #region GetFullParameterDescription

        #region Get Full Parameter Description Online

        /// <summary>
        /// Returns data for online parameter attributes from the respective parameter collection
        /// </summary>
        /// <param name="nParameterNumber">The parameter number being queried</param>
        /// <param name="uParameterValue">The current value of the parameter</param>
        /// <param name="uDefaultValue">The default value of the parameter</param>
        /// <param name="nSourceParameter">The parameter that is linked to this parameter on the sink side of the link, -1 if not linked</param>
        /// <param name="strParameterName">Text name of the parameter</param>
        /// <param name="strEngUnits">String unit identifier for the data</param>
        /// <param name="uMinValue">Minimum value of the parameter</param>
        /// <param name="uMaxValue">Maximum value of the parameter</param>
        /// <param name="nPrevParameter">Parameter number of the previous parameter in the collection</param>
        /// <param name="nNextParameter">Parameter number of the next parameter in the collection</param>
        /// <param name="fMult">Multiplier</param>
        /// <param name="fDiv">Divisor</param>
        /// <param name="fBase">Base</param>
        /// <param name="fOffset">Offset</param>
        /// <param name="eLocalDrvDataType">SDK Data type of parameter</param>
        /// <returns>0 if successful</returns>
        public int GetFullParameterDescriptionOnline(int nParameterNumber, out uint uParameterValue, out uint uDefaultValue, out int nSourceParameter, out string strParameterName, out string strEngUnits, out uint uMinValue, out uint uMaxValue, out int nPrevParameter, out int nNextParameter, out float fMult, out float fDiv, out float fBase, out float fOffset, out int eLocalDrvDataType)
        {
            // Every output first gets a default: factors 1, 1, 1 and offset 0, link source -1,
            // data type -1, and empty strings. A missing parameter object therefore returns -1
            // with usable values. Otherwise successive COM calls fill in the value and link
            // source, the attributes, the neighbours, the active formula and the SDK data type.
            int nResult = -1;

            eLocalDrvDataType = -1;
            uDefaultValue = 0;
            uParameterValue = 0;
            strEngUnits = "";
            nSourceParameter = -1;
            strParameterName = "";
            strEngUnits = "";
            uMinValue = 0;
            uMaxValue = 0;
            nPrevParameter = 0;
            nNextParameter = 0;
            fMult = 1.0f;
            fDiv = 1.0f;
            fBase = 1.0f;
            fOffset = 0.0f;

            if (this.m_IRADrvParamObj != null)
            {
                string strParameterValueEnumString = "";
                string strDefaultValueEnumString = "";
                string strUnitsNotUsed = "";
                string strMinValueEnumString = "";
                string strMaxValueEnumString = "";
                int nParamAttributesExist = 0;
                int nFormulaNumber = 0;
                uint nParameterCategory = 0;

                //Get Current (Actual) Values
                int nNumValsRetrieved = 1;
                // Only the raw value and the link source are kept from this call. The four enum
                // strings land in locals that the attribute call below overwrites.
                m_IRADrvParamObj.GetParameterDataFull_1(m_nSchemaInstanceNumber, nParameterNumber, nNumValsRetrieved, out uParameterValue, out strDefaultValueEnumString, out strParameterValueEnumString, out strMinValueEnumString, out strMaxValueEnumString, out nSourceParameter);

                //Get Parameter Info Not Formula Specific
                m_IRADrvParamObj.GetParameterAttributesFull(m_nSchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue, out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory);

                // With a separate display instance, the attributes are fetched a second time from
                // it. Name, units and enum strings are replaced by the display instance's
                // versions. Default, min, max and category from the schema instance are kept,
                // because the second call writes those into locals that are then discarded.
                if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                {
                    uint uDefaultValue2;
                    uint uMinValue2;
                    uint uMaxValue2;
                    uint nParameterCategory2;
                    m_IRADrvParamObj.GetParameterAttributesFull(m_nDisplaySchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                                                    out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory2);

                }

                //Get Previous and Next
                m_IRADrvParamObj.GetPreviousParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nPrevParameter);
                // Neighbour numbers come from the schema instance even when a display instance is
                // set, so navigation follows m_nSchemaInstanceNumber's parameter order.
                m_IRADrvParamObj.GetNextParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nNextParameter);

                //get multiplier, divisor, base, offset (active formula)
                m_IRADrvParamObj.GetActiveFormulaData(m_nSchemaInstanceNumber, nParameterNumber, 0, out fMult, out fDiv, out fBase, out fOffset, out nFormulaNumber);

                // eLocalDrvDataType stays -1 only when there is no parameter object; here it takes
                // the SDK code from the schema instance.
                m_IRADrvParamObj.GetSDKDataType(m_nSchemaInstanceNumber, nParameterNumber, out eLocalDrvDataType);

                nResult = 0;
            }
            return nResult;
        }

        /// <summary>
        /// Returns formatted data for parameter attributes from the respective parameter collection
        /// </summary>
        /// <param name="nParameterNumber">The parameter number being queried</param>
        /// <param name="type">The type of parameter: real, virtual, diagnostic</param>
        /// <param name="uParameterValue">The current value of the parameter</param>
        /// <param name="uDefaultValue">The default value of the parameter</param>
        /// <param name="nSourceParameter">The parameter that is linked to this parameter on the sink side of the link, -1 if not linked</param>
        /// <param name="strParameterName">Text name of the parameter</param>
        /// <param name="strEngUnits">String unit identifier for the data</param>
        /// <param name="uMinValue">Minimum value of the parameter</param>
        /// <param name="uMaxValue">Maximum value of the parameter</param>
        /// <param name="nPrevParameter">Parameter number of the previous parameter in the collection</param>
        /// <param name="nNextParameter">Parameter number of the next parameter in the collection</param>
        /// <param name="fMult">Multiplier</param>
        /// <param name="fDiv">Divisor</param>
        /// <param name="fBase">Base</param>
        /// <param name="fOffset">Offset</param>
        /// <param name="eLocalDrvDataType">SDK Data type of parameter</param>
        /// <returns>0 if successful</returns>
        public int GetFullParameterDescriptionOnline(int nParameterNumber, ParameterType type, out uint uParameterValue, out uint uDefaultValue, out int nSourceParameter, out string strParameterName, out string strEngUnits, out uint uMinValue, out uint uMaxValue, out int nPrevParameter, out int nNextParameter, out float fMult, out float fDiv, out float fBase, out float fOffset, out int eLocalDrvDataType)
        {
            // Defaults match the untyped overload. The typed form differs in three ways:
            // diagnostic and virtual entries report link source 0 without asking COM, diagnostic
            // entries get their data type through GetDataType, and a missing routed object or
            // unmatched type returns -1 with the defaults intact.
            int nResult = -1;

            eLocalDrvDataType = -1;
            uDefaultValue = 0;
            uParameterValue = 0;
            strEngUnits = "";
            nSourceParameter = -1;
            strParameterName = "";
            strEngUnits = "";
            uMinValue = 0;
            uMaxValue = 0;
            nPrevParameter = 0;
            nNextParameter = 0;
            fMult = 1.0f;
            fDiv = 1.0f;
            fBase = 1.0f;
            fOffset = 0.0f;

            string strParameterValueEnumString = "";
            string strDefaultValueEnumString = "";
            string strUnitsNotUsed = "";
            string strMinValueEnumString = "";
            string strMaxValueEnumString = "";
            int nParamAttributesExist = 0;
            int nFormulaNumber = 0;
            uint nParameterCategory = 0;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    //Get Current (Actual) Values
                    int nNumValsRetrieved = 1;
                    // The diagnostic data call has fewer outputs than the parameter version: no
                    // min and max enum strings and no link-source output. The link is therefore
                    // set to 0 by hand on the next line.
                    m_IRADrvDiagItemObj.GetItemDataFull_1(m_nSchemaInstanceNumber, nParameterNumber, nNumValsRetrieved, out uParameterValue, out strDefaultValueEnumString, out strParameterValueEnumString);
                    nSourceParameter = 0;

                    //Get Parameter Info Not Formula Specific
                    m_IRADrvDiagItemObj.GetItemAttributesFull(m_nSchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue, out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory);

                    if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                    {
                        uint uDefaultValue2;
                        uint uMinValue2;
                        uint uMaxValue2;
                        uint nParameterCategory2;
                        m_IRADrvDiagItemObj.GetItemAttributesFull(m_nDisplaySchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                            out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory2);
                    }

                    //Get Previous and Next
                    m_IRADrvDiagItemObj.GetPreviousItemNumber(m_nSchemaInstanceNumber, nParameterNumber, out nPrevParameter);
                    m_IRADrvDiagItemObj.GetNextItemNumber(m_nSchemaInstanceNumber, nParameterNumber, out nNextParameter);

                    //get multiplier, divisor, base, offset (active formula)
                    m_IRADrvDiagItemObj.GetActiveFormulaData(m_nSchemaInstanceNumber, nParameterNumber, 0, out fMult, out fDiv, out fBase, out fOffset, out nFormulaNumber);

                    // Uses GetDataType rather than GetSDKDataType, so the diagnostic item's older
                    // type code and flags are mapped to an SDK code.
                    this.GetDataType(nParameterNumber, type, out eLocalDrvDataType);

                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    //Get Current (Actual) Values
                    int nNumValsRetrieved = 1;
                    // The virtual data call has no link-source output either, so virtual
                    // parameters report link 0 like diagnostic items. Real parameters take theirs
                    // from COM.
                    m_IRADrvVirtParamObj.GetVirtualParameterDataFull_1(m_nSchemaInstanceNumber, nParameterNumber, nNumValsRetrieved, out uParameterValue, out strDefaultValueEnumString, out strParameterValueEnumString, out strMinValueEnumString, out strMaxValueEnumString);
                    nSourceParameter = 0;

                    //Get Parameter Info Not Formula Specific
                    m_IRADrvVirtParamObj.GetVirtualParameterAttributesFull(m_nSchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue, out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory);

                    if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                    {
                        uint uDefaultValue2;
                        uint uMinValue2;
                        uint uMaxValue2;
                        uint nParameterCategory2;
                        m_IRADrvVirtParamObj.GetVirtualParameterAttributesFull(m_nDisplaySchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                            out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory2);
                    }

                    //Get Previous and Next
                    m_IRADrvVirtParamObj.GetPreviousVirtualParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nPrevParameter);
                    m_IRADrvVirtParamObj.GetNextVirtualParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nNextParameter);

                    //get multiplier, divisor, base, offset (active formula)
                    m_IRADrvVirtParamObj.GetActiveFormulaData(m_nSchemaInstanceNumber, nParameterNumber, 0, out fMult, out fDiv, out fBase, out fOffset, out nFormulaNumber);

                    m_IRADrvVirtParamObj.GetSDKDataType(m_nSchemaInstanceNumber, nParameterNumber, out eLocalDrvDataType);

                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    //Get Current (Actual) Values
                    int nNumValsRetrieved = 1;
                    // Real parameters follow the same sequence as the untyped overload: value and
                    // link, attributes with the display-instance refinement, neighbours, active
                    // formula, then SDK type.
                    m_IRADrvParamObj.GetParameterDataFull_1(m_nSchemaInstanceNumber, nParameterNumber, nNumValsRetrieved, out uParameterValue, out strDefaultValueEnumString, out strParameterValueEnumString, out strMinValueEnumString, out strMaxValueEnumString, out nSourceParameter);

                    //Get Parameter Info Not Formula Specific
                    m_IRADrvParamObj.GetParameterAttributesFull(m_nSchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue, out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory);

                    if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                    {
                        uint uDefaultValue2;
                        uint uMinValue2;
                        uint uMaxValue2;
                        uint nParameterCategory2;
                        m_IRADrvParamObj.GetParameterAttributesFull(m_nDisplaySchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                            out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory2);
                    }

                    //Get Previous and Next
                    m_IRADrvParamObj.GetPreviousParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nPrevParameter);
                    m_IRADrvParamObj.GetNextParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nNextParameter);

                    //get multiplier, divisor, base, offset (active formula)
                    m_IRADrvParamObj.GetActiveFormulaData(m_nSchemaInstanceNumber, nParameterNumber, 0, out fMult, out fDiv, out fBase, out fOffset, out nFormulaNumber);

                    m_IRADrvParamObj.GetSDKDataType(m_nSchemaInstanceNumber, nParameterNumber, out eLocalDrvDataType);

                    nResult = 0;
                }
            }
            return nResult;
        }

        /// <summary>
        /// Same attribute, neighbour and formula gathering as the typed
        /// GetFullParameterDescriptionOnline, minus the current-value read and the data type
        /// lookup. uParameterValue stays 0 and nSourceParameter stays -1 on every path; they are
        /// outputs in name only here.
        /// </summary>
        public int GetNonValueOnlineParameterInfo(int nParameterNumber, ParameterType type, out uint uParameterValue,
            out uint uDefaultValue, out int nSourceParameter, out string strParameterName, out string strEngUnits,
            out uint uMinValue, out uint uMaxValue, out int nPrevParameter, out int nNextParameter,
            out float fMult, out float fDiv, out float fBase, out float fOffset)
        {
            int nResult = -1;

            uDefaultValue = 0;
            uParameterValue = 0;
            strEngUnits = "";
            nSourceParameter = -1;
            strParameterName = "";
            strEngUnits = "";
            uMinValue = 0;
            uMaxValue = 0;
            nPrevParameter = 0;
            nNextParameter = 0;
            fMult = 1.0f;
            fDiv = 1.0f;
            fBase = 1.0f;
            fOffset = 0.0f;

            int nParamAttribs = 0;
            int nFormulaNumber = 0;
            uint nParameterCategory = 0;
            string strUnitsNotUsed = "";
            string strMinValueEnumString = "";
            string strMaxValueEnumString = "";

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    //Get Parameter Info Not Formula Specific
                    m_IRADrvDiagItemObj.GetItemAttributesFull(m_nSchemaInstanceNumber,
                        nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue,
                        out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttribs, out nParameterCategory);

                    // As in the full description, the second attribute call only refreshes name,
                    // units and enum strings from the display instance. The schema instance's
                    // default, min, max and category are kept.
                    if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                    {
                        uint uDefaultValue2;
                        uint uMinValue2;
                        uint uMaxValue2;
                        uint nParameterCategory2;
                        m_IRADrvDiagItemObj.GetItemAttributesFull(m_nDisplaySchemaInstanceNumber,
                            nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                            out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttribs, out nParameterCategory2);
                    }

                    //Get Previous and Next
                    m_IRADrvDiagItemObj.GetPreviousItemNumber(m_nSchemaInstanceNumber, nParameterNumber, out nPrevParameter);
                    m_IRADrvDiagItemObj.GetNextItemNumber(m_nSchemaInstanceNumber, nParameterNumber, out nNextParameter);

                    //get multiplier, divisor, base, offset (active formula)
                    m_IRADrvDiagItemObj.GetActiveFormulaData(m_nSchemaInstanceNumber, nParameterNumber, 0, out fMult, out fDiv, out fBase, out fOffset, out nFormulaNumber);

                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    //Get Parameter Info Not Formula Specific
                    m_IRADrvVirtParamObj.GetVirtualParameterAttributesFull(m_nSchemaInstanceNumber,
                        nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue,
                        out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttribs, out nParameterCategory);

                    if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                    {
                        uint uDefaultValue2;
                        uint uMinValue2;
                        uint uMaxValue2;
                        uint nParameterCategory2;
                        m_IRADrvVirtParamObj.GetVirtualParameterAttributesFull(m_nDisplaySchemaInstanceNumber,
                            nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                            out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttribs, out nParameterCategory2);
                    }

                    //Get Previous and Next
                    m_IRADrvVirtParamObj.GetPreviousVirtualParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nPrevParameter);
                    m_IRADrvVirtParamObj.GetNextVirtualParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nNextParameter);

                    //get multiplier, divisor, base, offset (active formula)
                    m_IRADrvVirtParamObj.GetActiveFormulaData(m_nSchemaInstanceNumber, nParameterNumber, 0, out fMult, out fDiv, out fBase, out fOffset, out nFormulaNumber);

                    nResult = 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    //Get Parameter Info Not Formula Specific
                    m_IRADrvParamObj.GetParameterAttributesFull(m_nSchemaInstanceNumber,
                        nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue,
                        out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttribs, out nParameterCategory);

                    // Real branch: the same two-step attribute read; a null parameter object
                    // leaves nResult at -1 with the defaults.
                    if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                    {
                        uint uDefaultValue2;
                        uint uMinValue2;
                        uint uMaxValue2;
                        uint nParameterCategory2;
                        m_IRADrvParamObj.GetParameterAttributesFull(m_nDisplaySchemaInstanceNumber,
                            nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                            out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttribs, out nParameterCategory2);
                    }

                    //Get Previous and Next
                    m_IRADrvParamObj.GetPreviousParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nPrevParameter);
                    m_IRADrvParamObj.GetNextParameterNumber(m_nSchemaInstanceNumber, nParameterNumber, out nNextParameter);

                    //get multiplier, divisor, base, offset (active formula)
                    m_IRADrvParamObj.GetActiveFormulaData(m_nSchemaInstanceNumber, nParameterNumber, 0, out fMult, out fDiv, out fBase, out fOffset, out nFormulaNumber);

                    nResult = 0;
                }
            }
            return nResult;
        }

        #endregion

        #region Get Full Parameter Description Offline

        /// <summary>
        /// Returns data for all parameter attributes from the respective parameter collection.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number being queried</param>
        /// <param name="type">The type of parameter: real, virtual, diagnostic</param>
        /// <param name="uMinValue">Minimum value of the parameter</param>
        /// <param name="uMaxValue">Maximum value of the parameter</param>
        /// <param name="uDefaultValue">The default value of the parameter</param>
        /// <param name="strParameterName">Text name of the parameter</param>
        /// <param name="strEngUnits">String unit identifier for the data</param>
        /// <param name="usMinParamInst">Minimum range parameter number, non-zero if range is settable</param>
        /// <param name="usMaxParamInst">Maximum Range parameter number, non-zero if range is settable</param>
        /// <param name="usDefaultParamInst">Default parameter number, non-zero if this parameter default can be set</param>
        /// <param name="nMultParamInst">Parameter number of the formula multiplier</param>
        /// <param name="nDivParamInst">Parameter number of the formula divisor</param>
        /// <param name="nBaseParamInst">Parameter number of the formula base</param>
        /// <param name="nOffParamInst">Parameter number of the formula offset</param>
        /// <param name="nFormulaNumber">Active formula</param>
        /// <param name="usHelpInst">EDB help instance number</param>
        /// <param name="uParameterValue">Offline Parameter Value</param>        
        /// <param name="nMult">Offline Multiplier</param>
        /// <param name="nDiv">Offline Divisor</param>
        /// <param name="nBase">Offline Base</param>
        /// <param name="nOffset">Offline Offset</param>
        /// <returns>0 if successful</returns>
        public int GetFullParameterDescriptionOffline(int nParameterNumber, ParameterType type, out uint uMinValue, out uint uMaxValue, out uint uDefaultValue, out string strParameterName, out string strEngUnits, out ushort usMinParamInst, out ushort usMaxParamInst, out ushort usDefaultParamInst, out int nMultParamInst, out int nDivParamInst, out int nBaseParamInst, out int nOffParamInst, out int nFormulaNumber, out ushort usHelpInst, out uint uParameterValue, out int nMult, out int nDiv, out int nBase, out int nOffset)
        {
            // First reads the help, min, max and default instance attributes through the typed
            // Get32bitAttribute, and returns its code at the first failure, leaving the later
            // outputs at their defaults. The routed object then supplies the current value, the
            // conversion formula and the attributes, with the display-instance refinement for name
            // and units. An unmatched type returns -1 only after all four attribute reads have
            // succeeded.
            int nResult = -1;

            uMinValue = 0;
            uMaxValue = 0;
            uDefaultValue = 0;
            strParameterName = "";
            strEngUnits = "";
            usMinParamInst = 0;
            usMaxParamInst = 0;
            usDefaultParamInst = 0;
            nMultParamInst = 0;
            nDivParamInst = 0;
            nBaseParamInst = 0;
            nOffParamInst = 0;
            nFormulaNumber = 0;
            usHelpInst = 0;
            uParameterValue = 0;
            nMult = 1;
            nDiv = 1;
            nBase = 1;
            nOffset = 0;

            int nNumValsRetrieved = 1;
            string strParameterValueEnumString = "";
            string strDefaultValueEnumString = "";
            int nReturnCode;
            string strUnitsNotUsed = "";
            string strMinValueEnumString = "";
            string strMaxValueEnumString = "";
            int nParamAttributesExist = 0;
            int nFormulaNumberTemp = 0;
            uint nParameterCategory = 0;

            // help instance
            int nParameterAttribute = 7;
            int nAttributeValue = 0;
            // Get32bitAttribute validates the parameter first, so a parameter that
            // IsValidParameter rejects stops here with -1 and no other outputs set.
            int nAttReturn = Get32bitAttribute(nParameterNumber, type, (int)nParameterAttribute, out nAttributeValue);
            if (nAttReturn != 0)
                return nAttReturn;
            // The 32-bit attribute is cast to ushort, so only its low 16 bits survive: 65537 would
            // become 1, and -1 would become 65535.
            usHelpInst = (ushort)nAttributeValue;

            // minimum parameter
            nParameterAttribute = 14;
            nAttReturn = Get32bitAttribute(nParameterNumber, type, (int)nParameterAttribute, out nAttributeValue);
            if (nAttReturn != 0)
                return nAttReturn;
            usMinParamInst = (ushort)nAttributeValue;

            // maximum parameter
            nParameterAttribute = 15;
            nAttReturn = Get32bitAttribute(nParameterNumber, type, (int)nParameterAttribute, out nAttributeValue);
            if (nAttReturn != 0)
                return nAttReturn;
            usMaxParamInst = (ushort)nAttributeValue;

            // default parameter
            nParameterAttribute = 16;
            nAttReturn = Get32bitAttribute(nParameterNumber, type, (int)nParameterAttribute, out nAttributeValue);
            if (nAttReturn != 0)
                return nAttReturn;
            usDefaultParamInst = (ushort)nAttributeValue;

            // Diagnostic items have no formula link numbers. The four link outputs stay 0 and
            // nFormulaNumber becomes -1, while the factors come from GetActiveFormulaData with
            // formula index 0.
            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                //Get Current Value
                m_IRADrvDiagItemObj.GetItemDataFull_1(m_nSchemaInstanceNumber, nParameterNumber, nNumValsRetrieved, out uParameterValue, out strDefaultValueEnumString, out strParameterValueEnumString);

                nMultParamInst = 0;
                nDivParamInst = 0;
                nBaseParamInst = 0;
                nOffParamInst = 0;
                nFormulaNumber = -1;

                //get multiplier, divisor, base, offset (active formula)
                float fMult, fDiv, fBase, fOffset;
                m_IRADrvDiagItemObj.GetActiveFormulaData(m_nSchemaInstanceNumber, nParameterNumber, 0, out fMult, out fDiv, out fBase, out fOffset, out nFormulaNumberTemp);
                // The float factors are truncated toward zero by the int casts, so 2.9 becomes 2,
                // 0.5 becomes 0 and -1.7 becomes -1.
                nMult = (int)fMult;
                nDiv = (int)fDiv;
                nBase = (int)fBase;
                nOffset = (int)fOffset;

                //Get Parameter Info Not Formula Specific
                m_IRADrvDiagItemObj.GetItemAttributesFull(m_nSchemaInstanceNumber, nParameterNumber,
                    out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue,
                    out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory);

                if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                {
                    uint uDefaultValue2;
                    uint uMinValue2;
                    uint uMaxValue2;
                    uint nParameterCategory2;
                    m_IRADrvDiagItemObj.GetItemAttributesFull(m_nDisplaySchemaInstanceNumber,
                            nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                            out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory2);
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                //Get Current Value
                m_IRADrvVirtParamObj.GetVirtualParameterDataFull_1(m_nSchemaInstanceNumber, nParameterNumber, nNumValsRetrieved, out uParameterValue, out strDefaultValueEnumString, out strParameterValueEnumString, out strMinValueEnumString, out strMaxValueEnumString);

                //get multiplier, divisor, base, offset (active formula)
                object obMult, obDiv, obBase, obOffset;
                // Requests the formula selected by FormulaTypes.Value. The factors come back as
                // objects, and the four link parameter numbers go straight into the *ParamInst
                // outputs. The last output fills nFormulaNumber and the one before it goes to a
                // temporary.
                m_IRADrvVirtParamObj.VB_GetConversionFormula(m_nSchemaInstanceNumber, nParameterNumber, (int)FormulaTypes.Value, out obMult, out obDiv, out obBase, out obOffset, out nMultParamInst, out nDivParamInst, out nBaseParamInst, out nOffParamInst, out nFormulaNumberTemp, out nFormulaNumber);
                // Convert.ToInt32 converts each factor object according to its runtime type, and
                // any conversion exception leaves this method uncaught.
                nMult = Convert.ToInt32(obMult);
                nDiv = Convert.ToInt32(obDiv);
                nBase = Convert.ToInt32(obBase);
                nOffset = Convert.ToInt32(obOffset);

                //Get Parameter Info Not Formula Specific
                m_IRADrvVirtParamObj.GetVirtualParameterAttributesFull(m_nSchemaInstanceNumber, 
                    nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue,
                    out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory);

                if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                {
                    uint uDefaultValue2;
                    uint uMinValue2;
                    uint uMaxValue2;
                    uint nParameterCategory2;
                    m_IRADrvVirtParamObj.GetVirtualParameterAttributesFull(m_nDisplaySchemaInstanceNumber, 
                            nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                            out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory2);
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                //Get Current Value
                m_IRADrvParamObj.GetParameterDataFull_1(m_nSchemaInstanceNumber, nParameterNumber, nNumValsRetrieved, out uParameterValue, out strDefaultValueEnumString, out strParameterValueEnumString, out strMinValueEnumString, out strMaxValueEnumString, out nReturnCode);

                //get multiplier, divisor, base, offset (active formula)
                object obMult, obDiv, obBase, obOffset;
                // Real parameters use the same formula query as virtual ones. The link-source
                // output of the data call above goes to nReturnCode and is not returned.
                m_IRADrvParamObj.VB_GetConversionFormula(m_nSchemaInstanceNumber, nParameterNumber, (int)FormulaTypes.Value, out obMult, out obDiv, out obBase, out obOffset, out nMultParamInst, out nDivParamInst, out nBaseParamInst, out nOffParamInst, out nFormulaNumberTemp, out nFormulaNumber);
                nMult = Convert.ToInt32(obMult);
                nDiv = Convert.ToInt32(obDiv);
                nBase = Convert.ToInt32(obBase);
                nOffset = Convert.ToInt32(obOffset);

                //Get Parameter Info Not Formula Specific
                m_IRADrvParamObj.GetParameterAttributesFull(m_nSchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue, out uMinValue, out uMaxValue, out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory);

                // Only name, units and enum strings are refreshed from the display instance;
                // limits and default stay those of the schema instance.
                if (m_nSchemaInstanceNumber != m_nDisplaySchemaInstanceNumber)
                {
                    uint uDefaultValue2;
                    uint uMinValue2;
                    uint uMaxValue2;
                    uint nParameterCategory2;
                    m_IRADrvParamObj.GetParameterAttributesFull(m_nDisplaySchemaInstanceNumber, nParameterNumber, out strParameterName, out strEngUnits, out uDefaultValue2, out uMinValue2, out uMaxValue2,
                            out strUnitsNotUsed, out strMinValueEnumString, out strMaxValueEnumString, out nParamAttributesExist, out nParameterCategory2);
                }
            }
            else
                return nResult;

            // Reaching this line means one of the three branches ran; the unmatched type was
            // already handled by the -1 return above.
            return 0;
        }

        #endregion

        #region Get Descriptor Attributes

        /// <summary>
        /// Same as GetFullParameterDescription, but directly from the OLE
        /// parameter descriptor. Use sparingly.
        /// </summary>
        public int GetDescriptorAttributes(int nParameterNumber, ParameterType type,
            out int nDBMgrDataType, out bool bSignedType, out bool bHiddenType, out bool bLinkSinkType,
            out bool NVSRecallableType, out bool EnumTextType, out bool WritableType, out bool WritableInRunType,
            out bool IndexedType, out int DecimalDigits, out bool OfflineEditType, out bool FormulaLinksType,
            out bool WritableEnumsType, out bool LinkSourceType, out bool EnhancedBitEnumType,
            out bool EnhancedEnumType, out bool ExtendedDescriptorType, out bool AlwaysLoadType)
        {
            // The defaults mark the parameter hidden: bHiddenType starts true and every other flag
            // false. Any early return therefore hands the caller a parameter flagged hidden, with
            // data type -1.
            nDBMgrDataType = -1;
            bSignedType = false;
            bHiddenType = true;
            bLinkSinkType = false;
            NVSRecallableType = false;
            EnumTextType = false;
            WritableType = false;
            WritableInRunType = false;
            IndexedType = false;
            DecimalDigits = 0;
            OfflineEditType = false;
            FormulaLinksType = false;
            WritableEnumsType = false;
            LinkSourceType = false;
            EnhancedBitEnumType = false;
            EnhancedEnumType = false;
            ExtendedDescriptorType = false;
            AlwaysLoadType = false;

            int decimal_digits = 2;
            int result_of_decimal_digits = 0;
            // Reads the attribute held in decimal_digits first. Any non-zero code from
            // Get32bitAttribute, including -1 for a parameter that fails validation, is returned
            // at once.
            int retDecD = Get32bitAttribute(nParameterNumber, type, decimal_digits, out result_of_decimal_digits);
            if (retDecD != 0)
                return retDecD;
            DecimalDigits = result_of_decimal_digits;

            // The typed GetDataType is used so diagnostic items get their mapped SDK code. It must
            // succeed before the flag word is read.
            int datatype_result = GetDataType(nParameterNumber, type, out nDBMgrDataType);
            if (datatype_result != 0)
                return datatype_result;

            string strParameterName, strEngUnits, strUnitsNotUsed, strMinText, strMaxText;
            uint uDefaultValue, uMinValue, uMaxValue, nParameterTypeFlags;
            int nMaxDecimals;

            // Only the last output, the type flag word, is used. Name, units, limits and
            // nMaxDecimals are read but discarded.
            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                m_IRADrvDiagItemObj.GetItemAttributesFull(m_nSchemaInstanceNumber, nParameterNumber,
                           out strParameterName, out strEngUnits, out uDefaultValue,
                           out uMinValue, out uMaxValue, out strUnitsNotUsed,
                           out strMinText, out strMaxText, out nMaxDecimals, out nParameterTypeFlags);
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                m_IRADrvVirtParamObj.GetVirtualParameterAttributesFull(m_nSchemaInstanceNumber, nParameterNumber,
                           out strParameterName, out strEngUnits, out uDefaultValue,
                           out uMinValue, out uMaxValue, out strUnitsNotUsed,
                           out strMinText, out strMaxText, out nMaxDecimals, out nParameterTypeFlags);
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                m_IRADrvParamObj.GetParameterAttributesFull(m_nSchemaInstanceNumber, nParameterNumber,
                           out strParameterName, out strEngUnits, out uDefaultValue,
                           out uMinValue, out uMaxValue, out strUnitsNotUsed,
                           out strMinText, out strMaxText, out nMaxDecimals, out nParameterTypeFlags);
            }
            else
                return -1;

            // The signed bit is inverted: a clear 0x00000001 bit means signed. A flag word of
            // 0x00000021 gives unsigned and writable; 0x00000020 gives signed and writable.
            bSignedType = 0 == (nParameterTypeFlags & 0x00000001u) ? true : false;
            // Every other output is true when its bit is set, and the bits do not follow the order
            // of the outputs. For example, LinkSourceType tests 0x00000004 while bLinkSinkType
            // tests 0x00020000.
            bHiddenType = 0 != (nParameterTypeFlags & 0x00000002u) ? true : false;
            bLinkSinkType = 0 != (nParameterTypeFlags & 0x00020000u) ? true : false;
            NVSRecallableType = 0 != (nParameterTypeFlags & 0x00008000u) ? true : false;
            EnumTextType = 0 != (nParameterTypeFlags & 0x00000010u) ? true : false;
            WritableType = 0 != (nParameterTypeFlags & 0x00000020u) ? true : false;
            WritableInRunType = 0 != (nParameterTypeFlags & 0x00000040u) ? true : false;
            IndexedType = 0 != (nParameterTypeFlags & 0x00000080u) ? true : false;
            OfflineEditType = 0 != (nParameterTypeFlags & 0x00000200u) ? true : false;
            FormulaLinksType = 0 != (nParameterTypeFlags & 0x00000800u) ? true : false;
            WritableEnumsType = 0 != (nParameterTypeFlags & 0x00001000u) ? true : false;
            LinkSourceType = 0 != (nParameterTypeFlags & 0x00000004u) ? true : false;
            EnhancedBitEnumType = 0 != (nParameterTypeFlags & 0x00080000u) ? true : false;
            EnhancedEnumType = 0 != (nParameterTypeFlags & 0x00100000u) ? true : false;
            ExtendedDescriptorType = 0 != (nParameterTypeFlags & 0x00400000u) ? true : false;
            AlwaysLoadType = 0 != (nParameterTypeFlags & 0x00800000u) ? true : false;

            return 0;
        }

        /// <summary>
        /// Get all parameter type-specific extended attributes
        /// </summary>
        public int GetExtendedDescriptorAttributes(int nParameterNumber, ParameterType type,
            out bool IsDigitalIndirectSelector, out bool /** Enums */ IncludeAnalogInputList,
            out bool /** Enums */ IncludeDigitalInputList, out bool /** Enums */ IncludeFeedbackList,
            out bool /** Enums */ IncludeAnalogOutputList, out bool /** Enums */ IncludeDigitalOutputList,
            out bool /** Enums */ IncludeType05List, out bool /** Enums */ IncludeType06List,
            out bool /** Enums */ IncludeType07List, out bool /** Enums */ IncludeType08List,
            out bool /** Enums */ IncludeType09List, out bool /** Enums */ IncludeType10List,
            out bool /** Enums */ IncludeType11List, out bool /** Enums */ IncludeType12List,
            out bool /** Enums */ IncludeType13List, out bool /** Enums */ IncludeType14List,
            out int FloatingPointMaxDecimals, out bool IsExtendedParameterReference,
            out bool UsesRatingTable, out bool IsWritableReferencedParameter,
            out bool HideDisableSelection, out bool DatalinkOut, out bool DatalinkIn, out bool NotWritableWhileIOActive,
            out bool CommandedParameter, out bool CurrentValueIsDefault, out bool bUseZeroText)
        {
            // Reads the attribute held in nFPPrecision first, then decodes a separate extended
            // flag word with one bit per output. Bits 0x1 to 0x8000 are the selector and list
            // flags, and 0x00100000 upward are the rest; bits 0x00010000 to 0x00080000 are not
            // examined.
            IsDigitalIndirectSelector = false;
            IncludeAnalogInputList = false;
            IncludeDigitalInputList = false;
            IncludeFeedbackList = false;
            IncludeAnalogOutputList = false;
            IncludeDigitalOutputList = false;
            IncludeType05List = false;
            IncludeType06List = false;
            IncludeType07List = false;
            IncludeType08List = false;
            IncludeType09List = false;
            IncludeType10List = false;
            IncludeType11List = false;
            IncludeType12List = false;
            IncludeType13List = false;
            IncludeType14List = false;
            FloatingPointMaxDecimals = 0;
            IsExtendedParameterReference = false;
            UsesRatingTable = false;
            IsWritableReferencedParameter = false;
            HideDisableSelection = false;
            DatalinkOut = false;
            DatalinkIn = false;
            NotWritableWhileIOActive = false;
            CommandedParameter = false;
            CurrentValueIsDefault = false;
            bUseZeroText = false;

            int nFPPrecision = 17;
            int nFPPrecisionValue = 0;
            // This is the same attribute number the string methods read into FP_Precision, which
            // ConvertInvariantToCulture uses to build its '0.###' format. Here it is read
            // regardless of SkipVirtual.
            int ret = Get32bitAttribute(nParameterNumber, type, nFPPrecision, out nFPPrecisionValue);
            if (ret != 0)
                return ret;
            FloatingPointMaxDecimals = nFPPrecisionValue;

            uint nExtendedAttributes = 0;
            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                // Each object has its own extended flag call. A type matched by none of the three
                // checks returns -1 with every output left false.
                m_IRADrvDiagItemObj.GetItemExtendedAttributeFlags(m_nSchemaInstanceNumber, nParameterNumber, out nExtendedAttributes);
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                m_IRADrvVirtParamObj.GetVirtualParameterExtendedAttributeFlags(m_nSchemaInstanceNumber, nParameterNumber, out nExtendedAttributes);
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                m_IRADrvParamObj.GetParameterExtendedAttributeFlags(m_nSchemaInstanceNumber, nParameterNumber, out nExtendedAttributes);
            }
            else
                return -1;

            // Each output is a single-bit test. A flag word of 0x01000003 sets
            // IsDigitalIndirectSelector, IncludeAnalogInputList and DatalinkOut and leaves the
            // rest false.
            IsDigitalIndirectSelector = 0 != (nExtendedAttributes & 0x00000001u) ? true : false;
            IncludeAnalogInputList = 0 != (nExtendedAttributes & 0x00000002u) ? true : false;
            IncludeDigitalInputList = 0 != (nExtendedAttributes & 0x00000004u) ? true : false;
            IncludeFeedbackList = 0 != (nExtendedAttributes & 0x00000008u) ? true : false;
            IncludeAnalogOutputList = 0 != (nExtendedAttributes & 0x00000010u) ? true : false;
            IncludeDigitalOutputList = 0 != (nExtendedAttributes & 0x00000020u) ? true : false;
            IncludeType05List = 0 != (nExtendedAttributes & 0x00000040u) ? true : false;
            IncludeType06List = 0 != (nExtendedAttributes & 0x00000080u) ? true : false;
            IncludeType07List = 0 != (nExtendedAttributes & 0x00000100u) ? true : false;
            IncludeType08List = 0 != (nExtendedAttributes & 0x00000200u) ? true : false;
            IncludeType09List = 0 != (nExtendedAttributes & 0x00000400u) ? true : false;
            IncludeType10List = 0 != (nExtendedAttributes & 0x00000800u) ? true : false;
            IncludeType11List = 0 != (nExtendedAttributes & 0x00001000u) ? true : false;
            IncludeType12List = 0 != (nExtendedAttributes & 0x00002000u) ? true : false;
            IncludeType13List = 0 != (nExtendedAttributes & 0x00004000u) ? true : false;
            IncludeType14List = 0 != (nExtendedAttributes & 0x00008000u) ? true : false;
            IsExtendedParameterReference = 0 != (nExtendedAttributes & 0x00100000u) ? true : false;
            UsesRatingTable = 0 != (nExtendedAttributes & 0x00200000u) ? true : false;
            IsWritableReferencedParameter = 0 != (nExtendedAttributes & 0x00400000u) ? true : false;
            HideDisableSelection = 0 != (nExtendedAttributes & 0x00800000u) ? true : false;
            DatalinkOut = 0 != (nExtendedAttributes & 0x01000000u) ? true : false;
            DatalinkIn = 0 != (nExtendedAttributes & 0x02000000u) ? true : false;
            NotWritableWhileIOActive = 0 != (nExtendedAttributes & 0x04000000u) ? true : false;
            CommandedParameter = 0 != (nExtendedAttributes & 0x08000000u) ? true : false;
            CurrentValueIsDefault = 0 != (nExtendedAttributes & 0x10000000u) ? true : false;
            bUseZeroText = 0 != (nExtendedAttributes & 0x20000000u) ? true : false;
            return 0;
        }

        /// <summary>
        /// Renders a raw value supplied by the caller, not the drive's current one. It uses the
        /// display instance's conversion and then the same culture reformat as
        /// GetParameterStringValue. Returns 0 on success and -1 without a parameter object.
        /// </summary>
        public int ConvertParameterInternalValueToEngineer(int nParameterNumber, int nParameterValue, out string strParameterEngineerValue)
        {
            strParameterEngineerValue = "";
            uint uParameterValue = 0;
            try
            {
                // The cast keeps the bit pattern in the default unchecked context, so -1 becomes
                // 4294967295 before conversion.
                uParameterValue = (uint)nParameterValue;
            }
            catch (System.OverflowException)
            {
                System.Console.WriteLine("Overflow in int to unsigned int conversion.");
                return 1;
            }

            if (this.m_IRADrvParamObj != null)
            {
                nParameterValue = 0;
                this.m_IRADrvParamObj.ConvertInternalToEngineering(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, uParameterValue, out strParameterEngineerValue);

                int nDataType;
                // Data type and both precision attributes come from the schema instance, even
                // though the text was produced under the display instance.
                this.m_IRADrvParamObj.GetSDKDataType(m_nSchemaInstanceNumber, nParameterNumber, out nDataType);
                int nPrecision;
                this.m_IRADrvParamObj.GetParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, 2, out nPrecision);
                int nPrecisionFloatingPoint = 0;
                if (!m_PortDeviceInfo.SkipVirtual)
                    this.m_IRADrvParamObj.GetParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, 17, out nPrecisionFloatingPoint);
                strParameterEngineerValue = ConvertInvariantToCulture(nDataType, strParameterEngineerValue, nPrecision, nPrecisionFloatingPoint);

                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Routes the conversion to the chosen object and reformats the result with the typed
        /// ConvertInvariantToCulture. -1 means the routed object is missing or the type matched
        /// nothing.
        /// </summary>
        public int ConvertParameterInternalValueToEngineer(int nParameterNumber, ParameterType type, int nParameterValue, out string strParameterEngineerValue)
        {
            strParameterEngineerValue = "";
            uint uParameterValue = 0;
            uint nParameterValueU = 0;
            {
                // The unchecked cast keeps the bits: -1 becomes 0xFFFFFFFF, and the diagnostic,
                // virtual or real object receives that value.
                nParameterValueU = (uint)nParameterValue;
            }
            uParameterValue = nParameterValueU;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    nParameterValue = 0;
                    this.m_IRADrvDiagItemObj.ConvertInternalToEngineering(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, uParameterValue, out strParameterEngineerValue);
                    strParameterEngineerValue = ConvertInvariantToCulture(nParameterNumber, type, strParameterEngineerValue);

                    return 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    nParameterValue = 0;
                    this.m_IRADrvVirtParamObj.ConvertInternalToEngineering(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, uParameterValue, out strParameterEngineerValue);
                    strParameterEngineerValue = ConvertInvariantToCulture(nParameterNumber, type, strParameterEngineerValue);

                    return 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    nParameterValue = 0;
                    this.m_IRADrvParamObj.ConvertInternalToEngineering(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, uParameterValue, out strParameterEngineerValue);
                    strParameterEngineerValue = ConvertInvariantToCulture(nParameterNumber, type, strParameterEngineerValue);

                    return 0;
                }
            }

            return -1;
        }

        /// <summary>
        /// Turns a raw value into text through each object's
        /// ConvertIndirectOrReferenceInternalToText on the display instance, with no culture
        /// reformat afterwards. Diagnostic types return -1 whether or not the diagnostic object
        /// exists; only virtual and real types can succeed.
        /// </summary>
        public int ConvertIndirectOrReferenceInternalToText(int nParameterNumber, ParameterType type, int nParameterValue, out string strParameterEngineerValue)
        {
            strParameterEngineerValue = "";
            uint uParameterValue = 0;
            uint nParameterValueU = 0;
            {
                nParameterValueU = (uint)nParameterValue;
            }
            uParameterValue = nParameterValueU;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                // is not possible with diagnostic indirect
                if (this.m_IRADrvDiagItemObj != null)
                {
                    strParameterEngineerValue = "";
                    return -1;
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    nParameterValue = 0;
                    // The raw bit pattern goes to the virtual object as is, and the text returned
                    // is passed through unchanged.
                    this.m_IRADrvVirtParamObj.ConvertIndirectOrReferenceInternalToText(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, uParameterValue, out strParameterEngineerValue);
                    return 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    nParameterValue = 0;
                    this.m_IRADrvParamObj.ConvertIndirectOrReferenceInternalToText(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, uParameterValue, out strParameterEngineerValue);
                    return 0;
                }
            }

            return -1;
        }

        public int ConvertParameterEngineerValueStringToInternal(int nParameterNumber, string strParameterEngineerValue, out int nParameterValue)
        {
            // Normalizes numeric text from the current culture to invariant form, converts it to a
            // raw uint under the display instance, then turns that into an int according to the
            // parameter's unsigned flag. Returns 0 on success, 1 when an unsigned value does not
            // fit in int, and -1 without a parameter object.
            nParameterValue = 0;
            uint uParameterValue = 0;

            if (this.m_IRADrvParamObj != null)
            {
                int nDataType;
                this.m_IRADrvParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nDataType);
                if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_REAL_32 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_8 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_8 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_16 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_16 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_32 == nDataType
                    || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_32 == nDataType)
                {
                    double dblParameterValue;
                    if (double.TryParse(strParameterEngineerValue, NumberStyles.Any, NumberFormatInfo.CurrentInfo, out dblParameterValue))
                    {
                        strParameterEngineerValue = dblParameterValue.ToString(NumberFormatInfo.InvariantInfo);
                    }
                }

                nParameterValue = 0;
                // Unlike SetParameterStringValue, this always converts under the display instance,
                // even when both instance numbers match.
                this.m_IRADrvParamObj.ConvertEngineeringToInternal(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, strParameterEngineerValue, out uParameterValue);

                try
                {
                    // IRADrvParamObj.ConvertEngineeringToInternal returns uint
                    // Convert to int.
                    int bIsUnsigned = 0;
                    int nUnsignedFlag = 9;
                    // The attribute flag numbered in nUnsignedFlag decides the conversion below; a
                    // zero answer takes the signed path.
                    this.m_IRADrvParamObj.GetParameterAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nUnsignedFlag, out bIsUnsigned);
                    if (bIsUnsigned == 0)
                    {
                        // Signed path: the (int) cast reinterprets the bits, so 0xFFFFFFFF becomes
                        // -1 and this path cannot overflow.
                        nParameterValue = System.Convert.ToInt32((int)uParameterValue);
                    }
                    else
                    {
                        // Unsigned path: Convert.ToInt32(uint) throws OverflowException above
                        // 2147483647, for example at 3000000000. The catch turns that into return
                        // code 1 with nParameterValue left at 0.
                        nParameterValue = System.Convert.ToInt32(uParameterValue);
                    }
                }
                catch (System.OverflowException)
                {
                    System.Console.WriteLine("Overflow in uint to int conversion.");
                    return 1;
                }
                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Typed form of the same conversion. The routed object does the engineering-to-internal
        /// step and supplies the unsigned flag. Diagnostic items get their data type from
        /// GetDataType, virtual and real ones from GetSDKDataType.
        /// </summary>
        public int ConvertParameterEngineerValueStringToInternal(int nParameterNumber, ParameterType type, string strParameterEngineerValue, out int nParameterValue)
        {
            nParameterValue = 0;
            uint uParameterValue = 0;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    int nDataType;
                    this.GetDataType(nParameterNumber, type, out nDataType);
                    if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_REAL_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_32 == nDataType)
                    {
                        double dblParameterValue;
                        if (double.TryParse(strParameterEngineerValue, NumberStyles.Any, NumberFormatInfo.CurrentInfo, out dblParameterValue))
                        {
                            strParameterEngineerValue = dblParameterValue.ToString(NumberFormatInfo.InvariantInfo);
                        }
                    }

                    nParameterValue = 0;
                    this.m_IRADrvDiagItemObj.ConvertEngineeringToInternal(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, strParameterEngineerValue, out uParameterValue);

                    try
                    {
                        int bIsUnsigned = 0;
                        int nUnsignedFlag = 9;
                        // Diagnostic items expose the unsigned flag through GetItemAttributeFlag,
                        // with the same flag number the parameter path uses.
                        this.m_IRADrvDiagItemObj.GetItemAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nUnsignedFlag, out bIsUnsigned);
                        if (bIsUnsigned == 0)
                        {
                            nParameterValue = System.Convert.ToInt32((int)uParameterValue);
                        }
                        else
                        {
                            nParameterValue = System.Convert.ToInt32(uParameterValue);
                        }
                    }
                    catch (System.OverflowException)
                    {
                        System.Console.WriteLine("Overflow in uint to int conversion.");
                        return 1;
                    }
                    return 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    int nDataType;
                    this.m_IRADrvVirtParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nDataType);
                    if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_REAL_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_32 == nDataType)
                    {
                        double dblParameterValue;
                        if (double.TryParse(strParameterEngineerValue, NumberStyles.Any, NumberFormatInfo.CurrentInfo, out dblParameterValue))
                        {
                            strParameterEngineerValue = dblParameterValue.ToString(NumberFormatInfo.InvariantInfo);
                        }
                    }

                    nParameterValue = 0;
                    this.m_IRADrvVirtParamObj.ConvertEngineeringToInternal(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, strParameterEngineerValue, out uParameterValue);

                    try
                    {
                        int bIsUnsigned = 0;
                        int nUnsignedFlag = 9;
                        // Virtual parameters read the unsigned flag through their own attribute
                        // flag call; the two conversion paths match the parameter version.
                        this.m_IRADrvVirtParamObj.GetVirtualParameterAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nUnsignedFlag, out bIsUnsigned);
                        if (bIsUnsigned == 0)
                        {
                            nParameterValue = System.Convert.ToInt32((int)uParameterValue);
                        }
                        else
                        {
                            nParameterValue = System.Convert.ToInt32(uParameterValue);
                        }
                    }
                    catch (System.OverflowException)
                    {
                        System.Console.WriteLine("Overflow in uint to int conversion.");
                        return 1;
                    }
                    return 0;
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    int nDataType;
                    this.m_IRADrvParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nDataType);
                    if ((int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_REAL_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_8 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_16 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_INT_32 == nDataType
                        || (int)DeviceParameter.SDKDataTypes._SDK_DATATYPE_UINT_32 == nDataType)
                    {
                        double dblParameterValue;
                        if (double.TryParse(strParameterEngineerValue, NumberStyles.Any, NumberFormatInfo.CurrentInfo, out dblParameterValue))
                        {
                            strParameterEngineerValue = dblParameterValue.ToString(NumberFormatInfo.InvariantInfo);
                        }
                    }

                    nParameterValue = 0;
                    this.m_IRADrvParamObj.ConvertEngineeringToInternal(this.m_nDisplaySchemaInstanceNumber, nParameterNumber, strParameterEngineerValue, out uParameterValue);

                    try
                    {
                        int bIsUnsigned = 0;
                        int nUnsignedFlag = 9;
                        this.m_IRADrvParamObj.GetParameterAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nUnsignedFlag, out bIsUnsigned);
                        if (bIsUnsigned == 0)
                        {
                            nParameterValue = System.Convert.ToInt32((int)uParameterValue);
                        }
                        else
                        {
                            nParameterValue = System.Convert.ToInt32(uParameterValue);
                        }
                    }
                    catch (System.OverflowException)
                    {
                        System.Console.WriteLine("Overflow in uint to int conversion.");
                        return 1;
                    }
                    return 0;
                }
            }

            return -1;
        }

        #endregion

        #region Get Last Error Text

        public int GetLastErrorText(out string strErrorText)
        {
            // 1046 = DBMGR_STRING_LAST_ERROR
            strErrorText = "";
            if (this.m_IRADrvSchemaManObj == null)
            {
                return -1;
            }

            int lSize;
            int lMaxSize;
            int key = 1046;
            // The size outputs are discarded. 0 is returned whenever the schema manager exists,
            // whatever text comes back; only a missing schema manager gives -1.
            this.m_IRADrvSchemaManObj.GetGenericData(m_nSchemaInstanceNumber, key, out strErrorText, out lSize, out lMaxSize);
            return 0;
        }

        #endregion

        #endregion

        #region Get/Set Attribute Flag/Value

        public bool IsValidParameter(int nParameterNumber)
        {
            // The result is true unless the COM query for flag 2 answers exactly 0. Because
            // bIsRealParameter starts at -1, a missing parameter object counts as valid, and a COM
            // exception returns true as well. Only a definite 0 rejects the parameter.
            int bIsRealParameter = -1;
            if (this.m_IRADrvParamObj != null)
            {
                try
                {
                    this.m_IRADrvParamObj.GetParameterAttributeFlag(this.m_nSchemaInstanceNumber,
                                                                      nParameterNumber,
                                                                      2,
                                                                      out bIsRealParameter);
                }
                catch (Exception e)
                {
                    System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                    return true;
                }
            }
            if (bIsRealParameter != 0)
                return true;
            else
                return false;
        }

        public bool IsValidParameter(int nParameterNumber, ParameterType type)
        {
            // Same rule as the untyped overload, except that a missing routed object returns
            // false. A type matched by none of the three checks leaves -1 and so returns true.
            int bIsRealParameter = -1;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    try
                    {
                        this.m_IRADrvDiagItemObj.GetItemAttributeFlag(this.m_nSchemaInstanceNumber,
                                                                          nParameterNumber,
                                                                          2,
                                                                          out bIsRealParameter);
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return true;
                    }
                }
                else
                    return false;
            }

            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    try
                    {
                        this.m_IRADrvVirtParamObj.GetVirtualParameterAttributeFlag(this.m_nSchemaInstanceNumber,
                                                                          nParameterNumber,
                                                                          2,
                                                                          out bIsRealParameter);
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return true;
                    }
                }
                else
                    return false;
            }

            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    try
                    {
                        this.m_IRADrvParamObj.GetParameterAttributeFlag(this.m_nSchemaInstanceNumber,
                                                                          nParameterNumber,
                                                                          2,
                                                                          out bIsRealParameter);
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return true;
                    }
                }
                else
                    return false;
            }

            if (bIsRealParameter != 0)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Retrieves flag attribute type from currently selected parameter.
        /// </summary>
        /// <param name="nParameterNumber">Parameter number to query</param>
        /// <param name="nAttributeType">Attribute type to query</param>
        /// <param name="nAttributeValue">Output value</param>
        /// <returns>0 upon success, -1 otherwise</returns>
        public int GetAttributeFlagValue(int nParameterNumber, int nAttributeType, out int nAttributeValue)
        {
            // Validates with IsValidParameter before querying, so a parameter whose flag 2 reads 0
            // returns -1 without the requested flag being read. nAttributeValue stays -1 when
            // validation fails or the object is missing.
            nAttributeValue = -1;

            if (this.IsValidParameter(nParameterNumber) == false)
                return -1;

            int nResult;
            if (this.m_IRADrvParamObj != null)
            {
                try
                {
                    // A COM exception here is printed and reported as -1; success sets 0 only
                    // after the call returns.
                    this.m_IRADrvParamObj.GetParameterAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeType, out nAttributeValue);
                    nResult = 0;
                }
                catch (Exception e)
                {
                    System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                    nResult = -1;
                }
            }
            else
                return -1;
            return nResult;
        }

        /// <summary>
        /// Retrieves flag attribute type from the appropriate parameter.
        /// </summary>
        /// <param name="nParameterNumber">Parameter number to query</param>
        /// <param name="type">Parameter type</param>
        /// <param name="nAttributeType">Attribute type to query</param>
        /// <param name="nAttributeValue">Output value</param>
        /// <returns>0 upon success, -1 otherwise</returns>
        public int GetAttributeFlagValue(int nParameterNumber, ParameterType type, int nAttributeType, out int nAttributeValue)
        {
            // Validation uses the typed IsValidParameter, which returns false for a missing routed
            // object. A type that passes validation but is matched by none of the three checks
            // ends at the final -1.
            nAttributeValue = -1;

            if (this.IsValidParameter(nParameterNumber, type) == false)
                return -1;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    try
                    {
                        this.m_IRADrvDiagItemObj.GetItemAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeType, out nAttributeValue);
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }

            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    try
                    {
                        this.m_IRADrvVirtParamObj.GetVirtualParameterAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeType, out nAttributeValue);
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }

            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    try
                    {
                        this.m_IRADrvParamObj.GetParameterAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeType, out nAttributeValue);
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }
            return -1;
        }
        /// <summary>
        /// Gets the 32bit attribute value from a parameter, valid type passed from parameter attribute list.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number to query</param>
        /// <param name="nAttributeType">An indication of what kind of info is requested</param>
        /// <param name="nAttributeValue">The output of the query</param>
        public int Get32bitAttribute(int nParameterNumber, int nAttributeType, out int nAttributeValue)
        {
            // Same validate-then-query pattern as GetAttributeFlagValue, but it reads a 32-bit
            // attribute value instead of a flag, and only from the parameter object.
            nAttributeValue = -1;

            if (this.IsValidParameter(nParameterNumber) == false)
                return -1;

            int nResult;
            if (this.m_IRADrvParamObj != null)
            {
                try
                {
                    this.m_IRADrvParamObj.GetParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeType, out nAttributeValue);
                    nResult = 0;
                }
                catch (Exception e)
                {
                    System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                    nResult = -1;
                }
            }
            else
                return -1;
            return nResult;
        }

        /// <summary>
        /// Gets the 32bit attribute value from a parameter, valid parameter type passed from parameter attribute list.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number to query</param>
        /// <param name="nAttributeType">An indication of what kind of info is requested</param>
        /// <param name="nAttributeValue">The output of the query</param>
        public int Get32bitAttribute(int nParameterNumber, ParameterType type, int nAttributeType, out int nAttributeValue)
        {
            // The offline description, descriptor and extended descriptor methods call this and
            // return its code directly when it is non-zero. A change to its failure codes
            // therefore reaches their callers.
            nAttributeValue = -1;

            if (this.IsValidParameter(nParameterNumber, type) == false)
                return -1;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    try
                    {
                        this.m_IRADrvDiagItemObj.GetItemAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeType, out nAttributeValue);
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }

            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    try
                    {
                        this.m_IRADrvVirtParamObj.GetVirtualParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeType, out nAttributeValue);
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }

            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    try
                    {
                        this.m_IRADrvParamObj.GetParameterAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeType, out nAttributeValue);
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }
            return -1;
        }
        #endregion

        #region Get Data Types

        /// <summary>
        /// Returns parameter data type; virtual and diagnostic parameters are *not* supported.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number to query</param>
        /// <param name="nDBMgrDataType">Out parameter for type (dbmgr list)</param>
        /// <returns>0 upon success, -1 otherwise</returns>
        public int GetDataType(int nParameterNumber, out int nDBMgrDataType)
        {
            nDBMgrDataType = -1; // default to the unknown case
            // Returns the raw SDK code from GetSDKDataType for any parameter number given. A COM
            // exception is printed and turned into -1.
            int nResult;
            if (this.m_IRADrvParamObj != null)
            {
                try
                {
                    this.m_IRADrvParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nDBMgrDataType);
                    nResult = 0;
                }
                catch (Exception e)
                {
                    System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                    nResult = -1;
                }
            }
            else
                return -1;
            return nResult;
        }

        /// <summary>
        /// Returns parameter data type.
        /// </summary>
        /// <param name="nParameterNumber">The parameter number to query</param>
        /// <param name="nDBMgrDataType">Out parameter for type (dbmgr list)</param>
        /// <returns>0 upon success, -1 otherwise</returns>
        public int GetDataType(int nParameterNumber, ParameterType type, out int nDBMgrDataType)
        {
            // Virtual and real parameters report an SDK code directly. Diagnostic items expose
            // only an older type code, so that code is combined with their enum and unsigned flags
            // to build the SDK code. A missing object, unmatched type or COM exception returns -1.
            nDBMgrDataType = -1;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    try
                    {
                        // there is a new datatype for this data - SDK DATA types
                        int old_datatype_result = (int)OldDataTypes._DATATYPE_UNKNOWN;
                        int nAttributeDataType = 5;
                        // Attribute 5 is read into an OldDataTypes code, which the switch below
                        // maps to an SDK code.
                        this.m_IRADrvDiagItemObj.GetItemAttribute(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeDataType, out old_datatype_result);

                        // see if it's an enumerated type
                        int bIsEnum = 0;
                        nAttributeDataType = 11;
                        this.m_IRADrvDiagItemObj.GetItemAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeDataType, out bIsEnum);
                        bool bEnum = (bIsEnum != 0);

                        // see if it's unsigned
                        int bIsUnsigned = 0;
                        nAttributeDataType = 9;
                        this.m_IRADrvDiagItemObj.GetItemAttributeFlag(this.m_nSchemaInstanceNumber, nParameterNumber, nAttributeDataType, out bIsUnsigned);
                        bool bUnsigned = (bIsUnsigned != 0);

                        // The enum flag wins over the unsigned flag. A WORD with the enum flag
                        // maps to UINT_16_ENUM (12) whatever its unsigned flag, a WORD with only
                        // the unsigned flag maps to UINT_16 (11), and a plain WORD maps to INT_16
                        // (10). Bool sizes honour only the enum flag, and REAL and TCHAR ignore
                        // both flags.
                        switch ((OldDataTypes)old_datatype_result)
                        {
                            case OldDataTypes._DATATYPE_BOOL_8:
                                if (bEnum) nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_BOOL_8_ENUM;
                                else nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_BOOL_8;
                                break;
                            case OldDataTypes._DATATYPE_BOOL_16:
                                if (bEnum) nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_BOOL_16_ENUM;
                                else nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_BOOL_16;
                                break;
                            case OldDataTypes._DATATYPE_BOOL_32:
                                if (bEnum) nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_BOOL_32_ENUM;
                                else nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_BOOL_32;
                                break;
                            case OldDataTypes._DATATYPE_BYTE:
                                if (bEnum) nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_UINT_8_ENUM;
                                else if (bUnsigned) nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_UINT_8;
                                else nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_INT_8;
                                break;
                            case OldDataTypes._DATATYPE_WORD:
                                if (bEnum) nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_UINT_16_ENUM;
                                else if (bUnsigned) nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_UINT_16;
                                else nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_INT_16;
                                break;
                            case OldDataTypes._DATATYPE_DWORD:
                                if (bEnum) nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_UINT_32_ENUM;
                                else if (bUnsigned) nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_UINT_32;
                                else nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_INT_32;
                                break;
                            case OldDataTypes._DATATYPE_REAL:
                                nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_REAL_32;
                                break;
                            case OldDataTypes._DATATYPE_TCHAR:
                                nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_CHAR;
                                break;
                            // REVISION, STRING, UNKNOWN and any unlisted code map to SDK UNKNOWN
                            // (0), still with return code 0.
                            default:
                                nDBMgrDataType = (int)SDKDataTypes._SDK_DATATYPE_UNKNOWN;
                                break;
                        }
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }
            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    try
                    {
                        int nType = -1;
                        // The virtual object's SDK code is returned as is, without the flag-based
                        // mapping used for diagnostic items.
                        this.m_IRADrvVirtParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nType);
                        nDBMgrDataType = nType;
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }
            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    try
                    {
                        int nType = -1;
                        this.m_IRADrvParamObj.GetSDKDataType(this.m_nSchemaInstanceNumber, nParameterNumber, out nType);
                        nDBMgrDataType = nType;
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }
            return -1;
        }

        #endregion

        #region Get Parameter Formula Links

        /// <summary>
        /// Gets the conversion formula links for the parameter
        /// </summary>
        /// <param name="nParameterNumber">The parameter number being queried</param>
        /// <param name="nMultiplierLink">The multiplier parameter number</param>
        /// <param name="nDivisorLink">The divisor parameter number</param>
        /// <param name="nBaseLink">The base parameter number</param>
        /// <param name="nOffsetLink">The offset parameter number</param>
        /// <returns>
        /// >= 0 upon success
        /// -1 otherwise
        /// </returns>
        public int GetParameterFormulaLinks(int nParameterNumber, out int nMultiplierLink, out int nDivisorLink, out int nBaseLink, out int nOffsetLink)
        {
            // Only the four link parameter numbers from VB_GetConversionFormula are kept; the
            // factor objects and formula numbers are discarded. Links default to 0 here, whereas
            // the typed overload defaults them to 1, 1, 1 and 0.
            nMultiplierLink = 0;
            nDivisorLink = 0;
            nBaseLink = 0;
            nOffsetLink = 0;

            int nResult;
            if (this.m_IRADrvParamObj != null)
            {
                try
                {
                    object multfact, divfact, basefact, offsetfact;
                    int mult, div, bas, off;
                    int form_number_temp, form_number;
                    FormulaTypes formula = FormulaTypes.Value;
                    this.m_IRADrvParamObj.VB_GetConversionFormula(this.m_nSchemaInstanceNumber, nParameterNumber, (int)formula, out multfact, out divfact, out basefact, out offsetfact, out mult, out div, out bas, out off, out form_number_temp, out form_number);
                    nMultiplierLink = mult;
                    nDivisorLink = div;
                    nBaseLink = bas;
                    nOffsetLink = off;
                    nResult = 0;
                }
                catch (Exception e)
                {
                    System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                    nResult = -1;
                }
            }
            else
                return -1;
            return nResult;
        }

        /// <summary>
        /// Type-sensitive version of GetParameterFormulaLinks(int, out int, out int, out int, out int)
        /// </summary>
        public int GetParameterFormulaLinks(int nParameterNumber, ParameterType type, out int nMultiplierLink, out int nDivisorLink, out int nBaseLink, out int nOffsetLink)
        {
            // The defaults 1, 1, 1 and 0 are also exactly what diagnostic items receive, without
            // any COM call. A missing routed object or unmatched type returns -1 with these
            // defaults kept.
            nMultiplierLink = 1;
            nDivisorLink = 1;
            nBaseLink = 1;
            nOffsetLink = 0;

            if (this.m_PortDeviceInfo.UseDiagnostic(type))
            {
                if (this.m_IRADrvDiagItemObj != null)
                {
                    try
                    {
                        nMultiplierLink = 1;
                        nDivisorLink = 1;
                        nBaseLink = 1;
                        nOffsetLink = 0;
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }

            else if (this.m_PortDeviceInfo.UseVirtual(type))
            {
                if (this.m_IRADrvVirtParamObj != null)
                {
                    try
                    {
                        object multfact, divfact, basefact, offsetfact;
                        int mult, div, bas, off;
                        int form_number_temp, form_number;
                        FormulaTypes formula = FormulaTypes.Value;
                        // Virtual and real parameters use the same FormulaTypes.Value query as the
                        // untyped overload and keep only the link numbers.
                        this.m_IRADrvVirtParamObj.VB_GetConversionFormula(this.m_nSchemaInstanceNumber, nParameterNumber, (int)formula, out multfact, out divfact, out basefact, out offsetfact, out mult, out div, out bas, out off, out form_number_temp, out form_number);
                        nMultiplierLink = mult;
                        nDivisorLink = div;
                        nBaseLink = bas;
                        nOffsetLink = off;
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }

            else if (this.m_PortDeviceInfo.UseReal(type))
            {
                if (this.m_IRADrvParamObj != null)
                {
                    try
                    {
                        object multfact, divfact, basefact, offsetfact;
                        int mult, div, bas, off;
                        int form_number_temp, form_number;
                        FormulaTypes formula = FormulaTypes.Value;
                        this.m_IRADrvParamObj.VB_GetConversionFormula(this.m_nSchemaInstanceNumber, nParameterNumber, (int)formula, out multfact, out divfact, out basefact, out offsetfact, out mult, out div, out bas, out off, out form_number_temp, out form_number);
                        nMultiplierLink = mult;
                        nDivisorLink = div;
                        nBaseLink = bas;
                        nOffsetLink = off;
                        return 0;
                    }
                    catch (Exception e)
                    {
                        System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                        return -1;
                    }
                }
            }
            return -1;
        }

        #endregion

        #region Indirect Parameters

        /// <summary>
        /// Queries the selector port list of the parameter for the given port.
        /// </summary>
        public int GetSupportsIndirects(int nPortToQuery, int nParameterNumber, ParameterType type, out bool bIncludesIndirectTypesLists)
        {
            // Answers whether nPortToQuery appears in the parameter's selector port list. With
            // SkipVirtual set it returns 0 and false before any COM call. The first check inside
            // the try accepts only RealParameter, whatever IsPeripheral holds, and returns -1 for
            // any other type.
            bIncludesIndirectTypesLists = false;

            if (m_PortDeviceInfo.SkipVirtual)
                return 0;

            if (this.m_IRADrvParamObj != null)
            {
                try
                {
                    if ((true == m_PortDeviceInfo.IsPeripheral && type != ParameterType.RealParameter)
                        || (false == m_PortDeviceInfo.IsPeripheral && type != ParameterType.RealParameter))
                        return -1;

                    // only valid types are real and virtual
                    string availablePorts = null;
                    if (m_PortDeviceInfo.UseReal(type))
                        this.m_IRADrvParamObj.GetSelectorPortList(this.m_nSchemaInstanceNumber, nParameterNumber, out availablePorts);
                    else if (m_PortDeviceInfo.UseVirtual(type))
                        this.m_IRADrvVirtParamObj.VirtualGetSelectorPortList(this.m_nSchemaInstanceNumber, nParameterNumber, out availablePorts);
                    else
                        return -1;

                    // The list is split on both commas and dashes, and only even-index tokens are
                    // compared. "1-4,6-9" yields tokens 1, 4, 6 and 9, and only 1 and 6 are tested
                    // against nPortToQuery. A non-numeric token at an even index returns -1.
                    string[] portnums = availablePorts.Split(new char[2] { ',', '-' }, StringSplitOptions.RemoveEmptyEntries);
                    int p;
                    for (int i = 0; i < portnums.Length; i = i + 2)
                    {
                        if (int.TryParse(portnums[i], out p))
                        {
                            if (p == nPortToQuery)
                            {
                                bIncludesIndirectTypesLists = true;
                                return 0;
                            }
                        }
                        else
                            return -1;
                    }
                    // Reaching the end without a match returns 0 with the flag still false; a
                    // match returns as soon as it is found.
                    return 0;
                }
                catch (Exception e)
                {
                    System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                    return -1;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Queries the selector parameter list of the parameter for the given port.
        /// </summary>
        public int GetIndirectParameterList(int nPortToQuery, bool bPortIsPeripheral, int nParameterNumber,
            ParameterType type_param, out ParameterID[] availableParams)
        {
            // Builds one ParameterID per even-index token of the selector parameter list for
            // nPortToQuery. The output stays an empty array on every failure and on the
            // SkipVirtual exit, because availableParams is replaced only after the whole list
            // parses.
            availableParams = new ParameterID[0];

            if (m_PortDeviceInfo.SkipVirtual)
                return 0;

            System.Collections.Generic.List<ParameterID> paramlist = new System.Collections.Generic.List<ParameterID>();
            if (this.m_IRADrvParamObj != null)
            {
                try
                {
                    if ((true == m_PortDeviceInfo.IsPeripheral && type_param != ParameterType.RealParameter)
                        || (false == m_PortDeviceInfo.IsPeripheral && type_param != ParameterType.RealParameter))
                        return -1;

                    // only valid types are real and virtual
                    string availableParameters = null;
                    if (m_PortDeviceInfo.UseReal(type_param))
                        this.m_IRADrvParamObj.GetSelectorParameterList(this.m_nSchemaInstanceNumber, nParameterNumber, nPortToQuery, out availableParameters);
                    else if (m_PortDeviceInfo.UseVirtual(type_param))
                        this.m_IRADrvVirtParamObj.VirtualGetSelectorParameterList(this.m_nSchemaInstanceNumber, nParameterNumber, nPortToQuery, out availableParameters);
                    else
                        return -1;

                    // Token stepping matches GetSupportsIndirects, so "10-20,30-40" produces
                    // entries for 10 and 30. One unparsable even-index token returns -1 and
                    // discards the entries collected so far.
                    string[] paramnums = availableParameters.Split(new char[2] { ',', '-' }, StringSplitOptions.RemoveEmptyEntries);
                    int p;
                    for (int i = 0; i < paramnums.Length; i = i + 2)
                    {
                        if (int.TryParse(paramnums[i], out p))
                        {
                            // Each entry records the queried port, the parsed number and
                            // RealParameter as its type.
                            paramlist.Add(new ParameterID(nPortToQuery, p, bPortIsPeripheral ? ParameterType.RealParameter : ParameterType.RealParameter));
                        }
                        else
                            return -1;
                    }
                    availableParams = paramlist.ToArray();
                    return 0;
                }
                catch (Exception e)
                {
                    System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                    return -1;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Queries the selector parameter list of the parameter for the given port,
        /// extracting both the parameter numbers and member names.
        /// </summary>
        public int GetIndirectParameterList(int nPortToQuery, bool bPortIsPeripheral, int nParameterNumber,
            ParameterType type_param, out ParameterName_ID[] availableParams)
        {
            // Walks the raw list with a reader index and a writer index instead of fixed token
            // positions. Each record is read as a number up to '-', a name up to ',', and a type
            // up to the next ','. A record is added only when both the number and the type parse
            // as integers.
            availableParams = new ParameterName_ID[0];

            if (m_PortDeviceInfo.SkipVirtual)
                return 0;

            System.Collections.Generic.List<ParameterName_ID> paramlist = new System.Collections.Generic.List<ParameterName_ID>();
            if (this.m_IRADrvParamObj != null)
            {
                try
                {
                    if ((true == m_PortDeviceInfo.IsPeripheral && type_param != ParameterType.RealParameter)
                        || (false == m_PortDeviceInfo.IsPeripheral && type_param != ParameterType.RealParameter))
                        return -1;

                    // only valid types are real and virtual
                    string availableParameters = null;
                    if (m_PortDeviceInfo.UseReal(type_param))
                        this.m_IRADrvParamObj.GetSelectorParameterList(this.m_nSchemaInstanceNumber, nParameterNumber, nPortToQuery, out availableParameters);
                    else if (m_PortDeviceInfo.UseVirtual(type_param))
                        this.m_IRADrvVirtParamObj.VirtualGetSelectorParameterList(this.m_nSchemaInstanceNumber, nParameterNumber, nPortToQuery, out availableParameters);
                    else
                        return -1;

                    string paramnum, paramname, paramtype;
                    string[] paramstrings = availableParameters.Split(new char[2] { ',', '-' }, StringSplitOptions.RemoveEmptyEntries);
                    int paramlist_r = 0;    // reader index
                    int paramlist_w = 0;    // writer index
                    int paramid;
                    int typeenum;
                    // Trace for "5-Speed,3,": the '-' at 1 gives number 5, the ',' at 7 gives name
                    // Speed, and the ',' at 9 gives type 3. The reader then moves to 10, which
                    // equals the length, and the loop ends with one entry. A final record without
                    // its trailing comma is dropped.
                    while (paramlist_r < availableParameters.Length)
                    {
                        paramlist_w = availableParameters.IndexOf("-", paramlist_r);
                        // When no further '-' exists, IndexOf gives -1, which fails this test and
                        // ends parsing with the entries found so far. A '-' right at the reader
                        // position, meaning an empty number, ends it too.
                        if (paramlist_w > paramlist_r && paramlist_w < availableParameters.Length)
                        {
                            paramnum = availableParameters.Substring(paramlist_r, paramlist_w - paramlist_r);
                            paramlist_r = paramlist_w + 1;
                            // If the number fails to parse, the reader has already moved past the
                            // '-', and the next pass resumes from there.
                            if (int.TryParse(paramnum, out paramid))
                            {
                                paramlist_w = availableParameters.IndexOf(",", paramlist_r);
                                if (paramlist_w > paramlist_r)
                                {
                                    paramname = availableParameters.Substring(paramlist_r, paramlist_w - paramlist_r);
                                    paramlist_r = paramlist_w + 1;
                                    paramlist_w = availableParameters.IndexOf(",", paramlist_r);
                                    if (paramlist_w > paramlist_r)
                                    {
                                        paramtype = availableParameters.Substring(paramlist_r, paramlist_w - paramlist_r);
                                        paramlist_r = paramlist_w + 1;
                                        if (int.TryParse(paramtype, out typeenum))
                                        {
                                            // The parsed type number gates the add but is not
                                            // stored; entries carry the queried port, the number,
                                            // RealParameter and the name text.
                                            paramlist.Add(new ParameterName_ID(new ParameterID(nPortToQuery, paramid, bPortIsPeripheral ? ParameterType.RealParameter : ParameterType.RealParameter), paramname));
                                            availableParams = paramlist.ToArray();
                                        }
                                    }

                                }
                            }
                        }
                        else
                        {
                            availableParams = paramlist.ToArray();
                            return 0;
                        }
                    }

                    availableParams = paramlist.ToArray();
                    return 0;
                }
                catch (Exception e)
                {
                    // A COM exception or a null list string caught here returns -1, and
                    // availableParams keeps whatever entries were copied before the failure.
                    System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                    return -1;
                }
            }
            else
                return -1;
        }

        #endregion

        /// <summary>
        /// Disposes of the underlying RADrive references.
        /// </summary>
        public void Dispose()
        {
            // Drops the four COM references. Afterwards the methods that null-check their object
            // return their failure codes, the same as after a failed Initialize.
            if (this.m_IRADrvParamObj != null)
            {
                this.m_IRADrvParamObj = null;
            }
            if (this.m_IRADrvDiagItemObj != null)
            {
                this.m_IRADrvDiagItemObj = null;
            }
            if (this.m_IRADrvVirtParamObj != null)
            {
                this.m_IRADrvVirtParamObj = null;
            }
            if (this.m_IRADrvSchemaManObj != null)
            {
                this.m_IRADrvSchemaManObj = null;
            }
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Supplies SkipVirtual, IsPeripheral and the UseDiagnostic, UseVirtual and UseReal tests
        /// behind every typed overload. It is set only by the constructors, before Initialize.
        /// </summary>
        private PortDeviceInfo m_PortDeviceInfo;

        /// <summary>
        /// Creates one COM class instance per interface and stores it in the matching field; the
        /// virtual parameter object is created only when SkipVirtual is false. Any exception during
        /// creation is printed, and the parameter, diagnostic and virtual references are set to
        /// null, so the methods guarded by null checks report failure.
        /// </summary>
        private void Initialize()
        {
            try
            {
                RADriveParameter vrp = new RADriveParameterClass();
                this.m_IRADrvParamObj = vrp;

                // With SkipVirtual set the virtual reference stays null, so typed calls routed to
                // virtual types find no object and take their failure paths.
                if (m_PortDeviceInfo.SkipVirtual)
                    this.m_IRADrvVirtParamObj = null;
                else
                {
                    RADriveVirtualParameter vrrp = new RADriveVirtualParameterClass();
                    this.m_IRADrvVirtParamObj = vrrp;
                }

                RADriveDiagnosticItem vrd = new RADriveDiagnosticItemClass();
                this.m_IRADrvDiagItemObj = vrd;

                // The schema manager is created last, so it is assigned only if every earlier
                // creation succeeded.
                RADriveSchemaManager vrsm = new RADriveSchemaManagerClass();
                this.m_IRADrvSchemaManObj = vrsm;
            }
            catch (Exception e)
            {
                System.Console.WriteLine("Unexpected COM exception: " + e.Message);
                this.m_IRADrvParamObj = null;
                this.m_IRADrvDiagItemObj = null;
                this.m_IRADrvVirtParamObj = null;
            }
        }

        #endregion

        #region "Protected" Data

        /// <summary>
        /// The interfaces every COM call goes through. Typed overloads pick one of the first three,
        /// while the schema manager serves only the user text and last-error methods.
        /// </summary>
        protected IRADriveParameter m_IRADrvParamObj;
        protected IRADriveDiagnosticItem m_IRADrvDiagItemObj;
        protected IRADriveVirtualParameter m_IRADrvVirtParamObj;
        protected IRADriveSchemaManager m_IRADrvSchemaManObj;

        /// <summary>
        /// Passed as an int to VB_GetConversionFormula to choose which formula comes back; Value is
        /// the one requested by the methods here.
        /// </summary>
        protected enum FormulaTypes
        {
            Value = 0,
            Min = 1,
            Max = 2,
            Default = 3
        }

        /// <summary>
        /// Codes returned by diagnostic attribute 5 and mapped to SDKDataTypes in the typed
        /// GetDataType. The values are not contiguous, so a new member must carry the exact code
        /// the COM object reports.
        /// </summary>
        private enum OldDataTypes
        {
            _DATATYPE_UNKNOWN = -1,
            _DATATYPE_BOOL_8 = 0,
            _DATATYPE_BOOL_16 = 1,
            _DATATYPE_BYTE = 2,
            _DATATYPE_WORD = 3,
            _DATATYPE_DWORD = 4,
            _DATATYPE_TCHAR = 5,
            _DATATYPE_REAL = 6,
            _DATATYPE_REVISION = 7,
            _DATATYPE_BOOL_32 = 15,
            _DATATYPE_STRING = 23
        }

        /// <summary>
        /// Codes compared with GetSDKDataType and GetDataType results throughout the class. REAL_32
        /// (16) and the non-enum integer types (7, 8, 10, 11, 13, 14) get numeric culture
        /// conversion; the enum variants 9, 12 and 15 do not.
        /// </summary>
        internal enum SDKDataTypes
        {
            _SDK_DATATYPE_UNKNOWN = 0,
            _SDK_DATATYPE_BOOL_8 = 1,
            _SDK_DATATYPE_BOOL_8_ENUM = 2,
            _SDK_DATATYPE_BOOL_16 = 3,
            _SDK_DATATYPE_BOOL_16_ENUM = 4,
            _SDK_DATATYPE_BOOL_32 = 5,
            _SDK_DATATYPE_BOOL_32_ENUM = 6,
            _SDK_DATATYPE_INT_8 = 7,
            _SDK_DATATYPE_UINT_8 = 8,
            _SDK_DATATYPE_UINT_8_ENUM = 9,
            _SDK_DATATYPE_INT_16 = 10,
            _SDK_DATATYPE_UINT_16 = 11,
            _SDK_DATATYPE_UINT_16_ENUM = 12,
            _SDK_DATATYPE_INT_32 = 13,
            _SDK_DATATYPE_UINT_32 = 14,
            _SDK_DATATYPE_UINT_32_ENUM = 15,
            _SDK_DATATYPE_REAL_32 = 16,
            _SDK_DATATYPE_CHAR = 17
        }

        #endregion
    }
}
