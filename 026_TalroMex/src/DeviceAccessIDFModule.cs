/*
 * Implements the parameter, file and group, identity, status and generic-message calls of
 * DeviceAccess once for both the DSI and DPI families. Each subclass supplies only the port
 * lookup, raw value reads and writes, status reads and scaling. A parameter ID resolves by first
 * confirming that its port has a device, then finding the item in the module's parameter list by
 * kind and number. Files and groups are rebuilt from that list's descriptors on each call, in list
 * order. Most failures go through Fail, which sets m_strLastError and returns -1; enum text
 * lookups return 5 instead.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RA.IDF.BasicObjects;
using RA.IDF.DataModel;

namespace TalroMex
{
    /// <summary>
    /// The DeviceAccess members the DSI and DPI access classes share, over the IDF module's parameter
    /// list and device info. Each family says how it reads and writes internal values and the network IO.
    /// Failures return -1 with LastError set.
    /// </summary>
    [Serializable]
    public abstract class DeviceAccessIDFModule<TItem> : DeviceAccessIDF where TItem : class, IParameterItem
    {
        protected DeviceAccessIDFModule(Module idfModule, eClientApp New_eClientApp) : base(idfModule, New_eClientApp)
        {
        }

        #region What each family does

        /// <summary>Ports of the module's devices.</summary>
        protected abstract IEnumerable<int> Ports { get; }

        /// <summary>Device info of a port, null when the module has no device there.</summary>
        protected abstract IDeviceInfo GetDeviceInfo(int nPortValue);

        /// <summary>
        /// Implementations return the read's ResultInfo and leave nValue at 0 when the read fails.
        /// </summary>
        protected abstract ResultInfo ReadInternal(TItem item, out int nValue);

        protected abstract ResultInfo WriteInternal(TItem item, int nValue);

        /// <summary>Reads the logic status, feedback and status text of a port's device.</summary>
        protected abstract ResultInfo ReadStatus(int nPortValue, out int nStatus, out int nFeedback, out string strStatusText);

        /// <summary>The descriptor that scales the reference (or the feedback) of a port's device.</summary>
        protected abstract ParameterDescriptor GetScale(int nPortValue, bool bReference);

        #endregion

        #region Helpers

        /// <summary>
        /// Fetched from the module data on every access rather than cached.
        /// </summary>
        IParameterList<TItem> Items
        {
            get { return m_BaseModule.Data_GetValue<IParameterList<TItem>>(); }
        }

        /// <summary>
        /// Maps a caller's parameter type to the list's kind: VirtualParameter to Host, either
        /// diagnostic type to Diagnostic, and any other type, RealParameter included, to Parameter.
        /// </summary>
        static ParameterKind KindOf(ParameterType type)
        {
            return type == ParameterType.VirtualParameter ? ParameterKind.Host
                : type == ParameterType.RealDiagnostic || type == ParameterType.VirtualDiagnostic ? ParameterKind.Diagnostic : ParameterKind.Parameter;
        }

        /// <summary>
        /// Inverse of KindOf for items; a Diagnostic kind always comes back as RealDiagnostic, so
        /// VirtualDiagnostic does not survive a round trip.
        /// </summary>
        static ParameterType TypeOf(ParameterKind kind)
        {
            return kind == ParameterKind.Host ? ParameterType.VirtualParameter : kind == ParameterKind.Diagnostic ? ParameterType.RealDiagnostic : ParameterType.RealParameter;
        }

        /// <summary>
        /// Records the message for LastError and returns -1, so callers can return its result
        /// directly.
        /// </summary>
        int Fail(string strError)
        {
            m_strLastError = strError;
            return -1;
        }

        int Result(ResultInfo result, ParameterID parameterID)
        {
            // Turns a failed result into -1 with a message such as 'Port 1, parameter 20: '
            // followed by the library's error text.
            return result.IsSuccess ? RADSDK_SUCCESS : Fail("Port " + parameterID.Port + ", parameter " + parameterID.Number + ": " + result.ErrorMessage.Message);
        }

        /// <summary>
        /// Returns null, with nResult -1 and LastError set, when the ID does not resolve.
        /// </summary>
        TItem Find(ParameterID parameterID, out int nResult)
        {
            TItem item;
            nResult = GetParDiag(parameterID, out item) ? RADSDK_SUCCESS : Fail("Port " + parameterID.Port + ", parameter " + parameterID.Number + ": no such parameter");
            return item;
        }

        /// <summary>
        /// Returns null, with nResult -1 and 'No device at port n', when the subclass has no device
        /// on that port.
        /// </summary>
        IDeviceInfo Device(int nPortValue, out int nResult)
        {
            IDeviceInfo info = GetDeviceInfo(nPortValue);
            nResult = info == null ? Fail("No device at port " + nPortValue) : RADSDK_SUCCESS;
            return info;
        }

        /// <summary>The item of a parameter ID of one of the module's ports.</summary>
        protected internal bool GetParDiag(ParameterID parameterID, out TItem item)
        {
            // item is cleared first so that it is null whenever a check short-circuits; the port
            // only gates the lookup, because the item is then found by kind and number in the
            // module-wide list.
            item = null;
            return parameterID != null && GetDeviceInfo(parameterID.Port) != null && Items.TryGetItem(KindOf(parameterID.Type), parameterID.Number, out item);
        }

        /// <summary>The parameter ID of an item (on the module's first port).</summary>
        protected internal bool GetParameter(TItem item, out ParameterID parameterID)
        {
            // Every item maps to the first port that Ports yields, whatever port it was looked up
            // through; with no item the ID is null and the result is false.
            parameterID = item == null ? null : new ParameterID(Ports.First(), item.Descriptor.Number, TypeOf(item.Descriptor.Kind));
            return item != null;
        }

        /// <summary>(file, group) of the parameters of one type, in the order of their first parameter.</summary>
        string[][] Groups(ParameterType type)
        {
            ParameterKind kind = KindOf(type);
            // Items with an empty File are dropped. The key joins file and group with a newline so
            // that pairs like (A, BC) and (AB, C) stay apart, and First keeps each pair where it
            // first appears. Example: items in (F1,G1), (F1,G2), (F1,G1), (F2,G1) give three pairs
            // in that order.
            return Items.Where(i => i.Descriptor.Kind == kind && i.Descriptor.File != "").Select(i => new[] { i.Descriptor.File, i.Descriptor.Group })
                .GroupBy(g => g[0] + "\n" + g[1]).Select(g => g.First()).ToArray();
        }

        static structParameterDescriptorAttributes Attributes(ParameterDescriptor d)
        {
            var a = new structParameterDescriptorAttributes();
            // Float and bit-enum descriptors are checked first; otherwise the smallest integer
            // type that holds the range wins. Example: unsigned with Max 1000 gives Uint16 and Max
            // 70000 gives Uint32; signed -100..100 gives Int16, while Min -40000 gives Int32.
            a.nParameterDataType = d.IsFloat ? eRADrvDataType.eRADrvFloat32 : d.BitEnum ? eRADrvDataType.eRADrvBitEnum16
                : !d.Signed ? ((uint)d.Max <= ushort.MaxValue ? eRADrvDataType.eRADrvUint16 : eRADrvDataType.eRADrvUint32)
                : (d.Min >= short.MinValue && d.Max <= short.MaxValue ? eRADrvDataType.eRADrvInt16 : eRADrvDataType.eRADrvInt32);
            a.nParameterDecimalDigits = d.Decimals;
            a.bParameterSignedType = d.Signed;
            a.bParameterWritableType = d.Writable;
            a.bParameterHiddenType = d.Hidden;
            a.bParameterEnumTextType = d.EnumTexts.Length > 0;
            a.bParameterEnhancedBitEnumType = d.BitEnum;
            a.bParameterLinkSinkType = d.Linkable;
            return a;
        }

        #endregion

        #region Parameter values

        public override int GetParameterValue(ParameterID parameterID, out int nParameterValue)
        {
            int nResult;
            TItem item = Find(parameterID, out nResult);
            // The value is 0 whenever the method fails, whether the lookup or the read failed.
            nParameterValue = 0;
            return item == null ? nResult : Result(ReadInternal(item, out nParameterValue), parameterID);
        }

        public override int SetParameterValue(ParameterID parameterID, int nParameterValue)
        {
            int nResult;
            TItem item = Find(parameterID, out nResult);
            if (item == null)
                return nResult;
            // The ID is checked first, so an unknown parameter reports 'no such parameter' even in
            // read-only mode; either read-only flag blocks the write.
            if (ReadOnlyMode || IsDeviceReadOnly())
                return Fail("The device is open read only");
            return Result(WriteInternal(item, nParameterValue), parameterID);
        }

        public override int GetParameterEngineerValueString(ParameterID parameterID, out string strParameterEngineerValue)
        {
            int nValue;
            strParameterEngineerValue = "";
            int nResult = GetParameterValue(parameterID, out nValue);
            // Reads the raw value, then scales it through the descriptor; a failed read leaves the
            // string empty.
            return nResult != RADSDK_SUCCESS ? nResult : ConvertParameterInternalValueToEngineer(parameterID, nValue, out strParameterEngineerValue);
        }

        public override int SetParameterEngineerValueString(ParameterID parameterID, string strParameterEngineerValue)
        {
            int nValue;
            int nResult = ConvertParameterEngineerValueStringToInternal(parameterID, strParameterEngineerValue, out nValue);
            // Parsing happens before any write, so text that does not parse never reaches the
            // device.
            return nResult != RADSDK_SUCCESS ? nResult : SetParameterValue(parameterID, nValue);
        }

        public override int ConvertParameterInternalValueToEngineer(ParameterID parameterID, int nParameterValue, out string strParameterEngineerValue)
        {
            int nResult;
            TItem item = Find(parameterID, out nResult);
            // The descriptor scales the number without contacting the device.
            strParameterEngineerValue = item == null ? "" : item.Descriptor.ToScaled(nParameterValue);
            return nResult;
        }

        public override int ConvertParameterEngineerValueStringToInternal(ParameterID parameterID, string strParameterEngineerValue, out int nParameterValue)
        {
            int nResult;
            TItem item = Find(parameterID, out nResult);
            nParameterValue = 0;
            // Returns Find's -1 when the ID is unknown, success when parsing works, and a 'not a
            // value' failure otherwise.
            if (item == null || item.Descriptor.TryParseScaled(strParameterEngineerValue, out nParameterValue))
                return nResult;
            return Fail("Port " + parameterID.Port + ", parameter " + parameterID.Number + ": '" + strParameterEngineerValue + "' is not a value");
        }

        public override int GetEnumText(ParameterID parameterID, int nEnumValue, out string strEnumText)
        {
            int nResult;
            TItem item = Find(parameterID, out nResult);
            string[] texts = item == null ? new string[0] : item.Descriptor.EnumTexts;
            strEnumText = nEnumValue >= 0 && nEnumValue < texts.Length ? texts[nEnumValue] : "";
            // An index outside the text array, or an empty text, returns 5 without setting
            // LastError. Example: with three texts, value 3 gives an empty string and 5.
            return item == null ? nResult : strEnumText == "" ? 5 : RADSDK_SUCCESS;
        }

        #endregion

        #region Parameter descriptions

        public override int GetFullParameterDescription(ParameterID parameterID, out structFullParameterInfo structFullParameter)
        {
            int nResult = GetNonValueOnlineParameterInfo(parameterID, out structFullParameter);
            if (nResult == RADSDK_SUCCESS)
            {
                nResult = GetParameterValue(parameterID, out structFullParameter.nValue);
                // The link read's result code is discarded, so a failed link read does not change
                // the code this method returns.
                GetParameterLinkValue(parameterID, out structFullParameter.nLinkValue);
            }
            return nResult;
        }

        public override int GetNonValueOnlineParameterInfo(ParameterID parameterID, out structFullParameterInfo structFullParameter)
        {
            structFullParameter = default(structFullParameterInfo);
            int nResult;
            TItem item = Find(parameterID, out nResult);
            if (item == null)
                return nResult;
            ParameterDescriptor d = item.Descriptor;
            TItem[] all = Items.Where(i => i.Descriptor.Kind == d.Kind).ToArray();
            int n = Array.IndexOf(all, item);
            // Exists_Valid is set only once the item is found; a failed lookup returns the
            // all-default struct.
            structFullParameter.Exists_Valid = true;
            structFullParameter.strName = d.Name;
            structFullParameter.strUnit = d.Units;
            structFullParameter.nMinValue = d.Min;
            structFullParameter.nMaxValue = d.Max;
            structFullParameter.nDefaultValue = d.Default;
            structFullParameter.nMultiplier = (int)d.Multiplier;
            structFullParameter.nDivisor = (int)d.Divisor;
            structFullParameter.nBase = (int)d.Base;
            structFullParameter.nOffset = (int)d.Offset;
            // Neighbours are positions in the list filtered to the same kind, not numbers plus or
            // minus one. Example: kind numbers 1, 2 and 5 give 2 a next of 5 and a previous of 1;
            // the first and last entries report 0 for the missing side.
            structFullParameter.nNextParameterNumber = n + 1 < all.Length ? all[n + 1].Descriptor.Number : 0;
            structFullParameter.nPreviousParameterNumber = n > 0 ? all[n - 1].Descriptor.Number : 0;
            structFullParameter.descriptorAttributes = Attributes(d);
            return RADSDK_SUCCESS;
        }

        public override int GetDescriptorAttributes(int nPortValue, int nParameterNumber, out structParameterDescriptorAttributes DescriptorAttributes)
        {
            int nResult;
            // The ID is always built as RealParameter, so only Parameter-kind items are found
            // here, never host or diagnostic ones.
            TItem item = Find(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out nResult);
            DescriptorAttributes = item == null ? default(structParameterDescriptorAttributes) : Attributes(item.Descriptor);
            return nResult;
        }

        public override int GetDoesParameterExists(ParameterID parameterID, out bool bDoesExist)
        {
            TItem item;
            // Always succeeds; an unknown port or number only sets bDoesExist to false.
            bDoesExist = GetParDiag(parameterID, out item);
            return RADSDK_SUCCESS;
        }

        public override int GetLastParameterNumber(int nPortValue, ParameterType Type, out ParameterID lastParameter)
        {
            int nResult;
            ParameterKind kind = KindOf(Type);
            // Last in list order, not the highest number; the ID still carries number 0 when the
            // port has no device or there is no item of that kind.
            TItem last = Device(nPortValue, out nResult) == null ? null : Items.LastOrDefault(i => i.Descriptor.Kind == kind);
            lastParameter = new ParameterID(nPortValue, last == null ? 0 : last.Descriptor.Number, Type);
            return nResult;
        }

        public override int GetFileCount(int nPortValue, ParameterType Type, out int nFileCount)
        {
            int nResult;
            // Counts the distinct file names among the (file, group) pairs of that type.
            nFileCount = Device(nPortValue, out nResult) == null ? 0 : Groups(Type).Select(g => g[0]).Distinct().Count();
            return nResult;
        }

        public override int GetFileName(int nPortValue, ParameterType Type, int nFileNumber, out string strFileName)
        {
            int nResult;
            string[] files = Device(nPortValue, out nResult) == null ? new string[0] : Groups(Type).Select(g => g[0]).Distinct().ToArray();
            strFileName = nFileNumber >= 0 && nFileNumber < files.Length ? files[nFileNumber] : "";
            // Files are numbered from 0 in order of first appearance; an out-of-range number fails
            // with 'No file n', unless the device check has already failed.
            return nResult != RADSDK_SUCCESS || strFileName != "" ? nResult : Fail("No file " + nFileNumber);
        }

        public override int GetGroupCount(int nPortValue, ParameterType Type, int nFileNumber, out int nGroupCount)
        {
            string strFile;
            int nResult = GetFileName(nPortValue, Type, nFileNumber, out strFile);
            // Counted even when GetFileName failed: strFile is then empty, and Groups drops empty
            // files, so the count is 0.
            nGroupCount = Groups(Type).Count(g => g[0] == strFile);
            return nResult;
        }

        public override int GetGroupName(int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber, out string strGroupName)
        {
            string strFile;
            int nResult = GetFileName(nPortValue, Type, nFileNumber, out strFile);
            string[] groups = Groups(Type).Where(g => g[0] == strFile).Select(g => g[1]).ToArray();
            bool bExists = nGroupNumber >= 0 && nGroupNumber < groups.Length;
            strGroupName = bExists ? groups[nGroupNumber] : "";
            // Group numbers run from 0 within the file, in order of first appearance; device and
            // file failures are reported before a bad group number.
            return nResult != RADSDK_SUCCESS || bExists ? nResult : Fail("No group " + nGroupNumber);
        }

        public override int GetGroupParameters(int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber, out ParameterID[] parameterIDs)
        {
            string strFile, strGroup;
            int nResult = GetFileName(nPortValue, Type, nFileNumber, out strFile);
            // File and group are validated through the same getters, so a bad index fails with
            // their message; strGroup is set to empty on the other path so it is assigned for the
            // filter below.
            if (nResult == RADSDK_SUCCESS)
                nResult = GetGroupName(nPortValue, Type, nFileNumber, nGroupNumber, out strGroup);
            else
                strGroup = "";
            ParameterKind kind = KindOf(Type);
            // Returns IDs in list order on the requested port and type; any earlier failure gives
            // an empty array.
            parameterIDs = nResult != RADSDK_SUCCESS ? new ParameterID[0] : Items
                .Where(i => i.Descriptor.Kind == kind && i.Descriptor.File == strFile && i.Descriptor.Group == strGroup)
                .Select(i => new ParameterID(nPortValue, i.Descriptor.Number, Type)).ToArray();
            return nResult;
        }

        #endregion

        #region Device identity and state

        public override int GetPortsInUse(out int[] ArrayPorts)
        {
            // Sorted ascending, while GetPortValue takes the first port that Ports yields, as it
            // comes.
            ArrayPorts = Ports.OrderBy(p => p).ToArray();
            return RADSDK_SUCCESS;
        }

        public override int GetPortValue(out int InitializePortValue)
        {
            // With an empty Ports, First throws InvalidOperationException.
            InitializePortValue = Ports.First();
            return RADSDK_SUCCESS;
        }

        public override int GetPortDeviceInfo(int nPortValue, out int nVendorCode, out int nFamilyCode, out int nConfigurationCode, out bool bCurrentNodeConnection, out string strFamilyText, out string strConfigurationText)
        {
            int nRatingCode;
            string strRatingText;
            // Delegates to the nine-argument overload and drops the rating values.
            return GetPortDeviceInfo(nPortValue, out nVendorCode, out nFamilyCode, out nConfigurationCode, out bCurrentNodeConnection, out strFamilyText, out strConfigurationText, out nRatingCode, out strRatingText);
        }

        public override int GetPortDeviceInfo(int nPortValue, out int nVendorCode, out int nFamilyCode, out int nConfigurationCode, out bool bCurrentNodeConnection, out string strFamilyText, out string strConfigurationText, out int nRatingCode, out string strRatingText)
        {
            int nResult;
            IDeviceInfo info = Device(nPortValue, out nResult);
            // An unknown port yields an empty DeviceIdentity, so the codes come out as its
            // defaults and the texts as empty strings through the null checks below.
            DeviceIdentity id = info == null ? new DeviceIdentity() : info.Identity;
            nVendorCode = id.Vendor;
            nFamilyCode = id.Family;
            nConfigurationCode = id.Config;
            // Connected only when the device exists and the node's connection reports online.
            bCurrentNodeConnection = info != null && m_BaseNode.Connection.IsOnline;
            strFamilyText = id.FamilyText ?? "";
            strConfigurationText = id.ConfigText ?? "";
            // Rating is not taken from the identity: it is always 0 and empty.
            nRatingCode = 0;
            strRatingText = "";
            return nResult;
        }

        public override int GetPortDeviceType(int nPortValue, out bool bCurrentNodeConnection, out bool bHasRealPort, out bool bHasVirtualPort)
        {
            int nResult;
            bHasRealPort = Device(nPortValue, out nResult) != null;
            bCurrentNodeConnection = bHasRealPort && m_BaseNode.Connection.IsOnline;
            // A real port means the device exists; a virtual port is reported when the module's
            // list holds any Host-kind item.
            bHasVirtualPort = bHasRealPort && Items.Any(i => i.Descriptor.Kind == ParameterKind.Host);
            return nResult;
        }

        public override int GetPortDeviceSupportBits(int nPortValue, bool bVirtual, out ProductOptionSupportBits supportBits)
        {
            int nResult;
            supportBits = new ProductOptionSupportBits();
            // Only the diagnostic flag is set: true when the device exists and the list holds any
            // Diagnostic-kind item; bVirtual is not consulted.
            supportBits.DiagnosticClassSupported = Device(nPortValue, out nResult) != null && Items.Any(i => i.Descriptor.Kind == ParameterKind.Diagnostic);
            return nResult;
        }

        public override int GetPortDeviceExtendedSupportBits(int nPortValue, bool bVirtual, out ExtendedProductOptionSupportBits extendedSupportBits)
        {
            int nResult;
            // Only validates the port; the support bits stay at their defaults.
            Device(nPortValue, out nResult);
            extendedSupportBits = new ExtendedProductOptionSupportBits();
            return nResult;
        }

        /// <summary>Runs a read of one identity value of a port's device.</summary>
        int Identity<T>(int nPortValue, Func<DeviceIdentity, T> get, out T value)
        {
            int nResult;
            IDeviceInfo info = Device(nPortValue, out nResult);
            // On an unknown port the value is default(T): 0 for codes, null for texts.
            value = info == null ? default(T) : get(info.Identity);
            return nResult;
        }

        public override int GetProductRev(int nPortValue, out int nMajorRev, out int nMinorRev, out string strProductRev)
        {
            Identity(nPortValue, id => id.MinorRev, out nMinorRev);
            int nResult = Identity(nPortValue, id => id.MajorRev, out nMajorRev);
            // Minor is read first, and only the major read's result is returned; both check the
            // same port. Example: major 3 and minor 5 give '3.005'.
            strProductRev = nMajorRev + "." + nMinorRev.ToString("000");
            return nResult;
        }

        public override int GetBrandCode(int nPortValue, out int nBrandCode) { return Identity(nPortValue, id => id.Brand, out nBrandCode); }
        public override int GetFamilyCode(int nPortValue, out int nFamilyCode) { return Identity(nPortValue, id => id.Family, out nFamilyCode); }
        public override int GetConfigCode(int nPortValue, out int nConfigCode) { return Identity(nPortValue, id => id.Config, out nConfigCode); }
        public override int GetCustomCode(int nPortValue, out int nCustomCode) { return Identity(nPortValue, id => id.Custom, out nCustomCode); }
        public override int GetCustomRev(int nPortValue, out int nCustomRev) { return Identity(nPortValue, id => id.CustomRev, out nCustomRev); }
        /// <summary>
        /// These texts pass through unchanged and may be null, unlike in GetPortDeviceInfo, which
        /// replaces null with an empty string.
        /// </summary>
        public override int GetDeviceFamilyText(int nPortValue, out string strFamilyText) { return Identity(nPortValue, id => id.FamilyText, out strFamilyText); }
        public override int GetDeviceConfigurationText(int nPortValue, out string strConfigurationText) { return Identity(nPortValue, id => id.ConfigText, out strConfigurationText); }
        public override int GetDeviceUserText(int nPortValue, out string strDeviceUserText) { return Identity(nPortValue, id => id.UserText, out strDeviceUserText); }

        public override int GetDeviceStatusText(int nPortValue, out string strStatusText)
        {
            int nStatus, nFeedback;
            return GetStatus(nPortValue, out nStatus, out nFeedback, out strStatusText);
        }

        /// <summary>
        /// Outputs are cleared before any check, so every failure path returns 0 and an empty text;
        /// the device check guards ReadStatus, which the subclasses call without their own null
        /// check.
        /// </summary>
        int GetStatus(int nPortValue, out int nStatus, out int nFeedback, out string strStatusText)
        {
            int nResult;
            nStatus = nFeedback = 0;
            strStatusText = "";
            if (Device(nPortValue, out nResult) == null)
                return nResult;
            ResultInfo result = ReadStatus(nPortValue, out nStatus, out nFeedback, out strStatusText);
            // A subclass failure is reported as 'Port n: ' followed by the library message.
            return result.IsSuccess ? RADSDK_SUCCESS : Fail("Port " + nPortValue + ": " + result.ErrorMessage.Message);
        }

        public override int GetLogicStatusAndFeedBack(int nPort, out int nLogicStatusValue, out int nFeedBackValue)
        {
            string strStatusText;
            return GetStatus(nPort, out nLogicStatusValue, out nFeedBackValue, out strStatusText);
        }

        public override int GetLogicStatusAndFeedBack(int nPort, out int nLogicStatusValue, out float fFeedBackValue)
        {
            int nFeedBackValue;
            int nResult = GetLogicStatusAndFeedBack(nPort, out nLogicStatusValue, out nFeedBackValue);
            // The integer feedback is widened to float without any scaling.
            fFeedBackValue = nFeedBackValue;
            return nResult;
        }

        /// <summary>The reference and feedback limits and scaling of a port's device.</summary>
        protected override int GetReferenceOrFeedBackInfo(int nPortValue, out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo)
        {
            int nResult;
            structRefenceFeedBackInfo = new StructReferenceOrFeedBackInfo();
            if (Device(nPortValue, out nResult) == null)
                return nResult;
            // Both descriptors come from the subclass's network IO; the port is checked first
            // because the subclasses look it up without a guard.
            ParameterDescriptor r = GetScale(nPortValue, true), f = GetScale(nPortValue, false);
            structRefenceFeedBackInfo = new StructReferenceOrFeedBackInfo
            {
                strRefUnit = r.Units, nRefMinValue = r.Min, nRefMaxValue = r.Max, BOOLArrayRefDescriptor = r.Decimals << 12,
                nRefMultiplier = (int)r.Multiplier, nRefDivisor = (int)r.Divisor, nRefBase = (int)r.Base, nRefOffset = (int)r.Offset,
                strFeedbackUnit = f.Units, nFeedbackMinValue = f.Min, nFeedbackMaxValue = f.Max, BOOLArrayFeedbackDescriptor = f.Decimals << 12,
                nFeedbackMutiplier = (int)f.Multiplier, nFeedbackDivisor = (int)f.Divisor, nFeedbackBase = (int)f.Base, nFeedbackOffset = (int)f.Offset
            };
            return RADSDK_SUCCESS;
        }

        public override int SendGeneric(int nPortValue, bool bPortIsVirtual, int nService, int nClass, int nInstance, int nAttribute, ref byte[] DataArray, ref int nDataSize)
        {
            int nResult;
            IDeviceInfo info = Device(nPortValue, out nResult);
            if (info == null)
                return nResult;
            // Only the first nDataSize bytes are sent; Take stops at the array's end if nDataSize
            // is larger, and a null array sends null.
            ResponseMessage<byte[]> response = info.SendMessage(nService, nClass, nInstance, nAttribute, DataArray == null ? null : DataArray.Take(nDataSize).ToArray());
            if (!response.ResultInfo.IsSuccess)
                return Fail(response.ResultInfo.ErrorMessage.Message);
            // The caller's buffer is reused when it is long enough and replaced otherwise; bytes
            // past the response in a reused buffer keep their old values, and nDataSize reports
            // the response length.
            if (DataArray == null || DataArray.Length < response.ResponseData.Length)
                DataArray = new byte[response.ResponseData.Length];
            response.ResponseData.CopyTo(DataArray, 0);
            nDataSize = response.ResponseData.Length;
            return RADSDK_SUCCESS;
        }

        #endregion

        /// <summary>Another access object on the same module and device, of the same class and access mode.</summary>
        public override DeviceAccess Clone()
        {
            // A shallow copy: the clone shares the port maps and the module and node references
            // with this object, so a change to a shared map shows in both.
            return (DeviceAccess)MemberwiseClone();
        }
    }
}
