// Stand-in for a real drive: an in-memory drive built from a plain text description file
// (drives/<family>.txt). Header lines "key: value" give the identity (port, vendor, brand, family,
// config, custom, customrev, revision, product, online ...), "generic: class instance attribute hexbytes"
// seeds a device object, "include: family" reads that description in its place; every other line is a parameter (see DriveParameter.cs). Writes are stored
// and read back, logic command and reference drive the status and feedback words.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace DriveStub
{
    public class DriveEventArgs : EventArgs
    {
        public char Kind;
        public int Number, Value;
    }

    public partial class Drive
    {
        public const int Ok = 0, UnknownParameter = 2, OutOfRange = 3, ReadOnly = 4, NotSupported = 5;

        static readonly List<Drive> s_drives = new List<Drive>();
        readonly object m_lock = new object();
        readonly Dictionary<string, DriveParameter> m_params = new Dictionary<string, DriveParameter>();
        readonly Dictionary<string, byte[]> m_objects = new Dictionary<string, byte[]>();
        bool m_jogging;

        /// <summary>1-based load order; the DT/IDF stand-ins use it as schema instance / module number.</summary>
        public int Instance { get; private set; }
        public int[] Ports { get; private set; } = new[] { 0 };
        /// <summary>Every header line by key.</summary>
        public Dictionary<string, string> Info { get; } = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public int Vendor, Brand, Family, Config, Custom, CustomRev, MajorRev, MinorRev, Serial;
        public string Product = "", FamilyText = "", ConfigText = "", UserText = "";
        public bool Online = true;
        public int Status { get; private set; }
        public int Feedback { get; private set; }
        public int Command { get; private set; }
        public int Reference { get; private set; }

        public event EventHandler<DriveEventArgs> ParameterChanged;
        public event EventHandler StatusChanged;

        /// <summary>Header value, "" when absent.</summary>
        public string this[string key] { get { string s; return Info.TryGetValue(key, out s) ? s : ""; } }

        public static string Folder { get { return Path.Combine(Path.GetDirectoryName(new Uri(typeof(Drive).Assembly.CodeBase).LocalPath), "drives"); } }
        public static Drive[] All { get { lock (s_drives) return s_drives.ToArray(); } }
        /// <summary>The drive loaded last on the port: a newly loaded drive takes its ports (schemas stay apart by Instance).</summary>
        public static Drive ByPort(int port) { return All.LastOrDefault(d => d.Ports.Contains(port)); }
        public static Drive ByInstance(int instance) { return All.FirstOrDefault(d => d.Instance == instance); }
        public static void Clear() { lock (s_drives) s_drives.Clear(); }
        /// <summary>Takes the drive off (false) or puts it back (true) where ByPort and ByInstance look.</summary>
        public void SetRegistered(bool on) { lock (s_drives) { s_drives.Remove(this); if (on) s_drives.Add(this); } }

        /// <summary>Loads a description (a path, or a family name in Folder) and registers the drive by its ports.</summary>
        public static Drive Load(string pathOrName)
        {
            string path = File.Exists(pathOrName) ? pathOrName : Path.Combine(Folder, pathOrName + ".txt");
            var d = new Drive();
            foreach (string raw in Lines(path))
            {
                string line = raw.Trim();
                if (line == "" || line.StartsWith("#")) continue;
                int colon = line.IndexOf(':'), bar = line.IndexOf('|');
                if (colon > 0 && (bar < 0 || colon < bar))
                    d.Header(line.Substring(0, colon).Trim().ToLowerInvariant(), line.Substring(colon + 1).Trim());
                else
                {
                    DriveParameter p = DriveParameter.Parse(line);
                    d.m_params[p.Kind + "" + p.Number] = p;
                }
            }
            d.Status |= 1;
            d.SetObject(1, 1, 1, BitConverter.GetBytes((short)d.Vendor));
            d.SetObject(1, 1, 4, new[] { (byte)d.MajorRev, (byte)d.MinorRev });
            d.SetObject(1, 1, 6, BitConverter.GetBytes(d.Serial));
            d.SetObject(1, 1, 7, new[] { (byte)d.Product.Length }.Concat(Encoding.ASCII.GetBytes(d.Product)).ToArray());
            lock (s_drives)
            {
                d.Instance = s_drives.Count == 0 ? 1 : s_drives.Max(x => x.Instance) + 1;
                s_drives.Add(d);
            }
            return d;
        }

        /// <summary>The description's lines, each "include: family" line replaced by that description's lines.</summary>
        static IEnumerable<string> Lines(string path)
        {
            return File.ReadAllLines(path).SelectMany(l => l.StartsWith("include:")
                ? Lines(Path.Combine(Path.GetDirectoryName(path), l.Substring(8).Trim() + ".txt")) : new[] { l });
        }

        void Header(string key, string value)
        {
            if (key == "generic")
            {
                string[] g = value.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                string hex = g.Length > 3 ? g[3] : "";
                byte[] data = Enumerable.Range(0, hex.Length / 2).Select(i => Convert.ToByte(hex.Substring(i * 2, 2), 16)).ToArray();
                SetObject(ParseInt(g[0]), ParseInt(g[1]), ParseInt(g[2]), data);
                return;
            }
            Info[key] = value;
            switch (key)
            {
                case "port": case "ports": Ports = value.Split(',').Select(ParseInt).ToArray(); break;
                case "vendor": Vendor = ParseInt(value); break;
                case "brand": Brand = ParseInt(value); break;
                case "family": Family = ParseInt(value); break;
                case "config": Config = ParseInt(value); break;
                case "custom": Custom = ParseInt(value); break;
                case "customrev": CustomRev = ParseInt(value); break;
                case "serial": Serial = ParseInt(value); break;
                case "revision":
                    string[] r = value.Split('.');
                    MajorRev = ParseInt(r[0]); MinorRev = r.Length > 1 ? ParseInt(r[1]) : 0; break;
                case "product": Product = value; break;
                case "familytext": FamilyText = value; break;
                case "configtext": ConfigText = value; break;
                case "usertext": UserText = value; break;
                case "online": Online = bool.Parse(value); break;
                case "status": Status = ParseInt(value); break;
            }
        }

        internal static int ParseInt(string s)
        {
            s = s.Trim();
            return s.StartsWith("0x", StringComparison.OrdinalIgnoreCase)
                ? (int)uint.Parse(s.Substring(2), NumberStyles.HexNumber)
                : s.StartsWith("-") ? int.Parse(s, CultureInfo.InvariantCulture) : (int)uint.Parse(s, CultureInfo.InvariantCulture);
        }

        public DriveParameter Find(int number, char kind = 'p')
        {
            DriveParameter p;
            return m_params.TryGetValue(kind + "" + number, out p) ? p : null;
        }

        /// <summary>Parameters of one kind, by number.</summary>
        public DriveParameter[] Parameters(char kind = 'p')
        {
            return m_params.Values.Where(p => p.Kind == kind).OrderBy(p => p.Number).ToArray();
        }

        public int LastNumber(char kind = 'p')
        {
            DriveParameter[] ps = Parameters(kind);
            return ps.Length == 0 ? 0 : ps[ps.Length - 1].Number;
        }

        public int Read(int number, out int value, char kind = 'p')
        {
            DriveParameter p = Find(number, kind);
            lock (m_lock) value = p == null ? 0 : p.Value;
            return p == null ? UnknownParameter : Ok;
        }

        /// <summary>Writes a raw value: unknown, read-only and out-of-range writes are refused, and so are writes a
        /// password lock holds back ("key=N": only while parameter N holds its "secret="; "lockedby=N": not while N is nonzero).</summary>
        public int Write(int number, int value, char kind = 'p')
        {
            DriveParameter p = Find(number, kind);
            if (p == null) return UnknownParameter;
            if (!p.Writable || Locked(p)) return ReadOnly;
            if (!InRange(p, value)) return OutOfRange;
            Set(p, value);
            Written(p);
            return Ok;
        }

        /// <summary>In the parameter's range and, where the description names them ("minparam=", "maxparam="), not below or above
        /// the value of its minimum or maximum parameter.</summary>
        public bool InRange(DriveParameter p, int value)
        {
            DriveParameter min = Find(p.LimitParameter(false), p.Kind), max = Find(p.LimitParameter(true), p.Kind);
            return p.InRange(value) && p.InRange(value, min == null ? p.Min : min.Value, max == null ? p.Max : max.Value);
        }

        bool Locked(DriveParameter p)
        {
            string n, secret;
            DriveParameter k;
            if (p.Extras.TryGetValue("lockedby", out n) && (k = Find(ParseInt(n))) != null && k.Value != 0) return true;
            return p.Extras.TryGetValue("key", out n)
                && ((k = Find(ParseInt(n))) == null || !k.Extras.TryGetValue("secret", out secret) || ParseInt(secret) != k.Value);
        }

        /// <summary>Sets a value as the drive itself would (no writable or range check), e.g. an output that changes.</summary>
        public int Set(DriveParameter p, int value)
        {
            bool changed;
            lock (m_lock) { changed = p.Value != value; p.Value = value; }
            if (changed && ParameterChanged != null)
                ParameterChanged(this, new DriveEventArgs { Kind = p.Kind, Number = p.Number, Value = value });
            return Ok;
        }

        /// <summary>Link source number, 0 when not linked (every parameter reads; only "l" parameters take a source).</summary>
        public int ReadLink(int number, out int source, char kind = 'p')
        {
            DriveParameter p = Find(number, kind);
            source = p == null ? 0 : p.Link;
            return p == null ? UnknownParameter : Ok;
        }

        public int WriteLink(int number, int source, char kind = 'p')
        {
            DriveParameter p = Find(number, kind);
            if (p == null) return UnknownParameter;
            if (source == 0) { p.Link = 0; return Ok; }
            if (!p.Linkable) return NotSupported;
            if (Find(source) == null) return OutOfRange;
            p.Link = source;
            return Ok;
        }

        public string StatusText
        {
            get { int s = Status; return (s & 0x80) != 0 ? "Faulted" : (s & 2) != 0 ? "Running" : "Stopped"; }
        }

        /// <summary>Common logic command bits: 1 stop, 2 start, 4 jog, 8 clear fault, 0x10 forward, 0x20 reverse.
        /// Status: 1 ready, 2 running, 4 commanded forward, 8 actual forward, 0x80 faulted, 0x100 at speed.
        /// The feedback follows the reference while running and is 0 when stopped. Start latches until stop; a drive jog started stops at a command without jog.</summary>
        public void SetCommandAndReference(int command, int reference)
        {
            int old;
            lock (m_lock)
            {
                old = Status ^ Feedback;
                int s = Status;
                if ((command & 8) != 0) s &= ~0x80;
                if ((command & 1) != 0 || (m_jogging && (command & 6) == 0)) s &= ~0x102;
                else if ((command & 6) != 0 && (s & 0x80) == 0) s |= 0x102;
                m_jogging = (s & 2) != 0 && (command & 2) == 0 && (m_jogging || (Status & 2) == 0);
                if ((command & 0x30) == 0x10) s |= 0xC;
                else if ((command & 0x30) == 0x20) s &= ~0xC;
                Command = command; Reference = reference; Status = s;
                Feedback = (s & 2) != 0 ? reference : 0;
                if ((Status ^ Feedback) == old) return;
            }
            StatusSet();
            if (StatusChanged != null) StatusChanged(this, EventArgs.Empty);
        }

        public void SetObject(int cls, int instance, int attribute, byte[] data)
        {
            lock (m_lock) m_objects[cls + "/" + instance + "/" + attribute] = data;
        }

        /// <summary>Generic message: service 0 (or 0x0E) reads, 1 (or 0x10) writes a device object attribute
        /// held by the drive (identity: class 1 instance 1 attributes 1, 4, 6, 7; the clock, class 24, in DriveClock.cs; the trend, class 0x33, in DriveTrend.cs; counts and queues in DriveQueue.cs; others seeded by "generic:"
        /// lines or written before). Anything else is not supported.</summary>
        public int SendGeneric(int service, int cls, int instance, int attribute, ref byte[] data, ref int size)
        {
            string key = cls + "/" + instance + "/" + attribute;
            lock (m_lock)
            {
                int clock = cls == 24 ? Clock(service, instance, attribute, ref data, ref size) : -1;
                if (clock >= 0) return clock;
                if (cls == 0x33) return Trend(service, instance, attribute, ref data, ref size);
                int count = Counts(service, cls, instance, attribute, ref data, ref size);
                if (count >= 0) return count;
                if (service == 1 || service == 0x10)
                {
                    if (!m_objects.ContainsKey(key)) return NotSupported;
                    m_objects[key] = (data ?? new byte[0]).Take(size).ToArray();
                    return Ok;
                }
                byte[] reply;
                if ((service != 0 && service != 0x0E) || !m_objects.TryGetValue(key, out reply)) return NotSupported;
                if (data == null || data.Length < reply.Length) data = new byte[reply.Length];
                Array.Copy(reply, data, reply.Length);
                size = reply.Length;
                return Ok;
            }
        }
    }
}
