/*
 * Wraps an IDictionary and forwards every read to it: the indexer getter, Keys, Values, Count,
 * lookups, CopyTo and enumeration. Every member that changes the dictionary throws
 * NotSupportedException, and IsReadOnly is always true.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace SylaTec
{
    /// <summary>A read-only view of a dictionary: lookups go to the wrapped dictionary, changes are refused.</summary>
    public class ReadOnlyIDictionary<TKey, TValue> : IDictionary<TKey, TValue>
    {
        private readonly IDictionary<TKey, TValue> m_Dictionary;
        /// <summary>
        /// The constructor keeps the given dictionary without copying or checking it, so a null
        /// argument fails on the first member call, and changes made through the wrapped object
        /// show in the view.
        /// </summary>
        public ReadOnlyIDictionary(IDictionary<TKey, TValue> dictionary) { m_Dictionary = dictionary; }

        /// <summary>
        /// Reading goes through to the wrapped dictionary, so a missing key throws as it does
        /// there; setting always throws.
        /// </summary>
        public TValue this[TKey key] { get { return m_Dictionary[key]; } set { throw new NotSupportedException(); } }
        /// <summary>
        /// Keys and Values return the wrapped dictionary's own collections unchanged.
        /// </summary>
        public ICollection<TKey> Keys { get { return m_Dictionary.Keys; } }
        public ICollection<TValue> Values { get { return m_Dictionary.Values; } }
        public int Count { get { return m_Dictionary.Count; } }
        public bool IsReadOnly { get { return true; } }
        public bool ContainsKey(TKey key) { return m_Dictionary.ContainsKey(key); }
        public bool TryGetValue(TKey key, out TValue value) { return m_Dictionary.TryGetValue(key, out value); }
        public bool Contains(KeyValuePair<TKey, TValue> item) { return m_Dictionary.Contains(item); }
        public void CopyTo(KeyValuePair<TKey, TValue>[] array, int arrayIndex) { m_Dictionary.CopyTo(array, arrayIndex); }
        public IEnumerator<KeyValuePair<TKey, TValue>> GetEnumerator() { return m_Dictionary.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
        public void Add(TKey key, TValue value) { throw new NotSupportedException(); }
        public bool Remove(TKey key) { throw new NotSupportedException(); }
        public void Add(KeyValuePair<TKey, TValue> item) { throw new NotSupportedException(); }
        public void Clear() { throw new NotSupportedException(); }
        public bool Remove(KeyValuePair<TKey, TValue> item) { throw new NotSupportedException(); }
    }
}
