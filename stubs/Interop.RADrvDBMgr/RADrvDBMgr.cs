// Stand-in for the DT host's parameter database COM interop (Interop.RADrvDBMgr): only the classes and
// members that COMWrapperDT calls, answered from the drives the host stand-in has loaded (stubs/Drive).
// A schema instance number names a loaded drive (Drive.Instance). Engineering text is invariant, as the
// host gives it; unknown schemas or parameters and refused writes raise COMException, as the host does.
using System;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using DriveStub;

namespace Interop.RADrvDBMgr
{
    /// <summary>Members the three item collections share.</summary>
    public interface IRADriveItems
    {
        void IsValueInRange(int nSchema, int nNumber, uint uValue, out int nInRange);
        void ConvertInternalToEngineering(int nSchema, int nNumber, uint uValue, out string strValue);
        void ConvertEngineeringToInternal(int nSchema, int nNumber, string strValue, out uint uValue);
        void ConvertIndirectOrReferenceInternalToText(int nSchema, int nNumber, uint uValue, out string strText);
        void GetSDKDataType(int nSchema, int nNumber, out int nType);
        void GetFileGroup(int nSchema, int nNumber, out string strFile, out string strGroup);
        void GetActiveFormulaData(int nSchema, int nNumber, int nFormula, out float fMult, out float fDiv, out float fBase, out float fOffset, out int nFormulaNumber);
        void VB_GetConversionFormula(int nSchema, int nNumber, int nFormulaType, out object oMult, out object oDiv, out object oBase, out object oOffset,
            out int nMultInst, out int nDivInst, out int nBaseInst, out int nOffInst, out int nFormulaTemp, out int nFormulaNumber);
    }

    public interface IRADriveParameter : IRADriveItems
    {
        void GetParameterValue(int nSchema, int nNumber, int nCount, out uint uValue);
        void SetParameterValue(int nSchema, int nNumber, uint uValue);
        void GetParameterEngValue_1(int nSchema, int nNumber, int nCount, out string strValue);
        void SetParameterEngValue(int nSchema, int nNumber, string strValue);
        void GetParameterEnumText(int nSchema, int nNumber, uint uValue, out string strText);
        void GetParameterAttribute(int nSchema, int nNumber, int nAttribute, out int nValue);
        void GetParameterAttributeFlag(int nSchema, int nNumber, int nFlag, out int nValue);
        void GetParameterAttributesFull(int nSchema, int nNumber, out string strName, out string strUnits, out uint uDefault, out uint uMin, out uint uMax,
            out string strUnits2, out string strMinText, out string strMaxText, out int nMaxDecimals, out uint uFlags);
        void GetParameterDataFull_1(int nSchema, int nNumber, int nCount, out uint uValue, out string strDefaultText, out string strValueText,
            out string strMinText, out string strMaxText, out int nLinkSource);
        void GetParameterExtendedAttributeFlags(int nSchema, int nNumber, out uint uFlags);
        void GetPreviousParameterNumber(int nSchema, int nNumber, out int nPrevious);
        void GetNextParameterNumber(int nSchema, int nNumber, out int nNext);
        void GetLinkSource(int nSchema, int nSink, out int nSource);
        void SetLinkSource(int nSchema, int nSink, int nSource);
        void GetSelectorPortList(int nSchema, int nNumber, out string strPorts);
        void GetSelectorParameterList(int nSchema, int nNumber, int nPort, out string strParameters);
    }

    public interface IRADriveVirtualParameter : IRADriveItems
    {
        void GetVirtualParameterValue(int nSchema, int nNumber, int nCount, out uint uValue);
        void SetVirtualParameterValue(int nSchema, int nNumber, uint uValue);
        void GetVirtualParameterEngValue_1(int nSchema, int nNumber, int nCount, out string strValue);
        void SetVirtualParameterEngValue(int nSchema, int nNumber, string strValue);
        void GetVirtualParameterEnumText(int nSchema, int nNumber, uint uValue, out string strText);
        void GetVirtualParameterAttribute(int nSchema, int nNumber, int nAttribute, out int nValue);
        void GetVirtualParameterAttributeFlag(int nSchema, int nNumber, int nFlag, out int nValue);
        void GetVirtualParameterAttributesFull(int nSchema, int nNumber, out string strName, out string strUnits, out uint uDefault, out uint uMin, out uint uMax,
            out string strUnits2, out string strMinText, out string strMaxText, out int nMaxDecimals, out uint uFlags);
        void GetVirtualParameterDataFull_1(int nSchema, int nNumber, int nCount, out uint uValue, out string strDefaultText, out string strValueText,
            out string strMinText, out string strMaxText);
        void GetVirtualParameterExtendedAttributeFlags(int nSchema, int nNumber, out uint uFlags);
        void GetPreviousVirtualParameterNumber(int nSchema, int nNumber, out int nPrevious);
        void GetNextVirtualParameterNumber(int nSchema, int nNumber, out int nNext);
        void VirtualGetSelectorPortList(int nSchema, int nNumber, out string strPorts);
        void VirtualGetSelectorParameterList(int nSchema, int nNumber, int nPort, out string strParameters);
    }

    public interface IRADriveDiagnosticItem : IRADriveItems
    {
        void GetItemValue(int nSchema, int nNumber, int nCount, out uint uValue);
        void SetItemValue(int nSchema, int nNumber, uint uValue);
        void GetItemEngValue_1(int nSchema, int nNumber, int nCount, out string strValue);
        void SetItemEngValue(int nSchema, int nNumber, string strValue);
        void GetItemEnumText(int nSchema, int nNumber, uint uValue, out string strText);
        void GetItemAttribute(int nSchema, int nNumber, int nAttribute, out int nValue);
        void GetItemAttributeFlag(int nSchema, int nNumber, int nFlag, out int nValue);
        void GetItemAttributesFull(int nSchema, int nNumber, out string strName, out string strUnits, out uint uDefault, out uint uMin, out uint uMax,
            out string strUnits2, out string strMinText, out string strMaxText, out int nMaxDecimals, out uint uFlags);
        void GetItemDataFull_1(int nSchema, int nNumber, int nCount, out uint uValue, out string strDefaultText, out string strValueText);
        void GetItemExtendedAttributeFlags(int nSchema, int nNumber, out uint uFlags);
        void GetPreviousItemNumber(int nSchema, int nNumber, out int nPrevious);
        void GetNextItemNumber(int nSchema, int nNumber, out int nNext);
    }

    /// <summary>Device attributes by number: text 14 user text, 1 product, 2 family, 3 configuration, 5 status;
    /// numbers 1 vendor, 2 family, 3 configuration, 4 brand, 5 custom, 6 custom revision, 7 major and
    /// 8 minor revision, 9 serial, 10 online, 11 port, 12 protocol, 13 multi-drive, 14/15 reference/feedback parameter;
    /// flag 1007 "has user text";
    /// generic data 1046 last error.</summary>
    public interface IRADriveSchemaManager
    {
        void GetDeviceAttribute(int nSchema, int nAttribute, out int nValue);
        void GetDeviceAttributeFlag(int nSchema, int nAttribute, out int nValue);
        void GetDeviceTextAttribute(int nSchema, int nAttribute, out string strValue);
        void SetDeviceTextAttribute(int nSchema, int nAttribute, string strValue);
        void GetGenericData(int nSchema, int nKey, out string strData, out int nSize, out int nMaxSize);
        void GetPortSchemas(int nSchema, out int[] anPorts, out int[] anSchemas);
        void CreateSchemaInstance(string strPath, out int nSchema);
    }

    /// <summary>The host's properties window of one item (collection 0 parameters, 1 virtual, 2 diagnostic).</summary>
    public interface IRADriveParameterProperties
    {
        void ShowParameterProperties(int nSchema, int nCollection, int nNumber, int bReadOnly, out int nResult);
    }

    /// <summary>
    /// In a type-library interop assembly, a coclass interface carries the CoClass attribute, which
    /// lets code write new RADriveParameter() to get the Class type; these four carry no
    /// attributes, so new on them does not compile and only the Class types can be created.
    /// </summary>
    public interface RADriveParameter : IRADriveParameter { }
    public interface RADriveVirtualParameter : IRADriveVirtualParameter { }
    public interface RADriveDiagnosticItem : IRADriveDiagnosticItem { }
    public interface RADriveSchemaManager : IRADriveSchemaManager { }

    /// <summary>The host's database connection point, handed to the update callback's Advise.</summary>
    public class RADriveDBMgrCPCClass { }

    /// <summary>One kind of item of a drive: 'p' parameters, 'h' host (virtual) parameters, 'd' diagnostic items.</summary>
    public abstract class RADriveItems : IRADriveItems
    {
        readonly char m_kind;
        internal static string LastError = "";

        protected RADriveItems(char kind) { m_kind = kind; }

        internal static Exception Error(string text)
        {
            LastError = text;
            return new COMException(text, unchecked((int)0x80004005));
        }

        internal static Drive DriveOf(int nSchema)
        {
            Drive d = Drive.ByInstance(nSchema);
            if (d == null) throw Error("Schema instance " + nSchema + " is not loaded.");
            return d;
        }

        protected DriveParameter Item(int nSchema, int nNumber)
        {
            DriveParameter p = DriveOf(nSchema).Find(nNumber, m_kind);
            if (p == null) throw Error("Item " + m_kind + nNumber + " does not exist in schema " + nSchema + ".");
            return p;
        }

        static string Eng(DriveParameter p, int raw)
        {
            string text = p.BitEnum ? null : p.EnumText(raw);
            return text ?? double.Parse(p.ToEngineering(raw), CultureInfo.CurrentCulture).ToString("F" + p.Decimals, CultureInfo.InvariantCulture);
        }

        static bool Is16Bit(DriveParameter p) { return p.Unsigned ? (uint)p.Max <= 0xFFFF : p.Min >= short.MinValue && p.Max <= short.MaxValue; }

        protected void Value(int nSchema, int nNumber, out uint uValue) { uValue = (uint)Item(nSchema, nNumber).Value; }

        protected void Write(int nSchema, int nNumber, uint uValue)
        {
            int code = DriveOf(nSchema).Write(nNumber, (int)uValue, m_kind);
            if (code != Drive.Ok) throw Error("Write of " + m_kind + nNumber + " refused (" + code + ").");
        }

        protected void EngValue(int nSchema, int nNumber, out string strValue) { DriveParameter p = Item(nSchema, nNumber); strValue = Eng(p, p.Value); }

        protected void WriteEng(int nSchema, int nNumber, string strValue)
        {
            uint u;
            ConvertEngineeringToInternal(nSchema, nNumber, strValue, out u);
            Write(nSchema, nNumber, u);
        }

        protected void EnumText(int nSchema, int nNumber, uint uValue, out string strText) { strText = Item(nSchema, nNumber).EnumText((int)uValue) ?? ""; }

        /// <summary>2 decimals, 5 old data type (6 real, 1 bits, 3 word, 4 double word), 14/15 the minimum/maximum parameter,
        /// 17 floating point decimals; others 0.</summary>
        protected void Attribute(int nSchema, int nNumber, int nAttribute, out int nValue)
        {
            DriveParameter p = Item(nSchema, nNumber);
            nValue = nAttribute == 2 ? p.Decimals : nAttribute == 17 ? (p.Float ? p.Decimals : 0)
                : nAttribute == 14 || nAttribute == 15 ? p.LimitParameter(nAttribute == 15)
                : nAttribute == 5 ? (p.Float ? 6 : p.BitEnum ? 1 : Is16Bit(p) ? 3 : 4) : 0;
        }

        /// <summary>2 exists, 9 unsigned, 11 enumerated; others 0.</summary>
        protected void Flag(int nSchema, int nNumber, int nFlag, out int nValue)
        {
            DriveParameter p = DriveOf(nSchema).Find(nNumber, m_kind);
            nValue = p == null ? 0 : nFlag == 2 ? 1 : nFlag == 9 ? (p.Unsigned ? 1 : 0) : nFlag == 11 ? (p.EnumTexts.Length > 0 ? 1 : 0) : 0;
        }

        protected void Full(int nSchema, int nNumber, out string strName, out string strUnits, out uint uDefault, out uint uMin, out uint uMax,
            out string strUnits2, out string strMinText, out string strMaxText, out int nMaxDecimals, out uint uFlags)
        {
            DriveParameter p = Item(nSchema, nNumber);
            strName = p.Name; strUnits = strUnits2 = p.Units;
            uDefault = (uint)p.Default; uMin = (uint)p.Min; uMax = (uint)p.Max;
            strMinText = Eng(p, p.Min); strMaxText = Eng(p, p.Max);
            nMaxDecimals = p.Decimals;
            uFlags = (p.Unsigned ? 1u : 0) | (p.Hidden ? 2u : 0) | (p.EnumTexts.Length > 0 && !p.BitEnum ? 0x10u : 0)
                | (p.Writable ? 0x260u : 0) | (p.Linkable ? 0x20000u : 0) | (p.BitEnum ? 0x80000u : 0);
        }

        protected void Data(int nSchema, int nNumber, out uint uValue, out string strDefaultText, out string strValueText, out string strMinText, out string strMaxText)
        {
            DriveParameter p = Item(nSchema, nNumber);
            uValue = (uint)p.Value;
            strDefaultText = Eng(p, p.Default); strValueText = Eng(p, p.Value); strMinText = Eng(p, p.Min); strMaxText = Eng(p, p.Max);
        }

        /// <summary>Next or previous number in the collection, 0 past the ends; from 0, the first or the last.</summary>
        protected void Neighbour(int nSchema, int nNumber, int nStep, out int nOther)
        {
            DriveParameter[] all = DriveOf(nSchema).Parameters(m_kind);
            int i = nNumber == 0 && nStep < 0 ? all.Length - 1 : Array.FindIndex(all, p => p.Number == nNumber) + nStep;
            nOther = i >= 0 && i < all.Length ? all[i].Number : 0;
        }

        /// <summary>The extended attribute flags that the description's ext= column names, by bit: 0-15 the indirect lists, 20-29 the others.</summary>
        static readonly string[] s_extendedFlags = { "IsDigitalIndirectSelector", "IncludeAnalogInputList", "IncludeDigitalInputList",
            "IncludeFeedbackList", "IncludeAnalogOutputList", "IncludeDigitalOutputList", "IncludeType05List", "IncludeType06List",
            "IncludeType07List", "IncludeType08List", "IncludeType09List", "IncludeType10List", "IncludeType11List", "IncludeType12List",
            "IncludeType13List", "IncludeType14List", "IsExtendedParameterReference", "UseRatingTable", "IsWritableReferencedParameter",
            "HideDisableSelection", "DatalinkOut", "DatalinkIn", "NotWritableWhileIOActive", "CommandParameter", "CurrentValueIsDefault",
            "UseZeroText" };

        protected void ExtendedFlags(int nSchema, int nNumber, out uint uFlags)
        {
            string s;
            uFlags = 0;
            if (Item(nSchema, nNumber).Extras.TryGetValue("ext", out s))
                foreach (string f in s.Split(','))
                {
                    int i = Array.IndexOf(s_extendedFlags, f.Trim());
                    if (i >= 0) uFlags |= 1u << (i < 16 ? i : i + 4);
                }
        }

        /// <summary>The parameters an indirect selector may name: the drive's parameters marked indirect=.</summary>
        static DriveParameter[] Indirects(Drive d) { return d.Parameters().Where(p => p.Extras.ContainsKey("indirect")).ToArray(); }

        /// <summary>The node's ports that hold parameters a selector may name, as "first-last" ranges.</summary>
        protected void SelectorPorts(int nSchema, int nNumber, out string strPorts)
        {
            Drive d = DriveOf(nSchema);
            Item(nSchema, nNumber);
            strPorts = Indirects(d).Length > 0 ? d.Ports[0] + "-" + d.Ports[0] : "";
        }

        /// <summary>The parameters at the port that a selector may name, as "number-name,type," records (type the SDK data type).</summary>
        protected void SelectorParameters(int nSchema, int nNumber, int nPort, out string strParameters)
        {
            Drive d = DriveOf(nSchema);
            Item(nSchema, nNumber);
            strParameters = nPort != d.Ports[0] ? "" : string.Concat(Indirects(d).Select(p => p.Number + "-" + p.Name + "," + SdkType(p) + ","));
        }

        protected void Extras(int nSchema, int nNumber, string key, out string strValue)
        {
            Item(nSchema, nNumber).Extras.TryGetValue(key, out strValue);
            strValue = strValue ?? "";
        }

        public void IsValueInRange(int nSchema, int nNumber, uint uValue, out int nInRange)
        {
            Drive d = DriveOf(nSchema);
            DriveParameter p = d.Find(nNumber, m_kind);
            nInRange = p != null && d.InRange(p, (int)uValue) ? 1 : 0;
        }

        public void ConvertInternalToEngineering(int nSchema, int nNumber, uint uValue, out string strValue) { strValue = Eng(Item(nSchema, nNumber), (int)uValue); }

        public void ConvertEngineeringToInternal(int nSchema, int nNumber, string strValue, out uint uValue)
        {
            DriveParameter p = Item(nSchema, nNumber);
            double d;
            if (double.TryParse(strValue, NumberStyles.Float, CultureInfo.InvariantCulture, out d)) strValue = d.ToString(CultureInfo.CurrentCulture);
            int raw;
            if (!p.FromEngineering(strValue, out raw)) throw Error("'" + strValue + "' is no value of " + p.Name + ".");
            uValue = (uint)raw;
        }

        public void ConvertIndirectOrReferenceInternalToText(int nSchema, int nNumber, uint uValue, out string strText)
        {
            DriveParameter p = Item(nSchema, nNumber);
            string strZero;
            strText = p.EnumText((int)uValue) ?? (uValue == 0 && (p.Extras.TryGetValue("zerotext", out strZero) || p.Extras.TryGetValue("disabledtext", out strZero)) ? strZero : uValue.ToString(CultureInfo.InvariantCulture));
        }

        /// <summary>The host's SDK data types: 4 bit enum, 12 enumerated, 16 real, 10/13 signed and 11/14 unsigned 16/32-bit.</summary>
        public void GetSDKDataType(int nSchema, int nNumber, out int nType) { nType = SdkType(Item(nSchema, nNumber)); }

        static int SdkType(DriveParameter p)
        {
            return p.Float ? 16 : p.BitEnum ? 4 : p.EnumTexts.Length > 0 ? 12 : p.Unsigned ? (Is16Bit(p) ? 11 : 14) : (Is16Bit(p) ? 10 : 13);
        }

        public void GetFileGroup(int nSchema, int nNumber, out string strFile, out string strGroup)
        {
            Extras(nSchema, nNumber, "file", out strFile);
            Extras(nSchema, nNumber, "group", out strGroup);
        }

        public void GetActiveFormulaData(int nSchema, int nNumber, int nFormula, out float fMult, out float fDiv, out float fBase, out float fOffset, out int nFormulaNumber)
        {
            DriveParameter p = Item(nSchema, nNumber);
            fMult = (float)p.Multiplier; fDiv = (float)p.Divisor; fBase = (float)p.Base; fOffset = (float)p.Offset;
            nFormulaNumber = 0;
        }

        public void VB_GetConversionFormula(int nSchema, int nNumber, int nFormulaType, out object oMult, out object oDiv, out object oBase, out object oOffset,
            out int nMultInst, out int nDivInst, out int nBaseInst, out int nOffInst, out int nFormulaTemp, out int nFormulaNumber)
        {
            float m, d, b, o;
            GetActiveFormulaData(nSchema, nNumber, nFormulaType, out m, out d, out b, out o, out nFormulaNumber);
            oMult = m; oDiv = d; oBase = b; oOffset = o;
            nMultInst = nDivInst = nBaseInst = nOffInst = nFormulaTemp = 0;
        }
    }

    /// <summary>
    /// Unlike a coclass from a type-library interop assembly, which is marked ComImport and
    /// activates a registered COM server when constructed, this is an ordinary managed class that
    /// answers each call from the loaded drive descriptions.
    /// </summary>
    public class RADriveParameterClass : RADriveItems, RADriveParameter
    {
        public RADriveParameterClass() : base('p') { }
        public void GetParameterValue(int nSchema, int nNumber, int nCount, out uint uValue) { Value(nSchema, nNumber, out uValue); }
        public void SetParameterValue(int nSchema, int nNumber, uint uValue) { Write(nSchema, nNumber, uValue); }
        public void GetParameterEngValue_1(int nSchema, int nNumber, int nCount, out string strValue) { EngValue(nSchema, nNumber, out strValue); }
        public void SetParameterEngValue(int nSchema, int nNumber, string strValue) { WriteEng(nSchema, nNumber, strValue); }
        public void GetParameterEnumText(int nSchema, int nNumber, uint uValue, out string strText) { EnumText(nSchema, nNumber, uValue, out strText); }
        public void GetParameterAttribute(int nSchema, int nNumber, int nAttribute, out int nValue) { Attribute(nSchema, nNumber, nAttribute, out nValue); }
        public void GetParameterAttributeFlag(int nSchema, int nNumber, int nFlag, out int nValue) { Flag(nSchema, nNumber, nFlag, out nValue); }
        public void GetParameterAttributesFull(int nSchema, int nNumber, out string strName, out string strUnits, out uint uDefault, out uint uMin, out uint uMax,
            out string strUnits2, out string strMinText, out string strMaxText, out int nMaxDecimals, out uint uFlags)
        { Full(nSchema, nNumber, out strName, out strUnits, out uDefault, out uMin, out uMax, out strUnits2, out strMinText, out strMaxText, out nMaxDecimals, out uFlags); }
        public void GetParameterDataFull_1(int nSchema, int nNumber, int nCount, out uint uValue, out string strDefaultText, out string strValueText,
            out string strMinText, out string strMaxText, out int nLinkSource)
        {
            Data(nSchema, nNumber, out uValue, out strDefaultText, out strValueText, out strMinText, out strMaxText);
            nLinkSource = Item(nSchema, nNumber).Link;
        }
        public void GetParameterExtendedAttributeFlags(int nSchema, int nNumber, out uint uFlags) { ExtendedFlags(nSchema, nNumber, out uFlags); }
        public void GetPreviousParameterNumber(int nSchema, int nNumber, out int nPrevious) { Neighbour(nSchema, nNumber, -1, out nPrevious); }
        public void GetNextParameterNumber(int nSchema, int nNumber, out int nNext) { Neighbour(nSchema, nNumber, 1, out nNext); }
        public void GetLinkSource(int nSchema, int nSink, out int nSource) { DriveOf(nSchema).ReadLink(nSink, out nSource); }
        public void SetLinkSource(int nSchema, int nSink, int nSource)
        {
            int code = DriveOf(nSchema).WriteLink(nSink, nSource);
            if (code != Drive.Ok) throw Error("Link of " + nSink + " to " + nSource + " refused (" + code + ").");
        }
        public void GetSelectorPortList(int nSchema, int nNumber, out string strPorts) { SelectorPorts(nSchema, nNumber, out strPorts); }
        public void GetSelectorParameterList(int nSchema, int nNumber, int nPort, out string strParameters) { SelectorParameters(nSchema, nNumber, nPort, out strParameters); }
    }

    public class RADriveVirtualParameterClass : RADriveItems, RADriveVirtualParameter
    {
        public RADriveVirtualParameterClass() : base('h') { }
        public void GetVirtualParameterValue(int nSchema, int nNumber, int nCount, out uint uValue) { Value(nSchema, nNumber, out uValue); }
        public void SetVirtualParameterValue(int nSchema, int nNumber, uint uValue) { Write(nSchema, nNumber, uValue); }
        public void GetVirtualParameterEngValue_1(int nSchema, int nNumber, int nCount, out string strValue) { EngValue(nSchema, nNumber, out strValue); }
        public void SetVirtualParameterEngValue(int nSchema, int nNumber, string strValue) { WriteEng(nSchema, nNumber, strValue); }
        public void GetVirtualParameterEnumText(int nSchema, int nNumber, uint uValue, out string strText) { EnumText(nSchema, nNumber, uValue, out strText); }
        public void GetVirtualParameterAttribute(int nSchema, int nNumber, int nAttribute, out int nValue) { Attribute(nSchema, nNumber, nAttribute, out nValue); }
        public void GetVirtualParameterAttributeFlag(int nSchema, int nNumber, int nFlag, out int nValue) { Flag(nSchema, nNumber, nFlag, out nValue); }
        public void GetVirtualParameterAttributesFull(int nSchema, int nNumber, out string strName, out string strUnits, out uint uDefault, out uint uMin, out uint uMax,
            out string strUnits2, out string strMinText, out string strMaxText, out int nMaxDecimals, out uint uFlags)
        { Full(nSchema, nNumber, out strName, out strUnits, out uDefault, out uMin, out uMax, out strUnits2, out strMinText, out strMaxText, out nMaxDecimals, out uFlags); }
        public void GetVirtualParameterDataFull_1(int nSchema, int nNumber, int nCount, out uint uValue, out string strDefaultText, out string strValueText,
            out string strMinText, out string strMaxText)
        { Data(nSchema, nNumber, out uValue, out strDefaultText, out strValueText, out strMinText, out strMaxText); }
        public void GetVirtualParameterExtendedAttributeFlags(int nSchema, int nNumber, out uint uFlags) { ExtendedFlags(nSchema, nNumber, out uFlags); }
        public void GetPreviousVirtualParameterNumber(int nSchema, int nNumber, out int nPrevious) { Neighbour(nSchema, nNumber, -1, out nPrevious); }
        public void GetNextVirtualParameterNumber(int nSchema, int nNumber, out int nNext) { Neighbour(nSchema, nNumber, 1, out nNext); }
        public void VirtualGetSelectorPortList(int nSchema, int nNumber, out string strPorts) { SelectorPorts(nSchema, nNumber, out strPorts); }
        public void VirtualGetSelectorParameterList(int nSchema, int nNumber, int nPort, out string strParameters) { SelectorParameters(nSchema, nNumber, nPort, out strParameters); }
    }

    public class RADriveDiagnosticItemClass : RADriveItems, RADriveDiagnosticItem
    {
        public RADriveDiagnosticItemClass() : base('d') { }
        public void GetItemValue(int nSchema, int nNumber, int nCount, out uint uValue) { Value(nSchema, nNumber, out uValue); }
        public void SetItemValue(int nSchema, int nNumber, uint uValue) { Write(nSchema, nNumber, uValue); }
        public void GetItemEngValue_1(int nSchema, int nNumber, int nCount, out string strValue) { EngValue(nSchema, nNumber, out strValue); }
        public void SetItemEngValue(int nSchema, int nNumber, string strValue) { WriteEng(nSchema, nNumber, strValue); }
        public void GetItemEnumText(int nSchema, int nNumber, uint uValue, out string strText) { EnumText(nSchema, nNumber, uValue, out strText); }
        public void GetItemAttribute(int nSchema, int nNumber, int nAttribute, out int nValue) { Attribute(nSchema, nNumber, nAttribute, out nValue); }
        public void GetItemAttributeFlag(int nSchema, int nNumber, int nFlag, out int nValue) { Flag(nSchema, nNumber, nFlag, out nValue); }
        public void GetItemAttributesFull(int nSchema, int nNumber, out string strName, out string strUnits, out uint uDefault, out uint uMin, out uint uMax,
            out string strUnits2, out string strMinText, out string strMaxText, out int nMaxDecimals, out uint uFlags)
        { Full(nSchema, nNumber, out strName, out strUnits, out uDefault, out uMin, out uMax, out strUnits2, out strMinText, out strMaxText, out nMaxDecimals, out uFlags); }
        public void GetItemDataFull_1(int nSchema, int nNumber, int nCount, out uint uValue, out string strDefaultText, out string strValueText)
        {
            string strMin, strMax;
            Data(nSchema, nNumber, out uValue, out strDefaultText, out strValueText, out strMin, out strMax);
        }
        public void GetItemExtendedAttributeFlags(int nSchema, int nNumber, out uint uFlags) { ExtendedFlags(nSchema, nNumber, out uFlags); }
        public void GetPreviousItemNumber(int nSchema, int nNumber, out int nPrevious) { Neighbour(nSchema, nNumber, -1, out nPrevious); }
        public void GetNextItemNumber(int nSchema, int nNumber, out int nNext) { Neighbour(nSchema, nNumber, 1, out nNext); }
    }

    public class RADriveSchemaManagerClass : RADriveSchemaManager
    {
        public void GetDeviceAttribute(int nSchema, int nAttribute, out int nValue)
        {
            Drive d = RADriveItems.DriveOf(nSchema);
            int[] values = { 0, d.Vendor, d.Family, d.Config, d.Brand, d.Custom, d.CustomRev, d.MajorRev, d.MinorRev, d.Serial, d.Online ? 1 : 0, d.Ports[0],
                Math.Max(0, Array.IndexOf(new[] { "DPI", "SCANport", "Serial", null, "USB", "TCPIP" }, d["protocol"])), d["multidrive"] == "true" ? 1 : 0,
                Number(d["reference"]), Number(d["feedback"]) };
            nValue = nAttribute > 0 && nAttribute < values.Length ? values[nAttribute] : 0;
        }

        static int Number(string s) { int n; return int.TryParse(s, out n) ? n : 0; }

        public void GetDeviceAttributeFlag(int nSchema, int nAttribute, out int nValue) { RADriveItems.DriveOf(nSchema); nValue = nAttribute == 1007 ? 1 : 0; }

        public void GetDeviceTextAttribute(int nSchema, int nAttribute, out string strValue)
        {
            Drive d = RADriveItems.DriveOf(nSchema);
            strValue = nAttribute == 14 ? d.UserText : nAttribute == 1 ? d.Product : nAttribute == 2 ? d.FamilyText : nAttribute == 3 ? d.ConfigText
                : nAttribute == 5 ? d.StatusText : "";
        }

        public void SetDeviceTextAttribute(int nSchema, int nAttribute, string strValue)
        {
            if (nAttribute != 14) throw RADriveItems.Error("Device text " + nAttribute + " is read only.");
            RADriveItems.DriveOf(nSchema).UserText = strValue;
        }

        public void GetGenericData(int nSchema, int nKey, out string strData, out int nSize, out int nMaxSize)
        {
            strData = nKey == 1046 ? RADriveItems.LastError : "";
            nSize = nMaxSize = strData.Length;
        }

        /// <summary>The ports of a schema's node with their schema instances: a loaded drive is a node of one
        /// device, at its (first) port.</summary>
        public void GetPortSchemas(int nSchema, out int[] anPorts, out int[] anSchemas)
        {
            Drive d = RADriveItems.DriveOf(nSchema);
            anPorts = new[] { d.Ports[0] };
            anSchemas = new[] { nSchema };
        }

        /// <summary>Opens a device by its path: the host loads its description.</summary>
        public void CreateSchemaInstance(string strPath, out int nSchema)
        {
            try { nSchema = Drive.Load(strPath).Instance; }
            catch (Exception e) { throw RADriveItems.Error(e.Message); }
        }
    }

    /// <summary>A plain properties window: name, value, units, limits and default; the value can be
    /// changed unless the item or the caller is read only.</summary>
    public class RADriveParameterPropertiesClass : IRADriveParameterProperties
    {
        public void ShowParameterProperties(int nSchema, int nCollection, int nNumber, int bReadOnly, out int nResult)
        {
            RADriveItems items = nCollection == 2 ? new RADriveDiagnosticItemClass() : nCollection == 1 ? (RADriveItems)new RADriveVirtualParameterClass() : new RADriveParameterClass();
            DriveParameter p = RADriveItems.DriveOf(nSchema).Find(nNumber, "phd"[nCollection]);
            if (p == null) throw RADriveItems.Error("Item " + nNumber + " does not exist.");
            string strValue, strMin, strMax, strDefault;
            items.ConvertInternalToEngineering(nSchema, nNumber, (uint)p.Value, out strValue);
            items.ConvertInternalToEngineering(nSchema, nNumber, (uint)p.Min, out strMin);
            items.ConvertInternalToEngineering(nSchema, nNumber, (uint)p.Max, out strMax);
            items.ConvertInternalToEngineering(nSchema, nNumber, (uint)p.Default, out strDefault);
            var form = new System.Windows.Forms.Form { Text = nNumber + " - " + p.Name, Width = 360, Height = 190, FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog };
            var box = new System.Windows.Forms.TextBox { Text = strValue, Left = 12, Top = 12, Width = 200, ReadOnly = bReadOnly != 0 || !p.Writable };
            var ok = new System.Windows.Forms.Button { Text = "OK", Left = 160, Top = 110, DialogResult = System.Windows.Forms.DialogResult.OK };
            var cancel = new System.Windows.Forms.Button { Text = "Cancel", Left = 250, Top = 110, DialogResult = System.Windows.Forms.DialogResult.Cancel };
            form.Controls.Add(box);
            form.Controls.Add(new System.Windows.Forms.Label { Text = p.Units, Left = 220, Top = 15, Width = 120 });
            form.Controls.Add(new System.Windows.Forms.Label { Text = "Min " + strMin + "   Max " + strMax + "   Default " + strDefault, Left = 12, Top = 50, Width = 330, Height = 40 });
            form.Controls.Add(ok);
            form.Controls.Add(cancel);
            form.AcceptButton = ok;
            form.CancelButton = cancel;
            nResult = 0;
            if (form.ShowDialog() == System.Windows.Forms.DialogResult.OK && !box.ReadOnly && box.Text != strValue)
            {
                uint uValue;
                items.ConvertEngineeringToInternal(nSchema, nNumber, box.Text, out uValue);
                int code = RADriveItems.DriveOf(nSchema).Write(nNumber, (int)uValue, p.Kind);
                if (code != Drive.Ok) throw RADriveItems.Error("Write of " + p.Name + " refused (" + code + ").");
            }
            form.Dispose();
        }
    }
}
