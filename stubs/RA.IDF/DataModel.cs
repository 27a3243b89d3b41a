// Stand-in for the IDF host's data model (RA.IDF.DataModel): a Module (one drive on the network) with
// its node (connection, status/feedback read, control) and its typed module data. Built by the DPI and
// DSI module factories (DpiModule.Create, DsiModule.Create) over a drive of stubs/Drive.
using System;
using System.Collections.Generic;
using System.Linq;
using DriveStub;
using RA.IDF.BasicObjects;
using RA.IDF.StdDrive.DPI.Node;
using RA.IDF.StdDrive.DSI.Node;

namespace RA.IDF.DataModel
{
    public class Module
    {
        public Module(Node node) { Node = node; Data = new Dictionary<Guid, ModuleData>(); }

        public INode Node { get; private set; }
        public Dictionary<Guid, ModuleData> Data { get; private set; }

        public bool Data_TryGetValue<T>(out T value)
        {
            value = Data.Values.OfType<T>().FirstOrDefault();
            return value != null;
        }

        public T Data_GetValue<T>()
        {
            T value;
            if (!Data_TryGetValue(out value)) throw new KeyNotFoundException(typeof(T).Name);
            return value;
        }

        internal void Add(Guid guid, ModuleData data) { data.Owner = this; Data[guid] = data; }
    }

    public abstract class ModuleData
    {
        public Module Owner { get; internal set; }
    }

    public interface IConnection
    {
        bool IsOnline { get; }
    }

    public interface INode
    {
        IConnection Connection { get; }
    }

    public class Port
    {
        public int Number { get; internal set; }
    }

    public class RealVirtData<T>
    {
        public T Real { get; internal set; }
        public T Virtual { get; internal set; }
    }

    /// <summary>The network node of a drive: online state, control, and the status/feedback read.</summary>
    public class Node : INode, IConnection, IDpiNode, IDpiControl, IDsiNode, IDsiControl
    {
        internal readonly Drive Drive;
        bool m_inControl;

        internal Node(Drive drive)
        {
            Drive = drive;
            StatusFeedback = new DataValue<uint>(ReadStatusFeedback, new KindredData<uint>(0, "", 0));
        }

        public IConnection Connection { get { return this; } }
        public bool IsOnline { get { return Drive.Online; } }

        /// <summary>Reads status and feedback in one message and hands them to the listeners (network IO).</summary>
        public IUpdateSource StatusFeedback { get; private set; }
        IDpiControl IDpiNode.Control { get { return this; } }
        IDsiControl IDsiNode.Control { get { return this; } }
        internal event Action<int, int> StatusFeedbackRead;

        KindredData<uint> ReadStatusFeedback()
        {
            if (!Drive.Online) throw new DeviceException(ResultInfo.Failure("Device is offline"));
            int status = Drive.Status, feedback = Drive.Feedback;
            if (StatusFeedbackRead != null) StatusFeedbackRead(status, feedback);
            return new KindredData<uint>((uint)status, status.ToString(), (uint)status);
        }

        /// <summary>The status text the drive shows.</summary>
        internal KindredData<string> ReadStatusText()
        {
            if (!Drive.Online) throw new DeviceException(ResultInfo.Failure("Device is offline"));
            string text = Drive.StatusText;
            return new KindredData<string>(text, text, 0);
        }

        public event EventHandler<ResponseMessage<Node>> LostControl;

        public ResponseMessage StartControl(TimeSpan timeout)
        {
            if (!Drive.Online) return new ResponseMessage(ResultInfo.Failure("Device is offline"));
            m_inControl = true;
            return new ResponseMessage(ResultInfo.Success);
        }

        public ResponseMessage StopControl() { m_inControl = false; return new ResponseMessage(ResultInfo.Success); }
        public ResponseMessage StopControl(TimeSpan timeout) { return StopControl(); }

        /// <summary>Command and reference go to the drive only while this node is in control of it.</summary>
        internal ResultInfo WriteCommandAndReference(int command, int reference)
        {
            if (!Drive.Online)
            {
                bool had = m_inControl;
                m_inControl = false;
                if (had && LostControl != null) LostControl(this, new ResponseMessage<Node>(ResultInfo.Failure("Connection to the device was lost"), this));
                return ResultInfo.Failure("Device is offline");
            }
            if (!m_inControl) return ResultInfo.Failure("Control of the device has not been taken");
            Drive.SetCommandAndReference(command, reference);
            return ResultInfo.Success;
        }
    }
}

namespace RA.IDF.GUI.IBaseUserControl
{
    /// <summary>The host application that shows IDF user controls.</summary>
    public interface IUDCHost
    {
    }

    public interface IUDCHost2 : IUDCHost
    {
        string DatalinkConfigLocation { get; }
    }
}
