// Stand-in for a real drive: the drive's own reactions that some wizards wait for, named by header lines of the
// description: "runbit: P:B, ..." (bit B of parameter P follows the running status), "reset: P [Q:B]" (writing
// a non-zero value to P restores every parameter's default, then P reads 0 and bit B of Q is set) and
// "autotune: P R=S*F ...[; P2 ...]" (a start while P is non-zero tunes: each R becomes parameter S times F, then P reads 0).
using System;
using System.Linq;

namespace DriveStub
{
    public partial class Drive
    {
        static int[] Pair(string s, char sep) { return s.Split(sep).Select(x => ParseInt(x)).ToArray(); }

        void SetBit(string pb, bool on)
        {
            int[] a = Pair(pb.Trim(), ':');
            DriveParameter p = Find(a[0]);
            if (p != null) Set(p, on ? p.Value | 1 << a[1] : p.Value & ~(1 << a[1]));
        }

        /// <summary>After a write from outside: a reset request restores the defaults.</summary>
        void Written(DriveParameter w)
        {
            string[] reset = this["reset"].Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            if (reset.Length == 0 || ParseInt(reset[0]) != w.Number || w.Kind != 'p' || w.Value == 0) return;
            foreach (DriveParameter p in Parameters()) Set(p, p.Default);
            if (reset.Length > 1) SetBit(reset[1], true);
        }

        /// <summary>After the status changed: the running bits follow, and a start runs a requested tune.</summary>
        void StatusSet()
        {
            bool running = (Status & 2) != 0;
            foreach (string pb in this["runbit"].Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries)) SetBit(pb, running);
            foreach (string spec in this["autotune"].Split(';'))
            {
                string[] tune = spec.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                DriveParameter t = tune.Length > 0 ? Find(ParseInt(tune[0])) : null;
                if (!running || t == null || t.Value == 0) continue;
                foreach (string r in tune.Skip(1))
                {
                    string[] f = r.Split('=', '*');
                    DriveParameter result = Find(ParseInt(f[0])), source = Find(ParseInt(f[1]));
                    Set(result, (int)Math.Round(source.Value * double.Parse(f[2], System.Globalization.CultureInfo.InvariantCulture)));
                }
                Set(t, 0);
            }
        }
    }
}
