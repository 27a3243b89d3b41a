using System;
using System.Diagnostics;

namespace DataEngineering
{
    /// <summary>
    /// Represents a type-safe weak reference which references an object while still allowing 
    /// that object to be reclaimed by garbage collection.
    /// </summary>
    [DebuggerStepThrough]
    public sealed class WeakReference<T> : WeakReference where T : class
    {
        public WeakReference(T target)
            :
        base(target)
        {
        }

        public WeakReference(T target, bool trackResurection)
            :
        base(target, trackResurection)
        {
        }

        public new T Target
        {
            get
            {
                // Null both after collection and when the stored object is not a T; read once into
                // a local before testing.
                return base.Target as T;
            }
            set
            {
                base.Target = value;
            }
        }
    }

}
