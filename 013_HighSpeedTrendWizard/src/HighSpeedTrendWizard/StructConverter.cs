/*
 * Copies unmanaged struct layouts to and from byte arrays by pinning the data and using Marshal,
 * with BinaryWriter and BinaryReader helpers built on top. Sizes come from Marshal.SizeOf, so the
 * struct's layout attributes decide how many bytes are written or read.
 */
using System.Runtime.InteropServices;
using System.IO;

namespace HighSpeedTrendWizard
{
    /// <summary>
    /// static class to convert a struct to a byte array
    /// </summary>
    public static class StructConverter
    {
        public static byte[] GetBytes<T>(T structure) where T : struct
        {
            int size = Marshal.SizeOf(typeof(T));
            // Pinning boxes the struct and requires a blittable type; the handle is freed in
            // finally even if the copy throws.
            GCHandle gcHandle = GCHandle.Alloc(structure, GCHandleType.Pinned);
            try
            {
                byte[] bytes = new byte[size];
                Marshal.Copy(gcHandle.AddrOfPinnedObject(), bytes, 0, size);
                return bytes;
            }
            finally
            {
                gcHandle.Free();
            }
        }

        public static void WriteStruct<T>(BinaryWriter writer, T structToWrite) where T : struct
        {
            byte[] bytes = GetBytes(structToWrite);

            writer.Write(bytes);
        }

        public static T GetStruct<T>(byte[] data) where T : struct
        {
            // The array must hold at least Marshal.SizeOf(T) bytes, because PtrToStructure reads
            // that many from its start; any extra bytes are ignored.
            GCHandle handle = GCHandle.Alloc(data, GCHandleType.Pinned);
            try
            {
                return (T)Marshal.PtrToStructure(
                        handle.AddrOfPinnedObject(), typeof(T));
            }
            finally
            {
                handle.Free();
            }
        }

        public static T ReadStruct<T>(BinaryReader reader) where T : struct
        {
            int size = Marshal.SizeOf(typeof(T));

            byte[] bytes = reader.ReadBytes(size);
            // A short read means the stream ended partway through a struct, so it throws instead
            // of decoding a partial array.
            if (bytes.Length < size)
                throw new EndOfStreamException();

            return GetStruct<T>(bytes);
        }
    }
}
