/*
 * Holds the root tree nodes of one DiagramSet, keyed by DiagramRootID, and uses that DiagramSet
 * both as the lock for every access and as the target of change notifications. All adds end up in
 * DoAdd_v2, which first stores a null placeholder, builds the tree with the lock released, and
 * then stores the node. Readers go through TryGetValue_Wait, which polls while it sees the
 * placeholder. StartAdd/EndAdd and StartRemove/EndRemove keep nesting counters, so the outermost
 * call sends one OnDiagramsAdded or OnDiagramsRemoved with every root gathered by the inner calls.
 * The BeginAdd overloads run the same work on a background STA thread and pass along a ThreadID
 * created on the calling thread.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Threading;
using System.Diagnostics;
using ZenmeTro;

namespace ValnoZa
{
	/// <summary>
	/// Dictionary of all IDiagramTreeNodes under a DiagramSet, called roots,
	/// with indices of DiagramRootID.
	/// Roots are exposed via a CDeviceDiagram device, where each port is a Diagram.
	/// DocWiz uses this class instead of mapping the CDeviceDiagram, to speed things up.
	/// That, and because DW supports diagram trees; IDeviceDiagram doesn't.
	/// </summary>
	public class DiagramRootCollection : IDiagramRootCollection, IDictionary<DiagramRootID, IDiagramTreeNode>, IDisposable
	{
		/// <summary>
		/// A null value marks a key whose tree is still being built by DoAdd_v2.
		/// </summary>
		private Dictionary<DiagramRootID, IDiagramTreeNode> m_Dict =
			new Dictionary<DiagramRootID, IDiagramTreeNode>() ;
		/// <summary>
		/// Gathers roots from successful adds until the outermost EndAdd reports them and clears
		/// the list.
		/// </summary>
		private List<DiagramRootID>	m_AddedRoots = new List<DiagramRootID>() ;
		private List<DiagramRootID>	m_RemovedRoots = new List<DiagramRootID>() ;
		/// <summary>
		/// Serves as the monitor for m_Dict and the pending lists, and receives the added and
		/// removed notifications.
		/// </summary>
		private DiagramSet		m_diagramSet ;
		[DebuggerStepThrough]
		internal DiagramRootCollection(DiagramSet diagramSet)
		{
			m_diagramSet = diagramSet ;
		}
		void IDictionary<DiagramRootID, IDiagramTreeNode>.Add(DiagramRootID key, IDiagramTreeNode value)
		{	throw new Exception("The method or operation is not implemented.") ;		}
		
		/// <summary>
		/// The calling thread's ThreadID is passed as the main thread.
		/// </summary>
		public bool Add(DiagramRootID key)
		{	return DoAdd_v2(key, new ThreadID()) ;		}
		
		/// <summary>
		/// Nesting depth of add calls. Only the move from 0 to 1 forces collection, and only the
		/// return to 0 sends the notification.
		/// </summary>
		private int m_AddLevel = 0 ;
		private void StartAdd()
		{	if (Interlocked.Increment( ref m_AddLevel) == 1)
			{	GC.Collect() ;	GC.Collect() ;	}
		}
		/// <summary>
		/// Example: Add(DeviceAccess) with ports 0 and 1 raises the level to 1, and each DoAdd_v2
		/// raises it to 2 and drops it back to 1 while recording its key. The final EndAdd reaches
		/// 0 and sends one notification that lists both roots.
		/// </summary>
		private void EndAdd(bool bGoodAdd, DiagramRootID rootID, bool bIsSynchronous)
		{	lock(m_diagramSet)
			{	int level = Interlocked.Decrement(ref m_AddLevel) ;
				if (bGoodAdd)
				if (rootID != null)
				if (!m_AddedRoots.Contains(rootID))
				{	m_AddedRoots.Add(rootID) ;	}
				// The device access cleanup runs only for asynchronous adds, on the background
				// thread that is ending.
				if (level == 0)
				{	if (!bIsSynchronous)
					{	m_diagramSet.CleanUpDeviceAccessOnCurrentThread() ;
					}
					// The list is copied, so clearing m_AddedRoots does not empty the list that
					// listeners receive.
					List<DiagramRootID> addedList = new List<DiagramRootID>( m_AddedRoots) ;
					m_diagramSet.OnDiagramsAdded(new DiagramSetCollectionChange(addedList)) ;
					m_AddedRoots.Clear() ;
					GC.Collect() ;	GC.Collect() ;
				}
			}
		}
		/// <summary>
		/// The outer StartAdd makes the per-port adds report together. A non-zero GetPortsInUse
		/// result returns false, and the loop stops at the first port whose add returns false.
		/// </summary>
		public bool Add(DeviceAccess deviceAccess)
		{  	bool	bAtLeastOne = false ;
			StartAdd() ;
            try
            {	int[] ports ;
				if (0 != deviceAccess.GetPortsInUse(out ports))
				{	return false ;	}
				foreach (int port in ports)
				{	if (!	this.Add(new DiagramRootID(deviceAccess, port)))
					{	return false ;	}
					bAtLeastOne = true ;
				}	return true ;
			}
			finally
			{	EndAdd(bAtLeastOne, null, true) ;	}
		}
		public bool Add(DeviceAccess deviceAccess, int port)
		{	return Add(new DiagramRootID(deviceAccess, port)) ;	}
		//----------------------------------------------------------------------------
		//BEGIN ADD
		//---------
		private class AddAsyncClass
		{	public DeviceAccess da ;
			public ThreadID 	mainThreadID ;
			public AddAsyncClass() {	}
			public AddAsyncClass(DeviceAccess devAcc, ThreadID ID)
			{	da = devAcc ;
				mainThreadID = ID ;	}
		}
		/// <summary>
		/// Adds all diagrams that are in use, for each port on specified device.
		/// </summary>
		public void BeginAdd(DeviceAccess deviceAccess)
		{	Thread thread = new Thread(new ParameterizedThreadStart( this.Add_Async)) ;
			thread.SetApartmentState(ApartmentState.STA) ;
			thread.Name = "DiagramSet Add" ;
			thread.IsBackground = true ;
			ThreadID mainThreadID = new ThreadID() ;
			thread.Start(new AddAsyncClass(deviceAccess, mainThreadID)) ;
		}
		/// <summary>
		/// Calls are removed from non-DEBUG builds, and a thread that already has a name keeps it.
		/// </summary>
		[Conditional("DEBUG")]
		private void SetThreadName(string name)
		{
			if (System.Threading.Thread.CurrentThread.Name == null)
			{	System.Threading.Thread.CurrentThread.Name = name ;	}
		}
		/// <summary>
		/// Adds every in-use port of one device on the worker thread, checking CancelDiagramAdd
		/// before each port.
		/// </summary>
		private void Add_Async(object obj)
		{
			DeviceAccess	da = (obj as AddAsyncClass).da ;
			ThreadID		mainThreadID = (obj as AddAsyncClass).mainThreadID ;
			
			SetThreadName("DiagramSet Add, " + da.GetDeviceType()) ;

			bool bGoodAdd = false ;
			StartAdd() ;
			try
			{	int[] ports ;	int port ;
				if (0 != da.GetPortsInUse(out ports))
				{	return ;	}
				DiagramRootID rootID ;
				foreach (int Port in ports)
				{	port = Port ;
					if (m_diagramSet.CancelDiagramAdd)
					{	return ;	}
					rootID = new DiagramRootID(da, port) ;
					if (!	DoAdd_v2(rootID, mainThreadID))
					{	return ;	}
					bGoodAdd = true ;
				}
			}
			finally
			{	EndAdd(bGoodAdd && !m_diagramSet.CancelDiagramAdd, null, false) ;	}
		}
		public void BeginAdd(DeviceAccess deviceAccess, int port)
		{	BeginAdd(new DiagramRootID(deviceAccess, port)) ;	}
		private class AddAsyncClass2
		{	public DiagramRootID	key ;
			public ThreadID			mainThreadID ;
			public AddAsyncClass2() {	}
			public AddAsyncClass2(DiagramRootID k, ThreadID ID)
			{	key = k ;
				mainThreadID = ID ;	}
		}
		public void BeginAdd(DiagramRootID key)
		{	Thread thread = new Thread(new ParameterizedThreadStart( this.Add_Async2)) ;
			thread.SetApartmentState(ApartmentState.STA) ;
			thread.Name = "DiagramSet Add" ;
			thread.IsBackground = true ;
			ThreadID mainThreadID = new ThreadID() ;
			thread.Start(new AddAsyncClass2(key, mainThreadID)) ;
		}
		private void Add_Async2(object obj)
		{	DiagramRootID	key = (obj as AddAsyncClass2).key ;
			ThreadID		mainThreadID = (obj as AddAsyncClass2).mainThreadID ;
			
			// Ports are zero-based, so port 0 appears as "Port 1".
			SetThreadName("DiagramSet Add, Port " + (key.Port+1).ToString()) ;

			bool bGoodAdd = false ;
			try
			{	StartAdd() ;
				bGoodAdd = DoAdd_v2(key, mainThreadID) ;
			}
			finally
			{	EndAdd(bGoodAdd && !m_diagramSet.CancelDiagramAdd, null, false) ;	}
		}
		/// <summary>
		/// Returns false only when building throws. An existing key, a missing diagram, a cancel
		/// and a null tree all return true.
		/// </summary>
		private bool DoAdd_v2(DiagramRootID key, ThreadID mainThreadID)
		{
			// Monitor is used instead of lock because the lock is released while the tree is built
			// and taken again afterwards.
			Monitor.Enter(m_diagramSet) ;
			bool bWasLocked = true ;
			bool bGoodAdd = false ;
			StartAdd() ;
			try
			{	if (m_Dict.ContainsKey(key))
				{	return true ;	}

				try
				{	m_diagramSet.SetMainThreadDA(key.DeviceAccess, mainThreadID) ;

					DiagramAccess2 diagramAccess = new DiagramAccess2(m_diagramSet.GetDeviceAccess(key.DeviceAccess), key.Port, true) ;
					if (!diagramAccess.DiagramExists)
					{	//This also occurs if the device came and went, e.g. close the device then delete it.
						return true ;	}
					// The placeholder makes concurrent adds of the same key return early, and it
					// makes readers wait instead of reporting the key as absent.
					m_Dict.Add(key, null) ;
					Monitor.Exit(m_diagramSet) ;	//Allow Contains to succeed, avoid deadlock
					bWasLocked = false ;
					// Building runs unlocked, so other threads can read and add while it takes
					// place.
					DiagramTreeNode treeNode = diagramAccess.CreateDiagrams(m_diagramSet, key, mainThreadID) ;
					if (m_diagramSet.CancelDiagramAdd)
					{	return true ;	}
					if (treeNode == null)
					{	return true ;	}
					// The lock is taken again before the placeholder is replaced with the finished
					// node.
					Monitor.Enter(m_diagramSet) ;
					bWasLocked = true ;
					m_Dict[key] = treeNode ;
					bGoodAdd = true ;
					return true ;
				}
				catch
				{	return false ;	}
			}
			finally
			{	lock(m_diagramSet)		//Required for if the first 'if' in the try block above fails
				{	IDiagramTreeNode node ;
					// Removes a placeholder left by cancel, a null tree or an exception, so the
					// key can be added again later.
					if (m_Dict.TryGetValue(key, out node))
					if (node == null)
					{	m_Dict.Remove(key) ;	}
				}
				// bWasLocked tracks whether this thread still holds the monitor from the manual
				// Enter/Exit above.
				if (bWasLocked)
				{	Monitor.Exit(m_diagramSet) ;	}
				// The key is recorded for notification only on a completed, uncancelled add.
				EndAdd(bGoodAdd && !m_diagramSet.CancelDiagramAdd, key, true) ;
			}
		}
		//END ADD
		//-------
		//----------------------------------------------------------------------------
		[DebuggerStepThrough]
		public bool ContainsKey(DiagramRootID key)
		{	lock (m_diagramSet)		//For Dispose
			{	return m_Dict.ContainsKey(key) ;	}
		}
		
		/// <summary>
		/// The keys can include roots whose tree is still being built.
		/// </summary>
		public ICollection<DiagramRootID> Keys
		{	[DebuggerStepThrough]
			get	{	lock(m_diagramSet)	//For Add_Async
					{	return m_Dict.Keys ;	}	}
		}
		
		/// <summary>
		/// Nesting depth of remove calls. EndRemove takes no lock itself, but Remove and Clear call
		/// it while holding m_diagramSet.
		/// </summary>
		private int m_RemoveLevel = 0 ;
		private void StartRemove()
		{	Interlocked.Increment(ref m_RemoveLevel) ;	}
		private void EndRemove(bool bGoodRemove, DiagramRootID rootID)
		{	int level = Interlocked.Decrement(ref m_RemoveLevel) ;
			if (bGoodRemove)
			if (rootID != null)
			if (!m_RemovedRoots.Contains(rootID))
			{	m_RemovedRoots.Add(rootID) ;	}
			if (level == 0)
			{	//Notify only if true at bottom, else deadlocks
				// Only the outermost call's flag decides whether to notify. Roots gathered by
				// inner calls are dropped when it is false.
				if (bGoodRemove)
				{	m_diagramSet.OnDiagramsRemoved(new DiagramSetCollectionChange(new List<DiagramRootID>(m_RemovedRoots))) ;
				}
				m_RemovedRoots.Clear() ;
			}
		}
		/// <summary>
		/// Returns true whether or not the key was present, and notifies only when an entry was
		/// actually removed.
		/// </summary>
		public bool Remove(DiagramRootID key)
		{	lock(m_diagramSet)
			{	if (!m_Dict.ContainsKey(key))
				{	return true ;	}

				bool bGood = false ;
				StartRemove() ;
				try
				{	if (m_Dict.Remove(key))
					{	bGood = true ;	}
					return true ;
				}
				finally
				{	EndRemove(bGood, key) ;	}
			}
		}
		
		/// <summary>
		/// Waits for a root that is still being built instead of reporting it as missing.
		/// </summary>
		[DebuggerStepThrough]
		public bool TryGetValue(DiagramRootID key, out IDiagramTreeNode value)
		{	return TryGetValue_Wait(key, out value) ; }
		public ICollection<IDiagramTreeNode> Values
		{	[DebuggerStepThrough]
			get	{	lock(m_diagramSet)	//For Dispose
					{	return m_Dict.Values ; }	}
		}

		IDiagramTreeNode IDictionary<DiagramRootID,IDiagramTreeNode>.this[DiagramRootID key]
		{	[DebuggerStepThrough]
			get
			{	IDiagramTreeNode dt ;
				if (TryGetValue_Wait(key, out dt))
				{	return dt ;	}
				return null ;
			}	set	{	throw new Exception("The method or operation is not implemented.") ; }
		}
		public IDiagramTreeNode this[DiagramRootID key]
		{	[DebuggerStepThrough]
			get
			{	IDiagramTreeNode dt ;
				if (TryGetValue_Wait(key, out dt))
				{	return dt ;	}
				return null ;
			}
		}
		/// <summary>
		/// Finds the root for the device and port, then searches its tree for the diagram number.
		/// </summary>
		public IDiagramTreeNode this[DiagramID key]
		{	get
			{	IDiagramTreeNode node = this[new DiagramRootID(key.DeviceAccess, key.Port)] ;
				if (node == null)
				{	return null ;	}
				return FindDiagramNode(node, key.Diagram) ;
			}
		}
		
		void ICollection<KeyValuePair<DiagramRootID,IDiagramTreeNode>>.Add(KeyValuePair<DiagramRootID,IDiagramTreeNode> item)
		{	throw new Exception("The method or operation is not implemented.") ;	}
		
		/// <summary>
		/// The outer StartRemove makes each key's inner Start/EndRemove pair record the key without
		/// notifying. The final EndRemove(true, null) then sends one notification that lists every
		/// key. The keys are enumerated before m_Dict.Clear runs.
		/// </summary>
		public void Clear()
		{	lock(m_diagramSet)
			{	StartRemove() ;
				try
				{	foreach (DiagramRootID rootID  in m_Dict.Keys)
					{	StartRemove() ;
						EndRemove(true, rootID) ;
					}
					m_Dict.Clear() ;
				}
				finally
				{	EndRemove(true, null) ;	}
			}
		}
		
		bool ICollection<KeyValuePair<DiagramRootID,IDiagramTreeNode>>.Contains(KeyValuePair<DiagramRootID,IDiagramTreeNode> item)
		{	throw new Exception("The method or operation is not implemented.") ;	}
		
		void ICollection<KeyValuePair<DiagramRootID,IDiagramTreeNode>>.CopyTo(KeyValuePair<DiagramRootID,IDiagramTreeNode>[] array, int arrayIndex)
		{	throw new Exception("The method or operation is not implemented.") ;	}
		
		public int Count
		{	[DebuggerStepThrough]
			get	{	lock(m_diagramSet)	//For Dispose when reopening DocWiz
					{	return m_Dict.Count ;	}	}
		}
		
		bool ICollection<KeyValuePair<DiagramRootID,IDiagramTreeNode>>.IsReadOnly
		{	[DebuggerStepThrough]
			get { return false; }	}
		
		bool ICollection<KeyValuePair<DiagramRootID,IDiagramTreeNode>>.Remove(KeyValuePair<DiagramRootID,IDiagramTreeNode> item)
		{	throw new Exception("The method or operation is not implemented.") ;	}
		
		[DebuggerStepThrough]
		public IEnumerator<KeyValuePair<DiagramRootID,IDiagramTreeNode>> GetEnumerator()
		{	lock(m_diagramSet)	//For Dispose
			{	return m_Dict.GetEnumerator() ;	}
		}
		
		IEnumerator IEnumerable.GetEnumerator()
		{	lock(m_diagramSet)	//For Dispose
			{	return m_Dict.GetEnumerator() ;	}
		}
		//-----------------------------
		//Queries (DiagramRootCollection)
		//-----------------------------
		//		Find objects using a parameter
		//-----------------------------
		public List<DiagramObjectID> FindObjects(DeviceAccess deviceAccess, ParameterID parameter)
		{	List<IDiagramTreeNode> values ;
			List<DiagramObjectID>	list = new List<DiagramObjectID>() ;
			lock(m_diagramSet)
			{	values = new List<IDiagramTreeNode>(m_Dict.Values) ;	}
			// values is a copy taken under the lock, read here outside the lock.
			foreach (IDiagramTreeNode node in values)
			{	if (node != null)
				if (node.DiagramDoc.DeviceAccess == deviceAccess)
				{	GetControlsInTreeForParam(node, parameter, ref list) ;	}
			}
			return list ;
		}
		/// <summary>
		/// Depth-first search that adds this node's matches before those of its children.
		/// </summary>
		private void GetControlsInTreeForParam(IDiagramTreeNode node, ParameterID parameter, ref List<DiagramObjectID> output)
		{	if (node.DiagramDoc != null)
			{	output.AddRange(node.DiagramDoc.GetObjectsUsingParameter(parameter)) ;	}
			foreach (IDiagramTreeNode child in node)
			{	GetControlsInTreeForParam(child, parameter, ref output) ;	}
		}
		//-----------------------------
		//		Find a controls
		//-----------------------------
		public IDiagramDoc FindDiagram(DiagramID diagramID)
		{	IDiagramTreeNode node ;
			DiagramRootID rootID = new DiagramRootID(diagramID.DeviceAccess, diagramID.Port) ;
			if (!TryGetValue_Wait(rootID, out node))
			{	return null ;	}
			return FindDiagram(node, diagramID.Diagram) ;
		}
		/// <summary>
		/// Returns the first match in depth-first order, so a parent is found before any of its
		/// children.
		/// </summary>
		private IDiagramDoc FindDiagram(IDiagramTreeNode node, int DiagramNumber)
		{	if (node.DiagramDoc != null)
			if (node.DiagramDoc.DiagramNumber == DiagramNumber)
			{	return node.DiagramDoc ;	}
			IDiagramDoc findInChildren ;
			foreach (IDiagramTreeNode child in node)
			{	findInChildren = FindDiagram(child, DiagramNumber) ;
				if (findInChildren != null)
				{	return findInChildren ;	}
			}	return null ;
		}
		/// <summary>
		/// Works like FindDiagram but returns the tree node instead of its document.
		/// </summary>
		private IDiagramTreeNode FindDiagramNode(IDiagramTreeNode node, int DiagramNumber)
		{	if (node.DiagramDoc != null)
			if (node.DiagramDoc.DiagramNumber == DiagramNumber)
			{	return node ;	}
			IDiagramTreeNode findInChildren = null ;
			foreach (IDiagramTreeNode child in node)
			{	findInChildren = FindDiagramNode(child, DiagramNumber) ;
				if (findInChildren != null)
				{	return findInChildren ;	}
			}	return findInChildren ;
		}
		/// <summary>
		/// Holds the lock throughout, so readers block until every document is disposed and the
		/// dictionary is empty.
		/// </summary>
		public void Dispose()
		{	lock(m_diagramSet)
			{	foreach (IDiagramTreeNode root in m_Dict.Values)
				{	if (root != null)
					{	DisposeNodes(root) ;	}
				}	m_Dict.Clear() ;
			}
		}
		private void DisposeNodes(IDiagramTreeNode node)
		{	if (node.DiagramDoc != null)
			{	((IDisposable)node.DiagramDoc).Dispose() ;	}
			foreach (IDiagramTreeNode child in node)
			{	DisposeNodes(child) ;	}
		}
		/// <summary>
		/// Returns false at once for an absent key. While the value is the null placeholder, it
		/// polls every 50 ms for up to 20000 ms, releasing the lock during each sleep so DoAdd_v2
		/// can store the node. Example: a tree stored 120 ms in is found on the fourth check, at
		/// about 150 ms. If the key is removed meanwhile, the next check returns false.
		/// </summary>
		private bool TryGetValue_Wait(DiagramRootID key, out IDiagramTreeNode value)
		{	Stopwatch timer = Stopwatch.StartNew() ;
			do
			{	lock (m_diagramSet)		//For Dispose
				{	if (!m_Dict.TryGetValue(key, out value))
					{	return false ;	}
				}
				if (value == null)
				{	System.Threading.Thread.Sleep(50) ;	}
			}
			while (timer.ElapsedMilliseconds < 20000 && value == null) ;
			return (value == null) ? false : true ;
		}
		/// <summary>
		/// Clears the entries under the lock without disposing their documents.
		/// </summary>
		~DiagramRootCollection()
		{	lock(m_diagramSet)
			{	m_Dict.Clear() ;	}
		}
	}
}
