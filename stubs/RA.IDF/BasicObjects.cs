// Stand-in for the IDF host's basic objects (RA.IDF.BasicObjects): results, typed data and the values
// that read and write the in-memory drive (stubs/Drive). Only the members TalroMex calls.
using System;

namespace RA.IDF.BasicObjects
{
    public class ErrorMessage
    {
        public string Message { get; private set; }
        public ErrorMessage(string message) { Message = message; }
    }

    public class ResultInfo
    {
        public bool IsSuccess { get { return ErrorMessage == null; } }
        public ErrorMessage ErrorMessage { get; private set; }
        public static readonly ResultInfo Success = new ResultInfo();

        /// <summary>A result from a drive result code.</summary>
        public static ResultInfo FromCode(int code)
        {
            if (code == 0) return Success;
            string[] text = { "", "Device is offline", "Unknown parameter", "Value out of range", "Parameter is read only", "Not supported" };
            return new ResultInfo { ErrorMessage = new ErrorMessage(code < text.Length ? text[code] : "Error " + code) };
        }

        public static ResultInfo Failure(string message) { return new ResultInfo { ErrorMessage = new ErrorMessage(message) }; }
    }

    public class ResponseMessage
    {
        public ResultInfo ResultInfo { get; private set; }
        public ResponseMessage(ResultInfo result) { ResultInfo = result; }
    }

    public class ResponseMessage<T> : ResponseMessage
    {
        public T ResponseData { get; private set; }
        public ResponseMessage(ResultInfo result, T data) : base(result) { ResponseData = data; }
    }

    /// <summary>A value read from or written to the device, with its text form.</summary>
    public abstract class KindredData
    {
        public abstract long Value_Integer { get; }
        public string Value_String { get; protected set; }
    }

    public class KindredData<T> : KindredData
    {
        readonly long m_integer;
        public T Value_Data { get; private set; }
        public override long Value_Integer { get { return m_integer; } }
        public KindredData(T data, string text, long integer) { Value_Data = data; Value_String = text; m_integer = integer; }
    }

    public enum MessagePriority { Low }
    public enum DataInvalidation { PeriodicInvalidation }
    public enum CallbackData { SafeToUseButChanging, Copy }
    public enum CallbackFrequency { Immediate, Filter }
    public enum ParameterKind { Parameter = 'p', Host = 'h', Diagnostic = 'd' }

    /// <summary>Something TimedUpdates can read (Refresh) or listen to (Stamp changes when LastRead does).</summary>
    public interface IUpdateSource
    {
        KindredData Current { get; }
        long Stamp { get; }
        ResultInfo Refresh();
    }

    public interface IDataValue<T> : IUpdateSource
    {
        KindredData<T> LastRead { get; }
        KindredData<T> LastWritten { get; }
        ResponseMessage<KindredData<T>> SynchronousRead();
    }

    /// <summary>A device value: reads through a function, keeps the last read and last written data.</summary>
    public class DataValue<T> : IDataValue<T>
    {
        readonly Func<KindredData<T>> m_read;
        long m_stamp;

        public DataValue(Func<KindredData<T>> read, KindredData<T> initial)
        {
            m_read = read;
            LastRead = LastWritten = initial;
        }

        public KindredData<T> LastRead { get; private set; }
        public KindredData<T> LastWritten { get; protected set; }
        public KindredData Current { get { return LastRead; } }
        public long Stamp { get { return m_stamp; } }

        /// <summary>Fails (null) when the read function throws a DeviceException or returns null.</summary>
        public ResponseMessage<KindredData<T>> SynchronousRead()
        {
            KindredData<T> data;
            try { data = m_read(); }
            catch (DeviceException ex) { return new ResponseMessage<KindredData<T>>(ex.Result, null); }
            Received(data);
            return new ResponseMessage<KindredData<T>>(ResultInfo.Success, data);
        }

        public ResultInfo Refresh() { return SynchronousRead().ResultInfo; }

        /// <summary>New data for this value, from a read of this or another value.</summary>
        public void Received(KindredData<T> data)
        {
            LastRead = data;
            System.Threading.Interlocked.Increment(ref m_stamp);
        }

        /// <summary>Stores what was written when the write succeeded.</summary>
        protected ResponseMessage Written(ResultInfo result, KindredData<T> data)
        {
            if (result.IsSuccess) LastWritten = data;
            return new ResponseMessage(result);
        }
    }

    /// <summary>Carries a failed result out of a value's read function.</summary>
    public class DeviceException : Exception
    {
        public ResultInfo Result { get; private set; }
        public DeviceException(ResultInfo result) : base(result.ErrorMessage.Message) { Result = result; }
        public static void Check(int code) { if (code != 0) throw new DeviceException(ResultInfo.FromCode(code)); }
    }
}
