/*
 * Picks which parameter a diagram object displays from a list of conditional entries, each pairing
 * a display parameter with bit checks on other parameters. Deserialize builds the entries from
 * stored data, and ClearAndRemakeLastReadParameters derives the set of parameters to track, which
 * HandleUpdates registers with the acquisition source. Each acquisition update stores the latest
 * values of tracked parameters, and UpdateShownParameter then picks the first used entry whose
 * checks all pass. Changes to the shown parameter, to whether conditions are used and to the
 * full-read state are announced through events, and entry changes rebuild the tracked set before
 * the shown parameter is recomputed.
 */
using System;
using System.Collections.Generic;
using ZenmeTro;

namespace ValnoZa
{
    /// <summary>
    /// Class that contains information about whether a condition is used and what conditions
    /// there are.  This class also updates and raises events that indicate when the current
    /// condition is different so that everyone knows what condition is currently being used.
    /// </summary>
    public class DisableConditionalDoc : DisableObjDoc, IList<ConditionalInfo>
    {
        /// <summary>
        /// When false, UpdateShownParameter skips every entry and shows m_UnshownParameter.
        /// </summary>
        private bool m_bConditionUsed;

        /// <summary>
        /// Tells if the document was read the first time after any changes to use condition
        /// settings.
        /// </summary>
        private bool m_bInternalFullReadOnce = false;
        /// <summary>
        /// Set to false whenever the tracked set is rebuilt, and to true once UpdateShownParameter
        /// has had a value for every tracked parameter or conditions are off. The handled-changed
        /// event fires only on a real change, so repeated sets to the same value stay silent.
        /// </summary>
        private bool m_bFullReadOnce
        {
            get
            {
                return m_bInternalFullReadOnce;
            }
            set
            {
                if (m_bInternalFullReadOnce == value)
                {
                    return;
                }

                m_bInternalFullReadOnce = value;

                OnParametersRead_HandledChanged(new EventArgs());
            }
        }

        /// <summary>
        /// Raises the display-changed event, carrying the new parameter and the current use flag,
        /// only when the new value compares unequal to the previous one.
        /// </summary>
        private ParameterID m_ShownParameter
        {
            get
            {
                return m_InternalShownParameter;
            }
            set
            {
                ParameterID tmp = m_InternalShownParameter;
                m_InternalShownParameter = value;
                if (tmp != m_InternalShownParameter)
                {
                    OnDisplayParameterChanged(new DisplayParameterChangeEventArgs(m_InternalShownParameter, m_bConditionUsed));
                }
            }
        }

        /// <summary>
        /// Shown whenever no entry is selected. Its number argument is 0, and
        /// ClearAndRemakeLastReadParameters only tracks numbers above 0, so
        /// Condition_DisplayParameterValue returns null while this is shown.
        /// </summary>
        private ParameterID m_UnshownParameter = new ParameterID(0, 0, ParameterType.RealParameter);
        private ParameterID m_InternalShownParameter = new ParameterID();
        /// <summary>
        /// Ordered list of tracked parameters, kept free of duplicates. Its members are the same as
        /// the keys of m_LastReadParamValues, since both are filled together.
        /// </summary>
        private List<ParameterID> m_ParamUpdateList = new List<ParameterID>();
        /// <summary>
        /// Each tracked parameter maps to null until an acquisition update delivers its value;
        /// UpdateShownParameter treats any remaining null as "not fully read yet".
        /// </summary>
        private Dictionary<ParameterID, ParameterValue_ID> m_LastReadParamValues = new Dictionary<ParameterID, ParameterValue_ID>();
        private List<ConditionalInfo> m_ConditionalInfo = new List<ConditionalInfo>(3);
        
        protected internal DisableConditionalDoc(DiagramDoc diagramDocOwner, int nDrawObjID)
            : base(diagramDocOwner, nDrawObjID)
        {
        }

        public override bool ParametersUpdated_Handled
        {
            get
            {
                // Both this object's full read and the base object's handling must be done.
                return m_bFullReadOnce && base.ParametersUpdated_Handled;
            }
        }

        public override bool HandleUpdates
        {
            get
            {
                return base.HandleUpdates;
            }
            set
            {
                base.HandleUpdates = value;

                // Registration happens only when updates are switched on while conditions are used
                // and an acquisition source exists; turning updates off registers nothing here.
                if (value && m_bConditionUsed && DiagramDocOwner.AcquisitionUpdate != null)
                {
                    DiagramDocOwner.AcquisitionUpdate.Parameters.AddUpdate(m_ParamUpdateList);
                }
            }
        }

        public bool Condition_Used
        {
            get
            {
                return m_bConditionUsed;
            }
            set
            {
                if (value == m_bConditionUsed)
                {
                    return;
                }

                // The shown parameter is recomputed before the used-changed event is raised, so
                // listeners already see the new display parameter.
                m_bConditionUsed = value;
                UpdateShownParameter();

                OnCondition_UsedChanged(new EventArgs());
            }
        }

        public ParameterID Condition_DisplayParameter
        {
            get
            {
                return m_ShownParameter;
            }
        }

        public ParameterValue_ID Condition_DisplayParameterValue
        {
            get
            {
                ParameterValue_ID pvid;
                // Returns null both when the shown parameter is not tracked and when it is tracked
                // but not read yet.
                if (m_LastReadParamValues.TryGetValue(m_ShownParameter, out pvid))
                {
                    return pvid;
                }
                return null;
            }
        }

        public List<ParameterID> Condition_PossibleDisplayParameters
        {
            get
            {
                // Distinct display parameters in entry order, including those of unused entries.
                List<ParameterID> lstParamIDs = new List<ParameterID>();
                
                foreach (ConditionalInfo ci in this)
                {
                    if (!lstParamIDs.Contains(ci.Parameter))
                    {
                        lstParamIDs.Add(ci.Parameter);
                    }
                }

                return lstParamIDs;
            }
        }

        public override void Deserialize(CArchive archive, System.IO.BinaryReader reader)
        {
            base.Deserialize(archive, reader);

            List<ConditionalCheck> lstChecks;
            // Each stored record yields three checks from its first three slots; a nonzero stored
            // value means the bit must be set, zero means it must be clear. All parameters are
            // built on the owner's port as real parameters.
            foreach (SCondParameter scc in m_DDO_CondParams)
            {
                lstChecks = new List<ConditionalCheck>();
                lstChecks.Add(new ConditionalCheck(new ParameterID(DiagramDocOwner.Port,
                    scc.m_nConditionalParm[0], ParameterType.RealParameter),
                    scc.m_CondBitNum[0], scc.m_CondValues[0] != 0));
                lstChecks.Add(new ConditionalCheck(new ParameterID(DiagramDocOwner.Port,
                    scc.m_nConditionalParm[1], ParameterType.RealParameter),
                    scc.m_CondBitNum[1], scc.m_CondValues[1] != 0));
                lstChecks.Add(new ConditionalCheck(new ParameterID(DiagramDocOwner.Port,
                    scc.m_nConditionalParm[2], ParameterType.RealParameter),
                    scc.m_CondBitNum[2], scc.m_CondValues[2] != 0));
                ConditionalInfo ci = new ConditionalInfo(scc.m_bSelected, new ParameterID(
                    DiagramDocOwner.Port, scc.m_nDisplayParm, ParameterType.RealParameter),
                    lstChecks);
                // Subscribing lets an entry trigger a tracked-set rebuild or a plain recompute
                // when it changes later.
                ci.ParamChanged_ReevaluateCondition += new EventHandler<EventArgs>(ConditionalInfo_ParChanged);
                ci.ReevaluateCondition += new EventHandler<EventArgs>(ConditionalInfo_Reevaluate);
                m_ConditionalInfo.Add(ci);
            }

            // The tracked set must exist before the use flag is applied, because that setter
            // recomputes from it.
            ClearAndRemakeLastReadParameters();

            // If the stored flag equals the current value, the setter returns without recomputing,
            // so the shown parameter and full-read flag stay as the rebuild left them until an
            // update or entry event recomputes them.
            Condition_Used = m_DDO_UseConditionalParms;
        }

        public override List<ParameterID> GetUsedParameters(bool IncludeSubObjects)
        {
            // A copy of the tracked list, so callers cannot change this object's list; base
            // parameters are appended without removing duplicates.
            List<ParameterID> lstRetVal = new List<ParameterID>(m_ParamUpdateList);

            if (IncludeSubObjects)
            {
                lstRetVal.AddRange(base.GetUsedParameters(IncludeSubObjects));
            }

            return lstRetVal;
        }

        protected override void AcquisitionUpdate_ParametersUpdate(object sender, Parameters_ValIDEventArgs e)
        {
            base.AcquisitionUpdate_ParametersUpdate(sender, e);

            // Values are only recorded while updates are handled, so values arriving while
            // handling is off are dropped.
            if (!HandleUpdates)
            {
                return;
            }

            foreach (ParameterValue_ID pid in e.ParameterInfo)
            {
                // Only parameters already tracked are stored, keeping the dictionary's keys fixed
                // between rebuilds.
                if (m_LastReadParamValues.ContainsKey(pid.ParameterID))
                {
                    m_LastReadParamValues[pid.ParameterID] = pid;
                }
            }

            UpdateShownParameter();
        }

        /// <summary>
        /// Updates the shown parameter based on current conditional information and data
        /// received from parameters read for use with the conductional information.
        /// </summary>
        private void UpdateShownParameter()
        {
            // With conditions off the read counts as complete at once, since no values are needed.
            if (!Condition_Used)
            {
                m_bFullReadOnce = true;
                m_ShownParameter = m_UnshownParameter;
                return;
            }

            // Any tracked value still null means a full read has not arrived; the full-read flag
            // is left unchanged, so after a rebuild it stays false until every value is in.
            foreach (ParameterValue_ID pv in m_LastReadParamValues.Values)
            {
                if (pv == null)
                {
                    m_ShownParameter = m_UnshownParameter;
                    return;
                }
            }

            ParameterID parmID = m_UnshownParameter;
            bool bInvalidBit = false;

            // Entries are checked in list order and the first used entry that matches wins; an
            // entry whose checks all have number 0 matches without reading anything.
            for (int i = 0; i < Count; i++)
            {
                if (this[i].Used)
                {
                    bool bMatch = true;

                    for (int j = 0; j < this[i].Count; j++)
                    {
                        ConditionalCheck cc = this[i][j];
                        ParameterID cParamID = cc.Parameter;

                        // A check with parameter number 0 is an empty slot and does not affect the
                        // match.
                        if (cParamID.Number == 0)
                        {
                            continue;
                        }

                        // The indexer throws if this parameter was not tracked. Check parameters
                        // are tracked for every used entry, whatever its display parameter.
                        ParameterValue_ID pv = m_LastReadParamValues[cParamID];

                        if (cc.Bit < 0)
                        {
                            // Invalid bit index, so we will stop and stay with the unused
                            // value.
                            bInvalidBit = true;
                            break;
                        }
                        else if (cc.BitValue == true)
                        {
                            // Example: Bit 3 gives mask 8; an InternalValue of 10 (binary 1010)
                            // has that bit set, so a check wanting true passes.
                            bMatch &= ((pv.InternalValue & (1 << cc.Bit)) != 0);
                        }
                        else
                        {
                            bMatch &= ((pv.InternalValue & (1 << cc.Bit)) == 0);
                        }

                        // Once one check fails, later checks of this entry are skipped and the
                        // next entry is tried.
                        if (bMatch == false)
                        {
                            break;
                        }
                    }

                    // An invalid bit ends the whole search, leaving m_UnshownParameter as the
                    // result.
                    if (bInvalidBit)
                    {
                        break;
                    }

                    if (bMatch)
                    {
                        parmID = this[i].Parameter;
                        break;
                    }
                }
            }

            // Reached with every tracked value present, so the full read is marked done after the
            // shown parameter is set.
            m_ShownParameter = parmID;
            m_bFullReadOnce = true;
        }

        private void ClearAndRemakeLastReadParameters()
        {
            // Both collections are rebuilt from scratch, so all previously read values are
            // discarded and must be read again.
            m_ParamUpdateList.Clear();
            m_LastReadParamValues.Clear();

            for (int i = 0; i < Count; i++)
            {
                // The check parameters of an entry are added only inside this branch. A display
                // parameter numbered 0 shows nothing and is not tracked itself.
                if (this[i].Parameter.Number > 0 || this[i].Used)
                {
                    ParameterID param = this[i].Parameter;
                    // The same parameter appearing in several entries or checks is tracked once.
                    if (param.Number > 0 && !m_ParamUpdateList.Contains(param))
                    {
                        m_ParamUpdateList.Add(param);
                        m_LastReadParamValues.Add(param, null);
                    }

                    for (int j = 0; j < this[i].Count; j++)
                    {
                        if (this[i][j].Parameter.Number > 0)
                        {
                            param = this[i][j].Parameter;
                            if (!m_ParamUpdateList.Contains(param))
                            {
                                m_ParamUpdateList.Add(param);
                                m_LastReadParamValues.Add(param, null);
                            }
                        }
                    }
                }
            }

            // Clearing the full-read flag makes ParametersUpdated_Handled false until the next
            // complete recompute.
            m_bFullReadOnce = false;
            OnUpdatingParametersChanged(new EventArgs());
        }

        #region Events and Event raising
        /// <summary>
        /// Raised through ThreadInvoker whenever the shown parameter changes.
        /// </summary>
        public event EventHandler<DisplayParameterChangeEventArgs> Condition_DisplayParameterChanged;
        protected virtual void OnDisplayParameterChanged(DisplayParameterChangeEventArgs e)
        {
            ThreadInvoker.InvokeEvent<DisplayParameterChangeEventArgs>(Condition_DisplayParameterChanged, this, e);
        }

        /// <summary>
        /// Raised after an entry is replaced through the indexer, since the set of possible display
        /// parameters may then differ.
        /// </summary>
        public event EventHandler<EventArgs> Condition_PossibleDisplayParametersChanged;
        protected virtual void OnCondition_PossibleDisplayParametersChanged(EventArgs e)
        {
            ThreadInvoker.InvokeEvent<EventArgs>(Condition_PossibleDisplayParametersChanged, this, e);
        }

        public event EventHandler<EventArgs> Condition_UsedChanged;
        protected virtual void OnCondition_UsedChanged(EventArgs e)
        {
            ThreadInvoker.InvokeEvent<EventArgs>(Condition_UsedChanged, this, e);
        }
        #endregion

        #region IList<ConditionalInfo> Members

        public int IndexOf(ConditionalInfo item)
        {
            return m_ConditionalInfo.IndexOf(item);
        }

        void IList<ConditionalInfo>.Insert(int index, ConditionalInfo item)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        void IList<ConditionalInfo>.RemoveAt(int index)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public ConditionalInfo this[int index]
        {
            get
            {
                return m_ConditionalInfo[index];
            }
            set
            {
                // Null entries are refused, so the list never holds null through this setter.
                if (value == null)
                {
                    throw new ArgumentNullException();
                }

                // The replaced entry's handlers are removed so it no longer triggers rebuilds on
                // this object.
                ConditionalInfo ci = m_ConditionalInfo[index];
                if (ci != value && ci != null)
                {
                    ci.ParamChanged_ReevaluateCondition -= new EventHandler<EventArgs>(ConditionalInfo_ParChanged);
                    ci.ReevaluateCondition -= new EventHandler<EventArgs>(ConditionalInfo_Reevaluate);
                }

                value.ParamChanged_ReevaluateCondition += new EventHandler<EventArgs>(ConditionalInfo_ParChanged);
                value.ReevaluateCondition += new EventHandler<EventArgs>(ConditionalInfo_Reevaluate);

                m_ConditionalInfo[index] = value;
                // Order matters: the tracked set is rebuilt before listeners are told of new
                // display parameters, and the recompute runs on the rebuilt set.
                ClearAndRemakeLastReadParameters();
                OnCondition_PossibleDisplayParametersChanged(new EventArgs());
                UpdateShownParameter();
            }
        }

        #endregion

        #region ICollection<ConditionalInfo> Members

        void ICollection<ConditionalInfo>.Add(ConditionalInfo item)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        void ICollection<ConditionalInfo>.Clear()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public bool Contains(ConditionalInfo item)
        {
            return m_ConditionalInfo.Contains(item);
        }

        public void CopyTo(ConditionalInfo[] array, int arrayIndex)
        {
            m_ConditionalInfo.CopyTo(array, arrayIndex);
        }

        /// <summary>
        /// Number of conditional entries; UpdateShownParameter and ClearAndRemakeLastReadParameters
        /// loop over this.
        /// </summary>
        public int Count
        {
            get
            {
                return m_ConditionalInfo.Count;
            }
        }

        public bool IsReadOnly
        {
            get
            {
                return false;
            }
        }

        bool ICollection<ConditionalInfo>.Remove(ConditionalInfo item)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        #endregion

        #region IEnumerable<ConditionalInfo> Members

        /// <summary>
        /// Enumerates the underlying list directly, so entries added during enumeration invalidate
        /// the enumerator as List does.
        /// </summary>
        public IEnumerator<ConditionalInfo> GetEnumerator()
        {
            return m_ConditionalInfo.GetEnumerator();
        }

        #endregion

        #region IEnumerable Members

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return m_ConditionalInfo.GetEnumerator();
        }

        #endregion

        private void ConditionalInfo_ParChanged(object sender, EventArgs e)
        {
            // The tracked set is rebuilt from the changed entry, which tells listeners, before the
            // shown parameter is recomputed.
            ClearAndRemakeLastReadParameters();
            UpdateShownParameter();
        }

        /// <summary>
        /// The tracked set is unchanged here, so only the shown parameter is recomputed from the
        /// values already read.
        /// </summary>
        private void ConditionalInfo_Reevaluate(object sender, EventArgs e)
        {
            UpdateShownParameter();
        }
    }
}
