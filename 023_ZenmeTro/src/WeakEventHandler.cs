/*
 * Holds event handlers without keeping their listeners alive, and calls the ones that are still
 * alive. Each delegate gets a DelegateInfo entry that refers only weakly to its listener and to a
 * DelegateInfo2 wrapper, and only the wrapper holds the delegate. Add and Remove queue their
 * handler and apply the queues only if the list lock is free at once. Invoke applies removals,
 * then adds, and then calls entries from last to first. The wrapper's finalizer keeps the wrapper
 * alive while its listener lives and drops the entry once the listener is gone.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Threading;
using System.Runtime;

public class WeakEventHandler<T> where T : EventArgs
{
    /// <summary>
    /// Locked on itself by Invoke, by both queue methods and by the wrapper finalizer.
    /// </summary>
    private List<DelegateInfo> m_DelInfo = new List<DelegateInfo>();
    /// <summary>
    /// Queued handlers, each list under its own lock, are merged into m_DelInfo once its lock can
    /// be taken.
    /// </summary>
    private List<EventHandler<T>> m_ToAdd = new List<EventHandler<T>>();
    private List<EventHandler<T>> m_ToRemove = new List<EventHandler<T>>();


    private class DelegateInfo
    {
        public WeakReference WeakListener;
        public bool StaticTarget;
        /// <summary>
        /// Weak because the delegate holds its target strongly; reaching the delegate only through
        /// this reference lets the listener be collected.
        /// </summary>
        public WeakReference WeakDelInfo;
        public EventHandler<T> TestHandler;
        public MethodInfo Method;
        public WeakEventHandler<T> Owner;
        public volatile bool bIsCollected = false;

        public object GetListener()
        {
            try
            {
                return WeakListener.Target;
            }
            catch (InvalidOperationException)
            {
                return null;
            }
        }

        public bool GetListenerIsAlive()
        {
            try
            {
                return WeakListener.IsAlive;
            }
            catch (InvalidOperationException)
            {
                return false;
            }
        }

        /// <summary>
        /// DoTryRemove's List.Remove compares stored entries with a probe that carries the handler
        /// to drop. While the wrapper lives, its delegate is compared with the probe's. Otherwise
        /// the target and method are compared, and a dead listener never matches unless the method
        /// is static.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (ReferenceEquals(this, obj))
                return (true);

            object del = GetListener();
            if (!StaticTarget && del == null)
                return false;

            DelegateInfo ei = (DelegateInfo)obj;
            if (ei.TestHandler == null)
                return false;


            DelegateInfo2 di = (DelegateInfo2)WeakDelInfo.Target;

            if (di != null)
                return di.del.Equals(ei.TestHandler);

            return object.Equals(del, ei.TestHandler.Target) && Method.Equals(ei.TestHandler.Method);
        }

        public override int GetHashCode()
        {
            // Constant because entries match by handler rather than by field values; List.Remove
            // uses only Equals.
            return 1;
        }

        ~DelegateInfo()
        {
            bIsCollected = true;
        }
    }



    private class DelegateInfo2
    {
        public EventHandler<T> del;
        public DelegateInfo owner;

        /// <summary>
        /// Runs when the GC finds the wrapper only weakly reachable. If the listener is alive or
        /// the method is static, a new weak reference and re-registration keep the wrapper in use.
        /// Otherwise the entry is removed, using TryEnter so the finalizer thread never waits.
        /// </summary>
        ~DelegateInfo2()
        {
            // this will happen on a Finalizer thread

            if (owner.bIsCollected || Environment.HasShutdownStarted)
                return;

            if (owner.StaticTarget || owner.GetListenerIsAlive())
            {
                owner.WeakDelInfo = new WeakReference(this);
                GC.ReRegisterForFinalize(this);
                return;
            }
            // The listener is gone, so the entry is dropped under the same lock that Invoke and
            // the queues use. If that lock is busy, Invoke drops the entry later.
            if (!Monitor.TryEnter(owner.Owner.m_DelInfo))
                return;
            try
            {
                GC.SuppressFinalize(owner);
                owner.Owner.m_DelInfo.Remove(owner);
            }
            finally
            {
                Monitor.Exit(owner.Owner.m_DelInfo);
            }
        }
    }



    public WeakEventHandler()
    {
    }




    public void Invoke(object sender, T e)
    {
        DoTryRemove();
        DoTryAdd();

        lock (m_DelInfo)
        {
            int i;
            // Runs backwards so that RemoveAt does not shift entries that have not been visited
            // yet.
            for (i = m_DelInfo.Count - 1; i >= 0; i--)
            {
                DelegateInfo2 di = (DelegateInfo2)m_DelInfo[i].WeakDelInfo.Target;

                if (di == null)
                {
                    if (!m_DelInfo[i].WeakListener.IsAlive)
                    {
                        m_DelInfo.RemoveAt(i);
                        continue;
                    }

                    // The listener lives, so its wrapper's finalizer may be about to install a new
                    // weak reference; waiting lets it finish before the second read. That
                    // finalizer only tries the lock, so waiting while holding it cannot deadlock.
                    GC.WaitForPendingFinalizers();
                    di = (DelegateInfo2)m_DelInfo[i].WeakDelInfo.Target;

                    if (di == null)
                        continue;
                }


                di.del(sender, e);
            }
        }
    }



    public void Add(EventHandler<T> handler)
    {
        if (handler == null)
            return;

        lock (m_ToAdd)
            m_ToAdd.Add(handler);

        DoTryAdd();
    }


    private void DoTryAdd()
    {
        // If the lock is busy, the queue waits for the next Add or Invoke.
        if (!Monitor.TryEnter(m_DelInfo))
            return;

        try
        {
            lock (m_ToAdd)
            {
                foreach (EventHandler<T> f in m_ToAdd)
                {
                    // A multicast handler becomes one entry per delegate, so each can be matched
                    // and collected on its own.
                    Delegate[] dels = f.GetInvocationList();

                    if (dels == null || dels.Length == 0)
                        return;

                    foreach (Delegate d in dels)
                    {
                        DelegateInfo di = new DelegateInfo();

                        // A static method has no target; this flag keeps its entry from looking
                        // dead.
                        di.StaticTarget = (d.Target == null);
                        di.WeakListener = new WeakReference(d.Target);
                        di.Owner = this;

                        DelegateInfo2 info = new DelegateInfo2();

                        info.del = (EventHandler<T>)d;
                        info.owner = di;

                        di.WeakDelInfo = new WeakReference(info);
                        di.Method = d.Method;

                        m_DelInfo.Add(di);
                    }
                }
                m_ToAdd.Clear();
            }
        }
        finally
        {
            Monitor.Exit(m_DelInfo);
        }
    }



    // remove an EventHandler
    public void Remove(EventHandler<T> handler)
    {
        if (handler == null)
            return;

        // A removal cancels an add of the same handler that is still queued, since removals are
        // applied before adds.
        lock (m_ToAdd)
            if (m_ToAdd.Remove(handler))
                return;

        lock (m_ToRemove)
            m_ToRemove.Add(handler);

        DoTryRemove();
    }


    private void DoTryRemove()
    {
        // The monitor is re-entrant, so without IsEntered a Remove called from a handler during
        // Invoke would change the list inside Invoke's loop. In that case the removal stays
        // queued.
        if (Monitor.IsEntered(m_DelInfo) || !Monitor.TryEnter(m_DelInfo))
            return;

        try
        {
            lock (m_ToRemove)
            {
                foreach (EventHandler<T> f in m_ToRemove)
                {
                    Delegate[] dels = f.GetInvocationList();

                    if (dels == null || dels.Length == 0)
                        return;

                    foreach (Delegate d in dels)
                    {
                        DelegateInfo di = new DelegateInfo();
                        di.TestHandler = (EventHandler<T>)d;

                        m_DelInfo.Remove(di);
                    }
                }
                m_ToRemove.Clear();
            }
        }
        finally
        {
            Monitor.Exit(m_DelInfo);
        }
    }
}
