/*
 * Keeps one first-in first-out queue per priority in a SortedDictionary. Dequeue takes from the
 * first key in sorted order and removes a queue once it empties. For example, enqueuing (2,a),
 * (1,b) and (1,c) dequeues b, c and then a.
 */
using System.Collections.Generic;

namespace SylaTec
{
    /// <summary>A queue that hands out the items of the lowest priority value first, in arrival order within one priority.</summary>
    internal class PriorityQueue<TPriority, TValue>
    {
        private readonly SortedDictionary<TPriority, Queue<TValue>> m_Queues = new SortedDictionary<TPriority, Queue<TValue>>();
        private int m_Count;

        public int Count { get { return m_Count; } }

        public void Enqueue(TPriority priority, TValue value)
        {
            Queue<TValue> q;
            if (!m_Queues.TryGetValue(priority, out q))
                m_Queues.Add(priority, q = new Queue<TValue>());
            q.Enqueue(value);
            m_Count++;
        }

        public TValue Dequeue()
        {
            foreach (KeyValuePair<TPriority, Queue<TValue>> kvp in m_Queues)
            {
                // Removing the key inside foreach causes no error because the method returns
                // before the enumeration moves on; an empty queue throws
                // InvalidOperationException.
                TValue value = kvp.Value.Dequeue();
                if (kvp.Value.Count == 0)
                    m_Queues.Remove(kvp.Key);
                m_Count--;
                return value;
            }
            throw new System.InvalidOperationException();
        }
    }
}
