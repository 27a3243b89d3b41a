/*
 * Holds the selectable set of diagrams and the per-thread device connections they read through.
 * For each main-thread DeviceAccess, a table keyed by ThreadID holds either that object itself,
 * registered by SetMainThreadDA, or a lazily made clone with its own acquisition update, from
 * GetDeviceAccess and GetAcquisitionUpdate. CleanUpDeviceAccessOnCurrentThread and Dispose release
 * these. SetSelectedDiagramID moves live parameter updates from the old selected document to the
 * new one, between the cancelable BeforeSelect and the AfterSelect events. Work on the thread
 * table locks the table itself, while selection and the parameter-info cache lock on this.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using System.Diagnostics;

namespace ValnoZa
{
    [ToolboxBitmapAttribute(typeof(DiagramSet), "DiagramSet.bmp")]
    public class DiagramSet : System.ComponentModel.Component, ZenmeTro.IDiagramSet
    {
        private ToolTip m_ToolTip = null;

        /// <summary>
        /// Outer key is the main-thread DeviceAccess and inner key is the ThreadID of the thread
        /// that asked. Entries are created on first request and removed only by
        /// CleanUpDeviceAccessOnCurrentThread; Dispose empties their objects but leaves the entries
        /// in place.
        /// </summary>
        internal Dictionary<ZenmeTro.DeviceAccess, Dictionary<ThreadID, DA_Acq>> m_ThreadDeviceAccess = new Dictionary<ZenmeTro.DeviceAccess, Dictionary<ThreadID,DA_Acq>>();

        /// <summary>
        /// One table entry: the DeviceAccess used by one thread plus its acquisition update, which
        /// stays null until GetAcquisitionUpdate first asks for it.
        /// </summary>
        internal class DA_Acq
        {
            public ZenmeTro.DeviceAccess DeviceAccess;
            public ZenmeTro.IRAAcquisitionUpdate AcqUpdate;
        }

        /// <summary>
        /// Captured from ThreadInvoker.Current in the constructor, so events posted through it go
        /// to the invoker of the thread that created this component.
        /// </summary>
        private ThreadInvoker m_mainInvoker;
        public ThreadInvoker ThreadInvoker { get { return m_mainInvoker; } }
        public System.Threading.SynchronizationContext Context { get { return m_mainInvoker.Context; } }

        //======================================================

        private DiagramRootCollection m_DiagramCollection = null;
        [ System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),
        System.ComponentModel.Browsable(false) ]
        public ZenmeTro.IDiagramRootCollection DiagramRoots { [DebuggerStepThrough] get { return m_DiagramCollection; } }

        private ZenmeTro.IDiagramDoc m_SelectedDiagramDoc = null;
        public ZenmeTro.IDiagramDoc SelectedDiagram { [DebuggerStepThrough] get { return m_SelectedDiagramDoc; } }
        [ System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden),
        System.ComponentModel.Browsable(false) ]
        public void GetSelectedDiagramID(out ZenmeTro.DiagramID diagramID)
        {
            // The out value stays null when nothing is selected.
            diagramID = null;
            if (m_SelectedDiagramDoc != null)
                diagramID = m_SelectedDiagramDoc.DiagramID;
        }
        [ System.ComponentModel.Browsable(false),
        System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden) ]
        public ToolTip ToolTip { [DebuggerStepThrough] get { return m_ToolTip; } }

        /// <summary>
        /// volatile, so a value written by one thread is seen by others without a lock; this class
        /// only stores and returns it.
        /// </summary>
        internal volatile bool m_bCancelDiagramAdd = false;
        [ System.ComponentModel.Browsable(false),
        System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden) ]
        public bool CancelDiagramAdd { [DebuggerStepThrough] get { return m_bCancelDiagramAdd; } [DebuggerStepThrough] set { m_bCancelDiagramAdd = value; } }

        //============================
        internal ZenmeTro.DeviceAccess GetDeviceAccess(ZenmeTro.DeviceAccess mainThreadDA)
        {
            // The ThreadID made here is the inner key, and calls share an entry only when their
            // ThreadID values are equal.
            ThreadID myID = new ThreadID();
            ZenmeTro.DeviceAccess ret;

            // Both levels are looked up and created inside one lock, so two threads cannot add the
            // same key twice.
            lock (m_ThreadDeviceAccess)
            {
                Dictionary<ThreadID, DA_Acq> daDict = null;
                if (!m_ThreadDeviceAccess.TryGetValue(mainThreadDA, out daDict))
                {
                    daDict = new Dictionary<ThreadID, DA_Acq>();
                    m_ThreadDeviceAccess.Add(mainThreadDA, daDict);
                }

                DA_Acq da_acq=null;
                if (!daDict.TryGetValue(myID, out da_acq))
                {
                    da_acq = new DA_Acq();
                    // A new entry made here holds a Clone of the main DeviceAccess; only
                    // SetMainThreadDA stores the original object.
                    da_acq.DeviceAccess = mainThreadDA.Clone();
                    da_acq.AcqUpdate = null;
                    daDict.Add(myID, da_acq);
                }
                ret = da_acq.DeviceAccess;
            }
            return ret;
        }

        /// <summary>
        /// Same get-or-create as GetDeviceAccess, then hands out one acquisition update per entry,
        /// made on first request and reused after that. Returns null when the entry's DeviceAccess
        /// is null, as it is after Dispose has cleared the entry.
        /// </summary>
        internal ZenmeTro.IRAAcquisitionUpdate GetAcquisitionUpdate(ZenmeTro.DeviceAccess mainThreadDA)
        {
            ThreadID myID = new ThreadID();
            ZenmeTro.IRAAcquisitionUpdate acquisitionUpdate;

            lock (m_ThreadDeviceAccess)
            {
                Dictionary<ThreadID, DA_Acq> daDict = null;
                if (!m_ThreadDeviceAccess.TryGetValue(mainThreadDA, out daDict))
                {
                    daDict = new Dictionary<ThreadID, DA_Acq>();
                    m_ThreadDeviceAccess.Add(mainThreadDA, daDict);
                }

                DA_Acq da_acq = null;
                if (!daDict.TryGetValue(myID, out da_acq))
                {
                    da_acq = new DA_Acq();
                    da_acq.DeviceAccess = mainThreadDA.Clone();
                    da_acq.AcqUpdate = null;
                    daDict.Add(myID, da_acq);
                }
                if (da_acq.DeviceAccess == null)
                {
                    acquisitionUpdate = null;
                }
                else
                {
                    if (da_acq.AcqUpdate == null)
                    {
                        // The update is built from this entry's own DeviceAccess, with
                        // CommLostEventHandler passed as its communication-lost handler.
                        da_acq.AcqUpdate = da_acq.DeviceAccess.GetNewAcquisitionUpdate(CommLostEventHandler);
                    }
                    acquisitionUpdate = da_acq.AcqUpdate;
                }
            }

            return acquisitionUpdate;
            
        }

        /// <summary>
        /// Walks every main DeviceAccess table and drops the current thread's entry, disposing the
        /// update before the DeviceAccess it came from. An entry that SetMainThreadDA made for this
        /// ThreadID holds the main object itself, so that object is disposed as well.
        /// </summary>
        internal void CleanUpDeviceAccessOnCurrentThread()
        {
            ThreadID myId = new ThreadID();
            lock (m_ThreadDeviceAccess)
            {
                foreach (Dictionary<ThreadID, DA_Acq> dadic in m_ThreadDeviceAccess.Values)
                    if (dadic.ContainsKey(myId))
                    {
                        if (dadic[myId].AcqUpdate != null)
                            dadic[myId].AcqUpdate.Dispose();
                        if (dadic[myId].DeviceAccess != null)
                            dadic[myId].DeviceAccess.Dispose();
                        dadic.Remove(myId);
                    }
            }
        }

        /// <summary>
        /// Registers mainThreadDA itself, not a clone, as the entry for mainThreadID. An existing
        /// entry whose DeviceAccess is still live is left as it is. Otherwise the old update is
        /// disposed and the entry is replaced, so the next GetAcquisitionUpdate on that thread
        /// builds a fresh one. Null input throws ArgumentNullException.
        /// </summary>
        internal void SetMainThreadDA(ZenmeTro.DeviceAccess mainThreadDA, ThreadID mainThreadID)
        {
            if (mainThreadDA == null) throw new ArgumentNullException("mainThreadDA");

            lock (m_ThreadDeviceAccess)
            {
                Dictionary<ThreadID, DA_Acq> daDict = null;
                if (!m_ThreadDeviceAccess.TryGetValue(mainThreadDA, out daDict))
                {
                    daDict = new Dictionary<ThreadID, DA_Acq>();
                    m_ThreadDeviceAccess.Add(mainThreadDA, daDict);
                }

                if (!daDict.ContainsKey(mainThreadID))
                {
                    DA_Acq da_acq = new DA_Acq();
                    da_acq.DeviceAccess = mainThreadDA;
                    da_acq.AcqUpdate = null;
                    daDict.Add(mainThreadID, da_acq);
                }
                else
                {
                    ZenmeTro.DeviceAccess oldMainThreadDA = daDict[mainThreadID].DeviceAccess;

                    // Re-registering while the old DeviceAccess is not disposed does nothing, even
                    // when the new object is a different one.
                    if (oldMainThreadDA != null && (!oldMainThreadDA.IsDisposed))
                        return;

                    if (daDict[mainThreadID].AcqUpdate != null)
                        daDict[mainThreadID].AcqUpdate.Dispose();

                    DA_Acq da_acq = new DA_Acq();
                    da_acq.DeviceAccess = mainThreadDA;
                    da_acq.AcqUpdate = null;
                    daDict[mainThreadID] = da_acq;
                }
            }
        }


        //===========================================================================================

        private Dictionary<ParameterID, structFullParameterInfo> m_CachedNonValueFullInfo = new Dictionary<ParameterID, structFullParameterInfo>();

        /// <summary>
        /// Caches parameter info per ParameterID for the whole set, whichever control asks. The
        /// first lookup goes to the DeviceAccess of the control's document owner. If that owner has
        /// no DeviceAccess, the default struct is returned and nothing is cached, so a later call
        /// tries the device again.
        /// </summary>
        public structFullParameterInfo GetNonValueFullInfo(ZenmeTro.IDiagramControl control, ParameterID parameter)
        {
            lock (this)
            {
                structFullParameterInfo fullInfo;

                if (m_CachedNonValueFullInfo.TryGetValue(parameter, out fullInfo))
                    return fullInfo;

                if (control.Document.DiagramDocOwner.DeviceAccess == null)
                    return fullInfo;

                control.Document.DiagramDocOwner.DeviceAccess.GetNonValueOnlineParameterInfo(parameter, out fullInfo);

                m_CachedNonValueFullInfo.Add(parameter, fullInfo);

                return fullInfo;
            }
        }

        //=====================================================
        //  Select Diagram
        //=====================================================
        public bool SetSelectedDiagramID(ZenmeTro.DiagramID diagramID)
        {
            // A null diagramID or null DiagramRoots leaves selectedDoc null, and the rest of the
            // method then deselects.
            ZenmeTro.IDiagramDoc selectedDoc=null;
            lock (this)
            {
                if ((DiagramRoots != null) && (diagramID != null))
                    selectedDoc = DiagramRoots.FindDiagram(diagramID);
            }

            ZenmeTro.DiagramSetCancelEventArgs e = new ZenmeTro.DiagramSetCancelEventArgs(selectedDoc);
            // Handlers may set Cancel, which is read right after; then nothing changes and false
            // is returned. Otherwise the result is true, even when the new selection is null.
            OnBeforeSelect(e);

            if (e.Cancel) return false;

            if (m_SelectedDiagramDoc != null)
            {
                if (m_SelectedDiagramDoc.AcquisitionUpdate != null)
                {
                    // The old document's updates are stopped first; its update list is removed
                    // only when GetUpdate returns 0.
                    m_SelectedDiagramDoc.AcquisitionUpdate.Parameters.StopUpdates();

                    List<ParameterID> paramList;
                    if (m_SelectedDiagramDoc.AcquisitionUpdate.Parameters.GetUpdate(out paramList) == 0)
                        m_SelectedDiagramDoc.AcquisitionUpdate.Parameters.RemoveUpdate(paramList); //Cleans memory and sets _paramList to null.
                }

            }
            // HandleUpdates is switched off on the old document before the field changes and on
            // for the new one afterward.
            if (m_SelectedDiagramDoc != null)
                m_SelectedDiagramDoc.HandleUpdates = false;

            m_SelectedDiagramDoc = selectedDoc;


            if (m_SelectedDiagramDoc != null)
            {
                m_SelectedDiagramDoc.HandleUpdates = true;
                if (m_SelectedDiagramDoc.AcquisitionUpdate != null)
                    m_SelectedDiagramDoc.AcquisitionUpdate.Parameters.StartUpdates(500, ZenmeTro.UpdatePriority.Normal);
            }

            ZenmeTro.DiagramSetEventArgs d = new ZenmeTro.DiagramSetEventArgs(selectedDoc);
            OnAfterSelect(d);
            return true;
        }
        //=====================================================
        //  Diagram Scan
        //=====================================================
        private bool DiagramExists_v2(ZenmeTro.DeviceAccess deviceAccess, int port)
        {
            DiagramAccess2 diaglist = null;
            try
            {
                // Any exception, whether from construction or from reading DiagramExists, is
                // reported as false.
                diaglist = new DiagramAccess2(deviceAccess, port, true);
                return diaglist.DiagramExists;
            }
            catch
            {
                return false;
            }
        }

        public bool DiagramExists(ZenmeTro.DeviceAccess deviceAccess, int port)
        {
            return DiagramExists_v2(deviceAccess, port);
        }

        //===========================================================================================
        public event EventHandler<ZenmeTro.DiagramSetCancelEventArgs> BeforeSelect;
        public event EventHandler<ZenmeTro.DiagramSetEventArgs> AfterSelect;

        /// <summary>
        /// BeforeSelect goes through ThreadInvoker.InvokeEvent; SetSelectedDiagramID reads e.Cancel
        /// as soon as this returns.
        /// </summary>
        protected void OnBeforeSelect(ZenmeTro.DiagramSetCancelEventArgs e)
        {
            ThreadInvoker.InvokeEvent(BeforeSelect, this, e);
        }
        protected void OnAfterSelect(ZenmeTro.DiagramSetEventArgs e)
        {
            ThreadInvoker.InvokeEvent(AfterSelect, this, e);
        }

//===========================================================================================

        public DiagramSet(System.ComponentModel.IContainer container)
        {
            // The creating thread's invoker is captured first, so DiagramsAdded, which is posted
            // through it, goes to that invoker.
            m_mainInvoker = ThreadInvoker.Current;
            container.Add(this);
            // DesignMode is read after container.Add has sited this component; outside design mode
            // the ToolTip joins the same container.
            if (DesignMode)
                m_ToolTip = new ToolTip();
            else
                m_ToolTip = new ToolTip(container);

            m_DiagramCollection = new DiagramRootCollection(this);
        }

        /// <summary>
        /// With disposing true, it disposes every entry object that is not the main DeviceAccess
        /// itself. The reference check skips entries holding the main object, so those objects and
        /// their updates stay. Cleared entries keep their keys with null fields. The ToolTip and
        /// diagram collection are disposed under lock(this) whatever the value of disposing.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                lock (m_ThreadDeviceAccess)
                {
                    foreach (ZenmeTro.DeviceAccess mda in m_ThreadDeviceAccess.Keys)
                        foreach (DA_Acq da_acq in m_ThreadDeviceAccess[mda].Values)
                            if (!ReferenceEquals(da_acq.DeviceAccess, mda))
                            {
                                if (da_acq.DeviceAccess != null)
                                    da_acq.DeviceAccess.Dispose();
                                if (da_acq.AcqUpdate != null)
                                    da_acq.AcqUpdate.Dispose();
                                da_acq.DeviceAccess = null;
                                da_acq.AcqUpdate = null;
                            }
                }
            }

            lock (this)
            {
                if (m_ToolTip != null)
                {
                    m_ToolTip.Dispose();
                    m_ToolTip = null;
                }
                if (m_DiagramCollection != null)
                    m_DiagramCollection.Dispose();
            }
            base.Dispose(disposing);
        }

        //============================
        public void SuspendParameterLayout()
        {
            throw new Exception("not implemented");
        }

        public void ResumeParameterLayout()
        {
            throw new Exception("not implemented");
        }

        /// <summary>
        /// True restarts the selected document's parameter updates with the same 500 and Normal
        /// arguments as selection, and false stops them. Nothing happens when no document is
        /// selected or the document has no acquisition update.
        /// </summary>
        public void SetUpdateParameters(bool bUpdateParameters)
        {
            if (m_SelectedDiagramDoc != null)
                if (m_SelectedDiagramDoc.AcquisitionUpdate != null)
                    if (bUpdateParameters)
                    {
                        if(m_SelectedDiagramDoc.AcquisitionUpdate != null)
                            m_SelectedDiagramDoc.AcquisitionUpdate.Parameters.StartUpdates(500, ZenmeTro.UpdatePriority.Normal);
                    }
                    else
                        m_SelectedDiagramDoc.AcquisitionUpdate.Parameters.StopUpdates();

        }

        //==========================================

        internal void CommLostEventHandler(object sender, ZenmeTro.CommLostEventArgs e)
        {
        }

        #region Diagrams Added/Removed events

        public event EventHandler<ZenmeTro.DiagramSetCollectionChange> DiagramsAdded;
        public event EventHandler<ZenmeTro.DiagramSetCollectionChange> DiagramsRemoved;


        private delegate void OnDiagramsAdded_del(ZenmeTro.DiagramSetCollectionChange e);

        internal void OnDiagramsAdded(ZenmeTro.DiagramSetCollectionChange e)
        {
            // The event is handed to m_mainInvoker through BeginThreadInvoke, which runs
            // DoOnDiagramsAdded with e.
            m_mainInvoker.BeginThreadInvoke(new OnDiagramsAdded_del(DoOnDiagramsAdded), e);
        }

        private void DoOnDiagramsAdded(ZenmeTro.DiagramSetCollectionChange e)
        {
            ThreadInvoker.InvokeEvent(DiagramsAdded, this, e);

        }

        internal void OnDiagramsRemoved(ZenmeTro.DiagramSetCollectionChange e)
        {
            // Unlike OnDiagramsAdded, this raises DiagramsRemoved through
            // ThreadInvoker.InvokeEvent directly, without going through BeginThreadInvoke.
            ThreadInvoker.InvokeEvent(DiagramsRemoved, this, e);
        }

        #endregion

    }
        
}
