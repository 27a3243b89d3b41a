using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace SylaTec
{
    public partial class Graph : Control
    {
        #region GraphObject class
        public abstract class GraphDataObject
        {
            protected string m_objectID;
            protected Color m_Color;
            protected bool m_bisVisible;
            protected GraphScale m_scale;

            public GraphDataObject(string objectID, Color color, bool isVisible)
            {
                m_objectID = objectID;
                m_Color = color;
                m_bisVisible = isVisible;
            }

            /// <summary>
            /// Get and set the object id
            /// </summary>
            public string ObjectID
            {
                get { return m_objectID; }
                set { m_objectID = value; }
            }

            /// <summary>
            /// Get and set the curve color
            /// </summary>
            public Color Color
            {
                get { return m_Color; }
                set { m_Color = value; }
            }

            /// <summary>
            /// Get and set the visibility of the curve
            /// </summary>
            public bool Visible
            {
                get { return m_bisVisible; }
                set { m_bisVisible = value; }
            }

            /// <summary>
            /// Get and set the scales for the object
            /// </summary>
            public GraphScale Graph_Scale
            {
                get { return m_scale; }
                set { m_scale = value; }
            }

            /// <summary>
            /// Implementations receive the graph scale and the client rectangle and draw straight
            /// onto the paint event's Graphics.
            /// </summary>
            public abstract void Paint(GraphScale scale, RectangleF rect, PaintEventArgs pe);

            /// <summary>
            /// Check to see if a point is within a range
            /// </summary>
            /// <param name="rect">Tuple of the starting location and the width/height</param>
            /// <param name="point">Point to verify</param>
            /// <returns>True if the point is within the range, false otherwise</returns>
            protected bool IsPointWithinRange(RectangleF rect, PointF point)
            {
                // The bounds are strict, so a point lying exactly on an edge is treated as
                // outside. rect.Width and rect.Height are compared as if they were the right and
                // bottom coordinates, which holds only when rect.X and rect.Y are zero.
                if (point.X > rect.X && point.X < rect.Width
                    && point.Y > rect.Y && point.Y < rect.Height)
                    return true;

                return false;
            }

            /// <summary>
            /// Convert the point from a point on the scale to a pixel on the window frame
            /// </summary>
            /// <param name="scale">Scale of the graph</param>
            /// <param name="rect">Size of the window</param>
            /// <param name="point">The point to convert</param>
            /// <returns>Pixel location of the point</returns>
            protected PointF CalculatePixelPoint(GraphScale scale, RectangleF rect, PointF point)
            {
                // These are pixels per scale unit. For example, with a rectangle 200 wide and 100
                // high at the origin and a scale of 0..100 on both axes, width = 2 and height = 1.
                double width = (rect.Width - rect.X) / (scale.X_Max - scale.X_Min);
                double height = (rect.Height - rect.Y) / (scale.Y_Max - scale.Y_Min);


                point.X *= (float)width;
                // The Y value is flipped because pixel rows grow downward while scale values grow
                // upward.
                point.Y = (float)(rect.Height - (point.Y * height));

                double xt = width * scale.X_Min;
                double yt = height * scale.Y_Min;

                // These lines shift the result so that X_Min lands on the left edge and Y_Min on
                // the bottom edge. With the factors above, X_Min = 10 and Y_Min = 10, the point
                // (50, 25) maps to x = 50*2 - 20 = 80 and y = 100 - 25 + 10 = 85.
                point.X -= (float)(xt - rect.X);
                point.Y += (float)(yt);

                return point;
            }

            /// <summary>
            /// Used to update the scales of our objects so that they are relative to 
            /// our actual graph scales
            /// 
            /// Called whenever you zoom out since our scale then gets a different
            /// value than our objects
            /// </summary>
            /// <param name="scale">Current scale of our graph</param>
            public void UpdateScale(GraphScale scale)
            {
                // This rescales the object's Y range by the ratio of the two spans, so the
                // object's values stay proportionate to the graph. Example: graph Y 0..200 against
                // object Y 0..100 gives a ratio of 2, and the object becomes 0..100 again. The X
                // range is copied as is. Graph_Scale must already be set, or this throws.
                double y_ratio = (scale.Y_Max - scale.Y_Min) / (Graph_Scale.Y_Max - Graph_Scale.Y_Min);
                double x_ratio = (scale.X_Max - scale.X_Min) / (Graph_Scale.X_Max - Graph_Scale.X_Min);

                Graph_Scale.Y_Max = scale.Y_Max / y_ratio;
                Graph_Scale.Y_Min = scale.Y_Min / y_ratio;
                Graph_Scale.X_Max = scale.X_Max;
                Graph_Scale.X_Min = scale.X_Min;
            }
        }
        #endregion

        #region Curve class
        /// <summary>
        /// This class is for displaying a curve as a function of a y value
        /// x is determined by the min and max values for the
        /// x axis on the graph
        /// </summary>
        public class Curve : GraphDataObject
        {
            /// <summary>
            /// When a buffer function is set it is used instead of the plain function. See
            /// CalculatePointBuffers.
            /// </summary>
            CurveFunction m_function;
            CurveBufferFunction m_bufferFunction;

            public Curve(string objectID, Color color, bool isVisible, Curve.CurveFunction function) :
                base(objectID, color, isVisible)
            {
                m_function = function;
            }

            /// <summary>
            /// Represents a mathemtical function that a curve can implement
            /// </summary>
            /// <param name="x_point">This is the x point that we will plot</param>
            /// <returns>this will return the next y value to plot on the curve</returns>
            public delegate double CurveFunction(double x_point);

            /// <summary>
            /// Represents a function that draws out a curve by connecting points
            /// inbetween points on the curve.  This makes the curve smoother
            /// </summary>
            /// <param name="scale">Graph Scale</param>
            /// <param name="increment">increments to use for the points</param>
            /// <returns>Returns a buffer of x,y points to plot after zooming in</returns>
            public delegate List<PointF[]> CurveBufferFunction(GraphScale scale, double increment);
            
            /// <summary>
            /// Get and set the function used to draw this curve
            /// </summary>
            public CurveFunction Function
            {
                get { return m_function; }
                set { m_function = value; }
            }

            /// <summary>
            /// Get and set the buffer function used to draw the smooth curve
            /// </summary>
            public CurveBufferFunction BufferFunction
            {
                get { return m_bufferFunction; }
                set { m_bufferFunction = value; }
            }

            /// <summary>
            /// Paint the curve onto the graph
            /// </summary>
            /// <param name="scale">Scale to use for drawing the curve</param>
            /// <param name="rect">Window frame boundaries</param>
            /// <param name="pe">Paint Object</param>
            public override void Paint(GraphScale scale, RectangleF rect, PaintEventArgs pe)
            {
                if (!Visible)
                    return;

                // The object's own scale, when set, overrides the scale passed in by the graph.
                if (Graph_Scale != null)
                    scale = Graph_Scale;

                Pen curve_pen = new Pen(m_Color);

                List<PointF[]> point_buffers = CalculatePointBuffers(scale, rect);
                foreach (PointF[] point_buffer in point_buffers)
                {
                    // DrawLines needs at least two points, so single-point runs are skipped.
                    if(point_buffer.Length > 1)
                        pe.Graphics.DrawLines(curve_pen, point_buffer);
                }
            }

            /// <summary>
            /// Calculates the number of points to draw along the curve
            /// Should be enough for an overall smooth appearance
            /// </summary>
            /// <param name="scale">Scale to draw the points for</param>
            /// <param name="rect">Graphic window frame boundaries</param>
            /// <returns>Converted pixel points</returns>
            private List<PointF[]> CalculatePointBuffers(GraphScale scale, RectangleF rect)
            {
                List<PointF[]> bufferlist = new List<PointF[]>();
                // This is one sample per pixel column. For example, an X range of 100 over a 200
                // pixel width gives an increment of 0.5.
                double increment = (scale.X_Max - scale.X_Min) / (rect.Width - rect.X);

                if (BufferFunction != null)
                {
                    // The buffer function returns points in scale units. They are converted to
                    // pixels in place, inside the returned arrays.
                    bufferlist = BufferFunction(scale, increment);
                    foreach (PointF[] pointbuffer in bufferlist)
                    {
                        for (int j = 0; j < pointbuffer.Length; j++)
                        {
                            pointbuffer[j] = CalculatePixelPoint(scale, rect, pointbuffer[j]);
                        }
                    }
                }
                else if (Function != null)
                {
                    List<PointF> pointbuffer = new List<PointF>();
                    double j = scale.X_Min;
                    // The function is sampled from X_Min to X_Max and split into separate runs
                    // wherever the value leaves the open interval (Y_Min, Y_Max). Each run becomes
                    // its own polyline, so no line is drawn across the gap.
                    while(j < scale.X_Max)
                    {
                        //Increment j while i is within range
                        //and make a buffer of those points
                        double i = Function(j);
                        // A value exactly equal to Y_Min or Y_Max ends the current run.
                        for (; i < scale.Y_Max && i > scale.Y_Min
                            && j < scale.X_Max; i = Function(j))
                        {
                            pointbuffer.Add(new PointF((float)j, (float)i));
                            j += increment;
                        }

                        PointF[] pointarray = new PointF[pointbuffer.Count];
                        for (int k = 0; k < pointbuffer.Count; k++)
                        {
                            pointarray[k] = CalculatePixelPoint(scale, rect, pointbuffer[k]);
                        }

                        if(pointarray.Length > 0) 
                            bufferlist.Add(pointarray);

                        //Then increment j until i is within range again
                        while ((i > scale.Y_Max || i < scale.Y_Min) && j < scale.X_Max)
                        {
                            j += increment;
                            i = Function(j);
                        }

                        j += increment;
                        // The same list is reused for the next run. Its contents were already
                        // copied into pointarray.
                        pointbuffer.Clear();
                    }
                }

                return bufferlist;
            }
        }
        #endregion

        #region PointList class
        /// <summary>
        /// This class is used for allowing points to be displayed on the screen
        /// Points can also be saved and can be manipulated from the graph
        /// </summary>
        public class PointList : GraphDataObject
        {
            /// <summary>
            /// Mouse point change delegate; used to notify the change
            /// of a selected point; new selected point; or change in point value
            /// </summary>
            /// <param name="obj"></param>
            /// <param name="e"></param>
            public delegate void SelectedPointChangeEventHandler(object obj, MouseLocationEventArgs e);

            #region Member variables
            /// <summary>
            /// Point list and selected point
            /// </summary>
            List<PointF> m_Points;
            /// <summary>
            /// Stored already rounded to DecimalPlaces whenever it is set through SelectedPoint.
            /// </summary>
            PointF m_SelectedPoint;

            /// <summary>
            /// Identifies the max number of points inside our point list
            /// </summary>
            int m_MaxNumberOfPoints;

            /// <summary>
            /// For points that have been saved to a file we can't edit those points at all
            /// Therefore we specify a max point that we can start adding points to
            /// </summary>
            int m_ReadOnlyPointIndex = -1;

            /// <summary>
            /// Identifies the decimal accuracy for the point; to make exact match for
            /// points in a list, we must have the same decimal places
            /// </summary>
            int m_NumDecimalPoints;
            #endregion

            #region Constructors
            /// <summary>
            /// The defaults are a capacity of 50 points and 4 decimal places. No read-only index is
            /// set (-1).
            /// </summary>
            public PointList(string objectID, Color color, bool isVisible)
                : base(objectID, color, isVisible)
            {
                m_Points = new List<PointF>();
                m_MaxNumberOfPoints = 50;
                m_NumDecimalPoints = 4;
            }

            public PointList(string objectID, Color color, bool isVisible, List<PointF> pointList)
                : base(objectID, color, isVisible)
            {
                m_Points = new List<PointF>();
                m_MaxNumberOfPoints = 50;
                m_NumDecimalPoints = 4;
                foreach (PointF pt in pointList)
                {
                    // Each point goes through AddPoint, so it is rounded and anything past the
                    // capacity is dropped.
                    AddPoint(pt);
                }
            }
            #endregion

            #region Property methods
            /// <summary>
            /// Get and set the list of points on the graph
            /// </summary>
            public PointF[] Points
            {
                get
                {
                    // Returns a copy. Changing the array does not change the list.
                    PointF[] ret = new PointF[m_Points.Count];
                    for (int i = 0; i < m_Points.Count; ++i)
                        ret[i] = m_Points[i];

                    return ret;
                }
                set
                {
                    // Unlike AddPoint, the setter neither rounds nor enforces MaxNumberOfPoints.
                    m_Points.Clear();
                    m_Points.AddRange(value);
                }
            }

            /// <summary>
            /// Get and set the currently selected point on the graph
            /// </summary>
            public PointF SelectedPoint
            {
                get { return m_SelectedPoint; }
                set 
                {
                    // The value is rounded so that it compares equal to stored points, which are
                    // rounded the same way. With 4 places, 1.23456 becomes 1.2346.
                    double x = Math.Round(value.X, DecimalPlaces);
                    double y = Math.Round(value.Y, DecimalPlaces);

                    PointF point = new PointF((float)x, (float)y);
                    // When the rounded value is already in the list, this only changes the
                    // selection. The event is raised twice, both times with the new point.
                    if (m_Points.Contains(point))
                    {
                        RaiseSelectedPointChangeEvent(point, point);
                        m_SelectedPoint = point;
                        RaiseSelectedPointChangeEvent(m_SelectedPoint, point);
                        return;
                    }

                    // Otherwise the previously selected point is replaced in the list by the new
                    // value, which is how dragging moves a point. If the old selection is not in
                    // the list, only the selection changes.
                    if (m_Points.Contains(m_SelectedPoint))
                    {
                        m_Points[m_Points.IndexOf(m_SelectedPoint)] = point;
                    }
                    // Raised before the field is updated. Handlers get both values through the
                    // event arguments.
                    RaiseSelectedPointChangeEvent(m_SelectedPoint, point);
                    m_SelectedPoint = point; 
                }
            }

            /// <summary>
            /// Get and set the max number of points for this pointlist
            /// </summary>
            public int MaxNumberOfPoints
            {
                get { return m_MaxNumberOfPoints; }
                set { m_MaxNumberOfPoints = value; }
            }

            /// <summary>
            /// Get and set the decimal places used for this pointlist
            /// </summary>
            public int DecimalPlaces
            {
                get { return m_NumDecimalPoints; }
                set { m_NumDecimalPoints = value; }
            }

            /// <summary>
            /// Get and set the start index of where we will be able to start adding points
            /// generally used when associating a file with this pointlist
            /// </summary>
            public int ReadOnlyPointIndex
            {
                get { return m_ReadOnlyPointIndex; }
                set 
                {
                    // Values outside 0..MaxNumberOfPoints-1 are ignored and the previous index is
                    // kept.
                    if (value < MaxNumberOfPoints && value >= 0)
                    {
                        m_ReadOnlyPointIndex = value;
                    }
                }
            }
            #endregion

            /// <summary>
            /// Check to see if the point list contains a certain point
            /// </summary>
            /// <param name="point"></param>
            /// <returns></returns>
            public bool Contains(PointF point)
            {
                return m_Points.Contains(point);
            }

            /// <summary>
            /// Check to see if the point is read only; a read only point is if it is
            /// saved to a file, and read from the file into the graph
            /// </summary>
            /// <param name="point"></param>
            /// <returns></returns>
            public bool IsPointReadOnly(PointF point)
            {
                // Returns true when the point is not in the list, or when it sits at or below
                // ReadOnlyPointIndex. Every other stored point is editable.
                if (m_Points.IndexOf(point) != -1 && m_Points.IndexOf(point) > m_ReadOnlyPointIndex)
                    return false;

                return true;
            }

            /// <summary>
            /// Add a point to the list of points
            /// </summary>
            /// <param name="point"></param>
            public void AddPoint(PointF point)
            {
                // Once the list holds MaxNumberOfPoints entries, further points are silently
                // dropped.
                if (m_Points.Count < m_MaxNumberOfPoints)
                {
                    double x = Math.Round(point.X, DecimalPlaces);
                    double y = Math.Round(point.Y, DecimalPlaces);

                    PointF pt = new PointF((float)x, (float)y);

                    m_Points.Add(pt);
                }
            }

            /// <summary>
            /// Remove a point from the pointlist
            /// </summary>
            /// <param name="point"></param>
            public void RemovePoint(PointF point)
            {
                // The argument is rounded first so that it matches the stored, rounded value.
                double x = Math.Round(point.X, DecimalPlaces);
                double y = Math.Round(point.Y, DecimalPlaces);

                PointF pt = new PointF((float)x, (float)y);

                if (m_Points.Contains(pt))
                {
                    m_Points.Remove(pt);
                }
            }

            /// <summary>
            /// Manipulate a point on the graph, change its values
            /// </summary>
            /// <param name="oldPoint"></param>
            /// <param name="newPoint"></param>
            public void ChangePoint(PointF oldPoint, PointF newPoint)
            {
                // oldPoint is matched exactly, without rounding. Only newPoint is rounded.
                if (m_Points.Contains(oldPoint))
                {
                    double x = Math.Round(newPoint.X, DecimalPlaces);
                    double y = Math.Round(newPoint.Y, DecimalPlaces);

                    PointF newpt = new PointF((float)x, (float)y);
                    m_Points[m_Points.IndexOf(oldPoint)] = newpt;
                }
            }

            public void ChangePointList(List<PointF> list)
            {
                // The points are replaced as given, with no rounding and no capacity check.
                m_Points.Clear();

                m_Points.AddRange(list);
            }

            /// <summary>
            /// Used to place the point list onto the graph
            /// </summary>
            /// <param name="scale">Scale to use for converting points</param>
            /// <param name="rect">Window frame boundaries</param>
            /// <param name="pe">Used for paint related functions</param>
            public override void Paint(GraphScale scale, RectangleF rect, PaintEventArgs pe)
            {
                if (!Visible)
                    return;

                Pen graphpoint_pen = new Pen(m_Color);
                Brush graphpoint_brush = new SolidBrush(m_Color);

                // A 4x4 pixel box. Its Location is moved for each point below.
                RectangleF pointrect = new RectangleF(rect.Location, new SizeF(4, 4));
                foreach(PointF pt in Points)
                {
                    // Uses the object's own scale, not the scale argument, so Graph_Scale must be
                    // set. AddPointList sets it.
                    PointF cp = CalculatePixelPoint(Graph_Scale, rect, pt);

                    // Our location is located at its center, so we need to shift it
                    // 2 pixels to the left and up 2 pixels to be right
                    cp = new PointF(cp.X - 2, cp.Y - 2);

                    if(IsPointWithinRange(rect, cp))
                    {
                        if (pt == SelectedPoint)
                        {
                            // The selection ring is 8x8, centered on the same point as the 4x4
                            // dot.
                            RectangleF selectedrect = new RectangleF(new PointF(cp.X-2,cp.Y-2),
                                new SizeF(pointrect.Width + 4, pointrect.Height + 4));
                            pe.Graphics.DrawEllipse(graphpoint_pen, selectedrect);
                        }

                        pointrect.Location = new PointF(cp.X, cp.Y);
                        pe.Graphics.DrawEllipse(graphpoint_pen, pointrect);
                        pe.Graphics.FillEllipse(graphpoint_brush, pointrect);
                    }
                }
            }

            public event SelectedPointChangeEventHandler OnSelectedPointChangeEvent;

            public void RaiseSelectedPointChangeEvent(PointF oldPoint, PointF newPoint)
            {
                // The handler is copied to a local so that a handler removed on another thread
                // between the check and the call cannot cause a null call.
                SelectedPointChangeEventHandler handler = OnSelectedPointChangeEvent;
                MouseLocationEventArgs e = new MouseLocationEventArgs(oldPoint, newPoint);

                if (handler != null)
                {
                    OnSelectedPointChangeEvent(this, e);
                }
            }
        }
        #endregion

        #region GraphScale class
        /// <summary>
        /// This class is used to contain a graph's scale values; 
        /// current scales will be altered when the user starts zooming in or out
        /// 
        /// overall scale can be used to set a graph back to the original scale
        /// 
        /// The overall scale will be the same while the x and y change
        /// based on what the user is doing
        /// </summary>
        public class GraphScale
        {
            /// <summary>
            /// The current visible range. It changes while panning and zooming.
            /// </summary>
            double x_Min;
            double y_Min;
            double x_Max;
            double y_Max;

            /// <summary>
            /// Limits that ZoomOut clamps to. Nothing else here reads them.
            /// </summary>
            double x_Overall_Min;
            double y_Overall_Min;
            double x_Overall_Max;
            double y_Overall_Max;

            #region Property methods

            /// <summary>
            /// X axis minimum value
            /// </summary>
            public double X_Min
            {
                get { return x_Min; }
                set { x_Min = value; }
            }

            /// <summary>
            /// Y axis minimum value
            /// </summary>
            public double Y_Min
            {
                get { return y_Min; }
                set { y_Min = value; }
            }

            /// <summary>
            /// X axis maximum value
            /// </summary>
            public double X_Max
            {
                get { return x_Max; }
                set { x_Max = value; }
            }

            /// <summary>
            /// Y axis maximum value
            /// </summary>
            public double Y_Max
            {
                get { return y_Max; }
                set { y_Max = value; }
            }

            /// <summary>
            /// Graph x axis minimum value
            /// </summary>
            public double X_Overall_Min
            {
                get { return x_Overall_Min; }
                set { x_Overall_Min = value; }
            }

            /// <summary>
            /// Graph y axis minimum value
            /// </summary>
            public double Y_Overall_Min
            {
                get { return y_Overall_Min; }
                set { y_Overall_Min = value; }
            }

            /// <summary>
            /// Graph x axis maximum value
            /// </summary>
            public double X_Overall_Max
            {
                get { return x_Overall_Max; }
                set { x_Overall_Max = value; }
            }

            /// <summary>
            /// Graph y axis maximum value
            /// </summary>
            public double Y_Overall_Max
            {
                get { return y_Overall_Max; }
                set { y_Overall_Max = value; }
            }
            #endregion

            #region Constructors
            /// <summary>
            /// Instantiate this scale using the default value
            /// </summary>
            public GraphScale()
            {
            }

            /// <summary>
            /// Instantiate this scale by copying the copy scale object's values
            /// </summary>
            /// <param name="scale"></param>
            public GraphScale(GraphScale scale)
            {
                // Copies all eight values. The new scale does not share state with the source.
                X_Min = scale.X_Min;
                Y_Min = scale.Y_Min;
                X_Max = scale.X_Max;
                Y_Max = scale.Y_Max;

                X_Overall_Min = scale.X_Overall_Min;
                Y_Overall_Min = scale.Y_Overall_Min;
                X_Overall_Max = scale.X_Overall_Max;
                Y_Overall_Max = scale.Y_Overall_Max;
            }

            /// <summary>
            /// Instantiate this scale by setting all of it's scale values to
            /// the values passed in
            /// </summary>
            /// <param name="x_min"></param>
            /// <param name="y_min"></param>
            /// <param name="x_max"></param>
            /// <param name="y_max"></param>
            /// <param name="x_overall_min"></param>
            /// <param name="y_overall_min"></param>
            /// <param name="x_overall_max"></param>
            /// <param name="y_overall_max"></param>
            public GraphScale(double x_min, double y_min,
                double x_max, double y_max,
                double x_overall_min, double y_overall_min,
                double x_overall_max, double y_overall_max)
            {
                X_Min = x_min;
                Y_Min = y_min;
                X_Max = x_max;
                Y_Max = y_max;

                X_Overall_Min = x_overall_min;
                Y_Overall_Min = y_overall_min;
                X_Overall_Max = x_overall_max;
                Y_Overall_Max = y_overall_max;
            }
            #endregion
        }
        #endregion

        #region UndoRedo classes
        /// <summary>
        /// This is the base class of our various undo/redo objects
        /// </summary>
        class UndoRedoObject
        {
            UndoRedoType m_type;

            public UndoRedoObject(UndoRedoType type)
            {
                m_type = type;
            }

            public UndoRedoType Type
            {
                get { return m_type; }
            }
        }

        /// <summary>
        /// This class represents an undo/redo event for point changes
        /// </summary>
        class PointEvent : UndoRedoObject
        {
            /// <summary>
            /// Records one point addition or removal. Undo and Redo move the same instance between
            /// the two stacks.
            /// </summary>
            string m_objectID;
            PointF m_point;
            bool m_bPointWasAdded;

            /// <summary>
            /// The object id of the point list we were editing
            /// </summary>
            public string ObjectID
            {
                get { return m_objectID; }
            }

            /// <summary>
            /// The point we were either adding or removing from the list
            /// </summary>
            public PointF Point
            {
                get { return m_point; }
            }

            /// <summary>
            /// true - remove point from the list; false - add the point from the list
            /// </summary>
            public bool PointAdded
            {
                get { return m_bPointWasAdded; }
            }

            public PointEvent(string objectID, PointF point, bool wasAdded)
                : base(UndoRedoType.PointEvent)
            {
                m_objectID = objectID;
                m_point = point;
                m_bPointWasAdded = wasAdded;
            }
        }
        /// <summary>
        /// This class represents an undo/redo event for scale changes
        /// </summary>
        class ScaleEvent : UndoRedoObject
        {
            /// <summary>
            /// The scale is held by reference, not copied.
            /// </summary>
            GraphScale m_GraphState;

            public ScaleEvent(GraphScale state)
                : base(UndoRedoType.ScaleEvent)
            {
                m_GraphState = state;
            }

            public GraphScale ChangedGraphState
            {
                get { return m_GraphState; }
            }
        }
        #endregion

        #region Member variables
        /// <summary>
        /// Enumeration of our various graph data objects
        /// </summary>
        public enum GraphDataObjectType
        {
            Curve,
            PointList
        }
        
        /// <summary>
        /// Currently available types of undo/redo events for our Undo/Redo stacks
        /// </summary>
        enum UndoRedoType
        {
            PointEvent,
            ScaleEvent
        }

        /// <summary>
        /// Enumeration of our various mouse states
        /// </summary>
        public enum MouseState
        {
            Drag_Graph,
            Drag_Point,
            Drag_Curve,
            Add_Point
        }

        /// <summary>
        /// Data objects on the graph and the ids of those which cannot be edited
        /// </summary>
        Dictionary<string, GraphDataObject> m_DataObjectDictionary;
        List<string> m_ReadOnlyDataObjects;

        /// <summary>
        /// Current scale and mouse state of the graph
        /// </summary>
        GraphScale m_Scale;
        MouseState m_MouseState;

        /// <summary>
        /// Point list that new points are added to and whether adding is active
        /// </summary>
        string m_AddNewPointObjectID;
        bool m_AddNewPointActive;

        /// <summary>
        /// Object id of the point list holding the point being dragged
        /// </summary>
        string m_SelectedPt_Obj_id;

        /// <summary>
        /// Scale tick positions and values for both axes
        /// </summary>
        List<float> m_YAxisScaleTicks;
        List<float> m_XAxisScaleTicks;
        List<int> m_YAxisScaleValues;
        List<int> m_XAxisScaleValues;

        /// <summary>
        /// Undo/Redo stacks
        /// </summary>
        Stack<UndoRedoObject> UndoStack;
        Stack<UndoRedoObject> RedoStack;

        ToolTip m_GraphToolTip;

        /// <summary>
        /// Previous mouse location while dragging the graph
        /// </summary>
        PointF prev_location;

        /// <summary>
        /// True if recalculate y scale values, false otherwise
        /// Do this whenever we zoom/drag
        /// </summary>
        bool m_RecalculateY = true;

        /// <summary>
        /// True if recalculate x scale values, false otherwise
        /// Do this whenever we zoom/drag
        /// </summary>
        bool m_RecalculateX = true;

        /// <summary>
        /// Mouse location on graph event; when the location changes; this event is fired
        /// </summary>
        public event MouseLocationChangeEventHandler OnMouseLocationChangeEvent;
        /// <summary>
        /// Graph scale change event
        /// </summary>
        public event GraphScaleChangeEventHandler OnGraphScaleChangeEvent;

        #endregion

        #region Event argument classes
        /// <summary>
        /// Mouse point change delegate; used to notify the Graph of the location change
        /// when the user changes or the mouse location simply changes over the graph
        /// </summary>
        /// <param name="obj"></param>
        /// <param name="e"></param>
        public delegate void MouseLocationChangeEventHandler(object obj, MouseLocationEventArgs e);
        /// <summary>
        /// Graph Scale change delegate; fired when the graph scale changes
        /// including when the graph is first initialized
        /// This should be used to construct an axis that goes along with our
        /// graph
        /// </summary>
        /// <param name="obj"></param>
        /// <param name="e"></param>
        public delegate void GraphScaleChangeEventHandler(object obj, EventArgs e);

        /// <summary>
        /// Mouse Event args class used for the MouseLocationChange event and the
        /// OnSelectedPointChange event
        /// </summary>
        public class MouseLocationEventArgs : EventArgs
        {
            private PointF location;
            private PointF m_OldPoint;
            private PointF m_NewPoint;
            
            /// <summary>
            /// Mouse Event args class used for the MouseLocationChange event
            /// </summary>
            /// <param name="point">Location of the mouse</param>
            public MouseLocationEventArgs(PointF point)
            {
                location = point;
            }

            /// <summary>
            /// Mouse event args class used for the SelectedPointChange event
            /// </summary>
            /// <param name="oldPoint">The previously selected point</param>
            /// <param name="newPoint">The new selected point</param>
            public MouseLocationEventArgs(PointF oldPoint, PointF newPoint)
            {
                m_OldPoint = oldPoint;
                m_NewPoint = newPoint;
            }

            /// <summary>
            /// Old point; read only property which is set using the constructor
            /// </summary>
            public PointF OldPoint
            {
                get { return m_OldPoint; }
            }

            /// <summary>
            /// New point object; read only which is set using the constructor
            /// </summary>
            public PointF NewPoint
            {
                get { return m_NewPoint; }
            }

            /// <summary>
            /// Location point object; read anc write points; used for mouse location on
            /// graph event
            /// </summary>
            public PointF Location
            {
                get { return location; }
                set { location = value; }
            }
        }
        #endregion

        #region Constructors
        /// <summary>
        /// Primary constructor for the Graph control object; instantiate the graph
        /// </summary>
        public Graph()
        {
            InitializeComponent();

            // Double buffering and painting only in WM_PAINT keep dragging and zooming from
            // flickering. ResizeRedraw repaints on every resize.
            SetStyle(
                ControlStyles.UserPaint | 
                ControlStyles.ResizeRedraw | 
                ControlStyles.AllPaintingInWmPaint |
                ControlStyles.DoubleBuffer, true);
            

            m_DataObjectDictionary = new Dictionary<string, GraphDataObject>();
            m_ReadOnlyDataObjects = new List<string>();

            // Shows 0..100 on both axes. ZoomOut can widen this up to -500..500.
            m_Scale = new GraphScale(0, 0, 100, 100, -500, -500, 500, 500);

            m_MouseState = MouseState.Drag_Graph;

            m_YAxisScaleTicks = new List<float>();
            m_XAxisScaleTicks = new List<float>();
            m_YAxisScaleValues = new List<int>();
            m_XAxisScaleValues = new List<int>();

            UndoStack = new Stack<UndoRedoObject>();
            RedoStack = new Stack<UndoRedoObject>();
            // New point records go onto the undo stack unless Undo or Redo switches this off.
            UndoStackActive = true;

            m_GraphToolTip = new ToolTip();
        }

        /// <summary>
        /// Instantiate the graph
        /// </summary>
        /// <param name="scale">Scale of the graph axis graphics</param>
        public Graph(GraphScale scale)
        {
            InitializeComponent();

            m_DataObjectDictionary = new Dictionary<string, GraphDataObject>();
            m_ReadOnlyDataObjects = new List<string>();

            // The caller's scale object is used directly, so panning and zooming change it.
            m_Scale = scale;

            m_MouseState = MouseState.Drag_Graph;

            m_YAxisScaleTicks = new List<float>();
            m_XAxisScaleTicks = new List<float>();
            m_YAxisScaleValues = new List<int>();
            m_XAxisScaleValues = new List<int>();

            UndoStack = new Stack<UndoRedoObject>();
            RedoStack = new Stack<UndoRedoObject>();
            UndoStackActive = true;
        }

        /// <summary>
        /// This constructor will instantiate the graph with a copy
        /// of the dataobjects from the parameter
        /// </summary>
        /// <param name="graph"></param>
        public Graph(Graph graph)
        {
            InitializeComponent();

            SetStyle(
                ControlStyles.UserPaint |
                ControlStyles.ResizeRedraw |
                ControlStyles.AllPaintingInWmPaint |
                ControlStyles.DoubleBuffer, true);

            m_DataObjectDictionary = new Dictionary<string, GraphDataObject>();

            // The read-only list and the tick lists are shared with the source graph, not copied.
            m_ReadOnlyDataObjects = graph.m_ReadOnlyDataObjects;
            foreach (GraphDataObject obj in graph.m_DataObjectDictionary.Values)
            {
                // Types are matched by class name. A copied curve keeps its function but not its
                // BufferFunction or its own scale; every copy is given the new graph's scale below.
                if (obj.GetType().Name == GraphDataObjectType.Curve.ToString())
                {
                    Curve curve = obj as Curve;
                    m_DataObjectDictionary.Add(curve.ObjectID, new Curve(curve.ObjectID, curve.Color, curve.Visible, curve.Function));
                } //otherwise check whether it's a pointlist
                else if (obj.GetType().Name == GraphDataObjectType.PointList.ToString())
                {
                    PointList pointlist = obj as PointList;
                    m_DataObjectDictionary.Add(pointlist.ObjectID, new PointList(pointlist.ObjectID, pointlist.Color, pointlist.Visible, new List<PointF>(pointlist.Points)));
                }
            }

            m_Scale = new GraphScale(graph.Graph_Scale);
            foreach (GraphDataObject obj in m_DataObjectDictionary.Values)
                obj.Graph_Scale = m_Scale;
            m_MouseState = graph.m_MouseState;
            m_YAxisScaleTicks = new List<float>();
            m_YAxisScaleTicks = graph.m_YAxisScaleTicks;
            m_XAxisScaleTicks = new List<float>();
            m_XAxisScaleTicks = graph.m_XAxisScaleTicks;
            m_YAxisScaleValues = new List<int>();
            m_XAxisScaleValues = new List<int>();

            UndoStack = new Stack<UndoRedoObject>();
            RedoStack = new Stack<UndoRedoObject>();
            UndoStackActive = true;
        }

        /// <summary>
        /// This constructor will instantiate the graph with only data objects which are
        /// contained within the list
        /// </summary>
        /// <param name="graph"></param>
        /// <param name="list"></param>
        public Graph(Graph graph, List<string> list)
        {
            InitializeComponent();

            SetStyle(
                ControlStyles.UserPaint |
                ControlStyles.ResizeRedraw |
                ControlStyles.AllPaintingInWmPaint |
                ControlStyles.DoubleBuffer, true);

            m_DataObjectDictionary = new Dictionary<string, GraphDataObject>();

            m_ReadOnlyDataObjects = graph.m_ReadOnlyDataObjects;
            foreach (string id in list)
            {
                // Object instances and the scale are shared with the source graph. An id that the
                // source does not contain throws KeyNotFoundException.
                m_DataObjectDictionary.Add(id, graph.m_DataObjectDictionary[id]);
            }

            m_Scale = graph.Graph_Scale;
            m_MouseState = graph.m_MouseState;
            m_YAxisScaleTicks = new List<float>();
            m_YAxisScaleTicks = graph.m_YAxisScaleTicks;
            m_XAxisScaleTicks = new List<float>();
            m_XAxisScaleTicks = graph.m_XAxisScaleTicks;
            m_YAxisScaleValues = new List<int>();
            m_YAxisScaleValues = graph.m_YAxisScaleValues;
            m_XAxisScaleValues = new List<int>();
            m_XAxisScaleValues = graph.m_XAxisScaleValues;

            UndoStack = new Stack<UndoRedoObject>();
            RedoStack = new Stack<UndoRedoObject>();
            UndoStackActive = true;
        }
        #endregion

        #region mouse events
        private void Graph_MouseDown(object sender, MouseEventArgs e)
        {
            PointF mouseloc = e.Location;
            // MouseButtons is the static Control property, so this tests the buttons currently
            // held down rather than the button in the event.
            if (MouseButtons.Equals(MouseButtons.Left))
            {
                string obj_id;
                // The hit test runs before the mode switch. Pressing on an existing editable point
                // always starts a point drag, even in add mode, and mouseloc is replaced by that
                // point's scale value.
                if (IsMouseOnPoint(mouseloc,out obj_id, ref mouseloc))
                {
                    GetPointList(obj_id).SelectedPoint = mouseloc;
                    m_MouseState = MouseState.Drag_Point;

                    //keep track of the object id that we are selecting so that when we drag
                    //we know what object we are changing the point for in the point list
                    m_SelectedPt_Obj_id = obj_id;
                }
                switch (m_MouseState)
                {
                    case MouseState.Drag_Graph:
                        // This is the reference for the first move. Each move then pans by the
                        // delta since the last event.
                        prev_location = e.Location;
                        break;
                    case MouseState.Drag_Point:
                        break;
                    case MouseState.Drag_Curve:
                        break;
                    default: //Add point
                        // In add mode the new point is added and selected, and the mode switches
                        // to Drag_Point so the same press can drag it into place. Mouse up
                        // restores Add_Point.
                        AddPoint(AddNewPointObjectID, CalculateScalePoint(mouseloc));
                        m_MouseState = MouseState.Drag_Point;

                        m_SelectedPt_Obj_id = AddNewPointObjectID;
                        GetPointList(m_SelectedPt_Obj_id).SelectedPoint = CalculateScalePoint(mouseloc);

                        break;
                }
                
                Invalidate(); //Calls onpaint again
            }
        }

        private void Graph_MouseUp(object sender, MouseEventArgs e)
        {
            switch (m_MouseState)
            {
                case MouseState.Drag_Graph:
                    break;
                case MouseState.Drag_Point:
                    // Ending a point drag returns to whichever mode AddNewPointActive implies.
                    if (AddNewPointActive)
                    {
                        m_MouseState = MouseState.Add_Point;
                    }
                    else
                        m_MouseState = MouseState.Drag_Graph;
                    break;
                case MouseState.Drag_Curve:
                    break;
                default:
                    break;
            }
        }

        private void Graph_MouseMove(object sender, MouseEventArgs e)
        {
            if (MouseButtons.Equals(MouseButtons.Left))
            {
                switch (m_MouseState)
                {
                    case MouseState.Drag_Graph:
                        // Moving the mouse right gives a negative change, so the visible range
                        // moves left and the content follows the cursor. Y is negated because
                        // pixel rows grow downward.
                        float x_change = prev_location.X - e.X;
                        float y_change = prev_location.Y - e.Y;

                        HScroll(x_change);
                        VScroll(-y_change);

                        prev_location = e.Location;
                        break;
                    case MouseState.Drag_Point:
                        PointF point = CalculateScalePoint(e.Location);
                        GetPointList(m_SelectedPt_Obj_id).SelectedPoint = point;

                        Invalidate();
                        break;
                    case MouseState.Drag_Curve:
                        break;
                    default:
                        break;
                }
            }
            // The location event fires on every move, whether or not a button is held.
            PointF loc = CalculateScalePoint(e.Location);
            RaiseMouseLocationChangeEvent(loc);
        }
        #endregion

        #region Property methods
        /// <summary>
        /// Routes the records that AddPoint pushes: to the undo stack when true, to the redo stack
        /// when false.
        /// </summary>
        bool m_bUndoActive;
        /// <summary>
        /// Get and set whether the undo stack, active when true
        /// otherwise the redo stack is active
        /// </summary>
        private bool UndoStackActive
        {
            get { return m_bUndoActive; }
            set { m_bUndoActive = value; }
        }

        /// <summary>
        /// Get and set the graph's scale
        /// </summary>
        public GraphScale Graph_Scale
        {
            get { return m_Scale; }
            set { m_Scale = value; }
        }

        /// <summary>
        /// Used to set the type of pointlist that we will add new points to
        /// Set to null to not add any points
        /// </summary>
        public string AddNewPointObjectID
        {
            get { return m_AddNewPointObjectID; }
            set { m_AddNewPointObjectID = value; }
        }

        /// <summary>
        /// Set the graph to allow the user to add new points
        /// </summary>
        public bool AddNewPointActive
        {
            get { return m_AddNewPointActive; }
            set 
            { 
                m_AddNewPointActive = value;
                // Setting this always resets the mouse mode, which abandons any drag in progress.
                m_MouseState = (m_AddNewPointActive) ? MouseState.Add_Point : MouseState.Drag_Graph;
            }
        }
        /// <summary>
        /// Get for a list of y axis scale tick positions
        /// </summary>
        public List<float> GetYAxisScaleTicks
        {
            // Returns the cached list without recalculating. The list is filled by
            // CalculateXScaleInfo and CalculateYScaleInfo, and OnPaint calls both.
            get { return m_YAxisScaleTicks; }
        }
        /// <summary>
        /// Get for a list of x axis scale tick positions
        /// </summary>
        public List<float> GetXAxisScaleTicks
        {
            get { return m_XAxisScaleTicks; }
        }

        /// <summary>
        /// Get for a list of y axis scale values
        /// </summary>
        public List<int> GetYAxisScaleValues
        {
            get 
            {
                // Recalculates only when the Y flag is set. Otherwise the cached values are
                // returned.
                CalculateYScaleInfo();
                return m_YAxisScaleValues; 
            }
        }

        /// <summary>
        /// Get for a list of x axis scale values
        /// </summary>
        public List<int> GetXAxisScaleValues
        {
            get 
            {
                CalculateXScaleInfo();
                return m_XAxisScaleValues; 
            }
        }
        #endregion
        #region Accessor Methods
        /// <summary>
        /// Check to see if graph is empty
        /// </summary>
        /// <returns></returns>
        public bool IsGraphEmpty()
        {
            foreach (GraphDataObject obj in m_DataObjectDictionary.Values)
            {
                // Hidden objects count as empty.
                if (obj.Visible)
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Get the curve associated with the object id
        /// </summary>
        /// <param name="object_id">The unique object id</param>
        /// <returns></returns>
        public Curve GetCurve(string object_id)
        {
            // If the id belongs to a point list, this returns null rather than throwing.
            if (m_DataObjectDictionary.ContainsKey(object_id))
                return m_DataObjectDictionary[object_id] as Curve;
            else
                throw new Exception("Invalid reference");
        }

        /// <summary>
        /// Get the pointlist associated with the object id
        /// </summary>
        /// <param name="object_id">The unique object id of the point list object</param>
        /// <returns></returns>
        public PointList GetPointList(string object_id)
        {
            // If the id belongs to a curve, this returns null rather than throwing.
            if (m_DataObjectDictionary.ContainsKey(object_id))
                return m_DataObjectDictionary[object_id] as PointList;
            else
                throw new Exception("Invalid reference");
        }

        /// <summary>
        /// Get the list of all available scales based on the objects
        /// not the Graph scale
        /// </summary>
        /// <returns></returns>
        public List<string> GetAllScales()
        {
            List<string> scales = new List<string>();
            foreach (GraphDataObject obj in m_DataObjectDictionary.Values)
            {
                if (obj.Graph_Scale != null)
                {
                    scales.Add(obj.ObjectID);
                }
            }

            return scales;
        }

        /// <summary>
        /// Get the list of all curve scales based on the objects
        /// not the Graph scale
        /// </summary>
        /// <returns></returns>
        public List<string> GetAllCurveScales()
        {
            List<string> scales = new List<string>();
            foreach (GraphDataObject obj in m_DataObjectDictionary.Values)
            {
                Type objtype = obj.GetType();
                // The type is matched by class name, so a subclass of Curve is not listed.
                if (objtype.Name == "Curve")
                    scales.Add(obj.ObjectID);
            }

            return scales;
        }

        /// <summary>
        /// Universal graph undo method
        /// 
        /// Checks the stack to see if there is something to undo; 
        /// Possible user select undo events, point or graph state related events
        /// based on those events we undo/redo it to the graph
        /// </summary>
        public void Undo()
        {
            if (UndoStack.Count > 0)
            {
                UndoRedoObject ur = UndoStack.Pop();
                switch (ur.Type)
                {
                    case UndoRedoType.PointEvent:
                        string obj_id = (ur as PointEvent).ObjectID;
                        PointF point = (ur as PointEvent).Point;

                        // Undoing an addition removes the point. The record itself is pushed to
                        // the redo stack unchanged below.
                        if ((ur as PointEvent).PointAdded)
                        {
                            RemovePoint(obj_id, point);
                        }
                        else
                        {
                            // Turning the flag off makes the AddPoint call below push its record
                            // onto the redo stack instead of the undo stack. It is turned back on
                            // after the switch.
                            UndoStackActive = false;
                            AddPoint(obj_id, point);
                        }
                        break;
                    default:
                        break;
                }
                RedoStack.Push(ur);
                UndoStackActive = true;
            }
        }

        /// <summary>
        /// Universal graph redo method
        /// 
        /// Checks the stack to see if there is something to redo; 
        /// Possible user select redo events, point or graph state related events
        /// based on those events we undo/redo it to the graph
        /// </summary>
        public void Redo()
        {
            if(RedoStack.Count > 0)
            {
                UndoRedoObject ur = RedoStack.Pop();
                switch (ur.Type)
                {
                    case UndoRedoType.PointEvent:
                        string obj_id = (ur as PointEvent).ObjectID;
                        PointF point = (ur as PointEvent).Point;

                        if ((ur as PointEvent).PointAdded)
                        {
                            GetPointList(obj_id).AddPoint(point);
                            Invalidate();
                        }
                        else
                        {
                            //Undo will be activated unless we say otherwise
                            UndoStackActive = false;
                            AddPoint(obj_id, point);
                        }
                        break;
                    default:
                        break;
                }
                UndoStack.Push(ur);
                UndoStackActive = true;
            }
        }
        #endregion
        #region Setter methods
        /// <summary>
        /// Use this method to set the visibility of only the objects that we want
        /// visible; and all other objects will be hidden.  This is helpful when you
        /// want only to display particular objects on the graph.
        /// </summary>
        public void HideAllObjects()
        {
            foreach (GraphDataObject obj in m_DataObjectDictionary.Values)
            {
                obj.Visible = false;
            }
        }

        /// <summary>
        /// Set the object as being visible or invisible
        /// NOTE: this method is different from the HideAllObjects
        /// in that this method specifies the INDIVIDUAL objects
        /// visiblity.  Meanwhile the HideAllObjects hides every single object
        /// in the graph.
        /// </summary>
        /// <param name="obj_id">The unique object id or string used to reference the object</param>
        /// <param name="visible"></param>
        public void SetVisible(string obj_id, bool visible)
        {
            if(m_DataObjectDictionary.ContainsKey(obj_id))
                m_DataObjectDictionary[obj_id].Visible = visible;
        }

        /// <summary>
        /// Used to set read only data objects, these objects cannot be edited, and will always
        /// be displayed at the back of the graph
        /// </summary>
        /// <param name="obj_id">Unique object id to specify what object to set</param>
        public void SetReadOnlyDataObject(string obj_id)
        {
            // Duplicates and unknown ids are ignored.
            if (!m_ReadOnlyDataObjects.Contains(obj_id) 
                && m_DataObjectDictionary.ContainsKey(obj_id))
                m_ReadOnlyDataObjects.Add(obj_id);
        }

        /// <summary>
        /// Used to set read only point locations, point set below the index will not 
        /// be able to be edited, and new points cannot be added below this index
        /// </summary>
        /// <param name="obj_id"></param>
        /// <param name="index"></param>
        public void SetReadOnlyDataPoint(string obj_id, int index)
        {
            if (m_DataObjectDictionary.ContainsKey(obj_id))
            {
                // Throws only if the id exists but is not a point list, because GetPointList then
                // returns null.
                GetPointList(obj_id).ReadOnlyPointIndex = index;
            }
        }

        /// <summary>
        /// Used to add a curve to the object dictionary; need a unique object id
        /// for this curve
        /// </summary>
        /// <param name="curve">Curve object to add</param>
        public void AddCurve(Curve curve)
        {
            m_DataObjectDictionary.Add(curve.ObjectID, curve);
            // The curve shares the graph's scale object, so later pans and zooms move it along
            // with the graph.
            AddDataObjectScale(curve.ObjectID, Graph_Scale);
        }

        /// <summary>
        /// If object doesn't contain a graph_scale; then it will use the graph's scale
        /// to display onto the window; this method lets you add a graph_scale to the
        /// object itself
        /// </summary>
        /// <param name="obj_id">Unique object id</param>
        /// <param name="scale">The graph scale object</param>
        public void AddDataObjectScale(string obj_id, GraphScale scale)
        {
            if(m_DataObjectDictionary.ContainsKey(obj_id))
                m_DataObjectDictionary[obj_id].Graph_Scale = scale;
        }

        /// <summary>
        /// Set the graph scale for a specified curve
        /// </summary>
        /// <param name="obj_id">The unique object id for the particular curve</param>
        /// <param name="scale">The graph scale object</param>
        public void SetCurveScale(string obj_id, GraphScale scale)
        {
            if(m_DataObjectDictionary.ContainsKey(obj_id))
                m_DataObjectDictionary[obj_id].Graph_Scale = scale;
        }

        public void SetCurveBufferFunction(string obj_id, Curve.CurveBufferFunction buffer_fcn)
        {
            if(m_DataObjectDictionary.ContainsKey(obj_id))
                GetCurve(obj_id).BufferFunction = buffer_fcn;
        }

        /// <summary>
        /// Set the graph scale for a specified point list
        /// </summary>
        /// <param name="obj_id">Uniquie object id for the point list</param>
        /// <param name="scale">Graph scale on which to calculate points</param>
        public void SetPointListScale(string obj_id, GraphScale scale)
        {
            if(m_DataObjectDictionary.ContainsKey(obj_id))
                m_DataObjectDictionary[obj_id].Graph_Scale = scale;
        }

        /// <summary>
        /// Add a pointlist to the graph
        /// </summary>
        /// <param name="pointlist"></param>
        public void AddPointList(PointList pointlist)
        {
            m_DataObjectDictionary.Add(pointlist.ObjectID, pointlist);
            AddDataObjectScale(pointlist.ObjectID, Graph_Scale);

            // Stays subscribed for as long as the point list object lives.
            pointlist.OnSelectedPointChangeEvent += new PointList.SelectedPointChangeEventHandler(pointlist_OnSelectedPointChangeEvent);
        }

        private void pointlist_OnSelectedPointChangeEvent(object obj, MouseLocationEventArgs e)
        {
        }

        /// <summary>
        /// Add a point to a point list
        /// </summary>
        /// <param name="obj_id"></param>
        /// <param name="point"></param>
        public void AddPoint(string obj_id, PointF point)
        {
            try
            {
                // The rounded copy is used only for the undo record. The list rounds the point
                // itself with the same decimal places.
                double x = Math.Round(point.X, GetNumDecimalPlaces(obj_id));
                double y = Math.Round(point.Y, GetNumDecimalPlaces(obj_id));

                PointF addedpt = new PointF((float)x, (float)y);
                GetPointList(obj_id).AddPoint(point);

                // The record is pushed even when the list is at capacity and ignored the point.
                if (UndoStackActive)
                    UndoStack.Push(new PointEvent(obj_id, addedpt, true));
                else
                    RedoStack.Push(new PointEvent(obj_id, addedpt, true));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Remove a point from a point list
        /// </summary>
        /// <param name="obj_id"></param>
        /// <param name="point"></param>
        public void RemovePoint(string obj_id, PointF point)
        {
            PointList pointlist = GetPointList(obj_id);
            pointlist.RemovePoint(point);
            Invalidate();
        }

        /// <summary>
        /// Change the max number of points that a point list allows
        /// </summary>
        /// <param name="obj_id"></param>
        /// <param name="max"></param>
        public void SetMaxNumberOfPoints(string obj_id, int max)
        {
            PointList pointlist = GetPointList(obj_id);
            pointlist.MaxNumberOfPoints = max;
        }

        /// <summary>
        /// Get the mathematical accuracy that the point list will use to represent
        /// the points in the list
        /// </summary>
        /// <param name="obj_id"></param>
        /// <returns></returns>
        public int GetNumDecimalPlaces(string obj_id)
        {
            PointList pointlist = GetPointList(obj_id);
            return pointlist.DecimalPlaces;
        }

        /// <summary>
        /// Set the mathematical accuracy that the point list will use to represent
        /// the points in the list
        /// </summary>
        /// <param name="obj_id">Unique object id for the point list</param>
        /// <param name="decimalplaces">Decimal places to use for the mathematical accuracy</param>
        public void SetNumDecimalPlaces(string obj_id, int decimalplaces)
        {
            PointList pointlist = GetPointList(obj_id);
            pointlist.DecimalPlaces = decimalplaces;
        }

        /// <summary>
        /// Set the selected point on the graph
        /// </summary>
        /// <param name="obj_id">Unique object id for the point list</param>
        /// <param name="point">Value of the point to select</param>
        public void SetSelectedPoint(string obj_id, PointF point)
        {
            PointList pointlist = GetPointList(obj_id);
            pointlist.SelectedPoint = point;
            Invalidate();
        }
        
        /// <summary>
        /// Change a point value in the pointlist for the graph
        /// </summary>
        /// <param name="obj_id">Unique pointlist object id</param>
        /// <param name="oldPoint">The old point value</param>
        /// <param name="newPoint">The new point value</param>
        public void ChangePointValue(string obj_id, PointF oldPoint, PointF newPoint)
        {
            PointList pointlist = GetPointList(obj_id);
            pointlist.ChangePoint(oldPoint, newPoint);
            Invalidate();
        }

        /// <summary>
        /// Change a pointlist's point list values in the graph
        /// </summary>
        /// <param name="obj_id">Unique pointlist object id</param>
        /// <param name="newlist">The new list of points to set for the</param>
        public void ChangePointList(string obj_id, List<PointF> newlist)
        {
            PointList pointlist = GetPointList(obj_id);
            pointlist.ChangePointList(newlist);
            Invalidate();
        }

        public void HScroll(float scroll)
        {
            float width = this.Width;
            // This is pixels per scale unit. A width of 200 over a range of 100
            // gives 2, so scrolling 10 pixels shifts the range by 5 units.
            double pixelsperunit = width / (Graph_Scale.X_Max - Graph_Scale.X_Min);

            Graph_Scale.X_Min += (scroll / pixelsperunit);
            Graph_Scale.X_Max += (scroll / pixelsperunit);

            //Raise our scale changed event
            RaiseGraphScaleChangeEvent();

            // The X ticks are recomputed lazily on the next paint. The Y ticks are left as they
            // are.
            m_RecalculateX = true;
            Invalidate();
        }

        public void VScroll(float scroll)
        {
            float height = this.Height;
            double pixelsperunit = height / (Graph_Scale.Y_Max - Graph_Scale.Y_Min);

            Graph_Scale.Y_Max += (scroll / pixelsperunit);
            Graph_Scale.Y_Min += (scroll / pixelsperunit);

            //also updating the scale in our internal objects is necessary so that we don't
            //need to update the objects visual values that they need for their particular
            //drawing functions
            foreach (GraphDataObject obj in m_DataObjectDictionary.Values)
            {
                // Every object's scale is realigned to the new Y range. This dereferences each
                // object's Graph_Scale.
                obj.UpdateScale(Graph_Scale);
            }

            //Raise our scale changed event
            RaiseGraphScaleChangeEvent();

            m_RecalculateY = true;
            Invalidate();
        }

        public void ZoomRange(float x_range, float y_range)
        {
            double xscale = x_range / (Graph_Scale.X_Max - Graph_Scale.X_Min);
            double yscale = y_range / (Graph_Scale.Y_Max - Graph_Scale.Y_Min);

            xscale = Math.Round(xscale, 2);
            yscale = Math.Round(yscale, 2);

            Graph_Scale.X_Min *= xscale;
            Graph_Scale.X_Max *= xscale;

            Graph_Scale.Y_Min *= yscale;
            Graph_Scale.Y_Max *= yscale;

            //also updating the scale in our internal objects is necessary so that we don't
            //need to update the objects visual values that they need for their particular
            //drawing functions
            foreach (GraphDataObject obj in m_DataObjectDictionary.Values)
            {
                obj.UpdateScale(Graph_Scale);
            }

            //Raise our scale changed event
            RaiseGraphScaleChangeEvent();
            RecalculateScaleOnPaint();
            Invalidate();
        }

        public void ZoomOut(float zoom)
        {
            float height = this.Height;
            float width = this.Width;
            double ypixelsperunit = height / (Graph_Scale.Y_Max - Graph_Scale.Y_Min);
            double xpixelsperunit = width / (Graph_Scale.X_Max - Graph_Scale.X_Min);

            // Each zoom unit widens every side by 5 pixels' worth of range. With 2 pixels per
            // unit, zoom = 1 adds 2.5 units per side.
            double xmin = Graph_Scale.X_Min - ((zoom * 5)/xpixelsperunit);
            double xmax = Graph_Scale.X_Max + ((zoom * 5)/xpixelsperunit);
            double ymin = Graph_Scale.Y_Min - ((zoom * 5)/ypixelsperunit);
            double ymax = Graph_Scale.Y_Max + ((zoom * 5)/ypixelsperunit);

            // The range is clamped to the overall limits, so repeated zooming out stops at
            // X_Overall and Y_Overall.
            Graph_Scale.X_Min = xmin > Graph_Scale.X_Overall_Min ? xmin : Graph_Scale.X_Overall_Min;
            Graph_Scale.X_Max = xmax < Graph_Scale.X_Overall_Max ? xmax : Graph_Scale.X_Overall_Max;
            Graph_Scale.Y_Min = ymin > Graph_Scale.Y_Overall_Min ? ymin : Graph_Scale.Y_Overall_Min;
            Graph_Scale.Y_Max = ymax < Graph_Scale.Y_Overall_Max ? ymax : Graph_Scale.Y_Overall_Max;

            //Raise our scale changed event
            RaiseGraphScaleChangeEvent();
            RecalculateScaleOnPaint();
            Invalidate();
        }

        public void ZoomIn(float zoom)
        {
            float height = this.Height;
            float width = this.Width;
            double ypixelsperunit = height / (Graph_Scale.Y_Max - Graph_Scale.Y_Min);
            double xpixelsperunit = width / (Graph_Scale.X_Max - Graph_Scale.X_Min);

            // Each zoom unit narrows every side by 1 pixel's worth of range. There is no lower
            // limit. If zoom exceeds half the width or height in pixels, min passes max.
            double xmin = Graph_Scale.X_Min + (zoom / xpixelsperunit);
            double xmax = Graph_Scale.X_Max - (zoom / xpixelsperunit);
            double ymin = Graph_Scale.Y_Min + (zoom / ypixelsperunit);
            double ymax = Graph_Scale.Y_Max - (zoom / ypixelsperunit);


            Graph_Scale.X_Min = xmin;
            Graph_Scale.X_Max = xmax;
            Graph_Scale.Y_Min = ymin;
            Graph_Scale.Y_Max = ymax;

            //Raise our scale changed event
            RaiseGraphScaleChangeEvent();
            RecalculateScaleOnPaint();
            Invalidate();
        }
        #endregion
        #region Query methods
        /// <summary>
        /// Check to see if the mouse is on any of the points within the pointlist
        /// </summary>
        /// <param name="point">Mouse pixel</param>
        /// <param name="obj_id">Unique object id of the pointlist</param>
        /// <returns></returns>
        private bool IsMouseOnPoint(PointF point, out string obj_id, ref PointF newpt)
        {
            // A 4x4 pixel hit box. It is moved onto each candidate point, matching the dot drawn
            // by PointList.Paint.
            RectangleF rect = new RectangleF(point, new SizeF(4,4));

            foreach (GraphDataObject obj in m_DataObjectDictionary.Values)
            {
                //Only editable point lists are checked
                Type objtype = obj.GetType();
                // Read-only objects and read-only points can never be picked. The first match in
                // dictionary order wins.
                if (objtype.Name == "PointList" && !m_ReadOnlyDataObjects.Contains(obj.ObjectID))
                {
                    foreach (PointF mousept in (obj as PointList).Points)
                    {
                        rect.Location = CalculatePixelPoint(Graph_Scale, ClientRectangle, mousept);
                        PointF loc = rect.Location;
                        rect.Location = new PointF(loc.X-2, rect.Location.Y-2);

                        if (rect.Contains(point) && !(obj as PointList).IsPointReadOnly(mousept))
                        {
                            obj_id = obj.ObjectID;
                            newpt = mousept;
                            return true;
                        }
                    }
                }
            }
            obj_id = null;
            return false;
        }

        /// <summary>
        /// Calculaate the pixel point on the graph from a point on the graph's scale
        /// </summary>
        /// <param name="scale">The graph scale</param>
        /// <param name="rect">Window frame</param>
        /// <param name="point">The Point on the graph's scale to convert</param>
        /// <returns>Pixel Point</returns>
        private PointF CalculatePixelPoint(GraphScale scale, RectangleF rect, PointF point)
        {
            // Same mapping as GraphDataObject.CalculatePixelPoint. Keep the two in step so that
            // hit testing matches drawing.
            double width = (rect.Width - rect.X) / (scale.X_Max - scale.X_Min);
            double height = (rect.Height - rect.Y) / (scale.Y_Max - scale.Y_Min);


            point.X *= (float)width;
            point.Y = (float)(rect.Height - (point.Y * height));

            double xt = width * scale.X_Min;
            double yt = height * scale.Y_Min;

            point.X -= (float)(xt - rect.X);
            point.Y += (float)(yt);

            return point;
        }

        /// <summary>
        /// Calculates a point on our scale from a pixel location
        /// </summary>
        /// <param name="point">Pixel location</param>
        /// <returns></returns>
        private PointF CalculateScalePoint(PointF point)
        {
            float x = point.X;
            // The inverse of CalculatePixelPoint for the whole control. Pixel (100, 25) on a
            // 200x100 control showing 0..100 gives (50, 75).
            float y = this.Height - point.Y;

            double width = this.Width / (Graph_Scale.X_Max - Graph_Scale.X_Min);
            double height = this.Height / (Graph_Scale.Y_Max - Graph_Scale.Y_Min);

            point.X = (float)(Graph_Scale.X_Min + (x / width));
            point.Y = (float)(Graph_Scale.Y_Min + (y / height));

            return point;
        }

        private PointF CalculateScalePoint(PointF point, GraphScale scale)
        {
            float x = point.X;
            float y = this.Height - point.Y;

            double width = this.Width / (scale.X_Max - scale.X_Min);
            double height = this.Height / (scale.Y_Max - scale.Y_Min);

            point.X = (float)(scale.X_Min + (x / width));
            point.Y = (float)(scale.Y_Min + (y / height));

            return point;
        }
        #endregion
        #region Calculation methods
        /// <summary>
        /// Calculate the y scale position values given the objects x scale
        /// 
        /// This Method is really used to calculate the actual ticks that we
        /// will be using to draw the scale bars with
        /// </summary>
        /// <param name="obj_id">The name of the graph scale to use to calculate the scale values</param>
        /// <returns></returns>
        public List<int> GetCurveYAxisScaleValues(string obj_id)
        {
            List<int> values = new List<int>();
            GraphScale scale;

            if (m_DataObjectDictionary.ContainsKey(obj_id))
            {
                scale = m_DataObjectDictionary[obj_id].Graph_Scale;
            }
            else //otherwise use the graph's scale; so that this doesn't invalid
            {
                CalculateYScaleInfo();
                return m_YAxisScaleValues;
            }

            float width = this.Width;
            float height = this.Height;
            double pixelsperunit = height / (scale.Y_Max - scale.Y_Min);

            float yIncrements = height / (float)5;
            float y = 0;

            // Each Y row spans one fifth of the range. movement is how far Y_Min sits past a row
            // boundary. C# % keeps the sign of the dividend, so a negative Y_Min needs scalerange
            // added.
            float scalerange = (float)(2 * (scale.Y_Max - scale.Y_Min) / 10);
            double movement = scalerange - (scale.X_Min % scalerange);
            movement = scale.Y_Min % scalerange;
            if (scale.Y_Min < 0) movement += scalerange;

            if (movement == scalerange)
                movement = 0; //cuz then it would be outside our window frame

            double offset = movement * pixelsperunit; //offset from bottom in pixels to start

            // Labels step by (range + 1) / 5 in integer division. A range of 100 gives 101 / 5 =
            // 20.
            int scale_value_interval = (int)(scale.Y_Max - scale.Y_Min + 1);
            int cur_scale_value = scale_value_interval / 5; //from top to bottom
            int startingscalevalue = (int)CalculateScalePoint(new PointF(0, (float)offset), scale).Y;

            //Get the rest of the starting scale values working; by adjusting 
            //its calculated value so that it lines up with the incrementing values
            //NOTE: This is the same for up to Y point also take into consideration
            // We don't want it to be less than last base number
            if (cur_scale_value != 0 && startingscalevalue % cur_scale_value != 0)
                startingscalevalue += 1;
            // The labels run top to bottom, one per fifth of the height. Because the comparison is
            // <=, six labels are produced.
            while (y <= height)
            {
                values.Add(startingscalevalue);
                startingscalevalue -= cur_scale_value;
                y += yIncrements;
            }

            return values;
        }

        /// <summary>
        /// Calculates all of the positions for the y axis scale
        /// such as where each y scale tick will be located, and what
        /// value it will represent
        /// </summary>
        private void CalculateYScaleInfo()
        {
            // Cached until a pan or zoom sets m_RecalculateY again.
            if (!m_RecalculateY)
                return;

            float width = this.Width;
            float height = this.Height;
            double pixelsperunit = height / (Graph_Scale.Y_Max - Graph_Scale.Y_Min);

            float yIncrements = height / (float)5;
            float y = 0;

            float scalerange = (float)(2 * (Graph_Scale.Y_Max - Graph_Scale.Y_Min) / 10);
            double movement = scalerange - (Graph_Scale.X_Min % scalerange);
            movement = Graph_Scale.Y_Min % scalerange;
            if (Graph_Scale.Y_Min < 0) movement += scalerange;

            if (movement == scalerange)
                movement = 0; //cuz then it would be outside our window frame

            double offset = movement * pixelsperunit; //offset from bottom in pixels to start

            m_YAxisScaleTicks.Clear();
            m_YAxisScaleValues.Clear();
            int scale_value_interval = (int)(Graph_Scale.Y_Max - Graph_Scale.Y_Min + 1);
            int cur_scale_value = scale_value_interval / 5; //from top to bottom
            // The top label is the scale value at the first tick. For Y 0..100 on a 100 pixel
            // height, offset is 0, the ticks sit at 0, 20, ..., 100 pixels, and the values run
            // 100, 80, ..., 0.
            int startingscalevalue = (int)CalculateScalePoint(new PointF(0, (float)offset)).Y;

            //Get the rest of the starting scale values working; by adjusting 
            //its calculated value so that it lines up with the incrementing values
            //NOTE: This is the same for up to Y point also take into consideration
            // We don't want it to be less than last base number
            if (cur_scale_value != 0 && startingscalevalue % cur_scale_value != 0)
                startingscalevalue += 1;
            while (y <= height)
            {
                PointF pt = new PointF(0, (float)(y + offset));
                m_YAxisScaleTicks.Add(pt.Y);
                m_YAxisScaleValues.Add(startingscalevalue);
                startingscalevalue -= cur_scale_value;
                y += yIncrements;
            }

            // The cache is marked valid, so paints skip this work until the scale changes.
            m_RecalculateY = false;
        }

        /// <summary>
        /// Calculates all the positions for the x axis scale
        /// such as where the x scale ticks are located, and what 
        /// each tick represents
        /// </summary>
        private void CalculateXScaleInfo()
        {
            if (!m_RecalculateX)
                return;

            float width = this.Width;
            float height = this.Height;
            double pixelsperunit = width / (Graph_Scale.X_Max - Graph_Scale.X_Min);

            float xIncrements = width / (float)10;
            float x = 0;

            // Columns use tenths of the range. When X_Min already lies on a column boundary,
            // movement equals scalerange and is reset to 0.
            float scalerange = (float)((Graph_Scale.X_Max - Graph_Scale.X_Min) / 10);
            double movement = scalerange - (Graph_Scale.X_Min % scalerange);
            if (Graph_Scale.X_Min < 0) movement -= scalerange;

            if (movement == scalerange)
                movement = 0; //cuz then it would be outside our window frame

            double offset = movement * pixelsperunit; //offset from bottom in pixels to start

            m_XAxisScaleTicks.Clear();
            m_XAxisScaleValues.Clear();
            int scale_value_interval = (int)(Graph_Scale.X_Max - Graph_Scale.X_Min + 1);
            int cur_scale_value = scale_value_interval / 10;  //from left to right
            // For X 0..100 on a 200 pixel width: scalerange 10, offset 0, step 101 / 10 = 10,
            // ticks at 0, 20, ..., 200 pixels, values 0, 10, ..., 100. That gives eleven entries
            // because of the <=.
            int startingscalevalue = (int)CalculateScalePoint(new PointF((float)offset, height)).X;

            //Get the rest of the starting scale values working; by adjusting 
            //its calculated value so that it lines up with the incrementing values
            // We don't want it to be less than last base number
            if (cur_scale_value != 0 && startingscalevalue % cur_scale_value != 0)
                startingscalevalue += 1;
            while (x <= width)
            {
                PointF pt = new PointF((float)(x + offset), height);
                m_XAxisScaleTicks.Add(pt.X);
                m_XAxisScaleValues.Add(startingscalevalue);
                startingscalevalue = startingscalevalue + cur_scale_value;
                x += xIncrements;
            }

            m_RecalculateX = false;
        }

        /// <summary>
        /// Used to force the scale outside of the OnPaint method to recalculate
        /// the x/y scales
        /// 
        /// This is supposed to save cpu time so that we do not have to check
        /// for the flags which are true/false to recompute scales when required
        /// when we are painting the graph
        /// </summary>
        public void RecalculateScaleOnPaint()
        {
            // Use this after changing Graph_Scale directly. Otherwise the cached ticks stay stale.
            m_RecalculateX = true;
            m_RecalculateY = true;
        }

        /// <summary>
        /// Used to update the scales of our objects if we have changed zoom/dragged the
        /// graph
        /// 
        /// Use this function because when we have changed our graph scale and then
        /// add curves, they will use the old scale and not the new scale; so we 
        /// need to update them manually in order to keep the scales in sync
        /// </summary>
        public void UpdateScales()
        {
            List<string> scales = GetAllCurveScales();
            // Only objects whose own scale is set are updated, which avoids the null dereference
            // in UpdateScale.
            scales = GetAllScales();
            foreach (string id in scales)
            {
                m_DataObjectDictionary[id].UpdateScale(Graph_Scale);
            }

            Invalidate(); 
        }

        /// <summary>
        /// Used to update the scale of a particular object which is specified by
        /// the object id parameter
        /// </summary>
        /// <param name="obj_id">Unqiue object id to specify what object we want to update the scale</param>
        public void UpdateScale(string obj_id)
        {
            if (m_DataObjectDictionary.ContainsKey(obj_id))
                m_DataObjectDictionary[obj_id].UpdateScale(Graph_Scale);
        }
        #endregion
        #region graph drawing methods
        /// <summary>
        /// Paint the graph onto the window frame
        /// </summary>
        /// <param name="e"></param>
        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            Pen scale_pen = new Pen(Color.Gray);
            Pen graph_pen = new Pen(Color.Gray);


            //Change our scale pen to a non-continuous style
            scale_pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;

            float width = this.Width;
            float height = this.Height;

            
            //Paint x scale; aka. more like vertical lines
            CalculateXScaleInfo();
            // The tick positions are already in pixels, so they are drawn as they are.
            foreach (float ptx in GetXAxisScaleTicks)
            {
                float x = (float)ptx;
                g.DrawLine(scale_pen,new PointF(x,0),new PointF(x,height));
            }

            scale_pen.Color = Color.Gray;
            //Paint y scale; aka. horizontal lines
            CalculateYScaleInfo();
            foreach (float pty in GetYAxisScaleTicks)
            {
                float y = (float)pty;
                g.DrawLine(scale_pen,new PointF(0,y),new PointF(width,y));
            }
            g.DrawRectangle(graph_pen, 0, 0, width - 1, height - 1);

            /**
             * We want to get our conversion between our scale value and our
             * y pixel value, and use our Y_Max - Y_Min as our width that 
             * defines the entire height of the widget
             * 
             * So then we can use our ratio of getting a pixel value to add
             * so that we can know when we have added a complete row.
             * 
             * Doing the same thing for columns but using 10 instead of 5
             */

            ///////////////////////////////////////////
            //Draw the x axis if applicable
            double ratio = (height) / (Graph_Scale.Y_Max - Graph_Scale.Y_Min);
            // The X axis is drawn only when 0 lies within the Y range. With Y 0..100 on a 100
            // pixel height, it lands on the bottom row.
            if (Graph_Scale.Y_Max >= 0 && Graph_Scale.Y_Min <= 0)
            {

                graph_pen.Color = Color.Black;
                graph_pen.Width = 2;
                double change_x = (0 + Graph_Scale.Y_Min) * ratio + height;
                g.DrawLine(graph_pen, new PointF(0, (float)change_x), new PointF(width, (float)change_x));
            }
            ///////////////////////////////////////////
            //Draw the y axis if applicable
            ratio = width / (Graph_Scale.X_Max - Graph_Scale.X_Min);
            if (Graph_Scale.X_Max >= 0 && Graph_Scale.X_Min <= 0)
            {
                graph_pen.Color = Color.Black;
                graph_pen.Width = 2;
                // Pixel column of x = 0. With X -50..50 on 200 pixels, it is 50 * 2 = 100.
                double change_y = (0 - Graph_Scale.X_Min) * ratio;
                g.DrawLine(graph_pen, new PointF((float)change_y, height), new PointF((float)change_y, 0));
            }
            ///////////////////////////////////////////

            List<GraphDataObject> bottomup = new List<GraphDataObject>();
            foreach (GraphDataObject obj in m_DataObjectDictionary.Values)
            {
                bottomup.Add(obj); 
            }

            // Objects are painted in reverse dictionary order, so those enumerated first end up
            // drawn on top.
            for (int i = bottomup.Count - 1; i >= 0; i--)
            {
                bottomup[i].Paint(Graph_Scale, ClientRectangle, e);
            }
            

            // Only the pens made here are disposed. The pens and brushes made inside each object's
            // Paint are not.
            scale_pen.Dispose();
            graph_pen.Dispose();
            base.OnPaint(e);
        }
        #endregion

        #region events
        /// <summary>
        /// Fire a mouse location changed event so that information of the mouse 
        /// location within the graph scale can be retrieved outside of the graph
        /// control object
        /// </summary>
        /// <param name="pt"></param>
        public void RaiseMouseLocationChangeEvent(PointF pt)
        {
            // The handler is copied to a local so that an unsubscribe between the check and the
            // call cannot cause a null call.
            MouseLocationChangeEventHandler handler = OnMouseLocationChangeEvent;
            MouseLocationEventArgs e = new MouseLocationEventArgs(pt);

            if (handler != null)
            {
                OnMouseLocationChangeEvent(this, e);
            }
        }

        /// <summary>
        /// Fired when the graph scale is changed; used to notify any listeners
        /// that the scales of the graph has changed.
        /// </summary>
        public void RaiseGraphScaleChangeEvent()
        {
            GraphScaleChangeEventHandler handler = OnGraphScaleChangeEvent;
            EventArgs e = new EventArgs();

            if (handler != null)
            {
                OnGraphScaleChangeEvent(this, e);
            }
        }
        #endregion
    }
}
