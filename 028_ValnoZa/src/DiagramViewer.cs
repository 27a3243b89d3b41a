/*
 * Hosts one Diagram control per diagram document of a DiagramSet, keeps them hidden, and shows
 * only the one the set selects. It follows the set through its AfterSelect, DiagramsAdded and
 * DiagramsRemoved events, and builds a control for every node in each tree. A background STA
 * thread then initializes the diagrams and folds their largest minimum scaling into m_ZoomScale.
 * The scale applied to the visible diagram is m_ZoomCurrent times m_ZoomScale. Before any zoom or
 * diagram switch, the point under m_ZoomFocus is saved per diagram number in diagram coordinates
 * and afterwards scrolled back to the viewer center. Left-drag pans the view; Ctrl+wheel and the
 * zoom, plus and minus keys zoom it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.ComponentModel.Design;

using ZenmeTro;

namespace ValnoZa
{
    // viewer for diagrams
    // Since this control contains other controls, tabindex is ignored
    [Designer(typeof(NoAddDesigner))]
    [DefaultProperty("DiagramSet")]
    [ToolboxBitmap(typeof(DiagramViewer), "DiagramViewer.bmp")]
    public class DiagramViewer : Panel
    {
        internal enum MouseMoveTypes { Default, ClickAndDrag, MiddleButtonPan };
        /// <summary>
        /// Current drag mode; set to ClickAndDrag on a left press and reset to Default by
        /// StopAllMouseActions.
        /// </summary>
        MouseMoveTypes m_MouseMoveType = MouseMoveTypes.Default;

        /// <summary>
        /// Screen position of the left press plus the scroll offset at that moment; OnMouseMove
        /// subtracts the live mouse position from it to get the new scroll offset.
        /// </summary>
        private Point m_MouseDownLocation = new Point();
        /// <summary>
        /// Whether the visible diagram exceeds the client area in width or height, measured on each
        /// mouse press and used only to pick the drag cursor.
        /// </summary>
        bool m_bTooWide, m_bTooHigh;

        private ThreadInvoker m_mainInvoker;

        #region Constructor

        public DiagramViewer()
        {
            // Captures the invoker of the constructing thread.
            m_mainInvoker = ThreadInvoker.Current;
            // Zoom starts at 1, so the unscaled control font is the starting zoom font.
            m_ZoomFont = Font;

            // Set through base because the public AutoScroll below is read-only.
            base.AutoScroll = true;
            // so no flickering from when controls are added in initialization
            DoubleBuffered = true;

            Size = new Size(50, 50);

            // default
            BackColor = Color.White;;
            BorderStyle = BorderStyle.Fixed3D;
        }

        #endregion

        #region Diagram selection

        /// <summary>
        /// Backing field for DiagramSet; when null, the set's handlers are not attached.
        /// </summary>
        private DiagramSet m_DiagramSet = null;
        [DefaultValue(null)]
        public DiagramSet DiagramSet
        {
            set
            {
                // Detaches from the old set first so its events no longer reach this viewer after
                // a swap.
                if (m_DiagramSet != null)
                {
                    m_DiagramSet.AfterSelect -= m_DiagramSet_AfterSelect;
                    m_DiagramSet.DiagramsAdded -= m_DiagramSet_DiagramsAdded;
                    m_DiagramSet.DiagramsRemoved -= m_DiagramSet_DiagramsRemoved;
                }
                // Drops every hosted Diagram, together with its lookup entry and the visible
                // reference, so the new set starts from an empty viewer.
                Controls.Clear();
                m_Diagrams.Clear();
                m_VisibleDiagram = null;

                m_DiagramSet = value;

                if (m_DiagramSet != null)
                {
                    m_DiagramSet.AfterSelect += m_DiagramSet_AfterSelect;
                    m_DiagramSet.DiagramsAdded += m_DiagramSet_DiagramsAdded;
                    m_DiagramSet.DiagramsRemoved += m_DiagramSet_DiagramsRemoved;

                    // Builds one hidden Diagram per node with a document; they are not initialized
                    // here.
                    AddDiagramTree(m_DiagramSet.DiagramRoots);
                }
            }
            [DebuggerStepThrough]
            get
            { return m_DiagramSet; }
        }


        /// <summary>
        /// Removes the control of each removed root and of all its descendants; ids no longer found
        /// in DiagramRoots are skipped.
        /// </summary>
        void m_DiagramSet_DiagramsRemoved(object sender, DiagramSetCollectionChange e)
        {
            foreach (DiagramRootID rootID in e.RootIDs)
            {
                IDiagramTreeNode node = m_DiagramSet.DiagramRoots[rootID];
                if (node != null)
                {
                    RemoveDiagramTree(node);
                }
            }
        }

        /// <summary>
        /// Adds controls for each new root, then initializes them off the UI thread.
        /// </summary>
        void m_DiagramSet_DiagramsAdded(object sender, DiagramSetCollectionChange e)
        {
            foreach (DiagramRootID rootID in e.RootIDs)
            {
                IDiagramTreeNode node = m_DiagramSet.DiagramRoots[rootID];
                if (node != null)
                {
                    // A cancelled add returns before the initialization thread is started, so
                    // roots added before the cancel stay uninitialized.
                    if (DiagramSet.CancelDiagramAdd) 
                        return;
                    AddDiagramTree(node);
                }
            }
            {
                // An STA background thread, so it does not keep the process alive; it receives the
                // change args so only the new roots get initialized.
                Thread thread = new Thread(new ParameterizedThreadStart(InitializeAddedDiagrams));
                thread.SetApartmentState(ApartmentState.STA);
                thread.IsBackground = true;
                thread.Name = "DiagramViewer Init";
                thread.Start(e);
            }
        }

        /// <summary>
        /// Thread body for both DiagramsAdded and InitializeAll. It initializes each listed root
        /// tree, then reapplies the current zoom with the enlarged base scale. CancelInitialization
        /// is checked between steps, and an early return still runs the finally block.
        /// </summary>
        private void InitializeAddedDiagrams(object obj)
        {
            try
            {
                DiagramSetCollectionChange e = obj as DiagramSetCollectionChange;
                // An empty change list does no work, but the finally block still raises
                // InitializeFinished.
                if (m_DiagramSet.DiagramRoots == null || e.RootIDs.Count == 0) return;
                IDiagramTreeNode node;
                SizeF minZoomScale;
                // Starts at (1,1), so the base scale can only grow from this pass, never shrink
                // below 1.
                SizeF overallMinZoom = new SizeF(1,1);
                foreach (DiagramRootID rootID in e.RootIDs)
                {
                    node = m_DiagramSet.DiagramRoots[rootID];
                    if (node != null)
                    {
                        if (CancelInitialization)
                        { return; }
                        minZoomScale = InitializeDiagramTree(node);
                        // Component-wise maximum over all roots, e.g. roots needing (1.2,1.5) and
                        // (1.4,1.1) give (1.4,1.5).
                        overallMinZoom = new SizeF(Math.Max(overallMinZoom.Width, minZoomScale.Width),
                            Math.Max(overallMinZoom.Height, minZoomScale.Height));
                    }
                }
                {
                    double maxZoomScale = m_ZoomScale;
                    // The larger of the two axes becomes one uniform scale; for (1.4,1.5) it is
                    // 1.5. If m_ZoomScale was 1 it becomes 1.5, and if it was already 2 it stays
                    // 2.
                    maxZoomScale = Math.Max(overallMinZoom.Width, overallMinZoom.Height);
                    m_ZoomScale = Math.Max(maxZoomScale, m_ZoomScale);
                    if (CancelInitialization) return;
                    // Goes through OnZoomChanging rather than the Zoom setter, because the setter
                    // returns early when the zoom value is unchanged, and here only the base scale
                    // moved.
                    OnZoomChanging(new ZoomEventArgs(Zoom));
                }
            }
            catch (Exception)
            { }
            finally
            {
                // Raised after success, cancellation or an exception alike, so listeners always
                // learn that the pass is over.
                OnInitizeFinished(new EventArgs());
                DiagramSet.CleanUpDeviceAccessOnCurrentThread();
            }
        }

        /// <summary>
        /// Ends any drag: restores the default cursor and leaves ClickAndDrag mode, so later mouse
        /// moves no longer scroll.
        /// </summary>
        private void StopAllMouseActions()
        {
            Cursor = Cursors.Default;
            m_MouseMoveType = MouseMoveTypes.Default;

        }

        /// <summary>
        /// Switches the visible diagram to the one whose DiagramDoc matches the selection, or to
        /// none when nothing matches or the doc is null.
        /// </summary>
        void m_DiagramSet_AfterSelect(object sender, DiagramSetEventArgs e)
        {
            Diagram newDiagram = null;
            if (e.DiagramDoc != null)
            {
                foreach (Control control in Controls)
                {
                    Diagram diagram = control as Diagram;
                    if (diagram != null && diagram.DiagramDoc == e.DiagramDoc)
                    {
                        newDiagram = diagram;
                        break;
                    }
                }
            }

            // set focus to center of current view
            m_ZoomFocus = new Point(ClientRectangle.Width / 2, ClientRectangle.Height / 2);

            if (m_VisibleDiagram != null)
            {
                // Saves the old diagram's center point at the old zoom before hiding it, so
                // returning to it later restores the same view.
                SaveDiagramPositionAtZoom(m_VisibleDiagram.DiagramDoc.DiagramNumber);
                m_VisibleDiagram.Visible = false;
            }
            m_VisibleDiagram = newDiagram;
            StopAllMouseActions();
            if (m_VisibleDiagram != null)
            {
                m_VisibleDiagram.Visible = true;
                // Each diagram keeps its own scale, so the newly shown one gets the current
                // combined scale and zoom font before the scroll position is computed.
                m_VisibleDiagram.SetZoomScale(
                    new SizeF((float)(m_ZoomCurrent * m_ZoomScale), (float)(m_ZoomCurrent * m_ZoomScale)), m_ZoomFont);
                AutoScrollPosition = GetDiagramPositionAtZoom(m_VisibleDiagram.DiagramDoc.DiagramNumber);            
            }
        }

        /// <summary>
        /// Turns a saved diagram-space point into the scroll offset that puts it at the viewer
        /// center. Example: saved (400,300), zoom 1, base scale 1.5, client 400x300 gives (600-200,
        /// 450-150) = (400,300). A diagram never left before uses (1,1), near its top-left.
        /// </summary>
        private Point GetDiagramPositionAtZoom(int diagramNumber)
        {
            PointF location;
            if (m_DiagramLeaveLocation.ContainsKey(diagramNumber))
            {
                location = m_DiagramLeaveLocation[diagramNumber];
            }
            else
            {
                location = new PointF(1, 1);
            }
       
            // note: scale of 1,1 causes the autoscroll to become visible 1.1999999 causes it to stop. go figure
            Point scrollLocation = new Point((int)(location.X * m_ZoomCurrent * m_ZoomScale - ClientRectangle.Width / 2),
                (int)(location.Y * m_ZoomCurrent * m_ZoomScale - ClientRectangle.Height / 2));
            return scrollLocation;
        }

        /// <summary>
        /// Records, per diagram number, the diagram-space point now under m_ZoomFocus. It must run
        /// before m_ZoomCurrent changes, since the conversion divides by the current scale.
        /// </summary>
        private void SaveDiagramPositionAtZoom(int diagramNumber)
        {
            if (float.IsNaN(m_ZoomFocus.X) || float.IsNaN(m_ZoomFocus.Y))
            {
                // happens when tree view pops up in main form
                m_ZoomFocus = new PointF(ClientRectangle.Width / 2, ClientRectangle.Height / 2);
            }
            // A later GetDiagramPositionAtZoom centers this point, so a zoom aimed at the pointer
            // moves that spot to the viewer center.
            PointF diagramPosition = this.GetScrollPositionAtPoint(m_ZoomFocus);
            // the point moved to center of diagram viewer, which is center of screen
            if (m_DiagramLeaveLocation.ContainsKey(diagramNumber))
            {
                m_DiagramLeaveLocation[diagramNumber] = diagramPosition;
            }
            else
            {
                m_DiagramLeaveLocation.Add(diagramNumber, diagramPosition);
            }
        }

        /// <summary>
        /// AutoScrollPosition is the negated scroll offset, so subtracting it gives content pixels,
        /// and dividing by the combined scale gives diagram units. Example: scroll (-400,-300),
        /// point (200,150), scale 1.5 gives (400,300). At scale 3 that point maps back to scroll
        /// (1000,750), centered again.
        /// </summary>
        private PointF GetScrollPositionAtPoint(PointF clientPoint)
        {
            PointF diagramPosition;
            Point autoScrollPosition = AutoScrollPosition;
            diagramPosition = new PointF((float)((-autoScrollPosition.X + clientPoint.X) / (m_ZoomCurrent * m_ZoomScale)),
                (float)((-AutoScrollPosition.Y + clientPoint.Y) / (m_ZoomCurrent * m_ZoomScale)));
            return diagramPosition;
        }

        /// <summary>
        /// Finds the control by DiagramID with a linear search of Controls, removes it from both
        /// Controls and m_Diagrams, then recurses into the children.
        /// </summary>
        private void RemoveDiagramTree(IDiagramTreeNode node)
        {
            Diagram diagram = null;
            // find node in tree
            foreach (Control control in Controls)
            {
                Diagram test = control as Diagram;
                if (test != null && test.DiagramDoc.DiagramID == node.DiagramDoc.DiagramID)
                {
                    diagram = test;
                    break;
                }
            }

            if (diagram != null)
            {
                Controls.Remove(diagram);
                m_Diagrams.Remove(diagram.DiagramDoc.DiagramID);
            }

            foreach (DiagramTreeNode childNode in node)
            {
                RemoveDiagramTree(childNode);
            }
        }

        /// <summary>
        /// Creates a hidden Diagram for the node's document if it has one, registers it by
        /// DiagramID, then recurses into the children. Dictionary.Add throws if the same DiagramID
        /// is added twice.
        /// </summary>
        private void AddDiagramTree(IDiagramTreeNode node)
        {
            if (node.DiagramDoc != null)
            {
                Diagram diagram = new Diagram(node.DiagramDoc, this);
                m_Diagrams.Add(diagram.DiagramDoc.DiagramID, diagram);

                // set display if diagram doc present
                diagram.Visible = false;
                Controls.Add(diagram);

            }

            foreach (DiagramTreeNode childNode in node)
            {
                // Checked before each child, so a cancel stops the recursion partway through.
                if (DiagramSet.CancelDiagramAdd) return;
                AddDiagramTree(childNode);
            }
        }

        /// <summary>
        /// Entry point used by the DiagramSet setter; walks every root tree.
        /// </summary>
        private void AddDiagramTree(IDiagramRootCollection roots)
        {
            foreach (IDiagramTreeNode node in roots.Values)
            {
                AddDiagramTree(node);
            }
        }

        /// <summary>
        /// initialize all diagrams under node
        /// </summary>
        /// <param name="node"></param>
        /// <returns></returns>
        private SizeF InitializeDiagramTree(IDiagramTreeNode node)
        {
            // Nodes without a document, or without a registered control, contribute (0,0), so they
            // do not affect the maximum.
            SizeF minZoomScale = new SizeF(0, 0);
            Diagram diagram;
            if (node.DiagramDoc != null && m_Diagrams.TryGetValue(node.DiagramDoc.DiagramID, out diagram))
            {
                if (CancelInitialization) return minZoomScale;
                // Initialize runs before GetMinimumScaling, which is measured against the unzoomed
                // control font.
                diagram.Initialize();
                minZoomScale = diagram.GetMinimumScaling(Font);            
            }

            foreach (DiagramTreeNode childNode in node)
            {
                if (CancelInitialization)
                { return minZoomScale; }
                SizeF childZoomScale = InitializeDiagramTree(childNode);
                // Keeps the component-wise maximum of this node and all its descendants; on cancel
                // the partial maximum so far is returned.
                minZoomScale = new SizeF(Math.Max(minZoomScale.Width, childZoomScale.Width),
                    Math.Max(minZoomScale.Height, childZoomScale.Height));

            }
            return minZoomScale;
        }

        #endregion

        /// <summary>
        /// Hosted diagrams by DiagramID, filled only by AddDiagramTree and used to find the control
        /// to initialize.
        /// </summary>
        private Dictionary<DiagramID, Diagram> m_Diagrams = new Dictionary<DiagramID, Diagram>();
        private Diagram m_VisibleDiagram = null;
        /// <summary>
        /// Last viewed center point per DiagramNumber, in unscaled diagram coordinates so it stays
        /// valid across zoom changes.
        /// </summary>
        private Dictionary<int, PointF> m_DiagramLeaveLocation = new Dictionary<int, PointF>();

        // properties preventing accidental drag and drowp
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public new bool AutoScroll
        { [DebuggerStepThrough] get { return base.AutoScroll; } }

        /// <summary>
        /// Hidden as read-only here, since the viewer's content is its diagrams.
        /// </summary>
        protected new string Text
        { [DebuggerStepThrough] get { return base.Text; } }
        /// <summary>
        /// Both report Enabled, so a disabled viewer reports that it can neither be selected nor
        /// focused.
        /// </summary>
        public bool CanSelect
        { [DebuggerStepThrough] get { return Enabled; } }
        public new bool CanFocus
        { [DebuggerStepThrough] get { return Enabled; } }

        #region Zooming
     
        /// <summary>
        /// Control font scaled by m_ZoomCurrent and passed to the visible diagram with each scale
        /// change.
        /// </summary>
        private Font m_ZoomFont;
        /// <summary>
        /// Client point to keep in view on the next zoom or switch; NaN means "not set", and the
        /// viewer center is used instead.
        /// </summary>
        private PointF m_ZoomFocus = new PointF(float.NaN, float.NaN);
        /// <summary>
        /// Base scale from initialization; the effective scale is m_ZoomCurrent * m_ZoomScale.
        /// </summary>
        private double m_ZoomScale = 1;
        private double m_ZoomCurrent = 1;
        /// <summary>
        /// Step factor: two ZoomIn calls double the zoom, e.g. 1 to 1.414 to 2.
        /// </summary>
        private double m_ZoomChange = Math.Sqrt(2);
        private double m_ZoomMax = 2;
        public event EventHandler<ZoomEventArgs> ZoomChanged;
        private double m_ZoomMin = .5;

        // volatile should prevent read/writes from being optimized
        private volatile bool m_bCancelInit = false;
        [Browsable(false)]
        public bool CancelInitialization
        { [DebuggerStepThrough] get { return m_bCancelInit; } [DebuggerStepThrough] set { m_bCancelInit = value; } }

        [Browsable(false)]
        public double ZoomMax
        { [DebuggerStepThrough] get { return m_ZoomMax; } }
        [Browsable(false)]
        public double ZoomMin
        { [DebuggerStepThrough] get { return m_ZoomMin; } }

        [Browsable(false)]
        public double Zoom
        {
            [DebuggerStepThrough]
            get { return m_ZoomCurrent; }
            // Only clamps and forwards the value; m_ZoomCurrent is updated later in
            // DoOnZoomChanging.
            set
            {
                // limit zoom range
                value = Math.Min(value, ZoomMax);
                // Range is [0.5, 2]; a ZoomIn from 1.414 yields about 2.0000000000000004, which is
                // clamped to exactly 2.
                value = Math.Max(value, ZoomMin);

                // no change
                if (m_ZoomCurrent == value) return;

                // set focus to center if necessary
                if (float.IsNaN(m_ZoomFocus.X) || float.IsNaN(m_ZoomFocus.Y))
                 {
                    // happens when tree view pops up in main form
                     m_ZoomFocus = new PointF(ClientRectangle.Width / 2, ClientRectangle.Height / 2);
                 }
                OnZoomChanging(new ZoomEventArgs(value));
            }
        }

        /// <summary>
        /// The 0.1% margin absorbs floating error, so a zoom of 1.9999999 still counts as at the
        /// maximum (1.998 threshold, and 0.5005 for CanZoomOut).
        /// </summary>
        public bool CanZoomIn()
        { return Zoom < ZoomMax * .999; }
        public bool CanZoomOut()
        { return Zoom > ZoomMin * 1.001; }

        #endregion

        #region Mouse handling

        #endregion

        #region Event handling

        public event EventHandler<System.EventArgs> InitializeFinished;

        /// <summary>
        /// DoOnZoomChanging sets control properties and may be reached from the initialization
        /// thread, so it is handed to the DiagramSet's ThreadInvoker rather than called directly.
        /// The TimeSpan passed is three minutes.
        /// </summary>
        protected virtual  void OnZoomChanging(ZoomEventArgs zoomEventArgs)
        {
            DiagramSet.ThreadInvoker.TryThreadInvoke(new TimeSpan(0,3,0),new ZoomChangeDel(DoOnZoomChanging),zoomEventArgs);
        }
        private delegate void ZoomChangeDel(ZoomEventArgs zoomEventArgs);
        /// <summary>
        /// Applies a zoom in this order: save the focus point at the old scale, change the zoom and
        /// font, rescale the visible diagram, scroll the saved point to the center, notify, then
        /// clear the focus.
        /// </summary>
        private void DoOnZoomChanging(ZoomEventArgs zoomEventArgs)
        {
            UseWaitCursor = true;
            try
            {
                if (m_VisibleDiagram != null)
                {
                    SaveDiagramPositionAtZoom(m_VisibleDiagram.DiagramDoc.DiagramNumber);
                }
                m_ZoomCurrent = zoomEventArgs.Zoom;
                // A new font derived from the control font, e.g. 8.25pt at zoom 2 becomes 16.5pt.
                m_ZoomFont = new Font(Font.Name, (float)(Font.Size * m_ZoomCurrent));
                if (m_VisibleDiagram != null)
                {
                    m_VisibleDiagram.SetZoomScale(
                    new SizeF((float)(m_ZoomCurrent * m_ZoomScale), (float)(m_ZoomCurrent * m_ZoomScale)), m_ZoomFont);
                    AutoScrollPosition = GetDiagramPositionAtZoom(m_VisibleDiagram.DiagramDoc.DiagramNumber);
                }
                ThreadInvoker.InvokeEvent<ZoomEventArgs>(ZoomChanged, this, zoomEventArgs);
                // Cleared so the next zoom without an explicit focus uses the viewer center.
                m_ZoomFocus = new PointF(float.NaN, float.NaN);
            }
            finally
            {
                UseWaitCursor = false;
                // Repaints the viewer and its children even if an exception escaped.
                Invalidate(true);
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (m_VisibleDiagram != null)
            {
                // Panning is only useful along axes where the diagram is larger than the viewport,
                // which decides the cursor below.
                m_bTooWide = m_VisibleDiagram.Bounds.Width > ClientRectangle.Width;
                m_bTooHigh = m_VisibleDiagram.Bounds.Height > ClientRectangle.Height;

                if (e.Button == MouseButtons.Left)
                {
                    StopAllMouseActions();
                    m_MouseMoveType = MouseMoveTypes.ClickAndDrag;
                    // show proper cursor
                    if (m_bTooWide && m_bTooHigh)
                    {
                        Cursor = Cursors.SizeAll;
                    }
                    else if (m_bTooHigh)
                    {
                        Cursor = Cursors.SizeNS;
                    }
                    else if (m_bTooWide)
                    {
                        Cursor = Cursors.SizeWE;
                    }
                    else
                    {
                        Cursor = Cursors.Default;
                    }


                    // MousePosition is in screen coordinates; subtracting the negated
                    // AutoScrollPosition adds the scroll offset. Example: press at (500,400) with
                    // scroll (-100,-50) stores (600,450).
                    m_MouseDownLocation = new Point(MousePosition.X - AutoScrollPosition.X, MousePosition.Y - AutoScrollPosition.Y);
                }
            }
            Invalidate();
        }


        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            // Checked with a bitwise test so the drag also ends when other buttons are part of the
            // release.
            if ((e.Button & MouseButtons.Left) != 0)
            {
                StopAllMouseActions();
            }
        }

        /// <summary>
        /// Leaving the control or losing focus ends a drag, so the release of the button is not
        /// needed to stop it.
        /// </summary>
        protected override void OnLeave(EventArgs e)
        {
            base.OnLeave(e);
            StopAllMouseActions();
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            StopAllMouseActions();
        }

        /// <summary>
        /// Drags only while the left button alone is held and a drag started here. Continuing the
        /// example above, moving to (480,400) sets scroll (120,50), 20 pixels further right, so the
        /// content follows the pointer.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            Point position = MousePosition;

            // perform drag
            if (MouseButtons == MouseButtons.Left && m_MouseMoveType == MouseMoveTypes.ClickAndDrag)
            {
                AutoScrollPosition = new Point(m_MouseDownLocation.X - position.X, m_MouseDownLocation.Y - position.Y);
                // Repaints at once so the drag tracks the pointer smoothly.
                Update();
            }
           
        }

        /// <summary>
        /// Ctrl+wheel zooms around the pointer and skips the base call, so the view does not also
        /// scroll; a plain wheel scrolls as usual.
        /// </summary>
        protected override void OnMouseWheel(MouseEventArgs e)
        {
            if ((ModifierKeys & Keys.Control) == Keys.Control)
            {
                if (e.Delta > 0)
                {
                    m_ZoomFocus = new Point(e.X, e.Y);
                    ZoomIn();
                }
                else
                {
                    m_ZoomFocus = new Point(e.X, e.Y);
                    ZoomOut();
                }
            }
            else
            {
                base.OnMouseWheel(e);
            }
        }

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }

        /// <summary>
        /// Escape cancels a drag. The zoom key zooms in and Ctrl+zoom key zooms out; keypad plus
        /// and minus zoom without modifiers. All of these zoom about the viewer center.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                StopAllMouseActions();
            }
            if (!e.SuppressKeyPress)
            {
                if (e.KeyCode == Keys.Zoom)
                {
                    if (e.Modifiers == Keys.Control)
                    {
                        m_ZoomFocus = new Point(ClientRectangle.Width / 2, ClientRectangle.Height / 2);
                        ZoomOut();
                    }
                    else if (e.Modifiers == Keys.None)
                    {
                        m_ZoomFocus = new Point(ClientRectangle.Width / 2, ClientRectangle.Height / 2);
                        ZoomIn();
                    }
                    e.Handled = true;
                }
                else if (e.KeyCode == Keys.Add && e.Modifiers == Keys.None)
                {
                    m_ZoomFocus = new Point(ClientRectangle.Width / 2, ClientRectangle.Height / 2);
                    ZoomIn();
                    e.Handled = true;
                }
                else if (e.KeyCode == Keys.Subtract && e.Modifiers == Keys.None)
                {
                    m_ZoomFocus = new Point(ClientRectangle.Width / 2, ClientRectangle.Height / 2);
                    ZoomOut();
                    e.Handled = true; 
                }
            }
            base.OnKeyDown(e);
        }

        /// <summary>
        /// Scans from the end so RemoveAt does not shift controls that are still to be checked;
        /// only Diagram and PanCursorControl children are kept.
        /// </summary>
        protected override void OnControlAdded(ControlEventArgs e)
        {
            // remove anything that's not a Diagram
            for (int i = Controls.Count - 1; i >= 0; i--)
            {
                if (!(Controls[i] is Diagram) && !(Controls[i] is PanCursorControl))
                {
                    Controls.RemoveAt(i);
                }
            }
        }

        #endregion

        protected override void OnScroll(ScrollEventArgs se)
        {
            // update to correct artifact drawing
            base.OnScroll(se);
            // Repaints immediately after scrolling so the newly exposed area is drawn without a
            // lag.
            Update();
        }


        /// <summary>
        /// Selects the diagram that owns the control, built from the control ID's DeviceAccess,
        /// Port and Diagram, then asks the visible diagram to focus it. Returns false for a null ID
        /// or a failed selection.
        /// </summary>
        public bool FocusOnDiagramControl(DiagramObjectID controlID)
        {
            if (controlID == null) return false;
            if (!DiagramSet.SetSelectedDiagramID(new DiagramID(controlID.DeviceAccess, controlID.Port, controlID.Diagram)))
                return false;
            return m_VisibleDiagram.FocusOnControl(controlID);
        }

        /// <summary>
        /// Initializes every current root on a background thread. The keys are copied into a list
        /// first, so the thread works on a snapshot of the roots.
        /// </summary>
        public void InitializeAll()
        {
            if (DiagramSet.DiagramRoots.Keys.Count == 0) return;
            List<DiagramRootID> rootKeys = new List<DiagramRootID>(DiagramSet.DiagramRoots.Keys);
            Thread thread = new Thread(new ParameterizedThreadStart(InitializeAddedDiagrams));
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Name = "DiagramViewer Init";
            DiagramSetCollectionChange change = new DiagramSetCollectionChange(rootKeys);
            thread.Start(change);
        }


        #region IZoom Members

        /// <summary>
        /// Increase the zoom by the square root of zoom per change
        /// </summary>
        public void ZoomIn()
        {
            // Goes through the Zoom setter, so the result is clamped and an unchanged value does
            // nothing.
            Zoom *= m_ZoomChange;
        }

        /// <summary>
        /// Decrease the zoom by the square root of zoom per change
        /// </summary>
        public void ZoomOut()
        {
            Zoom /= m_ZoomChange;
        }

        /// <summary>
        /// Set zoom to 1
        /// </summary>
        public void ZoomDefault()
        {
            Zoom = 1;
        }
        #endregion

        #region Thread hack job functions
        /// <summary>
        /// Called from the initialization thread's finally block; the event is raised through
        /// ThreadInvoker.InvokeEvent.
        /// </summary>
        protected virtual void OnInitizeFinished(EventArgs e)
        {
            ThreadInvoker.InvokeEvent<EventArgs>(InitializeFinished, this, e);
        }
        #endregion
        [System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags = System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)]
        protected override void WndProc(ref Message m)
        {
            // controlling the mouse scorlling on this control 

            base.WndProc(ref m);

            // A WM_HSCROLL carries a scroll-bar control handle in LParam when it comes from a
            // child scroll bar. Replaying it with LParam zero makes this window also treat it as
            // its own horizontal scroll bar.
            if (m.Msg == WindowsMessages.WM_HSCROLL && m.LParam != IntPtr.Zero)
            {
                //happens whn scrolling over another control from scroll way
                Message m2 = new Message();
                m2.Msg = WindowsMessages.WM_HSCROLL;
                m2.LParam = IntPtr.Zero;// assume this is some derived control passing the scroll message to the container
                m2.WParam = m.WParam;
                m2.HWnd = m.HWnd;
                WndProc(ref m2);
            }
        }
    }
    /// <summary>
    /// Win32 window message identifiers; only WM_HSCROLL is a constant, and it is the one used in
    /// WndProc.
    /// </summary>
    class WindowsMessages
    {
        public const int WM_HSCROLL = 0x0114;
        public static int WM_MOUSEMOVE = 0x0200;
        public static int WM_LBUTTONDOWN = 0x0201;
        public static int WM_LBUTTONUP = 0x0202;
        public static int WM_LBUTTONDBLCLK = 0x0203;
        public static int WM_RBUTTONDOWN = 0x0204;
        public static int WM_RBUTTONUP = 0x0205;
        public static int WM_RBUTTONDBLCLK = 0x0206;
        public static int WM_MBUTTONDOWN = 0x0207;
        public static int WM_MBUTTONUP = 0x0208;
        public static int WM_MBUTTONDBLCLK = 0x0209;
    }

    /// <summary>
    /// Design-time support for the viewer: refusing every drag-over keeps designers from dropping
    /// controls onto it.
    /// </summary>
    public class NoAddDesigner : System.Windows.Forms.Design.ControlDesigner
    {
        protected override void OnDragOver(DragEventArgs de)
        {
            de.Effect = DragDropEffects.None;
        }
    }


#region .NET 2.0 definitions

    /// <summary>
    /// Carries the requested zoom factor to OnZoomChanging and to ZoomChanged listeners.
    /// </summary>
    [DebuggerStepThrough]
    public class ZoomEventArgs : EventArgs
    {
        private double m_zoom;
        public double Zoom { get { return m_zoom; } }

        public ZoomEventArgs(double zoom)
        {
            m_zoom =zoom;
        }
    }

    /// <summary>
    /// Transparent fixed-size panel that paints a cursor image; OnControlAdded allows it as a child
    /// of the viewer.
    /// </summary>
    [DebuggerStepThrough]
    class PanCursorControl : Panel
    {
        public PanCursorControl()
        {
            SetStyle(
                    System.Windows.Forms.ControlStyles.FixedWidth | 
                    System.Windows.Forms.ControlStyles.FixedHeight | 
                    ControlStyles.AllPaintingInWmPaint, true);
            BackColor = Color.Transparent;
        }

        private Cursor m_CursorType = Cursors.Default;
        public Cursor CursorType
        {
            get { return m_CursorType; }
            // A null value is ignored. A non-default cursor also resizes the panel to the cursor's
            // size, while Cursors.Default leaves the size unchanged.
            set { if (value == null) return; m_CursorType = value; 
                if (m_CursorType != Cursors.Default) Size = m_CursorType.Size; }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // Draws the chosen cursor scaled into the whole client area.
            m_CursorType.Draw(e.Graphics, ClientRectangle);
        }
    }
#endregion

}
