using System;
using System.Collections.Generic;
using RA.IDF.BasicObjects;

using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// IDF specific implementation of the ControlAcquisitionCollection class
    /// collection of dsi defined controls
    /// </summary>
    public class ControlAcqCollectionIdfDsi : ControlAcquisitionCollection
    {
        /// <summary>
        /// Holds only the devices whose network IO reported Supported at construction.
        /// </summary>
        internal ControlAcqCollectionIdfDsi(IList<ControlAcquisition> list)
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
                // Devices skipped at construction are not in the list, so the entry is found by its port
                foreach (ControlAcquisition control in Items)
                {
                    if (control.PortNumber == nPortValue)
                        return control;
                }

                // Returns null when no device is at that port; callers must check.
                return null;
            }
        }
    }
}
