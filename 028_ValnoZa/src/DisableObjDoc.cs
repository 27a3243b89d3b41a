/*
 * Keeps the parameter settings a diagram object reads from its archive and ties the object to its
 * owning diagram's acquisition updates. Deserialize reads the base drawing data first and then
 * this class's fields, leaving the reader positioned for a derived class to read its own fields.
 * HandleUpdates attaches or detaches the virtual update handler, empty here, on the owner's
 * AcquisitionUpdate. Location changes and the other notices go out as events through
 * ThreadInvoker.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using ZenmeTro;

namespace ValnoZa
{
    /// <summary>
    /// Base of the diagram objects that show a drive parameter: reads the parameter settings
    /// shared by links, contacts and diagram buttons, and hands the acquired values on to the
    /// derived documents while its diagram handles updates.
    /// </summary>
    public class DisableObjDoc : CDrawObj, IDisableObjDoc
    {
        internal int m_DDO_ParameterNumber;
        /// <summary>
        /// Holds -1 until Deserialize reads the stored bit.
        /// </summary>
        internal int m_DDO_ParameterBit = -1;
        internal int m_DDO_DisplayParameterMode;
        internal bool m_DDO_UseConditionalParms;
        /// <summary>
        /// Starts empty, and each Deserialize call appends the conditional parameters it reads.
        /// </summary>
        internal List<SCondParameter> m_DDO_CondParams = new List<SCondParameter>();

        private DiagramDoc m_DiagramDocOwner;
        private Point m_UnscaledLocation;
        private bool m_bHandleUpdates;

        protected internal DisableObjDoc(DiagramDoc diagramDocOwner, int nDrawObjID)
        {
            m_DiagramDocOwner = diagramDocOwner;
            DrawObjectID = nDrawObjID;
        }

        public IDiagramDoc DiagramDocOwner { get { return m_DiagramDocOwner; } }

        public int DrawObjectID { get; set; }

        public bool Enabled { get { return true; } }

        public Point UnscaledLocation
        {
            get { return m_UnscaledLocation; }
            // LocationChanged is raised only on a real change. Loading an object placed at (0, 0)
            // raises nothing, because the field starts as Point.Empty.
            protected set
            {
                if (m_UnscaledLocation == value)
                    return;
                m_UnscaledLocation = value;
                ThreadInvoker.InvokeEvent(LocationChanged, this, new EventArgs());
            }
        }

        public virtual bool HandleUpdates
        {
            get { return m_bHandleUpdates; }
            set
            {
                IRAAcquisitionUpdate acq = DiagramDocOwner.AcquisitionUpdate;
                if (acq != null)
                {
                    // Removing the handler first means that setting true twice still leaves one
                    // subscription. Removing a handler that was never added does nothing.
                    acq.ParametersUpdate -= AcquisitionUpdate_ParametersUpdate;
                    if (value)
                        acq.ParametersUpdate += AcquisitionUpdate_ParametersUpdate;
                }
                // The flag is stored even when the owner has no AcquisitionUpdate; in that case no
                // handler is attached.
                m_bHandleUpdates = value;
            }
        }

        public virtual bool ParametersUpdated_Handled { get { return true; } }

        public virtual List<ParameterID> GetUsedParameters(bool IncludeSubObjects)
        {
            // Returns a new empty list on every call, whatever IncludeSubObjects is. The method is
            // virtual so that a derived document can report the parameters it uses.
            return new List<ParameterID>();
        }

        /// <summary>
        /// After the drawing fields: parameter number, bit, display mode, the use-conditions flag
        /// and the counted list of conditional parameters.
        /// </summary>
        public override void Deserialize(CArchive archive, BinaryReader reader)
        {
            base.Deserialize(archive, reader);
            // This runs after base.Deserialize has read the position, so LocationChanged carries
            // the loaded location.
            UnscaledLocation = Position.Location;
            // The reads follow a fixed order after the base data. ShowDiagramButtonDoc reads its
            // diagram number right after the conditional list, so adding or moving a read here
            // misaligns every derived read.
            m_DDO_ParameterNumber = reader.ReadInt32();
            m_DDO_ParameterBit = reader.ReadInt32();
            m_DDO_DisplayParameterMode = reader.ReadInt32();
            m_DDO_UseConditionalParms = reader.ReadInt32() != 0;
            // The count is read in the archive's own encoding; a count of 0 reads no entries.
            for (ulong n = archive.ReadCount(reader); n > 0; n--)
            {
                SCondParameter scc = new SCondParameter();
                scc.Deserialize(archive, reader);
                m_DDO_CondParams.Add(scc);
            }
        }

        protected virtual void AcquisitionUpdate_ParametersUpdate(object sender, Parameters_ValIDEventArgs e)
        {
        }

        public event EventHandler<EnableChangeEventArgs> EnabledChanged;
        public event EventHandler<EventArgs> LocationChanged;
        public event EventHandler<EventArgs> UpdatingParametersChanged;
        public event EventHandler<EventArgs> ParametersRead_HandledChanged;

        protected virtual void OnUpdatingParametersChanged(EventArgs e)
        {
            ThreadInvoker.InvokeEvent(UpdatingParametersChanged, this, e);
        }

        protected virtual void OnParametersRead_HandledChanged(EventArgs e)
        {
            ThreadInvoker.InvokeEvent(ParametersRead_HandledChanged, this, e);
        }
    }
}
