/*
 * A Windows Forms control that hosts one main Graph, a horizontal and a vertical scroll bar and a
 * vertical zoom track bar. It lays them out inside the client area, leaving optional margins where
 * it paints axis labels beside and below the graph. Most curve, point list, scale and undo calls
 * are handed straight to the main Graph. TileGraph switches between that single graph and a stack
 * of child graphs, each built from the main one for a group of object ids. Scale changes in any
 * graph, resizes and visibility changes lead back to UpdateDisplayItems or Invalidate, so OnPaint
 * redraws the labels from the graphs' current ticks. Moving the zoom bar picks an entry from an
 * index-based range array, and the number of digits in that entry can widen the label margins.
 */
namespace SylaTec
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public class ChartControl : Control
    {
        /// <summary>
        /// Backing flag for Show_GraphScale; when true, UpdateDisplayItems reserves left and bottom
        /// margins for the labels that OnPaint draws.
        /// </summary>
        private bool m_bShow_GraphScale = false;
        /// <summary>
        /// True while the tiled child graphs are shown in place of m_Graph; each TileGraph call
        /// flips it.
        /// </summary>
        private bool m_bGraphsTiled = false;
        /// <summary>
        /// Keeps the requested zoom bar visibility, because TileGraph hides the bar while tiled and
        /// restores it from this flag afterwards.
        /// </summary>
        private bool m_bShow_ZoomTrackBar = false;
        /// <summary>
        /// Left margin in pixels for y labels when the scale is shown; UpdateZoomMargin resets it
        /// to 20, 30, 40 or 60.
        /// </summary>
        private int m_Xscale_Margin = 40;
        /// <summary>
        /// Bottom margin for x labels; UpdateZoomMargin always sets it equal to the x margin.
        /// </summary>
        private int m_Yscale_Margin = 20;
        /// <summary>
        /// Width of each scroll bar; TileGraph also uses it as the strip left above each tile for
        /// its title banner.
        /// </summary>
        private int m_scrollbarWidth = 17;
        private int[] m_ZoomRange = null; //used to specify the acceptable ranges that this chart can zoom in and out of
        /// <summary>
        /// Band chosen by UpdateZoomMargin from the digit count of the current zoom value; the zoom
        /// handler compares it before and after a step to decide whether layout must be redone.
        /// </summary>
        private ZoomMargin m_zoomMargin;
        /// <summary>
        /// Extra zoom arrays keyed by object id; AddCustomZoomRange only stores arrays whose length
        /// matches m_ZoomRange.
        /// </summary>
        private Dictionary<string, int[]> m_CustomZoomRanges = new Dictionary<string, int[]>();
        //the Origin of the screen when drawing is (0,0)
        private PointF m_Origin = new PointF(0, 0);
        /// <summary>
        /// Child graphs created by the first TileGraph call, one per id group, indexed in parallel
        /// with graph_titles.
        /// </summary>
        private List<Graph> graphs = new List<Graph>();
        /// <summary>
        /// Banner texts; OnPaint reads entry i for graphs[i], so there must be at least as many
        /// titles as tiles.
        /// </summary>
        private List<string> graph_titles = new List<string>();

        /// <summary>
        /// Creates the child controls, turns on double-buffered user painting so the labels drawn
        /// in OnPaint do not flicker, adds the children, lays them out and then relays the main
        /// graph's events.
        /// </summary>
        public ChartControl()
        {
            this.InitializeComponent();

            // ResizeRedraw repaints the whole control on every resize, so the label margins are
            // redrawn at their new sizes.
            this.SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw |
                                 ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
            this.Controls.Add(this.m_hScrollBar);
            this.Controls.Add(this.m_vScrollBar);
            this.Controls.Add(this.m_ZoomTrackBar);
            this.Controls.Add(this.m_Graph);
            
            // With Show_GraphScale still false, this first layout places the graph at the top-left
            // corner with no label margins.
            this.UpdateDisplayItems();

            this.m_Graph.OnGraphScaleChangeEvent += new Graph.GraphScaleChangeEventHandler(m_Graph_OnGraphScaleChangeEvent);
            this.m_Graph.OnMouseLocationChangeEvent += new Graph.MouseLocationChangeEventHandler(m_Graph_OnMouseLocationChangeEvent);
        }

        #region MouseEvent System

        /// <summary>
        /// Event data for OnMouseLocationChangeEvent, carrying the location taken from a Graph's
        /// own mouse event.
        /// </summary>
        public class MouseLocationEventArgs : EventArgs
        {
            private PointF location;
            public MouseLocationEventArgs(PointF point)
            {
                this.location = point;
            }
            public PointF Location { get { return this.location; } set { this.location = value; } }
        }
        public delegate void MouseLocationChangeEventHandler(object obj, MouseLocationEventArgs e);

        /// <summary>
        /// this raises custom events for MouseLocationEvents
        /// to add to this event, in the subscriber use (e.g in InitGraph)
        ///  `m_ChartControl.OnMouseLocationChangeEvent+= new ChartControl.MouseLocationChangeEventHandler(functionName)`
        ///  - can also use -= to unsubscribe from this event
        /// NOTE: this event system is necessary because the MouseLocation event doesnt return a graph object (it only returns screen x and y coords)
        /// </summary>
        public event MouseLocationChangeEventHandler OnMouseLocationChangeEvent;

        #endregion

        #region Events
        /// <summary>
        /// Relays mouse locations from m_Graph and from every tile, rewrapping them in this
        /// control's args type so subscribers deal only with ChartControl.
        /// </summary>
        private void m_Graph_OnMouseLocationChangeEvent(object obj, Graph.MouseLocationEventArgs e)
        {
            this.RaiseMouseLocationChangeEvent(e.Location);
        }

        /// <summary>
        /// Runs when any graph reports a scale change. In tiled mode each visible tile is asked to
        /// update its scales, and the whole control is then invalidated because the labels painted
        /// in OnPaint depend on those scales.
        /// </summary>
        private void m_Graph_OnGraphScaleChangeEvent(object obj, EventArgs e)
        {
            if (this.Tiled)
            {
                foreach (Graph g in this.graphs)
                {
                    if (g.Visible)
                    {
                        g.UpdateScales();
                    }
                }
            }
            this.Invalidate();
        }

        /// <summary>
        /// The delegate is copied to a local before the null check, so an unsubscribe between the
        /// check and the call cannot leave a null to invoke.
        /// </summary>
        public void RaiseMouseLocationChangeEvent(PointF pt)
        {
            MouseLocationChangeEventHandler h = OnMouseLocationChangeEvent;
            MouseLocationEventArgs args = new MouseLocationEventArgs(pt);
            if (h != null)
            {
                h(this, args);
            }
        }

        /// <summary>
        /// On resize, graphs are marked to recalculate their scales at the next paint. In tiled
        /// mode this covers every tile, hidden ones included. The layout is then rebuilt for the
        /// new client size.
        /// </summary>
        private void Chart_SizeChanged(object sender, System.EventArgs e)
        {
            if (this.Tiled)
            {
                foreach (Graph g in graphs)
                {
                    g.RecalculateScaleOnPaint();
                }
            }
            else
            {
                this.m_Graph.RecalculateScaleOnPaint();
            }
            this.UpdateDisplayItems();
        }

        /// <summary>
        /// Passes the signed change in bar position; moving from 50 to 53 scrolls the graph by +3.
        /// </summary>
        private void m_hScrollBar_Scroll(object sender, System.Windows.Forms.ScrollEventArgs e)
        {
            this.m_Graph.HScroll(e.NewValue - e.OldValue);
        }

        /// <summary>
        /// The sign is the reverse of the horizontal handler: moving the bar from 50 to 53 passes
        /// -3.
        /// </summary>
        private void m_vScrollBar_Scroll_1(object sender, System.Windows.Forms.ScrollEventArgs e)
        {
            this.m_Graph.VScroll(e.OldValue - e.NewValue);
        }

        #endregion

        #region Helper Functions
        
        /// <summary>
        /// if tiled, returns true
        /// </summary>
        public bool Tiled
        {
            get
            {
                return this.m_bGraphsTiled;
            }
            // Setting this only changes the flag; it neither shows the tiles nor redoes layout,
            // which TileGraph does itself.
            set
            {
                this.m_bGraphsTiled = value;
            }
        }
        
        /// <summary>
        /// this controls weather the zoomtrackbar is seen
        /// </summary>
        public bool Show_ZoomTrackBar
        {
            // Reads the track bar's live Visible state, so while tiled it returns false even when
            // m_bShow_ZoomTrackBar is true.
            get
            {
                return this.m_ZoomTrackBar.Visible;
            }
            set
            {
                this.m_ZoomTrackBar.Visible = value;
                this.m_bShow_ZoomTrackBar = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// this controls weather the hscrollbar is seen
        /// </summary>
        public bool Show_hScrollBar
        {
            get
            {
                return this.m_hScrollBar.Visible;
            }
            // Layout is rerun because the main graph's height depends on whether this bar takes
            // m_scrollbarWidth pixels at the bottom.
            set
            {
                this.m_hScrollBar.Visible = value;
                this.UpdateDisplayItems();
            }
        }

        /// <summary>
        /// this controls weather the vscrollbar is seen
        /// </summary>
        public bool Show_vScrollBar
        {
            get
            {
                return this.m_vScrollBar.Visible;
            }
            // Layout is rerun because the main graph's width depends on whether this bar takes
            // m_scrollbarWidth pixels on the right.
            set
            {
                this.m_vScrollBar.Visible = value;
                this.UpdateDisplayItems();
            }
        }

        /// <summary>
        /// use to paint the x and y scales on the graph
        /// </summary>
        public bool Show_GraphScale
        {
            get
            {
                return this.m_bShow_GraphScale;
            }
            // Layout is rerun to add or remove the left and bottom label margins.
            set
            {
                this.m_bShow_GraphScale = value;
                this.UpdateDisplayItems();
            }
        }

        /// <summary>
        /// Click-to-add is set up on the main graph only; while tiled the call is ignored and the
        /// current setting stays.
        /// </summary>
        public void SetAddNewPointActive(string obj_id, bool active)
        {
            if (this.Tiled)
            {
                return;
            }
            else
            {
                this.m_Graph.AddNewPointObjectID = obj_id;
                this.m_Graph.AddNewPointActive = active;
            }
        }

        public bool AddNewPointActive
        {
            get
            {
                return this.m_Graph.AddNewPointActive;
            }
        }

        /// <summary>
        /// Checks whether the id exists by calling GetPointList and treating any exception as
        /// absent; only the main graph is searched.
        /// </summary>
        public bool ContainsPointList(string obj_id)
        {
            try
            {
                Graph.PointList l = this.m_Graph.GetPointList(obj_id);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        
        /// <summary>
        /// Looks only in m_Graph; OnPaint uses this for tiles too, so curve names listed by a tile
        /// are resolved against the main graph.
        /// </summary>
        public Graph.Curve getCurve(string obj_id)
        {
            return this.m_Graph.GetCurve(obj_id);
        }

        public Graph.PointList getPointList(string obj_id)
        {
            return this.m_Graph.GetPointList(obj_id);
        }

        /// <summary>
        /// the region of the graph that controls and displays y scales
        /// x value == 0 to the x
        /// </summary>
        /// <returns></returns>
        public RectangleF GetYScaleRegion(Graph graph)
        {
            // The band to the left of the given graph: from x 0 up to one pixel before the graph's
            // left edge, as tall as the graph. A graph at (40, 17) with height 100 gives (0, 17,
            // 39, 100).
            RectangleF rec = new RectangleF(new PointF(0, graph.Location.Y), new SizeF(graph.Location.X - 1, graph.Height));
            return rec;
        }

        /// <summary>
        /// the region of the graph that controls and displays x scales
        /// y value == the start of the height of the graph to the height of the form
        /// x value == xscale_margin to the end of the graph width
        /// </summary>
        /// <returns></returns>
        public RectangleF GetXScaleRegion()
        {
            // Starts at the main graph's height because the graph is always placed at the top of
            // the client area, so its height is its bottom edge. With a control height of 300 and
            // a graph height of 263, the band starts at y 263 and is 300 - 263 - 17 - 1 = 19
            // pixels tall.
            RectangleF rec = new RectangleF(new PointF(this.m_Graph.Location.X, this.m_Graph.Height), new SizeF(this.m_Graph.Width - 1, this.Height - this.m_Graph.Height - m_scrollbarWidth - 1));
            return rec;
        }
        #endregion

        #region Graph Functions

        //interface functions
        /// <summary>
        /// only use this for HMI interfaces - for these graphs you want to only be able 
        /// to drag around a user specified set of datapoints and display axes 
        /// (which arent changable) so use this to set certain points as
        /// NONDraggable
        /// </summary>
        /// <param name="obj_id"></param>
        /// <param name="index"></param>
        public void SetReadOnlyDataPoint(string obj_id, int index)
        {
            this.m_Graph.SetReadOnlyDataPoint(obj_id, index);
        }
        
        /// <summary>
        /// only use this for HMI interfaces - for these graphs you want to only be able 
        /// to drag around a user specified set of datapoints and display axes 
        /// (which arent changable) so use this to set the whole curve as
        /// NONDraggable
        /// </summary>
        /// <param name="obj_id"></param>
        public void SetReadOnlyDataObject(string obj_id)
        {
            this.m_Graph.SetReadOnlyDataObject(obj_id);
        }

        public void SetCurveScale(string obj_id, Graph.GraphScale scale)
        {
            this.m_Graph.SetCurveScale(obj_id, scale);
        }
        public void SetPointListScale(string obj_id, Graph.GraphScale scale)
        {
            this.m_Graph.SetPointListScale(obj_id, scale);
        }
        public void SetGraphScale(Graph.GraphScale scale)
        {
            // Replaces the whole scale object on the main graph only; tiles are not updated here.
            this.m_Graph.Graph_Scale = scale;
        }

        // input functions
        public void AddCurve(Graph.Curve curve)
        {
            this.m_Graph.AddCurve(curve);
        }
        public void AddPointList(Graph.PointList list)
        {
            this.m_Graph.AddPointList(list);
        }
        public void AddPoint(string obj_id, PointF point)
        {
            this.m_Graph.AddPoint(obj_id, point);
        }
        
        public void RemovePoint(string obj_id, PointF point)
        {
            this.m_Graph.RemovePoint(obj_id, point);
        }

        public void ChangePoint(string obj_id, PointF oldPoint, PointF newPoint)
        {
            this.m_Graph.ChangePointValue(obj_id, oldPoint, newPoint);
        }

        public void ChangePointList(string obj_id, List<PointF> list)
        {
            this.m_Graph.ChangePointList(obj_id, list);
        }

        public void SetMaxPoints(string obj_id, int max)
        {
            this.m_Graph.SetMaxNumberOfPoints(obj_id, max);
        }

        public void SetNumDecimalPlaces(string obj_id, int decimalplaces)
        {
            this.m_Graph.SetNumDecimalPlaces(obj_id, decimalplaces);
        }

        public void SetColor(string obj_id, Color color)
        {
            // Only the chart itself is invalidated; the y labels take their colour from the curve,
            // so they pick up the new colour on the next paint.
            Graph.Curve c = this.getCurve(obj_id);
            c.Color = color;
            this.Invalidate();
        }

        /// <summary>
        /// While tiled, UpdateTiledGraph re-decides which tiles are shown and restacks them;
        /// otherwise only the main graph repaints. The control is invalidated in both cases because
        /// OnPaint leaves out labels for hidden curves.
        /// </summary>
        public void SetCurveVisible(string obj_id, bool visible)
        {
            Graph.Curve c = this.getCurve(obj_id);
            c.Visible = visible;
            if (this.Tiled)
            {
                this.UpdateTiledGraph();
            }
            else
            {
                this.m_Graph.Invalidate();
            }
            this.Invalidate();
        }

        /// <summary>
        /// Follows the same tiled or single refresh path as SetCurveVisible.
        /// </summary>
        public void SetPointListVisible(string obj_id, bool visible)
        {
            Graph.PointList l = this.getPointList(obj_id);
            l.Visible = visible;
            if (this.Tiled)
            {
                this.UpdateTiledGraph();
            }
            else
            {               
                this.m_Graph.Invalidate();
            }
            this.Invalidate();
        }

        public void SetSelectedPoint(string obj_id, PointF point)
        {
            this.m_Graph.SetSelectedPoint(obj_id, point);
        }

        public void SetCurveBufferFunction(string obj_id, Graph.Curve.CurveBufferFunction function)
        {
            this.m_Graph.SetCurveBufferFunction(obj_id, function);
        }

        //redo/undo function
        public void Undo()
        {
            this.m_Graph.Undo();
        }

        public void Redo()
        {
            this.m_Graph.Redo();
        }

        /// <summary>
        /// Each call toggles between single and tiled mode. Only the first call builds tiles, one
        /// per id list, and splits the main graph's height evenly, leaving 17 pixels above each
        /// tile for its banner. With a height of 300 and three lists, each row is 100, the tiles
        /// sit at y 17, 117 and 217, and each is 83 tall. Later calls ignore obj_ids and titles.
        /// obj_ids must hold at least one list, since the height is divided by its count.
        /// </summary>
        public void TileGraph(List<List<string>> obj_ids, List<string> titles)
        {
            int titleSize = 0;
            // The flag is flipped first, so the first call always ends in tiled mode and the
            // checks below see the new state.
            this.Tiled = !this.Tiled;
            if (graphs.Count == 0)
            {
                titleSize = obj_ids.Count;
                int height = this.m_Graph.Height / titleSize;
                for (int i = 0; i < titleSize; i++)
                {
                    this.graphs.Add(new Graph(this.m_Graph, obj_ids[i]));
                    this.Controls.Add(this.graphs[i]);
                    this.graphs[i].Height = height - m_scrollbarWidth;
                    this.graphs[i].Width = this.m_Graph.Width;
                    this.graphs[i].Location = new Point(this.m_Graph.Location.X, (i * height) + m_scrollbarWidth);
                    this.graphs[i].OnGraphScaleChangeEvent += new Graph.GraphScaleChangeEventHandler(m_Graph_OnGraphScaleChangeEvent);
                    this.graphs[i].OnMouseLocationChangeEvent += new Graph.MouseLocationChangeEventHandler(m_Graph_OnMouseLocationChangeEvent);
                }
                this.graph_titles.AddRange(titles);
                this.UpdateTiledGraph();
            }
            else
            {
                if (this.Tiled)
                {
                    this.UpdateTiledGraph();
                }
            }

            // The main graph is hidden while tiles are shown and shown again when leaving tiled
            // mode.
            this.m_Graph.Visible = this.Tiled ? false : true;

            if (this.Tiled)
            {
                this.m_ZoomTrackBar.Visible = false;
            }
            else
            {
                // On return to single mode the main graph recomputes its scales at the next paint,
                // and the zoom bar goes back to the visibility last requested through
                // Show_ZoomTrackBar.
                this.m_Graph.RecalculateScaleOnPaint();
                this.m_ZoomTrackBar.Visible = this.m_bShow_ZoomTrackBar;
            }
            this.Invalidate();
        }

        /// <summary>
        /// Shows only tiles that have content and stacks them in list order, sharing the main
        /// graph's height evenly. With four tiles, two of them non-empty, and a height of 300, each
        /// row is 150: tiles at y 17 and 167, each 133 tall. At least one tile must exist, since
        /// the first tile is forced visible when none has content.
        /// </summary>
        private void UpdateTiledGraph()
        {
            int visibleGraphs = 0;
            foreach (Graph g in this.graphs)
            {
                if (!g.IsGraphEmpty())
                {
                    g.Visible = true;
                    visibleGraphs++;
                }
                else
                {
                    g.Visible = false;
                }
            }
            // If every tile is empty the first is still shown, which keeps the height division
            // below from dividing by zero.
            if (visibleGraphs <= 0)
            {
                this.graphs[0].Visible = true;
                visibleGraphs = 1;
            }
            int height = this.m_Graph.Height / visibleGraphs;

            int graphCount = 0;
            for (int i = 0; i < this.graphs.Count; i++)
            {
                if (this.graphs[i].Visible)
                {
                    this.graphs[i].Height = height - 17;
                    this.graphs[i].Width = this.m_Graph.Width;
                    // graphCount counts only visible tiles, so hidden tiles leave no gaps in the
                    // stack.
                    this.graphs[i].Location = new Point(this.m_Graph.Location.X, (graphCount++ * height) + 17);
                    this.graphs[i].RecalculateScaleOnPaint();
                }
            }
        }

        /// <summary>
        /// Repaints the visible tiles only; sizes and positions stay as they are.
        /// </summary>
        public void UpdateTileDisplay()
        {
            foreach (Graph g in this.graphs)
            {
                if (g.Visible)
                {
                    g.Invalidate();
                }
            }
        }

        #endregion

        #region Paint Functions
        /// <summary>
        /// Draws only the banners and axis labels around the graphs; the plots themselves are child
        /// controls that paint themselves. Nothing is drawn here when Show_GraphScale is false.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            Pen p = new Pen(Color.Black);
            SolidBrush b = new SolidBrush(Color.LightGray);
            
            #region Prepare Y portion of graph scale

            if (this.Show_GraphScale)
            {
                Font f = new Font(FontFamily.GenericSansSerif, 8.0f);
                //tiled mode row offsets
                if (this.Tiled)
                {
                    //for the banner positions
                    Rectangle r = new Rectangle();
                    // A banner goes in the 16-pixel strip above each tile with content. Its title
                    // starts at half the banner width from the control's left edge; a
                    // 200-pixel-wide tile puts the text at x 100.
                    for (int i = 0; i < this.graphs.Count; i++)
                    {
                        if (!this.graphs[i].IsGraphEmpty())
                        {
                            Point pt = this.graphs[i].Location;
                            r.Location = new Point(pt.X, this.graphs[i].Location.Y - 17);
                            r.Size = new Size(this.graphs[i].Width - 1, 16);
                            g.DrawRectangle(p, r);
                            g.FillRectangle(b, r);
                            // The brush is switched to black for the text and back to gray so the
                            // next banner is filled in gray.
                            b.Color = Color.Black;
                            g.DrawString(this.graph_titles[i], this.Font, b, new PointF(r.Width / 2, r.Y));
                            b.Color = Color.LightGray;
                        }
                    }

                    //dont duplicate labels (so used this boilerplate code to normalize the draw rows)
                    int visibleCount = 0;
                    foreach (Graph graph in this.graphs)
                    {
                        if (graph.Visible)
                        {
                            visibleCount++;
                        }
                    }
                    // Row height per visible tile, the same share UpdateTiledGraph gives, used to
                    // move each tile's tick positions into its row.
                    int mhight = this.m_Graph.Height / visibleCount;

                    int graphCount = 0;//for each graph
                    for (int outerCount = 0; outerCount < this.graphs.Count; outerCount++)//for each graph
                    {
                        Graph graph = this.graphs[outerCount];
                        if (graph.Visible)
                        {
                            //preload some information for both mods
                            RectangleF yaxisrecorigin = this.GetYScaleRegion(graph);
                            // Labels are built from the tile's curve scale names, with the "Jerk
                            // Curve" scale left out.
                            List<string> scales = graph.GetAllCurveScales();
                            List<float> ypositions = graph.GetYAxisScaleTicks;
                            List<int> values = graph.GetYAxisScaleValues;
                            if (scales.Contains("Jerk Curve"))
                            {
                                scales.Remove("Jerk Curve");
                            }

                            // For each tick, the row offset plus the 17-pixel banner turns a
                            // tile-local tick into control coordinates at the tile's top. Labels
                            // of the visible curves are stacked 11 pixels apart from there, and
                            // only those inside the tile's y band are drawn. A tick at 40 in the
                            // second visible tile with a row height of 150 puts the labels at 207,
                            // 218 and so on.
                            for (int yScaleCount = 0; yScaleCount < ypositions.Count; yScaleCount++)//for each vertical tick,
                            {
                                float yPos = ypositions[yScaleCount] + (graphCount * mhight);//offset for the current graph being drawn
                                PointF ptorigin = yaxisrecorigin.Location;
                                PointF ptwheights = new PointF(ptorigin.X, yPos);
                                float ypos = yPos + 17;
                                foreach (string curve in scales)
                                {
                                    scales = graph.GetAllCurveScales();
                                    // Each curve supplies its own scale values, indexed by tick,
                                    // so every curve's list needs at least as many entries as
                                    // there are ticks.
                                    values = graph.GetCurveYAxisScaleValues(curve);
                                    Graph.Curve c = getCurve(curve);
                                    if (c.Visible)
                                    {
                                        b.Color = c.Color;//just the color of the text
                                        yPos -= outerCount * mhight;
                                        PointF pt = yaxisrecorigin.Location;
                                        PointF pt2 = new PointF(pt.X, ypos);
                                        if (yaxisrecorigin.Contains(pt2))
                                            g.DrawString(values[yScaleCount].ToString(), f, b, new PointF(yaxisrecorigin.Location.X, ypos));
                                        // Each further visible curve's label for the same tick
                                        // is stacked 11 px below the previous one.
                                        ypos += 11;  //mimic the boilerplate code from the original generation
                                    }
                                }
                            }
                            graphCount += 1;
                        }
                    }
                }
                else
                {
                    // Single mode stacks the labels the same way, 11 pixels apart per visible
                    // curve, but starts at the tick position itself and does no clipping test.
                    RectangleF yaxisrec = this.GetYScaleRegion(this.m_Graph);
                    List<string> scales = this.m_Graph.GetAllCurveScales();
                    List<float> ypositions = this.m_Graph.GetYAxisScaleTicks;
                    List<int> values = this.m_Graph.GetYAxisScaleValues;
                    if (scales.Contains("Jerk Curve"))
                    {
                        scales.Remove("Jerk Curve");
                    }

                    for (int i = 0; i < ypositions.Count; i++)
                    {
                        PointF pt = yaxisrec.Location;
                        PointF pt2 = new PointF(pt.X, ypositions[i]);
                        float ypos = ypositions[i];
                        foreach (string curve in scales)
                        {
                            values = this.m_Graph.GetCurveYAxisScaleValues(curve);
                            Graph.Curve c = getCurve(curve);
                            if (c.Visible)
                            {
                                b.Color = c.Color;
                                g.DrawString(values[i].ToString(), f, b, new PointF(yaxisrec.Location.X, ypos));
                                ypos += 11;
                            }
                        }
                    }
                }


                #endregion

                #region Prepare X portion of graph scale

                // The x labels always come from the main graph's ticks, in tiled mode as well.
                List<float> tick_pos = this.m_Graph.GetXAxisScaleTicks;
                List<int> values2 = this.m_Graph.GetXAxisScaleValues;

                b.Color = Color.Black;
                RectangleF xaxisrec = this.GetXScaleRegion();

                //draw the x scale labels at an angle
                for (int i = 0; i < tick_pos.Count; i++)
                {
                    // Each label gets its own transform: the origin moves 10 pixels right of the
                    // tick at the top of the x band and is rotated 75 degrees, and the text is
                    // drawn at the new origin. A tick at 50 on a graph at x 40 puts the origin at
                    // (100, band top). The clipping test uses the untransformed point.
                    PointF pt = new PointF(tick_pos[i] + this.m_Graph.Location.X, xaxisrec.Location.Y);
                    g.TranslateTransform(pt.X + 10, pt.Y);
                    // Rotate 75 degrees (clockwise because angle is positive).
                    g.RotateTransform(75);
                    if (xaxisrec.Contains(pt))
                        g.DrawString(values2[i].ToString(), f, b, m_Origin);
                    // Translate and rotate build on the current transform, so it is reset before
                    // the next label.
                    g.ResetTransform();
                }
                #endregion
            }
            p.Dispose();
            base.OnPaint(e);
        }
        #endregion

        #region Scrollbar/display positioning
        /// <summary>
        /// Computes the main graph's bounds from the client rectangle minus the label margins and
        /// the space the scroll bars take, then places the bars and the zoom bar around it. For a
        /// 400 x 300 client with the scale shown, both bars shown and margins of 40 and 20, the
        /// graph is at (40, 0), 343 wide and 263 tall. The horizontal bar goes to (40, 283), and
        /// the vertical bar to (383, 0) at 17 x 263.
        /// </summary>
        public void UpdateDisplayItems()
        {
            Rectangle rec = this.ClientRectangle;
            //do one setter for the graph_scale
            if (this.Show_GraphScale)
            {
                this.m_Graph.Location = new Point(rec.X + m_Xscale_Margin, rec.Y);
                if (this.Show_vScrollBar)
                {
                    this.m_Graph.Width = rec.Width - m_Xscale_Margin - m_scrollbarWidth;
                }
                else
                {
                    this.m_Graph.Width = rec.Width - m_Xscale_Margin;
                }

                if (this.Show_hScrollBar)
                {
                    this.m_Graph.Height = rec.Height - m_Yscale_Margin - m_scrollbarWidth;
                }
                else 
                {
                    this.m_Graph.Height = rec.Height - m_Yscale_Margin;
                }
                this.m_hScrollBar.Location = new Point(m_Graph.Location.X, m_Graph.Height + m_Yscale_Margin);
            }
            else
            {
                this.m_Graph.Location = new Point(rec.X, rec.Y);
                if (this.Show_vScrollBar)
                {
                    this.m_Graph.Width = rec.Width - m_scrollbarWidth;
                }
                else
                {
                    this.m_Graph.Width = rec.Width;
                }

                if (this.Show_hScrollBar)
                {
                    this.m_Graph.Height = rec.Height - m_scrollbarWidth;
                }
                else
                {
                    this.m_Graph.Height = rec.Height;
                }
                this.m_hScrollBar.Location = new Point(m_Graph.Location.X, m_Graph.Height);
            }

            //for the tiling function
            if (this.graphs.Count != 0)
            {
                // While tiled, UpdateTiledGraph shares the height among visible tiles only;
                // otherwise it is shared among all tiles.
                if (this.Tiled)
                {
                    this.UpdateTiledGraph();
                }
                else
                {
                    // Outside tiled mode the tiles are sized by their total count, shown or not,
                    // with the same 17-pixel banner gap.
                    int height = this.m_Graph.Height / this.graphs.Count;
                    for (int i = 0; i < this.graphs.Count; i++)
                    {
                        this.graphs[i].Height = height - 17;
                        this.graphs[i].Width = this.m_Graph.Width;
                        this.graphs[i].Location = new Point(this.m_Graph.Location.X, (i * height) + 17);
                    }
                }
            }


            this.m_vScrollBar.Location = new Point(m_Graph.Location.X + m_Graph.Width, 0);
            this.m_hScrollBar.Size = new Size(m_Graph.Width, m_scrollbarWidth);
            this.m_vScrollBar.Size = new Size(m_scrollbarWidth, m_Graph.Height);
            // The zoom bar sits over the graph, just inside its top-left corner.
            this.m_ZoomTrackBar.Location = new Point(m_Graph.Location.X + 10, m_Graph.Location.Y + 15);
            this.Invalidate();
        }
        #endregion

        #region Zoom Range
        private void m_ZoomTrackBar_Scroll(object sender, EventArgs e)
        {
            // The track bar value is an index into m_ZoomRange, so SetZoomRange must have run
            // first; the selected entry is passed as both arguments.
            this.m_Graph.ZoomRange(m_ZoomRange[this.m_ZoomTrackBar.Value], (int)m_ZoomRange[this.m_ZoomTrackBar.Value]);
            ZoomMargin temp = m_zoomMargin;
            // The digit count of the selected value sets the margin band. Going from 100 to 1000
            // keeps the LowMid band and skips relayout, while reaching 10000 moves to HighMid and
            // rebuilds the layout with wider margins.
            this.UpdateZoomMargin(m_ZoomRange[this.m_ZoomTrackBar.Value].ToString().Length);
            if (temp != m_zoomMargin)
            {
                this.UpdateDisplayItems();
            }
        }

        /// <summary>
        /// The track bar spans indices 0 to range.Length - 1, and value must fall inside that span
        /// or TrackBar throws ArgumentOutOfRangeException. Setting Value in code raises
        /// ValueChanged but not Scroll, so the zoom handler does not run here. The margins change
        /// without relayout until the next UpdateDisplayItems.
        /// </summary>
        public void SetZoomRange(int[] range, int value)
        {
            this.m_ZoomTrackBar.Minimum = 0;
            this.m_ZoomTrackBar.Maximum = range.Length - 1;
            this.m_ZoomTrackBar.Value = value;
            this.m_ZoomRange = range;
            this.UpdateZoomMargin(m_ZoomRange[this.m_ZoomTrackBar.Value].ToString().Length);
        }

        /// <summary>
        /// Needs SetZoomRange to have run first. Only arrays of the same length are stored so their
        /// indices line up with the track bar; Dictionary.Add throws if the id is already present.
        /// </summary>
        public void AddCustomZoomRange(string obj_id, int[] range)
        {
            if (range.Length == this.m_ZoomRange.Length)//this may be dangerous to do != instead... but for now to prevent erros
			{
                this.m_CustomZoomRanges.Add(obj_id, range);
			}
        }

        /// <summary>
        /// Maps a digit count to a margin: up to 2 gives 20, 3 to 4 gives 30, 5 to 6 gives 40, and
        /// anything longer gives 60. A minus sign counts, so -1000 has length 5 and gets 40.
        /// </summary>
        public void UpdateZoomMargin(int length)
        {
            if (length <= 2)
            {
                this.m_zoomMargin = ZoomMargin.Low;
                this.m_Yscale_Margin = 20;
                this.m_Xscale_Margin = 20;
                return;
            }
            if (2 < length && length <= 4)
            {
                this.m_zoomMargin = ZoomMargin.LowMid;
                this.m_Yscale_Margin = 30;
                this.m_Xscale_Margin = 30;
                return;
            }
            if (4 < length && length <= 6)
            {
                this.m_zoomMargin = ZoomMargin.HighMid;
                this.m_Yscale_Margin = 40;
                this.m_Xscale_Margin = 40;
                return;
            }
            this.m_zoomMargin = ZoomMargin.High;
            this.m_Yscale_Margin = 60;
            this.m_Xscale_Margin = 60;
        }
	#endregion

        #region Generated Code
        /// <summary>
        /// Disposes the designer container when disposing explicitly; base disposal then disposes
        /// the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the child controls with their starting state. The main graph shows 0 to 100 on
        /// both axes within overall limits of -500 to 500, both scroll bars start at 50, and the
        /// zoom bar starts hidden.
        /// </summary>
        private void InitializeComponent()
        {
            SylaTec.Graph.GraphScale graphScale1 = new SylaTec.Graph.GraphScale();
            this.m_hScrollBar = new System.Windows.Forms.HScrollBar();
            this.m_vScrollBar = new System.Windows.Forms.VScrollBar();
            this.m_ZoomTrackBar = new System.Windows.Forms.TrackBar();
            this.m_Graph = new SylaTec.Graph();
            ((System.ComponentModel.ISupportInitialize)(this.m_ZoomTrackBar)).BeginInit();
            this.SuspendLayout();
            // 
            // m_hScrollBar
            // 
            this.m_hScrollBar.Location = new System.Drawing.Point(0, 0);
            this.m_hScrollBar.Name = "m_hScrollBar";
            this.m_hScrollBar.Size = new System.Drawing.Size(80, 16);
            this.m_hScrollBar.TabIndex = 0;
            this.m_hScrollBar.Value = 50;
            this.m_hScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this.m_hScrollBar_Scroll);
            // 
            // m_vScrollBar
            // 
            this.m_vScrollBar.Location = new System.Drawing.Point(0, 0);
            this.m_vScrollBar.Name = "m_vScrollBar";
            this.m_vScrollBar.Size = new System.Drawing.Size(16, 80);
            this.m_vScrollBar.TabIndex = 0;
            this.m_vScrollBar.Value = 50;
            this.m_vScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this.m_vScrollBar_Scroll_1);
            // 
            // m_ZoomTrackBar
            // 
            this.m_ZoomTrackBar.BackColor = System.Drawing.Color.White;
            this.m_ZoomTrackBar.Location = new System.Drawing.Point(0, 0);
            this.m_ZoomTrackBar.Name = "m_ZoomTrackBar";
            this.m_ZoomTrackBar.Orientation = System.Windows.Forms.Orientation.Vertical;
            this.m_ZoomTrackBar.Size = new System.Drawing.Size(45, 85);
            this.m_ZoomTrackBar.TabIndex = 0;
            this.m_ZoomTrackBar.TickStyle = System.Windows.Forms.TickStyle.TopLeft;
            this.m_ZoomTrackBar.Value = 5;
            this.m_ZoomTrackBar.Visible = false;
            this.m_ZoomTrackBar.Scroll += new System.EventHandler(this.m_ZoomTrackBar_Scroll);
            // 
            // m_Graph
            // 
            this.m_Graph.AddNewPointActive = false;
            this.m_Graph.AddNewPointObjectID = null;
            this.m_Graph.BackColor = System.Drawing.Color.White;
            graphScale1.X_Max = 100D;
            graphScale1.X_Min = 0D;
            graphScale1.X_Overall_Max = 500D;
            graphScale1.X_Overall_Min = -500D;
            graphScale1.Y_Max = 100D;
            graphScale1.Y_Min = 0D;
            graphScale1.Y_Overall_Max = 500D;
            graphScale1.Y_Overall_Min = -500D;
            this.m_Graph.Graph_Scale = graphScale1;
            this.m_Graph.Location = new System.Drawing.Point(0, 0);
            this.m_Graph.Name = "m_Graph";
            this.m_Graph.Size = new System.Drawing.Size(100, 100);
            this.m_Graph.TabIndex = 0;
            this.m_Graph.Text = "Graph";
            // 
            // ChartControl
            // 
            this.Size = new System.Drawing.Size(100, 100);
            this.SizeChanged += new System.EventHandler(this.Chart_SizeChanged);
            ((System.ComponentModel.ISupportInitialize)(this.m_ZoomTrackBar)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        private IContainer components;

        /// <summary>
        /// The single-view graph; its size also sets the area the tiles share, and most public
        /// calls are forwarded to it.
        /// </summary>
        private Graph m_Graph;
        private HScrollBar m_hScrollBar;
        private VScrollBar m_vScrollBar;
        private TrackBar m_ZoomTrackBar;
    }
}
