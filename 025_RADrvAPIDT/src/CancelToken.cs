namespace RADrvAPIDT
{
    /// <summary>
    /// Represents a flag to signal that an executing function should not continue.
    /// </summary>
    public class CancelToken
    {
        public bool IsCancelled { get; private set; }
        /// <summary>
        /// Signals that the function should not continue. This cancels a given operation in a thread-safe way.
        /// </summary>
        public bool Cancel()
        {
            lock (this)
            {
                // Returns the previous state, so only the first caller gets false and every later
                // call gets true. The property read itself takes no lock.
                bool oldValue = IsCancelled;
                IsCancelled = true;
                return oldValue;
            }
        }
    }
}
