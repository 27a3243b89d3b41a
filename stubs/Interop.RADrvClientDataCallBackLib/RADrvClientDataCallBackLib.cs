// Stand-in for the DT host's update callback, control bar and generic message COM interop
// (Interop.RADrvClientDataCallBackLib): only the members COMWrapperDT calls, over the drives the host
// stand-in has loaded (stubs/Drive; a schema instance number is Drive.Instance). As the host does, it calls
// the client's native callback on its own thread with records of (number, raw, link, text, text):
// parameter values when advised and when they change, status and feedback (number -1, bit 16 = comm lost)
// while status updates run, and lost control when a controlled drive goes offline.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using DriveStub;
using Interop.RADrvDBMgr;

namespace Interop.RADrvClientDataCallBackLib
{
    /// <summary>
    /// In an interop assembly generated from a type library, interfaces carry the ComImport and
    /// Guid attributes and their calls go through a COM wrapper; these are plain managed interfaces
    /// with neither attribute.
    /// </summary>
    public interface IRADriveClientDataCallBack
    {
        void Advise(RADriveDBMgrCPCClass pDBMgr, int nMyParam, int pfnCallBack, object pReserved);
        void Unadvise();
        void StartDataAcquisition();
        void StopDataAcquisition();
        void AddAdviseReq(string strRequest);
        void RemoveAdviseReq(string strRequest);
        void AddAdviseDiagnosticItemReq(string strRequest);
        void RemoveAdviseDiagnosticItemReq(string strRequest);
        void AddAdviseVirtualParameterReq(string strRequest);
        void RemoveAdviseVirtualParameterReq(string strRequest);
        void StartDeviceStatusUpdate(int nSchema);
        void StopDeviceStatusUpdate(int nSchema);
    }

    public interface IRADriveControlBarInfo
    {
        void InitializeSupressMissingFileDlg(int nSchema, out ushort nMajor, out ushort nMinor, out object oVersion);
        void ActivateControlBarTimeOut(out int nTimeOut, out int nFailedWrite, out int nExtraInfo);
        void GetLastCmdAndReferenceValue(int nSchema, out int nCommand, out int nReference, out int nExtraInfo);
        void DisableControlBarBySetTimeOutToZero(out int nExtraInfo, out int nResult);
        void SetProductControlCommand(int nSchema, int nCommand, int nReference, ref int nFailedWrite);
        void GetProductStatusAndFeedback(int nSchema, out int nStatus, out int nFeedback, out int nExtraInfo);
    }

    /// <summary>Generic (class, instance, attribute) messages to the device of a schema; returns the device's code.</summary>
    public interface IRADriveControlWithGenericStreamAccess
    {
        int GetGenericData(int nSchema, int nClass, int nInstance, int nAttribute, byte[] abRequest, out byte[] abReply);
        int SetGenericData(int nSchema, int nClass, int nInstance, int nAttribute, byte[] abData);
        int ClearFault(int nSchema);
    }

    /// <summary>
    /// In a type-library interop assembly, a coclass class is marked ComImport with a Guid, and its
    /// constructor activates the registered COM server; this one is an ordinary managed class, so
    /// new runs this code directly and needs no registration.
    /// </summary>
    public class RADriveClientDataCallBackClass : IRADriveClientDataCallBack
    {
        delegate void CallBack(int nEventType, int nSchema, int nMsgID, int lUpdateRate, int nMyParam, int nParameters, IntPtr pRecords);

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        struct Record
        {
            [MarshalAs(UnmanagedType.U4)] public int Number;
            [MarshalAs(UnmanagedType.I4)] public int Raw;
            [MarshalAs(UnmanagedType.U4)] public int Link;
            [MarshalAs(UnmanagedType.LPWStr)] public string Eng;
            [MarshalAs(UnmanagedType.LPWStr)] public string Text;
        }

        const int Unsolicited = 1, Solicited = 2, UD_PARAM = 1, UD_DIAGNOSTIC_ITEM = 10, UD_LOST_CONTROL = 18, UD_VIRTUAL_PARAM = 21;

        Delegate m_CallBack;
        int m_nMyParam;
        int m_nRate = 1000;
        readonly HashSet<Tuple<char, int, int>> m_Advised = new HashSet<Tuple<char, int, int>>();
        readonly HashSet<int> m_Unsolicited = new HashSet<int>();
        readonly Dictionary<int, string> m_Status = new Dictionary<int, string>();
        BlockingCollection<Action> m_Queue = new BlockingCollection<Action>();
        Thread m_Thread;
        Timer m_StatusTimer;

        public void Advise(RADriveDBMgrCPCClass pDBMgr, int nMyParam, int pfnCallBack, object pReserved)
        {
            m_nMyParam = nMyParam;
            m_CallBack = Marshal.GetDelegateForFunctionPointer(new IntPtr(pfnCallBack), typeof(CallBack));
        }

        public void Unadvise() { m_CallBack = null; }

        public void StartDataAcquisition()
        {
            if (m_Thread != null) return;
            foreach (Drive d in Drive.All) d.ParameterChanged += OnParameterChanged;
            BlockingCollection<Action> queue = m_Queue;
            m_Thread = new Thread(() => { foreach (Action a in queue.GetConsumingEnumerable()) a(); }) { IsBackground = true, Name = "DT host callback" };
            m_Thread.Start();
            m_StatusTimer = new Timer(o => m_Queue.Add(PollStatus), null, 200, 200);
        }

        public void StopDataAcquisition()
        {
            if (m_Thread == null) return;
            foreach (Drive d in Drive.All) d.ParameterChanged -= OnParameterChanged;
            m_StatusTimer.Dispose();
            BlockingCollection<Action> queue = m_Queue;
            m_Queue = new BlockingCollection<Action>();
            queue.CompleteAdding();
            m_Thread = null;
        }

        public void AddAdviseReq(string strRequest) { Advise('p', strRequest, true); }
        public void RemoveAdviseReq(string strRequest) { Advise('p', strRequest, false); }
        public void AddAdviseDiagnosticItemReq(string strRequest) { Advise('d', strRequest, true); }
        public void RemoveAdviseDiagnosticItemReq(string strRequest) { Advise('d', strRequest, false); }
        public void AddAdviseVirtualParameterReq(string strRequest) { Advise('h', strRequest, true); }
        public void RemoveAdviseVirtualParameterReq(string strRequest) { Advise('h', strRequest, false); }

        public void StartDeviceStatusUpdate(int nSchema) { lock (m_Status) m_Status[nSchema] = null; m_Queue.Add(PollStatus); }
        public void StopDeviceStatusUpdate(int nSchema) { lock (m_Status) m_Status.Remove(nSchema); }

        /// <summary>A request is pairs of UTF-16 chars, one int each: count, schema, rate, priority, number of
        /// parameters, parameter numbers. No parameters asks for the unsolicited changes of that schema.</summary>
        void Advise(char kind, string strRequest, bool bAdd)
        {
            int[] n = Enumerable.Range(0, strRequest.Length / 2).Select(i => strRequest[2 * i] | (strRequest[2 * i + 1] << 16)).ToArray();
            int nSchema = n[1];
            m_nRate = n[2];
            lock (m_Advised)
            {
                if (n[4] == 0)
                {
                    if (bAdd) m_Unsolicited.Add(nSchema); else m_Unsolicited.Remove(nSchema);
                    return;
                }
                for (int i = 5; i < 5 + n[4]; i++)
                {
                    int nNumber = n[i];
                    var key = Tuple.Create(kind, nSchema, nNumber);
                    if (!bAdd) m_Advised.Remove(key);
                    else if (m_Advised.Add(key)) m_Queue.Add(() => SendValue(Solicited, kind, nSchema, nNumber));
                }
            }
        }

        void OnParameterChanged(object sender, DriveEventArgs e)
        {
            int nSchema = ((Drive)sender).Instance;
            bool bAdvised, bUnsolicited;
            lock (m_Advised)
            {
                bAdvised = m_Advised.Contains(Tuple.Create(e.Kind, nSchema, e.Number));
                bUnsolicited = m_Unsolicited.Contains(nSchema);
            }
            if (bAdvised || bUnsolicited)
                m_Queue.Add(() => SendValue(bAdvised ? Solicited : Unsolicited, e.Kind, nSchema, e.Number));
        }

        void SendValue(int nEventType, char kind, int nSchema, int nNumber)
        {
            Drive d = Drive.ByInstance(nSchema);
            DriveParameter p = d == null ? null : d.Find(nNumber, kind);
            if (p == null) return;
            IRADriveItems items = kind == 'p' ? new RADriveParameterClass() : kind == 'h' ? (IRADriveItems)new RADriveVirtualParameterClass() : new RADriveDiagnosticItemClass();
            string strEng;
            items.ConvertInternalToEngineering(nSchema, nNumber, (uint)p.Value, out strEng);
            Send(nEventType, nSchema, kind == 'p' ? UD_PARAM : kind == 'h' ? UD_VIRTUAL_PARAM : UD_DIAGNOSTIC_ITEM,
                new Record { Number = nNumber, Raw = p.Value, Link = p.Link, Eng = strEng, Text = p.Value.ToString(CultureInfo.InvariantCulture) });
        }

        /// <summary>Sends status and feedback of each watched schema when they changed, and lost control when a
        /// drive under control went offline.</summary>
        void PollStatus()
        {
            foreach (int nSchema in RADriveControlBarInfoClass.Controlled.Keys.ToArray())
            {
                Drive d = Drive.ByInstance(nSchema);
                bool bMine;
                lock (m_Advised) bMine = m_Unsolicited.Contains(nSchema);
                int nDummy;
                if (bMine && (d == null || !d.Online) && RADriveControlBarInfoClass.Controlled.TryRemove(nSchema, out nDummy))
                    Send(Unsolicited, nSchema, UD_LOST_CONTROL);
            }
            KeyValuePair<int, string>[] watched;
            lock (m_Status) watched = m_Status.ToArray();
            foreach (var w in watched)
            {
                Drive d = Drive.ByInstance(w.Key);
                if (d == null) continue;
                var r = new Record { Number = -1, Raw = d.Status | (d.Online ? 0 : 0x10000), Link = d.Feedback, Text = d.Feedback.ToString(CultureInfo.InvariantCulture) };
                string sig = r.Raw + "/" + r.Link;
                lock (m_Status)
                {
                    if (!m_Status.ContainsKey(w.Key) || m_Status[w.Key] == sig) continue;
                    m_Status[w.Key] = sig;
                }
                Send(Unsolicited, w.Key, UD_PARAM, r);
            }
        }

        void Send(int nEventType, int nSchema, int nMsgID, params Record[] records)
        {
            Delegate cb = m_CallBack;
            if (cb == null) return;
            int size = Marshal.SizeOf(typeof(Record));
            IntPtr buffer = Marshal.AllocHGlobal(Math.Max(1, size * records.Length));
            try
            {
                for (int i = 0; i < records.Length; i++) Marshal.StructureToPtr(records[i], buffer + i * size, false);
                cb.DynamicInvoke(nEventType, nSchema, nMsgID, m_nRate, m_nMyParam, records.Length, buffer);
            }
            catch (Exception e)
            {
                System.Diagnostics.Trace.WriteLine("DT host stand-in: the client's callback failed: " + e);
            }
            finally
            {
                for (int i = 0; i < records.Length; i++) Marshal.DestroyStructure(buffer + i * size, typeof(Record));
                Marshal.FreeHGlobal(buffer);
            }
        }
    }

    public class RADriveControlBarInfoClass : IRADriveControlBarInfo
    {
        /// <summary>Schemas whose control bar is active.</summary>
        internal static readonly ConcurrentDictionary<int, int> Controlled = new ConcurrentDictionary<int, int>();
        int m_nSchema;

        static Drive DriveOf(int nSchema)
        {
            Drive d = Drive.ByInstance(nSchema);
            if (d == null) throw new COMException("Schema instance " + nSchema + " is not loaded.", unchecked((int)0x80004005));
            return d;
        }

        public void InitializeSupressMissingFileDlg(int nSchema, out ushort nMajor, out ushort nMinor, out object oVersion)
        {
            Drive d = DriveOf(nSchema);
            m_nSchema = nSchema;
            nMajor = (ushort)d.MajorRev; nMinor = (ushort)d.MinorRev;
            oVersion = d.MajorRev + "." + d.MinorRev.ToString("000", CultureInfo.InvariantCulture);
        }

        public void ActivateControlBarTimeOut(out int nTimeOut, out int nFailedWrite, out int nExtraInfo)
        {
            bool bOnline = DriveOf(m_nSchema).Online;
            if (bOnline) Controlled[m_nSchema] = 0;
            nTimeOut = 2000; nFailedWrite = bOnline ? 0 : 1; nExtraInfo = 0;
        }

        public void GetLastCmdAndReferenceValue(int nSchema, out int nCommand, out int nReference, out int nExtraInfo)
        {
            Drive d = DriveOf(nSchema);
            nCommand = d.Command; nReference = d.Reference; nExtraInfo = 0;
        }

        public void DisableControlBarBySetTimeOutToZero(out int nExtraInfo, out int nResult)
        {
            int nDummy;
            Controlled.TryRemove(m_nSchema, out nDummy);
            nExtraInfo = nResult = 0;
        }

        public void SetProductControlCommand(int nSchema, int nCommand, int nReference, ref int nFailedWrite)
        {
            Drive d = DriveOf(nSchema);
            nFailedWrite = d.Online && Controlled.ContainsKey(nSchema) ? 0 : 1;
            if (nFailedWrite == 0) d.SetCommandAndReference(nCommand, nReference);
        }

        /// <summary>Status as the callback sends it: bit 16 marks a drive that is not connected.</summary>
        public void GetProductStatusAndFeedback(int nSchema, out int nStatus, out int nFeedback, out int nExtraInfo)
        {
            Drive d = DriveOf(nSchema);
            nStatus = d.Status | (d.Online ? 0 : 0x10000); nFeedback = d.Feedback; nExtraInfo = 0;
        }
    }

    public class RADriveControlWithGenericStreamAccessClass : IRADriveControlWithGenericStreamAccess
    {
        public int GetGenericData(int nSchema, int nClass, int nInstance, int nAttribute, byte[] abRequest, out byte[] abReply)
        {
            Drive d = Drive.ByInstance(nSchema);
            abReply = abRequest == null ? new byte[0] : (byte[])abRequest.Clone();
            int size = abReply.Length;
            int code = d == null ? Drive.NotSupported : d.SendGeneric(0x0E, nClass, nInstance, nAttribute, ref abReply, ref size);
            abReply = code == Drive.Ok ? abReply.Take(size).ToArray() : null;
            return code;
        }

        public int SetGenericData(int nSchema, int nClass, int nInstance, int nAttribute, byte[] abData)
        {
            Drive d = Drive.ByInstance(nSchema);
            int size = abData.Length;
            return d == null ? Drive.NotSupported : d.SendGeneric(0x10, nClass, nInstance, nAttribute, ref abData, ref size);
        }

        /// <summary>Clears the drive's fault, as its clear-fault command bit does.</summary>
        public int ClearFault(int nSchema)
        {
            Drive d = Drive.ByInstance(nSchema);
            if (d == null || !d.Online) return Drive.NotSupported;
            d.SetCommandAndReference(8, d.Reference);
            return Drive.Ok;
        }
    }
}
