/*
 * Reads parameter descriptions from the device on a background loop and caches them per parameter
 * selector. Selectors are queued in a shared static dictionary. The static UpdatingThread
 * snapshots that dictionary and reads one unread parameter per selector per pass through a lazily
 * cloned DeviceAccess. It stores the result in the selector's WizardParameters cache and raises
 * ParameterInfoUpdated. When the access level is highest and the next parameter number skips
 * ahead, the IDs in the gap are marked hidden without being read and are reported through
 * HiddenParamRangeFound. Disposing the API form stops updates and drops both DeviceAccess
 * references.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using ZenmeTro;


namespace SylaTec
{
    class WizardParameters 
    {
        #region events

        public event EventHandler<ParameterInfoEventArgs> ParameterInfoUpdated;
        public event EventHandler<HiddenParamInfoEventsArgs> HiddenParamRangeFound;

        #endregion
        
        #region update thread

        /// <summary>
        /// Cleared in the loop's finally block when the updating thread ends, including after an
        /// exception.
        /// </summary>
        internal static bool m_bThreadRunning = false;

        //wertype is one, simple way to if we need to start the delegate
        public static Dictionary<ParamSelectorID, int> SelectorsToUpdate = new Dictionary<ParamSelectorID, int>();
        /// <summary>
        /// Guards SelectorsToUpdate. The thread holds it only briefly to snapshot, remove or check
        /// the count, never during a device read.
        /// </summary>
        public static object AsyncLockObject = new object();
        /// <summary>
        /// Starts signalled. The thread blocks on it at the top of each pass and resets it only
        /// when no selectors remain, so code that queues a selector must also Set it or the thread
        /// stays blocked.
        /// </summary>
        public static ManualResetEvent UpdateThreadWait = new ManualResetEvent(true);         

        #endregion 

        #region member vars

        public bool StopAllUpdates
        {
            get { return m_StopAllUpdates; }
        }

        private DeviceAccess m_MainThreadDA;
        private DeviceAccess m_UpdatingThreadDA;
        private RADrvAPIForm m_APIForm;
        private bool m_StopAllUpdates = false;

        /// <summary>
        /// Gives the updating thread its own DeviceAccess, cloned from the main one on first use
        /// and reused afterwards. It returns null once the form is disposed, because both
        /// references are then cleared. The thread already holds ThreadDALock when it calls this,
        /// and Monitor lets the same thread take the lock again.
        /// </summary>
        private DeviceAccess ThreadDA
        {
            get
            {
                lock (ThreadDALock)
                {
                    if (m_UpdatingThreadDA != null)
                        return m_UpdatingThreadDA;
                    if (m_MainThreadDA == null)
                        return null;
                    m_UpdatingThreadDA = m_MainThreadDA.Clone();
                    return m_UpdatingThreadDA;
                }
            }
        }  

        #endregion

        #region private implementation

        /// <summary>
        /// Runs under ThreadDALock so the clone cannot be disposed in the middle of a read that
        /// holds the same lock.
        /// </summary>
        private void m_APIForm_Disposed(object sender, EventArgs e)
        {
            lock (ThreadDALock)
            {
                m_StopAllUpdates = true;
                if (m_UpdatingThreadDA != null)
                {
                    //m_UpdatingThreadDA will be null right after .Dispose()
                    m_UpdatingThreadDA.Dispose();
                }
                m_UpdatingThreadDA = null;
                m_MainThreadDA = null;
            }
        }

        #endregion

        #region pub impl

        /// <summary>
        /// Cache of read or placeholder info per parameter. The updating thread writes it while
        /// holding the owning selector's lock.
        /// </summary>
        public Dictionary<ParameterID, ParameterInfo> ParameterInfo = new Dictionary<ParameterID, SylaTec.ParameterInfo>();

        public WizardParameters(RADrvAPIForm apiForm)
        {
            m_APIForm = apiForm;
            m_MainThreadDA = m_APIForm.DeviceAccessObj;
            m_UpdatingThreadDA = null;
            m_APIForm.Disposed += new EventHandler(m_APIForm_Disposed);
        }

        private object ThreadDALock = new object();

        /// <summary>
        /// Loops forever and leaves only through an exception, which is swallowed.
        /// </summary>
        public static void UpdatingThread()
        {
            try
            {
                List<ParamSelectorID> selectors = new List<ParamSelectorID>();
                ParameterSelector tempSelector;
                LinkedListNode<ParameterID> ParamToRead;
                ParameterID par;
                bool bSetHigh = false;
           
                while (true)
                {
                    UpdateThreadWait.WaitOne();
                    selectors.Clear();
                    lock (AsyncLockObject)
                    {
                        // Works on a copy of the keys, so the dictionary can change under the lock
                        // while the pass runs.
                        selectors.AddRange(SelectorsToUpdate.Keys);
                    }

                    foreach (ParamSelectorID selector in selectors)
                    {
                        tempSelector = selector.ParameterSelector;
                        //remove if needed
                        if (tempSelector == null || tempSelector.IsDisposed)
                        {
                            lock (AsyncLockObject) SelectorsToUpdate.Remove(selector);
                            // Each removal ends the whole pass with break, not just this selector.
                            // The remaining selectors come back in the next snapshot.
                            break;
                        }
                        //why updating a control if its not even showing...
                        if (!tempSelector.Visible)
                        {
                            lock (AsyncLockObject) SelectorsToUpdate.Remove(selector);
                            break;

                        }
                        //we go there is we are updaing the collection, and are no longer on that page
                        if (tempSelector.m_AllParameterInfo.StopAllUpdates)
                        {
                            lock (AsyncLockObject) SelectorsToUpdate.Remove(selector);
                            break;
                        }

                        //we are going to work the collections here...also needed to be locked for UPdateComboBox impl
                        lock (tempSelector)
                        {
                            if (tempSelector.UnreadItems.Count == 0)
                            {
                                lock (AsyncLockObject) SelectorsToUpdate.Remove(selector);
                                break;
                            }
                            // Takes the cursor node, or the first unread node when there is no
                            // cursor, then moves the cursor on cyclically, wrapping to the first
                            // node after the last.
                            ParamToRead = tempSelector.CurrentItemToRead;
                            if (ParamToRead == null)
                                ParamToRead = tempSelector.UnreadItems.First;
                            par = ParamToRead.Value;
                            // The cursor moves before the node is removed, because
                            // LinkedList.Remove invalidates the node and its Next would then be
                            // null.
                            if (ParamToRead.Next != null)
                                tempSelector.CurrentItemToRead = ParamToRead.Next;
                            else
                                tempSelector.CurrentItemToRead = tempSelector.UnreadItems.First;


                            // Removing a node that is not in this list throws, so membership is
                            // checked by reference first.
                            if (ReferenceEquals(ParamToRead.List, tempSelector.UnreadItems))//looks odd, but we need to use reference equals, simple == messes up since its overloaded for strcmp
                                tempSelector.UnreadItems.Remove(ParamToRead);

                            // Already cached parameters, such as gap placeholders, are not read
                            // again, and continue moves on to the next selector.
                            if (tempSelector.m_AllParameterInfo.ParameterInfo.ContainsKey(par))
                                continue;
                        }

                        structFullParameterInfo tempInfo;
                        lock (tempSelector.m_AllParameterInfo.ThreadDALock)
                        {
                            // A null ThreadDA means the form was disposed, so the selector is
                            // dropped.
                            if (tempSelector.m_AllParameterInfo.ThreadDA == null)
                            {
                                lock (AsyncLockObject) SelectorsToUpdate.Remove(selector);
                                break;
                            }
                            tempSelector.m_AllParameterInfo.ThreadDA.GetNonValueOnlineParameterInfo(par, out tempInfo);
                            // The access level is captured together with the read; gap detection
                            // below runs only when it is highest.
                            bSetHigh = tempSelector.m_AllParameterInfo.ThreadDA.AccessLevelSetToHighest;
                        }
                        ParameterInfo info = new ParameterInfo(par, tempInfo, bSetHigh);
                        //we need the lock again.....
                        lock (tempSelector)
                            tempSelector.m_AllParameterInfo.ParameterInfo[par] = info;

                        ThreadInvoker.InvokeEvent<ParameterInfoEventArgs>(
                            tempSelector.m_AllParameterInfo.ParameterInfoUpdated,
                            tempSelector.m_AllParameterInfo,
                            new ParameterInfoEventArgs(info)
                            );
                        List<ParameterID> removedItems = new List<ParameterID>();
                        //look for unreadable parameters....
                        //shold not effect current 
                        if (bSetHigh && tempInfo.nNextParameterNumber > par.Number + 1)
                        {
                            // The cursor already points past par, so it is the start of the
                            // forward walk.
                            LinkedListNode<ParameterID> temp = tempSelector.CurrentItemToRead;

                            short nextPar = 0;
                            //se can't always just use par.next-1, if pre and next are the same, that unreadable parameter sits by itself, and should be added to the list 
                            lock (tempSelector)
                            {
                                // The backward walk runs only when the previous number also skips
                                // back and the cursor sits right after par. Example: par 10,
                                // previous 6, cursor at 11 walks back from the node before par and
                                // removes unread 9, 8 and 7, stopping at any number at or below 6.
                                if (tempInfo.nPreviousParameterNumber < par.Number - 1
                                    && tempSelector.CurrentItemToRead != null
                                    && tempSelector.CurrentItemToRead.Value.Number == par.Number + 1)
                                {
                                    //we can also skip the lock...we are doubling the locking here by adding these locks
                                    if (tempSelector.m_AllParameterInfo.ParameterInfo[par].Hidden)
                                        nextPar = (short)tempInfo.nNextParameterNumber;
                                    else
                                        nextPar = (short)(par.Number);

                                    //these go backwards, previous->endpoint
                                    LinkedListNode<ParameterID> spot = tempSelector.CurrentItemToRead.Previous;
                                    while (spot != null && spot.Value.Number > tempInfo.nPreviousParameterNumber && spot.Value.Number < par.Number)
                                    {
                                        //these are now hidden, incomplete parameters that will be handled in the future
                                        LinkedListNode<ParameterID> next = spot.Previous;
                                        if (spot.Value != null)
                                            removedItems.Add(spot.Value);

                                        tempSelector.UnreadItems.Remove(spot);
                                        // Placeholder bounds are par's previous number and
                                        // nextPar. nextPar is par's own next number when par is
                                        // hidden, and par itself otherwise.
                                        tempSelector.m_AllParameterInfo.ParameterInfo[spot.Value] = new SylaTec.ParameterInfo(spot.Value, (short)tempInfo.nPreviousParameterNumber, nextPar);
                                        spot = next;
                                    }
                                }
                                
                                    //these go frwards, or next->source
                                    while (temp != null && temp.Value.Number < tempInfo.nNextParameterNumber && temp.Value.Number > par.Number)
                                    {
                                        //these are now hidden, incomplete parameters that will be handled in the future
                                        LinkedListNode<ParameterID> next = temp.Next;
                                        if (temp.Value != null)
                                            removedItems.Add(temp.Value);

                                        // The following node was saved first, because removal
                                        // clears this node's links.
                                        tempSelector.UnreadItems.Remove(temp);
                                        tempSelector.m_AllParameterInfo.ParameterInfo[temp.Value] = new SylaTec.ParameterInfo(temp.Value, (short)par.Number, (short)tempInfo.nNextParameterNumber);
                                        temp = next;
                                    }

                                //we are done...if CurrentItemToRead is null the next read starts at the top
                                tempSelector.CurrentItemToRead = temp;
                            }
                            // The cursor now rests on the first node past the gap, or on null,
                            // which restarts the next read at the top of the unread list. The
                            // event lists every ID removed in both walks and is raised even when
                            // there were none.
                            ThreadInvoker.InvokeEvent<HiddenParamInfoEventsArgs>(
                                tempSelector.m_AllParameterInfo.HiddenParamRangeFound,
                                tempSelector.m_AllParameterInfo,
                                new HiddenParamInfoEventsArgs(removedItems)
                                );
                        }
                        Thread.Sleep(0);
                    }

                    //we need to reset
                    lock (AsyncLockObject)
                    {
                        // The handle is reset only under the lock and only when the dictionary is
                        // empty, so the thread keeps waking while any selector is queued.
                        if (SelectorsToUpdate.Count == 0)
                            UpdateThreadWait.Reset();
                    }

                }
            }
            catch (Exception) { }
            finally
            {
                m_bThreadRunning = false;
            }
        }
        private delegate ParameterID GetParID(ListView lv);   
        #endregion
    }
}
