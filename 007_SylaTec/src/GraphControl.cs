namespace SylaTec
{
    using ZenmeTro;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Reflection;
    using System.Windows.Forms;

    /// <summary>
    /// The control clears and paints its own surface in OnPaint; its child controls are the three
    /// scroll bars and the per-step action-box controls, which this class creates, positions and
    /// shows or hides.
    /// </summary>
    public class GraphControl : Control
    {
        /// <summary>
        /// Owns the tool tip and is disposed in Dispose; the scroll bars and step controls are
        /// children in Controls and go with the base Control disposal.
        /// </summary>
        private IContainer components;
        /// <summary>
        /// When true, hovering over the current step's drag handle puts Drag_X_Text or Drag_Y_Text
        /// in the tool tip.
        /// </summary>
        protected bool m_ShowToolTip_Drag;
        /// <summary>
        /// When true, hovering within 3 pixels of a plotted segment shows its time and Y value in
        /// the tool tip, computed in GraphControl_MouseMove.
        /// </summary>
        protected bool m_ShowToolTip_XY;
        /// <summary>
        /// The four global override flags each pin one edge of m_Rect_Global: while a flag is set,
        /// UpdateGraph stops deriving that edge from the step data, and SetStepValues and
        /// AppendStepValues shift the pinned edges when earlier steps change length.
        /// </summary>
        protected bool m_Override_X_Min_Global;
        protected bool m_Override_X_Max_Global;
        protected bool m_Override_Y_Min_Global;
        protected bool m_Override_Y_Max_Global;
        private ToolTip m_GraphToolTip;
        /// <summary>
        /// The X and Y scroll bars count in screen pixels relative to the screen position of
        /// internal zero; GraphView.DoScrollAndScale sets their Minimum, Maximum, LargeChange and
        /// Value. Their Visible flags also carry state: UpdateGraph resets the view to the full
        /// range whenever a bar is hidden.
        /// </summary>
        private HScrollBar m_X_ScrollBar;
        private VScrollBar m_Y_ScrollBar;
        /// <summary>
        /// Scrolls the action box horizontally by pixels; UpdateControl shows it when the computed
        /// column width falls below m_MinStepInfoWidth.
        /// </summary>
        private HScrollBar m_ActionScrollBar;
        /// <summary>
        /// Index of the highlighted step whose controls are live; -1 means no step. It starts at 0.
        /// </summary>
        protected int m_CurrentStep;
        /// <summary>
        /// Absolute X where step 0 begins; every step end used for drawing and hit testing is this
        /// value plus a running sum of step lengths.
        /// </summary>
        protected double m_StartingTime;
        /// <summary>
        /// Y value the plotted line starts from, before the first point of step 0.
        /// </summary>
        protected double m_Starting_Y_Value;
        /// <summary>
        /// Filled by SDKForm on first use.
        /// </summary>
        private RADrvAPIForm apiForm;
        /// <summary>
        /// Number of control rows in the action box; every StepInformation keeps this many entries
        /// in OrganizedControls, OrganizedControlsImages and OrganizedParameters, indexed by row.
        /// </summary>
        protected int m_NumLinesInActionBox;
        /// <summary>
        /// View used for drawing and for the scroll bars; drags use a copy in m_Drag_View.
        /// </summary>
        protected GraphView m_Graph_View;
        /// <summary>
        /// Lower limit on an action-box column width in pixels, 0 by default; below it the action
        /// scroll bar is shown and columns keep this width.
        /// </summary>
        protected int m_MinStepInfoWidth;
        /// <summary>
        /// Current state of the mouse interaction; the mouse, key, Leave and paint code all branch
        /// on it.
        /// </summary>
        protected MouseActions m_MouseAction;
        protected PointF[] m_GraphLine;
        /// <summary>
        /// Copy of m_Graph_View taken at the start of a value drag and given the drag rounding
        /// settings, so dragged values are rounded more coarsely without changing the display view.
        /// </summary>
        protected GraphView m_Drag_View;
        /// <summary>
        /// Absolute X where the current step begins; during an X drag the pointer's data X minus
        /// this value is the new step length.
        /// </summary>
        protected double m_X_Before_Drag;
        /// <summary>
        /// Length of the current step before an X drag; sent as the old value in every TimeChange
        /// and sent again as the new value by CancelActions.
        /// </summary>
        protected double m_X_Prior_Drag;
        /// <summary>
        /// Last Y of the current step before a Y drag; CancelActions raises a Y_Change back to this
        /// value.
        /// </summary>
        protected double m_Y_Before_Drag;
        /// <summary>
        /// View rectangle at the start of a screen drag; it is the base the drag offsets from and
        /// the rectangle restored on cancel.
        /// </summary>
        protected RectangleF m_ViewBeforeDragScreen = new RectangleF();
        protected Point m_MousePtBeforeDragScreen = new Point(0, 0);
        /// <summary>
        /// Action that was active when middle-button panning began; it is restored when panning
        /// ends, so a zoom box in progress resumes.
        /// </summary>
        protected MouseActions m_SavedAction;
        /// <summary>
        /// Set by anything that changes layout; OnPaint then runs UpdateControl once and clears it.
        /// </summary>
        protected bool m_NeedToUpdateControl;
        /// <summary>
        /// Pixel width of one action-box column without the 1-pixel gap between columns; computed
        /// in UpdateControl.
        /// </summary>
        protected double m_ActionStepWidth;
        /// <summary>
        /// NumberOfSteps accepts 1 to 99, because its check against this cap is strict.
        /// </summary>
        protected readonly int m_MaxNumSteps = 100;
        protected int m_NumSteps = 8;
        /// <summary>
        /// Significant-digit settings may have a fraction: in GraphView.DoRounding a fraction of .5
        /// rounds the next digit to 0 or 5 and .2 to steps of 2, so with 1.5 digits 37 becomes 35.
        /// </summary>
        protected double m_Y_SigDig_Drag = 1.5;
        protected double m_Y_SigDig_Disp = 4.0;
        protected double m_X_SigDig_Drag = 1.5;
        /// <summary>
        /// Decimal places kept after significant-digit rounding during a drag, applied through
        /// m_Drag_View.
        /// </summary>
        protected int m_Y_DigPostDec_Drag = 2;
        protected int m_X_DigPostDec_Drag = 2;
        protected bool m_Allow_Y_Dragging = true;
        protected bool m_Allow_X_Dragging = true;
        /// <summary>
        /// Display strings start from resources and can be replaced through the matching
        /// properties, whose setters ignore null.
        /// </summary>
        protected string m_StepTitle = My.Resources.WizardControlsResource.StepTitle;
        protected string m_ActionStepTitle = My.Resources.WizardControlsResource.ActionStepTitle;
        protected string m_X_AxisTitle = My.Resources.WizardControlsResource.X_AxisTitle;
        protected string m_Y_AxisTitle = My.Resources.WizardControlsResource.Y_AxisTitle;
        protected string m_LogicTitle = My.Resources.WizardControlsResource.LogicTitle;
        protected string m_TimeKeyTitle = My.Resources.WizardControlsResource.TimeKeyTitle;
        protected string m_Drag_X_Text = My.Resources.WizardControlsResource.GraphToolTipX;
        protected string m_Drag_Y_Text = My.Resources.WizardControlsResource.GraphToolTipY;
        /// <summary>
        /// Tolerance in data units: it widens the Y bounds in outcodes, widens the range test for
        /// the starting-Y label, is the minimum X span for a step end marker, and is the band
        /// around zero kept when non-zero labels are hidden.
        /// </summary>
        protected float m_LogScale_MinNumber = 0.01f;
        protected Color m_HighlightColor = Color.LightGoldenrodYellow;
        /// <summary>
        /// One StepInformation per step, indexed by step number; the NumberOfSteps setter keeps its
        /// count equal to m_NumSteps.
        /// </summary>
        protected ArrayList m_AllStepInfo = new ArrayList();
        /// <summary>
        /// For each tracked parameter ID, the packed locations of the step controls that use it,
        /// with the step in the low 32 bits and the line in the high 32 bits. An ID is added when
        /// its change event is subscribed and removed once its last location is gone.
        /// </summary>
        private Dictionary<ParameterID, List<ulong>> m_ParamControls = new Dictionary<ParameterID, List<ulong>>();
        /// <summary>
        /// One label per action-box line; drawn left of the row and measured to size the label
        /// column.
        /// </summary>
        protected ArrayList m_ControlLabels = new ArrayList();
        /// <summary>
        /// Full data extent: X is where the data starts and Right where it ends, Y is the lowest
        /// value and Bottom the highest, since Y grows upward on screen.
        /// </summary>
        protected RectangleF m_Rect_Global = new RectangleF();
        /// <summary>
        /// Zoom anchor in data coordinates, so it stays on the same data while the view pans during
        /// the drag.
        /// </summary>
        protected PointF m_ZoomStart_Graph = new PointF(0f, 0f);
        /// <summary>
        /// Loose corner of the zoom box in client pixels.
        /// </summary>
        protected Point m_ZoomMouse = new Point(0, 0);
        /// <summary>
        /// Plot area in client pixels, set by UpdateControl from the margins in m_Offset.
        /// </summary>
        protected Rectangle m_GraphRect = new Rectangle(0, 0, 0, 0);
        /// <summary>
        /// Frame of the action box along the bottom of the client area; its height is 0 when there
        /// are no lines.
        /// </summary>
        protected Rectangle m_ActionRect = new Rectangle(0, 0, 0, 0);
        protected bool m_bShowNon0Y_Values = true;
        /// <summary>
        /// Starts at a size no client area can have, so the first paint lays the control out.
        /// </summary>
        protected Size m_LastClientSize = new Size(-1, -1);
        /// <summary>
        /// Margins in pixels: [0] left for Y labels, [1] top, [2] right, [3] bottom, and [4] the
        /// width of the label column inside the action box.
        /// </summary>
        protected int[] m_Offset = new int[5];
        /// <summary>
        /// Step to bring into view at the next layout, in both the plot and the action box; set by
        /// CurrentStep and reset to -1 at the end of UpdateControl.
        /// </summary>
        protected int m_ShowStep = -1;
        /// <summary>
        /// Anchor of a middle-button pan or a screen drag in client pixels; -1,-1 when neither is
        /// active.
        /// </summary>
        protected Point m_MousePosBeforeScroll = new Point(-1, -1);
        /// <summary>
        /// Last pointer position seen by GraphControl_MouseMove; UpdateZoomBox copies it into
        /// m_ZoomMouse.
        /// </summary>
        protected Point m_CurrentMousePos = new Point(-1, -1);
        /// <summary>
        /// Pan speed in pixels per timer tick for X and Y, applied by GraphControl_Tick_Panning.
        /// </summary>
        protected PointF m_Panning_dydx = new PointF();
        /// <summary>
        /// Ticks while middle-button panning is active and while a zoom box is dragged past the
        /// plot edge.
        /// </summary>
        protected Timer m_Timer_Panning = new Timer();

        /// <summary>
        /// Changing the count adds or removes steps together with their action-box controls and
        /// parameter subscriptions; values outside the allowed range are ignored without an error.
        /// </summary>
        [Category("GraphInfo"), MergableProperty(true), Description("Number of steps in the graph"), DefaultValue(8), Browsable(true)]
        public int NumberOfSteps
        {
            get
            {
                return this.m_NumSteps;
            }
            set
            {
                // Accepts 1 to m_MaxNumSteps - 1; setting the same count adds and removes nothing
                // but still forces a relayout.
                if ((value > 0) && (value < this.m_MaxNumSteps))
                {
                    if (value < this.m_NumSteps)
                    {
                        int step;
                        int line;
                        // The highlight moves onto the last kept step first, because the
                        // CurrentStep setter indexes m_AllStepInfo and must still find the old
                        // step's controls there.
                        if (this.CurrentStep >= value)
                        {
                            this.CurrentStep = value - 1;
                        }
                        // These loops take the old m_NumSteps as their bound, which is why the
                        // field is updated only after them.
                        for (step = value; step < this.m_NumSteps; step++)
                        {
                            // Each control of a removed step is unhooked and taken off this
                            // control, and each parameter it used loses this location; when an ID
                            // has no location left, its change event is unsubscribed and the ID
                            // dropped.
                            for (line = 0; line < this.m_NumLinesInActionBox; line++)
                            {
                                ((Control) ((StepInformation) this.m_AllStepInfo[step]).OrganizedControls[line]).Invalidated -= new InvalidateEventHandler(this.ActionControl_Invalidate);
                                base.Controls.Remove((Control) ((StepInformation) this.m_AllStepInfo[step]).OrganizedControls[line]);
                                ulong location = ((ulong) step) + (((ulong) line) << 0x20);
                                foreach (ParameterID removedID in ((StepInformation) this.m_AllStepInfo[step]).OrganizedParameters[line])
                                {
                                    if (this.m_ParamControls.ContainsKey(removedID))
                                    {
                                        this.m_ParamControls[removedID].Remove(location);
                                        if (this.m_ParamControls[removedID].Count == 0)
                                        {
                                            CachedParameter cached = (this.SDKForm != null) ? this.SDKForm.GetCachedParameter(removedID) : null;
                                            if (cached != null)
                                            {
                                                cached.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(this.cp_ParameterValueChangeEvent);
                                            }
                                            this.m_ParamControls.Remove(removedID);
                                        }
                                    }
                                }
                            }
                        }
                        // The removed steps' records go only after their controls and
                        // subscriptions were released above.
                        this.m_AllStepInfo.RemoveRange(value, this.m_NumSteps - value);
                    }
                    else if (value > this.m_NumSteps)
                    {
                        // New steps copy the control type used on each line by step 0, so every
                        // column has the same kind of control per row.
                        for (int i = this.m_NumSteps; i < value; i++)
                        {
                            StepInformation newStep = new StepInformation();
                            ArrayList organizedControls = null;
                            // With no existing steps or no lines there is nothing to copy, and the
                            // new step's own empty list stands in for the template.
                            if ((this.m_AllStepInfo.Count != 0) && (this.m_NumLinesInActionBox != 0))
                            {
                                organizedControls = ((StepInformation) this.m_AllStepInfo[0]).OrganizedControls;
                            }
                            else
                            {
                                organizedControls = newStep.OrganizedControls;
                            }
                            newStep.StepTitle = i.ToString();
                            // m_NumSteps still holds the old count here; when it is 0, as in the
                            // constructor's first fill, no controls are created.
                            if (this.m_NumSteps != 0)
                            {
                                Control control = null;
                                for (int j = 0; j < this.m_NumLinesInActionBox; j++)
                                {
                                    // Creates an instance through the type's parameterless
                                    // constructor, public or not, by reflection on the template
                                    // control's type.
                                    newStep.OrganizedControls.Add(organizedControls[j].GetType().InvokeMember(null, (BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly | BindingFlags.CreateInstance), null, null, null));
                                    control = (Control) newStep.OrganizedControls[j];
                                    control.Parent = this;
                                    control.Height = ((Control) organizedControls[j]).Height;
                                    control.BackColor = this.BackColor;
                                    control.ForeColor = this.ForeColor;
                                    // New controls start hidden; the CurrentStep setter shows the
                                    // current step's controls, and other columns are painted from
                                    // their bitmaps.
                                    control.Visible = false;
                                    control.Invalidated += new InvalidateEventHandler(this.ActionControl_Invalidate);
                                    // Placeholder bitmap at the control's current size;
                                    // UpdateActionBox replaces it once the column width is known.
                                    newStep.OrganizedControlsImages.Add(new Bitmap(control.Width, control.Height));
                                    newStep.OrganizedParameters.Add(new List<ParameterID>());
                                }
                            }
                            this.m_AllStepInfo.Add(newStep);
                            // Captures the new step's bitmaps; the capture does nothing for the
                            // current step.
                            this.ActionControl_UpdateImage(i);
                        }
                    }
                    int oldNumSteps = this.m_NumSteps;
                    // Updated before SetStepValues runs, because that method walks m_NumSteps
                    // steps through FindStepXY.
                    this.m_NumSteps = value;
                    ArrayList pointList = new ArrayList();
                    // Each new step k gets a flat default segment through (10, 5k+5) and (15,
                    // 5k+5), so step 2 lasts 15 units at Y = 15.
                    for (int k = oldNumSteps; k < value; k++)
                    {
                        pointList.Clear();
                        pointList.Add(new PointF((float) 10f, (float) ((5 * k) + 5)));
                        pointList.Add(new PointF((float) 15f, (float) ((5 * k) + 5)));
                        this.SetStepValues(k, pointList);
                    }
                    // Forces a layout so column widths and ranges follow the new count.
                    this.m_NeedToUpdateControl = true;
                    base.Invalidate();
                }
            }
        }

        [Category("GraphInfo"), Description("Number of significant digits for the Y-value when dragging in the control"), MergableProperty(true), DefaultValue((double) 1.5), Browsable(true)]
        public double Y_SigDig_Drag
        {
            get
            {
                return this.m_Y_SigDig_Drag;
            }
            // Values outside 1 to under 20 are ignored; the setting reaches m_Drag_View at the
            // next left press that can start a drag.
            set
            {
                if ((value >= 1.0) && (value < 20.0))
                {
                    this.m_Y_SigDig_Drag = value;
                }
            }
        }

        [Category("GraphInfo"), Description("Number of significant digits for the Y-value for displaying on the graph"), DefaultValue(4), Browsable(true), MergableProperty(true)]
        public double Y_SigDig_Disp
        {
            get
            {
                return this.m_Y_SigDig_Disp;
            }
            // Writes straight into the main view's Y rounding, which shapes the Y labels and,
            // through their widths, the left margin, hence the relayout.
            set
            {
                if ((value >= 1.0) && (value < 20.0))
                {
                    this.m_Graph_View.Y_SigDigits = value;
                    this.m_NeedToUpdateControl = true;
                    base.Invalidate();
                }
            }
        }

        [Category("GraphInfo"), Description("Number of significant digits for the X-Value"), MergableProperty(true), Browsable(true), DefaultValue((double) 1.5)]
        public double X_SigDig_Drag
        {
            get
            {
                return this.m_X_SigDig_Drag;
            }
            // Used only for X drags; copied into m_Drag_View at mouse down.
            set
            {
                if ((value >= 1.0) && (value < 20.0))
                {
                    this.m_X_SigDig_Drag = value;
                }
            }
        }

        [Browsable(true), Description("Number of significant digits for the X-Value to display on the graph"), MergableProperty(true), Category("GraphInfo"), DefaultValue(4)]
        public double X_SigDig_Disp
        {
            get
            {
                return this.m_Graph_View.X_SigDigits;
            }
            // The X display digits live in the main view; labels change at the next paint.
            set
            {
                if ((value >= 1.0) && (value < 20.0))
                {
                    this.m_Graph_View.X_SigDigits = value;
                }
            }
        }

        [Browsable(true), DefaultValue(2), Category("GraphInfo"), MergableProperty(true), Description("Max number of digits after the decimal point for the Y-value when dragging in the control")]
        public int Y_DigPostDec_Drag
        {
            get
            {
                return this.m_Y_DigPostDec_Drag;
            }
            set
            {
                // Caps the decimals of dragged Y values after significant-digit rounding.
                if ((value >= 1) && (value < 20))
                {
                    this.m_Y_DigPostDec_Drag = value;
                }
            }
        }

        [Browsable(true), Category("GraphInfo"), MergableProperty(true), Description("Max number of digits after the decimal point for the Y-value for displaying on the graph"), DefaultValue(4)]
        public int Y_DigPostDec_Disp
        {
            get
            {
                return this.m_Graph_View.Y_DecimalPlaces;
            }
            set
            {
                // Decimal places of Y labels and tool tip values, kept in the main view.
                if ((value >= 1) && (value < 20))
                {
                    this.m_Graph_View.Y_DecimalPlaces = value;
                }
            }
        }

        [MergableProperty(true), Category("GraphInfo"), Description("Max number of digits after the decimal point for the X-Value"), DefaultValue(2), Browsable(true)]
        public int X_DigPostDec_Drag
        {
            get
            {
                return this.m_X_DigPostDec_Drag;
            }
            set
            {
                if ((value >= 1) && (value < 20))
                {
                    this.m_X_DigPostDec_Drag = value;
                }
            }
        }

        [Category("GraphInfo"), MergableProperty(true), Browsable(true), Description("Max number of digits after the decimal point for the X-Value to display on the graph"), DefaultValue(4)]
        public int X_DigPostDec_Disp
        {
            get
            {
                return this.m_Graph_View.X_DecimalPlaces;
            }
            set
            {
                if ((value >= 1) && (value < 20))
                {
                    this.m_Graph_View.X_DecimalPlaces = value;
                }
            }
        }

        [DefaultValue(true), Description("Whether the graph allows an interface to drag its Y-values around"), MergableProperty(true), Browsable(true), Category("GraphInfo")]
        public bool Allow_Y_Dragging
        {
            get
            {
                return this.m_Allow_Y_Dragging;
            }
            // Checked while hovering and at mouse down; a drag already under way continues when
            // this changes.
            set
            {
                this.m_Allow_Y_Dragging = value;
            }
        }

        [Description("Whether the graph allows an interface to drag its x= lines around"), MergableProperty(true), Category("GraphInfo"), DefaultValue(true), Browsable(true)]
        public bool Allow_X_Dragging
        {
            get
            {
                return this.m_Allow_X_Dragging;
            }
            set
            {
                this.m_Allow_X_Dragging = value;
            }
        }

        [Description("Text to indicate \"step\": to title the top of the graph"), Localizable(true), Browsable(true), DefaultValue("Step:"), Category("GraphInfoText"), MergableProperty(true)]
        public string StepTitle
        {
            get
            {
                return this.m_StepTitle;
            }
            // StepTitle is drawn at the top left and its width is a lower bound for the left
            // margin, hence the relayout.
            set
            {
                if (value != null)
                {
                    this.m_StepTitle = value;
                    this.m_NeedToUpdateControl = true;
                    base.Invalidate();
                }
            }
        }

        [Category("GraphInfoText"), Browsable(true), Localizable(true), MergableProperty(true), Description("Text to indicate which step is which in the box below the graph"), DefaultValue("step")]
        public string ActionStepTitle
        {
            get
            {
                return this.m_ActionStepTitle;
            }
            // Each column caption is this text, a space and the step's title; only a repaint is
            // needed since captions do not change layout.
            set
            {
                if (value != null)
                {
                    this.m_ActionStepTitle = value;
                    base.Invalidate();
                }
            }
        }

        [Description("Text to title the X-Axis"), DefaultValue("Time (Sec)"), Localizable(true), Category("GraphInfoText"), MergableProperty(true), Browsable(true)]
        public string X_AxisTitle
        {
            get
            {
                return this.m_X_AxisTitle;
            }
            // Only repaints; OnPaint centres the title below the plot.
            set
            {
                if (value != null)
                {
                    this.m_X_AxisTitle = value;
                    base.Invalidate();
                }
            }
        }

        [Category("GraphInfoText"), Description("Text to title the Y-Axis"), Localizable(true), DefaultValue("Preset Frequency (Hz)"), MergableProperty(true), Browsable(true)]
        public string Y_AxisTitle
        {
            get
            {
                return this.m_Y_AxisTitle;
            }
            set
            {
                if (value != null)
                {
                    this.m_Y_AxisTitle = value;
                    base.Invalidate();
                }
            }
        }

        [Description("Text to title the box below the graph"), Category("GraphInfoText"), MergableProperty(true), Browsable(true), Localizable(true), DefaultValue("Logic")]
        public string LogicTitle
        {
            get
            {
                return this.m_LogicTitle;
            }
            set
            {
                if (value != null)
                {
                    this.m_LogicTitle = value;
                    base.Invalidate();
                }
            }
        }

        [Category("GraphInfoText"), Browsable(true), MergableProperty(true), DefaultValue("T"), Description("Text to denote time dependency for a step"), Localizable(true)]
        public string TimeKeyTitle
        {
            get
            {
                return this.m_TimeKeyTitle;
            }
            // Prefix for labels of time-independent steps: with "T", step 2 shows "T2" and later
            // ends show "T2+" and a time.
            set
            {
                if (value != null)
                {
                    this.m_TimeKeyTitle = value;
                    this.m_NeedToUpdateControl = true;
                    base.Invalidate();
                }
            }
        }

        [DefaultValue("Drag to change the time value of this step."), Localizable(true), Category("GraphInfoText"), Description("Text for tool tip - drag X"), MergableProperty(true), Browsable(true)]
        public string Drag_X_Text
        {
            get
            {
                return this.m_Drag_X_Text;
            }
            set
            {
                if (value != null)
                {
                    this.m_Drag_X_Text = value;
                }
            }
        }

        [Category("GraphInfoText"), Description("Text for tool tip - drag Y"), Browsable(true), DefaultValue("Drag to change the Y-value of this step."), MergableProperty(true), Localizable(true)]
        public string Drag_Y_Text
        {
            get
            {
                return this.m_Drag_Y_Text;
            }
            set
            {
                if (value != null)
                {
                    this.m_Drag_Y_Text = value;
                }
            }
        }

        [DefaultValue("false"), Browsable(true), Category("GraphInfoText"), MergableProperty(true), Description("Whether to show the tool tip for dragging")]
        public bool ShowToolTip_Drag
        {
            get
            {
                return this.m_ShowToolTip_Drag;
            }
            set
            {
                this.m_ShowToolTip_Drag = value;
            }
        }

        [Category("GraphInfoText"), Description("Whether to show the tool tip for the X-Y position"), Browsable(true), DefaultValue("false"), MergableProperty(true)]
        public bool ShowToolTip_XY
        {
            get
            {
                return this.m_ShowToolTip_XY;
            }
            set
            {
                this.m_ShowToolTip_XY = value;
            }
        }

        [Category("GraphInfo"), DefaultValue(false), Description("Whether to use a logrithmic scale on the graph"), MergableProperty(true), Browsable(true)]
        public bool LogScale
        {
            get
            {
                return this.m_Graph_View.LogScale;
            }
            // Only marks the main view dirty and repaints; the stored Y range is read back through
            // LogToView and ViewToLog under the new setting.
            set
            {
                this.m_Graph_View.LogScale = value;
                base.Invalidate();
            }
        }

        [Category("GraphInfo"), MergableProperty(true), DefaultValue(0.01f), Description("To allow negative numbers, there must be a minimum value that is just outside 0."), Browsable(true)]
        public float LogScale_MinNumber
        {
            get
            {
                return this.m_LogScale_MinNumber;
            }
            // Must be positive; zero or negative values are ignored.
            set
            {
                if (value > 0f)
                {
                    this.m_LogScale_MinNumber = value;
                    base.Invalidate();
                }
            }
        }

        [Browsable(false), Category("GraphInfo"), Description("override the X-min for the scroll limits (when zoomed in)"), MergableProperty(true), DefaultValue(double.NaN)]
        public float Override_X_Min_Global
        {
            get
            {
                if (this.m_Override_X_Min_Global)
                {
                    return this.m_Rect_Global.X;
                }
                return float.NaN;
            }
            // NaN releases the pin so UpdateGraph derives the edge from data again; a value at or
            // right of the global right edge is ignored.
            set
            {
                if (double.IsNaN((double) value))
                {
                    this.m_Override_X_Min_Global = false;
                }
                else
                {
                    if (value >= this.m_Rect_Global.Right)
                    {
                        return;
                    }
                    // With the right edge also pinned, the width changes by the shift so Right
                    // stays put: X 0, width 100 and a new minimum of 20 give width 80 with Right
                    // still 100.
                    if (this.m_Override_X_Max_Global)
                    {
                        this.m_Rect_Global.Width += this.m_Rect_Global.X - value;
                    }
                    this.m_Rect_Global.X = value;
                    // Pulls the view's start up to the new limit and trims its width if it then
                    // ends past the global right edge.
                    if (value > this.m_Graph_View.Rect_View_X)
                    {
                        this.m_Graph_View.Rect_View_X = value;
                        if (this.m_Graph_View.Rect_View_Right > this.m_Rect_Global.Right)
                        {
                            this.m_Graph_View.Rect_View_Width = this.m_Rect_Global.Right - this.m_Graph_View.Rect_View_X;
                        }
                    }
                    // The view keeps its own copy of the global range, so every change here is
                    // pushed to it.
                    this.m_Graph_View.Rect_Global = this.m_Rect_Global;
                    this.m_Override_X_Min_Global = true;
                }
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        [MergableProperty(true), Description("override the X-max for the scroll limits (when zoomed in)"), DefaultValue(double.NaN), Category("GraphInfo"), Browsable(false)]
        public float Override_X_Max_Global
        {
            get
            {
                if (this.m_Override_X_Max_Global)
                {
                    return this.m_Rect_Global.Right;
                }
                return float.NaN;
            }
            set
            {
                if (double.IsNaN((double) value))
                {
                    this.m_Override_X_Max_Global = false;
                }
                else
                {
                    if (value <= this.m_Rect_Global.X)
                    {
                        return;
                    }
                    // Moves only the right edge; X stays where it is.
                    this.m_Rect_Global.Width = value - this.m_Rect_Global.X;
                    // When the new limit lies right of the view's end, the view slides right so
                    // its end lands on the limit, though not so far that it starts before the
                    // global X.
                    if (value > this.m_Graph_View.Rect_View_Right)
                    {
                        this.m_Graph_View.Rect_View_X = Math.Max((float) (value - this.m_Graph_View.Rect_View_Width), this.m_Rect_Global.X);
                        if (this.m_Graph_View.Rect_View_Right > this.m_Rect_Global.Right)
                        {
                            this.m_Graph_View.Rect_View_Width = this.m_Rect_Global.Right - this.m_Graph_View.Rect_View_X;
                        }
                    }
                    this.m_Graph_View.Rect_Global = this.m_Rect_Global;
                    this.m_Override_X_Max_Global = true;
                }
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        [Description("override the Y-min for the scroll limits (when zoomed in)"), Category("GraphInfo"), Browsable(false), MergableProperty(true), DefaultValue(double.NaN)]
        public float Override_Y_Min_Global
        {
            get
            {
                if (this.m_Override_Y_Min_Global)
                {
                    return this.m_Rect_Global.Y;
                }
                return float.NaN;
            }
            // Same rules as the X minimum, applied to the lowest Y of the data range.
            set
            {
                if (double.IsNaN((double) value))
                {
                    this.m_Override_Y_Min_Global = false;
                }
                else
                {
                    if (value >= this.m_Rect_Global.Bottom)
                    {
                        return;
                    }
                    if (this.m_Override_Y_Max_Global)
                    {
                        this.m_Rect_Global.Height += this.m_Rect_Global.Y - value;
                    }
                    this.m_Rect_Global.Y = value;
                    if (value > this.m_Graph_View.Rect_View_Y)
                    {
                        this.m_Graph_View.Rect_View_Y = value;
                        if (this.m_Graph_View.Rect_View_Bottom > this.m_Rect_Global.Bottom)
                        {
                            this.m_Graph_View.Rect_View_Height = this.m_Rect_Global.Bottom - this.m_Graph_View.Rect_View_Y;
                        }
                    }
                    this.m_Graph_View.Rect_Global = this.m_Rect_Global;
                    this.m_Override_Y_Min_Global = true;
                }
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        [MergableProperty(true), Category("GraphInfo"), Description("override the Y-max for the scroll limits (when zoomed in)"), DefaultValue(double.NaN), Browsable(false)]
        public float Override_Y_Max_Global
        {
            get
            {
                if (this.m_Override_Y_Max_Global)
                {
                    return this.m_Rect_Global.Bottom;
                }
                return float.NaN;
            }
            // Same rules as the X maximum, applied to the highest Y of the data range.
            set
            {
                if (double.IsNaN((double) value))
                {
                    this.m_Override_Y_Max_Global = false;
                }
                else
                {
                    if (value <= this.m_Rect_Global.Y)
                    {
                        return;
                    }
                    this.m_Rect_Global.Height = value - this.m_Rect_Global.Y;
                    if (value > this.m_Graph_View.Rect_View_Bottom)
                    {
                        this.m_Graph_View.Rect_View_Y = Math.Max((float) (value - this.m_Graph_View.Rect_View_Height), this.m_Rect_Global.Y);
                        if (this.m_Graph_View.Rect_View_Bottom > this.m_Rect_Global.Bottom)
                        {
                            this.m_Graph_View.Rect_View_Height = this.m_Rect_Global.Bottom - this.m_Graph_View.Rect_View_Y;
                        }
                    }
                    this.m_Graph_View.Rect_Global = this.m_Rect_Global;
                    this.m_Override_Y_Max_Global = true;
                }
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        [Description("Override the automatic X_Min.  double.NaN returns the X_Min to automatic."), DefaultValue(double.NaN), MergableProperty(true), Category("GraphInfo"), Browsable(false)]
        public float Override_X_Min_View
        {
            get
            {
                if (this.m_Graph_View.Override_X_View)
                {
                    return this.m_Graph_View.Rect_View_X;
                }
                return float.NaN;
            }
            // NaN hands the X view back to automatic sizing with the full global width.
            set
            {
                if (double.IsNaN((double) value))
                {
                    this.m_Graph_View.Override_X_View = false;
                    this.m_Graph_View.Rect_View_Width = this.m_Rect_Global.Width;
                }
                else
                {
                    // The width is worked out before X is set. This subtraction uses the old right
                    // edge minus the new X.
                    float width = this.m_Graph_View.Rect_View_Right - value;
                    this.m_Graph_View.Override_X_View = true;
                    this.m_Graph_View.Rect_View_X = value;
                    this.m_Graph_View.Rect_View_Width = width;
                }
                // Shown unconditionally because UpdateGraph resets the view to the full range
                // while the bar is hidden; the next DoScrollAndScale hides it again and drops the
                // override if the view covers the whole width.
                this.m_X_ScrollBar.Visible = true;
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        [Description("Override the automatic X_Max.  double.NaN returns the X_Max to automatic."), Category("GraphInfo"), DefaultValue(double.NaN), MergableProperty(true), Browsable(false)]
        public float Override_X_Max_View
        {
            get
            {
                if (this.m_Graph_View.Override_X_View)
                {
                    return this.m_Graph_View.Rect_View_Right;
                }
                return float.NaN;
            }
            set
            {
                if (double.IsNaN((double) value))
                {
                    this.m_Graph_View.Override_X_View = false;
                    this.m_Graph_View.Rect_View_Width = this.m_Rect_Global.Width;
                }
                else
                {
                    this.m_Graph_View.Override_X_View = true;
                    // Keeps the view's start and sets its width so it ends at value: view X 10 and
                    // value 40 give width 30.
                    this.m_Graph_View.Rect_View_Width = value - this.m_Graph_View.Rect_View_X;
                }
                this.m_X_ScrollBar.Visible = true;
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        [MergableProperty(true), Description("Override the automatic Y_Min.  double.NaN returns the Y_Min to automatic."), Category("GraphInfo"), DefaultValue(double.NaN), Browsable(false)]
        public float Override_Y_Min_View
        {
            get
            {
                if (this.m_Graph_View.Override_Y_View)
                {
                    return this.m_Graph_View.Rect_View_Y;
                }
                return float.NaN;
            }
            set
            {
                // As for the X minimum, the height is computed before Y moves, so the view's upper
                // data edge stays in place.
                if (double.IsNaN((double) value))
                {
                    this.m_Graph_View.Override_Y_View = false;
                    this.m_Graph_View.Rect_View_Height = this.m_Rect_Global.Height;
                }
                else
                {
                    float height = this.m_Graph_View.Rect_View_Bottom - value;
                    this.m_Graph_View.Override_Y_View = true;
                    this.m_Graph_View.Rect_View_Y = value;
                    this.m_Graph_View.Rect_View_Height = height;
                }
                this.m_Y_ScrollBar.Visible = true;
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        [Description("Override the automatic Y_Max.  double.NaN returns the Y_Max to automatic."), MergableProperty(true), Browsable(false), DefaultValue(double.NaN), Category("GraphInfo")]
        public float Override_Y_Max_View
        {
            get
            {
                if (this.m_Graph_View.Override_Y_View)
                {
                    return this.m_Graph_View.Rect_View_Bottom;
                }
                return float.NaN;
            }
            set
            {
                if (double.IsNaN((double) value))
                {
                    this.m_Graph_View.Override_Y_View = false;
                    this.m_Graph_View.Rect_View_Height = this.m_Rect_Global.Height;
                }
                else
                {
                    this.m_Graph_View.Override_Y_View = true;
                    this.m_Graph_View.Rect_View_Height = value - this.m_Graph_View.Rect_View_Y;
                }
                this.m_Y_ScrollBar.Visible = true;
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        [Description("highlighted color of the current step"), DefaultValue(typeof(Color), "LightGoldenrodYellow"), Browsable(true), Localizable(true), Category("GraphInfo"), MergableProperty(true)]
        public Color HighlightColor
        {
            get
            {
                return this.m_HighlightColor;
            }
            // Recolours the live controls of the current step; the other steps keep the normal
            // back colour.
            set
            {
                this.m_HighlightColor = value;
                if (this.m_CurrentStep >= 0)
                {
                    for (int i = 0; i < this.m_NumLinesInActionBox; i++)
                    {
                        ((Control) ((StepInformation) this.m_AllStepInfo[this.m_CurrentStep]).OrganizedControls[i]).BackColor = this.m_HighlightColor;
                    }
                    base.Invalidate();
                }
            }
        }

        /// <summary>
        /// Non-current controls take the new back colour and their bitmaps are recaptured, since
        /// the action box shows those bitmaps rather than the controls.
        /// </summary>
        private void GraphControl_BackColorChanged(object sender, EventArgs e)
        {
            for (int i = 0; i < this.m_NumSteps; i++)
            {
                if (i != this.m_CurrentStep)
                {
                    for (int j = 0; j < this.m_NumLinesInActionBox; j++)
                    {
                        ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[j]).BackColor = this.BackColor;
                        this.ActionControl_UpdateImage(i, j);
                    }
                }
            }
            base.Invalidate();
        }

        [Browsable(false)]
        public int CurrentStep
        {
            get
            {
                return this.m_CurrentStep;
            }
            // -1 clears the highlight; values outside -1 to m_NumSteps - 1 are ignored.
            set
            {
                int oldValue = this.m_CurrentStep;
                if ((value >= -1) && (value < this.m_NumSteps))
                {
                    int line;
                    // The old step's live controls are hidden and uncoloured before the switch.
                    if (this.m_CurrentStep >= 0)
                    {
                        for (line = 0; line < this.m_NumLinesInActionBox; line++)
                        {
                            ((Control) ((StepInformation) this.m_AllStepInfo[this.m_CurrentStep]).OrganizedControls[line]).BackColor = this.BackColor;
                            ((Control) ((StepInformation) this.m_AllStepInfo[this.m_CurrentStep]).OrganizedControls[line]).Visible = false;
                        }
                    }
                    this.m_CurrentStep = value;
                    // Runs after the assignment because ActionControl_UpdateImage skips whatever
                    // step is current, and the old step needs a fresh bitmap in the normal colour.
                    if (oldValue >= 0)
                    {
                        this.ActionControl_UpdateImage(oldValue);
                    }
                    // The new step's controls become visible and highlighted; UpdateActionBox
                    // hides them again if their column is scrolled partly out of view.
                    if (this.m_CurrentStep >= 0)
                    {
                        for (line = 0; line < this.m_NumLinesInActionBox; line++)
                        {
                            ((Control) ((StepInformation) this.m_AllStepInfo[this.m_CurrentStep]).OrganizedControls[line]).BackColor = this.m_HighlightColor;
                            ((Control) ((StepInformation) this.m_AllStepInfo[this.m_CurrentStep]).OrganizedControls[line]).Visible = true;
                        }
                    }
                    this.m_NeedToUpdateControl = true;
                    // Asks the next layout to scroll both the plot and the action box so this step
                    // is visible.
                    this.m_ShowStep = this.m_CurrentStep;
                    base.Invalidate();
                }
            }
        }

        [Browsable(false)]
        public double StartingTime
        {
            get
            {
                return this.m_StartingTime;
            }
            // Every step end moves with the start time, so the relayout recomputes the global
            // range.
            set
            {
                this.m_StartingTime = value;
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        [Browsable(false)]
        public double Starting_Y_Value
        {
            get
            {
                return this.m_Starting_Y_Value;
            }
            set
            {
                this.m_Starting_Y_Value = value;
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        /// <summary>
        /// Finds the form through RADrvAPIForm.GetWizardAPIFormAndPage on first use and caches it;
        /// while the lookup yields null it is repeated on later reads.
        /// </summary>
        [Browsable(false)]
        protected RADrvAPIForm SDKForm
        {
            get
            {
                if (this.apiForm == null)
                {
                    WizardPage page;
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out this.apiForm, out page);
                }
                return this.apiForm;
            }
        }

        /// <summary>
        /// Built from the view's accessors, so a pending recompute runs first and Y values come
        /// back in data units under log scale.
        /// </summary>
        [Browsable(false)]
        public RectangleF ViewRectF
        {
            get
            {
                return new RectangleF(this.m_Graph_View.Rect_View_X, this.m_Graph_View.Rect_View_Y, this.m_Graph_View.Rect_View_Width, this.m_Graph_View.Rect_View_Height);
            }
        }

        /// <summary>
        /// RectangleF is a value type, so callers get a copy and cannot change the control's range
        /// through it.
        /// </summary>
        [Browsable(false)]
        public RectangleF GlobalRectF
        {
            get
            {
                return new RectangleF(this.m_Rect_Global.Location, this.m_Rect_Global.Size);
            }
        }

        [Browsable(false)]
        public int MinStepInfoWidth
        {
            get
            {
                return this.m_MinStepInfoWidth;
            }
            set
            {
                this.m_MinStepInfoWidth = value;
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        /// <summary>
        /// When false, OnPaint skips the starting-Y label and labels only Y values within
        /// m_LogScale_MinNumber of zero.
        /// </summary>
        [Browsable(false)]
        public bool ShowNon0Y_Values
        {
            get
            {
                return this.m_bShowNon0Y_Values;
            }
            set
            {
                this.m_bShowNon0Y_Values = value;
                base.Invalidate();
            }
        }

        /// <summary>
        /// Cancels any gesture, enters ZoomReady, then sends a synthetic move so the cursor changes
        /// without waiting for the pointer; the next left press inside the plot starts a box.
        /// </summary>
        public void StartZoomBox()
        {
            this.CancelActions();
            this.m_MouseAction = MouseActions.ZoomReady;
            this.OnMouseMove(new MouseEventArgs(MouseButtons.None, 0, Control.MousePosition.X, Control.MousePosition.Y, 0));
        }

        /// <summary>
        /// Same pattern for screen dragging: the next left press inside the plot grabs the view.
        /// </summary>
        public void StartDragScreen()
        {
            this.CancelActions();
            this.m_MouseAction = MouseActions.Dragging_Screen_Ready;
            this.OnMouseMove(new MouseEventArgs(MouseButtons.None, 0, Control.MousePosition.X, Control.MousePosition.Y, 0));
        }

        /// <summary>
        /// Returns to plain hover and value dragging after zoom or screen-drag mode.
        /// </summary>
        public void StartNormalMouse()
        {
            this.CancelActions();
            this.m_MouseAction = MouseActions.None;
            this.OnMouseMove(new MouseEventArgs(MouseButtons.None, 0, Control.MousePosition.X, Control.MousePosition.Y, 0));
        }

        public GraphControl()
        {
            // The view is created first because setting NumberOfSteps below reaches it through
            // SetStepValues.
            this.m_Graph_View = new GraphView(this);
            this.InitializeComponent();
            // Opaque and AllPaintingInWmPaint skip background erasing since OnPaint clears the
            // surface, DoubleBuffer avoids flicker, and ResizeRedraw repaints on resize, where
            // OnPaint notices the new size and lays out again.
            this.SetStyle(ControlStyles.Opaque | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            this.SetStyle(ControlStyles.Selectable, true);
            this.AllowDrop = false;
            // Zeroing the count and assigning it back runs the NumberOfSteps setter from scratch,
            // which builds the eight default steps and their values.
            int numSteps = this.m_NumSteps;
            this.m_NumSteps = 0;
            this.NumberOfSteps = numSteps;
            // Re-applies step 0 through the setter so its highlight and m_ShowStep are set.
            this.CurrentStep = this.m_CurrentStep;
            // The scroll bars become children here and start hidden; zooming or layout shows them
            // when the view is smaller than the data.
            base.Controls.Add(this.m_X_ScrollBar);
            base.Controls.Add(this.m_Y_ScrollBar);
            base.Controls.Add(this.m_ActionScrollBar);
            this.m_X_ScrollBar.Visible = false;
            this.m_Y_ScrollBar.Visible = false;
            this.m_ActionScrollBar.Visible = false;
            this.m_X_ScrollBar.Enabled = true;
            this.m_Y_ScrollBar.Enabled = true;
            this.m_ActionScrollBar.Enabled = true;
            base.MouseWheel += new MouseEventHandler(this.GraphControl_MouseWheel);
            // The panning timer ticks every 33 milliseconds.
            this.m_Timer_Panning.Interval = 0x21;
            this.m_Timer_Panning.Tick += new EventHandler(this.GraphControl_Tick_Panning);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the tool tip and scroll bars and wires the handlers; the scroll bar sizes and
        /// positions set here are replaced by UpdateControl.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.m_GraphToolTip = new ToolTip(this.components);
            this.m_X_ScrollBar = new HScrollBar();
            this.m_Y_ScrollBar = new VScrollBar();
            this.m_ActionScrollBar = new HScrollBar();
            base.SuspendLayout();
            this.m_X_ScrollBar.Location = new Point(0x11, 0x11);
            this.m_X_ScrollBar.Name = "m_X_ScrollBar";
            this.m_X_ScrollBar.Size = new Size(80, 0x12);
            this.m_X_ScrollBar.TabIndex = 0;
            this.m_X_ScrollBar.Scroll += new ScrollEventHandler(this.m_X_ScrollBar_Scroll);
            this.m_Y_ScrollBar.Location = new Point(0x121, 0x11);
            this.m_Y_ScrollBar.Name = "m_Y_ScrollBar";
            this.m_Y_ScrollBar.Size = new Size(0x12, 80);
            this.m_Y_ScrollBar.TabIndex = 0;
            this.m_Y_ScrollBar.Scroll += new ScrollEventHandler(this.m_Y_ScrollBar_Scroll);
            this.m_ActionScrollBar.Location = new Point(0, 0);
            this.m_ActionScrollBar.Name = "m_ActionScrollBar";
            this.m_ActionScrollBar.Size = new Size(80, 0x12);
            this.m_ActionScrollBar.TabIndex = 0;
            this.m_ActionScrollBar.ValueChanged += new EventHandler(this.m_ActionScrollBar_ValueChanged);
            this.BackColor = Color.White;
            base.Size = new Size(300, 200);
            base.MouseDown += new MouseEventHandler(this.GraphControl_MouseDown);
            base.MouseMove += new MouseEventHandler(this.GraphControl_MouseMove);
            base.Leave += new EventHandler(this.GraphControl_Leave);
            base.FontChanged += new EventHandler(this.GraphControl_FontChanged);
            base.BackColorChanged += new EventHandler(this.GraphControl_BackColorChanged);
            base.MouseUp += new MouseEventHandler(this.GraphControl_MouseUp);
            base.KeyDown += new KeyEventHandler(this.GraphControl_KeyDown);
            base.ResumeLayout(false);
        }

        /// <summary>
        /// Paints in a fixed order: current-step band, action box, titles, step end markers with
        /// their X labels and titles, Y labels, X labels, axes, step lines, then the panning and
        /// zoom overlays. Step positions are accumulated from m_StartingTime as elsewhere in the
        /// class.
        /// </summary>
        protected override void OnPaint(PaintEventArgs pe)
        {
            Graphics g = pe.Graphics;
            // Layout runs only when the client size changed or a change flagged it; otherwise the
            // rectangles from the last layout are reused.
            if ((base.ClientSize != this.m_LastClientSize) || this.m_NeedToUpdateControl)
            {
                this.UpdateControl(g);
                this.m_LastClientSize = base.ClientSize;
                this.m_NeedToUpdateControl = false;
            }
            SolidBrush brush = new SolidBrush(Color.Black);
            Pen pen = new Pen(brush, 0f);
            SizeF sizef = new SizeF(0f, 0f);
            PointF scrPoint = new PointF(0f, 0f);
            PointF prevScreenPoint = new PointF(0f, 0f);
            PointF oldScreenPoint = new PointF(0f, 0f);
            PointF newPoint = new PointF(0f, 0f);
            RectangleF bounds = new RectangleF();
            int step;
            int index;
            float left;
            ArrayList list = new ArrayList();
            ArrayList linePoints = new ArrayList();
            // Running time shown in X labels; set to 0 at a time-independent step so later labels
            // count from there.
            double starting_KeyTitle_Value = this.m_StartingTime;
            // Screen Y of the top of the last drawn Y label; starts at the client bottom.
            double lastLabelY = base.ClientSize.Height;
            ArrayList yValues = new ArrayList();
            // Prefix such as "T2+" put before times that follow a time-independent step.
            string keyPrefix = "";
            double textWidth;
            string str;
            double lastTitleX = this.m_GraphRect.Left;
            double value;
            double yValue;
            double roundedTime;
            double prevLabelX;
            // Holds pairs: a label string followed by its screen X as a float.
            ArrayList xLabels = new ArrayList();
            double lastXLabelRight = 0.0;
            value = this.m_StartingTime;
            // The first X label is the rounded starting time at its screen X.
            this.m_Graph_View.DoRounding(ref value, true);
            xLabels.Add(value.ToString());
            scrPoint.X = (float) this.m_StartingTime;
            scrPoint.Y = 0f;
            this.m_Graph_View.XYToScreen(ref scrPoint, false);
            xLabels.Add(scrPoint.X);
            g.Clear(this.BackColor);
            // Highlight band behind the current step, from its start to its end across the whole
            // visible Y range.
            if (this.m_CurrentStep >= 0)
            {
                left = (float) this.m_StartingTime;
                brush.Color = this.m_HighlightColor;
                // Sums the lengths of the steps before the current one and leaves step equal to
                // m_CurrentStep for the lines below; start 0 with lengths 10 and 20 before step 2
                // puts the band's left edge at 30.
                for (step = 0; step < this.m_CurrentStep; step++)
                {
                    list = ((StepInformation) this.m_AllStepInfo[step]).Values;
                    if (list.Count != 0)
                    {
                        left += ((PointF) list[list.Count - 1]).X;
                    }
                }
                scrPoint.X = left;
                // Screen corner at the step start and the top of the view; cropping keeps the band
                // inside the plot.
                scrPoint.Y = this.m_Graph_View.Rect_View_Bottom;
                this.m_Graph_View.XYToScreen(ref scrPoint, true);
                bounds.Location = scrPoint;
                list = ((StepInformation) this.m_AllStepInfo[step]).Values;
                // An empty current step gets no band.
                if (list.Count != 0)
                {
                    left += ((PointF) list[list.Count - 1]).X;
                    scrPoint.X = left;
                    scrPoint.Y = this.m_Graph_View.Rect_View_Y;
                    this.m_Graph_View.XYToScreen(ref scrPoint, true);
                    bounds.Width = scrPoint.X - bounds.Left;
                    bounds.Height = scrPoint.Y - bounds.Top;
                    g.FillRectangle(brush, bounds);
                }
                brush.Color = Color.Black;
            }
            if (this.m_NumLinesInActionBox != 0)
            {
                if (this.m_CurrentStep >= 0)
                {
                    brush.Color = this.m_HighlightColor;
                    // Highlight column behind the current step's controls, starting no further
                    // left than the label column.
                    bounds.X = ((Control) ((StepInformation) this.m_AllStepInfo[this.m_CurrentStep]).OrganizedControls[0]).Left;
                    bounds.X = Math.Max(bounds.X, (float) this.m_Offset[4]);
                    bounds.Y = this.m_ActionRect.Top;
                    bounds.Width = ((Control) ((StepInformation) this.m_AllStepInfo[this.m_CurrentStep]).OrganizedControls[0]).Right - bounds.X;
                    bounds.Height = this.m_ActionRect.Height;
                    if (bounds.Width > 0f)
                    {
                        g.FillRectangle(brush, bounds);
                    }
                    brush.Color = Color.Black;
                }
                pen.DashStyle = DashStyle.Dash;
                pen.Color = Color.Gray;
                for (step = 0; step < this.m_NumSteps; step++)
                {
                    Control control = (Control) ((StepInformation) this.m_AllStepInfo[step]).OrganizedControls[0];
                    // Bitmaps are drawn for columns lying wholly right of the label column and
                    // inside the frame; a column partly scrolled out is left blank.
                    if ((control.Left > this.m_Offset[4]) && (control.Right <= (this.m_ActionRect.Width - 3)))
                    {
                        for (index = 0; index < this.m_NumLinesInActionBox; index++)
                        {
                            g.DrawImage(((StepInformation) this.m_AllStepInfo[step]).OrganizedControlsImages[index], ((Control) ((StepInformation) this.m_AllStepInfo[step]).OrganizedControls[index]).Location);
                        }
                    }
                    // Dashed separator after every column but the last.
                    if ((step != (this.m_NumSteps - 1)) && (control.Right > this.m_Offset[4]))
                    {
                        g.DrawLine(pen, (float) control.Right, (float) this.m_ActionRect.Top, (float) control.Right, (float) this.m_ActionRect.Bottom);
                    }
                    // The caption is centred on the column, or on its visible part when the column
                    // is cut by the right edge or by the label column.
                    value = control.Left + (((double) control.Width) / 2.0);
                    str = this.m_ActionStepTitle + " " + ((StepInformation) this.m_AllStepInfo[step]).StepTitle;
                    sizef = g.MeasureString(str, this.Font);
                    textWidth = sizef.Width;
                    // A caption is drawn only when it fits between the column and the frame; a
                    // caption wider than its column is clipped to the column.
                    if (((textWidth + control.Left) <= (base.Width - 3)) && ((control.Right - textWidth) > this.m_Offset[4]))
                    {
                        if (control.Right > (base.Width - 3))
                        {
                            value = ((control.Left + base.Width) - 3) / 2.0;
                        }
                        else if (control.Left < this.m_Offset[4])
                        {
                            value = ((this.m_Offset[4] + 1) + control.Right) / 2.0;
                        }
                        bounds.Y = this.m_ActionRect.Top + 3;
                        bounds.X = (float) (value - (textWidth / 2.0));
                        bounds.Height = this.Font.Height;
                        bounds.Width = (float) textWidth;
                        if (bounds.Width > control.Width)
                        {
                            bounds.X = control.Left;
                            bounds.Width = control.Width;
                        }
                        g.DrawString(str, this.Font, brush, bounds);
                    }
                }
                pen.DashStyle = DashStyle.Solid;
                pen.Color = Color.Black;
                scrPoint.X = this.m_ActionRect.Left + 4;
                // Row labels are centred on the rows of step 0's controls; UpdateActionBox gives
                // every step the same row tops.
                for (int line = 0; line < this.m_NumLinesInActionBox; line++)
                {
                    Control control = (Control) ((StepInformation) this.m_AllStepInfo[0]).OrganizedControls[line];
                    scrPoint.Y = (float) ((((double) (control.Top + control.Bottom)) / 2.0) - (((double) this.Font.Height) / 2.0));
                    g.DrawString(this.m_ControlLabels[line].ToString(), this.Font, brush, scrPoint);
                }
                pen.Width = 3f;
                // The frame is drawn with a 3-pixel pen and shrunk by the pen width so the stroke
                // stays inside the client area.
                g.DrawRectangle(pen, (float) this.m_ActionRect.X, (float) this.m_ActionRect.Y, ((float) ((this.m_ActionRect.Width - pen.Width) + 1f)), ((float) ((this.m_ActionRect.Height - pen.Width) + 1f)));
                pen.Width = 1f;
                // Vertical line between the label column and the step columns.
                g.DrawLine(pen, (float) (this.m_ActionRect.Left + this.m_Offset[4]), (float) this.m_ActionRect.Top, (float) (this.m_ActionRect.Left + this.m_Offset[4]), (float) this.m_ActionRect.Bottom);
                // Erases part of the frame's top edge in the back colour and writes LogicTitle
                // into that gap.
                pen.Color = this.BackColor;
                pen.Width = 3f;
                SizeF logicSize = g.MeasureString(this.m_LogicTitle, this.Font);
                left = logicSize.Width;
                g.DrawLine(pen, 5f, (float) this.m_ActionRect.Y, (float) (7f + left), (float) this.m_ActionRect.Y);
                g.DrawString(this.m_LogicTitle, this.Font, brush, 7f, (float) (this.m_ActionRect.Top - (this.Font.Height / 2)));
                pen.Color = Color.Black;
                pen.Width = 0f;
            }
            sizef = g.MeasureString(this.m_X_AxisTitle, this.Font);
            scrPoint.X = (float) (this.m_GraphRect.Left + (((double) (this.m_GraphRect.Width - sizef.Width)) / 2.0));
            // The X axis title sits 1.75 text heights below the plot and moves further down when
            // the X scroll bar takes that band.
            scrPoint.Y = (float) (((double) this.m_GraphRect.Bottom) + (((double) sizef.Height) * 1.75));
            if (this.m_X_ScrollBar.Visible)
            {
                scrPoint.Y += this.m_X_ScrollBar.Height + ((float) (((double) sizef.Height) * 0.5));
            }
            g.DrawString(this.m_X_AxisTitle, this.Font, brush, scrPoint);
            sizef = g.MeasureString(this.m_Y_AxisTitle, this.Font);
            Matrix matrix = new Matrix();
            // For UI culture names starting with "zh" the Y title is drawn top to bottom without
            // rotation; otherwise it is rotated 180 degrees about its lower start point and reads
            // bottom to top.
            if (System.Threading.Thread.CurrentThread.CurrentUICulture.Name.StartsWith("zh"))
            {
                scrPoint.X = 0f;
                scrPoint.Y = (float) (this.m_GraphRect.Top + ((((double) this.m_GraphRect.Height) - sizef.Width) / 2.0));
            }
            else
            {
                scrPoint.X = sizef.Height;
                scrPoint.Y = (float) (this.m_GraphRect.Top + ((((double) this.m_GraphRect.Height) + sizef.Width) / 2.0));
                matrix.RotateAt(-180f, scrPoint);
            }
            g.Transform = matrix;
            StringFormat format = new StringFormat(StringFormatFlags.DirectionVertical);
            g.DrawString(this.m_Y_AxisTitle, this.Font, brush, scrPoint, format);
            g.ResetTransform();
            matrix.Dispose();
            format.Dispose();
            scrPoint.X = 0f;
            scrPoint.Y = (float) (((double) this.Font.Height) / 2.0);
            g.DrawString(this.m_StepTitle, this.Font, brush, scrPoint);
            // The starting Y gets a label when it lies in the visible Y range widened by
            // m_LogScale_MinNumber and non-zero labels are on; 0 gets a label when it lies in the
            // view.
            if ((((this.m_Graph_View.Rect_View_Bottom + this.m_LogScale_MinNumber) >= this.m_Starting_Y_Value) && ((this.m_Graph_View.Rect_View_Y - this.m_LogScale_MinNumber) <= this.m_Starting_Y_Value)) && this.m_bShowNon0Y_Values)
            {
                yValues.Add((float) this.m_Starting_Y_Value);
            }
            if ((this.m_Graph_View.Rect_View_Bottom >= 0f) && (this.m_Graph_View.Rect_View_Y <= 0f))
            {
                yValues.Add(0f);
            }
            left = (float) this.m_StartingTime;
            list = new ArrayList();
            Pen dashPen = new Pen(Color.Gray, 0f);
            dashPen.DashStyle = DashStyle.Dash;
            oldScreenPoint.X = (float) this.m_StartingTime;
            oldScreenPoint.Y = (float) this.m_Starting_Y_Value;
            newPoint = oldScreenPoint;
            this.m_Graph_View.XYToScreen(ref oldScreenPoint, false);
            PointF clipEnd = new PointF(0f, 0f);
            PointF clipStart = new PointF(0f, 0f);
            // For each step, the segments from the previous point to each of its points are
            // clipped to the view in data units and stored as pairs of screen points in
            // list[step]; stepping stops once a step's start lies right of the global range.
            for (step = 0; (step < this.m_NumSteps) && (left <= this.m_Rect_Global.Right); step++)
            {
                ArrayList stepValues = ((StepInformation) this.m_AllStepInfo[step]).Values;
                list.Add(new ArrayList());
                for (index = 0; index < stepValues.Count; index++)
                {
                    // The screen position of the previous point is kept for the flat-segment test
                    // when the step end is off screen.
                    prevScreenPoint = oldScreenPoint;
                    scrPoint = (PointF) stepValues[index];
                    scrPoint.X += left;
                    clipEnd = scrPoint;
                    // ClipLine works on absolute data values: newPoint is the previous point and
                    // clipEnd the current one.
                    if (this.ClipLine(ref newPoint, ref clipEnd, new RectangleF(this.m_Graph_View.Rect_View_X, this.m_Graph_View.Rect_View_Y, this.m_Graph_View.Rect_View_Width, this.m_Graph_View.Rect_View_Height)))
                    {
                        this.m_Graph_View.XYToScreen(ref newPoint, true);
                        ((ArrayList) list[step]).Add(newPoint);
                        this.m_Graph_View.XYToScreen(ref clipEnd, true);
                        ((ArrayList) list[step]).Add(clipEnd);
                    }
                    // clipStart keeps the clipped start of the last segment, or its unclipped
                    // start when the segment missed the view.
                    clipStart = newPoint;
                    newPoint = scrPoint;
                    this.m_Graph_View.XYToScreen(ref scrPoint, false);
                    oldScreenPoint = scrPoint;
                }
                // Steps without points get no marker, label or title.
                if (index != 0)
                {
                    PointF firstPoint = (PointF) stepValues[0];
                    // An end marker is drawn when the step's points span more than
                    // m_LogScale_MinNumber in X, or when its last segment still runs to the right
                    // after clipping.
                    if (((firstPoint.X + this.m_LogScale_MinNumber) < ((PointF) stepValues[index - 1]).X) || (clipStart.X < clipEnd.X))
                    {
                        scrPoint = (PointF) stepValues[index - 1];
                        // Advances both the label time and the step origin to this step's end.
                        starting_KeyTitle_Value += scrPoint.X;
                        scrPoint.X += left;
                        left = scrPoint.X;
                        yValue = scrPoint.Y;
                        this.m_Graph_View.XYToScreen(ref scrPoint, false);
                        value = scrPoint.X;
                        // End visible horizontally: a dashed vertical line at the end, plus a
                        // dashed horizontal line and a Y label entry when the end Y is also inside
                        // the plot.
                        if ((value <= this.m_GraphRect.Right) && (value >= this.m_GraphRect.Left))
                        {
                            g.DrawLine(dashPen, scrPoint.X, (float) this.m_GraphRect.Top, scrPoint.X, (float) this.m_GraphRect.Bottom);
                            if ((scrPoint.Y >= this.m_GraphRect.Top) && (scrPoint.Y <= this.m_GraphRect.Bottom))
                            {
                                g.DrawLine(dashPen, (float) this.m_GraphRect.Left, scrPoint.Y, (float) this.m_GraphRect.Right, scrPoint.Y);
                                yValues.Add((float) yValue);
                            }
                            // A time-independent step is labelled with TimeKeyTitle and its index,
                            // and the steps after it count from it: with "T", step 2
                            // time-independent and step 3 lasting 4, the labels read "T2" and
                            // "T2+4".
                            if (((StepInformation) this.m_AllStepInfo[step]).TimeIndependent)
                            {
                                str = this.m_TimeKeyTitle + step.ToString();
                                keyPrefix = str + "+";
                                starting_KeyTitle_Value = 0.0;
                            }
                            else
                            {
                                roundedTime = starting_KeyTitle_Value;
                                this.m_Graph_View.DoRounding(ref roundedTime, true);
                                str = keyPrefix + roundedTime.ToString();
                            }
                            xLabels.Add(str);
                            xLabels.Add(scrPoint.X);
                        }
                        else
                        {
                            // End off screen: a horizontal guide is still drawn when the last
                            // segment is flat on screen, its Y is visible and the previous point
                            // lies inside the global X range; the end X is clamped to the plot for
                            // title placement.
                            if (((prevScreenPoint.Y >= this.m_GraphRect.Top) && (prevScreenPoint.Y <= this.m_GraphRect.Bottom)) && ((prevScreenPoint.Y == scrPoint.Y) && ((newPoint.X >= this.m_Rect_Global.X) && (newPoint.X <= this.m_Rect_Global.Right))))
                            {
                                g.DrawLine(dashPen, (float) this.m_GraphRect.Left, prevScreenPoint.Y, (float) this.m_GraphRect.Right, prevScreenPoint.Y);
                                yValues.Add((float) yValue);
                            }
                            if (value < this.m_GraphRect.Left)
                            {
                                value = this.m_GraphRect.Left;
                            }
                            else if (value > this.m_GraphRect.Right)
                            {
                                value = this.m_GraphRect.Right;
                            }
                        }
                        // Step titles are centred between the last drawn title position and this
                        // end, and skipped when they do not fit; lastTitleX moves only when a
                        // title is drawn.
                        str = ((StepInformation) this.m_AllStepInfo[step]).StepTitle;
                        SizeF titleSize = g.MeasureString(str, this.Font);
                        textWidth = titleSize.Width;
                        if (textWidth < (value - lastTitleX))
                        {
                            g.DrawString(str, this.Font, brush, (float) (((value + lastTitleX) / 2.0) - (textWidth / 2.0)), (float) (((double) this.Font.Height) / 2.0));
                            lastTitleX = value;
                        }
                    }
                }
            }
            // Sorted by value, the labels run upward on screen; a label is drawn only if its
            // centre lies more than 2 pixels above the top of the last drawn one, so crowded
            // values are dropped rather than overlapped.
            yValues.Sort();
            for (step = 0; step < yValues.Count; step++)
            {
                scrPoint.X = 0f;
                scrPoint.Y = (float) yValues[step];
                // With non-zero labels off, only values within m_LogScale_MinNumber of zero pass.
                if (this.m_bShowNon0Y_Values || (Math.Abs(scrPoint.Y) <= Math.Abs(this.m_LogScale_MinNumber)))
                {
                    this.m_Graph_View.XYToScreen(ref scrPoint, false);
                    value = (float) yValues[step];
                    this.m_Graph_View.DoRounding(ref value, false);
                    str = value.ToString();
                    sizef = g.MeasureString(str, this.Font);
                    if (lastLabelY > (scrPoint.Y + 2f))
                    {
                        g.DrawString(str, this.Font, brush, (float) ((this.m_GraphRect.Left - sizef.Width) - 2f), (float) (((double) scrPoint.Y) - (((double) this.Font.Height) / 2.0)));
                        lastLabelY = scrPoint.Y - (((double) this.Font.Height) / 2.0);
                        g.DrawLine(pen, (float) (this.m_GraphRect.Left - 2), scrPoint.Y, (float) this.m_GraphRect.Left, scrPoint.Y);
                    }
                }
            }
            // X labels are read in pairs; when the screen X of data 0 falls between the previous
            // label and the current one, a "0" label is handled first and the current pair is read
            // again via step -= 2. Labels at 40 and 120 with zero at 80 are drawn as 40, "0" at
            // 80, then 120.
            prevLabelX = 0.0;
            scrPoint.X = 0f;
            scrPoint.Y = 0f;
            this.m_Graph_View.XYToScreen(ref scrPoint, false);
            left = scrPoint.X;
            for (step = 0; step < xLabels.Count; step += 2)
            {
                str = (string) xLabels[step];
                value = (float) xLabels[step + 1];
                if ((left < value) && (left > prevLabelX))
                {
                    str = "0";
                    value = left;
                    step -= 2;
                }
                prevLabelX = value;
                if ((value >= this.m_GraphRect.Left) && (value <= this.m_GraphRect.Right))
                {
                    textWidth = g.MeasureString(str, this.Font).Width;
                    // A label is skipped when its left half would come within 2 pixels of the
                    // previous label's right edge.
                    if (((lastXLabelRight + (textWidth / 2.0)) + 2.0) < value)
                    {
                        g.DrawString(str, this.Font, brush, (float) (value - (textWidth / 2.0)), (float) (this.m_GraphRect.Bottom + (((double) this.Font.Height) / 2.0)));
                        lastXLabelRight = value + (textWidth / 2.0);
                        g.DrawLine(pen, (float) value, (float) this.m_GraphRect.Bottom, (float) value, (float) (this.m_GraphRect.Bottom + (this.Font.Height / 2)));
                    }
                }
            }
            // Axes with arrow heads along data X = 0 and Y = 0, drawn when those lines fall inside
            // the plot, reaching three quarters of the top and right margins beyond it.
            pen.EndCap = LineCap.Custom;
            pen.CustomEndCap = new AdjustableArrowCap(4f, 4f, true);
            scrPoint.X = 0f;
            scrPoint.Y = 0f;
            this.m_Graph_View.XYToScreen(ref scrPoint, false);
            if ((scrPoint.X >= this.m_GraphRect.Left) && (scrPoint.X <= this.m_GraphRect.Right))
            {
                g.DrawLine(pen, scrPoint.X, (float) this.m_GraphRect.Bottom, scrPoint.X, (float) (this.m_GraphRect.Top - (this.m_Offset[1] * 0.75)));
            }
            if ((scrPoint.Y >= this.m_GraphRect.Top) && (scrPoint.Y <= this.m_GraphRect.Bottom))
            {
                g.DrawLine(pen, (float) this.m_GraphRect.Left, scrPoint.Y, (float) ((int) (this.m_GraphRect.Right + (this.m_Offset[2] * 0.75))), scrPoint.Y);
            }
            pen.CustomEndCap.Dispose();
            pen.EndCap = LineCap.Square;
            // Each step's line is dotted and 3 pixels wide for dashed steps, solid and 2 pixels
            // otherwise; under log scale its straight screen segments are replaced by the curve
            // the data line forms on the log axis.
            for (step = 0; step < list.Count; step++)
            {
                if (((StepInformation) this.m_AllStepInfo[step]).DashedSteps)
                {
                    pen.DashStyle = DashStyle.Dot;
                    pen.Width = 3f;
                }
                else
                {
                    pen.DashStyle = DashStyle.Solid;
                    pen.Width = 2f;
                }
                if (((ArrayList) list[step]).Count != 0)
                {
                    linePoints = (ArrayList) list[step];
                    if (this.m_Graph_View.LogScale)
                    {
                        this.m_Graph_View.ScreenLineToLogCurve(ref linePoints);
                    }
                    g.DrawLines(pen, (PointF[]) linePoints.ToArray(typeof(PointF)));
                }
            }
            // While panning, a no-move cursor image matching the scrollable axes is painted at the
            // anchor point.
            if (this.m_MouseAction == MouseActions.Panning)
            {
                Cursor cursor = Cursors.Default;
                if (!this.m_Y_ScrollBar.Visible && this.m_X_ScrollBar.Visible)
                {
                    cursor = Cursors.NoMoveHoriz;
                }
                else if (this.m_Y_ScrollBar.Visible && !this.m_X_ScrollBar.Visible)
                {
                    cursor = Cursors.NoMoveVert;
                }
                else if (this.m_Y_ScrollBar.Visible && this.m_X_ScrollBar.Visible)
                {
                    cursor = Cursors.NoMove2D;
                }
                if (cursor != Cursors.Default)
                {
                    Rectangle targetRectangle = new Rectangle(this.m_MousePosBeforeScroll.X - (cursor.Size.Width / 2), this.m_MousePosBeforeScroll.Y - (cursor.Size.Height / 2), cursor.Size.Width, cursor.Size.Height);
                    bounds.Location = this.m_MousePosBeforeScroll;
                    cursor.Draw(g, targetRectangle);
                }
            }
            // Zoom box: the anchor is converted from data on every paint so it follows panning,
            // and each of the four edges is clipped to the plot.
            if ((this.m_MouseAction == MouseActions.ZoomMakingBox) || ((this.m_MouseAction == MouseActions.Panning) && (this.m_SavedAction == MouseActions.ZoomMakingBox)))
            {
                PointF zoomStart = this.m_ZoomStart_Graph;
                PointF zoomEnd = this.m_ZoomMouse;
                PointF lineStart;
                PointF lineEnd;
                this.m_Graph_View.XYToScreen(ref zoomStart, false);
                pen.Width = 0f;
                pen.Color = Color.DarkRed;
                lineStart = zoomStart;
                lineEnd = new PointF(zoomStart.X, zoomEnd.Y);
                if (this.ClipLine(ref lineStart, ref lineEnd, this.m_GraphRect))
                {
                    g.DrawLine(pen, lineStart, lineEnd);
                }
                lineStart = zoomStart;
                lineEnd = new PointF(zoomEnd.X, zoomStart.Y);
                if (this.ClipLine(ref lineStart, ref lineEnd, this.m_GraphRect))
                {
                    g.DrawLine(pen, lineStart, lineEnd);
                }
                lineStart = zoomEnd;
                lineEnd = new PointF(zoomEnd.X, zoomStart.Y);
                if (this.ClipLine(ref lineStart, ref lineEnd, this.m_GraphRect))
                {
                    g.DrawLine(pen, lineStart, lineEnd);
                }
                lineStart = zoomEnd;
                lineEnd = new PointF(zoomStart.X, zoomEnd.Y);
                if (this.ClipLine(ref lineStart, ref lineEnd, this.m_GraphRect))
                {
                    g.DrawLine(pen, lineStart, lineEnd);
                }
            }
            pen.Dispose();
            brush.Dispose();
            base.OnPaint(pe);
        }

        /// <summary>
        /// Replaces a step's points and shifts pinned or scrolled edges so they stay on the same
        /// data. The call is ignored when an item is not a PointF or X decreases; since the check
        /// starts at 0, a negative first X is also rejected. Step must be a valid index.
        /// </summary>
        public void SetStepValues(int Step, ArrayList StepPoints)
        {
            if (StepPoints != null)
            {
                double lastX = 0.0;
                int minStep = 0;
                int otherStep = 0;
                float delta = 0f;
                for (int i = 0; i < StepPoints.Count; i++)
                {
                    if (StepPoints[i].GetType() != typeof(PointF))
                    {
                        return;
                    }
                    if (lastX > ((PointF) StepPoints[i]).X)
                    {
                        return;
                    }
                    lastX = ((PointF) StepPoints[i]).X;
                }
                // delta is the change in step length: a step that lasted 10 and now ends at 14
                // gives 4.
                if (StepPoints.Count > 0)
                {
                    delta = ((PointF) StepPoints[StepPoints.Count - 1]).X;
                }
                ArrayList values = ((StepInformation) this.m_AllStepInfo[Step]).Values;
                if (values.Count > 0)
                {
                    delta -= ((PointF) values[values.Count - 1]).X;
                }
                // A pinned minimum lying in a later step moves by delta. FindStepXY measures from
                // 0, without m_StartingTime.
                if (this.m_Override_X_Min_Global)
                {
                    minStep = this.FindStepXY(new PointF((float) this.m_Rect_Global.X, 0f));
                    if (minStep > Step)
                    {
                        this.m_Rect_Global.X += delta;
                    }
                }
                // With no pins the global width grows by delta; UpdateGraph recomputes it from
                // data at the next layout anyway.
                if (!this.m_Override_X_Max_Global && !this.m_Override_X_Min_Global)
                {
                    this.m_Rect_Global.Width += delta;
                }
                else if ((minStep <= Step) && this.m_Override_X_Max_Global)
                {
                    otherStep = this.FindStepXY(new PointF(this.m_Rect_Global.Right, 0f));
                    if (minStep >= Step)
                    {
                        this.m_Rect_Global.Width += delta;
                    }
                }
                this.m_Graph_View.Rect_Global = this.m_Rect_Global;
                // While zoomed, a view starting in a later step shifts by delta, and one that only
                // ends in a later step widens by delta.
                if (this.m_X_ScrollBar.Visible)
                {
                    otherStep = this.FindStepXY(new PointF(this.m_Graph_View.Rect_View_X, 0f));
                    if (otherStep > Step)
                    {
                        this.m_Graph_View.Rect_View_X += delta;
                    }
                    else if (this.FindStepXY(new PointF(this.m_Graph_View.Rect_View_Right, 0f)) > Step)
                    {
                        this.m_Graph_View.Rect_View_Width += delta;
                    }
                }
                ((StepInformation) this.m_AllStepInfo[Step]).Values = StepPoints;
                // The caller's ArrayList was stored as the step's list above without copying, so
                // later changes to it change the step.
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        /// <summary>
        /// Adds points to the end of a step. The first new X must exceed the step's current last X,
        /// or 0 for an empty step, and each further X must exceed the one before; otherwise nothing
        /// is added.
        /// </summary>
        public void AppendStepValues(int Step, ArrayList StepPoints)
        {
            if (StepPoints != null)
            {
                double lastX = 0.0;
                int foundStep = 0;
                int viewStep = 0;
                float delta = 0f;
                ArrayList values = ((StepInformation) this.m_AllStepInfo[Step]).Values;
                if (values.Count > 0)
                {
                    lastX = ((PointF) values[values.Count - 1]).X;
                }
                for (int i = 0; i < StepPoints.Count; i++)
                {
                    if (StepPoints[i].GetType() != typeof(PointF))
                    {
                        return;
                    }
                    if (lastX >= ((PointF) StepPoints[i]).X)
                    {
                        return;
                    }
                    lastX = ((PointF) StepPoints[i]).X;
                }
                if (StepPoints.Count > 0)
                {
                    // delta is how far the step's end moves: from a last X of 10 to new points
                    // ending at 16 gives 6.
                    delta = ((PointF) StepPoints[StepPoints.Count - 1]).X;
                }
                if (values.Count > 0)
                {
                    delta -= ((PointF) values[values.Count - 1]).X;
                }
                // A pinned minimum lying in this step or a later one shifts by delta.
                if (this.m_Override_X_Min_Global)
                {
                    foundStep = this.FindStepXY(new PointF((float) this.m_Rect_Global.X, 0f));
                    if (foundStep >= Step)
                    {
                        this.m_Rect_Global.X += delta;
                    }
                }
                // Finds the step lying one screen pixel right of the global right edge, by moving
                // right on screen and converting back; the width grows by delta when that step
                // comes after this one.
                if ((this.m_Override_X_Max_Global && (foundStep < Step)) || !this.m_Override_X_Max_Global)
                {
                    PointF rightPoint = new PointF(this.m_Rect_Global.Right, 0f);
                    this.m_Graph_View.XYToScreen(ref rightPoint, false);
                    rightPoint.X += 1f;
                    this.m_Graph_View.ScreenToXY(ref rightPoint, false);
                    viewStep = this.FindStepXY(rightPoint);
                    foundStep = this.FindStepXY(rightPoint);
                    if (foundStep > Step)
                    {
                        this.m_Rect_Global.Width += delta;
                    }
                }
                this.m_Graph_View.Rect_Global = this.m_Rect_Global;
                // While zoomed, a view whose right edge lies in a later step shifts right by
                // delta.
                if (this.m_X_ScrollBar.Visible)
                {
                    PointF viewRight = new PointF((float) (this.m_GraphRect.Right + 1), 0f);
                    this.m_Graph_View.ScreenToXY(ref viewRight, false);
                    viewStep = this.FindStepXY(viewRight);
                    if (viewStep > Step)
                    {
                        this.m_Graph_View.Rect_View_X += delta;
                    }
                }
                ((StepInformation) this.m_AllStepInfo[Step]).Values.AddRange(StepPoints);
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        /// <summary>
        /// Only repaints; from this step on OnPaint labels times relative to it.
        /// </summary>
        public void SetStepTimeIndependant(int Step, bool IsTimeIndependent)
        {
            ((StepInformation) this.m_AllStepInfo[Step]).TimeIndependent = IsTimeIndependent;
            base.Invalidate();
        }

        /// <summary>
        /// Only repaints; OnPaint draws this step's line dotted and 3 pixels wide.
        /// </summary>
        public void SetStepLineDashed(int Step, bool IsDashed)
        {
            ((StepInformation) this.m_AllStepInfo[Step]).DashedSteps = IsDashed;
            base.Invalidate();
        }

        /// <summary>
        /// Null becomes an empty title and an out-of-range index is ignored; nothing is
        /// invalidated, so the new title appears at the next paint.
        /// </summary>
        public void SetStepTitle(int Step, string Title)
        {
            if (Title == null)
            {
                Title = "";
            }
            if ((Step >= 0) && (Step < this.m_NumSteps))
            {
                ((StepInformation) this.m_AllStepInfo[Step]).StepTitle = Title;
            }
        }

        /// <summary>
        /// Recomputes the layout in dependent order: action box height and label column, column
        /// width, data and view ranges through UpdateGraph, the left margin from Y label widths,
        /// the remaining margins and plot rectangle, scroll bar placement, then the step controls.
        /// OnPaint supplies the Graphics used to measure text.
        /// </summary>
        protected void UpdateControl(Graphics g)
        {
            double labelWidth;
            double logicWidth;
            double actionHeight = 0.0;
            double yValue;
            double textWidth;
            double maxWidth;
            double position;
            // Box height is 3 pixels plus 1.25 text lines for captions plus each row's height and
            // a 2-pixel gap; the label column takes the widest label plus 3, or LogicTitle plus 10
            // if that is wider.
            if (this.m_NumLinesInActionBox != 0)
            {
                labelWidth = 0.0;
                actionHeight = 3.0 + (this.Font.Height * 1.25);
                for (int i = 0; i < this.m_NumLinesInActionBox; i++)
                {
                    double width = g.MeasureString((string) this.m_ControlLabels[i], this.Font).Width + 3f;
                    labelWidth = (labelWidth > width) ? labelWidth : width;
                    actionHeight += ((Control) ((StepInformation) this.m_AllStepInfo[0]).OrganizedControls[i]).Height + 2;
                }
                logicWidth = g.MeasureString(this.m_LogicTitle, this.Font).Width + 10f;
                labelWidth = Math.Max(logicWidth, labelWidth);
                this.m_Offset[4] = (int) labelWidth;
            }
            // Without lines actionHeight stays 0, so the action box takes no space.
            this.m_ActionRect.Height = (int) actionHeight;
            // Splits the width right of the label column among the steps, minus a 1-pixel gap:
            // width 600, labels 57 and 8 steps give (600 - 57 - 3) / 8 - 1 = 66.5.
            this.m_ActionStepWidth = ((1.0 * ((base.ClientSize.Width - this.m_Offset[4]) - 3)) / ((double) this.m_NumSteps)) - 1.0;
            if (this.m_ActionStepWidth < this.m_MinStepInfoWidth)
            {
                this.m_ActionStepWidth = this.m_MinStepInfoWidth;
                this.m_ActionScrollBar.Visible = true;
            }
            else
            {
                this.m_ActionScrollBar.Visible = false;
            }
            // Ranges come first because the Y label widths measured below depend on which values
            // are visible.
            this.UpdateGraph();
            maxWidth = 0.0;
            position = this.m_StartingTime;
            // Finds the widest rounded last Y among visible step ends; the left margin is that
            // width plus 2 pixels and 1.5 text heights, but at least the width of StepTitle.
            for (int j = 0; (j < this.m_NumSteps) && (position <= this.m_Rect_Global.Right); j++)
            {
                ArrayList values = ((StepInformation) this.m_AllStepInfo[j]).Values;
                if (values.Count != 0)
                {
                    PointF lastPoint = (PointF) values[values.Count - 1];
                    yValue = lastPoint.Y;
                    position += lastPoint.X;
                    if ((position >= this.m_Rect_Global.X) && (yValue >= this.m_Graph_View.Rect_View_Y) && (yValue <= this.m_Graph_View.Rect_View_Bottom))
                    {
                        this.m_Graph_View.DoRounding(ref yValue, false);
                        textWidth = g.MeasureString(yValue.ToString(), this.Font).Width;
                        if (textWidth > maxWidth)
                        {
                            maxWidth = textWidth;
                        }
                    }
                }
            }
            textWidth = g.MeasureString(this.m_StepTitle, this.Font).Width;
            maxWidth += 2.0 + (((double) this.Font.Height) * 1.5);
            // During a Y drag the left margin can only grow, so the plot does not shift under the
            // pointer as the dragged label changes width.
            if (this.m_MouseAction == MouseActions.Dragging_Y)
            {
                maxWidth = Math.Max((double) this.m_Offset[0], maxWidth);
            }
            this.m_Offset[0] = (int) Math.Max(textWidth, maxWidth);
            // Recomputes the view and scroll bars with the previous plot rectangle; assigning
            // GraphRect below marks the view dirty, so it recomputes again on its next read.
            this.m_Graph_View.DoScrollAndScale(float.NaN, float.NaN, true);
            this.m_Offset[1] = this.Font.Height * 2;
            this.m_Offset[2] = this.Font.Height * 2;
            // Bottom margin: action box plus four text lines, plus the X scroll bar band and the
            // action scroll bar when they are shown.
            this.m_Offset[3] = this.m_ActionRect.Height + (this.Font.Height * 4);
            if (this.m_X_ScrollBar.Visible)
            {
                this.m_Offset[3] += this.m_X_ScrollBar.Height + ((int) (((double) this.Font.Height) * 0.5));
            }
            if (this.m_ActionScrollBar.Visible)
            {
                this.m_Offset[3] += this.m_ActionScrollBar.Height;
            }
            this.m_ActionRect.Y = base.ClientSize.Height - this.m_ActionRect.Height;
            if (this.m_ActionScrollBar.Visible)
            {
                this.m_ActionRect.Y -= this.m_ActionScrollBar.Height;
            }
            this.m_ActionRect.Width = base.ClientSize.Width;
            this.m_GraphRect.X = this.m_Offset[0];
            this.m_GraphRect.Y = this.m_Offset[1];
            this.m_GraphRect.Width = (base.ClientSize.Width - this.m_Offset[0]) - this.m_Offset[2];
            if (this.m_Y_ScrollBar.Visible)
            {
                this.m_GraphRect.Width -= this.m_Y_ScrollBar.Width;
            }
            this.m_GraphRect.Height = (base.ClientSize.Height - this.m_Offset[1]) - this.m_Offset[3];
            this.m_X_ScrollBar.Left = this.m_GraphRect.Left;
            this.m_X_ScrollBar.Top = (int) (this.m_GraphRect.Bottom + (((double) this.Font.Height) * 1.75));
            this.m_X_ScrollBar.Width = this.m_GraphRect.Width;
            this.m_Y_ScrollBar.Top = this.m_GraphRect.Top;
            this.m_Y_ScrollBar.Left = base.ClientRectangle.Right - this.m_Y_ScrollBar.Width;
            this.m_Y_ScrollBar.Height = this.m_GraphRect.Height;
            this.m_Graph_View.GraphRect = this.m_GraphRect;
            // Step controls are placed last, after the action box position is final.
            this.UpdateActionBox();
            // The requested step was brought into view by UpdateGraph and UpdateActionBox, so the
            // request is cleared.
            this.m_ShowStep = -1;
        }

        /// <summary>
        /// Lays columns out left to right from one pixel past the label column, shifted by the
        /// action scroll bar, and stacks each step's controls upward from 3 pixels above the box
        /// bottom with 2-pixel gaps.
        /// </summary>
        protected void UpdateActionBox()
        {
            double left = this.m_Offset[4] + 1;
            if (this.m_ActionScrollBar.Visible)
            {
                this.m_ActionScrollBar.Minimum = 0;
                this.m_ActionScrollBar.Location = new Point(0, base.Height - this.m_ActionScrollBar.Height);
                this.m_ActionScrollBar.Width = base.Width;
                this.m_ActionScrollBar.LargeChange = base.Width - this.m_Offset[4];
                // The scroll range is the total width of the columns and their gaps plus 3, and a
                // page is the width right of the label column.
                this.m_ActionScrollBar.Maximum = (int) (((this.m_ActionStepWidth + 1.0) * ((double) this.m_NumSteps)) + 3.0);
                // The largest value a WinForms scroll bar reaches is Maximum - LargeChange + 1, so
                // the value is pulled back there after the content shrinks.
                if (this.m_ActionScrollBar.Value > ((this.m_ActionScrollBar.Maximum - this.m_ActionScrollBar.LargeChange) + 1))
                {
                    this.m_ActionScrollBar.Value = (this.m_ActionScrollBar.Maximum - this.m_ActionScrollBar.LargeChange) + 1;
                }
                // Scrolls so the requested column is fully visible: flush with the label column
                // when it lies to the left, or with its right edge 3 pixels inside the frame when
                // it lies to the right.
                if (this.m_ShowStep != -1)
                {
                    double origin = left - ((double) this.m_ActionScrollBar.Value);
                    double stepLeft = origin + ((this.m_ActionStepWidth + 1.0) * ((double) this.m_ShowStep));
                    if (stepLeft <= this.m_Offset[4])
                    {
                        this.m_ActionScrollBar.Value = (int) (stepLeft - origin);
                    }
                    else if (((stepLeft + this.m_ActionStepWidth) + 1.0) > (base.Width - 3))
                    {
                        this.m_ActionScrollBar.Value = (int) (((((stepLeft + this.m_ActionStepWidth) + 1.0) - origin) - this.m_ActionScrollBar.LargeChange) + 3.0);
                    }
                }
                left -= this.m_ActionScrollBar.Value;
            }
            for (int i = 0; i < this.m_NumSteps; i++)
            {
                int y = this.m_ActionRect.Bottom - 3;
                for (int j = this.m_NumLinesInActionBox - 1; j >= 0; j--)
                {
                    Control control = (Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[j];
                    y -= 2 + control.Height;
                    control.Top = y;
                    control.Left = (int) left;
                    // Adding the fractional part of left lets columns of fractional width tile:
                    // left 58.5 and width 66.5 give a control at 58, 67 wide, ending at 125, with
                    // the next column starting at 126 after the 1-pixel gap.
                    control.Width = (int) (this.m_ActionStepWidth + (left - Math.Floor(left)));
                    ((StepInformation) this.m_AllStepInfo[i]).OrganizedControlsImages[j].Dispose();
                    ((StepInformation) this.m_AllStepInfo[i]).OrganizedControlsImages[j] = new Bitmap(control.Width, control.Height);
                    // Bitmaps are reallocated at the new size and recaptured; the capture skips
                    // the current step, whose controls are shown live.
                    this.ActionControl_UpdateImage(i, j);
                    // The current step's live controls are hidden while their column lies partly
                    // outside the visible strip.
                    if (i == this.m_CurrentStep)
                    {
                        if ((control.Left <= this.m_Offset[4]) || (control.Right > (this.m_ActionRect.Width - 3)))
                        {
                            control.Visible = false;
                        }
                        else
                        {
                            control.Visible = true;
                        }
                    }
                }
                left += this.m_ActionStepWidth + 1.0;
            }
        }

        /// <summary>
        /// Derives m_Rect_Global from the step data except for pinned edges, fits the view into it,
        /// brings the requested step into view, and sets scroll bar visibility, which in turn
        /// decides whether the view stays zoomed at the next layout.
        /// </summary>
        protected void UpdateGraph()
        {
            ArrayList list = null;
            float globalX = (float) this.m_StartingTime;
            float right = (float) this.m_StartingTime;
            float minY = (float) this.m_Starting_Y_Value;
            float maxY = (float) this.m_Starting_Y_Value;
            float showStart = 0f;
            float showEnd = 0f;
            // Accumulates the total length and the requested step's absolute start and end.
            for (int i = 0; i < this.m_NumSteps; i++)
            {
                list = ((StepInformation) this.m_AllStepInfo[i]).Values;
                if (i == this.m_ShowStep)
                {
                    showStart = right;
                    if (list.Count != 0)
                    {
                        showEnd = right + ((PointF) list[list.Count - 1]).X;
                    }
                    else
                    {
                        showEnd = showStart;
                    }
                }
                if (list.Count != 0)
                {
                    right += ((PointF) list[list.Count - 1]).X;
                }
            }
            if (!this.m_Override_X_Min_Global)
            {
                this.m_Rect_Global.X = globalX;
            }
            if (!this.m_Override_X_Max_Global)
            {
                this.m_Rect_Global.Width = right - this.m_Rect_Global.X;
            }
            // A profile with no length still gets a width of 10, so the view has a non-zero width
            // to map.
            if (this.m_Rect_Global.Width <= 0f)
            {
                this.m_Rect_Global.Width = 10f;
            }
            this.m_Graph_View.Rect_Global = this.m_Rect_Global;
            // With the X scroll bar hidden, or a view wider than the data, the view snaps to the
            // full X range.
            if ((this.m_Graph_View.Rect_View_Width > this.m_Rect_Global.Width) || !this.m_X_ScrollBar.Visible)
            {
                this.m_Graph_View.Rect_View_X = this.m_Rect_Global.X;
                this.m_Graph_View.Rect_View_Width = this.m_Rect_Global.Width;
                this.m_X_ScrollBar.Visible = false;
            }
            if (this.m_Graph_View.Rect_View_Width <= 0f)
            {
                this.m_Graph_View.Rect_View_Width = 10f;
            }
            // If the requested step ends right of the view, the view's end moves to the step end,
            // or its start to the step start when the step is wider than the view; if it starts
            // left of the view, the view's start moves to the step start, or its end to the step
            // end for a wider step.
            if (this.m_ShowStep != -1)
            {
                if ((this.m_Graph_View.Rect_View_X + this.m_Graph_View.Rect_View_Width) < showEnd)
                {
                    if (this.m_Graph_View.Rect_View_Width < (showEnd - showStart))
                    {
                        this.m_Graph_View.Rect_View_X = showStart;
                    }
                    else
                    {
                        this.m_Graph_View.Rect_View_X = showEnd - this.m_Graph_View.Rect_View_Width;
                    }
                }
                else if (this.m_Graph_View.Rect_View_X > showStart)
                {
                    if (this.m_Graph_View.Rect_View_Width < (showEnd - showStart))
                    {
                        this.m_Graph_View.Rect_View_X = showEnd - this.m_Graph_View.Rect_View_Width;
                    }
                    else
                    {
                        this.m_Graph_View.Rect_View_X = showStart;
                    }
                }
            }
            // A view narrower than the data needs the X scroll bar, which also keeps the view from
            // being reset next time.
            if (this.m_Graph_View.Rect_View_Width < this.m_Rect_Global.Width)
            {
                this.m_X_ScrollBar.Visible = true;
            }
            else
            {
                this.m_X_ScrollBar.Visible = false;
            }
            // Y range: minimum and maximum of the points from the global X start on, walking steps
            // until the position passes the global right edge plus 10^-Y_SigDig_Disp, which is
            // 0.0001 for 4 digits; the first point past the right edge still counts.
            int index = 0;
            float position = (float) this.m_StartingTime;
            double limit = this.m_Rect_Global.Right + Math.Pow(10.0, -this.m_Y_SigDig_Disp);
            while ((index < this.m_NumSteps) && (position <= limit))
            {
                list = ((StepInformation) this.m_AllStepInfo[index]).Values;
                int j;
                for (j = 0; j < list.Count; j++)
                {
                    if ((position + ((PointF) list[j]).X) >= this.m_Rect_Global.X)
                    {
                        float pointY = ((PointF) list[j]).Y;
                        if (pointY < minY)
                        {
                            minY = pointY;
                        }
                        if (pointY > maxY)
                        {
                            maxY = pointY;
                        }
                        if ((position + ((PointF) list[j]).X) > this.m_Rect_Global.Right)
                        {
                            position = this.m_Rect_Global.Right;
                            break;
                        }
                    }
                }
                if (j != 0)
                {
                    position += ((PointF) list[j - 1]).X;
                }
                index++;
            }
            if (!this.m_Override_Y_Min_Global)
            {
                this.m_Rect_Global.Y = minY;
            }
            if (!this.m_Override_Y_Max_Global)
            {
                this.m_Rect_Global.Height = maxY - this.m_Rect_Global.Y;
            }
            // A flat profile gets a 20-unit range around its value: Y = 5 gives -5 to 15.
            if (this.m_Rect_Global.Height <= 0f)
            {
                this.m_Rect_Global.Y -= 10f;
                this.m_Rect_Global.Height = 20f;
            }
            this.m_Graph_View.Rect_Global = this.m_Rect_Global;
            // Same snapping and scroll bar rules as for X.
            if ((this.m_Graph_View.Rect_View_Height > this.m_Rect_Global.Height) || !this.m_Y_ScrollBar.Visible)
            {
                this.m_Graph_View.Rect_View_Y = this.m_Rect_Global.Y;
                this.m_Graph_View.Rect_View_Height = this.m_Rect_Global.Height;
                this.m_Y_ScrollBar.Visible = false;
            }
            if (this.m_Graph_View.Rect_View_Height <= 0f)
            {
                this.m_Graph_View.Rect_View_Y -= 10f;
                this.m_Graph_View.Rect_View_Height = 20f;
            }
            if (this.m_Graph_View.Rect_View_Height < this.m_Rect_Global.Height)
            {
                this.m_Y_ScrollBar.Visible = true;
            }
            else
            {
                this.m_Y_ScrollBar.Visible = false;
            }
        }

        /// <summary>
        /// Moves the zoom box's loose corner to the pointer during a zoom drag, including while the
        /// drag is paused by panning.
        /// </summary>
        protected void UpdateZoomBox()
        {
            if ((this.m_MouseAction == MouseActions.ZoomMakingBox) || ((this.m_MouseAction == MouseActions.Panning) && (this.m_SavedAction == MouseActions.ZoomMakingBox)))
            {
                this.m_ZoomMouse = this.m_CurrentMousePos;
                base.Invalidate();
            }
        }

        /// <summary>
        /// Shifts the view's origin by the pan speed in pixels: the origin goes to the screen, is
        /// moved and converted back, then DoScrollAndScale keeps the view inside the data range and
        /// updates the scroll bars. The zoom corner is refreshed after each move.
        /// </summary>
        private void GraphControl_Tick_Panning(object sender, EventArgs e)
        {
            PointF scrPoint = new PointF(this.m_Graph_View.Rect_View_X, this.m_Graph_View.Rect_View_Y);
            this.m_Graph_View.XYToScreen(ref scrPoint, false);
            scrPoint.X += this.m_Panning_dydx.X;
            scrPoint.Y += this.m_Panning_dydx.Y;
            this.m_Graph_View.ScreenToXY(ref scrPoint, false);
            this.m_Graph_View.Rect_View_Location = scrPoint;
            this.m_Graph_View.DoScrollAndScale(float.NaN, float.NaN, true);
            this.UpdateZoomBox();
        }

        /// <summary>
        /// Scrolls vertically only: one notch of 120 moves the Y scroll bar by 5 units, a negative
        /// delta increasing the value, clamped to the reachable range; the Y scroll handler is then
        /// called directly so the view follows. A delta below 120 gives no movement through integer
        /// division.
        /// </summary>
        private void GraphControl_MouseWheel(object sender, MouseEventArgs e)
        {
            if ((e.Delta != 0) && (this.m_MouseAction != MouseActions.Dragging_Screen_Doing))
            {
                if ((this.m_Y_ScrollBar.Value + ((-1 * e.Delta) / 120) * 5) > ((this.m_Y_ScrollBar.Maximum - this.m_Y_ScrollBar.LargeChange) + 1))
                {
                    this.m_Y_ScrollBar.Value = (this.m_Y_ScrollBar.Maximum - this.m_Y_ScrollBar.LargeChange) + 1;
                }
                else if ((this.m_Y_ScrollBar.Value + ((-1 * e.Delta) / 120) * 5) < this.m_Y_ScrollBar.Minimum)
                {
                    this.m_Y_ScrollBar.Value = this.m_Y_ScrollBar.Minimum;
                }
                else
                {
                    this.m_Y_ScrollBar.Value += ((-1 * e.Delta) / 120) * 5;
                }
                ScrollEventArgs se = new ScrollEventArgs(ScrollEventType.EndScroll, this.m_Y_ScrollBar.Value);
                this.m_Y_ScrollBar_Scroll(this, se);
            }
        }

        /// <summary>
        /// Dispatches on m_MouseAction; value drags report through events and leave the step data
        /// untouched.
        /// </summary>
        private void GraphControl_MouseMove(object sender, MouseEventArgs e)
        {
            this.m_CurrentMousePos.X = e.X;
            this.m_CurrentMousePos.Y = e.Y;
            // Dragging a zoom box past the plot edge auto-pans at the distance beyond the nearest
            // edge divided by 15 pixels per tick, so 30 pixels past the right edge scrolls 2
            // pixels every 33 milliseconds.
            if (this.m_MouseAction == MouseActions.ZoomMakingBox)
            {
                this.UpdateZoomBox();
                int code = this.outcodes(this.m_CurrentMousePos, this.m_GraphRect);
                PointF edge = this.m_CurrentMousePos;
                if (code != 0)
                {
                    this.m_Timer_Panning.Start();
                    if ((code & 8) != 0)
                    {
                        edge.Y = this.m_GraphRect.Y;
                    }
                    else if ((code & 4) != 0)
                    {
                        edge.Y = this.m_GraphRect.Bottom;
                    }
                    if ((code & 1) != 0)
                    {
                        edge.X = this.m_GraphRect.X;
                    }
                    else if ((code & 2) != 0)
                    {
                        edge.X = this.m_GraphRect.Right;
                    }
                    PointF mouse = this.m_CurrentMousePos;
                    this.m_Panning_dydx.X = (float) ((mouse.X - edge.X) / 15.0);
                    this.m_Panning_dydx.Y = (float) ((mouse.Y - edge.Y) / 15.0);
                }
                else
                {
                    this.m_Timer_Panning.Stop();
                }
            }
            else if (this.m_MouseAction == MouseActions.Panning)
            {
                this.UpdateZoomBox();
                // Angle from the pan anchor to the pointer in degrees, remapped so 0 is east, 90
                // north and 270 south, since screen Y grows downward.
                double angle = Math.Atan2((double) (e.Y - this.m_MousePosBeforeScroll.Y), (double) (e.X - this.m_MousePosBeforeScroll.X));
                angle = (angle * 180.0) / 3.1415926535897931;
                if (angle < 0.0)
                {
                    angle = Math.Abs(angle);
                }
                else
                {
                    angle = 360.0 - angle;
                }
                PointF startPoint = new PointF((float) this.m_MousePosBeforeScroll.X, (float) this.m_MousePosBeforeScroll.Y);
                PointF mousePoint = new PointF((float) e.X, (float) e.Y);
                // Speed is the distance divided by 15; within 3 pixels of the anchor (0.2 times
                // 15) panning stops and a no-move cursor is shown.
                float distance = (float) (Math.Sqrt(Math.Pow((double) (startPoint.X - mousePoint.X), 2.0) + Math.Pow((double) (startPoint.Y - mousePoint.Y), 2.0)) / 15.0);
                float dx = (float) (Math.Abs((float) (startPoint.X - mousePoint.X)) / 15.0);
                float dy = (float) (Math.Abs((float) (startPoint.Y - mousePoint.Y)) / 15.0);
                if (distance > 0.2)
                {
                    // With only the X scroll bar shown, pointers left of the anchor (angles above
                    // 90 up to 270) pan west and the rest east.
                    if (this.m_X_ScrollBar.Visible && !this.m_Y_ScrollBar.Visible)
                    {
                        this.m_Panning_dydx.Y = 0f;
                        if (angle > 270.0)
                        {
                            this.Cursor = Cursors.PanEast;
                            this.m_Panning_dydx.X = dx;
                        }
                        else if (angle > 90.0)
                        {
                            this.Cursor = Cursors.PanWest;
                            this.m_Panning_dydx.X = -dx;
                        }
                        else
                        {
                            this.Cursor = Cursors.PanEast;
                            this.m_Panning_dydx.X = dx;
                        }
                    }
                    else if (!this.m_X_ScrollBar.Visible && this.m_Y_ScrollBar.Visible)
                    {
                        // With only the Y scroll bar shown, the lower half pans south and the
                        // upper half north.
                        this.m_Panning_dydx.X = 0f;
                        if (angle > 180.0)
                        {
                            this.Cursor = Cursors.PanSouth;
                            this.m_Panning_dydx.Y = dy;
                        }
                        else
                        {
                            this.Cursor = Cursors.PanNorth;
                            this.m_Panning_dydx.Y = -dy;
                        }
                    }
                    else if (this.m_X_ScrollBar.Visible && this.m_Y_ScrollBar.Visible)
                    {
                        // With both bars, eight 45-degree sectors centred on the compass
                        // directions pick the direction; straight moves use the offset along that
                        // axis, diagonals use the square root of half the scaled distance on both
                        // axes, so 30 pixels out gives 1 pixel per tick each way.
                        if (angle > 337.5)
                        {
                            this.Cursor = Cursors.PanEast;
                            this.m_Panning_dydx.X = dx;
                            this.m_Panning_dydx.Y = 0f;
                        }
                        else if (angle > 292.5)
                        {
                            this.Cursor = Cursors.PanSE;
                            this.m_Panning_dydx.X = (float) Math.Sqrt((double) (distance / 2f));
                            this.m_Panning_dydx.Y = (float) Math.Sqrt((double) (distance / 2f));
                        }
                        else if (angle > 247.5)
                        {
                            this.Cursor = Cursors.PanSouth;
                            this.m_Panning_dydx.X = 0f;
                            this.m_Panning_dydx.Y = dy;
                        }
                        else if (angle > 202.5)
                        {
                            this.Cursor = Cursors.PanSW;
                            this.m_Panning_dydx.X = -((float) Math.Sqrt((double) (distance / 2f)));
                            this.m_Panning_dydx.Y = (float) Math.Sqrt((double) (distance / 2f));
                        }
                        else if (angle > 157.5)
                        {
                            this.Cursor = Cursors.PanWest;
                            this.m_Panning_dydx.X = -dx;
                            this.m_Panning_dydx.Y = 0f;
                        }
                        else if (angle > 112.5)
                        {
                            this.Cursor = Cursors.PanNW;
                            this.m_Panning_dydx.X = -((float) Math.Sqrt((double) (distance / 2f)));
                            this.m_Panning_dydx.Y = -((float) Math.Sqrt((double) (distance / 2f)));
                        }
                        else if (angle > 67.5)
                        {
                            this.Cursor = Cursors.PanNorth;
                            this.m_Panning_dydx.X = 0f;
                            this.m_Panning_dydx.Y = -dy;
                        }
                        else if (angle > 22.5)
                        {
                            this.Cursor = Cursors.PanNE;
                            this.m_Panning_dydx.X = (float) Math.Sqrt((double) (distance / 2f));
                            this.m_Panning_dydx.Y = -((float) Math.Sqrt((double) (distance / 2f)));
                        }
                        else
                        {
                            this.Cursor = Cursors.PanEast;
                            this.m_Panning_dydx.X = dx;
                            this.m_Panning_dydx.Y = 0f;
                        }
                    }
                }
                else
                {
                    if (!this.m_X_ScrollBar.Visible)
                    {
                        this.Cursor = Cursors.NoMoveVert;
                    }
                    else if (!this.m_Y_ScrollBar.Visible)
                    {
                        this.Cursor = Cursors.NoMoveHoriz;
                    }
                    else
                    {
                        this.Cursor = Cursors.NoMove2D;
                    }
                    this.m_Panning_dydx.X = 0f;
                    this.m_Panning_dydx.Y = 0f;
                }
            }
            else
            {
                // X drag: the new length is the pointer's data X minus the step start, floored at
                // 0 and rounded with the drag settings, and is reported together with the length
                // before the drag.
                if (this.m_MouseAction == MouseActions.Dragging_X)
                {
                    PointF dragPoint = new PointF((float) e.X, (float) e.Y);
                    this.m_Drag_View.ScreenToXY(ref dragPoint, false);
                    double time = dragPoint.X - this.m_X_Before_Drag;
                    time = (time < 0.0) ? 0.0 : time;
                    this.m_Drag_View.DoRounding(ref time, true);
                    this.OnTimeChangeEvent(new TimeChange(this.m_CurrentStep, time, this.m_X_Prior_Drag));
                    return;
                }
                // Y drag: reports the pointer's data Y, rounded with the drag settings, as the
                // current step's new last value.
                if (this.m_MouseAction == MouseActions.Dragging_Y)
                {
                    PointF dragPoint = new PointF((float) e.X, (float) e.Y);
                    this.m_Drag_View.ScreenToXY(ref dragPoint, false);
                    double newY = dragPoint.Y;
                    this.m_Drag_View.DoRounding(ref newY, false);
                    this.OnY_ChangeEvent(new Y_Change(this.m_CurrentStep, newY));
                    return;
                }
                // Ready states only change the cursor: cross for zoom, hand for screen drag,
                // inside the plot.
                if (this.m_MouseAction == MouseActions.ZoomReady)
                {
                    if (this.m_GraphRect.Contains(e.X, e.Y))
                    {
                        this.Cursor = Cursors.Cross;
                        return;
                    }
                    this.m_GraphToolTip.SetToolTip(this, "");
                    this.Cursor = Cursors.Default;
                    return;
                }
                if (this.m_MouseAction == MouseActions.Dragging_Screen_Ready)
                {
                    if (this.m_GraphRect.Contains(e.X, e.Y))
                    {
                        this.Cursor = Cursors.Hand;
                    }
                    else
                    {
                        this.m_GraphToolTip.SetToolTip(this, "");
                        this.Cursor = Cursors.Default;
                    }
                    return;
                }
                // Screen drag: the view moves by the data distance between anchor and pointer, so
                // the data under the anchor follows the pointer.
                if (this.m_MouseAction == MouseActions.Dragging_Screen_Doing)
                {
                    PointF startXY = this.m_MousePosBeforeScroll;
                    this.m_Graph_View.ScreenToXY(ref startXY, false);
                    PointF mouseXY = e.Location;
                    this.m_Graph_View.ScreenToXY(ref mouseXY, false);
                    PointF newLocation = new PointF((this.m_ViewBeforeDragScreen.X + startXY.X) - mouseXY.X, (this.m_ViewBeforeDragScreen.Y + startXY.Y) - mouseXY.Y);
                    this.m_Graph_View.Rect_View_Location = newLocation;
                    this.m_Graph_View.DoScrollAndScale(float.NaN, float.NaN, true);
                    return;
                }
                if (this.m_MouseAction == MouseActions.None)
                {
                    // Hover: grab code 0 is the X handle and 1 the Y handle of the current step.
                    int grab = this.FindXYGrab(e);
                    if ((grab == 0) && (this.m_Allow_X_Dragging && (this.m_MouseAction == MouseActions.None)))
                    {
                        this.Cursor = Cursors.SizeWE;
                        if (this.m_ShowToolTip_Drag)
                        {
                            this.m_GraphToolTip.SetToolTip(this, this.m_Drag_X_Text);
                        }
                    }
                    else if ((grab == 1) && (this.m_Allow_Y_Dragging && (this.m_MouseAction == MouseActions.None)))
                    {
                        this.Cursor = Cursors.SizeNS;
                        if (this.m_ShowToolTip_Drag)
                        {
                            this.m_GraphToolTip.SetToolTip(this, this.m_Drag_Y_Text);
                        }
                    }
                    else if (!new Rectangle(this.m_GraphRect.X - 3, this.m_GraphRect.Y - 3, this.m_GraphRect.Width + 6, this.m_GraphRect.Height + 6).Contains(e.X, e.Y))
                    {
                        // Outside the plot widened by 3 pixels the tool tip is cleared.
                        this.m_GraphToolTip.SetToolTip(this, "");
                        this.Cursor = Cursors.Default;
                    }
                    else
                    {
                        this.Cursor = Cursors.Default;
                        // XY tool tip: finds the step and segment under the pointer's data X, then
                        // tests whether the pointer lies within 3 pixels of that segment on
                        // screen.
                        if (this.m_ShowToolTip_XY)
                        {
                            int step;
                            PointF point3 = new PointF((float) e.X, (float) e.Y);
                            this.m_Graph_View.ScreenToXY(ref point3, false);
                            double starting_KeyTitle_Value = this.m_StartingTime;
                            double lastSegmentKeyTitle_Value = this.m_StartingTime;
                            double pointX = 0.0;
                            int keyTimeStep = 0;
                            ArrayList values = new ArrayList();
                            // Walks steps while their end lies at or left of the pointer, which
                            // needs a point in every step passed; the segment time restarts at 0
                            // after a time-independent step, and keyTimeStep remembers that step.
                            for (step = 0; step < this.m_NumSteps; step++)
                            {
                                values = ((StepInformation) this.m_AllStepInfo[step]).Values;
                                PointF lastPoint = (PointF) values[values.Count - 1];
                                if (!((lastPoint.X + starting_KeyTitle_Value) <= point3.X))
                                {
                                    break;
                                }
                                starting_KeyTitle_Value += ((PointF) values[values.Count - 1]).X;
                                if (!((StepInformation) this.m_AllStepInfo[step]).TimeIndependent)
                                {
                                    lastSegmentKeyTitle_Value += ((PointF) values[values.Count - 1]).X;
                                }
                                else
                                {
                                    lastSegmentKeyTitle_Value = 0.0;
                                    keyTimeStep = step;
                                }
                            }
                            // Inside the found step, index stops at the first point right of the
                            // pointer and pointX holds the relative X of the point before it.
                            int index = 0;
                            if (step != this.m_NumSteps)
                            {
                                index = 0;
                                while (index < values.Count)
                                {
                                    PointF current = (PointF) values[index];
                                    if (!((current.X + starting_KeyTitle_Value) <= point3.X))
                                    {
                                        break;
                                    }
                                    pointX = current.X;
                                    index++;
                                }
                            }
                            PointF nextPoint = new PointF((((float) starting_KeyTitle_Value) + ((PointF) values[index]).X), ((PointF) values[index]).Y);
                            starting_KeyTitle_Value += pointX;
                            lastSegmentKeyTitle_Value += pointX;
                            PointF oldScreenPoint;
                            // Segment start: the previous point of this step, the last point of
                            // the previous step, or the starting point before step 0.
                            if (index != 0)
                            {
                                oldScreenPoint = new PointF((float) starting_KeyTitle_Value, ((PointF) values[index - 1]).Y);
                            }
                            else if (step != 0)
                            {
                                values = ((StepInformation) this.m_AllStepInfo[step - 1]).Values;
                                oldScreenPoint = new PointF((float) starting_KeyTitle_Value, ((PointF) values[values.Count - 1]).Y);
                            }
                            else
                            {
                                oldScreenPoint = new PointF((float) starting_KeyTitle_Value, (float) this.m_Starting_Y_Value);
                            }
                            PointF oldPointXY = new PointF(oldScreenPoint.X, oldScreenPoint.Y);
                            this.m_Graph_View.XYToScreen(ref oldScreenPoint, false);
                            this.m_Graph_View.XYToScreen(ref nextPoint, false);
                            string str = "";
                            double timeValue = 0.0;
                            double yValue = double.NaN;
                            // A pointer within 3 pixels of the segment start reports that point.
                            if ((e.Y <= (oldScreenPoint.Y + 3f)) && (e.Y >= (oldScreenPoint.Y - 3f)) && (e.X <= (oldScreenPoint.X + 3f)) && (e.X >= (oldScreenPoint.X - 3f)))
                            {
                                timeValue = lastSegmentKeyTitle_Value;
                                yValue = oldPointXY.Y;
                            }
                            else if (Math.Abs((float) (nextPoint.Y - oldScreenPoint.Y)) < Math.Abs((float) (nextPoint.X - oldScreenPoint.X)))
                            {
                                // Segments wider than tall on screen are interpolated by X with a
                                // 3-pixel vertical tolerance; steeper ones are interpolated by Y
                                // with a 3-pixel horizontal tolerance. The time is measured from
                                // the last time-independent step.
                                double lineY = oldScreenPoint.Y + (((e.X - oldScreenPoint.X) * (nextPoint.Y - oldScreenPoint.Y)) / (nextPoint.X - oldScreenPoint.X));
                                if ((e.Y <= (lineY + 3.0)) && (e.Y >= (lineY - 3.0)))
                                {
                                    point3.X = e.X;
                                    point3.Y = (float) lineY;
                                    this.m_Graph_View.ScreenToXY(ref point3, false);
                                    timeValue = (lastSegmentKeyTitle_Value + point3.X) - oldPointXY.X;
                                    yValue = point3.Y;
                                }
                            }
                            else
                            {
                                double lineX = oldScreenPoint.X + (((e.Y - oldScreenPoint.Y) * (nextPoint.X - oldScreenPoint.X)) / (nextPoint.Y - oldScreenPoint.Y));
                                if ((e.X <= (lineX + 3.0)) && (e.X >= (lineX - 3.0)))
                                {
                                    point3.Y = e.Y;
                                    point3.X = (float) lineX;
                                    this.m_Graph_View.ScreenToXY(ref point3, false);
                                    timeValue = (lastSegmentKeyTitle_Value + point3.X) - oldPointXY.X;
                                    yValue = point3.Y;
                                }
                            }
                            // Text reads "(time; y)", with the time written as the key title, step
                            // index, "+" and time after a time-independent step; an empty string
                            // clears the tool tip when the pointer is off the line.
                            if (!double.IsNaN(yValue))
                            {
                                this.m_Graph_View.DoRounding(ref timeValue, true);
                                this.m_Graph_View.DoRounding(ref yValue, false);
                                if (lastSegmentKeyTitle_Value != starting_KeyTitle_Value)
                                {
                                    str = this.m_TimeKeyTitle + keyTimeStep.ToString() + "+" + timeValue.ToString();
                                }
                                else
                                {
                                    str = timeValue.ToString();
                                }
                                str = "(" + str + "; " + yValue.ToString() + ")";
                            }
                            this.m_GraphToolTip.SetToolTip(this, str);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns 1 on the current step's Y handle, 0 on its X handle, -1 otherwise. The Y handle
        /// is a band 3 pixels above and below the last Y, reaching back to the previous point when
        /// the final segment is flat, else 5 pixels. The X handle runs from 1 pixel left to 2 right
        /// of the end over the plot height. Y is tested first, so it wins at the corner.
        /// </summary>
        protected int FindXYGrab(MouseEventArgs e)
        {
            if (this.m_CurrentStep < 0)
            {
                return -1;
            }
            PointF point = new PointF(0f, 0f);
            double stepEnd = this.m_StartingTime;
            ArrayList values = ((StepInformation) this.m_AllStepInfo[0]).Values;
            // Sums lengths up to and including the current step, leaving values as the current
            // step's points; its last point must exist.
            for (int i = 0; i <= this.m_CurrentStep; i++)
            {
                values = ((StepInformation) this.m_AllStepInfo[i]).Values;
                if (values.Count > 0)
                {
                    stepEnd += ((PointF) values[values.Count - 1]).X;
                }
            }
            PointF lastPoint = (PointF) values[values.Count - 1];
            point.Y = lastPoint.Y;
            point.X = (float) stepEnd;
            this.m_Graph_View.XYToScreen(ref point, false);
            if (((e.X >= this.m_GraphRect.Left) && (e.X <= this.m_GraphRect.Right)) && ((e.Y >= this.m_GraphRect.Top) && (e.Y <= this.m_GraphRect.Bottom)))
            {
                float right = point.X;
                float left = point.X;
                float bottom = point.Y + 3f;
                float top = point.Y - 3f;
                if (values.Count > 1)
                {
                    PointF previousPoint = (PointF) values[values.Count - 2];
                    if (previousPoint.Y == ((PointF) values[values.Count - 1]).Y)
                    {
                        // Absolute X of the previous point: step end minus the last relative X
                        // plus the previous relative X. With the end at screen (200, 100) and a
                        // flat run from 150, the Y handle spans x 150 to 200 and y 97 to 103.
                        point.X = ((float) stepEnd) - ((PointF) values[values.Count - 1]).X;
                        point.X += ((PointF) values[values.Count - 2]).X;
                        this.m_Graph_View.XYToScreen(ref point, false);
                        left = point.X;
                    }
                }
                // Keeps the Y handle at least 5 pixels wide.
                if (left > (right - 5f))
                {
                    left = right - 5f;
                }
                if ((((e.X >= left) && (e.X <= right)) && (e.Y >= top)) && (e.Y <= bottom))
                {
                    return 1;
                }
                // The X handle is a thin column at the step end covering the whole plot height.
                top = this.m_GraphRect.Top;
                bottom = this.m_GraphRect.Bottom;
                left = right - 1f;
                right += 2f;
                if (((e.X >= left) && (e.X <= right)) && ((e.Y >= top) && (e.Y <= bottom)))
                {
                    return 0;
                }
            }
            return -1;
        }

        /// <summary>
        /// Takes focus so Escape reaches GraphControl_KeyDown, and clears a CancelAction left by an
        /// earlier cancel so this press starts fresh.
        /// </summary>
        private void GraphControl_MouseDown(object sender, MouseEventArgs e)
        {
            this.Focus();
            this.m_GraphToolTip.SetToolTip(this, "");
            if (this.m_MouseAction == MouseActions.CancelAction)
            {
                this.m_MouseAction = MouseActions.None;
            }
            // The middle button toggles panning, which needs a visible scroll bar; the action in
            // progress is saved and restored when panning stops.
            if (e.Button == MouseButtons.Middle)
            {
                if (this.m_MouseAction == MouseActions.Panning)
                {
                    this.m_MouseAction = this.m_SavedAction;
                    this.m_Timer_Panning.Stop();
                    this.UpdateCursor();
                    base.Invalidate();
                }
                else if ((this.m_X_ScrollBar.Visible || this.m_Y_ScrollBar.Visible) && (this.m_MouseAction != MouseActions.Dragging_Screen_Doing))
                {
                    this.m_SavedAction = this.m_MouseAction;
                    this.m_MousePosBeforeScroll.X = e.X;
                    this.m_MousePosBeforeScroll.Y = e.Y;
                    this.m_Panning_dydx.X = 0f;
                    this.m_Panning_dydx.Y = 0f;
                    this.m_MouseAction = MouseActions.Panning;
                    this.m_Timer_Panning.Start();
                    if (!this.m_X_ScrollBar.Visible)
                    {
                        this.Cursor = Cursors.NoMoveVert;
                    }
                    else if (!this.m_Y_ScrollBar.Visible)
                    {
                        this.Cursor = Cursors.NoMoveHoriz;
                    }
                    else
                    {
                        this.Cursor = Cursors.NoMove2D;
                    }
                    base.Invalidate();
                }
            }
            else if (e.Button == MouseButtons.Left)
            {
                // A left press in ZoomReady inside the plot starts a box, with the anchor
                // converted to data so panning does not move it.
                if ((this.m_MouseAction == MouseActions.ZoomReady) && this.m_GraphRect.Contains(e.X, e.Y))
                {
                    this.m_CurrentMousePos = new Point(e.X, e.Y);
                    this.m_ZoomMouse = this.m_CurrentMousePos;
                    this.m_ZoomStart_Graph = this.m_ZoomMouse;
                    this.m_Graph_View.ScreenToXY(ref this.m_ZoomStart_Graph, false);
                    this.m_MouseAction = MouseActions.ZoomMakingBox;
                    return;
                }
                // A left press during panning ends it; when nothing was saved, CancelAction keeps
                // the following release from being taken as a step click inside the plot.
                if (this.m_MouseAction == MouseActions.Panning)
                {
                    this.m_MousePosBeforeScroll.X = -1;
                    this.m_MousePosBeforeScroll.Y = -1;
                    this.m_Timer_Panning.Stop();
                    if (this.m_SavedAction == MouseActions.None)
                    {
                        this.m_MouseAction = MouseActions.CancelAction;
                    }
                    else
                    {
                        this.m_MouseAction = this.m_SavedAction;
                    }
                    this.UpdateCursor();
                    return;
                }
                // Screen drag start records the anchor and the view it offsets from.
                if ((this.m_MouseAction == MouseActions.Dragging_Screen_Ready) && this.m_GraphRect.Contains(e.X, e.Y))
                {
                    this.m_MousePosBeforeScroll = new Point(e.X, e.Y);
                    this.m_ViewBeforeDragScreen = this.ViewRectF;
                    this.m_MouseAction = MouseActions.Dragging_Screen_Doing;
                    return;
                }
                // The drag view copy is taken with the drag rounding settings before the grab type
                // is checked.
                if ((this.m_Allow_X_Dragging || this.m_Allow_Y_Dragging) && (this.m_MouseAction == MouseActions.None))
                {
                    int grab = this.FindXYGrab(e);
                    this.m_Drag_View = this.m_Graph_View.Clone();
                    this.m_Drag_View.X_DecimalPlaces = this.m_X_DigPostDec_Drag;
                    this.m_Drag_View.X_SigDigits = this.m_X_SigDig_Drag;
                    this.m_Drag_View.Y_DecimalPlaces = this.m_Y_DigPostDec_Drag;
                    this.m_Drag_View.Y_SigDigits = this.m_Y_SigDig_Drag;
                    if ((grab == 0) && this.m_Allow_X_Dragging)
                    {
                        this.Cursor = Cursors.SizeWE;
                        this.m_MouseAction = MouseActions.Dragging_X;
                        // Absolute start of the current step, summed from the earlier steps' last
                        // points, each of which must exist.
                        this.m_X_Before_Drag = this.m_StartingTime;
                        for (int i = 0; i < this.m_CurrentStep; i++)
                        {
                            ArrayList values = ((StepInformation) this.m_AllStepInfo[i]).Values;
                            this.m_X_Before_Drag += ((PointF) values[values.Count - 1]).X;
                        }
                        // Length before the drag, 0 for an empty step.
                        this.m_X_Prior_Drag = 0.0;
                        ArrayList currentValues = ((StepInformation) this.m_AllStepInfo[this.m_CurrentStep]).Values;
                        if (currentValues.Count > 0)
                        {
                            this.m_X_Prior_Drag = ((PointF) currentValues[currentValues.Count - 1]).X;
                        }
                    }
                    else if ((grab == 1) && this.m_Allow_Y_Dragging)
                    {
                        this.Cursor = Cursors.SizeNS;
                        this.m_MouseAction = MouseActions.Dragging_Y;
                        ArrayList currentValues = ((StepInformation) this.m_AllStepInfo[this.m_CurrentStep]).Values;
                        this.m_Y_Before_Drag = 0.0;
                        if (currentValues.Count > 0)
                        {
                            this.m_Y_Before_Drag = ((PointF) currentValues[currentValues.Count - 1]).Y;
                        }
                    }
                    else
                    {
                        this.m_Timer_Panning.Stop();
                    }
                }
                else
                {
                    this.m_Timer_Panning.Stop();
                }
            }
        }

        /// <summary>
        /// Finishes the left-button gesture and flags a relayout. A release in the normal state, or
        /// outside the plot in other states, maps the point to a step and raises StepChangeEvent;
        /// this method does not change CurrentStep itself.
        /// </summary>
        private void GraphControl_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                if ((this.m_MouseAction == MouseActions.ZoomMakingBox) || ((this.m_MouseAction == MouseActions.Panning) && (this.m_SavedAction == MouseActions.ZoomMakingBox)))
                {
                    this.m_MouseAction = MouseActions.ZoomReady;
                    PointF zoomEnd = this.m_ZoomMouse;
                    PointF zoomStart = this.m_ZoomStart_Graph;
                    this.m_Graph_View.XYToScreen(ref zoomStart, false);
                    // A box under 3 pixels in both directions counts as a click and does not zoom.
                    if ((Math.Abs((float) (zoomEnd.X - zoomStart.X)) < 3f) && (Math.Abs((float) (zoomEnd.Y - zoomStart.Y)) < 3f))
                    {
                        base.Invalidate();
                        return;
                    }
                    // Zooming turns on both view overrides and shows both scroll bars, since
                    // UpdateGraph resets a view whose bar is hidden; the corners are normalised
                    // with Min and Abs in data units.
                    this.m_X_ScrollBar.Visible = true;
                    this.m_Y_ScrollBar.Visible = true;
                    this.m_Graph_View.Override_X_View = true;
                    this.m_Graph_View.Override_Y_View = true;
                    zoomEnd = this.m_ZoomMouse;
                    this.m_Graph_View.ScreenToXY(ref zoomEnd, false);
                    this.m_Graph_View.Rect_View_X = Math.Min(zoomEnd.X, this.m_ZoomStart_Graph.X);
                    this.m_Graph_View.Rect_View_Y = Math.Min(zoomEnd.Y, this.m_ZoomStart_Graph.Y);
                    this.m_Graph_View.Rect_View_Width = Math.Abs((float) (zoomEnd.X - this.m_ZoomStart_Graph.X));
                    this.m_Graph_View.Rect_View_Height = Math.Abs((float) (zoomEnd.Y - this.m_ZoomStart_Graph.Y));
                }
                else if (this.m_MouseAction == MouseActions.Dragging_Screen_Doing)
                {
                    this.m_MouseAction = MouseActions.Dragging_Screen_Ready;
                }
                else if ((this.m_MouseAction == MouseActions.Dragging_X) || (this.m_MouseAction == MouseActions.Dragging_Y))
                {
                    this.m_MouseAction = MouseActions.None;
                }
                else if ((this.m_MouseAction == MouseActions.None) || !this.m_GraphRect.Contains(new Point(e.X, e.Y)))
                {
                    PointF p = new PointF((float) e.X, (float) e.Y);
                    int step = this.FindStep(p);
                    if (step != -1)
                    {
                        this.OnStepChangeEvent(new CurrentStepChange(step, this.m_CurrentStep));
                    }
                }
                // Clears the anchor and stops auto-panning for every left release.
                this.m_MousePosBeforeScroll.X = -1;
                this.m_MousePosBeforeScroll.Y = -1;
                this.m_Timer_Panning.Stop();
                this.m_NeedToUpdateControl = true;
                if (this.m_MouseAction == MouseActions.CancelAction)
                {
                    this.m_MouseAction = MouseActions.None;
                }
                base.Invalidate();
            }
        }

        /// <summary>
        /// Returns the step containing a data X measured from 0, without m_StartingTime; an X
        /// exactly at a step end belongs to that step, and X past the last end gives m_NumSteps.
        /// With lengths 10 and 5, X 10 gives 0, X 12 gives 1 and X 20 gives 2.
        /// </summary>
        protected int FindStepXY(PointF p)
        {
            double total = 0.0;
            double x = p.X;
            for (int i = 0; i < this.m_NumSteps; i++)
            {
                ArrayList values = ((StepInformation) this.m_AllStepInfo[i]).Values;
                if (values.Count > 0)
                {
                    total += ((PointF) values[values.Count - 1]).X;
                }
                if (x <= total)
                {
                    return i;
                }
            }
            return this.m_NumSteps;
        }

        /// <summary>
        /// Maps a client point to a step: in the plot's column above its bottom by absolute time,
        /// -1 past the last end; in the action box right of the label column by column; otherwise
        /// -1.
        /// </summary>
        protected int FindStep(PointF p)
        {
            if (((p.X >= this.m_GraphRect.Left) && (p.X <= this.m_GraphRect.Right)) && (p.Y <= this.m_GraphRect.Bottom))
            {
                double total = this.m_StartingTime;
                this.m_Graph_View.ScreenToXY(ref p, false);
                double x = p.X;
                for (int i = 0; i < this.m_NumSteps; i++)
                {
                    ArrayList values = ((StepInformation) this.m_AllStepInfo[i]).Values;
                    if (values.Count > 0)
                    {
                        total += ((PointF) values[values.Count - 1]).X;
                    }
                    if (x <= total)
                    {
                        return i;
                    }
                }
                return -1;
            }
            // Columns are found by proportion of the content width and capped at the last step:
            // with no scroll bar, a box 600 wide, labels 57 and 8 steps, x 200 gives (200 - 57) *
            // 8 / 540 = 2.1, so step 2.
            if ((p.Y >= this.m_ActionRect.Top) && (p.X > this.m_Offset[4]))
            {
                int step = 0;
                if (this.m_ActionScrollBar.Visible)
                {
                    step = (int) ((((p.X - this.m_Offset[4]) + this.m_ActionScrollBar.Value) * this.m_NumSteps) / ((double) this.m_ActionScrollBar.Maximum));
                }
                else
                {
                    step = (int) (((p.X - this.m_Offset[4]) * this.m_NumSteps) / (((1.0 * this.m_ActionRect.Width) - this.m_Offset[4]) - 3.0));
                }
                if (step >= this.m_NumSteps)
                {
                    step = this.m_NumSteps - 1;
                }
                return step;
            }
            return -1;
        }

        /// <summary>
        /// Cohen-Sutherland clipping: returns true with Start and End moved onto the rectangle when
        /// part of the segment lies inside, false when it lies wholly outside, in which case the
        /// points may already be moved. A rectangle with negative size is normalised first.
        /// </summary>
        protected bool ClipLine(ref PointF Start, ref PointF End, RectangleF BoundingRect)
        {
            if (BoundingRect.Top > BoundingRect.Bottom)
            {
                BoundingRect.Y = BoundingRect.Bottom;
                BoundingRect.Height = -BoundingRect.Height;
            }
            if (BoundingRect.Left > BoundingRect.Right)
            {
                BoundingRect.X = BoundingRect.Right;
                BoundingRect.Width = -BoundingRect.Width;
            }
            int result = -1;
            float x = 0f;
            float y = 0f;
            int startCode = this.outcodes(Start, BoundingRect);
            int endCode = this.outcodes(End, BoundingRect);
            do
            {
                // Both ends inside accepts; both outside past a shared edge rejects; otherwise the
                // outside end moves onto the edge it crosses and its code is recomputed before the
                // next pass.
                if ((startCode | endCode) == 0)
                {
                    result = 1;
                }
                else if ((startCode & endCode) != 0)
                {
                    result = 0;
                }
                else
                {
                    int code;
                    if (startCode != 0)
                    {
                        code = startCode;
                    }
                    else
                    {
                        code = endCode;
                    }
                    // The Y edge is computed first; when an X bit is also set, the X edge result
                    // replaces it and the remaining Y bit is handled on the next pass.
                    if ((code & 8) != 0)
                    {
                        y = BoundingRect.Top;
                        x = Start.X + (((End.X - Start.X) * (y - Start.Y)) / (End.Y - Start.Y));
                    }
                    else if ((code & 4) != 0)
                    {
                        y = BoundingRect.Bottom;
                        x = Start.X + (((End.X - Start.X) * (y - Start.Y)) / (End.Y - Start.Y));
                    }
                    if ((code & 2) != 0)
                    {
                        x = BoundingRect.Right;
                        y = Start.Y + (((End.Y - Start.Y) * (x - Start.X)) / (End.X - Start.X));
                    }
                    else if ((code & 1) != 0)
                    {
                        x = BoundingRect.Left;
                        y = Start.Y + (((End.Y - Start.Y) * (x - Start.X)) / (End.X - Start.X));
                    }
                    if (code == startCode)
                    {
                        Start.X = x;
                        Start.Y = y;
                        startCode = this.outcodes(Start, BoundingRect);
                    }
                    else
                    {
                        End.X = x;
                        End.Y = y;
                        endCode = this.outcodes(End, BoundingRect);
                    }
                }
            }
            while (result == -1);
            return (result == 1);
        }

        /// <summary>
        /// Bit 1 is left of the rectangle, 2 right, 4 beyond Bottom and 8 before Top; the Y bounds
        /// are widened by LogScale_MinNumber, so with 0.01 a point at Bottom + 0.005 counts inside.
        /// </summary>
        protected int outcodes(PointF point, RectangleF BoundingRect)
        {
            int code = 0;
            if (point.Y < (BoundingRect.Top - this.LogScale_MinNumber))
            {
                code |= 8;
            }
            else if (point.Y > (BoundingRect.Bottom + this.LogScale_MinNumber))
            {
                code |= 4;
            }
            if (point.X < BoundingRect.Left)
            {
                code |= 1;
            }
            else if (point.X > BoundingRect.Right)
            {
                code |= 2;
            }
            return code;
        }

        /// <summary>
        /// Calls a member by name through reflection on one step's control on ControlLine, the
        /// caller's binding flags choosing method call, property or field access; a negative Step
        /// applies it to that line on every step and returns null. Bitmaps and parameter
        /// subscriptions are refreshed afterwards. Step beyond the last step or a null name returns
        /// null with no call.
        /// </summary>
        public object EditControl(int Step, int ControlLine, string MethodName, BindingFlags GetSetMethodPropField, object[] param)
        {
            if ((Step >= this.m_NumSteps) || ((ControlLine > this.m_NumLinesInActionBox) || (MethodName == null)))
            {
                return null;
            }
            if (Step >= 0)
            {
                object result = ((StepInformation) this.m_AllStepInfo[Step]).OrganizedControls[ControlLine].GetType().InvokeMember(MethodName, (GetSetMethodPropField | BindingFlags.FlattenHierarchy | BindingFlags.Public | BindingFlags.Instance), null, ((StepInformation) this.m_AllStepInfo[Step]).OrganizedControls[ControlLine], param);
                this.ActionControl_UpdateImage(Step, ControlLine);
                this.ActionControl_UpdateParams(Step, ControlLine);
                return result;
            }
            for (int i = 0; i < this.m_NumSteps; i++)
            {
                ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[ControlLine].GetType().InvokeMember(MethodName, (GetSetMethodPropField | BindingFlags.FlattenHierarchy | BindingFlags.Public | BindingFlags.Instance), null, ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[ControlLine], param);
                this.ActionControl_UpdateImage(i, ControlLine);
                this.ActionControl_UpdateParams(i, ControlLine);
            }
            return null;
        }

        /// <summary>
        /// Adds an action-box row with a new instance of type per step, built through its
        /// parameterless constructor. A null label is ignored and a ControlHeight of 0 or less
        /// keeps the type's own height. The current step's instance is shown highlighted; the
        /// others are hidden and captured to bitmaps.
        /// </summary>
        public void AddLineOfControls(Type type, string LineLabel, int ControlHeight)
        {
            if (LineLabel != null)
            {
                this.m_NumLinesInActionBox++;
                this.m_ControlLabels.Add(LineLabel);
                for (int i = 0; i < this.m_NumSteps; i++)
                {
                    ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls.Add(type.InvokeMember(null, (BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly | BindingFlags.CreateInstance), null, null, null));
                    ((StepInformation) this.m_AllStepInfo[i]).OrganizedParameters.Add(new List<ParameterID>());
                    Control control = (Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[this.m_NumLinesInActionBox - 1];
                    ((StepInformation) this.m_AllStepInfo[i]).OrganizedControlsImages.Add(new Bitmap(control.Width, control.Height));
                    // The bitmap was allocated at the default height; UpdateActionBox reallocates
                    // it at the next layout, which is requested below.
                    if (ControlHeight > 0)
                    {
                        ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[this.m_NumLinesInActionBox - 1]).Height = ControlHeight;
                    }
                    if (i == this.m_CurrentStep)
                    {
                        ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[this.m_NumLinesInActionBox - 1]).BackColor = this.m_HighlightColor;
                        ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[this.m_NumLinesInActionBox - 1]).Visible = true;
                    }
                    else
                    {
                        ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[this.m_NumLinesInActionBox - 1]).BackColor = this.BackColor;
                        ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[this.m_NumLinesInActionBox - 1]).Visible = false;
                    }
                    ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[this.m_NumLinesInActionBox - 1]).Parent = this;
                    ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[this.m_NumLinesInActionBox - 1]).Font = this.Font;
                    ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[this.m_NumLinesInActionBox - 1]).ForeColor = this.ForeColor;
                    this.ActionControl_UpdateImage(i, this.m_NumLinesInActionBox - 1);
                }
                this.m_NeedToUpdateControl = true;
                base.Invalidate();
            }
        }

        /// <summary>
        /// Subscribes AcceptEvent to the named event of one step's control, or of that line on
        /// every step when Step is -1; the event's delegate type has to be EventHandler. A null
        /// name is ignored.
        /// </summary>
        public void AddEventHandler(int Step, int ControlLine, string EventName)
        {
            if (EventName != null)
            {
                if (Step == -1)
                {
                    for (int i = 0; i < this.m_NumSteps; i++)
                    {
                        Control control = (Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[ControlLine];
                        EventInfo info = control.GetType().GetEvent(EventName);
                        info.AddEventHandler(control, new EventHandler(this.AcceptEvent));
                    }
                }
                else
                {
                    Control target = (Control) ((StepInformation) this.m_AllStepInfo[Step]).OrganizedControls[ControlLine];
                    EventInfo targetInfo = target.GetType().GetEvent(EventName);
                    targetInfo.AddEventHandler(target, new EventHandler(this.AcceptEvent));
                }
            }
        }

        /// <summary>
        /// Same as passing Step -1 to the overload above.
        /// </summary>
        public void AddEventHandler(int ControlLine, string EventName)
        {
            if (EventName != null)
            {
                for (int i = 0; i < this.m_NumSteps; i++)
                {
                    Control control = (Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[ControlLine];
                    EventInfo info = control.GetType().GetEvent(EventName);
                    info.AddEventHandler(control, new EventHandler(this.AcceptEvent));
                }
            }
        }

        /// <summary>
        /// Step controls take the new font, and a relayout follows because label and caption widths
        /// set the margins.
        /// </summary>
        private void GraphControl_FontChanged(object sender, EventArgs e)
        {
            for (int i = 0; i < this.m_NumSteps; i++)
            {
                for (int j = 0; j < this.m_NumLinesInActionBox; j++)
                {
                    ((Control) ((StepInformation) this.m_AllStepInfo[i]).OrganizedControls[j]).Font = this.Font;
                }
            }
            this.m_NeedToUpdateControl = true;
            base.Invalidate();
        }

        /// <summary>
        /// Finds the sender's step and line by reference and forwards the event as SubControlEvent;
        /// a sender that is not a step control is dropped.
        /// </summary>
        protected void AcceptEvent(object sender, EventArgs e)
        {
            for (int step = 0; step < this.m_NumSteps; step++)
            {
                for (int line = 0; line < this.m_NumLinesInActionBox; line++)
                {
                    if (sender == ((StepInformation) this.m_AllStepInfo[step]).OrganizedControls[line])
                    {
                        this.OnSubControlEvent(new SubControlChange(step, line, (Control) sender, e));
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Losing focus cancels any gesture and reports value drags back to their original values.
        /// </summary>
        private void GraphControl_Leave(object sender, EventArgs e)
        {
            this.CancelActions();
            base.Invalidate();
        }

        /// <summary>
        /// Arrow clicks move 4 units further than the bar's own small change, clamped to the
        /// reachable range; the view then follows the bar through DoScrollAndScale with a scroll
        /// bar value.
        /// </summary>
        private void m_X_ScrollBar_Scroll(object sender, ScrollEventArgs e)
        {
            this.Focus();
            if (e.Type == ScrollEventType.SmallDecrement)
            {
                e.NewValue = Math.Max(this.m_X_ScrollBar.Minimum, e.NewValue - 4);
            }
            else if (e.Type == ScrollEventType.SmallIncrement)
            {
                e.NewValue = Math.Min((this.m_X_ScrollBar.Maximum - this.m_X_ScrollBar.LargeChange) + 1, e.NewValue + 4);
            }
            if (this.m_X_ScrollBar.Visible)
            {
                this.m_Graph_View.DoScrollAndScale((float) e.NewValue, float.NaN, false);
            }
        }

        /// <summary>
        /// Same as for X, applied to the Y position.
        /// </summary>
        private void m_Y_ScrollBar_Scroll(object sender, ScrollEventArgs e)
        {
            this.Focus();
            if (e.Type == ScrollEventType.SmallDecrement)
            {
                e.NewValue = Math.Max(this.m_Y_ScrollBar.Minimum, e.NewValue - 4);
            }
            else if (e.Type == ScrollEventType.SmallIncrement)
            {
                e.NewValue = Math.Min((this.m_Y_ScrollBar.Maximum - this.m_Y_ScrollBar.LargeChange) + 1, e.NewValue + 4);
            }
            if (this.m_Y_ScrollBar.Visible)
            {
                this.m_Graph_View.DoScrollAndScale(float.NaN, (float) e.NewValue, false);
            }
        }

        /// <summary>
        /// Carries the clicked step and the previous current step; the handler decides whether to
        /// set CurrentStep.
        /// </summary>
        [Category("GraphEvents"), Description("Occurs when the user clicks on a given step")]
        public event StepChangeEventHandler StepChangeEvent;

        protected virtual void OnStepChangeEvent(CurrentStepChange e)
        {
            if (this.StepChangeEvent != null)
            {
                this.StepChangeEvent(this, e);
            }
        }

        /// <summary>
        /// Raised on every pointer move during a Y drag and once more with the original value when
        /// the drag is cancelled.
        /// </summary>
        [Category("GraphEvents"), Description("Occurs when the user changes the last Y-Value in a given step")]
        public event Y_ChangeEventHandler Y_ChangeEvent;

        protected virtual void OnY_ChangeEvent(Y_Change e)
        {
            if (this.Y_ChangeEvent != null)
            {
                this.Y_ChangeEvent(this, e);
            }
        }

        /// <summary>
        /// Raised on every pointer move during an X drag with the new and prior step lengths, and
        /// with the prior length as the new value on cancel.
        /// </summary>
        [Category("GraphEvents"), Description("Occurs when the user changes the time value for a given step")]
        public event TimeChangeEventHandler TimeChangeEvent;

        protected virtual void OnTimeChangeEvent(TimeChange e)
        {
            if (this.TimeChangeEvent != null)
            {
                this.TimeChangeEvent(this, e);
            }
        }

        /// <summary>
        /// Raised for events subscribed through AddEventHandler, with the step and line of the
        /// control.
        /// </summary>
        [Category("GraphEvents"), Description("Occurs when an added control fires an event that you requested to get notified about")]
        public event SubControlEventHandler SubControlEvent;

        protected virtual void OnSubControlEvent(SubControlChange e)
        {
            if (this.SubControlEvent != null)
            {
                this.SubControlEvent(this, e);
            }
        }

        /// <summary>
        /// Escape cancels the current gesture.
        /// </summary>
        private void GraphControl_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.CancelActions();
            }
        }

        /// <summary>
        /// Ends the current gesture: value drags first report the original value so a handler can
        /// restore it, a screen drag puts the view back, a zoom box returns to ZoomReady, and value
        /// drags and panning enter CancelAction so the next release is not taken as a click.
        /// Cursor, anchor and timer are reset in every case.
        /// </summary>
        private void CancelActions()
        {
            if (this.m_MouseAction == MouseActions.Dragging_X)
            {
                this.OnTimeChangeEvent(new TimeChange(this.m_CurrentStep, this.m_X_Prior_Drag, this.m_X_Prior_Drag));
            }
            else if (this.m_MouseAction == MouseActions.Dragging_Y)
            {
                this.OnY_ChangeEvent(new Y_Change(this.m_CurrentStep, this.m_Y_Before_Drag));
            }
            if ((this.m_MouseAction == MouseActions.ZoomMakingBox) || ((this.m_MouseAction == MouseActions.Panning) && (this.m_SavedAction == MouseActions.ZoomMakingBox)))
            {
                this.m_MouseAction = MouseActions.ZoomReady;
            }
            else if (this.m_MouseAction == MouseActions.Dragging_Screen_Doing)
            {
                this.m_Graph_View.Rect_View_Location = this.m_ViewBeforeDragScreen.Location;
                this.m_MouseAction = MouseActions.Dragging_Screen_Ready;
            }
            else if ((this.m_MouseAction == MouseActions.Dragging_X) || ((this.m_MouseAction == MouseActions.Dragging_Y) || (this.m_MouseAction == MouseActions.Panning)))
            {
                this.m_MouseAction = MouseActions.CancelAction;
            }
            this.Cursor = Cursors.Default;
            this.m_MousePosBeforeScroll.X = -1;
            this.m_MousePosBeforeScroll.Y = -1;
            this.m_Timer_Panning.Stop();
            this.m_NeedToUpdateControl = true;
            base.Invalidate();
        }

        /// <summary>
        /// Sets the cursor for the state restored after panning; states not listed keep the current
        /// cursor.
        /// </summary>
        private void UpdateCursor()
        {
            if ((this.m_MouseAction == MouseActions.None) || (this.m_MouseAction == MouseActions.CancelAction))
            {
                this.Cursor = Cursors.Default;
            }
            else if ((this.m_MouseAction == MouseActions.Dragging_Screen_Doing) || (this.m_MouseAction == MouseActions.Dragging_Screen_Ready))
            {
                this.Cursor = Cursors.Hand;
            }
            else if (this.m_MouseAction == MouseActions.Dragging_X)
            {
                this.Cursor = Cursors.SizeWE;
            }
            else if (this.m_MouseAction == MouseActions.Dragging_Y)
            {
                this.Cursor = Cursors.SizeNS;
            }
            else if ((this.m_MouseAction == MouseActions.ZoomMakingBox) || (this.m_MouseAction == MouseActions.ZoomReady))
            {
                this.Cursor = Cursors.Cross;
            }
        }

        /// <summary>
        /// When a step control repaints, its bitmap is recaptured (the capture skips the current
        /// step, which is shown live) and the graph repaints.
        /// </summary>
        private void ActionControl_Invalidate(object sender, InvalidateEventArgs e)
        {
            for (int step = 0; step < this.m_NumSteps; step++)
            {
                for (int line = 0; line < this.m_NumLinesInActionBox; line++)
                {
                    if (sender == ((StepInformation) this.m_AllStepInfo[step]).OrganizedControls[line])
                    {
                        this.ActionControl_UpdateImage(step, line);
                        base.Invalidate();
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Recaptures every line of one step.
        /// </summary>
        protected void ActionControl_UpdateImage(int step)
        {
            for (int i = 0; i < this.m_NumLinesInActionBox; i++)
            {
                this.ActionControl_UpdateImage(step, i);
            }
        }

        /// <summary>
        /// Captures a control into its step's bitmap by showing it, drawing it with DrawToBitmap
        /// and hiding it again; the current step is skipped because its controls are displayed
        /// live.
        /// </summary>
        protected void ActionControl_UpdateImage(int step, int line)
        {
            // Mono raises the control's Invalidated (ActionControl_Invalidate) while it is shown and drawn: no re-entry.
            if ((step != this.m_CurrentStep) && (step >= 0) && !this.m_bUpdatingImage)
            {
                this.m_bUpdatingImage = true;
                try
                {
                    Control control = (Control) ((StepInformation) this.m_AllStepInfo[step]).OrganizedControls[line];
                    control.Visible = true;
                    Bitmap bitmap = ((StepInformation) this.m_AllStepInfo[step]).OrganizedControlsImages[line];
                    control.DrawToBitmap(bitmap, new Rectangle(0, 0, bitmap.Width, bitmap.Height));
                    control.Visible = false;
                }
                finally
                {
                    this.m_bUpdatingImage = false;
                }
                base.Invalidate();
            }
        }

        /// <summary>
        /// True only while a capture is running.
        /// </summary>
        private bool m_bUpdatingImage;

        /// <summary>
        /// Refreshes the parameter subscriptions of every line of one step.
        /// </summary>
        protected void ActionControl_UpdateParams(int step)
        {
            for (int i = 0; i < this.m_NumLinesInActionBox; i++)
            {
                this.ActionControl_UpdateParams(step, i);
            }
        }

        /// <summary>
        /// For controls implementing IParameterControl, brings m_ParamControls in line with the IDs
        /// the control now uses. Old IDs lose this location and are unsubscribed when none remains;
        /// new IDs gain it, subscribing on first use when their cached parameter is found, while
        /// IDs without one are not tracked.
        /// </summary>
        protected void ActionControl_UpdateParams(int step, int line)
        {
            IParameterControl control = ((StepInformation) this.m_AllStepInfo[step]).OrganizedControls[line] as IParameterControl;
            ulong issuingLocation = ((ulong) step) + (((ulong) line) << 0x20);
            if (control != null)
            {
                int i;
                List<ParameterID> usedParameterIDs = control.GetUsedParameterIDs();
                List<ParameterID> previousParameterIDs = ((StepInformation) this.m_AllStepInfo[step]).OrganizedParameters[line];
                // Order matters in this comparison, so a reordered list of the same IDs counts as
                // a change.
                bool changed = usedParameterIDs.Count != previousParameterIDs.Count;
                if (!changed)
                {
                    for (i = 0; i < usedParameterIDs.Count; i++)
                    {
                        if (usedParameterIDs[i] != previousParameterIDs[i])
                        {
                            changed = true;
                            break;
                        }
                    }
                }
                if (changed)
                {
                    ParameterID paramID;
                    CachedParameter parameter = null;
                    for (i = 0; i < previousParameterIDs.Count; i++)
                    {
                        paramID = previousParameterIDs[i];
                        if (this.m_ParamControls.ContainsKey(paramID))
                        {
                            this.m_ParamControls[paramID].Remove(issuingLocation);
                            if (this.m_ParamControls[paramID].Count == 0)
                            {
                                if (this.SDKForm != null)
                                {
                                    parameter = this.SDKForm.GetCachedParameter(paramID);
                                    if (parameter != null)
                                    {
                                        parameter.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(this.cp_ParameterValueChangeEvent);
                                    }
                                }
                                this.m_ParamControls.Remove(paramID);
                            }
                        }
                    }
                    for (i = 0; i < usedParameterIDs.Count; i++)
                    {
                        paramID = usedParameterIDs[i];
                        if (this.m_ParamControls.ContainsKey(paramID))
                        {
                            this.m_ParamControls[paramID].Add(issuingLocation);
                        }
                        else
                        {
                            parameter = (this.SDKForm != null) ? this.SDKForm.GetCachedParameter(paramID) : null;
                            if (parameter != null)
                            {
                                this.m_ParamControls.Add(paramID, new List<ulong>());
                                this.m_ParamControls[paramID].Add(issuingLocation);
                                parameter.ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(this.cp_ParameterValueChangeEvent);
                            }
                        }
                    }
                    ((StepInformation) this.m_AllStepInfo[step]).OrganizedParameters[line] = usedParameterIDs;
                }
            }
        }

        private void cp_ParameterValueChangeEvent(object sender, ParameterValue_IDChangeEventArgs e)
        {
            foreach (ulong location in this.m_ParamControls[e.ParameterValue_ID.ParameterID])
            {
                int step = (int) (location & 0xffffffffUL);
                int line = (int) (location >> 0x20);
                this.ActionControl_UpdateImage(step, line);
            }
        }

        /// <summary>
        /// Scrolling the action box moves the step controls, which are placed during layout.
        /// </summary>
        private void m_ActionScrollBar_ValueChanged(object sender, EventArgs e)
        {
            this.m_NeedToUpdateControl = true;
            base.Invalidate();
        }

        /// <summary>
        /// Ready states wait for a press, the Making and Doing states follow the pointer, Panning
        /// pauses another state held in m_SavedAction, and CancelAction marks a cancelled gesture
        /// until the next press or release.
        /// </summary>
        protected enum MouseActions
        {
            None,
            ZoomReady,
            ZoomMakingBox,
            Panning,
            Dragging_X,
            Dragging_Y,
            Dragging_Screen_Ready,
            Dragging_Screen_Doing,
            CancelAction
        }

        /// <summary>
        /// One step's data and its action-box entries; the three per-line lists are indexed by
        /// action-box line.
        /// </summary>
        protected class StepInformation
        {
            /// <summary>
            /// Restarts the time labels at this step, shown with TimeKeyTitle and the step index.
            /// </summary>
            public bool TimeIndependent;
            /// <summary>
            /// Draws this step's line dotted.
            /// </summary>
            public bool DashedSteps;
            /// <summary>
            /// PointF values with X relative to the step start in non-decreasing order, so the last
            /// X is the step's length.
            /// </summary>
            public ArrayList Values = new ArrayList();
            public ArrayList OrganizedControls = new ArrayList();
            public List<Bitmap> OrganizedControlsImages = new List<Bitmap>();
            public List<List<ParameterID>> OrganizedParameters = new List<List<ParameterID>>();
            public string StepTitle = "";
        }

        /// <summary>
        /// Converts between data and screen for the plot and keeps the visible range inside the
        /// global one. Setters mark it dirty, and reads of view properties or conversions run
        /// DoScrollAndScale first, so several assignments cost one recompute.
        /// </summary>
        protected class GraphView
        {
            /// <summary>
            /// Stored in internal units: X and Width in data units, Y and Height in log units while
            /// log scale is on.
            /// </summary>
            protected RectangleF m_Rect_View = new RectangleF();
            /// <summary>
            /// Setters add Dirty; DoScrollAndScale adds Cleaning, so reads inside it see Dirty |
            /// Cleaning rather than Dirty and do not start it again, and its end sets Clean.
            /// </summary>
            protected DirtyStates m_bDirty;
            public bool Override_Y_View;
            public bool Override_X_View;
            protected bool m_LogScale;
            protected float m_LogScale_MinNumber = 0.01f;
            protected RectangleF m_Rect_Global;
            protected Rectangle m_GraphRect;
            /// <summary>
            /// False for drag copies, which makes their recompute skip the scroll bar range update
            /// and the repaint.
            /// </summary>
            protected bool m_ShownOnScreen = true;
            protected double m_X_SigDigits = 4.0;
            protected int m_X_DecimalPlaces = 2;
            protected double m_Y_SigDigits = 4.0;
            protected int m_Y_DecimalPlaces = 2;
            protected GraphControl m_GraphControl;

            /// <summary>
            /// Copies ranges and log settings but not digit settings or override flags; the copy
            /// starts clean and off screen, and the caller sets its digits.
            /// </summary>
            public GraphView Clone()
            {
                GraphView view = new GraphView(this.m_GraphControl);
                view.m_LogScale = this.m_LogScale;
                view.m_LogScale_MinNumber = this.m_LogScale_MinNumber;
                view.m_Rect_View = this.m_Rect_View;
                view.m_ShownOnScreen = false;
                view.m_GraphRect = this.m_GraphRect;
                view.m_Rect_Global = this.m_Rect_Global;
                view.m_bDirty = DirtyStates.Clean;
                return view;
            }

            public GraphView(GraphControl gc)
            {
                this.m_GraphControl = gc;
            }

            /// <summary>
            /// Reading any view property first runs a pending recompute, which may itself move or
            /// resize the view.
            /// </summary>
            public float Rect_View_X
            {
                get
                {
                    if (this.m_bDirty == DirtyStates.Dirty)
                    {
                        this.DoScrollAndScale(float.NaN, float.NaN, true);
                    }
                    return this.m_Rect_View.X;
                }
                set
                {
                    this.m_Rect_View.X = value;
                    this.m_bDirty |= DirtyStates.Dirty;
                }
            }

            public float Rect_View_Y
            {
                get
                {
                    if (this.m_bDirty == DirtyStates.Dirty)
                    {
                        this.DoScrollAndScale(float.NaN, float.NaN, true);
                    }
                    // Stored in log units under log scale and converted back to data here.
                    return this.LogToView(this.m_Rect_View.Y);
                }
                set
                {
                    this.m_Rect_View.Y = this.ViewToLog(value);
                    this.m_bDirty |= DirtyStates.Dirty;
                }
            }

            public float Rect_View_Width
            {
                get
                {
                    if (this.m_bDirty == DirtyStates.Dirty)
                    {
                        this.DoScrollAndScale(float.NaN, float.NaN, true);
                    }
                    return this.m_Rect_View.Width;
                }
                set
                {
                    this.m_Rect_View.Width = value;
                    this.m_bDirty |= DirtyStates.Dirty;
                }
            }

            public float Rect_View_Height
            {
                get
                {
                    if (this.m_bDirty == DirtyStates.Dirty)
                    {
                        this.DoScrollAndScale(float.NaN, float.NaN, true);
                    }
                    // Under log scale the height is the data distance between the upper and lower
                    // edges, rounded with the Y settings.
                    if (this.m_LogScale)
                    {
                        double number = this.LogToView(this.m_Rect_View.Y + this.m_Rect_View.Height) - this.Rect_View_Y;
                        this.DoRounding(ref number, false);
                        return (float) number;
                    }
                    return this.m_Rect_View.Height;
                }
                set
                {
                    if (this.m_LogScale)
                    {
                        // Keeps the lower edge and converts a data-unit height into log units.
                        this.m_Rect_View.Height = this.ViewToLog(this.LogToView(this.m_Rect_View.Y) + value) - this.m_Rect_View.Y;
                    }
                    else
                    {
                        this.m_Rect_View.Height = value;
                    }
                    this.m_bDirty |= DirtyStates.Dirty;
                }
            }

            public float Rect_View_Right
            {
                get
                {
                    if (this.m_bDirty == DirtyStates.Dirty)
                    {
                        this.DoScrollAndScale(float.NaN, float.NaN, true);
                    }
                    return this.m_Rect_View.Right;
                }
            }

            public float Rect_View_Bottom
            {
                get
                {
                    if (this.m_bDirty == DirtyStates.Dirty)
                    {
                        this.DoScrollAndScale(float.NaN, float.NaN, true);
                    }
                    if (this.m_LogScale)
                    {
                        double number = this.LogToView(this.m_Rect_View.Bottom);
                        this.DoRounding(ref number, false);
                        return (float) number;
                    }
                    return this.m_Rect_View.Bottom;
                }
            }

            /// <summary>
            /// Setting both coordinates marks the view dirty once for the next read.
            /// </summary>
            public PointF Rect_View_Location
            {
                get
                {
                    if (this.m_bDirty == DirtyStates.Dirty)
                    {
                        this.DoScrollAndScale(float.NaN, float.NaN, true);
                    }
                    float x = this.Rect_View_X;
                    float y = this.Rect_View_Y;
                    return new PointF(x, y);
                }
                set
                {
                    this.Rect_View_X = value.X;
                    this.Rect_View_Y = value.Y;
                }
            }

            public bool LogScale
            {
                get
                {
                    return this.m_LogScale;
                }
                set
                {
                    this.m_LogScale = value;
                    this.m_bDirty |= DirtyStates.Dirty;
                }
            }

            public float LogScale_MinNumber
            {
                get
                {
                    return this.m_LogScale_MinNumber;
                }
                set
                {
                    if (value > 0f)
                    {
                        this.m_LogScale_MinNumber = value;
                        this.m_bDirty |= DirtyStates.Dirty;
                    }
                }
            }

            public bool ShownOnScreen
            {
                get
                {
                    return this.m_ShownOnScreen;
                }
                set
                {
                    this.m_ShownOnScreen = value;
                    if (this.m_ShownOnScreen)
                    {
                        this.m_bDirty |= DirtyStates.Dirty;
                    }
                }
            }

            public RectangleF Rect_Global
            {
                set
                {
                    this.m_Rect_Global = value;
                    this.m_bDirty |= DirtyStates.Dirty;
                }
            }

            public Rectangle GraphRect
            {
                set
                {
                    this.m_GraphRect = value;
                    this.m_bDirty |= DirtyStates.Dirty;
                }
            }

            public double X_SigDigits
            {
                get
                {
                    return this.m_X_SigDigits;
                }
                set
                {
                    this.m_X_SigDigits = value;
                }
            }

            public int X_DecimalPlaces
            {
                get
                {
                    return this.m_X_DecimalPlaces;
                }
                set
                {
                    this.m_X_DecimalPlaces = value;
                }
            }

            public double Y_SigDigits
            {
                get
                {
                    return this.m_Y_SigDigits;
                }
                set
                {
                    this.m_Y_SigDigits = value;
                }
            }

            public int Y_DecimalPlaces
            {
                get
                {
                    return this.m_Y_DecimalPlaces;
                }
                set
                {
                    this.m_Y_DecimalPlaces = value;
                }
            }

            /// <summary>
            /// Inverse of ViewToLog: e^L minus (1 - min/2) for positive L, the mirror image for
            /// negative L, and 0 for L = 0.
            /// </summary>
            protected float LogToView(float Y_Val)
            {
                if (this.m_LogScale)
                {
                    if ((Math.Sign(Y_Val) * Math.Exp((double) Math.Abs(Y_Val))) > this.m_LogScale_MinNumber)
                    {
                        Y_Val = (float) Math.Exp((double) Y_Val);
                        Y_Val -= 1f - (this.m_LogScale_MinNumber / 2f);
                    }
                    else if ((Math.Sign(Y_Val) * Math.Exp((double) Math.Abs(Y_Val))) < -this.m_LogScale_MinNumber)
                    {
                        Y_Val = -((float) Math.Exp((double) -Y_Val));
                        Y_Val += 1f - (this.m_LogScale_MinNumber / 2f);
                    }
                    else
                    {
                        Y_Val = 0f;
                    }
                }
                return Y_Val;
            }

            /// <summary>
            /// Symmetric log: v above m_LogScale_MinNumber maps to ln(v + 1 - min/2), v below its
            /// negative to -ln(-v + 1 - min/2), and values between to 0. With 0.01, 99.005 maps to
            /// ln 100, about 4.605, and 0.01 to about 0.005, so the scale stays continuous near
            /// zero.
            /// </summary>
            protected float ViewToLog(float Y_Val)
            {
                if (this.m_LogScale)
                {
                    if (Y_Val > this.m_LogScale_MinNumber)
                    {
                        Y_Val += 1f - (this.m_LogScale_MinNumber / 2f);
                        Y_Val = (float) Math.Log((double) Y_Val);
                    }
                    else if (Y_Val < -this.m_LogScale_MinNumber)
                    {
                        Y_Val -= 1f - (this.m_LogScale_MinNumber / 2f);
                        Y_Val = -((float) Math.Log((double) -Y_Val));
                    }
                    else
                    {
                        Y_Val = 0f;
                    }
                }
                return Y_Val;
            }

            /// <summary>
            /// Linear mapping from plot pixels to view units with Y flipped so the plot bottom is
            /// the view's Y; with the plot at left 50 and 400 wide and the view at X 0 and 100
            /// wide, pixel 250 maps to 50. Log scale is undone afterwards, and CropToGraph clamps
            /// to the view.
            /// </summary>
            public void ScreenToXY(ref PointF p, bool CropToGraph)
            {
                if (this.m_bDirty == DirtyStates.Dirty)
                {
                    this.DoScrollAndScale(float.NaN, float.NaN, true);
                }
                p.X = (float) (((p.X - this.m_GraphRect.Left) * (this.m_Rect_View.Width / this.m_GraphRect.Width)) + this.m_Rect_View.X);
                p.Y = (float) (((this.m_GraphRect.Bottom - p.Y) * (this.m_Rect_View.Height / this.m_GraphRect.Height)) + this.m_Rect_View.Y);
                if (this.m_LogScale)
                {
                    p.Y = this.LogToView(p.Y);
                }
                if (CropToGraph)
                {
                    if (p.X < this.Rect_View_X)
                    {
                        p.X = this.Rect_View_X;
                    }
                    else if (p.X > this.Rect_View_Right)
                    {
                        p.X = this.Rect_View_Right;
                    }
                    if (p.Y < this.Rect_View_Y)
                    {
                        p.Y = this.Rect_View_Y;
                    }
                    else if (p.Y > this.Rect_View_Bottom)
                    {
                        p.Y = this.Rect_View_Bottom;
                    }
                }
            }

            public void XYToScreen(ref PointF p, bool CropToGraph)
            {
                this.XYToScreen(ref p, CropToGraph, false);
            }

            /// <summary>
            /// Inverse of ScreenToXY, rounded to whole pixels; InternalScale true means p.Y is
            /// already in log units, as for the stored view and global values used inside
            /// DoScrollAndScale.
            /// </summary>
            protected void XYToScreen(ref PointF p, bool CropToGraph, bool InternalScale)
            {
                if (this.m_bDirty == DirtyStates.Dirty)
                {
                    this.DoScrollAndScale(float.NaN, float.NaN, true);
                }
                p.X = (float) (this.m_GraphRect.Left + ((int) Math.Round((double) ((p.X - this.m_Rect_View.X) * (this.m_GraphRect.Width / this.m_Rect_View.Width)))));
                if (this.m_LogScale && !InternalScale)
                {
                    p.Y = this.ViewToLog(p.Y);
                }
                p.Y = (float) (this.m_GraphRect.Bottom - ((int) Math.Round((double) ((p.Y - this.m_Rect_View.Y) * (this.m_GraphRect.Height / this.m_Rect_View.Height)))));
                if (CropToGraph)
                {
                    if (p.X < this.m_GraphRect.Left)
                    {
                        p.X = this.m_GraphRect.Left;
                    }
                    else if (p.X > this.m_GraphRect.Right)
                    {
                        p.X = this.m_GraphRect.Right;
                    }
                    if (p.Y < this.m_GraphRect.Top)
                    {
                        p.Y = this.m_GraphRect.Top;
                    }
                    else if (p.Y > this.m_GraphRect.Bottom)
                    {
                        p.Y = this.m_GraphRect.Bottom;
                    }
                }
            }

            /// <summary>
            /// Rounds to the significant digits, then to the decimal places. The exponent marks the
            /// last kept digit: for 1234.6 with 4 digits it is 3 - 4 + 1 = 0, giving 1235. Zero
            /// input makes the exponent infinite and gives 0.
            /// </summary>
            public void DoRounding(ref double number, bool Is_X)
            {
                double digits = Is_X ? this.m_X_SigDigits : this.m_Y_SigDigits;
                int decimals = Is_X ? this.m_X_DecimalPlaces : this.m_Y_DecimalPlaces;
                double rounded = 0.0;
                double exponent = (Math.Floor(Math.Log10(Math.Abs(number))) - Math.Floor(digits)) + 1.0;
                if (double.IsInfinity(exponent) || double.IsNaN(exponent))
                {
                    rounded = 0.0;
                }
                else
                {
                    rounded = Math.Pow(10.0, exponent) * Math.Round((double) (number / Math.Pow(10.0, exponent)));
                    // A fraction of .5 in the digit count rounds the next digit to 0 or 5: with
                    // 1.5 digits, 37 becomes 35 and 32 becomes 30.
                    if (((digits - ((int) digits)) > 0.49) && ((digits - ((int) digits)) < 0.51))
                    {
                        double finer = Math.Pow(10.0, exponent) * Math.Round((double) (number / Math.Pow(10.0, exponent - 1.0)));
                        finer -= rounded * 10.0;
                        if ((finer * Math.Pow(10.0, -exponent)) <= -2.5)
                        {
                            rounded -= 5.0 / Math.Pow(10.0, 1.0 - exponent);
                        }
                        else if ((finer * Math.Pow(10.0, -exponent)) >= 2.5)
                        {
                            rounded += 5.0 / Math.Pow(10.0, 1.0 - exponent);
                        }
                    }
                    else if (((digits - ((int) digits)) > 0.19) && ((digits - ((int) digits)) < 0.21))
                    {
                        // A fraction of .2 moves the next digit in steps of 2: with 1.2 digits, 37
                        // becomes 36 and 32 stays 32.
                        double finer = Math.Pow(10.0, exponent) * Math.Floor((double) (number / Math.Pow(10.0, exponent - 1.0)));
                        finer -= rounded * 10.0;
                        if ((finer * Math.Pow(10.0, -exponent)) <= -3.0)
                        {
                            rounded -= 4.0 / Math.Pow(10.0, 1.0 - exponent);
                        }
                        else if ((finer * Math.Pow(10.0, -exponent)) <= -1.0)
                        {
                            rounded -= 2.0 / Math.Pow(10.0, 1.0 - exponent);
                        }
                        else if ((finer * Math.Pow(10.0, -exponent)) >= 3.0)
                        {
                            rounded += 4.0 / Math.Pow(10.0, 1.0 - exponent);
                        }
                        else if ((finer * Math.Pow(10.0, -exponent)) >= 1.0)
                        {
                            rounded += 2.0 / Math.Pow(10.0, 1.0 - exponent);
                        }
                    }
                }
                // The decimal cap applies last, so 1.23456 with 4 digits and 2 decimals ends as
                // 1.23.
                number = Math.Round(rounded, decimals);
            }

            /// <summary>
            /// Applies a new position when one is given, keeps the view inside the global range,
            /// and sets the scroll bars from screen positions. With Is_XY true positions are data
            /// values; with false they are scroll bar values converted to data and rounded. Scroll
            /// bar units are pixels relative to the screen position of internal zero.
            /// </summary>
            public void DoScrollAndScale(float X_Pos, float Y_Pos, bool Is_XY)
            {
                // Does nothing while the global range has no height, leaving the view dirty for a
                // later read.
                if (this.m_Rect_Global.Height == 0f)
                {
                    return;
                }
                // Cleaning stops view reads below from starting this method again.
                this.m_bDirty |= DirtyStates.Cleaning;
                bool updateX = Is_XY;
                bool updateY = Is_XY;
                PointF point = new PointF(0f, 0f);
                double rounded;
                PointF origin = new PointF(0f, 0f);
                // Screen position of internal zero, the reference that scroll bar values are
                // measured from.
                this.XYToScreen(ref origin, false, true);
                // NaN leaves that axis where it is.
                if (!float.IsNaN(X_Pos))
                {
                    if (Is_XY)
                    {
                        this.Rect_View_X = X_Pos;
                        point.X = X_Pos;
                        this.XYToScreen(ref point, false, false);
                        this.m_GraphControl.m_X_ScrollBar.Value = (int) (point.X - origin.X);
                    }
                    else
                    {
                        point.X = X_Pos + origin.X;
                        this.ScreenToXY(ref point, false);
                        rounded = point.X;
                        this.DoRounding(ref rounded, true);
                        this.Rect_View_X = (float) rounded;
                    }
                }
                if (!float.IsNaN(Y_Pos))
                {
                    if (Is_XY)
                    {
                        this.Rect_View_Y = Y_Pos;
                        point.X = 0f;
                        point.Y = Y_Pos;
                        this.m_GraphControl.m_X_ScrollBar.Value = (int) (point.Y - origin.Y);
                    }
                    else
                    {
                        point.X = 0f;
                        point.Y = ((((Y_Pos + origin.Y) - this.m_GraphControl.m_Y_ScrollBar.Maximum) + this.m_GraphControl.m_Y_ScrollBar.LargeChange) - 1f) - this.m_GraphControl.m_Y_ScrollBar.Minimum;
                        this.ScreenToXY(ref point, false);
                        rounded = point.Y;
                        this.DoRounding(ref rounded, false);
                        this.Rect_View_Y = (float) rounded;
                    }
                }
                // Under an override the view is pushed back inside the global X range and trimmed
                // if still too wide, and the override is dropped once the view covers the whole
                // range; without an override the view equals the global range.
                if (this.Override_X_View)
                {
                    if (this.Rect_View_X < this.m_Rect_Global.X)
                    {
                        this.Rect_View_X = this.m_Rect_Global.X;
                        updateX = true;
                    }
                    if (this.Rect_View_Right > this.m_Rect_Global.Right)
                    {
                        this.Rect_View_X = Math.Max(this.m_Rect_Global.X, this.m_Rect_Global.Right - this.Rect_View_Width);
                        if (this.Rect_View_Right > this.m_Rect_Global.Right)
                        {
                            this.Rect_View_Width -= this.Rect_View_Right - this.m_Rect_Global.Right;
                        }
                        updateX = true;
                    }
                    if (this.Rect_View_Width >= this.m_Rect_Global.Width)
                    {
                        updateX = false;
                        this.m_GraphControl.m_X_ScrollBar.Visible = false;
                        this.Override_X_View = false;
                    }
                }
                else
                {
                    this.Rect_View_X = this.m_Rect_Global.X;
                    this.Rect_View_Width = this.m_Rect_Global.Width;
                    this.m_GraphControl.m_X_ScrollBar.Visible = false;
                }
                if (this.Override_Y_View)
                {
                    if (this.Rect_View_Y < this.m_Rect_Global.Y)
                    {
                        this.Rect_View_Y = this.m_Rect_Global.Y;
                        updateY = true;
                    }
                    if (this.Rect_View_Bottom > this.m_Rect_Global.Bottom)
                    {
                        // Works in log units directly so the view keeps its stored height while
                        // its upper edge aligns with the global one.
                        this.m_Rect_View.Y = Math.Max(this.ViewToLog(this.m_Rect_Global.Y), this.ViewToLog(this.m_Rect_Global.Bottom) - this.m_Rect_View.Height);
                        if (this.Rect_View_Bottom > this.m_Rect_Global.Bottom)
                        {
                            this.Rect_View_Height -= this.Rect_View_Bottom - this.m_Rect_Global.Bottom;
                        }
                        updateY = true;
                    }
                    // Compared against the rounded global height because Rect_View_Height is
                    // rounded under log scale.
                    rounded = this.m_Rect_Global.Height;
                    this.DoRounding(ref rounded, false);
                    if (this.Rect_View_Height >= rounded)
                    {
                        updateY = false;
                        this.m_GraphControl.m_Y_ScrollBar.Visible = false;
                        this.Override_Y_View = false;
                    }
                }
                else
                {
                    this.Rect_View_Y = this.m_Rect_Global.Y;
                    this.Rect_View_Height = this.m_Rect_Global.Height;
                    this.m_GraphControl.m_Y_ScrollBar.Visible = false;
                }
                // Scroll bar ranges come from the screen positions of the global edges, the page
                // size from the view's screen size, and the value from the view's position, all
                // relative to internal zero; Y positions are negated because screen Y grows
                // downward.
                if ((updateX || updateY) && this.m_ShownOnScreen)
                {
                    origin.X = 0f;
                    origin.Y = 0f;
                    this.XYToScreen(ref origin, false, true);
                    point = this.m_Rect_Global.Location;
                    this.XYToScreen(ref point, false, false);
                    if (updateX)
                    {
                        this.m_GraphControl.m_X_ScrollBar.Minimum = ((int) (point.X - origin.X)) - 1;
                    }
                    if (updateY)
                    {
                        this.m_GraphControl.m_Y_ScrollBar.Minimum = ((int) (-point.Y + origin.Y)) - 1;
                    }
                    point.X = this.m_Rect_Global.Right;
                    point.Y = this.m_Rect_Global.Bottom;
                    this.XYToScreen(ref point, false, false);
                    if (updateX)
                    {
                        this.m_GraphControl.m_X_ScrollBar.Maximum = (((int) (point.X - origin.X)) - 1) + 1;
                    }
                    if (updateY)
                    {
                        this.m_GraphControl.m_Y_ScrollBar.Maximum = (((int) (-point.Y + origin.Y)) - 1) + 1;
                    }
                    point.X = this.m_Rect_View.Right;
                    point.Y = this.m_Rect_View.Bottom;
                    this.XYToScreen(ref point, false, true);
                    float width = point.X;
                    float height = -point.Y;
                    point = this.m_Rect_View.Location;
                    this.XYToScreen(ref point, false, true);
                    width -= point.X;
                    height += point.Y;
                    if (updateX)
                    {
                        this.m_GraphControl.m_X_ScrollBar.LargeChange = (int) width;
                    }
                    if (updateY)
                    {
                        this.m_GraphControl.m_Y_ScrollBar.LargeChange = (int) height;
                    }
                    if (updateX)
                    {
                        width = (int) (point.X - origin.X);
                        width = Math.Max((float) this.m_GraphControl.m_X_ScrollBar.Minimum, width);
                        width = Math.Min((float) this.m_GraphControl.m_X_ScrollBar.Maximum, width);
                        this.m_GraphControl.m_X_ScrollBar.Value = (int) width;
                    }
                    if (updateY)
                    {
                        height = (int) (((((point.Y - origin.Y) + this.m_GraphControl.m_Y_ScrollBar.Maximum) - this.m_GraphControl.m_Y_ScrollBar.LargeChange) + 1f) + this.m_GraphControl.m_Y_ScrollBar.Minimum);
                        height = Math.Max((float) this.m_GraphControl.m_Y_ScrollBar.Minimum, height);
                        height = Math.Min((float) this.m_GraphControl.m_Y_ScrollBar.Maximum, height);
                        this.m_GraphControl.m_Y_ScrollBar.Value = (int) height;
                    }
                }
                // Views shown on screen repaint the owner after every recompute.
                if (this.m_ShownOnScreen)
                {
                    this.m_GraphControl.Invalidate();
                }
                this.m_bDirty = DirtyStates.Clean;
            }

            /// <summary>
            /// Between each pair of consecutive screen points, inserts one point per pixel from the
            /// first point's X up to the second's, with Y interpolated linearly in data units and
            /// mapped back, so a straight data segment shows as its curve on the log axis. Index
            /// advances past the inserted points.
            /// </summary>
            public void ScreenLineToLogCurve(ref ArrayList LinePoints)
            {
                PointF curvePoint = new PointF();
                int index = 0;
                while (index < (LinePoints.Count - 1))
                {
                    PointF startScreen;
                    PointF endScreen;
                    PointF startXY = startScreen = (PointF) LinePoints[index];
                    PointF endXY = endScreen = (PointF) LinePoints[index + 1];
                    this.ScreenToXY(ref startXY, false);
                    this.ScreenToXY(ref endXY, false);
                    for (float x = startScreen.X; x < endScreen.X; x += 1f)
                    {
                        curvePoint.X = x;
                        curvePoint.Y = 0f;
                        this.ScreenToXY(ref curvePoint, false);
                        curvePoint.Y = startXY.Y + (((endXY.Y - startXY.Y) * (curvePoint.X - startXY.X)) / (endXY.X - startXY.X));
                        this.XYToScreen(ref curvePoint, false);
                        LinePoints.Insert(++index, curvePoint);
                    }
                    index++;
                }
            }

            /// <summary>
            /// Combined with |, so Dirty | Cleaning marks a recompute in progress.
            /// </summary>
            protected enum DirtyStates
            {
                Clean,
                Dirty,
                Cleaning
            }
        }
    }
}
