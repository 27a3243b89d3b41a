/*
 * Holds one diagram of a device port: its identity, raw background image bytes, parent and child
 * diagram numbers, and its drawing objects, which are also sorted into link-parameter, contact and
 * show-diagram-button lists. One constructor only records the identity. The other reads the name
 * and number from a BinaryReader, opens the compound-file sub-storage with that name, copies its
 * optional BkImage stream and decodes its required Data stream field by field through a
 * DiagramArchive, polling DiagramSet.CancelDiagramAdd between stages. Callers then get list
 * copies, parameter lookups that scan every object, and an update switch pushed down to the
 * objects.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using ZenmeTro;
using System.Windows.Forms.Design;
using System.Diagnostics;

using System.IO;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

using System.Runtime.Serialization.Formatters.Binary;

using System.Xml.Serialization;
using System.Xml.Schema;



using System.Drawing.Imaging;

using System.Security;


using System.Runtime.InteropServices;
using System.IO.Compression;


using System.Runtime.Serialization.Formatters.Binary;


namespace ValnoZa
{
    public class DiagramDoc : IDiagramDoc, IDisposable
    {
    #region Variables
        /// <summary>
        /// Raw background image bytes, appended by SetBackgroundImage, replaced through
        /// UnscaledBackgroundStream and disposed and set to null by Dispose.
        /// </summary>
        MemoryStream m_SavedBackground = new MemoryStream();
        DiagramID m_DiagramID;
        DiagramSet m_DiagramSet;
        public event EventHandler<EventArgs> ParametersUpdatedChanged;

        public event EventHandler<EventArgs> UpdatingParametersChanged;
        /// <summary>
        /// Occurs when the unscaled background is changed.
        /// </summary>
        public event EventHandler<EventArgs> UnscaledBackgroundChanged;

        DeviceAccess m_DeviceAccess;
        string m_DiagramName = "";

        int m_nDiagram;
        int m_nPort;


    #endregion
        #region Variables

        /// <summary>
        /// Every DisableObjDoc found in the Data stream, in stream order; the three lists below
        /// hold subsets of these same objects.
        /// </summary>
        List<IDiagramObjDoc> m_DiagramObjects = new List<IDiagramObjDoc>();
        List<IShowDiagramButtonDoc> m_ShowDiagramDocs = new List<IShowDiagramButtonDoc>();
        List<ILinkParameterDoc> m_LinkParamDiagramDocs = new List<ILinkParameterDoc>();
        List<IContactDoc> m_ContactDiagramDocs = new List<IContactDoc>();

        List<int> m_ChildDiagrams = new List<int>();
        /// <summary>
        /// Stays -1 unless the Data stream is read, so a diagram built by the identity-only
        /// constructor reports -1 as its parent.
        /// </summary>
        int m_ParentDiagram = -1;

        #endregion

        #region Constructors

        /// <summary>
        /// Builds an empty diagram with no name, objects, background or parent, only the port and
        /// number wrapped in a DiagramID.
        /// </summary>
        internal DiagramDoc(DiagramSet diagramSet, DeviceAccess deviceAccess, int port, int diagramID, ThreadID MainThreadID)
        {
            m_nPort = port;
            m_DiagramSet = diagramSet;
            m_DeviceAccess = deviceAccess;

            m_nDiagram = diagramID;
            m_DiagramID = new DiagramID(m_DeviceAccess, m_nPort, diagramID);
        }

        /// <summary>
        /// The reader must be positioned at the diagram's CString name followed by its Int32
        /// number; the name is then used as the sub-storage key.
        /// </summary>
        internal DiagramDoc(DiagramSet diagramSet, DeviceAccess deviceAccess, int port, BinaryReader reader, OpenMcdf.Storage storageDDS, DiagramAccess2 diagramAccess)
        {
            m_nPort = port;
            m_DiagramSet = diagramSet;
            m_DeviceAccess = deviceAccess;

            m_DiagramName = MfcSerializeHelpers.ReadCString(reader);

            m_DiagramID = new DiagramID(m_DeviceAccess, m_nPort, reader.ReadInt32());
            m_nDiagram = m_DiagramID.Diagram;

            OpenMcdf.Storage newStg;

            // A missing sub-storage throws before any stream is opened, so nothing needs closing
            // here.
            if (
                (
                    !storageDDS.TryOpenStorage(
                        this.DiagramName, out newStg) ||
                        newStg == null
                        )
                        ) 
            { 
                throw new Exception(); 
            }

			OpenMcdf.CfbStream pstmDrawDoc = null;
			OpenMcdf.CfbStream pstmChart = null; 
			Stream stm = null;

            try
            {

                // Each cancel check returns early and leaves the diagram partly loaded. The
                // finally block still closes every stream opened so far.
                if (DiagramSet.CancelDiagramAdd) { return; }

                

                // BkImage is optional; without it the saved background stays empty.
                if (newStg.TryOpenStream("BkImage", out pstmDrawDoc))
                {
                    if (pstmDrawDoc != null)
                    {
                        using (stm = pstmDrawDoc)
                        {
                            SetBackgroundImage(stm);
                        }
                        
                    }
                }


                if (DiagramSet.CancelDiagramAdd) { return; }


                // The archive carries diagramAccess, whose DrawDocVersion later decides whether
                // extra fields are present.
                CArchive ar = new DiagramArchive(
                   
                    diagramAccess,
                    this
                   
                );


                
                // Unlike BkImage, the Data stream is required.
                if (!newStg.TryOpenStream("Data", out pstmChart) || pstmChart == null)
                {


                    throw new Exception();
                }

                if (DiagramSet.CancelDiagramAdd) { return; }

                 stm = pstmChart;
                BinaryReader reader1 = new BinaryReader(stm);

                // These reads follow the stored layout exactly, so each value must be consumed
                // even when it is discarded; dropping one read would shift every later field.
                int iVers = reader1.ReadInt32();

                string s1 = MfcSerializeHelpers.ReadCString(reader1);

                int x = reader1.ReadInt32();
                m_ParentDiagram = reader1.ReadInt32();
                string s2 = MfcSerializeHelpers.ReadCString(reader1);

                int y = reader1.ReadInt32();

                // A UInt32 count precedes that many UInt32 child diagram numbers, each cast to
                // int.
                uint count = reader1.ReadUInt32();

                if (DiagramSet.CancelDiagramAdd) { return; }

                for (uint i = 0; i < count; i++)
                {
                    m_ChildDiagrams.Add((int)reader1.ReadUInt32());
                }

                string s3 = MfcSerializeHelpers.ReadCString(reader1);

                if (DiagramSet.CancelDiagramAdd) { return; }
                // Only version 16 and later store two extra UInt16 values, which are read and
                // discarded; a version 15 file goes straight to the two colour-type bytes.
                if (((DiagramArchive)ar).DiagramAccess.DrawDocVersion >= 16)
                {
                    ushort ab = reader1.ReadUInt16();
                    ushort ac = (UInt16)reader1.ReadUInt16();
                }

                byte lineColorType = reader1.ReadByte();
                byte bkColorType = reader1.ReadByte();

                System.Drawing.Color lineColor = MfcSerializeHelpers.ReadColor(reader1);

                if (DiagramSet.CancelDiagramAdd) { return; }

                IMfcSerializable blockFormat = new CBlockFormat();

                // The block format object is filled through the archive and is not kept after
                // loading.
                ar.ReadObject(ref blockFormat, reader1, "ValnoZa");


                // These six values are read only to advance the reader to the object list.
                uint a4 = reader1.ReadUInt32();
                uint a5 = reader1.ReadUInt32();
                int a7 = reader1.ReadInt16();

                int a6 = reader1.ReadInt16();
                int a8 = reader1.ReadInt32();
                int a9 = reader1.ReadInt32();

                if (DiagramSet.CancelDiagramAdd) { return; }

                CObList blockMgr = new CObList();

                // The list resolves the types of its serialized objects within the ValnoZa
                // namespace.
                blockMgr.NamespaceToSearch = "ValnoZa";
                blockMgr.Deserialize(ar, reader1);

                if (DiagramSet.CancelDiagramAdd) { return; }

                // DrawObjectID is the index in the whole deserialized list, so entries that aren't
                // DisableObjDoc leave gaps: with A, a non-DisableObjDoc entry, then C, A gets 0
                // and C gets 2.
                for (int i = 0; i < blockMgr.List.Count; i++)
                {
                    DisableObjDoc disObj = blockMgr.List[i] as DisableObjDoc;
                    if (disObj != null)
                    {
                        disObj.DrawObjectID = i;
                        m_DiagramObjects.Add(disObj);

                        LinkParameterDoc lpo = disObj as LinkParameterDoc;
                        ContactDoc cont = disObj as ContactDoc;

                        // The order of the checks decides the list: an object that is both a
                        // LinkParameterDoc and a ContactDoc goes only to the link-parameter list.
                        if (lpo != null)
                        {
                            m_LinkParamDiagramDocs.Add(lpo);
                        }
                        else if (cont != null)
                        {
                            m_ContactDiagramDocs.Add(cont);
                        }
                        else
                        {
                            ShowDiagramButtonDoc sd = disObj as ShowDiagramButtonDoc;
                            if (sd != null)
                            {
                                m_ShowDiagramDocs.Add(sd);
                            }
                            else
                            {
                                // Objects of none of the three kinds stay in m_DiagramObjects but
                                // get no event subscription and no cancel check.
                                continue;
                            }
                        }


                        disObj.UpdatingParametersChanged += new EventHandler<EventArgs>(IDiagramObjDoc_UpdatingParametersChanged);
                        if (DiagramSet.CancelDiagramAdd) { return; }
                    }

                }
			}
			finally {
                // Runs on normal exit, on an early cancel return and on an exception, closing
                // whichever streams were opened.
                if (stm != null) stm.Dispose();
				if (pstmDrawDoc != null) {
					pstmDrawDoc.Dispose();
				}
				if (pstmChart != null) {
					pstmChart.Dispose();
				}
			}

        }

        /// <summary>
        /// Releases only the background stream; the object lists and child diagram numbers are left
        /// as they are.
        /// </summary>
        public void Dispose()
        {
            if (m_SavedBackground != null)
            {
                m_SavedBackground.Dispose();
                m_SavedBackground = null;
            }
        }
        #endregion

        #region Properties

        public DiagramID DiagramID
        {
            [DebuggerStepThrough]
            get { return m_DiagramID; }
        }

        /// <summary>
        /// The setter disposes the previous stream before storing the new one, so anyone still
        /// holding the old stream can't read it afterwards; it then raises
        /// UnscaledBackgroundChanged.
        /// </summary>
        public MemoryStream UnscaledBackgroundStream { [DebuggerStepThrough] get { return m_SavedBackground; } set { m_SavedBackground.Dispose(); m_SavedBackground = value; OnUnscaledBackgroundChanged(new EventArgs()); } }

        /// <summary>
        /// Gets the number of the diagram.
        /// </summary>
        /// <value>The number of the diagram.</value>
        public int DiagramNumber { [DebuggerStepThrough] get { return m_nDiagram; } }

        /// <summary>
        /// The diagram name.
        /// </summary>
        public string DiagramName { [DebuggerStepThrough] get { return m_DiagramName; } [DebuggerStepThrough] internal set { m_DiagramName = value; } }

        public int Port { [DebuggerStepThrough] get { return m_nPort; } }

        /// <summary>
        /// Each call returns a new list, so callers can't add or remove internal entries, though
        /// the elements themselves are shared.
        /// </summary>
        public List<IDiagramObjDoc> DiagramObjects { [DebuggerStepThrough] get { return new List<IDiagramObjDoc>(m_DiagramObjects); } }

        public List<IShowDiagramButtonDoc> ShowDiagramDocs { [DebuggerStepThrough] get { return new List<IShowDiagramButtonDoc>(m_ShowDiagramDocs); } }
        public List<IContactDoc> ContactDiagramDocs { [DebuggerStepThrough] get { return new List<IContactDoc>(m_ContactDiagramDocs); } }
        public List<ILinkParameterDoc> LinkParameterDiagramDocs { [DebuggerStepThrough] get { return new List<ILinkParameterDoc>(m_LinkParamDiagramDocs); } }

        public IDiagramSet DiagramSet { [DebuggerStepThrough] get { return m_DiagramSet; } }

        public int ParentDiagram { [DebuggerStepThrough] get { return m_ParentDiagram; } }

        /// <summary>
        /// Unlike the object lists, this returns the live list, so changes made by callers reach
        /// this diagram.
        /// </summary>
        public List<int> ChildDiagrams { [DebuggerStepThrough] get { return m_ChildDiagrams; } }

        /// <summary>
        /// Resolved through the diagram set on every call, passing the stored DeviceAccess.
        /// </summary>
        public DeviceAccess DeviceAccess { [DebuggerStepThrough] get { return m_DiagramSet.GetDeviceAccess(m_DeviceAccess); } }
        public IRAAcquisitionUpdate AcquisitionUpdate { [DebuggerStepThrough] get { return m_DiagramSet.GetAcquisitionUpdate(m_DeviceAccess); } }

        /// <summary>
        /// Sizes a buffer from stream.Length, reads into it with a single Read call and appends the
        /// bytes to whatever the saved background already holds.
        /// </summary>
        internal void SetBackgroundImage(Stream stream)
        {
            byte[] b = new byte[stream.Length];
            stream.Read(b, 0, b.Length);
            m_SavedBackground.Write(b, 0, b.Length);
        }

        bool m_bHandleUpdates = false;
        public bool HandleUpdates
        {
            [DebuggerStepThrough]
            get { return m_bHandleUpdates; }
            set
            {
                // Setting true always pushes to every object, even when already true; setting
                // false pushes only on a change, so false to false touches no object.
                if (m_bHandleUpdates != value || value)
                {
                    foreach (IDiagramObjDoc obj in m_DiagramObjects)
                    {
                        obj.HandleUpdates = value;
                    }
                }
                m_bHandleUpdates = value;
            }
        }
        #endregion

        #region Methods


        /// <summary>
        /// Gets a list of all the diagram objects that the parameter is associated with.
        /// </summary>
        /// <param name="parameter">The parameter to find.</param>
        /// <returns>The diagram objects</returns>
        public List<DiagramObjectID> GetObjectsUsingParameter(ParameterID parameter)
        {
            // Only an object's own parameters count here, because false is passed for sub-objects;
            // each match becomes an ID built from this diagram's port, number and the object's
            // DrawObjectID.
            List<DiagramObjectID> obj = new List<DiagramObjectID>();

            foreach (IDiagramObjDoc diag in m_DiagramObjects)
            {
                List<ParameterID> paramIDs = diag.GetUsedParameters(false);
                if (paramIDs.Contains(parameter))
                {
                    obj.Add(new DiagramObjectID(DeviceAccess, Port, this.DiagramNumber, diag.DrawObjectID));
                }
            }

            return obj;
        }

        /// <summary>
        /// Gets a list of all the parameters this diagram objects uses.
        /// </summary>
        /// <returns>A list of the parameter ids</returns>
        public List<ParameterID> GetUsedParameters(bool IncludeSubObjects)
        {
            // Results are concatenated, so a parameter used by two objects appears twice.
            List<ParameterID> ids = new List<ParameterID>();
            foreach (IDiagramObjDoc diag in m_DiagramObjects)
            {
                ids.AddRange(diag.GetUsedParameters(IncludeSubObjects));
            }

            return ids;
        }

        #endregion

   

        private void OnUnscaledBackgroundChanged(EventArgs e)
        {
            // The event is raised through ThreadInvoker.InvokeEvent rather than invoked directly.
            ThreadInvoker.InvokeEvent(UnscaledBackgroundChanged, this, e);
        }

        private void IDiagramObjDoc_UpdatingParametersChanged(object sender, EventArgs e)
        {
            // Receives UpdatingParametersChanged from the link-parameter, contact and
            // show-diagram-button objects subscribed while the Data stream is loaded.
            throw new Exception("The method or operation is not implemented.");
        }
    }
}
