/*
 * Describes one message sent to a port, real or virtual, by class, instance and attribute, with a
 * service byte and optional data bytes, and gives it value equality. Equals compares every field
 * and the data element by element, and GetHashCode combines the same fields, so equal messages
 * share a hash code.
 */
using DataEngineering.ParameterIndex;
using System;

public class DpiMsg
{
    public byte PortNumber { get; set; }
    public bool VirtualPort { get; set; }
    public byte Class { get; set; }
    public ushort Instance { get; set; }
    public byte Attribute { get; set; }
    public byte[] Data { get; set; }
    public byte Service { get; set; }

    public override string ToString()
    {
        String serviceCode = string.Empty;
        // Only two service codes get a name; any other value prints as "???". For example, port 2,
        // real, class 15, instance 7, attribute 1 and service 0x62 prints "2_Real :: 15.7.1
        // (Get)".
        switch (Service)
        {
            case 0x62:
                serviceCode = "Get";
                break;
            case 0x63:
                serviceCode = "Set";
                break;
            default:
                serviceCode = "???";
                break;
        }

        return string.Format("{0}_{1} :: {2}.{3}.{4} ({5})", PortNumber, (VirtualPort) ? "Virt" : "Real",
                             Class, Instance, Attribute, serviceCode);
    }


    public override bool Equals(object obj)
    {
        if (!(obj is DpiMsg) || obj == null)
            return false;

        DpiMsg other = obj as DpiMsg;

        return (this.PortNumber == other.PortNumber)
            && (this.VirtualPort == other.VirtualPort)
            && (this.Class == other.Class)
            && (this.Instance == other.Instance)
            && (this.Attribute == other.Attribute)
            && (this.Service == other.Service)
            && (SequenceEquals(this.Data, other.Data));

    }

    public override int GetHashCode()
    {
        return IntHashAlgorithm.GetHashCode(this.PortNumber, this.VirtualPort, this.Class,
                                            this.Instance, this.Attribute, this.Service,
                                            IntHashAlgorithm.GetHashCode(this.Data));
    }

    /// <summary>
    /// The same array, or two nulls, count as equal. One null against a non-null array never does.
    /// Otherwise the lengths and then each byte must match.
    /// </summary>
    private static bool SequenceEquals(byte[] first, byte[] second)
    {
        if (object.ReferenceEquals(first, second))
            return true;

        if (first == null || second == null)
            return false;

        if (first.Length != second.Length)
            return false;

        for (int index = 0; index < first.Length; index++)
        {
            if (first[index] != second[index])
                return false;
        }

        return true;
    }
}
