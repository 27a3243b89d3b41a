/*
 * Identifies device parameters and threads, and runs calls on a chosen thread through its
 * synchronization context. ParameterID holds a port, a number and a type, compares by those
 * values, formats itself through resource strings, and serializes as named, versioned fields.
 * ThreadID records the managed and OS thread ids of the thread that creates it. ThreadInvoker
 * records the creating thread and its SynchronizationContext. Its invoke methods run the delegate
 * directly when called on that same thread; otherwise they post a wrapper to the context and wait
 * on a ManualResetEvent, which the wrapper sets once the delegate returns or throws.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;
using System.Threading;
using System.Windows.Forms;

namespace ZenmeTro
{
    using DataEngineering;
    using DataEngineering.ParameterIndex;
    /// <summary>
    /// Value-like key for one device parameter: two instances with the same port, number and type
    /// are equal under Equals, == and GetHashCode, whether or not they are the same object.
    /// </summary>
    [Serializable]
    [TypeConverter(typeof(Parameter_TypeConverter))]
    [DebuggerDisplay("pt {m_port}; par {m_number}; {Type}")]
    [DebuggerStepThrough]
    [Description("Chooses a parameter for use with DeviceAccess")]
    public class ParameterID : ISerializable
    {
        /// <summary>
        /// Stored in every serialized instance; deserialization rejects a stored version greater
        /// than this one, while equal or older versions load.
        /// </summary>
        private const uint m_Version = 1u;
        /// <summary>
        /// The four keys must stay distinct and must match between GetObjectData and the
        /// deserialization constructor, or stored data cannot be read back.
        /// </summary>
        private const string m_type_NAME = "t";
        private const string m_port_NAME = "P";
        private const string m_number_NAME = "P#";
        private const string m_Version_NAME = "v";
        private int m_port;
        private int m_number;
        /// <summary>
        /// Default type for the parameterless constructor, which leaves port and number at 0.
        /// </summary>
        private ParameterType m_type = ParameterType.RealParameter;

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Description("the type of parameter")]
        public ParameterType Type
        {
            get
            {
                return m_type;
            }
        }
        [DesignOnly(true), DefaultValue(false), NotifyParentProperty(true), Description("Whether this parameter is 'real'")]
        public bool Virtual
        {
            get
            {
                // Tests for shared flag bits rather than equality, so whether VirtualDiagnostic
                // also counts as virtual depends on the bit values of ParameterType.
                return (m_type & ParameterType.VirtualParameter) != 0;
            }
        }
        [Description("Whether this parameter is a Diagnostic Item"), DesignOnly(true), DefaultValue(false), NotifyParentProperty(true)]
        public bool Diagnostic
        {
            get
            {
                // Same bit test as Virtual, against the RealDiagnostic bits.
                return (m_type & ParameterType.RealDiagnostic) != 0;
            }
        }
        [Description("the port that the parameter belongs to"), NotifyParentProperty(true), DefaultValue(0), DesignOnly(true)]
        public int Port
        {
            get
            {
                return m_port;
            }
        }

        [DefaultValue(0), Description("the number of the parameter"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), NotifyParentProperty(true), DesignOnly(true)]
        public int Number
        {
            get
            {
                return m_number;
            }
        }

        /// <summary>
        /// Yields port 0, number 0 and RealParameter; IsValid is false for it because the number
        /// must be at least 1.
        /// </summary>
        public ParameterID()
        {
        }

        public ParameterID(int port, int number, ParameterType type)
        {
            m_port = port;
            m_number = number;
            m_type = type;
        }

        /// <summary>
        /// Maps the two flags to a type: both set gives VirtualDiagnostic, only virtual gives
        /// VirtualParameter, only diagnostic gives RealDiagnostic, and neither gives RealParameter.
        /// </summary>
        public ParameterID(int port, int number, bool bDiagnostic, bool bVirtual)
        {
            m_port = port;
            m_number = number;
            if (bVirtual)
            {
                if (bDiagnostic)
                {
                    m_type = ParameterType.VirtualDiagnostic;
                    return;
                }
            }
            // Reached with bVirtual true only when bDiagnostic is false, because the both-set case
            // has already returned.
            if (bVirtual)
            {
                m_type = ParameterType.VirtualParameter;
                return;
            }
            if (bDiagnostic)
            {
                m_type = ParameterType.RealDiagnostic;
                return;
            }
            m_type = ParameterType.RealParameter;
        }

        [DebuggerStepThrough()]
        public override int GetHashCode()
        {
            // Packs the number into bits 0-15, the port into bits 16-23 and the type from bit 24
            // up; for example, port 2 and number 300 give 0x0002012C before the type bits are
            // added. Numbers above 65535 or ports above 255 share hashes with their truncated
            // values, but equal instances still hash alike.
            int nRet = Number & 0xffff;
            nRet |= (Port & 0xff) << 16;
            nRet |= (int)Type << 24;
            return nRet;
        }

        public override bool Equals(object obj)
        {
            ParameterID param = obj as ParameterID;
            // The cast makes this use the overloaded != below, which handles null before any field
            // is read.
            return param != (ParameterID)null && param.m_number == m_number && param.m_port == m_port && param.m_type == m_type;
        }

        public static bool operator ==(ParameterID param1, ParameterID param2)
        {
            // Also covers both operands being null, which counts as equal.
            if (object.ReferenceEquals(param1, param2))
                return true;

            if ((object)param1 == null || (object)param2 == null)
                return false;

            return param1.m_number == param2.m_number && param1.m_port == param2.m_port && param1.m_type == param2.m_type;
        }

        [DebuggerStepThrough()]
        public static bool operator !=(ParameterID param1, ParameterID param2)
        {
            return !(param1 == param2);
        }

        [Browsable(false)]
        public bool IsValid
        {
            get
            {
                // Valid means a number of at least 1, a port in the range 0 to
                // DeviceAccess.PortCount - 1, and a defined type.
                return m_number > 0 && m_port >= 0 && m_port < DeviceAccess.PortCount && m_type != ParameterType.Undefined;
            }
        }

        public override string ToString()
        {
            // The port prefix appears only for ports above 0, so port 0 shows just the
            // type-specific number text.
            string strPrefix = PortString;

            return strPrefix + string.Format(NumberFormatString, Number);
        }

        /// <summary>
        /// The port prefix and number format both come from the first argument; the second supplies
        /// only its number, so its port and type are ignored. For numbers 5 and 9, the text "5 - 9"
        /// fills the format.
        /// </summary>
        public static string RangeToString(ParameterID port_min, ParameterID max)
        {
            string strPrefix = port_min.PortString;
            string strSuffix = port_min.Number + " - " + max.Number;

            return strPrefix + string.Format(port_min.NumberFormatString, strSuffix);
        }

        /// <summary>
        /// Joins the numbers with the current UI culture's list separator and a space: first 3 plus
        /// 4 and 7 with "," gives "3, 4, 7". With no extra parameters, only the first number is
        /// shown. Port and type come from the first argument only.
        /// </summary>
        public static string GroupToString(ParameterID port_type_first, params ParameterID[] parameters)
        {
            string strPrefix = port_type_first.PortString;
            string strSuffix = port_type_first.Number.ToString();

            for (int nIndex = 0; nIndex < parameters.Length; ++nIndex)
            {
                strSuffix += System.Globalization.CultureInfo.CurrentUICulture.TextInfo.ListSeparator + " " + parameters[nIndex].Number;
            }

            return strPrefix + string.Format(port_type_first.NumberFormatString, strSuffix);
        }

        private string PortString
        {
            get
            {
                if (Port > 0)
                {
                    // Fills the port into the localized PortNumber pattern and ends it with a list
                    // separator, so that the number text follows it.
                    return string.Format(My.Resources.ZenmeTroResource.PortNumber, Port) + System.Globalization.CultureInfo.CurrentUICulture.TextInfo.ListSeparator + " ";
                }
                else
                {
                    return "";
                }
            }
        }

        private string NumberFormatString
        {
            get
            {
                // Real and virtual diagnostic items share one format; Undefined and any unlisted
                // value fall back to the plain parameter format.
                switch (Type)
                {
                    case ParameterType.RealParameter:
                        return My.Resources.ZenmeTroResource.ParameterNumber;
                    case ParameterType.RealDiagnostic:
                    case ParameterType.VirtualDiagnostic:
                        return My.Resources.ZenmeTroResource.DiagnsoticItemNumber;
                    case ParameterType.VirtualParameter:
                        return My.Resources.ZenmeTroResource.HostParameterNumber;
                    default:
                        return My.Resources.ZenmeTroResource.ParameterNumber;
                }
            }
        }

        /// <summary>
        /// Deserialization constructor that ISerializable requires: it reads the version before
        /// anything else, then the three fields under the keys that GetObjectData writes.
        /// </summary>
        private ParameterID(SerializationInfo info, StreamingContext context) //Must have a custom constructor for deserialization with ISerializable
        {
            if (info == null)
                throw new System.ArgumentException("info");
            uint nVersion = info.GetUInt32(m_Version_NAME);
            // A stream written by a newer version is refused instead of being read with a possibly
            // different layout.
            if (nVersion > m_Version)
                throw new Exception();

            m_type = (ParameterType)info.GetValue(m_type_NAME, typeof(ParameterType));
            m_port = info.GetInt32(m_port_NAME);
            m_number = info.GetInt32(m_number_NAME);

        }
        //ISerializable overrides
        [System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand, Flags = System.Security.Permissions.SecurityPermissionFlag.SerializationFormatter)]
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
        {
            if (info == null)
                throw new System.ArgumentException("info");
            // The version is written with every object so that the constructor above can check it
            // before reading fields.
            info.AddValue(m_Version_NAME, m_Version);
            info.AddValue(m_type_NAME, m_type);
            info.AddValue(m_port_NAME, m_port);
            info.AddValue(m_number_NAME, m_number);
        }
    }
}
namespace ZenmeTro
{
    using DataEngineering;
    using DataEngineering.ParameterIndex;
    /// <summary>
    /// Snapshot of the thread that constructs it; the ids never change afterwards, so an instance
    /// kept and compared later still identifies its original thread.
    /// </summary>
    [DebuggerStepThrough()]
    public class ThreadID
    {
        private int m_ManagedThreadID;
        private int m_UnmanagedThreadID;

        public int ManagedThreadID
        {
            get { return m_ManagedThreadID; }
        }
        public int UnmanagedThreadID
        {
            get { return m_UnmanagedThreadID; }
        }
        public static ThreadID Current
        {
            // Builds a fresh snapshot on each read, so comparing this with a stored ThreadID tells
            // whether the caller is on that thread.
            get { return new ThreadID(); }
        }

        public ThreadID()
        {
            m_ManagedThreadID = Thread.CurrentThread.ManagedThreadId;
            // AppDomain.GetCurrentThreadId returns the operating-system thread id, so a ThreadID
            // matches only when both the managed and the OS ids agree.
            m_UnmanagedThreadID = AppDomain.GetCurrentThreadId();
        }
        public override bool Equals(object obj)
        {
            var id = obj as ThreadID;
            return id != (ThreadID)null && id.m_ManagedThreadID == m_ManagedThreadID && id.m_UnmanagedThreadID == m_UnmanagedThreadID;
        }
        public override int GetHashCode()
        {
            // Adds the OS id to the managed id with its 16-bit halves swapped. For example,
            // managed 0x00010002 becomes 0x00020001 before the addition. The arithmetic is
            // unchecked by default, so it wraps around instead of throwing.
            uint nRet = (uint)m_UnmanagedThreadID;
            nRet += (uint)((m_ManagedThreadID & 0xffff) << 16);
            // The int is widened to long for the mask, which keeps the high 16 bits; shifting them
            // right by 16 moves them into the low half.
            nRet += (uint)((m_ManagedThreadID & 4294901760L) >> 16);
            return (int)nRet;
        }
        public static bool operator ==(ThreadID id1, ThreadID id2)
        {
            if (object.ReferenceEquals(id1, id2))
                return true;
            if ((object)id1 == null || (object)id2 == null)
                return false;

            return id1.m_ManagedThreadID == id2.m_ManagedThreadID && id1.m_UnmanagedThreadID == id2.m_UnmanagedThreadID;
        }
        public static bool operator !=(ThreadID id1, ThreadID id2)
        {
            return !(id1 == id2);
        }
    }
}
namespace ZenmeTro
{
    using DataEngineering;
    using DataEngineering.ParameterIndex;
    /// <summary>
    /// Marshals delegates to the thread that created the instance. Equality means "same target
    /// thread", which is how the invoke methods decide whether to run inline or post.
    /// </summary>
    public sealed class ThreadInvoker : IEquatable<ThreadInvoker>
    {
        private WeakReference<Thread> m_thread;
        private SynchronizationContext m_context;
        /// <summary>
        /// Computed once in the constructor and never updated.
        /// </summary>
        private int m_hash;

        public Thread Thread
        {
            [DebuggerStepThrough]
            get { return m_thread.Target; }
        }
        public SynchronizationContext Context
        {
            [DebuggerStepThrough]
            get { return m_context; }
        }
        /// <summary>
        /// Each read builds a new instance for the calling thread; the invoke methods compare
        /// against it to detect calls made on the target thread.
        /// </summary>
        public static ThreadInvoker Current
        {
            [DebuggerStepThrough]
            get { return new ThreadInvoker(); }
        }
        /// <summary>
        /// The invoke methods throw InvalidOperationException when this is false, meaning that no
        /// context was captured.
        /// </summary>
        public bool CanInvoke
        {
            [DebuggerStepThrough]
            get { return !object.ReferenceEquals(m_context, null); }
        }

        private ThreadInvoker()
        {
            Thread thread = Thread.CurrentThread;
            m_thread = new WeakReference<Thread>(thread);
            m_context = SynchronizationContext.Current;

            // Managed thread 1 is handled as the main UI thread. A missing context, or the base
            // SynchronizationContext type, which posts to the thread pool, is replaced with a
            // Windows Forms context.
            if (thread.ManagedThreadId == 1)
            {
                if (m_context == null || m_context.GetType() == typeof(SynchronizationContext))
                {
                    if (!m_createdOnMainThread)
                    {
                        // Creating a control makes Windows Forms install its own synchronization
                        // context on this thread, which is then read back from
                        // SynchronizationContext.Current.
                        using (Control dummy = new Control()) { dummy.CreateControl(); }
                        m_context = SynchronizationContext.Current;
                        // This static flag makes the dummy control happen only once per process;
                        // later instances on thread 1 get a new WindowsFormsSynchronizationContext
                        // directly.
                        m_createdOnMainThread = true;

                        if (m_context == null || m_context.GetType() == typeof(SynchronizationContext))
                        {
                            m_context = new WindowsFormsSynchronizationContext();
                        }
                    }
                    else
                    {
                        m_context = new WindowsFormsSynchronizationContext();
                    }
                }
            }
        
            // Without a context, the hash depends on the thread only; otherwise it combines the
            // context and the thread through IntHashAlgorithm.
            if (object.ReferenceEquals(m_context, null))
            {
                m_hash = thread.GetHashCode();
            }
            else
            {
                m_hash = IntHashAlgorithm.GetHashCode(m_context, thread);
            }
        }

        public override bool Equals(object obj)
        {
            return Equals(obj as ThreadInvoker);
        }
        public override int GetHashCode()
        {
            return m_hash;
        }
        private static WaitCallback m_beginInvokeCall = new WaitCallback(BeginInvokeCall);
        /// <summary>
        /// -1 ms, which WaitOne treats as an infinite wait.
        /// </summary>
        public static readonly TimeSpan InfiniteTimeout = new TimeSpan(0, 0, 0, 0, (int)Timeout.Infinite);
        private static bool m_createdOnMainThread = false;

        public System.Globalization.CultureInfo passedCultureInfo { get; set; }

        /// <summary>
        /// Carries the delegate, its arguments and the UI culture to apply on the thread that runs
        /// it.
        /// </summary>
        internal class BeginInvokeData
        {
            public Delegate Method { get; set; }
            public object[] Args { get; set; }

            public System.Globalization.CultureInfo passedCultureInfo { get; set; }
        }
        /// <summary>
        /// Adds the delegate's return value and the event that TryInvoke2 sets when the call ends.
        /// </summary>
        private class ThreadInvokerData : BeginInvokeData
        {
            public object RetValue { get; set; }
            public ManualResetEvent Reset { get; set; }
        }
        /// <summary>
        /// Out-holder for TryInvoke_Retry: a Conditional method must return void. When the call is
        /// compiled out, Success stays false.
        /// </summary>
        private class RetryData
        {
            public bool Success { get; set; }
            public RetryData()
            {
                Success = false;
            }
        }
        /// <summary>
        /// sender serves as the lock object, so it must not be null. The handler is copied under
        /// the lock and invoked outside it, so handlers never run while the lock is held.
        /// </summary>
        [DebuggerStepThrough()]
        public static void InvokeEvent<T>(EventHandler<T> handler, object sender, T e) where T : EventArgs
        {
            EventHandler<T> localHandler;

            lock (sender)
            {
                localHandler = handler;
            }

            if (localHandler != null)
                localHandler(sender, e);
        }
        /// <summary>
        /// Applies the passed culture to the executing thread before calling; any exception from
        /// the delegate is discarded.
        /// </summary>
        private static void BeginInvokeCall(object o)
        {
            try
            {
                ThreadInvoker.BeginInvokeData bid = (ThreadInvoker.BeginInvokeData)o;
                Thread.CurrentThread.CurrentUICulture = bid.passedCultureInfo;
                bid.Method.DynamicInvoke(bid.Args);
            }
            catch (Exception)
            {
            }
        }
        [DebuggerStepThrough()]
        public static bool WaitAll(WaitHandle[] waitHandles)
        {
            return WaitAll(waitHandles, new TimeSpan(0, 0, 0, 0, (int)Timeout.Infinite));
        }
        [DebuggerStepThrough()]
        public static bool WaitAll(WaitHandle[] waitHandles, int millisecondsTimeout)
        {
            return WaitAll(waitHandles, new TimeSpan(0, 0, 0, 0, millisecondsTimeout));
        }
        [DebuggerStepThrough()]
        public static bool WaitAll(WaitHandle[] waitHandles, TimeSpan timeout)
        {
            // WaitHandle.WaitAll does not support multiple handles on an STA thread, so those
            // threads wait on each handle in turn against one shared deadline.
            if (Thread.CurrentThread.GetApartmentState() == ApartmentState.MTA)
            {
                //.NET behaves properly on MTA threads
                return WaitHandle.WaitAll(waitHandles, timeout);
            }
            else
            {
                //Take the slow way
                DateTime started = DateTime.UtcNow;
                DateTime finishTime = started + timeout;
                // Starts as infinite and stays so when the timeout is negative, because the check
                // below is skipped.
                TimeSpan remainingTime = new TimeSpan(0, 0, 0, 0, Timeout.Infinite);

                foreach (WaitHandle wh in waitHandles)
                {
                    if (timeout.TotalMilliseconds >= 0)
                    {
                        // Each handle gets only what remains of the overall timeout: with 1000 ms,
                        // if the first handle takes 700 ms, the next gets about 300 ms. Once the
                        // deadline has passed, later handles are polled with zero.
                        remainingTime = finishTime - DateTime.UtcNow;
                        if (remainingTime.TotalMilliseconds < 0)
                            remainingTime = TimeSpan.Zero;
                    }

                    // Stops at the first handle that is not signalled in time, without checking
                    // the remaining handles.
                    if (!wh.WaitOne(remainingTime))
                        return false;
                }
                return true;
            }
        }
        [DebuggerStepThrough()]
        public bool TryThreadInvoke(TimeSpan timeout, Delegate method, out object retValue, params object[] args)
        {
            retValue = null;

            if (!CanInvoke)
                throw new InvalidOperationException("Cannot invoke - no valid SynchronizationContext exists for this ThreadInvoker");

            // On the target thread, the delegate runs inline, and its exceptions reach the caller
            // (wrapped by DynamicInvoke); posted calls swallow them instead in TryInvoke2.
            if (this.Equals(ThreadInvoker.Current))
            {
                retValue = method.DynamicInvoke(args);
                return true;
            }

            bool fSuccess = true;
            var tid = new ThreadInvokerData {
                Method = method,
                Args = args,
                Reset = new ManualResetEvent(false)
            };

            try
            {
                // Post only queues the call; an exception from Post counts as failure and leads to
                // the retry step.
                m_context.Post(TryInvoke2, tid);
            }
            catch
            {
                fSuccess = false;
            }
            if (fSuccess == true)
            {
                // TryInvoke2 sets the event in a finally block, so a delegate that throws still
                // counts as success here.
                fSuccess = tid.Reset.WaitOne(timeout, false);
            }
            if (!fSuccess)
            {
                var retData = new RetryData();
                // In DEBUG builds with a debugger attached, this waits longer, to allow for
                // breakpoints on the target thread. In other builds the call is removed and the
                // failure stands.
                TryInvoke_Retry(tid, timeout, retData);
                fSuccess = retData.Success;
            }
            if (fSuccess)
                retValue = tid.RetValue;
            return fSuccess;
        }
        [DebuggerStepThrough()]
        public bool TryThreadInvoke(TimeSpan timeout, Delegate method, params object[] args)
        {
            if (!CanInvoke)
                throw new InvalidOperationException("Cannot invoke - no valid SynchronizationContext exists for this ThreadInvoker");

            if (this.Equals(ThreadInvoker.Current))
            {
                method.DynamicInvoke(args);
                return true;
            }

            bool fSuccess = true;
            var tid = new ThreadInvokerData {
                Method = method,
                Args = args,
                Reset = new ManualResetEvent(false)
            };


            try
            {
                m_context.Post(TryInvoke2, tid);
            }
            catch
            {
                fSuccess = false;
            }
            if (fSuccess == true)
            {
                fSuccess = tid.Reset.WaitOne(timeout, false);
            }
            if (!fSuccess)
            {
                var retData = new RetryData();
                TryInvoke_Retry(tid, timeout, retData);
                fSuccess = retData.Success;
            }
            return fSuccess;
        }
        [DebuggerStepThrough()]
        public void BeginThreadInvoke(Delegate method, params object[] args)
        {
            if (!CanInvoke)
                throw new InvalidOperationException("Cannot invoke - no valid SynchronizationContext exists for this ThreadInvoker");
            var tid = new ThreadInvokerData {
                Method = method,
                Args = args,
                Reset = new ManualResetEvent(false)
            };

            try
            {
                m_context.Post(TryInvoke2, tid);
            }
            catch
            {
            }
        }
        [Conditional("DEBUG")]
        private static void TryInvoke_Retry(ThreadInvokerData data, TimeSpan timeout, RetryData retData)
        {
            if (Debugger.IsAttached)
            {
                // Up to ten extra waits of half the timeout each: for a 2 s timeout, that is up to
                // 10 s more, ending at the first signal.
                for (var i = 0; i <= 9; ++i)
                {
                    if (data.Reset.WaitOne((int)(timeout.TotalMilliseconds / 2), false))
                    {
                        retData.Success = true;
                        break;
                    }
                }
            }
        }
        [DebuggerStepThrough()]
        private static void TryInvoke2(object o)
        {
            var tid = (ThreadInvokerData)o;
            try
            {
                tid.RetValue = tid.Method.DynamicInvoke(tid.Args);
            }
            catch (Exception)
            {
            }
            finally
            {
                tid.Reset.Set();
            }
        }
        /// <summary>
        /// DEBUG-only: shows the whole exception chain in a message box, innermost exception first.
        /// </summary>
        [Conditional("DEBUG")]
        internal static void ComplainAboutException(Exception e)
        {
            var msg = new System.Text.StringBuilder();
            var ex_stack = new Stack<Exception>();
            // Pushing outer to inner and then popping reverses the order: for outer A with inner
            // B, B's message and stack come first, then a divider line, then A's.
            while (e != null)
            {
                ex_stack.Push(e);
                e = e.InnerException;
            }
            while (ex_stack.Count > 0)
            {
                e = ex_stack.Pop();
                msg.AppendLine(e.Message);
                msg.AppendLine();
                msg.Append(e.StackTrace);
                if (ex_stack.Count > 0)
                {
                    msg.AppendLine();
                    msg.AppendLine();
                    msg.AppendLine("-----------------------------------------------");
                }
            }
            MessageBox.Show(msg.ToString());
        }

        /// <summary>
        /// If this instance still has its thread, equality requires the same Thread object. If this
        /// one has none but the other does, the result is false. If neither has one, the two are
        /// equal only when their contexts are the same object.
        /// </summary>
        public bool Equals(ThreadInvoker other)
        {
            if (object.ReferenceEquals(other, null))
                return false;

            Thread this_thread = m_thread.Target;
            Thread that_thread = other.m_thread.Target;

            if (!object.ReferenceEquals(this_thread, null))
            {
                return object.ReferenceEquals(this_thread, that_thread);
            }
            if (!object.ReferenceEquals(that_thread, null))
            {
                return false;
            }
            return object.ReferenceEquals(m_context, other.m_context);
        }

    }
}
