// Stand-in for a real drive: one parameter of the in-memory drive (see Drive.cs), read from a
// description line "number | name | units | min | max | default | decimals | flags | key=value | ...".
using System;
using System.Collections.Generic;
using System.Globalization;

namespace DriveStub
{
    public class DriveParameter
    {
        /// <summary>'p' drive parameter, 'h' host (virtual) parameter, 'd' diagnostic item.</summary>
        public char Kind;
        public int Number, Min, Max, Default, Decimals, Value, Link;
        public string Name, Units;
        /// <summary>Flags: w writable, u unsigned, f float (raw holds the float's bits), l link sink, b bit enum, h hidden.</summary>
        public bool Writable, Unsigned, Float, Linkable, BitEnum, Hidden;
        public double Multiplier = 1, Divisor = 1, Base = 1, Offset;
        /// <summary>Enum (or bit) texts by value (bit number), from "enum=Text0;Text1;...".</summary>
        public string[] EnumTexts = new string[0];
        /// <summary>The key=value columns of the line (enum, mult, div, base, offset, file, group, type ...).</summary>
        public Dictionary<string, string> Extras = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        internal static DriveParameter Parse(string line)
        {
            string[] f = line.Split('|');
            for (int i = 0; i < f.Length; i++) f[i] = f[i].Trim();
            var p = new DriveParameter();
            string num = f[0];
            p.Kind = char.IsDigit(num[0]) ? 'p' : char.ToLowerInvariant(num[0]);
            p.Number = Drive.ParseInt(p.Kind == 'p' ? num : num.Substring(1));
            p.Name = f[1];
            p.Units = f.Length > 2 ? f[2] : "";
            string flags = f.Length > 7 ? f[7] : "";
            p.Writable = flags.Contains("w"); p.Unsigned = flags.Contains("u"); p.Float = flags.Contains("f");
            p.Linkable = flags.Contains("l"); p.BitEnum = flags.Contains("b"); p.Hidden = flags.Contains("h");
            p.Decimals = f.Length > 6 && f[6] != "" ? int.Parse(f[6]) : 0;
            p.Min = f.Length > 3 && f[3] != "" ? p.ParseRaw(f[3]) : 0;
            p.Max = f.Length > 4 && f[4] != "" ? p.ParseRaw(f[4]) : (p.Unsigned ? -1 : int.MaxValue);
            p.Default = f.Length > 5 && f[5] != "" ? p.ParseRaw(f[5]) : p.Min;
            p.Value = p.Default;
            for (int i = 8; i < f.Length; i++)
            {
                int eq = f[i].IndexOf('=');
                if (eq > 0) p.Extras[f[i].Substring(0, eq).Trim()] = f[i].Substring(eq + 1).Trim();
            }
            string s;
            if (p.Extras.TryGetValue("enum", out s)) p.EnumTexts = s.Split(';');
            if (p.Extras.TryGetValue("mult", out s)) p.Multiplier = double.Parse(s, CultureInfo.InvariantCulture);
            if (p.Extras.TryGetValue("div", out s)) p.Divisor = double.Parse(s, CultureInfo.InvariantCulture);
            if (p.Extras.TryGetValue("base", out s)) p.Base = double.Parse(s, CultureInfo.InvariantCulture);
            if (p.Extras.TryGetValue("offset", out s)) p.Offset = double.Parse(s, CultureInfo.InvariantCulture);
            return p;
        }

        /// <summary>Float parameters give min/max/default as floats, the others as raw integers.</summary>
        int ParseRaw(string s)
        {
            return Float ? FloatBits(float.Parse(s, CultureInfo.InvariantCulture)) : Drive.ParseInt(s);
        }

        public static int FloatBits(float f) { return BitConverter.ToInt32(BitConverter.GetBytes(f), 0); }
        public static float BitsFloat(int raw) { return BitConverter.ToSingle(BitConverter.GetBytes(raw), 0); }

        double Number_(int raw) { return Float ? BitsFloat(raw) : Unsigned ? (double)(uint)raw : raw; }

        public bool InRange(int raw) { return InRange(raw, Min, Max); }

        /// <summary>Between min and max, raw values of this parameter's type.</summary>
        public bool InRange(int raw, int min, int max)
        {
            double v = Number_(raw);
            return v >= Number_(min) && v <= Number_(max);
        }

        /// <summary>The number of the parameter whose value is this one's minimum ("minparam=N") or maximum ("maxparam=N"), 0 when none.</summary>
        public int LimitParameter(bool max)
        {
            string s;
            return Extras.TryGetValue(max ? "maxparam" : "minparam", out s) ? Drive.ParseInt(s) : 0;
        }

        /// <summary>Bit enums read as one 0/1 digit per bit, the lowest last; enumerated values as their enum text. Engineering value = (raw + offset) * multiplier * base / (divisor * 10^decimals), as text without units (current culture unless given).</summary>
        public string ToEngineering(int raw, IFormatProvider format = null)
        {
            if (BitEnum) return Convert.ToString(raw, 2).PadLeft(Math.Max(EnumTexts.Length, 1), '0');
            if (EnumText(raw) != null) return EnumText(raw);
            double v = Float ? Number_(raw) : (Number_(raw) + Offset) * Multiplier * Base / (Divisor * Math.Pow(10, Decimals));
            return v.ToString("F" + Decimals, format ?? CultureInfo.CurrentCulture);
        }

        /// <summary>Converts an engineering string (a number, or one of the enum texts) back to raw.</summary>
        public bool FromEngineering(string text, out int raw, IFormatProvider format = null)
        {
            raw = 0;
            text = (text ?? "").Trim();
            if (Units != "" && text.EndsWith(Units)) text = text.Substring(0, text.Length - Units.Length).Trim();
            int e = Array.IndexOf(EnumTexts, text);
            if (e >= 0 && !BitEnum) { raw = e; return true; }
            if (BitEnum && text != "" && text.Trim('0', '1') == "") { raw = Convert.ToInt32(text, 2); return true; }
            double v;
            if (!double.TryParse(text, NumberStyles.Float, format ?? CultureInfo.CurrentCulture, out v)) return false;
            if (Float) { raw = FloatBits((float)v); return true; }
            double r = Math.Round(v * Divisor * Math.Pow(10, Decimals) / (Multiplier * Base) - Offset);
            raw = Unsigned ? (int)(uint)r : (int)r;
            return true;
        }

        public string EnumText(int value)
        {
            return value >= 0 && value < EnumTexts.Length ? EnumTexts[value] : null;
        }
    }
}
