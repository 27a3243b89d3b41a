/*
 * Sets up device access from a host schema instance and answers port-level queries about the
 * device. Initialize creates the schema instance, and InitializeUsingSchemaNumber reads the node's
 * port-to-schema map and builds one entry per port in several parallel lists. It also picks the
 * initialized, connected and host ports. Until that succeeds the lists are null, so the lookups
 * return null and the public members return -1. Each public member finds its port's object by port
 * number and forwards the call. Exceptions are appended to m_strLastError and reported as -2.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using COMWrapperDT;
using ZenmeTro;

namespace RADrvAPIDT
{
    /// <summary>
    /// Setup over the host's schema instances, the per-port lookups, and the DeviceAccess members that
    /// DeviceAccessDT.cs and DeviceAccessDT.PortsAndMessages.cs leave to the base.
    /// </summary>
    public partial class DeviceAccessDT
    {
        /// <summary>
        /// Kept so that Clone can build a new access that shows the same display schema as this
        /// one.
        /// </summary>
        int m_nDisplaySchemaInstanceNumber;

        #region Setup and lookups

        /// <summary>Opens the device at a path in the host and sets up from its schema instance.</summary>
        int Initialize(string strHarmonyPath)
        {
            int nSchemaInstanceNumber;
            // If the host cannot create a schema for the path, -1 is returned and
            // m_strInitializeInfo is left unchanged.
            if (m_SchemaCreator.CreateSchema(strHarmonyPath, out nSchemaInstanceNumber) != 0)
                return -1;
            m_strInitializeInfo = strHarmonyPath;
            return InitializeUsingSchemaNumber(nSchemaInstanceNumber);
        }

        int InitializeUsingSchemaNumber(int nSchemaInstanceNumber)
        {
            // With no separate display schema, the initialized port shows names, units and
            // conversions from its own schema.
            return InitializeUsingSchemaNumber(nSchemaInstanceNumber, nSchemaInstanceNumber);
        }

        /// <summary>
        /// Builds the objects of every port of the schema's node. The port of the given schema is the
        /// initialized and connected port; it shows names, units and conversions of the display schema.
        /// </summary>
        int InitializeUsingSchemaNumber(int nSchemaInstanceNumber, int nDisplaySchemaInstanceNumber)
        {
            // The map must contain the given schema as a value; otherwise no initialized port
            // could be chosen, and -1 is returned before any list is rebuilt.
            if (m_SchemaCreator.GetPortSchemas(nSchemaInstanceNumber, out m_Port_SchemaDict) != 0 || !m_Port_SchemaDict.ContainsValue(nSchemaInstanceNumber))
                return -1;
            m_nDisplaySchemaInstanceNumber = nDisplaySchemaInstanceNumber;
            m_DeviceParamList = new ArrayList();
            m_PortDeviceInfoList = new ArrayList();
            m_DeviceFaultAlarmWarningAccessList = new ArrayList();
            m_DeviceFileGroupList = new List<DeviceFileGroup>();
            m_DeviceParamPropList = new List<DeviceParamProp>();
            // Each port adds one entry to every list, except the file group list, which gets two
            // per port (real and virtual); GetFileGroup tells these apart by IsVirtual.
            foreach (KeyValuePair<int, int> portSchema in m_Port_SchemaDict)
            {
                PortDeviceInfo portDeviceInfo = new PortDeviceInfo(portSchema.Key, portSchema.Value);
                // The port whose schema equals the given schema is the initialized one; if several
                // ports share that schema, the last one enumerated sets the port values.
                bool bInitialized = portSchema.Value == nSchemaInstanceNumber;
                m_PortDeviceInfoList.Add(portDeviceInfo);
                // Only the initialized port's parameters use the display schema; every other port
                // uses its own schema for both arguments.
                m_DeviceParamList.Add(new DeviceParameter(portSchema.Key, portSchema.Value, bInitialized ? nDisplaySchemaInstanceNumber : portSchema.Value, portDeviceInfo));
                m_DeviceFaultAlarmWarningAccessList.Add(new DeviceFaultAlarmWarningAccess(portSchema.Key, portSchema.Value));
                m_DeviceFileGroupList.Add(new DeviceFileGroup(portSchema.Key, portSchema.Value, false));
                m_DeviceFileGroupList.Add(new DeviceFileGroup(portSchema.Key, portSchema.Value, true));
                // The property object shares the PortDeviceInfo instance just built, so both see
                // the same port data.
                m_DeviceParamPropList.Add(new DeviceParamProp(portDeviceInfo));
                if (bInitialized)
                    m_nInitializePortValue = m_nConnectedPortValue = portSchema.Key;
            }
            // Port 0 is the host when the node has it; otherwise the initialized port is. For
            // example, ports {0, 2, 5} with port 2 initialized give host 0, and ports {2, 5} give
            // host 2.
            m_nHostPort = m_Port_SchemaDict.ContainsKey(0) ? 0 : m_nInitializePortValue;
            // The database manager and control state are bound to the host port's schema, so
            // online checks and drive commands go through the host port whichever port a caller
            // names.
            m_DriveDBManager = new DriveDBManager(m_Port_SchemaDict[m_nHostPort]);
            m_DeviceControlState = new DeviceControlState(m_Port_SchemaDict[m_nHostPort]);
            // The result of initialization is the online check's result, and the check also fills
            // the cached m_bIsOnline.
            return m_DriveDBManager.IsOnline(out m_bIsOnline);
        }

        /// <summary>
        /// Linear search by port number; returns null before initialization or for a port the node
        /// does not have, so callers turn both cases into -1.
        /// </summary>
        DeviceParameter GetPort(int nPortValue)
        {
            return m_DeviceParamList == null ? null : m_DeviceParamList.Cast<DeviceParameter>().FirstOrDefault(p => p.PortNumber == nPortValue);
        }

        PortDeviceInfo GetPortInfo(int nPortValue)
        {
            return m_PortDeviceInfoList == null ? null : m_PortDeviceInfoList.Cast<PortDeviceInfo>().FirstOrDefault(p => p.PortNumber == nPortValue);
        }

        DeviceFaultAlarmWarningAccess GetPortFaultAlarmWarningAccess(int nPortValue)
        {
            return m_DeviceFaultAlarmWarningAccessList == null ? null
                : m_DeviceFaultAlarmWarningAccessList.Cast<DeviceFaultAlarmWarningAccess>().FirstOrDefault(p => p.PortNumber == nPortValue);
        }

        DeviceParamProp GetParameterProperties(int nPortValue)
        {
            // The property list is typed, so no Cast is needed here, unlike the ArrayList lookups
            // above.
            return m_DeviceParamPropList == null ? null : m_DeviceParamPropList.FirstOrDefault(p => p.PortNumber == nPortValue);
        }

        /// <summary>The file and group list of the collection (real or virtual) the type routes to.</summary>
        DeviceFileGroup GetFileGroup(int nPortValue, ParameterType type)
        {
            PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
            // Diagnostic types have no file or group list, so they get null like an unknown port,
            // and every file and group member then returns -1.
            if (IsDisposed || portDeviceInfo == null || portDeviceInfo.UseDiagnostic(type))
                return null;
            // The port decides whether this type reads the virtual or the real collection. That
            // picks one of the two groups built per port during initialization.
            bool bVirtual = portDeviceInfo.UseVirtual(type);
            return m_DeviceFileGroupList.FirstOrDefault(f => f.PortNumber == nPortValue && f.IsVirtual == bVirtual);
        }

        void AcquisitionUpdateDisposed(object sender, EventArgs e)
        {
            // Keeps m_UpdateClasses in step when an acquisition update goes away, so that Dispose
            // does not reach it again.
            m_UpdateClasses.Remove(sender as IRAAcquisitionUpdate);
        }

        /// <summary>The status text of a port, read again only when its logic status changed.</summary>
        internal int GetCachingStatusText(int nPortValue, out string strStatusText)
        {
            // Callers get an empty text on every failure path before the cache is read.
            strStatusText = "";
            int nStatus, nFeedback;
            // The logic status is read on each call; it is the key that decides whether the cached
            // text is still current.
            if (GetLogicStatusAndFeedBack(nPortValue, out nStatus, out nFeedback) != 0)
                return -1;
            StatusTextCache cache;
            // One cache entry per port, created the first time that port is asked for.
            if (!m_StatusTextCache.TryGetValue(nPortValue, out cache))
                m_StatusTextCache[nPortValue] = cache = new StatusTextCache();
            // For example, if the last read was made at status 0x0201 and the status is still
            // 0x0201, the stored text is returned without a device read; at 0x0203 the text is
            // read again.
            if (cache.LogicStatus != nStatus)
            {
                // On failure LogicStatus is not updated, so the next call reads the text again
                // instead of trusting what is stored.
                int nResult = GetDeviceStatusText(nPortValue, out cache.StatusText);
                if (nResult != 0)
                    return nResult;
                cache.LogicStatus = nStatus;
            }
            strStatusText = cache.StatusText;
            return 0;
        }

        int Failed(Exception e, string strFunction)
        {
            // Messages pile up line by line: an empty m_strLastError gets just the message, and a
            // non-empty one gets a line break first. The caller's function name is then added
            // through the resource format.
            m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + e.Message;
            m_strLastError += string.Format(My.Resources.RADrvAPIDTResource.in_function, strFunction);
            // -2 marks an exception, which keeps it apart from the -1 that lookups and mode checks
            // return.
            return -2;
        }

        int Attribute(int nPortValue, int nAttribute, out int nValue)
        {
            nValue = 0;
            PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
            // The out value stays 0 whenever the access is disposed or the port is unknown.
            return IsDisposed || portDeviceInfo == null ? -1 : portDeviceInfo.GetAttribute(nAttribute, out nValue);
        }

        int Text(int nPortValue, int nAttribute, out string strText)
        {
            strText = null;
            PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
            return IsDisposed || portDeviceInfo == null ? -1 : portDeviceInfo.GetText(nAttribute, out strText);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // The loop runs over a copy, so entries removed from m_UpdateClasses while updates
                // are being disposed do not break the enumeration.
                foreach (IRAAcquisitionUpdate update in m_UpdateClasses.ToArray())
                    update.Dispose();
                if (m_DeviceParamList != null)
                    foreach (DeviceParameter deviceParameter in m_DeviceParamList)
                        deviceParameter.Dispose();
            }
            // The base is disposed whether or not managed objects were released above.
            base.Dispose(disposing);
        }

        /// <summary>A new access to the same schema instances, for another thread.</summary>
        public override DeviceAccess Clone()
        {
            // The clone is built from the initialized port's schema and the stored display schema,
            // and then gets this access's mode.
            DeviceAccessDT clone = new DeviceAccessDT(m_Port_SchemaDict[m_nInitializePortValue], m_nDisplaySchemaInstanceNumber, ClientAppType);
            clone.SetAccessMode(GetAccessMode());
            return clone;
        }

        #endregion

        #region Device and ports

        public override int GetPortsInUse(out int[] ArrayPorts)
        {
            ArrayPorts = new int[0];
            // Before initialization the map is null, so the caller gets an empty array and -1.
            if (IsDisposed || m_Port_SchemaDict == null)
                return -1;
            // Ports come back sorted ascending: keys {5, 0, 2} give [0, 2, 5].
            ArrayPorts = m_Port_SchemaDict.Keys.OrderBy(p => p).ToArray();
            return 0;
        }

        public override int IsDeviceOnline(out bool bDeviceIsOnline)
        {
            bDeviceIsOnline = false;
            if (IsDisposed || m_DriveDBManager == null)
                return -1;
            // Each call asks the database manager again and refreshes the cached m_bIsOnline
            // rather than returning the value from initialization.
            int nResult = m_DriveDBManager.IsOnline(out m_bIsOnline);
            bDeviceIsOnline = m_bIsOnline;
            return nResult;
        }

        public override int IsMultiDriveMode(out bool bMultiDriveMode)
        {
            bMultiDriveMode = false;
            // The multi-drive state belongs to the node, so it is read from the host port.
            PortDeviceInfo portDeviceInfo = GetPortInfo(m_nHostPort);
            return IsDisposed || portDeviceInfo == null ? -1 : portDeviceInfo.GetMultiDriveModeState(out bMultiDriveMode);
        }

        public override int GetPortValue(out int InitializePortValue)
        {
            // The stored value is handed out even on failure; a negative value counts as not set.
            InitializePortValue = m_nInitializePortValue;
            return IsDisposed || InitializePortValue < 0 ? -1 : 0;
        }

        public override int GetConnectedPortValue(out int nConnectedPortValue)
        {
            nConnectedPortValue = m_nConnectedPortValue;
            return IsDisposed || nConnectedPortValue < 0 ? -1 : 0;
        }

        /// <summary>Every port of the node is reached through the host's connection to it.</summary>
        public override int GetPortDeviceInfo(int nPortValue, out int nVendorCode, out int nFamilyCode, out int nConfigurationCode,
            out bool bCurrentNodeConnection, out string strFamilyText, out string strConfigurationText)
        {
            // This is true for any port in the map, even after disposal, because it only checks
            // the lookup.
            bCurrentNodeConnection = GetPortInfo(nPortValue) != null;
            // All five reads run even when one fails. Their results are ORed, which gives 0 only
            // when every read returned 0; for example 0 | 0 | -1 | 0 | 0 gives -1, and any nonzero
            // result becomes -1.
            int nResult = Attribute(nPortValue, 1, out nVendorCode) | Attribute(nPortValue, 2, out nFamilyCode) | Attribute(nPortValue, 3, out nConfigurationCode)
                | Text(nPortValue, 2, out strFamilyText) | Text(nPortValue, 3, out strConfigurationText);
            return nResult == 0 ? 0 : -1;
        }

        /// <summary>The host keeps no rating for a device: code 0, no text.</summary>
        public override int GetPortDeviceInfo(int nPortValue, out int nVendorCode, out int nFamilyCode, out int nConfigurationCode,
            out bool bCurrentNodeConnection, out string strFamilyText, out string strConfigurationText, out int nRatingCode, out string strRatingText)
        {
            // The rating outputs are fixed before the common reads, so they are set even when
            // those reads fail.
            nRatingCode = 0;
            strRatingText = "";
            return GetPortDeviceInfo(nPortValue, out nVendorCode, out nFamilyCode, out nConfigurationCode, out bCurrentNodeConnection, out strFamilyText, out strConfigurationText);
        }

        public override int GetPortDeviceType(int nPortValue, out bool bCurrentNodeConnection, out bool bHasRealPort, out bool bHasVirtualPort)
        {
            PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
            bCurrentNodeConnection = portDeviceInfo != null;
            // Without a known port, both port flags are false and -1 is returned.
            bHasRealPort = portDeviceInfo != null && portDeviceInfo.HasReal;
            bHasVirtualPort = portDeviceInfo != null && portDeviceInfo.HasVirtual;
            return IsDisposed || portDeviceInfo == null ? -1 : 0;
        }

        public override int GetProductRev(int nPortValue, out int nMajorRev, out int nMinorRev, out string strProductRev)
        {
            // Both revision reads run before the check; either failure gives -1.
            int nResult = Attribute(nPortValue, 7, out nMajorRev) | Attribute(nPortValue, 8, out nMinorRev);
            // The minor revision is padded to three digits: major 2 and minor 5 give "2.005". When
            // the reads fail, both out values are 0 and the text is "0.000".
            strProductRev = nMajorRev + "." + nMinorRev.ToString("000");
            return nResult == 0 ? 0 : -1;
        }

        public override int GetBrandCode(int nPortValue, out int nBrandCode) { return Attribute(nPortValue, 4, out nBrandCode); }
        public override int GetFamilyCode(int nPortValue, out int nFamilyCode) { return Attribute(nPortValue, 2, out nFamilyCode); }
        public override int GetConfigCode(int nPortValue, out int nConfigCode) { return Attribute(nPortValue, 3, out nConfigCode); }
        public override int GetCustomCode(int nPortValue, out int nCustomCode) { return Attribute(nPortValue, 5, out nCustomCode); }
        public override int GetCustomRev(int nPortValue, out int nCustomRev) { return Attribute(nPortValue, 6, out nCustomRev); }
        public override int GetDeviceFamilyText(int nPortValue, out string strFamilyText) { return Text(nPortValue, 2, out strFamilyText); }
        public override int GetDeviceConfigurationText(int nPortValue, out string strConfigurationText) { return Text(nPortValue, 3, out strConfigurationText); }
        /// <summary>
        /// This reads the status text from the port every time; GetCachingStatusText wraps it to
        /// skip reads while the logic status is unchanged.
        /// </summary>
        public override int GetDeviceStatusText(int nPortValue, out string strStatusText) { return Text(nPortValue, 5, out strStatusText); }

        public override int GetDeviceUserText(int nPortValue, out string strDeviceUserText)
        {
            strDeviceUserText = null;
            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            if (IsDisposed || objDeviceParameter == null)
                return -1;
            try
            {
                // Exceptions from the parameter object are caught and reported through Failed as
                // -2 with this function's name.
                return objDeviceParameter.GetDeviceUserText(out strDeviceUserText);
            }
            catch (Exception e)
            {
                return Failed(e, "DeviceAccessDT::GetDeviceUserText()");
            }
        }

        public override int SetDeviceUserText(int nPortValue, string strDeviceUserText)
        {
            DeviceParameter objDeviceParameter = GetPort(nPortValue);
            if (IsDisposed || objDeviceParameter == null)
                return -1;
            // The read-only check follows the lookup, so an unknown port returns -1 without adding
            // the read-only message.
            if (ReadOnlyMode)
            {
                m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }
            try
            {
                // Writing is reached only when the access is not in read-only mode and the port is
                // known.
                return objDeviceParameter.SetDeviceUserText(strDeviceUserText);
            }
            catch (Exception e)
            {
                return Failed(e, "DeviceAccessDT::SetDeviceUserText()");
            }
        }

        public override int ClearDeviceFaultOrEvent(int nPortValue)
        {
            DeviceFaultAlarmWarningAccess faultAccess = GetPortFaultAlarmWarningAccess(nPortValue);
            if (IsDisposed || faultAccess == null)
                return -1;
            if (ReadOnlyMode)
            {
                // A clear is refused in read-only mode like any other write, with the same message
                // appended.
                m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }
            return faultAccess.ClearFault();
        }

        /// <summary>The reference and feedback scale of a port, as its reference and feedback parameters describe them.</summary>
        protected override int GetReferenceOrFeedBackInfo(int nPortValue, out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo)
        {
            // The defaults are a 1:1 scale with the reference maximum at 0x7fff (32767) and the
            // feedback range ±32767. The reference minimum and both offsets are left at their
            // struct defaults.
            var info = new StructReferenceOrFeedBackInfo { nRefMultiplier = 1, nRefDivisor = 1, nRefBase = 1, nRefMaxValue = 0x7fff,
                nFeedbackMutiplier = 1, nFeedbackDivisor = 1, nFeedbackBase = 1, nFeedbackMinValue = -0x7fff, nFeedbackMaxValue = 0x7fff };
            // The out value holds the defaults before any read, so the early -1 return still gives
            // callers a usable scale.
            structRefenceFeedBackInfo = info;
            int nReference, nFeedback;
            // Port attributes 14 and 15 are used as the parameter numbers of the reference and the
            // feedback; 0 or below means none, and that half keeps its defaults.
            if (Attribute(nPortValue, 14, out nReference) != 0 || Attribute(nPortValue, 15, out nFeedback) != 0)
                return -1;
            structFullParameterInfo p;
            // If a description cannot be read, that half keeps its defaults and the method still
            // returns 0.
            if (nReference > 0 && GetFullParameterDescription(nPortValue, nReference, out p) == 0)
            {
                info.strRefUnit = p.strUnit; info.nRefMinValue = p.nMinValue; info.nRefMaxValue = p.nMaxValue;
                info.nRefMultiplier = p.nMultiplier; info.nRefDivisor = p.nDivisor; info.nRefBase = p.nBase; info.nRefOffset = p.nOffset;
            }
            if (nFeedback > 0 && GetFullParameterDescription(nPortValue, nFeedback, out p) == 0)
            {
                info.strFeedbackUnit = p.strUnit; info.nFeedbackMinValue = p.nMinValue; info.nFeedbackMaxValue = p.nMaxValue;
                info.nFeedbackMutiplier = p.nMultiplier; info.nFeedbackDivisor = p.nDivisor; info.nFeedbackBase = p.nBase; info.nFeedbackOffset = p.nOffset;
            }
            // The out value is assigned again so it carries the fields filled above; the
            // assignment at the top only covered the early return.
            structRefenceFeedBackInfo = info;
            return 0;
        }

        public override int GetReferenceOrFeedBackInfo(out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo)
        {
            // The reference and feedback scale is read from the host port and is built anew from
            // the device on every call.
            return GetReferenceOrFeedBackInfo(m_nHostPort, out structRefenceFeedBackInfo);
        }

        public override int GetReferenceOrFeedBackInfo(out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo, bool bForceRefreshRefFdbkInfo)
        {
            // Reads from the host port the same way as the overload without the flag.
            return GetReferenceOrFeedBackInfo(m_nHostPort, out structRefenceFeedBackInfo);
        }

        #endregion

        #region Parameters

        public override int GetEnumText(ParameterID parameterID, int nEnumValue, out string strEnumText)
        {
            strEnumText = null;
            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (IsDisposed || objDeviceParameter == null)
                return -1;
            try
            {
                // The parameter number and type go to the port's parameter object; an exception is
                // reported as -2.
                return objDeviceParameter.GetEnumText(parameterID.Number, parameterID.Type, nEnumValue, out strEnumText);
            }
            catch (Exception e)
            {
                return Failed(e, "DeviceAccessDT::GetEnumText()");
            }
        }

        public override int GetEnumText(int nPortValue, int nParameterNumber, int nEnumValue, out string strEnumText)
        {
            // The port and number overload always means a real parameter.
            return GetEnumText(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), nEnumValue, out strEnumText);
        }

        public override int GetDoesParameterExists(ParameterID parameterID, out bool bDoesExist)
        {
            bDoesExist = false;
            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            if (IsDisposed || objDeviceParameter == null)
                return -1;
            // Existence is answered with 0 even when the parameter does not exist; -1 only means
            // the port could not be found.
            bDoesExist = objDeviceParameter.IsValidParameter(parameterID.Number, parameterID.Type);
            return 0;
        }

        public override int GetLastParameterNumber(int nPortValue, ParameterType Type, out ParameterID lastParameter)
        {
            lastParameter = null;
            PortDeviceInfo portDeviceInfo = GetPortInfo(nPortValue);
            if (IsDisposed || portDeviceInfo == null)
                return -1;
            int nLast;
            // If the port cannot give its last number, lastParameter stays null and its error code
            // is passed on.
            int nResult = portDeviceInfo.GetLastNumber(Type, out nLast);
            if (nResult == 0)
                lastParameter = new ParameterID(nPortValue, nLast, Type);
            return nResult;
        }

        public override int GetLastParameterNumber(int nPortValue, out int nParameterNumber)
        {
            ParameterID lastParameter;
            int nResult = GetLastParameterNumber(nPortValue, ParameterType.RealParameter, out lastParameter);
            // Callers get -1 as the number whenever the lookup fails, so they need not touch the
            // null ParameterID.
            nParameterNumber = nResult == 0 ? lastParameter.Number : -1;
            return nResult;
        }

        /// <summary>
        /// The online description: value, link, limits, scaling and neighbours from the device, the
        /// descriptor attributes as the offline description reads them.
        /// </summary>
        public override int GetFullParameterDescription(ParameterID parameterID, out structFullParameterInfo structFullParameter)
        {
            structFullParameter = new structFullParameterInfo();
            structFullParameterOfflineInfo offline;
            // The offline description comes first: its error is passed on, and a parameter it
            // marks as not valid gives -1 without any online read.
            int nResult = GetFullParameterOfflineDescription(parameterID, out offline);
            if (nResult != 0 || !offline.Exists_Valid)
                return nResult != 0 ? nResult : -1;
            DeviceParameter objDeviceParameter = GetPort(parameterID.Port);
            try
            {
                uint uValue, uDefault, uMin, uMax;
                int nLink, nPrevious, nNext, nDataType;
                string strName, strUnits;
                float fMult, fDiv, fBase, fOffset;
                // Value, default, link, name, units, limits, neighbours and scaling factors all
                // come from one online read of the port's parameter object.
                nResult = objDeviceParameter.GetFullParameterDescriptionOnline(parameterID.Number, parameterID.Type, out uValue, out uDefault, out nLink, out strName, out strUnits,
                    out uMin, out uMax, out nPrevious, out nNext, out fMult, out fDiv, out fBase, out fOffset, out nDataType);
                if (nResult != 0)
                    return nResult;
                structFullParameter.strName = strName;
                structFullParameter.strUnit = strUnits;
                // The raw unsigned values are cast to int. In an unchecked context this keeps the
                // bits, so 4294967295 becomes -1.
                structFullParameter.nValue = (int)uValue;
                structFullParameter.nLinkValue = nLink;
                structFullParameter.nMinValue = (int)uMin;
                structFullParameter.nMaxValue = (int)uMax;
                structFullParameter.nDefaultValue = (int)uDefault;
                // Scaling factors are truncated toward zero when converted from float, so 12.7
                // becomes 12.
                structFullParameter.nMultiplier = (int)fMult;
                structFullParameter.nDivisor = (int)fDiv;
                structFullParameter.nBase = (int)fBase;
                structFullParameter.nOffset = (int)fOffset;
                structFullParameter.nPreviousParameterNumber = nPrevious;
                structFullParameter.nNextParameterNumber = nNext;
                // The descriptor attributes come from the offline read, not the online one.
                structFullParameter.descriptorAttributes = offline.descriptorAttributes;
                structFullParameter.extendedDescriptorAttributes = offline.extendedDescriptorAttributes;
                structFullParameter.Exists_Valid = true;
                return 0;
            }
            catch (Exception e)
            {
                return Failed(e, "DeviceAccessDT::GetFullParameterDescription()");
            }
        }

        public override int GetFullParameterDescription(int nPortValue, int nParameterNumber, out structFullParameterInfo structFullParameter)
        {
            return GetFullParameterDescription(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out structFullParameter);
        }

        public override int GetNonValueOnlineParameterInfo(ParameterID parameterID, out structFullParameterInfo structFullParameter)
        {
            // Non-value info is served by the full description, so a device value is read here as
            // well.
            return GetFullParameterDescription(parameterID, out structFullParameter);
        }

        public override int GetDescriptorAttributes(int nPortValue, int nParameterNumber, out structParameterDescriptorAttributes DescriptorAttributes)
        {
            structFullParameterOfflineInfo offline;
            int nResult = GetFullParameterOfflineDescription(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out offline);
            // The attributes are copied out even when the offline read failed. The call returns
            // the read's error, -1 for an invalid parameter, or 0.
            DescriptorAttributes = offline.descriptorAttributes;
            return nResult == 0 && !offline.Exists_Valid ? -1 : nResult;
        }

        #endregion

        #region Files and groups

        public override int GetFileCount(int nPortValue, ParameterType Type, out int nFileCount)
        {
            nFileCount = 0;
            // GetFileGroup returns null for an unknown port, a disposed access or a diagnostic
            // type; all three give -1 with a count of 0.
            DeviceFileGroup fileGroup = GetFileGroup(nPortValue, Type);
            return fileGroup == null ? -1 : fileGroup.GetFileCount(out nFileCount);
        }

        public override int GetFileName(int nPortValue, ParameterType Type, int nFileNumber, out string strFileName)
        {
            strFileName = "";
            DeviceFileGroup fileGroup = GetFileGroup(nPortValue, Type);
            return fileGroup == null ? -1 : fileGroup.GetFileName(nFileNumber, out strFileName);
        }

        public override int GetGroupCount(int nPortValue, ParameterType Type, int nFileNumber, out int nGroupCount)
        {
            nGroupCount = 0;
            DeviceFileGroup fileGroup = GetFileGroup(nPortValue, Type);
            return fileGroup == null ? -1 : fileGroup.GetGroupCount(nFileNumber, out nGroupCount);
        }

        public override int GetGroupName(int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber, out string strGroupName)
        {
            strGroupName = "";
            DeviceFileGroup fileGroup = GetFileGroup(nPortValue, Type);
            return fileGroup == null ? -1 : fileGroup.GetGroupName(nFileNumber, nGroupNumber, out strGroupName);
        }

        public override int GetGroupParameters(int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber, out ParameterID[] parameterIDs)
        {
            int[] numbers;
            int nResult = GetGroupParameters(nPortValue, Type, nFileNumber, nGroupNumber, out numbers);
            // The helper starts numbers as an empty array, so a failed lookup gives an empty
            // ParameterID array together with the error code.
            parameterIDs = numbers.Select(n => new ParameterID(nPortValue, n, Type)).ToArray();
            return nResult;
        }

        int GetGroupParameters(int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber, out int[] ParameterNumbers)
        {
            // The out array starts empty, so callers never see it unassigned even when no group
            // list exists.
            ParameterNumbers = new int[0];
            DeviceFileGroup fileGroup = GetFileGroup(nPortValue, Type);
            return fileGroup == null ? -1 : fileGroup.GetGroupParameters(nFileNumber, nGroupNumber, out ParameterNumbers);
        }

        /// <summary>
        /// The overloads without a type all read the real file and group collections.
        /// </summary>
        public override int GetFileCount(int nPortValue, out int nFileCount) { return GetFileCount(nPortValue, ParameterType.RealParameter, out nFileCount); }
        public override int GetFileName(int nPortValue, int nFileNumber, out string strFileName) { return GetFileName(nPortValue, ParameterType.RealParameter, nFileNumber, out strFileName); }
        public override int GetGroupCount(int nPortValue, int nFileNumber, out int nGroupCount) { return GetGroupCount(nPortValue, ParameterType.RealParameter, nFileNumber, out nGroupCount); }
        public override int GetGroupName(int nPortValue, int nFileNumber, int nGroupNumber, out string strGroupName) { return GetGroupName(nPortValue, ParameterType.RealParameter, nFileNumber, nGroupNumber, out strGroupName); }
        public override int GetGroupParameters(int nPortValue, int nFileNumber, int nGroupNumber, out int[] ParameterNumbers) { return GetGroupParameters(nPortValue, ParameterType.RealParameter, nFileNumber, nGroupNumber, out ParameterNumbers); }

        #endregion

        #region Drive control

        public override int SetControlState(int nApplicationTimeOutValue)
        {
            if (IsDisposed || m_DeviceControlState == null)
                return -1;
            // The timeout is stored before the control state is called, so it is kept even when
            // that call fails.
            m_nTimeOutValue = nApplicationTimeOutValue;
            return m_DeviceControlState.SetControlState(nApplicationTimeOutValue);
        }

        public override int SetLogicCommandAndReference(int nLogicCommandValue, int nReferenceValue)
        {
            if (IsDisposed || m_DeviceControlState == null)
                return -1;
            // Writing a command and reference is a write, so it is refused in read-only mode with
            // the usual message appended.
            if (ReadOnlyMode)
            {
                m_strLastError += (m_strLastError.Length > 0 ? Environment.NewLine : "") + My.Resources.RADrvAPIDTResource.read_only;
                return -1;
            }
            return m_DeviceControlState.SetLogicCommandAndReference(nLogicCommandValue, nReferenceValue);
        }

        public override int GetLogicStatusAndFeedBack(int nPort, out int nLogicStatusValue, out int nFeedBackValue)
        {
            nLogicStatusValue = nFeedBackValue = 0;
            // The port must be in the map, because its schema number is what the control state is
            // asked for; an unknown port gives -1 and zero outputs.
            if (IsDisposed || m_DeviceControlState == null || !m_Port_SchemaDict.ContainsKey(nPort))
                return -1;
            return m_DeviceControlState.GetLogicStatusAndFeedBack(m_Port_SchemaDict[nPort], out nLogicStatusValue, out nFeedBackValue);
        }

        public override int GetLogicStatusAndFeedBack(out int nLogicStatusValue, out int nFeedBackValue)
        {
            // Without a port, status and feedback are read for the host port.
            return GetLogicStatusAndFeedBack(m_nHostPort, out nLogicStatusValue, out nFeedBackValue);
        }

        #endregion
    }
}
