/*
 * Writes a diagram-set compound file with OpenMcdf, so ValnoZa tests can load a known set. One
 * storage named after the drive identity holds a header stream and one sub-storage per diagram.
 * Each diagram has a raw background stream and a Data stream with the diagram header followed by
 * its objects. Small helpers write the shared pieces: class tags, length-prefixed strings, fonts,
 * object frames and parameter bindings. Everything is written in order with BinaryWriter, so each
 * field sits exactly where the reader expects it.
 */
using System.Collections.Generic;
using System.IO;
using System.Text;
using OpenMcdf;

/// <summary>
/// Test helper: writes a diagram set (.dds) in the layout ValnoZa reads (set version 4, draw
/// version 18) under root\B_\L_0000\F_, for one drive identity. Diagram 1 "Speed Control" holds a
/// text, a link on P90, a contact on bit 0 of P209 and a button to its child diagram 2 "Status".
/// </summary>
public static class DdsWriter
{
    public static string Write(string root, int brand, int family, int config, int custom, int major, int minor, byte[] background, int[][] linkConditions = null)
    {
        // Brand, a "0000" group, family, config and custom as four hex digits each, then major and
        // minor as three decimals. For brand 1, family 0x80, config 0, custom 0 and revision 1.2
        // this gives 00010000008000000000001002. The "0000" group and the L_0000 folder carry the
        // same code, and the language test swaps both to 0001.
        string name = $"{brand:X4}0000{family:X4}{config:X4}{custom:X4}{major:d3}{minor:d3}";
        string dir = Path.Combine(root, $"B_{brand:X4}", "L_0000", $"F_{family:X4}{custom:X4}");
        Directory.CreateDirectory(dir);
        string path = Path.Combine(dir, name + ".dds");
        // Deletes any earlier file at this path so RootStorage.Create starts from a fresh one;
        // File.Delete does nothing when the file is missing.
        File.Delete(path);
        using (var file = RootStorage.Create(path))
        {
            Storage set = file.CreateStorage(name);
            Put(set, "DeviceDiagramSet", w =>
            {
                // Set version 4, then two zero fields.
                w.Write(4); w.Write(0u); w.Write(0);
                // Byte length of "Brand\0" in UTF-16, 6 characters times 2 = 12, followed by those
                // bytes.
                w.Write(("Brand" + "\0").Length * 2); w.Write(Encoding.Unicode.GetBytes("Brand\0"));
                // Diagram count 2, then each diagram's name and number: Speed Control as 1 and
                // Status as 2.
                w.Write(2); CStr(w, "Speed Control"); w.Write(1); CStr(w, "Status"); w.Write(2);
            });
            // Parent -1 marks Speed Control as a top diagram; its only child is diagram 2.
            Diagram(set, "Speed Control", -1, new[] { 2 }, background, w =>
            {
                // Object count, which must match the four Obj records that follow.
                w.Write((ushort)4);
                Obj(w, "CDrawText", 10, 5, 200, 25); CStr(w, "Speed reference"); w.Write((ushort)0); w.Write((ushort)0); Font(w);
                // Binds the link to P90 with bit -1 and passes through the optional conditions.
                Obj(w, "CLinkParm", 20, 40, 153, 76); Ddo(w, 90, -1, 0, linkConditions); w.Write(1);
                // The contact rectangle 200,40 to 296,104 has its centre at 248,72, the location
                // the tree test expects.
                Obj(w, "CContact", 200, 40, 296, 104); Ddo(w, 209, 0, 0); w.Write(1); w.Write(0); w.Write(2); w.Write(2); w.Write(0u); w.Write(0);
                // The trailing 2 is the diagram number the button opens.
                Obj(w, "CShowDiagramButton", 20, 120, 120, 150); Ddo(w, 0, -1, 0); w.Write(2);
            });
            // Status has parent 1, no children and an object count of 0.
            Diagram(set, "Status", 1, new int[0], background, w => w.Write((ushort)0));
        }
        return path;
    }

    private static void Put(Storage stg, string stream, System.Action<BinaryWriter> body)
    {
        using (var s = stg.CreateStream(stream))
        using (var w = new BinaryWriter(s)) body(w);
    }

    private static void Diagram(Storage set, string name, int parent, int[] children, byte[] background, System.Action<BinaryWriter> objects)
    {
        Storage d = set.CreateStorage(name);
        // The background bytes are stored as given, without any image header added.
        using (var s = d.CreateStream("BkImage")) s.Write(background, 0, background.Length);
        Put(d, "Data", w =>
        {
            w.Write(1); CStr(w, ""); w.Write(0); w.Write(parent); CStr(w, ""); w.Write(0);
            // Child count and child numbers are written as unsigned ints.
            w.Write((uint)children.Length); foreach (int c in children) w.Write((uint)c);
            CStr(w, ""); w.Write((ushort)0); w.Write((ushort)0); w.Write((byte)0); w.Write((byte)0); w.Write(0);
            Class(w, "CBlockFormat"); Font(w);
            w.Write(0u); w.Write(0u); w.Write((short)0); w.Write((short)0); w.Write(0); w.Write(0);
            objects(w);
        });
    }

    private static void Class(BinaryWriter w, string name)
    {
        // A new-class record: the 0xFFFF marker, schema 1, the name length as a ushort, then the
        // ASCII name.
        w.Write((ushort)0xffff); w.Write((ushort)1); w.Write((ushort)name.Length); w.Write(Encoding.ASCII.GetBytes(name));
    }

    private static void CStr(BinaryWriter w, string s)
    {
        // The length is a single byte, so strings must stay under 256 characters or the length
        // wraps.
        w.Write((byte)s.Length); w.Write(Encoding.ASCII.GetBytes(s));
    }

    private static void Font(BinaryWriter w)
    {
        Class(w, "CTextFont"); Class(w, "LogFont");
        // Five ushorts (height 12, three zeros, weight 400) packed into 10 bytes, then 8 zero
        // bytes, then the face name Arial.
        w.Write(new ushort[] { 12, 0, 0, 0, 400 }.Bytes()); w.Write(new byte[8]); CStr(w, "Arial");
    }

    /// <summary>Class tag, rectangle, pen, brush and colour of a CDrawObj.</summary>
    private static void Obj(BinaryWriter w, string cls, int left, int top, int right, int bottom)
    {
        Class(w, cls);
        // Coordinates are written as ushorts, so they must lie between 0 and 65535.
        foreach (int v in new[] { left, top, right, bottom }) w.Write((ushort)v);
        w.Write((ushort)0); w.Write((ushort)0); w.Write((ushort)1); w.Write((ushort)1); w.Write(0);
        w.Write((ushort)0); w.Write((ushort)0); w.Write(0); w.Write((ushort)0);
        w.Write((ushort)0); w.Write(0);
    }

    /// <summary>Parameter number, bit, display mode and the conditions, used when given (each: selected,
    /// display parameter, three check parameters, three bits, three values).</summary>
    private static void Ddo(BinaryWriter w, int parameter, int bit, int mode, int[][] conditions = null)
    {
        conditions = conditions ?? new int[0][];
        // The flag is 1 only when there are conditions; the count is a ushort and each condition's
        // ints follow in order. The test's conditions have 11 ints each: 1 selected, 1 display, 3
        // check parameters, 3 bits and 3 values.
        w.Write(parameter); w.Write(bit); w.Write(mode); w.Write(conditions.Length > 0 ? 1 : 0); w.Write((ushort)conditions.Length);
        foreach (int[] c in conditions) foreach (int v in c) w.Write(v);
    }

    private static byte[] Bytes(this ushort[] values)
    {
        var b = new List<byte>();
        // Two bytes per value in BitConverter's machine byte order.
        foreach (ushort v in values) b.AddRange(System.BitConverter.GetBytes(v));
        return b.ToArray();
    }
}
