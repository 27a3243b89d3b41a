// Stand-in for the IDF host's network IO shared by DPI and DSI (RA.IDF.BasicObjects): the status and
// command words, reference and feedback that a node exchanges with the drive (stubs/Drive).
using System;
using DriveStub;
using RA.IDF.DataModel;

namespace RA.IDF.BasicObjects
{
    /// <summary>One network IO value: its data comes with the node's status/feedback read, writes go out with the command.</summary>
    internal class IoValue<T> : DataValue<T>
    {
        readonly Func<int, KindredData<T>> m_make;
        readonly Func<string, int?> m_parse;
        readonly Func<int, int?, ResultInfo> m_write;

        internal IoValue(Func<int> read, Func<int, KindredData<T>> make, Func<string, int?> parse, Func<int, int?, ResultInfo> write)
            : base(() => make(read()), make(0))
        {
            m_make = make; m_parse = parse; m_write = write;
        }

        internal void Take(int raw) { Received(m_make(raw)); }

        /// <summary>Writes a raw value, with a command word when one is given.</summary>
        internal ResponseMessage Write(int raw, int? command) { return Written(m_write(raw, command), m_make(raw)); }

        internal ResponseMessage Write(string text, int? command)
        {
            int? raw = m_parse(text);
            return raw == null ? new ResponseMessage(ResultInfo.Failure("Not a valid value: " + text)) : Write(raw.Value, command);
        }
    }

    /// <summary>The network IO of a device: the reads, parsers and writes its words and values use.</summary>
    internal class NetworkIoBase : ModuleData
    {
        internal readonly DataModel.Node Node;
        internal readonly DriveParameter FeedbackScale, ReferenceScale;
        internal readonly Func<int> ReadStatus, ReadCommand, ReadFeedback, ReadReference;
        internal readonly Func<string, int?> ParseInt;
        internal readonly Func<int, int?, ResultInfo> WriteCommand, WriteReference, Refuse;

        internal NetworkIoBase(DataModel.Node node, DeviceInfoBase info)
        {
            Node = node;
            FeedbackScale = info.ScaleOf("feedback");
            ReferenceScale = info.ScaleOf("reference");
            Drive d = node.Drive;
            ReadStatus = () => Checked(d, d.Status);
            ReadCommand = () => d.Command;
            ReadFeedback = () => Checked(d, d.Feedback);
            ReadReference = () => d.Reference;
            ParseInt = t => { int v; return int.TryParse(t, out v) ? v : (int?)null; };
            WriteCommand = (c, unused) => node.WriteCommandAndReference(c, d.Reference);
            WriteReference = (r, c) => node.WriteCommandAndReference(c ?? d.Command, r);
            Refuse = (r, c) => ResultInfo.FromCode(Drive.ReadOnly);
        }

        internal static Func<string, int?> ParseScaled(DriveParameter scale) { return t => { int v; return scale.FromEngineering(t, out v) ? v : (int?)null; }; }

        /// <summary>Internal data (scale null) or scaled data of a raw value.</summary>
        internal static KindredData<T> Data<T>(T data, int raw, DriveParameter scale) { return new KindredData<T>(data, scale == null ? raw.ToString() : scale.ToEngineering(raw), raw); }

        /// <summary>Status and feedback values take the data of each status/feedback read of the node.</summary>
        internal void Listen(IoValue<uint> status, params Action<int>[] feedback)
        {
            Node.StatusFeedbackRead += (s, f) => { status.Take(s); foreach (Action<int> take in feedback) take(f); };
        }

        static int Checked(Drive d, int value)
        {
            if (!d.Online) throw new DeviceException(ResultInfo.FromCode(1));
            return value;
        }
    }
}
