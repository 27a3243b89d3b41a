// Stand-in for the IDF host's polling service (RA.IDF.BasicObjects.TimedUpdates): every interval it
// reads the ReadUpdates sources and reports those, and the ListenUpdates sources, whose data came in.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace RA.IDF.BasicObjects
{
    public class TimedUpdateInfo
    {
        public object DataSource { get; private set; }
        public KindredData Data { get; private set; }
        public TimedUpdateInfo(object source, KindredData data) { DataSource = source; Data = data; }
    }

    public class TimedUpdateEventArgs : EventArgs
    {
        public IList<TimedUpdateInfo> CurrentUpdates { get; private set; }
        public TimedUpdateEventArgs(IList<TimedUpdateInfo> updates) { CurrentUpdates = updates; }
    }

    public class TimedUpdates : IDisposable
    {
        readonly Dictionary<IUpdateSource, long> m_stamps = new Dictionary<IUpdateSource, long>();
        readonly Dictionary<IUpdateSource, string> m_sent = new Dictionary<IUpdateSource, string>();
        Timer m_timer;
        int m_busy;

        public TimedUpdates() : this(TimeSpan.FromMilliseconds(500), MessagePriority.Low, DataInvalidation.PeriodicInvalidation, CallbackData.Copy, CallbackFrequency.Filter) { }

        public TimedUpdates(TimeSpan interval, MessagePriority priority, DataInvalidation invalidation, CallbackData data, CallbackFrequency frequency)
        {
            UpdateInterval = interval;
            CallbackData = data;
            CallbackFrequency = frequency;
        }

        public TimeSpan UpdateInterval { get; set; }
        public CallbackData CallbackData { get; set; }
        /// <summary>Immediate reports every source whose data came in; Filter only those whose text changed.</summary>
        public CallbackFrequency CallbackFrequency { get; set; }
        readonly SyncList m_listen = new SyncList(), m_read = new SyncList();
        public IList<IUpdateSource> ListenUpdates { get { return m_listen; } }
        public IList<IUpdateSource> ReadUpdates { get { return m_read; } }

        public event EventHandler<TimedUpdateEventArgs> Update;

        public void StartUpdates()
        {
            lock (m_stamps)
            {
                m_sent.Clear();
                if (m_timer == null) m_timer = new Timer(Tick);
                m_timer.Change(TimeSpan.Zero, UpdateInterval);
            }
        }

        public void StopUpdates()
        {
            lock (m_stamps) if (m_timer != null) m_timer.Change(Timeout.Infinite, Timeout.Infinite);
        }

        public void Dispose()
        {
            lock (m_stamps) { if (m_timer != null) m_timer.Dispose(); m_timer = null; }
        }

        void Tick(object state)
        {
            if (Interlocked.Exchange(ref m_busy, 1) == 1) return;
            try
            {
                IUpdateSource[] read = m_read.ToArray();
                foreach (IUpdateSource s in read) s.Refresh();
                var infos = new List<TimedUpdateInfo>();
                lock (m_stamps)
                    foreach (IUpdateSource s in read.Concat(m_listen.ToArray()).Distinct())
                    {
                        long stamp;
                        if (s.Current == null || (m_stamps.TryGetValue(s, out stamp) && stamp == s.Stamp)) continue;
                        m_stamps[s] = s.Stamp;
                        string sent;
                        if (CallbackFrequency == CallbackFrequency.Filter && m_sent.TryGetValue(s, out sent) && sent == s.Current.Value_String) continue;
                        m_sent[s] = s.Current.Value_String;
                        infos.Add(new TimedUpdateInfo(s, s.Current));
                    }
                EventHandler<TimedUpdateEventArgs> handler = Update;
                if (infos.Count > 0 && handler != null) handler(this, new TimedUpdateEventArgs(infos));
            }
            finally { m_busy = 0; }
        }

        /// <summary>A list that callers may change while a tick reads it.</summary>
        class SyncList : System.Collections.ObjectModel.Collection<IUpdateSource>
        {
            public IUpdateSource[] ToArray() { lock (Items) return Items.ToArray(); }
            protected override void InsertItem(int index, IUpdateSource item) { lock (Items) base.InsertItem(index, item); }
            protected override void RemoveItem(int index) { lock (Items) base.RemoveItem(index); }
        }
    }
}
