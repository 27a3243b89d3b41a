// Stand-in for the IDF host's DPI drive object model (RA.IDF.StdDrive.DPI.*): the module a host builds
// for a DPI drive, with device info, node, network IO and parameters over stubs/Drive.
using System;
using DriveStub;
using RA.IDF.BasicObjects;
using RA.IDF.DataModel;
using RA.IDF.StdDrive.DPI.BasicParameters;
using RA.IDF.StdDrive.DPI.DeviceInfo;
using RA.IDF.StdDrive.DPI.NetworkIo;
using RA.IDF.StdDrive.DPI.Node;

namespace RA.IDF.StdDrive.DPI
{
    public static class DpiModule
    {
        public static readonly Guid DeviceInfoGuid = new Guid("e8bbf14d-f7d3-4bdf-8a80-6099ef6f550b");

        /// <summary>The module of a DPI drive: device info (port 0), network IO and parameter list.</summary>
        public static Module Create(Drive drive)
        {
            var node = new DataModel.Node(drive);
            var module = new Module(node);
            var info = new DpiDeviceInfo(drive, 0, node);
            module.Add(DeviceInfoGuid, info);
            module.Add(Guid.NewGuid(), new DpiNetworkIo(node, info));
            module.Add(Guid.NewGuid(), new ParameterList<IDpiBasicParameterItem>(info, p => new DpiParameterItem(drive, p)));
            return module;
        }
    }

    internal class DpiDeviceInfo : DeviceInfoBase, IDpiDeviceInfoClass, IDpiDevices
    {
        internal DpiDeviceInfo(Drive drive, int port, DataModel.Node node) : base(drive, port)
        {
            Node = node;
            StatusText = new DpiText(node.ReadStatusText);
        }

        public IDpiNode Node { get; private set; }
        public IDpiStatusTextValue StatusText { get; private set; }
        public RealVirtData<IDpiDeviceInfoClass>[] Devices { get { return new[] { new RealVirtData<IDpiDeviceInfoClass> { Real = this } }; } }
    }

    internal class DpiText : DataValue<string>, IDpiStatusTextValue
    {
        internal DpiText(Func<KindredData<string>> read) : base(read, new KindredData<string>("", "", 0)) { }
    }

    internal class DpiWord : IoValue<uint>, IDpiStatusBits, IDpiCommandBits
    {
        internal DpiWord(IDpiNetworkIo owner, Func<int> read, NetworkIoBase io, Func<int, int?, ResultInfo> write)
            : base(read, raw => NetworkIoBase.Data((uint)raw, raw, null), io.ParseInt, write) { Owner = owner; }

        public IDpiNetworkIo Owner { get; private set; }
        public ResponseMessage SynchronousWrite(uint bits) { return Write((int)bits, null); }
    }

    internal class DpiIoValue : IoValue<DpiParameterData>, IDpiReferenceValue
    {
        internal DpiIoValue(Func<int> read, DriveParameter scale, NetworkIoBase io, Func<int, int?, ResultInfo> write)
            : base(read, raw => NetworkIoBase.Data(new DpiParameterData((uint)raw), raw, scale), scale == null ? io.ParseInt : NetworkIoBase.ParseScaled(scale), write) { }

        public ResponseMessage SynchronousWrite(string value) { return Write(value, null); }
        public ResponseMessage SynchronousWrite(uint value, uint commandBits) { return Write((int)value, (int)commandBits); }
        public ResponseMessage SynchronousWrite(string value, uint commandBits) { return Write(value, (int)commandBits); }
    }

    internal class DpiIoPair : IDpiFeedback, IDpiReference
    {
        internal DpiIoPair(DpiIoValue internalValue, DpiIoValue scaledValue, ParameterDescriptor descriptor) { InternalValue = internalValue; ScaledValue = scaledValue; Descriptor = descriptor; }
        public IDpiReferenceValue InternalValue { get; private set; }
        public IDpiReferenceValue ScaledValue { get; private set; }
        public ParameterDescriptor Descriptor { get; private set; }
        IDataValue<DpiParameterData> IDpiFeedback.InternalValue { get { return InternalValue; } }
        IDataValue<DpiParameterData> IDpiFeedback.ScaledValue { get { return ScaledValue; } }
    }

    internal class DpiNetworkIo : NetworkIoBase, IDpiNetworkIo
    {
        internal DpiNetworkIo(DataModel.Node node, DeviceInfoBase info) : base(node, info)
        {
            DpiWord status = new DpiWord(this, ReadStatus, this, Refuse);
            DpiIoValue fbInternal = new DpiIoValue(ReadFeedback, null, this, Refuse), fbScaled = new DpiIoValue(ReadFeedback, FeedbackScale, this, Refuse);
            StatusBits = status;
            CommandBits = new DpiWord(this, ReadCommand, this, WriteCommand);
            Feedback = new DpiIoPair(fbInternal, fbScaled, new ParameterDescriptor(FeedbackScale));
            Reference = new DpiIoPair(new DpiIoValue(ReadReference, null, this, WriteReference), new DpiIoValue(ReadReference, ReferenceScale, this, WriteReference), new ParameterDescriptor(ReferenceScale));
            Listen(status, fbInternal.Take, fbScaled.Take);
        }

        public bool IsSupported { get { return true; } }
        public IDpiStatusBits StatusBits { get; private set; }
        public IDpiCommandBits CommandBits { get; private set; }
        public IDpiFeedback Feedback { get; private set; }
        public IDpiReference Reference { get; private set; }
    }

    internal class DpiParameterItem : IDpiBasicParameterItem
    {
        readonly Drive m_drive;

        internal DpiParameterItem(Drive drive, DriveParameter p)
        {
            m_drive = drive;
            Descriptor = new ParameterDescriptor(p);
            InternalValue = new DpiParameterValue(this, drive, p);
        }

        public ParameterDescriptor Descriptor { get; private set; }
        public IDpiBasicParameterValue InternalValue { get; private set; }

        public ResultInfo TryConvertInternalToScaled(KindredData<DpiParameterData> data, bool withUnits, out KindredData<DpiParameterData> scaled)
        {
            int raw = (int)data.Value_Data.GetUIntToWrite();
            string text = Descriptor.ToScaled(raw);
            scaled = new KindredData<DpiParameterData>(data.Value_Data, withUnits && Descriptor.Units != "" ? text + " " + Descriptor.Units : text, raw);
            return ResultInfo.Success;
        }

        public ResponseMessage<KindredData<int>> SynchronousReadLink()
        {
            int source = 0;
            ResultInfo result = ResultInfo.FromCode(DriveCall.Online(m_drive, () => m_drive.ReadLink(Descriptor.Number, out source, (char)Descriptor.Kind)));
            return new ResponseMessage<KindredData<int>>(result, new KindredData<int>(source, source.ToString(), source));
        }

        public ResponseMessage SynchronousWriteLink(int source)
        {
            return new ResponseMessage(ResultInfo.FromCode(DriveCall.Online(m_drive, () => m_drive.WriteLink(Descriptor.Number, source, (char)Descriptor.Kind))));
        }
    }

    internal class DpiParameterValue : ParameterValue<DpiParameterData>, IDpiBasicParameterValue
    {
        internal DpiParameterValue(IDpiBasicParameterItem owner, Drive drive, DriveParameter p)
            : base(drive, p, raw => new KindredData<DpiParameterData>(new DpiParameterData((uint)raw), raw.ToString(), raw)) { Owner = owner; }

        public IDpiBasicParameterItem Owner { get; private set; }
        public ResponseMessage SynchronousWrite(DpiParameterData value) { return Write((int)value.GetUIntToWrite()); }
    }
}

namespace RA.IDF.StdDrive.DPI.Node
{
    public interface IDpiNode : INode
    {
        IUpdateSource StatusFeedback { get; }
        IDpiControl Control { get; }
    }

    public interface IDpiControl
    {
        event EventHandler<ResponseMessage<DataModel.Node>> LostControl;
        ResponseMessage StartControl(TimeSpan timeout);
        ResponseMessage StopControl();
    }
}

namespace RA.IDF.StdDrive.DPI.DeviceInfo
{
    public interface IDpiDeviceInfoClass : IDeviceInfo
    {
        IDpiNode Node { get; }
        IDpiStatusTextValue StatusText { get; }
    }

    /// <summary>The module's devices by port, each with its real (online) and virtual (offline) info.</summary>
    public interface IDpiDevices
    {
        RealVirtData<IDpiDeviceInfoClass>[] Devices { get; }
    }

    public interface IDpiStatusTextValue : IDataValue<string> { }
}

namespace RA.IDF.StdDrive.DPI.NetworkIo
{
    public interface IDpiNetworkIo
    {
        bool IsSupported { get; }
        IDpiStatusBits StatusBits { get; }
        IDpiCommandBits CommandBits { get; }
        IDpiFeedback Feedback { get; }
        IDpiReference Reference { get; }
    }

    public interface IDpiStatusBits : IDataValue<uint>
    {
        IDpiNetworkIo Owner { get; }
    }

    public interface IDpiCommandBits : IDataValue<uint>
    {
        ResponseMessage SynchronousWrite(uint bits);
    }

    public interface IDpiFeedback
    {
        ParameterDescriptor Descriptor { get; }
        IDataValue<DpiParameterData> InternalValue { get; }
        IDataValue<DpiParameterData> ScaledValue { get; }
    }

    public interface IDpiReference
    {
        ParameterDescriptor Descriptor { get; }
        IDpiReferenceValue InternalValue { get; }
        IDpiReferenceValue ScaledValue { get; }
    }

    /// <summary>A reference value; written alone, or together with the command bits.</summary>
    public interface IDpiReferenceValue : IDataValue<DpiParameterData>
    {
        ResponseMessage SynchronousWrite(string value);
        ResponseMessage SynchronousWrite(uint value, uint commandBits);
        ResponseMessage SynchronousWrite(string value, uint commandBits);
    }
}

namespace RA.IDF.StdDrive.DPI.BasicParameters
{
    public struct DpiParameterData
    {
        readonly uint m_value;
        public DpiParameterData(uint value) { m_value = value; }
        public uint GetUIntToWrite() { return m_value; }
    }

    public interface IDpiBasicParameterItem : IParameterItem
    {
        IDpiBasicParameterValue InternalValue { get; }
        ResultInfo TryConvertInternalToScaled(KindredData<DpiParameterData> data, bool withUnits, out KindredData<DpiParameterData> scaled);
        ResponseMessage<KindredData<int>> SynchronousReadLink();
        ResponseMessage SynchronousWriteLink(int source);
    }

    public interface IDpiBasicParameterValue : IDataValue<DpiParameterData>
    {
        IDpiBasicParameterItem Owner { get; }
        ResponseMessage SynchronousWrite(DpiParameterData value);
    }
}
