/*
 * Wraps a device-access base class around a per-port parameter backend. The constructors build a
 * SchemaCreator, reset the port and connection bookkeeping, and optionally initialize the object,
 * either from a path plus a port number or from schema instance numbers. The parameter methods all
 * follow one pattern. They return -1 if the object is disposed, refuse writes with -1 in
 * ReadOnlyMode, and resolve the port to a DeviceParameter through GetPort before delegating the
 * call. Any exception becomes -2, and its message and the function name are appended to
 * m_strLastError. GetProtocol maps the protocol ID from port 0 to ProtocolFlags, and SendGeneric
 * moves raw bytes between the caller's buffer and the fault/alarm/warning access object through
 * streams.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using ZenmeTro;
using COMWrapperDT;
using System.Windows.Forms;
using System.Diagnostics;

#pragma warning disable 1591
#pragma warning disable 1572
#pragma warning disable 1573
#pragma warning disable 418


namespace RADrvAPIDT
{
    [Serializable]
    public partial class DeviceAccessDT : DeviceAccess
    {
        /// <summary>
        /// Success code. Most shown methods return the literal 0 on success, -1 when the object is
        /// disposed, the port does not resolve or a write is refused, and -2 when an exception was
        /// caught.
        /// </summary>
        public const int RADSDK_SUCCESS = 0;
        /// <summary>
        /// Built in every constructor. Only the parameterless constructor tolerates an
        /// OutOfMemoryException and leaves this null; the other constructors turn that failure into
        /// a thrown Exception, so they never finish with a null creator.
        /// </summary>
        SchemaCreator m_SchemaCreator = null;
        ArrayList m_DeviceParamList = null;
        ArrayList m_DeviceFaultAlarmWarningAccessList;
        ArrayList m_PortDeviceInfoList;
        List<DeviceFileGroup> m_DeviceFileGroupList = null;
        List<DeviceParamProp> m_DeviceParamPropList = null;
        /// <summary>
        /// Starts as an empty list rather than null, unlike the other collection fields declared
        /// above it.
        /// </summary>
        List<IRAAcquisitionUpdate> m_UpdateClasses = new List<IRAAcquisitionUpdate>();
        DriveDBManager m_DriveDBManager = null;
        DeviceControlState m_DeviceControlState = null;

        //--- Dictionary for status text storage/access
        private Dictionary<int, StatusTextCache> m_StatusTextCache = new Dictionary<int, StatusTextCache>();

        int m_nHostPort = 0;
        /// <summary>
        /// Starts at -1 from this initializer. Each constructor except the one taking two schema
        /// numbers also resets it to -1; that constructor relies on this initializer, so the value
        /// is -1 after any constructor shown here.
        /// </summary>
        int m_nConnectedPortIsSI = -1;
        Dictionary<int, int> m_Port_SchemaDict;
        /// <summary>
        /// Each constructor sets this to an empty string before any initialization call runs.
        /// </summary>
        string m_strInitializeInfo;
        /// <summary>
        /// Each constructor resets this to 0.
        /// </summary>
        int m_nTimeOutValue = 0;

        /// <summary>
        /// Each constructor starts both port values at -1. The path-and-port constructors then
        /// store the validated port number here; the schema-number constructors leave it at -1.
        /// </summary>
        int m_nInitializePortValue;
        int m_nConnectedPortValue;
        bool m_bIsOnline;

        /// <summary>
        /// Created by the field initializer, which runs before the base constructor and any
        /// constructor body. Because it is readonly, this one ThreadID instance stays with the
        /// object for its whole lifetime.
        /// </summary>
        private readonly ThreadID m_ConstructionThreadId = new ThreadID();

        /// <summary>
        /// Parameterless constructor: it sets up state but makes no Initialize call, so no path,
        /// port or schema is bound. A SchemaCreator allocation failure is only written to the
        /// console, and construction still succeeds with m_SchemaCreator left null.
        /// </summary>
        public DeviceAccessDT()
            : base()
        {
            // Each constructor sets this first, before the SchemaCreator is built or any
            // initialization call runs.
            AccessLevelSetToHighest = true;

            try
            {
                m_SchemaCreator = new SchemaCreator();
            }
            catch (System.OutOfMemoryException)
            {
                // The failure is only reported to the console. The object is still usable for
                // anything that does not need m_SchemaCreator.
                System.Console.WriteLine("Could not create instance of SchemaCreator.");
            }

            m_strInitializeInfo = "";
            m_nTimeOutValue = 0;
            // Chained assignment: both the initialize-time and the connected port value become -1.
            // The schema-number constructors keep this value because they take no port number.
            m_nInitializePortValue = m_nConnectedPortValue = -1;
            m_nConnectedPortIsSI = -1;
        }

        /// <summary>
        /// Initializes from the given path, then validates the port number against PortCount.
        /// Initialize runs first, so PortCount is read after initialization. Every failure is
        /// raised as an exception. There is no surrounding catch here, so base.Dispose is not
        /// called before the exception leaves the constructor.
        /// </summary>
        public DeviceAccessDT(string strHarmonyPath, int nPortNumber)
            : base()
        {
            AccessLevelSetToHighest = true;
            try
            {
                m_SchemaCreator = new SchemaCreator();
            }
            catch (System.OutOfMemoryException)
            {
                // Turns the out-of-memory failure into a general Exception with a localized
                // message, so this constructor cannot complete without a SchemaCreator.
                throw new System.Exception(My.Resources.RADrvAPIDTResource.cant_make_SchemCreator);
            }
            m_strInitializeInfo = "";
            m_nTimeOutValue = 0;
            m_nInitializePortValue = m_nConnectedPortValue = -1;
            m_nConnectedPortIsSI = -1;
            // Any nonzero result from Initialize counts as failure. The single-string
            // ArgumentOutOfRangeException constructor treats the path as the parameter name.
            if (Initialize(strHarmonyPath) != 0)
            {
                throw new System.ArgumentOutOfRangeException(strHarmonyPath);
            }
            // Only the upper bound is tested. With PortCount 3, port 3 throws and port 2 is
            // stored.
            if (nPortNumber >= PortCount)
            {
                throw new System.ArgumentOutOfRangeException(nPortNumber.ToString());
            }
            // Stored only after both the initialization and the bound check have passed.
            m_nInitializePortValue = nPortNumber;
        }

        /// <summary>
        /// Binds to a schema instance number instead of a path. No port number is given, so
        /// m_nInitializePortValue stays -1.
        /// </summary>
        public DeviceAccessDT(int SchemaInstanceNumber)
            : base()
        {
            AccessLevelSetToHighest = true;
            // The outer try makes every failure, including the converted out-of-memory exception,
            // dispose the base before the exception propagates.
            try
            {
                try
                {
                    m_SchemaCreator = new SchemaCreator();
                }
                catch (System.OutOfMemoryException)
                {
                    throw new System.Exception(My.Resources.RADrvAPIDTResource.cant_make_SchemCreator);
                }
                m_strInitializeInfo = "";
                m_nTimeOutValue = 0;
                m_nInitializePortValue = m_nConnectedPortValue = -1;
                m_nConnectedPortIsSI = -1;
                // A nonzero result means the schema instance could not be used. The number's text
                // becomes the exception's parameter name.
                if (InitializeUsingSchemaNumber(SchemaInstanceNumber) != 0)
                {
                    throw new System.ArgumentOutOfRangeException(SchemaInstanceNumber.ToString());
                }
            }
            catch
            {
                // Releases the base resources of the half-built object, then rethrows with a bare
                // throw, so the caller sees the original exception type and stack trace.
                base.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Follows the same steps as the path-and-port constructor, but passes the client
        /// application to the base. The whole sequence is wrapped so that any failure disposes the
        /// base before rethrowing.
        /// </summary>
        public DeviceAccessDT(string strHarmonyPath, int nPortNumber, eClientApp New_eClientApp)
            : base(New_eClientApp)
        {
            AccessLevelSetToHighest = true;
            try
            {
                try
                {
                    m_SchemaCreator = new SchemaCreator();
                }
                catch (System.OutOfMemoryException)
                {
                    throw new System.Exception(My.Resources.RADrvAPIDTResource.cant_make_SchemCreator);
                }
                m_strInitializeInfo = "";
                m_nTimeOutValue = 0;
                m_nInitializePortValue = m_nConnectedPortValue = -1;
                m_nConnectedPortIsSI = -1;
                // Initialize must succeed before PortCount is compared below. A nonzero result
                // throws, and the catch disposes the base.
                if (Initialize(strHarmonyPath) != 0)
                {
                    throw new System.ArgumentOutOfRangeException(strHarmonyPath);
                }
                // Upper-bound check only: with PortCount 2, port 2 is rejected and port 1 is
                // accepted.
                if (nPortNumber >= PortCount)
                {
                    throw new System.ArgumentOutOfRangeException(nPortNumber.ToString());
                }
                m_nInitializePortValue = nPortNumber;
            }
            catch
            {
                base.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Schema-number initialization with a client application passed to the base. Any failure
        /// disposes the base and rethrows.
        /// </summary>
        public DeviceAccessDT(int SchemaInstanceNumber, eClientApp New_eClientApp)
            : base(New_eClientApp)
        {
            AccessLevelSetToHighest = true;
            try
            {
                try
                {
                    m_SchemaCreator = new SchemaCreator();
                }
                catch (System.OutOfMemoryException)
                {
                    throw new System.Exception(My.Resources.RADrvAPIDTResource.cant_make_SchemCreator);
                }
                m_strInitializeInfo = "";
                m_nTimeOutValue = 0;
                m_nInitializePortValue = m_nConnectedPortValue = -1;
                m_nConnectedPortIsSI = -1;
                if (InitializeUsingSchemaNumber(SchemaInstanceNumber) != 0)
                {
                    throw new System.ArgumentOutOfRangeException(SchemaInstanceNumber.ToString());
                }
            }
            catch
            {
                base.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Initializes with both a schema instance number and a display schema instance number. If
        /// initialization fails, only the first number appears in the exception. This constructor
        /// does not reset m_nConnectedPortIsSI, which already holds -1 from its field initializer.
        /// </summary>
        public DeviceAccessDT(int SchemaInstanceNumber, int DisplaySchemaInstanceNumber, eClientApp New_eClientApp)
            : base(New_eClientApp)
        {
            AccessLevelSetToHighest = true;
            try
            {
                try
                {
                    m_SchemaCreator = new SchemaCreator();
                }
                catch (System.OutOfMemoryException)
                {
                    throw new System.Exception(My.Resources.RADrvAPIDTResource.cant_make_SchemCreator);
                }
                m_strInitializeInfo = "";
                m_nTimeOutValue = 0;
                m_nInitializePortValue = m_nConnectedPortValue = -1;
                if (InitializeUsingSchemaNumber(SchemaInstanceNumber, DisplaySchemaInstanceNumber) != 0)
                {
                    throw new System.ArgumentOutOfRangeException(SchemaInstanceNumber.ToString());
                }
            }
            catch
            {
                base.Dispose();
                throw;
            }
        }

        /// <summary>
        /// Reads the product protocol ID from port 0's info and maps it to a ProtocolFlags value.
        /// Returns -1 when the object is disposed, when port 0 has no info or when the ID query
        /// fails, and -2 on an exception. Otherwise it returns 0, including for unmapped IDs, which
        /// yield NONE.
        /// </summary>
        override public int GetProtocol(out ProtocolFlags eProtocol)
        {
            // Set before any early return, and the switch assigns eProtocol only just before
            // returning 0. A caller therefore sees NONE whenever the result is nonzero.
            eProtocol = ProtocolFlags.NONE;

            if (IsDisposed)
                return -1;

            // Placeholder only. GetProductProtocol assigns this through its out parameter before
            // the switch reads it.
            int nProtocolID = 100;
            bool bMultiDriveMode = false;
            // Protocol detection here always asks for port 0, regardless of which port number the
            // object was constructed with.
            PortDeviceInfo objPortDeviceInfo = GetPortInfo(0);
            if (objPortDeviceInfo == null)
                return -1;

            try
            {
                // A nonzero result from the query ends the method with -1 before any mapping takes
                // place.
                if (objPortDeviceInfo.GetProductProtocol(out nProtocolID) != 0)
                    return -1;

                // The mapping is 0 to DPI, 1 (SD3) to SCANport, 2 (RIO) to Serial, 4 to all
                // protocols, and 5 or 6 to TCPIP. Any other ID, including 3, gives NONE.
                switch (nProtocolID)
                {
                    case 0:
                        eProtocol = ProtocolFlags.DPI;
                        return 0;

                    case 1:
                        eProtocol = ProtocolFlags.SCANport;
                        return 0;

                    case 2:
                        eProtocol = ProtocolFlags.Serial;
                        return 0;

                    case 4:
                        // The complement of NONE sets every flag bit that NONE does not have.
                        eProtocol = ~ProtocolFlags.NONE; //kludge to get SI working
                        return 0;

                    // IDs 5 and 6 share one path: EtherNet/IP, in multi-drive mode or not. If the
                    // multi-drive query itself fails, the method still returns 0.
                    case 5:
                    case 6:
                        if (objPortDeviceInfo.GetMultiDriveModeState(out bMultiDriveMode) != 0)
                        {
                            eProtocol = ProtocolFlags.TCPIP;
                        }
                        else
                        {
                            if (bMultiDriveMode == true)
                            {
                                eProtocol = ProtocolFlags.TCPIP;
                            }
                            else
                            {
                                eProtocol = ProtocolFlags.TCPIP;
                            }
                        }
                        return 0;
                    // An ID of 7, for example, lands here and returns 0 with NONE, so a 0 result
                    // alone does not show that a protocol was recognized.
                    default:
                        eProtocol = ProtocolFlags.NONE;
                        return 0;
                }
            }
            catch (Exception e)
            {
                // Appends rather than overwrites. Earlier messages are kept and separated by a
                // newline, and the localized in_function text names this method. Unlike the
                // parameter methods, no newline goes between the exception message and that text
                // here.
                if (m_strLastError.Length > 0)
                    m_strLastError += System.Environment.NewLine;
                m_strLastError += e.Message;
                m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                      "DeviceAccessDT::GetProtocol()");
                // -2 marks a caught exception, which the caller can tell apart from the -1 used
                // for disposed objects, missing port info or a failed query.
                return -2;
            }
        }

        /// <summary>
        /// Reads a parameter's raw value on the given port. Returns -1 when the object is disposed
        /// or the port resolves to null, and -2 on an exception. Otherwise it returns GetValue's
        /// own return code.
        /// </summary>
        public override int GetParameterValue(int nPortValue, int nParameterNumber, out int nParameterValue)
        {
            nParameterValue = 0;

            if (IsDisposed)
                return -1;

            // Each port-based method in this class resolves its port through GetPort. A null
            // result ends the method with -1 and leaves m_strLastError unchanged.
            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            UInt32 nValue = 0;
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.GetValue(nParameterNumber, out nValue);
                    // The unsigned value is reinterpreted as an int. In the default unchecked
                    // context, 4294967295 becomes -1 and 2147483648 becomes -2147483648. The out
                    // value is assigned even when GetValue reports a nonzero code.
                    nParameterValue = (int)nValue;
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::GetParameterValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Same as the port-number overload, except that the ParameterID supplies the port, the
        /// number and the type, and the type is passed through to GetValue.
        /// </summary>
        public override int GetParameterValue(ParameterID parameterID, out int nParameterValue)
        {
            nParameterValue = 0;

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            UInt32 nValue = 0;
            if (objDeviceParameter != null)
            {
                try
                {
                    // The read value is cast to int exactly as in the other overload, so the same
                    // wraparound applies to values above Int32.MaxValue.
                    int nReturnValue = objDeviceParameter.GetValue(parameterID.Number, parameterID.Type, out nValue);
                    nParameterValue = (int)nValue;
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::GetParameterValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Writes a raw parameter value. ReadOnlyMode is checked before the port lookup, so a
        /// read-only object returns -1 and records the read_only message even for a port that would
        /// not resolve.
        /// </summary>
        override public int SetParameterValue(int nPortValue, int nParameterNumber, int nParameterValue)
        {
            if (IsDisposed)
                return -1;

            if (ReadOnlyMode)
            {
                if (m_strLastError.Length > 0)
                    m_strLastError += System.Environment.NewLine;
                m_strLastError += My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }

            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            if (objDeviceParameter != null)
            {
                try
                {
                    // The device's return code is passed straight back to the caller; only
                    // exceptions are converted to -2.
                    int nReturnValue = objDeviceParameter.SetValue(nParameterNumber, nParameterValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::SetParameterValue()");
                    return -2;
                }
            }
            else
                return -1;
        }


        /// <summary>
        /// ParameterID variant of the raw write. The same read-only check and port lookup run in
        /// the same order, and the parameter type is forwarded to SetValue.
        /// </summary>
        public override int SetParameterValue(ParameterID parameterID, int nParameterValue)
        {
            if (IsDisposed)
                return -1;

            if (ReadOnlyMode)
            {
                if (m_strLastError.Length > 0)
                    m_strLastError += System.Environment.NewLine;
                m_strLastError += My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }

            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.SetValue(parameterID.Number, parameterID.Type, nParameterValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::SetParameterValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Gets the parameter's value as engineering-unit text. The out string stays null on the -1
        /// returns, whereas the conversion methods further down start from an empty string.
        /// </summary>
        public override int GetParameterEngineerValueString(int nPortValue,
                                                            int nParameterNumber,
                                                            out string strParameterEngineerValue)
        {
            strParameterEngineerValue = null;

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            if (objDeviceParameter != null)
            {
                try
                {
                    // The string is produced entirely by the port's DeviceParameter; this method
                    // adds only the disposed check, the null check on the port and the exception
                    // handling.
                    int nReturnValue = objDeviceParameter.GetParameterStringValue(nParameterNumber, out strParameterEngineerValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::GetParameterStringValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// ParameterID variant of the text read. The parameter type is passed through to
        /// GetParameterStringValue along with the number.
        /// </summary>
        public override int GetParameterEngineerValueString(ParameterID parameterID,
                                                            out string strParameterEngineerValue)
        {
            strParameterEngineerValue = null;

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.GetParameterStringValue(parameterID.Number, parameterID.Type, out strParameterEngineerValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::GetParameterStringValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Writes a parameter from engineering-unit text. Read-only mode refuses the write with -1
        /// before the port is resolved.
        /// </summary>
        public override int SetParameterEngineerValueString(int nPortValue,
                                                            int nParameterNumber,
                                                            string strParameterEngineerValue)
        {
            if (IsDisposed)
                return -1;

            if (ReadOnlyMode)
            {
                if (m_strLastError.Length > 0)
                    m_strLastError += System.Environment.NewLine;
                m_strLastError += My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }

            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            if (objDeviceParameter != null)
            {
                try
                {
                    // Parsing and validating the text is left to SetParameterStringValue, whose
                    // return code becomes this method's result.
                    int nReturnValue = objDeviceParameter.SetParameterStringValue(nParameterNumber,
                                                                                  strParameterEngineerValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::SetParameterStringValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// ParameterID variant of the text write, with the same read-only refusal, port lookup and
        /// error handling.
        /// </summary>
        public override int SetParameterEngineerValueString(ParameterID parameterID,
                                                           string strParameterEngineerValue)
        {
            if (IsDisposed)
                return -1;

            if (ReadOnlyMode)
            {
                if (m_strLastError.Length > 0)
                    m_strLastError += System.Environment.NewLine;
                m_strLastError += My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }

            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.SetParameterStringValue(parameterID.Number, parameterID.Type, strParameterEngineerValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::SetParameterStringValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Converts an internal value supplied by the caller, not the parameter's current value,
        /// into engineering text through the port's DeviceParameter.
        /// </summary>
        public override int ConvertParameterInternalValueToEngineer(int nPortValue,
                                                                    int nParameterNumber,
                                                                    int nParameterValue,
                                                                    out string strParameterEngineerValue)
        {
            // Starts empty rather than null, so a caller that gets -1 back receives an empty
            // string.
            strParameterEngineerValue = "";

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.ConvertParameterInternalValueToEngineer(nParameterNumber, nParameterValue, out strParameterEngineerValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::ConvertParameterInternalValueToEngineer()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// ParameterID variant of the internal-to-text conversion. The parameter type is forwarded
        /// together with the number and the value.
        /// </summary>
        public override int ConvertParameterInternalValueToEngineer(ParameterID parameterID,
                                                                    int nParameterValue,
                                                                    out string strParameterEngineerValue)
        {
            strParameterEngineerValue = "";

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.ConvertParameterInternalValueToEngineer(parameterID.Number, parameterID.Type, 
                                                                                                  nParameterValue, out strParameterEngineerValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::ConvertParameterInternalValueToEngineer()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// This method is intended to read some read only parameter information from device.
        /// </summary>
        /// <param name="parameterID"></param>
        /// <param name="strParameterEngineerValue"></param>
        /// <returns></returns>
        public override int ReadZeroText(ParameterID parameterID, out string strParameterEngineerValue)
        {
            strParameterEngineerValue = "";

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (objDeviceParameter != null)
            {
                try
                {
                    // Asks for the text form of internal value 0; the parameter's current value
                    // takes no part in the call.
                    int nReturnValue = objDeviceParameter.ConvertIndirectOrReferenceInternalToText(parameterID.Number, parameterID.Type, 0, out strParameterEngineerValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::ReadZeroText()");
                    return -2;
                }
            }
            else
                return -1;
        }
   
        /// <summary>
        /// Makes the same call as ReadZeroText, with internal value 0. For a given ParameterID,
        /// both methods therefore produce the same text and return code; the error text differs
        /// only in the function name it records.
        /// </summary>
        public override int ReadDisabledText(ParameterID parameterID, out string strParameterEngineerValue)
        {
            strParameterEngineerValue = "";

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.ConvertIndirectOrReferenceInternalToText(parameterID.Number, parameterID.Type, 0, out strParameterEngineerValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::ReadDisabledText()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Parses engineering text into an internal value through the port's DeviceParameter.
        /// nParameterValue stays 0 on the -1 returns.
        /// </summary>
        public override int ConvertParameterEngineerValueStringToInternal(int nPortValue,
                                                                          int nParameterNumber,
                                                                          string strParameterEngineerValue,
                                                                          out int nParameterValue)
        {
            nParameterValue = 0;

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.ConvertParameterEngineerValueStringToInternal(nParameterNumber, strParameterEngineerValue, out nParameterValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::ConvertParameterEngineerValueStringToInternal()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// ParameterID variant of the text-to-internal conversion. The parameter type is forwarded
        /// along with the number and the text.
        /// </summary>
        public override int ConvertParameterEngineerValueStringToInternal(ParameterID parameterID,
                                                                          string strParameterEngineerValue,
                                                                          out int nParameterValue)
        {
            nParameterValue = 0;

            if(IsDisposed)
                return -1;
	
            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.ConvertParameterEngineerValueStringToInternal(parameterID.Number, parameterID.Type, strParameterEngineerValue, out nParameterValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::ConvertParameterEngineerValueStringToInternal()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Reads the parameter's link value. nLinkValue starts at -1 rather than 0, so a disposed
        /// object or an unresolved port reports -1 in both the return code and the out value.
        /// </summary>
        public override int GetParameterLinkValue(int nPortValue,
                                                  int nParameterNumber,
                                                out int nLinkValue)
        {
            nLinkValue = -1;

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.GetLinkValue(nParameterNumber, out nLinkValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::GetParameterLinkValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// ParameterID variant of the link read. It uses the same -1 defaults and forwards the
        /// parameter type to GetLinkValue.
        /// </summary>
        public override int GetParameterLinkValue(ParameterID parameterID,
                                                  out int nLinkValue)
        {
            nLinkValue = -1;

            if (IsDisposed)
                return -1;

            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.GetLinkValue(parameterID.Number, parameterID.Type, out nLinkValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::GetParameterLinkValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Writes a link value for a parameter. nSinkValue is passed to SetLinkValue unchanged,
        /// after the same read-only check as the other write methods.
        /// </summary>
        public override int SetParameterLinkValue(int nPortValue,
                                                  int nParameterNumber,
                                                  int nSinkValue)
        {
            if (IsDisposed)
                return -1;

            if (ReadOnlyMode)
            {
                if (m_strLastError.Length > 0)
                    m_strLastError += System.Environment.NewLine;
                m_strLastError += My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }

            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.SetLinkValue(nParameterNumber, nSinkValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::SetParameterLinkValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// ParameterID variant of the link write. The read-only check comes first, then the port
        /// lookup, then SetLinkValue with the parameter type.
        /// </summary>
        public override int SetParameterLinkValue(ParameterID parameterID,
                                                  int nSinkValue)
        {
            if (IsDisposed)
                return -1;

            if (ReadOnlyMode)
            {
                if (m_strLastError.Length > 0)
                    m_strLastError += System.Environment.NewLine;
                m_strLastError += My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }

            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (objDeviceParameter != null)
            {
                try
                {
                    int nReturnValue = objDeviceParameter.SetLinkValue(parameterID.Number, parameterID.Type, nSinkValue);
                    return nReturnValue;
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += System.Environment.NewLine;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::SetParameterLinkValue()");
                    return -2;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// Sends a generic class/instance/attribute request through the port's fault/alarm/warning
        /// access object. Service 1 writes the first nDataSize bytes of DataArray; any other
        /// service value reads. A read fills DataArray and nDataSize from the stream that comes
        /// back. Both are ref parameters, so a read can replace the caller's array and always
        /// changes the caller's size on success.
        /// </summary>
        override public int SendGeneric(int nPortValue, int nService, int nClass, int nInstance,
                                        int nAttribute, ref byte[] DataArray, ref int nDataSize)
        {
            if (IsDisposed)
                return -1;
            // Only the Set service is refused in read-only mode; reads still run.
            if ((ReadOnlyMode) && (nService == 1))
            {
                if (m_strLastError.Length > 0)
                    m_strLastError += System.Environment.NewLine;
                m_strLastError += My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }

            // Looked up before the service is chosen. A null result does not end the method here;
            // each branch handles it separately, with different return codes.
            DeviceFaultAlarmWarningAccess objDeviceFaultAlarmWarningAccess = GetPortFaultAlarmWarningAccess(nPortValue);

            if (nService == 1)    // Set
            {
                // Now get a stream to write to
                System.IO.MemoryStream FaultParametersMemStream = new System.IO.MemoryStream(nDataSize);

                // Copies nDataSize bytes into the stream. If nDataSize exceeds the length of
                // DataArray, Write throws and the method returns -2. The capacity argument on the
                // line above sits outside this try, so a negative nDataSize throws out of the
                // method instead.
                try
                {
                    FaultParametersMemStream.Write(DataArray, 0, nDataSize);
                }
                catch (Exception e)
                {
                    if (m_strLastError.Length > 0)
                        m_strLastError += System.Environment.NewLine;
                    m_strLastError += e.Message;
                    m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                    "DeviceAccessDT::SendGeneric()");
                    return -2;
                }
                // Without an access object, the Set branch skips this block and the method ends
                // with the final -1.
                if (objDeviceFaultAlarmWarningAccess != null)
                {
                    try
                    {
                        // The access object's return code becomes the method's result; an
                        // exception is converted to -2 with a SET tag in the error text.
                        return objDeviceFaultAlarmWarningAccess.SetGenericDataStream(nClass, nInstance, nAttribute, FaultParametersMemStream);
                    }
                    catch (Exception e)
                    {
                        if (m_strLastError.Length > 0)
                            m_strLastError += System.Environment.NewLine;
                        m_strLastError += e.Message;
                        m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                        "DeviceAccessDT::SendGeneric() SET");
                        return -2;
                    }
                }

            }
            else                                        // GET
            {
                // Starts at -1. It later holds the return code of the get call and then the byte
                // count returned by Read.
                int nOperationReturn = -1;
                long lActualSizeWritten = 0;
                Stream FaultParametersHexGetOut = null;
                if (objDeviceFaultAlarmWarningAccess != null)
                {

                    try
                    {
                        // A positive nDataSize means DataArray carries request data that is sent
                        // with the get. A size of zero or less uses the plain get with no request
                        // data.
                        if(nDataSize > 0)
                        {
                            nOperationReturn = objDeviceFaultAlarmWarningAccess.GetGenericDataStreamWithData(nClass, nInstance, nAttribute, nDataSize, DataArray, out FaultParametersHexGetOut);
                        }
                        else
                        {
                            nOperationReturn = objDeviceFaultAlarmWarningAccess.GetGenericDataStream(nClass, nInstance, nAttribute, out FaultParametersHexGetOut);
                        }
                    }
                    catch (Exception e)
                    {
                        if (m_strLastError.Length > 0)
                            m_strLastError += System.Environment.NewLine;
                        m_strLastError += e.Message;
                        m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                        "DeviceAccessDT::SendGeneric() GET");
                        return -2;
                    }

                    // Without a returned stream there is nothing to copy, and -1 is returned.
                    if (FaultParametersHexGetOut == null)
                        return -1;

                    if (FaultParametersHexGetOut.GetType() == null)
                        return -1;

                    // The stream's length decides what happens next. An empty stream returns -2;
                    // otherwise the length becomes the new nDataSize seen by the caller.
                    lActualSizeWritten = FaultParametersHexGetOut.Length;

                    if (lActualSizeWritten == 0)
                        return -2;

                    // Convert.ToInt32 throws an OverflowException for a length above
                    // Int32.MaxValue. This line is outside the try blocks, so such an exception
                    // leaves the method uncaught.
                    nDataSize = Convert.ToInt32(lActualSizeWritten);

                    //--- Re-dimension the array if needed
                    if (nDataSize > DataArray.Length)
                        DataArray = new byte[nDataSize];

                    //---Write the memory stream array into the byte[] array, a copy method is provided
                    byte[] TransferBuffer = new byte[DataArray.GetLength(0)];

                    try
                    {
                        // Rewinds so the read starts at byte 0, wherever the access object left
                        // the stream position.
                        FaultParametersHexGetOut.Seek(0, System.IO.SeekOrigin.Begin);
                        if (TransferBuffer != null)
                        {
                            // Reads nDataSize bytes into a zero-filled buffer that is as long as
                            // DataArray. For example, a 300-byte stream with a 256-byte DataArray
                            // first replaces DataArray with a new 300-byte array, so the buffer is
                            // 300 bytes long.
                            nOperationReturn = FaultParametersHexGetOut.Read(TransferBuffer, 0, nDataSize);
                            // Copies the whole buffer, not just the bytes read. With a 100-byte
                            // stream and a 256-byte DataArray, nDataSize becomes 100, bytes 0 to
                            // 99 hold the data, and bytes 100 to 255 of the caller's array are
                            // overwritten with zeros.
                            Array.Copy(TransferBuffer, 0, DataArray, 0, TransferBuffer.GetLength(0));
                        }
                        else
                        {
                            nOperationReturn = FaultParametersHexGetOut.Read(DataArray, 0, nDataSize);
                        }
                        // A short read is reported through the Trace listeners. The return value
                        // does not depend on it: if execution goes on, the method still returns 0.
                        Trace.Assert(nOperationReturn == nDataSize, "Check Size Returned", "Size of the array is inconsistence");
                    }
                    catch (Exception e)
                    {
                        if (m_strLastError.Length > 0)
                            m_strLastError += System.Environment.NewLine;
                        m_strLastError += e.Message;
                        m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function,
                                                        "DeviceAccessDT::SendGeneric() GET");
                        // Closes the returned stream before reporting the error, as the success
                        // path below also closes it.
                        FaultParametersHexGetOut.Close();
                        return -2;
                    }

                    FaultParametersHexGetOut.Close();
                    return 0; //----No error

                }
                // Reached only on the get path, when no access object exists for the port.
                return -2;
            }
            // Reached only from the Set path, when the port has no access object.
            return -1;
        }
    }
}
