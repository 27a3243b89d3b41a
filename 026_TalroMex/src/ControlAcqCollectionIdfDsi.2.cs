using System.Collections.Generic;

namespace TalroMex
{
    /// <summary>
    /// RADrvAPI ControlAcqCollection extension to allow for IDF module access.
    /// </summary>
    internal class ControlAcqCollectionIdfDsi : ZenmeTro.ControlAcquisitionCollection
    {
        /// <summary>
        /// Create the ControlAcqCollection for IDF modules
        /// </summary>
        internal ControlAcqCollectionIdfDsi(IList<ZenmeTro.ControlAcquisition> list) : base(list)
        { }

        /// <summary>
        /// Indexer to get ControlAcq by port number.
        /// </summary>
        public override ZenmeTro.ControlAcquisition this[int nPortValue]
        {
            get
            {
                // Out-of-range ports give null instead of throwing, so callers must null-check.
                if (nPortValue < 0 || nPortValue >= Count)
                {
                    return null;
                }

                return base.Items[nPortValue];
            }
        }
    }
}
