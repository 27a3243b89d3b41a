using System;
using System.Collections.Generic;
using RA.IDF.BasicObjects;

using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// IDF specific implementation of the ControlAcquisitionCollection class
    /// collection of dpi defined controls
    /// </summary>
    internal class ControlAcqCollectionIdfDpi : ControlAcquisitionCollection
    {
        /// <summary>
        /// This list only holds devices that were online, writable and supported when the
        /// acquisition was built.
        /// </summary>
        internal ControlAcqCollectionIdfDpi(IList<ControlAcquisition> list)
            : base(list)
        {
        }

        /// <summary>
        /// Index operator for the Control object
        /// </summary>
        /// <param name="nPortValue">Just like the port number or a PCL8 ID which is Port + 1</param>
        public override ControlAcquisition this[int nPortValue]
        {
            get
            {
                // The list skips devices left out at construction, so the entry is found by its port
                foreach (ControlAcquisition control in Items)
                {
                    if (control.PortNumber == nPortValue)
                        return control;
                }

                // Returns null rather than throwing, unlike the status collection; callers
                // must check for null.
                return null;
            }
        }
    }
}
