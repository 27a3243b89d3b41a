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
                // Devices skipped at construction are not in the list, so the entry is found by its port
                foreach (ZenmeTro.ControlAcquisition control in base.Items)
                {
                    if (control.PortNumber == nPortValue)
                        return control;
                }

                // A port without control gives null instead of throwing, so callers must null-check.
                return null;
            }
        }
    }
}
