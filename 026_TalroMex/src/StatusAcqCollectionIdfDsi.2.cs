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
                // The list skips devices without network IO, so the entry is looked up by its port.
                // Items is the wrapped list passed to the constructor, so entries added to or
                // removed from that list show up here.
                foreach (ZenmeTro.StatusAcquisition status in base.Items)
                {
                    if (status.PortNumber == nPortValue)
                        return status;
                }

                // A port without a status throws here, while the control collection returns null
                // for the same input.
                throw new ArgumentException();
            }
        }
    }
}
