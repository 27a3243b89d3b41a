using System;
using System.Collections.Generic;
using RA.IDF.BasicObjects;
using RA.IDF.StdDrive.DPI.NetworkIo;

using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// IDF specific implementation of the StatusAcquisitionCollection 
    /// class - collection of dpi defined statuses
    /// </summary>
    internal class StatusAcqCollectionIdfDpi : StatusAcquisitionCollection
    {
        internal StatusAcqCollectionIdfDpi(IList<StatusAcquisition> list)
            : base(list)
        {
        }

        /// <summary>
        /// Index operator for the Status object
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

                // A port without a status throws here, while the control collection returns
                // null; callers must handle each differently.
                throw new ArgumentException();
            }
        }
    }
}
