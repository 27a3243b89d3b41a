// Stand-in for the IDF host's DSI drive object model (RA.IDF.StdDrive.DSI.*): the module a host builds
// for a DSI drive (module data version 1, 2 or 3), with device info, node, network IO and parameters
// over stubs/Drive.
using System;
using DriveStub;
using RA.IDF.BasicObjects;
using RA.IDF.DataModel;
using RA.IDF.StdDrive.DSI.BasicParameters;
using RA.IDF.StdDrive.DSI.DeviceInfo;
using RA.IDF.StdDrive.DSI.NetworkIo;
using RA.IDF.StdDrive.DSI.Node;

namespace RA.IDF.StdDrive.DSI
{
    public static class DsiModule
    {
        /// <summary>The device info's key in the module data, by DSI module version 1, 2, 3.</summary>
        public static readonly Guid[] DeviceInfoGuids = { new Guid("28b56e22-1679-4f27-807c-65a59dde6a33"), new Guid("46bcb807-5b00-4f0d-9a8c-aec8bebe0bc7"), new Guid("EBB762EF-35D4-41B2-B11F-92401AF34D83") };

        /// <summary>The module of a DSI drive: device info (port 0), drive network IO and parameter list.</summary>
        public static Module Create(Drive drive, int version)
        {
            var node = new DataModel.Node(drive);
            var module = new Module(node);
            var info = new DsiDeviceInfo(drive, 0, node);
            module.Add(DeviceInfoGuids[version - 1], info);
            module.Add(Guid.NewGuid(), new DsiDriveNetworkIo(node, info));
            module.Add(Guid.NewGuid(), new ParameterList<IDsiParameterItem>(info, p => new DsiParameterItem(drive, p)));
            return module;
        }
    }

    internal class DsiDeviceInfo : DeviceInfoBase, IDsiDeviceInfo
    {
        internal DsiDeviceInfo(Drive drive, int port, DataModel.Node node) : base(drive, port)
        {
            Node = node;
            StatusText = new DsiText(node.ReadStatusText);
        }

        public IDsiNode Node { get; private set; }
        public IDsiStatusTextValue StatusText { get; private set; }
    }

    internal class DsiText : DataValue<string>, IDsiStatusTextValue
    {
        internal DsiText(Func<KindredData<string>> read) : base(read, new KindredData<string>("", "", 0)) { }
    }

    internal class DsiWord : IoValue<uint>, IDsiStatusBits, IDsiCommandBits
    {
        internal DsiWord(IDsiDriveNetworkIo owner, Func<int> read, NetworkIoBase io, Func<int, int?, ResultInfo> write)
            : base(read, raw => NetworkIoBase.Data((uint)raw, raw, null), io.ParseInt, write) { Owner = owner; }

        public IDsiDriveNetworkIo Owner { get; private set; }
        public ResponseMessage SynchronousWrite(uint bits) { return Write((int)bits, null); }
    }

    internal class DsiInternal : IoValue<DsiInternalValue>, IDsiInternalReference
    {
        internal DsiInternal(Func<int> read, NetworkIoBase io, Func<int, int?, ResultInfo> write)
            : base(read, raw => NetworkIoBase.Data(new DsiInternalValue(raw), raw, null), io.ParseInt, write) { }

        public ResponseMessage SynchronousWrite(DsiInternalValue value) { return Write(value.Value, null); }
        public ResponseMessage SynchronousWrite(DsiInternalValue value, ushort commandBits) { return Write(value.Value, commandBits); }
    }

    internal class DsiScaled : IoValue<DsiScaledValue>, IDsiScaledReference
    {
        internal DsiScaled(Func<int> read, DriveParameter scale, Func<int, int?, ResultInfo> write)
            : base(read, raw => NetworkIoBase.Data(new DsiScaledValue(scale.ToEngineering(raw)), raw, scale), NetworkIoBase.ParseScaled(scale), write) { }

        public ResponseMessage SynchronousWrite(string value) { return Write(value, null); }
        public ResponseMessage SynchronousWrite(string value, ushort commandBits) { return Write(value, commandBits); }
    }

    internal class DsiIoPair : IDsiFeedback, IDsiReference
    {
        internal DsiIoPair(DsiInternal internalValue, DsiScaled scaledValue, ParameterDescriptor descriptor) { InternalValue = internalValue; ScaledValue = scaledValue; Descriptor = descriptor; }
        public IDsiInternalReference InternalValue { get; private set; }
        public IDsiScaledReference ScaledValue { get; private set; }
        public ParameterDescriptor Descriptor { get; private set; }
        IDataValue<DsiInternalValue> IDsiFeedback.InternalValue { get { return InternalValue; } }
        IDataValue<DsiScaledValue> IDsiFeedback.ScaledValue { get { return ScaledValue; } }
    }

    internal class DsiDriveNetworkIo : NetworkIoBase, IDsiDriveNetworkIo
    {
        internal DsiDriveNetworkIo(DataModel.Node node, DeviceInfoBase info) : base(node, info)
        {
            DsiWord status = new DsiWord(this, ReadStatus, this, Refuse);
            DsiInternal fbInternal = new DsiInternal(ReadFeedback, this, Refuse);
            DsiScaled fbScaled = new DsiScaled(ReadFeedback, FeedbackScale, Refuse);
            StatusBits = status;
            CommandBits = new DsiWord(this, ReadCommand, this, WriteCommand);
            Feedback = new DsiIoPair(fbInternal, fbScaled, new ParameterDescriptor(FeedbackScale));
            Reference = new DsiIoPair(new DsiInternal(ReadReference, this, WriteReference), new DsiScaled(ReadReference, ReferenceScale, WriteReference), new ParameterDescriptor(ReferenceScale));
            Listen(status, fbInternal.Take, fbScaled.Take);
        }

        public bool Supported { get { return true; } }
        public IDsiStatusBits StatusBits { get; private set; }
        public IDsiCommandBits CommandBits { get; private set; }
        public IDsiFeedback Feedback { get; private set; }
        public IDsiReference Reference { get; private set; }
    }

    internal class DsiParameterItem : IDsiParameterItem
    {
        internal DsiParameterItem(Drive drive, DriveParameter p)
        {
            Descriptor = new ParameterDescriptor(p);
            InternalValue = new DsiParameterValue(this, drive, p);
        }

        public ParameterDescriptor Descriptor { get; private set; }
        public IDsiParameterValue<DsiInternalValue> InternalValue { get; private set; }

        public ResultInfo TryConvertInternalToScaled(KindredData<DsiInternalValue> data, out KindredData<DsiScaledValue> scaled)
        {
            string text = Descriptor.ToScaled(data.Value_Data.Value);
            scaled = new KindredData<DsiScaledValue>(new DsiScaledValue(text), text, data.Value_Data.Value);
            return ResultInfo.Success;
        }
    }

    internal class DsiParameterValue : ParameterValue<DsiInternalValue>, IDsiParameterValue<DsiInternalValue>
    {
        internal DsiParameterValue(IDsiParameterItem item, Drive drive, DriveParameter p)
            : base(drive, p, raw => new KindredData<DsiInternalValue>(new DsiInternalValue(raw), raw.ToString(), raw)) { ParameterItem = item; }

        public IDsiParameterItem ParameterItem { get; private set; }
        public ResponseMessage SynchronousWrite(DsiInternalValue value) { return Write(value.Value); }
    }
}

namespace RA.IDF.StdDrive.DSI.Node
{
    public interface IDsiNode : INode
    {
        IUpdateSource StatusFeedback { get; }
        IDsiControl Control { get; }
    }

    public interface IDsiControl
    {
        ResponseMessage StartControl(TimeSpan timeout);
        ResponseMessage StopControl(TimeSpan timeout);
    }
}

namespace RA.IDF.StdDrive.DSI.DeviceInfo
{
    public interface IDsiDeviceInfo : IDeviceInfo
    {
        IDsiNode Node { get; }
        IDsiStatusTextValue StatusText { get; }
    }

    public interface IDsiStatusTextValue : IDataValue<string> { }

    public interface IDsiDriveNetworkIo
    {
        bool Supported { get; }
        IDsiStatusBits StatusBits { get; }
        IDsiCommandBits CommandBits { get; }
        IDsiFeedback Feedback { get; }
        IDsiReference Reference { get; }
    }
}

namespace RA.IDF.StdDrive.DSI.NetworkIo
{
    public interface IDsiStatusBits : IDataValue<uint>
    {
        IDsiDriveNetworkIo Owner { get; }
    }

    public interface IDsiCommandBits : IDataValue<uint>
    {
        ResponseMessage SynchronousWrite(uint bits);
    }

    public interface IDsiFeedback
    {
        ParameterDescriptor Descriptor { get; }
        IDataValue<DsiInternalValue> InternalValue { get; }
        IDataValue<DsiScaledValue> ScaledValue { get; }
    }

    public interface IDsiReference
    {
        ParameterDescriptor Descriptor { get; }
        IDsiInternalReference InternalValue { get; }
        IDsiScaledReference ScaledValue { get; }
    }

    public interface IDsiInternalReference : IDataValue<DsiInternalValue>
    {
        ResponseMessage SynchronousWrite(DsiInternalValue value);
        ResponseMessage SynchronousWrite(DsiInternalValue value, ushort commandBits);
    }

    public interface IDsiScaledReference : IDataValue<DsiScaledValue>
    {
        ResponseMessage SynchronousWrite(string value);
        ResponseMessage SynchronousWrite(string value, ushort commandBits);
    }
}

namespace RA.IDF.StdDrive.DSI.BasicParameters
{
    public struct DsiInternalValue
    {
        public DsiInternalValue(int value) { Value = value; }
        public int Value { get; private set; }
    }

    public struct DsiScaledValue
    {
        public DsiScaledValue(string text) { Text = text; }
        public string Text { get; private set; }
    }

    public interface IDsiParameterItem : IParameterItem
    {
        IDsiParameterValue<DsiInternalValue> InternalValue { get; }
        ResultInfo TryConvertInternalToScaled(KindredData<DsiInternalValue> data, out KindredData<DsiScaledValue> scaled);
    }

    public interface IDsiParameterValue<T> : IDataValue<T>
    {
        IDsiParameterItem ParameterItem { get; }
        ResponseMessage SynchronousWrite(T value);
    }
}
