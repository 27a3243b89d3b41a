using System;
using System.Collections.Generic;
using RA.IDF.BasicObjects;
using RA.IDF.StdDrive.DSI.NetworkIo;

using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// IDF specific implementation of the StatusAcquisitionCollection 
    /// class - collection of dsi defined statuses
    /// </summary>
    public class StatusAcqCollectionIdfDsi : StatusAcquisitionCollection
    {
        internal StatusAcqCollectionIdfDsi(IList<StatusAcquisition> list)
            : base(list)
        {
        }

        /// <summary>
        /// Index operator for the current status object
        /// </summary>
        /// <param name="nPortValue">Just like the port number or a PCL8 ID which is Port + 1</param>
        public override StatusAcquisition this[int nPortValue]
        {
            get
            {
                // The list skips devices without network IO, so the entry is found by its port
                foreach (StatusAcquisition status in Items)
                {
                    if (status.PortNumber == nPortValue)
                        return status;
                }

                // Throws when no device is at that port, while the control collection returns null.
                throw new ArgumentException();
            }
        }
    }
}
