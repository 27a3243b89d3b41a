using System;
using System.Collections;
using System.Collections.Generic;

namespace TalroMex
{
    /// <summary>
    /// RADrvAPI StatusAcqCollection extension to allow for IDF module access.
    /// </summary>
    internal class StatusAcqCollectionIdfDsi : ZenmeTro.StatusAcquisitionCollection
    {
        /// <summary>
        /// Create the StatusAcqCollection for IDF modules
        /// </summary>
        internal StatusAcqCollectionIdfDsi(IList<ZenmeTro.StatusAcquisition> list) : base(list)
        { }

        /// <summary>
        /// Indexer to get StatusAcq by port number.
        /// </summary>
        public override ZenmeTro.StatusAcquisition this[int nPortValue]
        {
            get
            {
                // The index is a position in the list, not a port number looked up by value, so
                // the list must be ordered so that position equals port. An out-of-range port
                // throws here, while the control collection returns null for the same input.
                if (nPortValue < 0 || nPortValue >= Count)
                {
                    throw new ArgumentException();
                }

                // Items is the wrapped list passed to the constructor, so entries added to or
                // removed from that list show up here.
                return base.Items[nPortValue];
            }
        }
    }
}
