/*
 * Implements the device access API over the Drive registry. Each call resolves its port with
 * Drive.ByPort, finds the parameter by number and kind letter, and returns the drive's int result
 * code; when that code is not Ok, Result stores a readable message in m_strLastError. Parameter
 * types collapse to three kind letters through Kind. File and group lists are rebuilt on each call
 * from each parameter's file and group extras. Writes and links are refused in read-only mode, and
 * a successful link raises LinkWrittenEvent. One CentralUpdateDE is shared by all instances
 * through a static field: it is created on the first acquisition request and dropped on
 * disconnect.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DriveStub;
using ZenmeTro;

namespace RADrvAPIDE
{
    /// <summary>
    /// A link was written: Sink now takes its value from Source.
    /// </summary>
    public class LinkChangedEventArgs : EventArgs
    {
        /// <summary>
        /// Both fields are readonly and set only by the constructor, so a handler sees exactly the
        /// pair that was written.
        /// </summary>
        public readonly ParameterID Sink, Source;

        public LinkChangedEventArgs(ParameterID sink, ParameterID source)
        {
            Sink = sink;
            Source = source;
        }
    }

    /// <summary>
    /// The DE access path: the DeviceAccess members mapped onto the drive the host connects at a port
    /// (here the drive stand-in, DriveStub.Drive, registered by its ports).
    /// </summary>
    public class DeviceAccessDE : DeviceAccess
    {
        /// <summary>
        /// Static, so every instance on every port shares one central update.
        /// GetNewAcquisitionUpdate creates it on demand, and DriveExplorerDisconnected disposes and
        /// clears it.
        /// </summary>
        static CentralUpdateDE s_CentralUpdate;
        /// <summary>
        /// The port this instance was opened at. Members without a port argument, such as
        /// IsDeviceOnline, SetLogicCommandAndReference and GetProtocol, act on it.
        /// </summary>
        readonly int m_nPort;

        /// <summary>
        /// Raised only by Link, and only after the drive accepted the link with Ok.
        /// </summary>
        public event EventHandler<LinkChangedEventArgs> LinkWrittenEvent;

        public DeviceAccessDE(int nPort, eClientApp eApp) : base(eApp)
        {
            // Construction fails at once for an unregistered port. Later calls that dereference
            // Drive.ByPort(m_nPort) without a null check rely on this, for as long as the drive
            // stays registered.
            if (Drive.ByPort(nPort) == null)
                throw new InvalidOperationException("No drive at port " + nPort);
            m_nPort = nPort;
        }

        /// <summary>The host's connect flag; the drive here is always connected.</summary>
        public DeviceAccessDE(int nPort, eClientApp eApp, bool bConnect) : this(nPort, eApp)
        {
        }

        /// <summary>The host closed its connection: live updates stop, the next acquisition starts afresh.</summary>
        public void DriveExplorerDisconnected()
        {
            // Disposing first and then clearing the field makes the next GetNewAcquisitionUpdate
            // build a fresh central update. Because the field is shared, this affects every
            // instance, not only this one.
            if (s_CentralUpdate != null)
                s_CentralUpdate.Dispose();
            s_CentralUpdate = null;
        }

        #region Helpers
        static char Kind(ParameterType type)
        {
            // VirtualParameter maps to 'h', RealDiagnostic and VirtualDiagnostic to 'd', and every
            // other type to 'p'.
            return type == ParameterType.VirtualParameter ? 'h' : (type == ParameterType.RealDiagnostic || type == ParameterType.VirtualDiagnostic) ? 'd' : 'p';
        }

        static ParameterType TypeOf(char kind)
        {
            // This is the reverse of Kind, but 'd' always returns RealDiagnostic, so a
            // VirtualDiagnostic that goes through Kind and back comes out as RealDiagnostic.
            return kind == 'h' ? ParameterType.VirtualParameter : kind == 'd' ? ParameterType.RealDiagnostic : ParameterType.RealParameter;
        }

        int Result(int nResult, int nPort, int nNumber)
        {
            // Only failures write the message, and a later success leaves the last message in
            // place. For example, UnknownParameter at port 0, parameter 45 gives "Port 0,
            // parameter 45: no such parameter"; any code not listed reads "not supported".
            if (nResult != Drive.Ok)
                m_strLastError = "Port " + nPort + ", parameter " + nNumber + ": " +
                    (nResult == Drive.UnknownParameter ? "no such parameter" : nResult == Drive.OutOfRange ? "value out of range" : nResult == Drive.ReadOnly ? "read only" : "not supported");
            return nResult;
        }

        /// <summary>
        /// A missing drive and a missing parameter both report UnknownParameter, and both set the
        /// message.
        /// </summary>
        DriveParameter Find(int nPort, int nNumber, char kind, out int nResult)
        {
            Drive d = Drive.ByPort(nPort);
            DriveParameter p = d == null ? null : d.Find(nNumber, kind);
            nResult = Result(p == null ? Drive.UnknownParameter : Drive.Ok, nPort, nNumber);
            return p;
        }

        int Write(int nPort, int nNumber, char kind, int nValue)
        {
            Drive d = Drive.ByPort(nPort);
            // A missing drive takes precedence: it reports UnknownParameter even in read-only
            // mode; otherwise read-only mode reports ReadOnly before the drive is touched.
            if (ReadOnlyMode || d == null)
                return Result(d == null ? Drive.UnknownParameter : Drive.ReadOnly, nPort, nNumber);
            return Result(d.Write(nNumber, nValue, kind), nPort, nNumber);
        }

        int WriteString(int nPort, int nNumber, char kind, string strValue)
        {
            int nResult, nValue;
            DriveParameter p = Find(nPort, nNumber, kind, out nResult);
            if (p == null) return nResult;
            // Find runs first, so an unknown parameter reports UnknownParameter before any
            // conversion is tried; text that will not convert is reported as OutOfRange.
            if (!p.FromEngineering(strValue, out nValue)) return Result(Drive.OutOfRange, nPort, nNumber);
            // Write resolves the drive again and applies the read-only check, so in read-only mode
            // the text is still converted but the result is ReadOnly.
            return Write(nPort, nNumber, kind, nValue);
        }

        int Link(int nPort, int nNumber, char kind, int nSource)
        {
            Drive d = Drive.ByPort(nPort);
            if (ReadOnlyMode || d == null)
                return Result(d == null ? Drive.UnknownParameter : Drive.ReadOnly, nPort, nNumber);
            // The drive's own code goes through Result, so a refused link sets the message and
            // skips the event.
            int nResult = Result(d.WriteLink(nNumber, nSource, kind), nPort, nNumber);
            if (nResult == Drive.Ok && LinkWrittenEvent != null)
                LinkWrittenEvent(this, new LinkChangedEventArgs(new ParameterID(nPort, nNumber, TypeOf(kind)), new ParameterID(nPort, nSource, ParameterType.RealParameter)));
            return nResult;
        }

        int Describe(int nPort, int nNumber, char kind, out structFullParameterInfo info)
        {
            // Defaults first, so a failed lookup still hands back Exists_Valid false and empty,
            // non-null name and unit strings.
            info = default(structFullParameterInfo);
            info.strName = info.strUnit = "";
            int nResult;
            DriveParameter p = Find(nPort, nNumber, kind, out nResult);
            if (p == null) return nResult;
            // Next and previous neighbours come from positions in the kind's parameter list, not
            // from number ± 1. With numbers [45, 70, 71], parameter 70 gets next 71 and previous
            // 45; at either end the missing neighbour is 0.
            DriveParameter[] all = Drive.ByPort(nPort).Parameters(kind);
            int i = Array.IndexOf(all, p);
            info.Exists_Valid = true;
            info.strName = p.Name;
            info.strUnit = p.Units;
            info.nValue = p.Value;
            info.nLinkValue = p.Link;
            info.nMinValue = p.Min;
            info.nMaxValue = p.Max;
            info.nDefaultValue = p.Default;
            // The (int) casts drop any fractional part of a scale factor, rounding toward zero.
            info.nMultiplier = (int)p.Multiplier;
            info.nDivisor = (int)p.Divisor;
            info.nBase = (int)p.Base;
            info.nOffset = (int)p.Offset;
            info.nNextParameterNumber = i + 1 < all.Length ? all[i + 1].Number : 0;
            info.nPreviousParameterNumber = i > 0 ? all[i - 1].Number : 0;
            info.descriptorAttributes = Attributes(p);
            string s;
            // int.Parse throws FormatException when the maxdecimals text is not an integer.
            if (p.Extras.TryGetValue("maxdecimals", out s)) info.extendedDescriptorAttributes.FloatingPointMaxDecimals = int.Parse(s);
            info.extendedDescriptorAttributes.UseZeroText = p.Extras.ContainsKey("zerotext");
            // The struct is boxed so that FieldInfo.SetValue changes the boxed copy. Calling
            // SetValue on the struct value itself would change only a temporary copy. The box is
            // unboxed back afterwards.
            object ext = info.extendedDescriptorAttributes;
            if (p.Extras.TryGetValue("ext", out s))
                foreach (string f in s.Split(',')) typeof(ExtendedDescriptorAttributes).GetField(f.Trim()).SetValue(ext, true);
            info.extendedDescriptorAttributes = (ExtendedDescriptorAttributes)ext;
            return Drive.Ok;
        }

        static structParameterDescriptorAttributes Attributes(DriveParameter p)
        {
            var a = new structParameterDescriptorAttributes();
            string s;
            // An explicit type extra wins and is parsed case-insensitively after the "eRADrv"
            // prefix, so "int32" becomes eRADrvInt32. Otherwise the order is Float, then BitEnum,
            // then Unsigned: Uint16 if Max, read as uint, is at most 65535, else Uint32. Failing
            // those, Int16 if Min and Max fit −32768..32767, else Int32. Min −10000 and Max 10000
            // give Int16; Max 40000 gives Int32.
            a.nParameterDataType = p.Extras.TryGetValue("type", out s) ? (eRADrvDataType)Enum.Parse(typeof(eRADrvDataType), "eRADrv" + s, true)
                : p.Float ? eRADrvDataType.eRADrvFloat32 : p.BitEnum ? eRADrvDataType.eRADrvBitEnum16
                : p.Unsigned ? ((uint)p.Max <= ushort.MaxValue ? eRADrvDataType.eRADrvUint16 : eRADrvDataType.eRADrvUint32)
                : (p.Min >= short.MinValue && p.Max <= short.MaxValue ? eRADrvDataType.eRADrvInt16 : eRADrvDataType.eRADrvInt32);
            a.nParameterDecimalDigits = p.Decimals;
            a.bParameterSignedType = !p.Unsigned;
            a.bParameterWritableType = p.Writable;
            a.bParameterHiddenType = p.Hidden;
            a.bParameterEnumTextType = p.EnumTexts.Length > 0;
            // Flags not set here keep their default of false, for example writable in run, indexed
            // and link source.
            a.bParameterLinkSinkType = p.Linkable;
            return a;
        }

        Drive Port(int nPort, out int nResult)
        {
            Drive d = Drive.ByPort(nPort);
            // Unlike Find, a missing port reports NotSupported here, with its own message.
            nResult = d == null ? Drive.NotSupported : Drive.Ok;
            if (d == null) m_strLastError = "No device at port " + nPort;
            return d;
        }

        /// <summary>Groups in the order of their first parameter: (file, group) names from the parameters' file= and group= columns.</summary>
        static List<string[]> Groups(Drive d, ParameterType type)
        {
            // The result is a list of (file, group) pairs in order of first appearance. Parameters
            // without a file extra are skipped, and a missing group extra counts as "". Parameters
            // A/X, A/Y, B, A/X give [A,X], [A,Y], [B,""].
            var list = new List<string[]>();
            foreach (DriveParameter p in d.Parameters(Kind(type)))
            {
                string f, g;
                if (p.Extras.TryGetValue("file", out f) && !list.Any(x => x[0] == f && x[1] == (p.Extras.TryGetValue("group", out g) ? g : "")))
                    list.Add(new[] { f, p.Extras.TryGetValue("group", out g) ? g : "" });
            }
            return list;
        }

        static List<string> Files(Drive d, ParameterType type)
        {
            // A file number is an index into this list, so GetFileName, GetGroupCount and
            // GetGroupParameters all depend on rebuilding it the same way on each call.
            return Groups(d, type).Select(x => x[0]).Distinct().ToList();
        }
        #endregion

        #region Parameter values
        public override int GetParameterValue(int nPortValue, int nParameterNumber, out int nParameterValue)
        {
            // Overloads without a ParameterID always address a RealParameter on the given port.
            return GetParameterValue(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out nParameterValue);
        }

        public override int GetParameterValue(ParameterID parameterID, out int nParameterValue)
        {
            int nResult;
            DriveParameter p = Find(parameterID.Port, parameterID.Number, Kind(parameterID.Type), out nResult);
            nParameterValue = 0;
            // A missing parameter leaves the value 0 and returns Find's code; otherwise the
            // drive's Read result is returned as it is.
            return p == null ? nResult : Drive.ByPort(parameterID.Port).Read(p.Number, out nParameterValue, p.Kind);
        }

        public override int SetParameterValue(int nPortValue, int nParameterNumber, int nParameterValue)
        {
            // The number-only write is always kind 'p'.
            return Write(nPortValue, nParameterNumber, 'p', nParameterValue);
        }

        public override int SetParameterValue(ParameterID parameterID, int nParameterValue)
        {
            return Write(parameterID.Port, parameterID.Number, Kind(parameterID.Type), nParameterValue);
        }

        public override int GetParameterEngineerValueString(int nPortValue, int nParameterNumber, out string strParameterEngineerValue)
        {
            return GetParameterEngineerValueString(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out strParameterEngineerValue);
        }

        public override int GetParameterEngineerValueString(ParameterID parameterID, out string strParameterEngineerValue)
        {
            int nValue;
            strParameterEngineerValue = "";
            int nResult = GetParameterValue(parameterID, out nValue);
            // The value is read first and then converted; the conversion runs its own Find, so the
            // parameter is looked up twice.
            return nResult != Drive.Ok ? nResult : ConvertParameterInternalValueToEngineer(parameterID, nValue, out strParameterEngineerValue);
        }

        public override int SetParameterEngineerValueString(int nPortValue, int nParameterNumber, string strParameterEngineerValue)
        {
            return WriteString(nPortValue, nParameterNumber, 'p', strParameterEngineerValue);
        }

        public override int SetParameterEngineerValueString(ParameterID parameterID, string strParameterEngineerValue)
        {
            return WriteString(parameterID.Port, parameterID.Number, Kind(parameterID.Type), strParameterEngineerValue);
        }

        public override int ConvertParameterInternalValueToEngineer(int nPortValue, int nParameterNumber, int nParameterValue, out string strParameterEngineerValue)
        {
            return ConvertParameterInternalValueToEngineer(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), nParameterValue, out strParameterEngineerValue);
        }

        public override int ConvertParameterInternalValueToEngineer(ParameterID parameterID, int nParameterValue, out string strParameterEngineerValue)
        {
            int nResult;
            DriveParameter p = Find(parameterID.Port, parameterID.Number, Kind(parameterID.Type), out nResult);
            // For an unknown parameter the text is "" and the code is UnknownParameter.
            strParameterEngineerValue = p == null ? "" : p.ToEngineering(nParameterValue);
            return nResult;
        }

        public override int ConvertParameterEngineerValueStringToInternal(int nPortValue, int nParameterNumber, string strParameterEngineerValue, out int nParameterValue)
        {
            return ConvertParameterEngineerValueStringToInternal(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), strParameterEngineerValue, out nParameterValue);
        }

        public override int ConvertParameterEngineerValueStringToInternal(ParameterID parameterID, string strParameterEngineerValue, out int nParameterValue)
        {
            int nResult;
            nParameterValue = 0;
            DriveParameter p = Find(parameterID.Port, parameterID.Number, Kind(parameterID.Type), out nResult);
            if (p == null) return nResult;
            // Text that fails to convert leaves nParameterValue as FromEngineering set it and
            // reports OutOfRange.
            return p.FromEngineering(strParameterEngineerValue, out nParameterValue) ? Drive.Ok : Result(Drive.OutOfRange, parameterID.Port, parameterID.Number);
        }

        public override int GetParameterLinkValue(int nPortValue, int nParameterNumber, out int nLinkValue)
        {
            return GetParameterLinkValue(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), out nLinkValue);
        }

        public override int GetParameterLinkValue(ParameterID parameterID, out int nLinkValue)
        {
            Drive d = Drive.ByPort(parameterID.Port);
            nLinkValue = 0;
            // A missing drive reports UnknownParameter; the drive's own ReadLink code also passes
            // through Result.
            return Result(d == null ? Drive.UnknownParameter : d.ReadLink(parameterID.Number, out nLinkValue, Kind(parameterID.Type)), parameterID.Port, parameterID.Number);
        }

        public override int SetParameterLinkValue(int nPortValue, int nParameterNumber, int nSinkValue)
        {
            return Link(nPortValue, nParameterNumber, 'p', nSinkValue);
        }

        public override int SetParameterLinkValue(ParameterID parameterID, int nSinkValue)
        {
            return Link(parameterID.Port, parameterID.Number, Kind(parameterID.Type), nSinkValue);
        }

        public override int GetEnumText(int nPortValue, int nParameterNumber, int nEnumValue, out string strEnumText)
        {
            return GetEnumText(new ParameterID(nPortValue, nParameterNumber, ParameterType.RealParameter), nEnumValue, out strEnumText);
        }

        public override int GetEnumText(ParameterID parameterID, int nEnumValue, out string strEnumText)
        {
            int nResult;
            DriveParameter p = Find(parameterID.Port, parameterID.Number, Kind(parameterID.Type), out nResult);
            // The ?? binds tighter than ?:, so an enum value without text also yields "", while
            // the code stays Ok.
            strEnumText = p == null ? "" : p.EnumText(nEnumValue) ?? "";
            return nResult;
        }

        public override int ReadZeroText(ParameterID parameterID, out string strParameterEngineerValue)
        {
            return ExtraText(parameterID, "zerotext", out strParameterEngineerValue);
        }

        public override int ReadDisabledText(ParameterID parameterID, out string strParameterEngineerValue)
        {
            return ExtraText(parameterID, "disabledtext", out strParameterEngineerValue);
        }

        int ExtraText(ParameterID parameterID, string key, out string strText)
        {
            int nResult;
            DriveParameter p = Find(parameterID.Port, parameterID.Number, Kind(parameterID.Type), out nResult);
            strText = "";
            // A missing parameter returns Find's code, and a parameter without the extra returns
            // NotSupported, without a message.
            return p == null ? nResult : p.Extras.TryGetValue(key, out strText) ? Drive.Ok : Drive.NotSupported;
        }
        #endregion

        #region Descriptions
        public override int GetFullParameterDescription(int nPortValue, int nParameterNumber, out structFullParameterInfo structFullParameter)
        {
            return Describe(nPortValue, nParameterNumber, 'p', out structFullParameter);
        }

        public override int GetFullParameterDescription(ParameterID parameterID, out structFullParameterInfo structFullParameter)
        {
            return Describe(parameterID.Port, parameterID.Number, Kind(parameterID.Type), out structFullParameter);
        }

        public override int GetNonValueOnlineParameterInfo(ParameterID parameterID, out structFullParameterInfo structFullParameter)
        {
            return Describe(parameterID.Port, parameterID.Number, Kind(parameterID.Type), out structFullParameter);
        }

        public override int GetDescriptorAttributes(int nPortValue, int nParameterNumber, out structParameterDescriptorAttributes DescriptorAttributes)
        {
            int nResult;
            DriveParameter p = Find(nPortValue, nParameterNumber, 'p', out nResult);
            DescriptorAttributes = p == null ? default(structParameterDescriptorAttributes) : Attributes(p);
            return nResult;
        }

        public override int GetDoesParameterExists(ParameterID parameterID, out bool bDoesExist)
        {
            Drive d = Drive.ByPort(parameterID.Port);
            // Always returns Ok; the answer is only in bDoesExist, which is false when either the
            // drive or the parameter is missing.
            bDoesExist = d != null && d.Find(parameterID.Number, Kind(parameterID.Type)) != null;
            return Drive.Ok;
        }

        public override int GetLastParameterNumber(int nPortValue, out int nParameterNumber)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            // A missing port gives −1 together with NotSupported.
            nParameterNumber = d == null ? -1 : d.LastNumber();
            return nResult;
        }

        public override int GetLastParameterNumber(int nPortValue, ParameterType Type, out ParameterID lastParameter)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            // The last number is looked up within the requested kind only.
            lastParameter = d == null ? null : new ParameterID(nPortValue, d.LastNumber(Kind(Type)), Type);
            return nResult;
        }

        public override int GetFileCount(int nPortValue, out int nFileCount)
        {
            return GetFileCount(nPortValue, ParameterType.RealParameter, out nFileCount);
        }

        public override int GetFileCount(int nPortValue, ParameterType Type, out int nFileCount)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            // The count is of distinct file names among the kind's parameters; it is 0 for a
            // missing port.
            nFileCount = d == null ? 0 : Files(d, Type).Count;
            return nResult;
        }

        public override int GetFileName(int nPortValue, int nFileNumber, out string strFileName)
        {
            return GetFileName(nPortValue, ParameterType.RealParameter, nFileNumber, out strFileName);
        }

        public override int GetFileName(int nPortValue, ParameterType Type, int nFileNumber, out string strFileName)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            List<string> files = d == null ? new List<string>() : Files(d, Type);
            // Valid numbers run from 0 to Count − 1. Outside that range the name is "" and the
            // result is OutOfRange; a port error is reported before any range check.
            strFileName = nFileNumber >= 0 && nFileNumber < files.Count ? files[nFileNumber] : "";
            return nResult != Drive.Ok ? nResult : nFileNumber >= 0 && nFileNumber < files.Count ? Drive.Ok : Drive.OutOfRange;
        }

        public override int GetGroupCount(int nPortValue, int nFileNumber, out int nGroupCount)
        {
            return GetGroupCount(nPortValue, ParameterType.RealParameter, nFileNumber, out nGroupCount);
        }

        public override int GetGroupCount(int nPortValue, ParameterType Type, int nFileNumber, out int nGroupCount)
        {
            string strFile;
            int nResult = GetFileName(nPortValue, Type, nFileNumber, out strFile);
            // Counts the (file, group) pairs whose file matches, so a file whose parameters carry
            // no group extra has exactly one group, "".
            nGroupCount = nResult == Drive.Ok ? Groups(Drive.ByPort(nPortValue), Type).Count(x => x[0] == strFile) : 0;
            return nResult;
        }

        public override int GetGroupName(int nPortValue, int nFileNumber, int nGroupNumber, out string strGroupName)
        {
            return GetGroupName(nPortValue, ParameterType.RealParameter, nFileNumber, nGroupNumber, out strGroupName);
        }

        public override int GetGroupName(int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber, out string strGroupName)
        {
            string strFile;
            strGroupName = "";
            int nResult = GetFileName(nPortValue, Type, nFileNumber, out strFile);
            string[] groups = nResult == Drive.Ok ? Groups(Drive.ByPort(nPortValue), Type).Where(x => x[0] == strFile).Select(x => x[1]).ToArray() : new string[0];
            // A file error passes through unchanged; a group index outside 0..groups.Length − 1
            // gives OutOfRange with an empty name.
            if (nResult != Drive.Ok || nGroupNumber < 0 || nGroupNumber >= groups.Length) return nResult != Drive.Ok ? nResult : Drive.OutOfRange;
            strGroupName = groups[nGroupNumber];
            return Drive.Ok;
        }

        public override int GetGroupParameters(int nPortValue, int nFileNumber, int nGroupNumber, out int[] ParameterNumbers)
        {
            ParameterID[] ids;
            int nResult = GetGroupParameters(nPortValue, ParameterType.RealParameter, nFileNumber, nGroupNumber, out ids);
            // On failure the array is null, not empty, unlike the ParameterID overload, which
            // gives an empty array.
            ParameterNumbers = nResult == Drive.Ok ? ids.Select(x => x.Number).ToArray() : null;
            return nResult;
        }

        public override int GetGroupParameters(int nPortValue, ParameterType Type, int nFileNumber, int nGroupNumber, out ParameterID[] parameterIDs)
        {
            string strFile, strGroup;
            parameterIDs = new ParameterID[0];
            int nResult = GetFileName(nPortValue, Type, nFileNumber, out strFile);
            // GetGroupName resolves the file again, so each call rebuilds the group list twice.
            if (nResult == Drive.Ok) nResult = GetGroupName(nPortValue, Type, nFileNumber, nGroupNumber, out strGroup);
            else return nResult;
            if (nResult != Drive.Ok) return nResult;
            string f, g;
            // Matching is by file and group name; a parameter with no group extra matches the
            // group "". The captured variables f and g are only scratch space for TryGetValue.
            parameterIDs = Drive.ByPort(nPortValue).Parameters(Kind(Type))
                .Where(p => p.Extras.TryGetValue("file", out f) && f == strFile && (p.Extras.TryGetValue("group", out g) ? g : "") == strGroup)
                .Select(p => new ParameterID(nPortValue, p.Number, Type)).ToArray();
            return Drive.Ok;
        }

        /// <summary>An indirect selector may point at the parameters whose description line carries "indirect=...".</summary>
        public override int GetPortSupportsIndirectSelections(int nPortValue, ParameterID indirectParameter, out bool IncludesIndirectTypesLists)
        {
            ParameterID[] ids;
            int nResult = GetParametersForIndirects(nPortValue, indirectParameter, out ids);
            // True only when the lookup succeeded and at least one parameter carries the indirect
            // extra.
            IncludesIndirectTypesLists = nResult == Drive.Ok && ids.Length > 0;
            return nResult;
        }

        public override int GetParametersForIndirects(int nPortValue, ParameterID indirectParameter, out ParameterID[] parameterIDs)
        {
            ParameterName_ID[] names;
            int nResult = GetParametersForIndirects(nPortValue, indirectParameter, out names);
            // A missing port gives a null array, not an empty one.
            parameterIDs = names == null ? null : names.Select(x => x.ParameterID).ToArray();
            return nResult;
        }

        public override int GetParametersForIndirects(int nPortValue, ParameterID indirectParameter, out ParameterName_ID[] parameterIDs)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            // Every returned ID is typed RealParameter and carries the parameter's name.
            parameterIDs = d == null ? null : d.Parameters().Where(p => p.Extras.ContainsKey("indirect"))
                .Select(p => new ParameterName_ID(new ParameterID(nPortValue, p.Number, ParameterType.RealParameter), p.Name)).ToArray();
            return nResult;
        }
        #endregion

        #region Device identity and state
        public override int GetPortsInUse(out int[] ArrayPorts)
        {
            // Collects the ports of every registered drive, keeps those in 0..PortCount − 1,
            // removes duplicates and sorts them; the result is always Ok.
            ArrayPorts = Drive.All.SelectMany(d => d.Ports).Where(p => p >= 0 && p < PortCount).Distinct().OrderBy(p => p).ToArray();
            return Drive.Ok;
        }

        public override int GetPortValue(out int InitializePortValue)
        {
            InitializePortValue = m_nPort;
            return Drive.Ok;
        }

        public override int GetConnectedPortValue(out int nConnectedPortValue)
        {
            // When the connectedport header does not parse as an integer, the base class answers
            // instead.
            return int.TryParse(Drive.ByPort(m_nPort)["connectedport"], out nConnectedPortValue) ? Drive.Ok : base.GetConnectedPortValue(out nConnectedPortValue);
        }

        public override int GetPortDeviceInfo(int nPortValue, out int nVendorCode, out int nFamilyCode, out int nConfigurationCode, out bool bCurrentNodeConnection, out string strFamilyText, out string strConfigurationText)
        {
            int nRating;
            string strRating;
            // The rating values are fetched and discarded.
            return GetPortDeviceInfo(nPortValue, out nVendorCode, out nFamilyCode, out nConfigurationCode, out bCurrentNodeConnection, out strFamilyText, out strConfigurationText, out nRating, out strRating);
        }

        public override int GetPortDeviceInfo(int nPortValue, out int nVendorCode, out int nFamilyCode, out int nConfigurationCode, out bool bCurrentNodeConnection, out string strFamilyText, out string strConfigurationText, out int nRatingCode, out string strRatingText)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            nVendorCode = d == null ? 0 : d.Vendor;
            nFamilyCode = d == null ? 0 : d.Family;
            nConfigurationCode = d == null ? 0 : d.Config;
            bCurrentNodeConnection = d != null;
            strFamilyText = d == null ? "" : d.FamilyText;
            strConfigurationText = d == null ? "" : d.ConfigText;
            // int.TryParse sets the rating to 0 when the text is missing or not an integer.
            int.TryParse(d == null ? "" : d["rating"], out nRatingCode);
            strRatingText = d == null ? "" : d["ratingtext"];
            return nResult;
        }

        public override int GetPortDeviceType(int nPortValue, out bool bCurrentNodeConnection, out bool bHasRealPort, out bool bHasVirtualPort)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            bCurrentNodeConnection = d != null;
            // A port counts as having a real or virtual side when it holds at least one 'p' or 'h'
            // parameter respectively.
            bHasRealPort = d != null && d.Parameters('p').Length > 0;
            bHasVirtualPort = d != null && d.Parameters('h').Length > 0;
            return nResult;
        }

        public override int GetPortDeviceSupportBits(int nPortValue, bool bVirtual, out ProductOptionSupportBits supportBits)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            supportBits = new ProductOptionSupportBits();
            supportBits.DeviceIsPeripheral = d != null && d["peripheral"] == "true";
            // Diagnostic support means the drive holds at least one 'd' parameter.
            supportBits.DiagnosticClassSupported = d != null && d.Parameters('d').Length > 0;
            return nResult;
        }

        public override int GetPortDeviceExtendedSupportBits(int nPortValue, bool bVirtual, out ExtendedProductOptionSupportBits extendedSupportBits)
        {
            int nResult;
            Port(nPortValue, out nResult);
            extendedSupportBits = new ExtendedProductOptionSupportBits();
            return nResult;
        }

        public override int GetPortDeviceSupportBits(int nPortValue, out ProductOptionSupportBits supportBits)
        {
            return GetPortDeviceSupportBits(nPortValue, false, out supportBits);
        }

        public override int GetPortDeviceExtendedSupportBits(int nPortValue, out ExtendedProductOptionSupportBits extendedSupportBits)
        {
            return GetPortDeviceExtendedSupportBits(nPortValue, false, out extendedSupportBits);
        }

        public override int PortIsDualPort(int nPortValue, out bool bDualPort)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            bDualPort = d != null && d["dualport"] == "true";
            return nResult;
        }

        public override int GetProductRev(int nPortValue, out int nMajorRev, out int nMinorRev, out string strProductRev)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            nMajorRev = d == null ? 0 : d.MajorRev;
            nMinorRev = d == null ? 0 : d.MinorRev;
            // The minor revision is padded to three digits: major 1 and minor 5 give "1.005",
            // while minor 1234 gives "1.1234".
            strProductRev = d == null ? "0.000" : d.MajorRev + "." + d.MinorRev.ToString("000");
            return nResult;
        }

        public override int GetBrandCode(int nPortValue, out int nBrandCode)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            nBrandCode = d == null ? 0 : d.Brand;
            return nResult;
        }

        public override int GetFamilyCode(int nPortValue, out int nFamilyCode)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            nFamilyCode = d == null ? 0 : d.Family;
            return nResult;
        }

        public override int GetConfigCode(int nPortValue, out int nConfigCode)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            nConfigCode = d == null ? 0 : d.Config;
            return nResult;
        }

        public override int GetCustomCode(int nPortValue, out int nCustomCode)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            nCustomCode = d == null ? 0 : d.Custom;
            return nResult;
        }

        public override int GetCustomRev(int nPortValue, out int nCustomRev)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            nCustomRev = d == null ? 0 : d.CustomRev;
            return nResult;
        }

        public override int GetProductSeries(int nPortValue, out int nSeries)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            // The series is 0 when the header is missing or not an integer.
            int.TryParse(d == null ? "" : d["series"], out nSeries);
            return nResult;
        }

        public override int GetDeviceFamilyText(int nPortValue, out string strFamilyText)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            strFamilyText = d == null ? "" : d.FamilyText;
            return nResult;
        }

        public override int GetDeviceConfigurationText(int nPortValue, out string strConfigurationText)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            strConfigurationText = d == null ? "" : d.ConfigText;
            return nResult;
        }

        public override int GetDeviceStatusText(int nPortValue, out string strStatusText)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            strStatusText = d == null ? "" : d.StatusText;
            return nResult;
        }

        public override int GetDeviceUserText(int nPortValue, out string strDeviceUserText)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            strDeviceUserText = d == null ? "" : d.UserText;
            return nResult;
        }

        public override int SetDeviceUserText(int nPortValue, string strDeviceUserText)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            if (d != null && !ReadOnlyMode) d.UserText = strDeviceUserText;
            // In read-only mode the text stays as it was and ReadOnly is returned; a missing port
            // returns NotSupported.
            return d != null && ReadOnlyMode ? Drive.ReadOnly : nResult;
        }

        public override int IsDeviceOnline(out bool bDeviceIsOnline)
        {
            // No null check here; this relies on the constructor having confirmed the port.
            bDeviceIsOnline = Drive.ByPort(m_nPort).Online;
            return Drive.Ok;
        }

        public override int IsMultiDriveMode(out bool bMultiDriveMode)
        {
            bMultiDriveMode = Drive.ByPort(m_nPort)["multidrive"] == "true";
            return Drive.Ok;
        }

        public override int GetProtocol(out ProtocolFlags eProtocol)
        {
            string s = Drive.ByPort(m_nPort)["protocol"];
            // An empty header means DPI. Otherwise Enum.Parse takes a member name, case-sensitive,
            // such as "USB", or a comma list such as "TCPIP, USB" for a combination; an unknown
            // name throws ArgumentException.
            eProtocol = s == "" ? ProtocolFlags.DPI : (ProtocolFlags)Enum.Parse(typeof(ProtocolFlags), s);
            return Drive.Ok;
        }

        public override int SendGeneric(int nPortValue, int nService, int nClass, int nInstance, int nAttribute, ref byte[] DataArray, ref int nDataSize)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            // A missing port returns Port's NotSupported; otherwise the drive's own result and
            // buffers come back through the refs.
            return d == null ? nResult : d.SendGeneric(nService, nClass, nInstance, nAttribute, ref DataArray, ref nDataSize);
        }

        public override int SendGeneric(int nPortValue, bool bPortIsVirtual, int nService, int nClass, int nInstance, int nAttribute, ref byte[] DataArray, ref int nDataSize)
        {
            return SendGeneric(nPortValue, nService, nClass, nInstance, nAttribute, ref DataArray, ref nDataSize);
        }
        #endregion

        #region Drive control
        public override int ResetDevice(int nPortValue)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            if (d != null) d.SetCommandAndReference(1, 0);
            return nResult;
        }

        public override int ClearDeviceFaultOrEvent(int nPortValue)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            // The drive's current reference is passed back, so the reference stays unchanged while
            // the command is sent.
            if (d != null) d.SetCommandAndReference(8, d.Reference);
            return nResult;
        }

        public override int SetControlState(int nApplicationTimeOutValue)
        {
            // Ok only when the instance may write and its drive is online; in every other case it
            // returns ReadOnly.
            return ReadOnlyMode || !Drive.ByPort(m_nPort).Online ? Drive.ReadOnly : Drive.Ok;
        }

        public override int SetLogicCommandAndReference(int nLogicCommandValue, int nReferenceValue)
        {
            if (ReadOnlyMode) return Drive.ReadOnly;
            // Always acts on this instance's own port.
            Drive.ByPort(m_nPort).SetCommandAndReference(nLogicCommandValue, nReferenceValue);
            return Drive.Ok;
        }

        public override int GetReference(int nPortValue, out int nReference)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            nReference = d == null ? 0 : d.Reference;
            return nResult;
        }

        public override int GetLogicStatusAndFeedBack(out int nLogicStatusValue, out int nFeedBackValue)
        {
            return GetLogicStatusAndFeedBack(m_nPort, out nLogicStatusValue, out nFeedBackValue);
        }

        public override int GetLogicStatusAndFeedBack(int nPort, out int nLogicStatusValue, out int nFeedBackValue)
        {
            int nResult;
            Drive d = Port(nPort, out nResult);
            nLogicStatusValue = d == null ? 0 : d.Status;
            nFeedBackValue = d == null ? 0 : d.Feedback;
            return nResult;
        }

        public override int GetLogicStatusAndFeedBack(out int nLogicStatusValue, out float fFeedBackValue)
        {
            return GetLogicStatusAndFeedBack(m_nPort, out nLogicStatusValue, out fFeedBackValue);
        }

        public override int GetLogicStatusAndFeedBack(int nPort, out int nLogicStatusValue, out float fFeedBackValue)
        {
            int nFeedback;
            int nResult = GetLogicStatusAndFeedBack(nPort, out nLogicStatusValue, out nFeedback);
            // The integer feedback converts to float exactly for magnitudes up to 2^24.
            fFeedBackValue = nFeedback;
            return nResult;
        }

        public override int GetReferenceOrFeedBackInfo(out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo)
        {
            return GetReferenceOrFeedBackInfo(m_nPort, out structRefenceFeedBackInfo);
        }

        public override int GetReferenceOrFeedBackInfo(out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo, bool bForceRefreshRefFdbkInfo)
        {
            return GetReferenceOrFeedBackInfo(m_nPort, out structRefenceFeedBackInfo);
        }

        /// <summary>The reference and feedback scale as the parameters named by the "reference:" and "feedback:" header lines.</summary>
        protected override int GetReferenceOrFeedBackInfo(int nPortValue, out StructReferenceOrFeedBackInfo structRefenceFeedBackInfo)
        {
            int nResult;
            Drive d = Port(nPortValue, out nResult);
            // Defaults for when a header names no parameter: unit scale of 1/1/1, a reference
            // range of 0..32767 and a feedback range of −32767..32767.
            var info = new StructReferenceOrFeedBackInfo { nRefMultiplier = 1, nRefDivisor = 1, nRefBase = 1, nRefMaxValue = 0x7fff,
                nFeedbackMutiplier = 1, nFeedbackDivisor = 1, nFeedbackBase = 1, nFeedbackMinValue = -0x7fff, nFeedbackMaxValue = 0x7fff };
            int n;
            // The header must parse as an integer parameter number. If it does not, or no
            // parameter has that number, the defaults stay in place.
            DriveParameter r = d != null && int.TryParse(d["reference"], out n) ? d.Find(n) : null;
            DriveParameter f = d != null && int.TryParse(d["feedback"], out n) ? d.Find(n) : null;
            if (r != null)
            {
                info.strRefUnit = r.Units; info.nRefMinValue = r.Min; info.nRefMaxValue = r.Max;
                info.nRefMultiplier = (int)r.Multiplier; info.nRefDivisor = (int)r.Divisor; info.nRefBase = (int)r.Base; info.nRefOffset = (int)r.Offset;
            }
            if (f != null)
            {
                info.strFeedbackUnit = f.Units; info.nFeedbackMinValue = f.Min; info.nFeedbackMaxValue = f.Max;
                info.nFeedbackMutiplier = (int)f.Multiplier; info.nFeedbackDivisor = (int)f.Divisor; info.nFeedbackBase = (int)f.Base; info.nFeedbackOffset = (int)f.Offset;
            }
            structRefenceFeedBackInfo = info;
            return nResult;
        }
        #endregion

        public override IRAAcquisitionUpdate GetNewAcquisitionUpdate(CommLostEventHandler commLostEventHandler)
        {
            // Created lazily and then shared: each caller gets its own AcquisitionUpdateDE, bound
            // to the single central update.
            if (s_CentralUpdate == null)
                s_CentralUpdate = new CentralUpdateDE(this);
            return new AcquisitionUpdateDE(this, commLostEventHandler, s_CentralUpdate);
        }

        public override DeviceAccess Clone()
        {
            // The clone has the same port, client app and access mode. It starts with no
            // LinkWrittenEvent handlers and shares the static central update.
            DeviceAccessDE clone = new DeviceAccessDE(m_nPort, ClientAppType);
            clone.SetAccessMode(GetAccessMode());
            return clone;
        }
    }
}
