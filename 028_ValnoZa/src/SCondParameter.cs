/*
 * Reads a conditional parameter as a fixed 44-byte record of eleven 32-bit values, with no version
 * checks and no use of the archive.
 */
using System.IO;

namespace ValnoZa
{
    /// <summary>
    /// Conditional Parameter
    /// </summary>
    internal class SCondParameter : IMfcSerializable
    {
        public bool m_bSelected;
        public int m_nDisplayParm;
        public int[] m_nConditionalParm;
        public int[] m_CondBitNum;
        public uint[] m_CondValues;

        public void Deserialize(CArchive archive, BinaryReader reader)
        {
            // Fresh three-slot arrays are made on each call; the file groups fields by kind, so
            // all three condition parameters come first, then the three bit numbers, then the
            // three values.
            this.m_nConditionalParm = new int[3];
            this.m_CondBitNum = new int[3];
            this.m_CondValues = new uint[3];

            this.m_bSelected = (int)reader.ReadInt32() != 0;
            this.m_nDisplayParm = reader.ReadInt32();
            this.m_nConditionalParm[0] = reader.ReadInt32();
            this.m_nConditionalParm[1] = reader.ReadInt32();
            this.m_nConditionalParm[2] = reader.ReadInt32();
            this.m_CondBitNum[0] = reader.ReadInt32();
            this.m_CondBitNum[1] = reader.ReadInt32();
            this.m_CondBitNum[2] = reader.ReadInt32();
            this.m_CondValues[0] = reader.ReadUInt32();
            this.m_CondValues[1] = reader.ReadUInt32();
            this.m_CondValues[2] = reader.ReadUInt32();
        }
    }  //class SCondParameter
}
