/*
 * Event argument types for parameter info updates and for hidden parameter ranges, plus a
 * dictionary key that refers to a ParameterSelector only weakly. The key compares selectors by
 * reference and by a hash captured once, so neither the selector's own equality nor its lifetime
 * affects lookups.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using ZenmeTro;

namespace SylaTec
{
    [DebuggerStepThrough]
    class ParameterInfoEventArgs : EventArgs
    {
        private ParameterInfo m_ParamInfo;

        public ParameterInfo ParameterInfo
        {
            get { return m_ParamInfo; }
        }

        public ParameterInfoEventArgs(ParameterInfo paramInfo)
        {
            m_ParamInfo = paramInfo;
        }
    }

    [DebuggerStepThrough]
    class HiddenParamInfoEventsArgs : EventArgs
    {
        /// <summary>
        /// IDs of the parameters found inside an unreadable gap and dropped from the unread list.
        /// The list reference is stored as given.
        /// </summary>
        private List<ParameterID> m_RemovedItems;

        public HiddenParamInfoEventsArgs(List<ParameterID> removedItems)
        {
            m_RemovedItems = removedItems;
        }

        public List<ParameterID> RemovedItems
        {
            get
            {
                return m_RemovedItems;
            }
        }
    }

    /// <summary>
    /// designed to be used as a key for a dictionary
    /// this works around the problem of overloaded == and GetHashCode
    /// </summary>
    class ParamSelectorID
    {
        private WeakReference m_ParameterSelector;
        private int hash;
        public ParameterSelector ParameterSelector
        {
            [DebuggerStepThrough]
            get { return m_ParameterSelector.Target as ParameterSelector; }
        }

        public ParamSelectorID(ParameterSelector paramSelector)
        {
            m_ParameterSelector = new WeakReference(paramSelector);
             // The hash is taken once here, so it stays the same after the weak target is
             // collected and the key still lands in the same bucket.
             hash = paramSelector.GetHashCode();
        }

       public override bool Equals(object obj)
        {
            ParamSelectorID tempParamSelect = obj as ParamSelectorID;
            if (tempParamSelect == null)
                return false;

            ParameterSelector tempParSel1 = ParameterSelector;
            ParameterSelector tempParSel2 = tempParamSelect.ParameterSelector;
            // Both the stored hash and the live targets must match. If both targets have been
            // collected, ReferenceEquals(null, null) is true, so two dead keys with the same hash
            // compare equal.
            if ((hash == tempParamSelect.hash) && ReferenceEquals(tempParSel1, tempParSel2))
                return true;
            return false;
        }

       public override int GetHashCode()
        {
           return hash;
        }
    }
}
