// Stand-in for the IDF host's descriptions of a drive (RA.IDF.*): parameter descriptors with their
// scaling, device identity and device info shared by the DPI and DSI object models, over stubs/Drive.
using System.Collections.Generic;
using System.Linq;
using DriveStub;
using RA.IDF.BasicObjects;

namespace RA.IDF.BasicObjects
{
    /// <summary>What the device says about one parameter: name, units, limits, scaling and texts.</summary>
    public class ParameterDescriptor
    {
        readonly DriveParameter m_p;
        internal ParameterDescriptor(DriveParameter p) { m_p = p; }

        public ParameterKind Kind { get { return (ParameterKind)m_p.Kind; } }
        public int Number { get { return m_p.Number; } }
        public string Name { get { return m_p.Name; } }
        public string Units { get { return m_p.Units; } }
        public int Min { get { return m_p.Min; } }
        public int Max { get { return m_p.Max; } }
        public int Default { get { return m_p.Default; } }
        public int Decimals { get { return m_p.Decimals; } }
        public double Multiplier { get { return m_p.Multiplier; } }
        public double Divisor { get { return m_p.Divisor; } }
        public double Base { get { return m_p.Base; } }
        public double Offset { get { return m_p.Offset; } }
        public bool Writable { get { return m_p.Writable; } }
        public bool Signed { get { return !m_p.Unsigned; } }
        public bool IsFloat { get { return m_p.Float; } }
        public bool Linkable { get { return m_p.Linkable; } }
        public bool BitEnum { get { return m_p.BitEnum; } }
        public bool Hidden { get { return m_p.Hidden; } }
        public string[] EnumTexts { get { return m_p.EnumTexts; } }
        public string File { get { string s; return m_p.Extras.TryGetValue("file", out s) ? s : ""; } }
        public string Group { get { string s; return m_p.Extras.TryGetValue("group", out s) ? s : ""; } }

        /// <summary>The scaled (engineering) text of an internal value.</summary>
        public string ToScaled(int raw) { return m_p.ToEngineering(raw); }
        /// <summary>Reads a scaled value (a number, or one of the enum texts) as an internal value.</summary>
        public bool TryParseScaled(string text, out int raw) { return m_p.FromEngineering(text, out raw); }
    }
}

namespace RA.IDF.DataModel
{
    /// <summary>The identity a device reports.</summary>
    public class DeviceIdentity
    {
        public int Vendor, Brand, Family, Config, Custom, CustomRev, MajorRev, MinorRev;
        public string FamilyText, ConfigText, UserText;
    }

    /// <summary>Device info common to DPI and DSI: the port, identity, and explicit messages.</summary>
    public interface IDeviceInfo
    {
        Module Owner { get; }
        Port Port { get; }
        DeviceIdentity Identity { get; }
        ResponseMessage<byte[]> SendMessage(int service, int cls, int instance, int attribute, byte[] data);
    }

    internal class DeviceInfoBase : ModuleData, IDeviceInfo
    {
        internal readonly Drive Drive;
        internal DeviceInfoBase(Drive drive, int port) { Drive = drive; Port = new Port { Number = port }; }

        public Port Port { get; private set; }

        public DeviceIdentity Identity
        {
            get
            {
                Drive d = Drive;
                return new DeviceIdentity { Vendor = d.Vendor, Brand = d.Brand, Family = d.Family, Config = d.Config, Custom = d.Custom, CustomRev = d.CustomRev,
                    MajorRev = d.MajorRev, MinorRev = d.MinorRev, FamilyText = d.FamilyText, ConfigText = d.ConfigText, UserText = d.UserText };
            }
        }

        public ResponseMessage<byte[]> SendMessage(int service, int cls, int instance, int attribute, byte[] data)
        {
            if (!Drive.Online) return new ResponseMessage<byte[]>(ResultInfo.Failure("Device is offline"), null);
            byte[] buffer = data ?? new byte[0];
            int size = buffer.Length;
            ResultInfo result = ResultInfo.FromCode(Drive.SendGeneric(service, cls, instance, attribute, ref buffer, ref size));
            return new ResponseMessage<byte[]>(result, result.IsSuccess ? buffer.Take(size).ToArray() : null);
        }

        /// <summary>Descriptors of the drive's parameters (kind p), host parameters (h) and diagnostic items (d).</summary>
        internal IEnumerable<DriveParameter> AllParameters { get { return "phd".SelectMany(k => Drive.Parameters(k)); } }

        /// <summary>The parameter that the header line "reference: N" or "feedback: N" names scales that value; none, raw values.</summary>
        internal DriveParameter ScaleOf(string key)
        {
            int n;
            return (int.TryParse(Drive[key], out n) ? Drive.Find(n) : null) ?? new DriveParameter { Name = key, Units = "", Min = -0x7fff, Max = 0x7fff };
        }
    }
}
