/*
 * Draws a two-axis chart inside a Windows Forms control, mapping data coordinates onto pixels so
 * that the axes cross at the data origin. Callers register named elements such as marker lines,
 * range labels between two vertical lines, jittered, equation-driven or point-list curves, shaded
 * rectangles and arrow labels, each kept in its own SortedList and followed by a Refresh.
 * RefreshLayout turns the control size, font height and the four axis ranges into the screen
 * positions that every Convert method reads, so it must run before any point is converted. Curves
 * are stored as screen points computed when they are added or changed, while marker lines, regions
 * and arrow labels are converted again on every OnPaint. OnPaint draws regions first, then axes
 * and all labelled elements, moving each label away from those already placed.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Collections;
using System.Windows.Forms;

namespace SylaTec
{
    /// <summary>
    /// Does all of its drawing itself in OnPaint; chart state lives in the fields and lists below
    /// and changes only through the public Add, Change and Clear methods and the axis properties.
    /// </summary>
    public class CustomGraph : System.Windows.Forms.Control
    {
		#region Private Members
        /// <summary>
        /// Margin in pixels between the control edge and the plot frame; RefreshLayout also
        /// reserves two font heights at the top and bottom and 100 extra pixels on the right for
        /// labels.
        /// </summary>
        protected int    m_nAxisBuffer = 25;
		/// <summary>
		/// Screen position where the axes cross, which is the pixel for data value zero; set by
		/// RefreshLayout.
		/// </summary>
		protected int    m_nAxisCrossX = 0;
		protected int	 m_nAxisCrossY = 0;
		/// <summary>
		/// Outer screen ends of the positive halves: EndX is the right end of the X axis and EndY
		/// the top of the Y axis, since screen Y grows downward.
		/// </summary>
		protected int 	 m_nAxisEndX = 0;
		protected int	 m_nAxisEndY = 0;
		/// <summary>
		/// Outer screen ends of the negative halves: StartX is the left end and StartY the bottom.
		/// </summary>
		protected int	 m_nAxisStartX = 0;
		protected int	 m_nAxisStartY = 0;
		protected Color  m_oXAxisColor;
		protected Color  m_oYAxisColor;
		protected int    m_nXAxisThickness = 3;
		protected int    m_nYAxisThickness = 3;
		/// <summary>
		/// When false, OnPaint returns before drawing anything.
		/// </summary>
		protected bool	 m_bShowGraph = true;
		protected bool	 m_bShowAxisNumbers = true;
		protected string m_sXAxisLabel = "Time";
		protected string m_sYAxisLabel = "Speed";
		/// <summary>
		/// Data extent of the positive halves; the setters accept only values above zero, and zero
		/// leaves that half undrawn.
		/// </summary>
		protected double m_nYRangeZeroTo = 0;
		protected double m_nXRangeZeroTo = 0;
		/// <summary>
		/// Data extent of the negative halves, kept at zero or below by the setters; zero leaves
		/// the negative half undrawn.
		/// </summary>
		protected double m_nYRangeToZero = 0;
		protected double m_nXRangeToZero = 0;

		/// <summary>
		/// Each element kind has its own list keyed by the caller's name, so elements of one kind
		/// paint in key sort order, and adding a name that already exists makes SortedList.Add
		/// throw ArgumentException.
		/// </summary>
		private SortedList m_HorizontalLines = new SortedList();
		private SortedList m_VerticalLines = new SortedList();
		/// <summary>
		/// Keyed by integers from Count + 1 rather than by name, so range labels paint in the order
		/// they were added.
		/// </summary>
		private SortedList m_RangeLabelXAxis = new SortedList();
		/// <summary>
		/// These curve lists hold screen points computed when an entry is added or changed; a later
		/// change of ranges or layout does not recompute them.
		/// </summary>
		private SortedList m_RandomLines = new SortedList();
		private SortedList m_EquationLines = new SortedList();
		private SortedList m_PointsCurve = new SortedList();
		private SortedList m_ShadedRegion = new SortedList();
		private SortedList m_ArrowLabel = new SortedList();
		
		/// <summary>
		/// A horizontal marker at data height nYHeight; a NaN end extends the line to that end of
		/// the X axis, and ends beyond the range are clamped at paint time.
		/// </summary>
		protected struct HorizontalLine
		{
			public double nYHeight;
			public double nXStart;
			public double nXEnd;
			/// <summary>
			/// Pens and brushes in these structs come from callers and are only used here, never
			/// disposed by this class.
			/// </summary>
			public Pen oPen;
			public string sLabel;
		}

		/// <summary>
		/// A vertical marker at data X nXWidth; a NaN end reaches that end of the Y axis, with
		/// clamping done at paint time.
		/// </summary>
		protected struct VerticalLine
		{
			public double nXWidth;
			public double nYStart;
			public double nYEnd;
			public Pen oPen;
			public string sLabel;
		}
		
		/// <summary>
		/// Names two vertical lines by their keys; OnPaint draws a bar between them near the X axis
		/// with sLabel centred on it.
		/// </summary>
		protected struct RangeLabelXAxis
		{
			public string sLabel;
			public string sName1VerticalLine;
			public string sName2VerticalLine;
			public bool bShowIfZeroWidth;
			public Pen oPen;
		}

		/// <summary>
		/// A jittered path between two data points; nRandomtivity sets how far it wanders and
		/// oPoints caches the generated screen points.
		/// </summary>
		protected struct RandomLine
		{
			public double nXStart;
			public double nYStart;
			public double nXEnd;
			public double nYEnd;
			public double nRandomtivity;
			public Pen oPen;
			public Point[] oPoints;
		}

		/// <summary>
		/// Maps a data X to a data Y for equation lines.
		/// </summary>
		public delegate double EquationLineFunction(double x);
		/// <summary>
		/// Optional second step for equation lines: receives the computed data point and returns
		/// another data point, which is then converted to screen coordinates.
		/// </summary>
		public delegate PointD ConversionLineFunction(PointD xy);
		protected struct EquationLine
		{
			public double nXStart;
			public double nXEnd;
			public EquationLineFunction oEquation;
            public ConversionLineFunction oConversion;
			public Pen oPen;
			public Point[] oPoints;
		}

		/// <summary>
		/// Caller points held in screen coordinates and drawn as a cardinal spline; a tension of 0
		/// gives straight segments.
		/// </summary>
		protected struct PointsCurve
		{
			public Pen oPen;
			public PointF[] oPoints;
            public float fTension;
		}

		/// <summary>
		/// A text label joined by a line to the data point (nX, nY); OnPaint puts the text in a
		/// margin outside the plot area.
		/// </summary>
		protected struct ArrowLabel
		{
			public bool bShowLabel;
			public float nX;
			public float nY;
			public string sLabel;
			public Pen  oArrowPen;
			public Brush oLabelBrush;
		}

		/// <summary>
		/// A filled rectangle given by two data-coordinate corners, converted at paint time so it
		/// follows later range changes.
		/// </summary>
		protected struct ShadedRegion
		{
			public float nXUpperLeft;
			public float nYUpperLeft;
			public float nXLowerRight;
			public float nYLowerRight;
			public Brush oBrush;
		}
#endregion // Private Members

		private System.ComponentModel.IContainer components;

		public CustomGraph()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

        /// <summary>
        /// Computes the plot frame from Width, Height and Font.Height, then places the axis
        /// crossing in proportion to the ranges. For a 500 by 300 control with a 13 px font: StartY
        /// = 300 - 25 - 26 = 249, EndY = 25 + 26 = 51, StartX = 25, EndX = 500 - 25 - 100 = 375.
        /// These values come from the size and font at the time of the call, so it must run again
        /// after either changes.
        /// </summary>
        public void RefreshLayout()
        {
            m_nAxisStartY = Height - m_nAxisBuffer - Font.Height * 2;
            m_nAxisStartX = m_nAxisBuffer;
            m_nAxisEndY = m_nAxisBuffer + Font.Height * 2;
            m_nAxisEndX = Width - m_nAxisBuffer - 100;

            // Only the Y ranges choose the branch; when both are zero, both crossings are centred,
            // giving CrossY = 99 + 51 = 150 and CrossX = 175 + 25 = 200 for the frame above.
            if (m_nYRangeZeroTo == 0 && m_nYRangeToZero == 0)
            {
                m_nAxisCrossY = ((m_nAxisStartY - m_nAxisEndY) / 2) + m_nAxisEndY;
                m_nAxisCrossX = ((m_nAxisEndX - m_nAxisStartX) / 2) + m_nAxisStartX;
            }
            else
            {
                // The fraction |ToZero| / (ZeroTo + |ToZero|) is the negative share of the axis,
                // measured from the negative end. With Y ranges -5..15: (int)(0.25 x (51 - 249)) =
                // -49, so CrossY = 200; with X ranges -10..30: (int)(0.25 x 350) = 87, so CrossX =
                // 112. The cast truncates toward zero.
                m_nAxisCrossY = (int)(Math.Abs(m_nYRangeToZero) / (m_nYRangeZeroTo + Math.Abs(m_nYRangeToZero)) * (m_nAxisEndY - m_nAxisStartY)) + m_nAxisStartY;
                m_nAxisCrossX = (int)(Math.Abs(m_nXRangeToZero) / (m_nXRangeZeroTo + Math.Abs(m_nXRangeToZero)) * (m_nAxisEndX - m_nAxisStartX)) + m_nAxisStartX;
            }
        }

        /// <summary>
        /// Runs once the control is sited, so layout fields are set before the first paint and
        /// before any element is converted.
        /// </summary>
        protected override void InitLayout()
        {
            base.InitLayout();

            RefreshLayout();
        }

		/// <summary>
		/// Redraws everything from the current state: shaded regions beneath, then axis names, axis
		/// halves with their end values, marker lines, range labels, the three curve kinds and
		/// finally arrow labels. Every text rectangle goes into ChartLabelsLocations, and later
		/// labels move until they intersect none of them, so earlier kinds keep their preferred
		/// spots.
		/// </summary>
		protected override void OnPaint(PaintEventArgs pe)
		{
			if(!ShowGraph)
				return;

			Graphics g = pe.Graphics;
			// Rectangles of the labels drawn so far in this paint; it starts empty each time and
			// is read only through Overlaps.
			ArrayList ChartLabelsLocations = new ArrayList();

			g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;
			g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
			
			Rectangle rShadedRegion;
			foreach( ShadedRegion rShaded in m_ShadedRegion.GetValueList() )
			{
				// Both corners are converted and truncated to int, and the size is their
				// difference. In the layout from RefreshLayout, corners (0, 15) and (15, 0) give x
				// 112 and 243 and y 51 and 200, so Rectangle(112, 51, 131, 149).
				rShadedRegion = new Rectangle((int)ConvertXActualToScreen(rShaded.nXUpperLeft), (int)ConvertYActualToScreen(rShaded.nYUpperLeft), ((int)ConvertXActualToScreen(rShaded.nXLowerRight) - (int)ConvertXActualToScreen(rShaded.nXUpperLeft)), ((int)ConvertYActualToScreen(rShaded.nYLowerRight) - (int)ConvertYActualToScreen(rShaded.nYUpperLeft)));
				g.FillRectangle(rShaded.oBrush, rShadedRegion);
			}

			/* X Axis Label */
			SizeF XAxisLabelSizeF = g.MeasureString(m_sXAxisLabel, Font);
			RectangleF XLabelRectF;
			// The X axis name sits past the right end of the axis, 10 px below it, and is recorded
			// so later labels avoid it.
			XLabelRectF = new RectangleF(m_nAxisEndX, m_nAxisCrossY + 10, XAxisLabelSizeF.Width, XAxisLabelSizeF.Height);
			ChartLabelsLocations.Add(XLabelRectF);
			g.DrawString(m_sXAxisLabel, Font, Brushes.Black, XLabelRectF);

			/* Y Axis Label */
			SizeF YAxisLabelSizeF = g.MeasureString(m_sYAxisLabel, Font);
			RectangleF YLabelRectF;
			// The Y axis name sits near the top of the Y axis, 10 px left of it and 15 px above
			// its end.
			YLabelRectF = new RectangleF(m_nAxisCrossX - 10, m_nAxisEndY - 15, YAxisLabelSizeF.Width, YAxisLabelSizeF.Height);
			ChartLabelsLocations.Add(YLabelRectF);
			g.DrawString(m_sYAxisLabel, Font, Brushes.Black, YLabelRectF);
			
			/* X Axis Values */
			SizeF CharSizeF;
			RectangleF RectF;
			// Each half axis is drawn only when its range is non-zero, from the crossing outward
			// with an arrow cap at the outer end; when axis numbers are on, the range value is
			// printed beside that end.
			if(m_nXRangeZeroTo != 0)
			{
				// Pens made here are disposed right after their line is drawn.
				Pen XAxisPen = new Pen(m_oXAxisColor, m_nXAxisThickness);
				XAxisPen.EndCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor;
				g.DrawLine(XAxisPen, m_nAxisCrossX, m_nAxisCrossY, m_nAxisEndX, m_nAxisCrossY);
				XAxisPen.Dispose();
				
				if(m_bShowAxisNumbers)
				{
					CharSizeF = g.MeasureString(m_nXRangeZeroTo.ToString(), Font);
					RectF = new RectangleF(m_nAxisEndX + 5, m_nAxisCrossY - Font.Height / 2, CharSizeF.Width, CharSizeF.Height);
					ChartLabelsLocations.Add(RectF);
					g.DrawString(m_nXRangeZeroTo.ToString(), Font, Brushes.Black, RectF);
				}
			}

			/* Y Axis Values */
			if(m_nYRangeZeroTo != 0)
			{
				Pen YAxisPen = new Pen(m_oYAxisColor, m_nYAxisThickness);
				YAxisPen.EndCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor;
				g.DrawLine(YAxisPen, m_nAxisCrossX, m_nAxisCrossY, m_nAxisCrossX, m_nAxisEndY);
				YAxisPen.Dispose();
				
				if(m_bShowAxisNumbers)
				{
					CharSizeF = g.MeasureString(m_nYRangeZeroTo.ToString(), Font);
					RectF = new RectangleF(m_nAxisCrossX + 5, m_nAxisEndY, CharSizeF.Width, CharSizeF.Height);
					ChartLabelsLocations.Add(RectF);
					g.DrawString(m_nYRangeZeroTo.ToString(), Font, Brushes.Black, RectF);
				}
			}

			if(m_nXRangeToZero != 0)
			{
				Pen XAxisPen = new Pen(m_oXAxisColor, m_nXAxisThickness);
				XAxisPen.EndCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor;
				g.DrawLine(XAxisPen, m_nAxisCrossX, m_nAxisCrossY, m_nAxisStartX, m_nAxisCrossY);
				XAxisPen.Dispose();
				
				if(m_bShowAxisNumbers)
				{
					CharSizeF = g.MeasureString(m_nXRangeToZero.ToString(), Font);
					RectF = new RectangleF(m_nAxisStartX - 5, m_nAxisCrossY + 5, CharSizeF.Width, CharSizeF.Height);
					ChartLabelsLocations.Add(RectF);
					g.DrawString(m_nXRangeToZero.ToString(), Font, Brushes.Black, RectF);
				}
			}

			if(m_nYRangeToZero != 0)
			{
				Pen YAxisPen = new Pen(m_oYAxisColor, m_nYAxisThickness);
				YAxisPen.EndCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor;
				g.DrawLine(YAxisPen, m_nAxisCrossX, m_nAxisCrossY, m_nAxisCrossX, m_nAxisStartY);
				YAxisPen.Dispose();
				
				if(m_bShowAxisNumbers)
				{
					CharSizeF = g.MeasureString(m_nYRangeToZero.ToString(), Font);
					RectF = new RectangleF(m_nAxisCrossX - 5, m_nAxisStartY, CharSizeF.Width, CharSizeF.Height);
					ChartLabelsLocations.Add(RectF);
					g.DrawString(m_nYRangeToZero.ToString(), Font, Brushes.Black, RectF);
				}
			}

			/* Horizontal Lines */
			int nYHeight;
			int nXStart;
			int nXEnd;
			Pen HrzLinePen;
			SizeF LineLabelSizeF;
			RectangleF LineLabelRectF;
			foreach(HorizontalLine hrzLine in m_HorizontalLines.GetValueList())
			{
                // Lines whose height lies outside the Y range are skipped entirely.
                if (hrzLine.nYHeight > m_nYRangeZeroTo || hrzLine.nYHeight < m_nYRangeToZero)
                    continue;

				// Convert.ToInt16 rounds to the nearest integer and throws OverflowException
				// outside -32768..32767, so converted coordinates must stay within that range.
				nYHeight = Convert.ToInt16(ConvertYActualToScreen(hrzLine.nYHeight));

				if(hrzLine.nXStart != double.NaN && hrzLine.nXStart > m_nXRangeZeroTo)
					continue;
				if(hrzLine.nXEnd != double.NaN && hrzLine.nXEnd < m_nXRangeToZero)
					continue;

				// A start that is NaN or left of the range is drawn from the left end of the axis;
				// an end that is NaN or past the range goes to the right end.
				if(hrzLine.nXStart < m_nXRangeToZero || double.IsNaN(hrzLine.nXStart))
					nXStart = m_nAxisStartX;
				else
					nXStart = Convert.ToInt16(ConvertXActualToScreen(hrzLine.nXStart));
				// Leader pen for the label, with an arrow-anchor cap at its start point beside the
				// line end.
				HrzLinePen = new Pen(Color.Black, 1);
				HrzLinePen.StartCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor;

				if(hrzLine.nXEnd > m_nXRangeZeroTo || double.IsNaN(hrzLine.nXEnd))
					nXEnd = m_nAxisEndX;
				else
					nXEnd = Convert.ToInt16(ConvertXActualToScreen(hrzLine.nXEnd));				
				// The line itself uses the caller's pen, while the leader uses the local black
				// pen.
				g.DrawLine(hrzLine.oPen, nXStart, nYHeight, nXEnd, nYHeight);

				if(hrzLine.sLabel.Length > 0)
				{
					// The label wraps to the strip right of the plot, Width - (EndX + 16) px wide,
					// and is placed 15 px past the line end, centred vertically on the line.
					LineLabelSizeF = g.MeasureString(hrzLine.sLabel, Font, (Width - (m_nAxisEndX + 16)));
					LineLabelRectF = new RectangleF(nXEnd + 15, nYHeight - (LineLabelSizeF.Height / 2), LineLabelSizeF.Width, LineLabelSizeF.Height);
				
					int nCounter = 1;
					// Each pass moves the label by nCounter pixels, down when
					// Math.IEEERemainder(nCounter, 2) is 1 (as for 1 and 5) and up otherwise,
					// until it intersects no recorded label.
					while(Overlaps(ChartLabelsLocations, LineLabelRectF))
					{
						if(Math.IEEERemainder(nCounter, 2) == 1)
							LineLabelRectF.Offset(0, nCounter);
						else
							LineLabelRectF.Offset(0, -nCounter);
						nCounter++;
					}
					ChartLabelsLocations.Add(LineLabelRectF);

					// The leader runs from 5 px past the line end to the middle of the label's
					// left edge.
					g.DrawLine(HrzLinePen, nXEnd + 5, nYHeight, LineLabelRectF.Left - 1, LineLabelRectF.Top + (LineLabelRectF.Height / 2));
					g.DrawString(hrzLine.sLabel, Font, Brushes.Black, LineLabelRectF);
				}
				HrzLinePen.Dispose();
			}
			
			/* Vertical Lines */
			int nXWidth;
			int nYStart;
			int nYEnd;
			Pen VrtLinePen;
			SizeF VrtLineLabelSizeF;
			RectangleF VrtLineLabelRectF;
			foreach(VerticalLine vrtLine in m_VerticalLines.GetValueList())
			{
                // Lines whose X lies outside the X range are skipped entirely.
                if (vrtLine.nXWidth > m_nXRangeZeroTo || vrtLine.nXWidth < m_nXRangeToZero)
                    continue;
				
				nXWidth = Convert.ToInt16(ConvertXActualToScreen(vrtLine.nXWidth));
				if(vrtLine.nYStart != double.NaN && vrtLine.nYStart > m_nYRangeZeroTo)
					continue;
				if(vrtLine.nYEnd != double.NaN && vrtLine.nYEnd < m_nYRangeToZero)
					continue;
				
				// A NaN or below-range start uses the bottom of the axis; a NaN or above-range end
				// uses the top.
				if(vrtLine.nYStart < m_nYRangeToZero || double.IsNaN(vrtLine.nYStart))
					nYStart = m_nAxisStartY;
				else
					nYStart = Convert.ToInt16(ConvertYActualToScreen(vrtLine.nYStart));
				
				VrtLinePen = new Pen(Color.Black, 1);
				VrtLinePen.StartCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor;
				
				if(vrtLine.nYEnd > m_nYRangeZeroTo || double.IsNaN(vrtLine.nYEnd))
					nYEnd = m_nAxisEndY;
				else
					nYEnd = Convert.ToInt16(ConvertYActualToScreen(vrtLine.nYEnd));				
				
				// Same rule as horizontal lines: caller pen for the line, local pen for the
				// leader.
				g.DrawLine(vrtLine.oPen, nXWidth, nYStart, nXWidth, nYEnd);
				
				if(vrtLine.sLabel != null && vrtLine.sLabel.Length > 0)
				{
					// The label is centred above the line's top end with a 5 px gap, but never
					// starts left of the axis's left end.
					VrtLineLabelSizeF = g.MeasureString(vrtLine.sLabel, Font);
					if((nXWidth - (VrtLineLabelSizeF.Width / 2)) < m_nAxisStartX)
						VrtLineLabelRectF = new RectangleF(m_nAxisStartX, (nYEnd - VrtLineLabelSizeF.Height - 5), VrtLineLabelSizeF.Width, VrtLineLabelSizeF.Height);
					else
						VrtLineLabelRectF = new RectangleF(nXWidth - (VrtLineLabelSizeF.Width / 2), (nYEnd - VrtLineLabelSizeF.Height - 5), VrtLineLabelSizeF.Width, VrtLineLabelSizeF.Height);
				
					int nCounter = 1;
					// Same vertical nudging as for horizontal line labels.
					while(Overlaps(ChartLabelsLocations, VrtLineLabelRectF))
					{
						if(Math.IEEERemainder(nCounter, 2) == 1)
							VrtLineLabelRectF.Offset(0, nCounter);
						else
							VrtLineLabelRectF.Offset(0, -nCounter);
						nCounter++;
					}
					ChartLabelsLocations.Add(VrtLineLabelRectF);

					// The leader runs from the line's top end to the middle of the label's bottom
					// edge.
					g.DrawLine(VrtLinePen, nXWidth, nYEnd, VrtLineLabelRectF.Left + (VrtLineLabelRectF.Width / 2), VrtLineLabelRectF.Bottom);
					g.DrawString(vrtLine.sLabel, Font, Brushes.Black, VrtLineLabelRectF);
				}
				VrtLinePen.Dispose();
			}

			/* Range for X Axis */
			int nRangeStart;
			int nRangeEnd;
			int nRangeBottom;
			int nIndex;
			VerticalLine vrtLine1;
			VerticalLine vrtLine2;
			// A range label needs both named vertical lines to exist and to have a non-null label
			// at paint time; otherwise it is skipped without notice.
			foreach(RangeLabelXAxis rngXLabel in m_RangeLabelXAxis.GetValueList())
			{
				/* Find the First Mark */
				nIndex = m_VerticalLines.IndexOfKey(rngXLabel.sName1VerticalLine);
				if(nIndex < 0)
					continue;
				vrtLine1 = (VerticalLine)m_VerticalLines.GetByIndex(nIndex);
				if(vrtLine1.sLabel == null)
					continue;

				/* Find the Second Mark */
				nIndex = m_VerticalLines.IndexOfKey(rngXLabel.sName2VerticalLine);
				if(nIndex < 0)
					continue;
				vrtLine2 = (VerticalLine)m_VerticalLines.GetByIndex(nIndex);
				if(vrtLine2.sLabel == null)
					continue;

				// Both ends default to the screen X of the positive range end and take a line's X
				// only when that line lies below the range end, so a line past the range moves its
				// end onto the axis end.
				nRangeStart = Convert.ToInt16(ConvertXActualToScreen(m_nXRangeZeroTo));
				nRangeBottom = nRangeStart;
				if(vrtLine1.nXWidth < m_nXRangeZeroTo)
					nRangeStart = Convert.ToInt16(ConvertXActualToScreen(vrtLine1.nXWidth));
				if(vrtLine2.nXWidth < m_nXRangeZeroTo)
					nRangeBottom = Convert.ToInt16(ConvertXActualToScreen(vrtLine2.nXWidth));
				// A zero-width range is skipped unless bShowIfZeroWidth is set.
				if(!rngXLabel.bShowIfZeroWidth && nRangeStart == nRangeBottom)
					continue;
				
				SizeF RangeLabelSizeF = g.MeasureString(rngXLabel.sLabel, Font);
				nRangeEnd = (int)RangeLabelSizeF.Width / 2;
				int nRangeOffSet = 8;
				// The label starts centred between the two ends, 8 px below the axis.
				RectangleF RangeLabelRect = new RectangleF(((((nRangeBottom - nRangeStart) / 2) + nRangeStart) - nRangeEnd), (m_nAxisCrossY + nRangeOffSet), RangeLabelSizeF.Width, RangeLabelSizeF.Height);
				
				int nRangeCounter = 0;
				bool bMoveDown = true;
				// On overlap the label jumps up so its top is EndY - 8 - height, and on the next
				// overlap it jumps back below the axis, to CrossY + 9. Each round trip moves both
				// spots one pixel further out. bMoveDown is false when the label came to rest near
				// the top.
				while(Overlaps(ChartLabelsLocations, RangeLabelRect))
				{
					if(bMoveDown)
					{
						RangeLabelRect.Offset(0, m_nAxisEndY - m_nAxisCrossY - nRangeCounter - ( 2 * nRangeOffSet ) - RangeLabelRect.Height);
						bMoveDown = false;
					}
					else
					{
						RangeLabelRect.Offset(0, m_nAxisCrossY - m_nAxisEndY + nRangeCounter + ( 2 * nRangeOffSet ) + RangeLabelRect.Height);
						bMoveDown = true;
					}
					nRangeCounter++;
				}
				// The bar goes 5 px below the axis when the label ended there, or 5 px below the
				// plot top when the label moved up.
				if(bMoveDown)
					g.DrawLine(rngXLabel.oPen, nRangeStart, m_nAxisCrossY + 5, nRangeBottom, m_nAxisCrossY + 5);
				else
					g.DrawLine(rngXLabel.oPen, nRangeStart, m_nAxisEndY - 5, nRangeBottom, m_nAxisEndY - 5);
				
				ChartLabelsLocations.Add(RangeLabelRect);
				g.DrawString(rngXLabel.sLabel, Font, Brushes.Black, RangeLabelRect);
			}

			/* Curve lines */
			foreach(RandomLine rndrom in m_RandomLines.GetValueList())
			{
				// Curves with fewer than two points, such as ones generated entirely outside the
				// range, are not drawn.
				if(rndrom.oPoints.Length > 1)
					g.DrawCurve(rndrom.oPen, rndrom.oPoints, 0.4f);
			}

			/* Equation lines */
			foreach(EquationLine eqLine in m_EquationLines.GetValueList())
			{
				if(eqLine.oPoints.Length > 1)
					g.DrawCurve(eqLine.oPen, eqLine.oPoints, 0.4f);
			}

			/* Points Curve */
			foreach(PointsCurve pCurve in m_PointsCurve.GetValueList())
			{
				if(pCurve.oPoints.Length > 1)
					g.DrawCurve(pCurve.oPen, pCurve.oPoints, pCurve.fTension);
			}

			/* Arrow Lables */
			foreach(ArrowLabel arrLabel in m_ArrowLabel.GetValueList())
			{
				// Hidden labels and anchors beyond any of the four range limits are skipped.
				if(arrLabel.bShowLabel == false)			continue;
                if (arrLabel.nX > m_nXRangeZeroTo)			continue;
                if (arrLabel.nY > m_nYRangeZeroTo)			continue;
                if (arrLabel.nX < m_nXRangeToZero)			continue;
                if (arrLabel.nY < m_nYRangeToZero)			continue;

				int nArrowX = Convert.ToInt16(ConvertXActualToScreen(arrLabel.nX));
				int nArrowY = Convert.ToInt16(ConvertYActualToScreen(arrLabel.nY));

				SizeF ArrowLabelSizeF;
				RectangleF ArrowLabelRect;
				float nArrowLabelX = 0, nArrowLabelY = 0;
				// The right margin is used when the anchor is closer to the right end of the axis
				// than it is to the plot top and to the X axis.
				if(m_nAxisEndX - nArrowX < nArrowY - m_nAxisEndY && m_nAxisEndX - nArrowX < m_nAxisCrossY - nArrowY)
				{
					// Text wraps to the space between EndX and the control's Right and is centred
					// on the anchor's height.
					ArrowLabelSizeF = g.MeasureString(arrLabel.sLabel, Font, Right - m_nAxisEndX - 5);
					ArrowLabelRect = new RectangleF(m_nAxisEndX + 5, nArrowY - (ArrowLabelSizeF.Height / 2), ArrowLabelSizeF.Width, ArrowLabelSizeF.Height);

					nArrowLabelX = ArrowLabelRect.Left;
					int nShiftAmt = 0;
					bool bShiftUp = true;
				
					// nShiftAmt starts at 0 and the direction alternates, so the total offsets are
					// 0, +2, -2, +4, -4 px and so on, spreading out around the first spot.
					while(Overlaps(ChartLabelsLocations, ArrowLabelRect))
					{
						if(bShiftUp)
						{
							ArrowLabelRect.Offset(0, -(2 * nShiftAmt));
							bShiftUp = false;
						}
						else
						{
							ArrowLabelRect.Offset(0, (2 * nShiftAmt));
							bShiftUp = true;
						}
						nShiftAmt++;
					}
					// The line meets the label at the middle of its left edge.
					nArrowLabelY = ArrowLabelRect.Top + (ArrowLabelRect.Height / 2);
				}
				else
				{
					// Otherwise the text wraps to two thirds of its one-line width and goes above
					// the plot top when the anchor is nearer the top than the X axis, or just
					// below the X axis if not.
					ArrowLabelSizeF = g.MeasureString(arrLabel.sLabel, Font, (int)(g.MeasureString(arrLabel.sLabel, Font).Width / 1.5));
					if(nArrowY - m_nAxisEndY < m_nAxisCrossY - nArrowY)
					{
						ArrowLabelRect = new RectangleF(nArrowX - (ArrowLabelSizeF.Width / 2), m_nAxisEndY - 5 - ArrowLabelSizeF.Height, ArrowLabelSizeF.Width, ArrowLabelSizeF.Height);
						nArrowLabelY = ArrowLabelRect.Bottom ;
					}
					else
					{
						ArrowLabelRect = new RectangleF(nArrowX - (ArrowLabelSizeF.Width / 2), m_nAxisCrossY + 5, ArrowLabelSizeF.Width, ArrowLabelSizeF.Height);
						nArrowLabelY = ArrowLabelRect.Top ;
					}
				
					int nShiftAmt = 0;
					bool bShiftLeft = true;
					// Shifts sideways with the same 0, +2, -2, +4 pattern. While the rectangle
					// reaches past Right or starts before Left, it is measured again, narrower by
					// the shift amount and by the overflow, and rebuilt centred on the anchor,
					// which drops the earlier shifts.
					while(Overlaps(ChartLabelsLocations, ArrowLabelRect))
					{
						if((Right < ArrowLabelRect.Right) || (Left > ArrowLabelRect.Left))
						{
							ArrowLabelSizeF = g.MeasureString(arrLabel.sLabel, Font, (int)(g.MeasureString(arrLabel.sLabel, Font).Width / 1.5) - nShiftAmt - ((int)Math.Max(ArrowLabelRect.Right - Width, (-ArrowLabelRect.Right))));
							if(nArrowY - m_nAxisEndY < m_nAxisCrossY - nArrowY)
							{
								ArrowLabelRect = new RectangleF(nArrowX - (ArrowLabelSizeF.Width / 2), m_nAxisEndY - 5 - ArrowLabelSizeF.Height, ArrowLabelSizeF.Width, ArrowLabelSizeF.Height);
								nArrowLabelY = ArrowLabelRect.Bottom ;
							}
							else
							{
								ArrowLabelRect = new RectangleF(nArrowX - (ArrowLabelSizeF.Width / 2) , m_nAxisCrossY + 5, ArrowLabelSizeF.Width, ArrowLabelSizeF.Height);
								nArrowLabelY = ArrowLabelRect.Top ;
							}
						}
						if(bShiftLeft)
						{
							ArrowLabelRect.Offset(-(2 * nShiftAmt), 0);
							bShiftLeft = false;
						}
						else
						{
							ArrowLabelRect.Offset( (2 * nShiftAmt), 0);
							bShiftLeft = true;
						}
						nShiftAmt++;
					}
					// The line meets the label at the middle of the top or bottom edge chosen with
					// the rectangle.
					nArrowLabelX = ArrowLabelRect.Left + (ArrowLabelRect.Width / 2); 
				}
				// Recorded so that later arrow labels avoid this one.
				ChartLabelsLocations.Add(ArrowLabelRect);
				g.DrawLine(arrLabel.oArrowPen, nArrowX, nArrowY, nArrowLabelX, nArrowLabelY);
				g.DrawString(arrLabel.sLabel, Font, arrLabel.oLabelBrush, ArrowLabelRect);
			}
		}

		/// <summary>Determines whether the region intersects any of the other regions</summary>
		private bool Overlaps(ArrayList pnRectangles, RectangleF pRect)
		{
			// Linear scan that returns at the first intersection; an empty list gives false, and
			// RectangleF.IntersectsWith does not count rectangles that only share an edge.
			foreach(RectangleF rLoc in pnRectangles)
			{
				if(pRect.IntersectsWith(rLoc))
					return true;
			}
			return false;
		}

		/// <summary>
		/// Stores the line in data coordinates under sLineName and repaints; a NaN for either X end
		/// means the matching end of the axis.
		/// </summary>
		public void AddHorizontalLine(string sLineName, double nY, double nXStart, double nXEnd, string sLabel, Pen oPen)
		{
            HorizontalLine hLine = new HorizontalLine();
			hLine.nYHeight = nY;
			hLine.nXStart = nXStart;
			hLine.nXEnd = nXEnd;
			hLine.oPen = oPen;
			hLine.sLabel = sLabel;
			m_HorizontalLines.Add(sLineName, hLine);
			Refresh();
		}
		
		/// <summary>
		/// Short form that runs from X = 0 to the right end of the X axis.
		/// </summary>
		public void AddHorizontalLine(string sLineName, double nY, string sLabel, Pen oPen)
		{
			/* End of X Axis */
            HorizontalLine hLine = new HorizontalLine();
            hLine.nYHeight = nY;
            hLine.nXStart = 0;
			hLine.nXEnd = double.NaN;
			hLine.oPen = oPen;
			hLine.sLabel = sLabel;
			m_HorizontalLines.Add(sLineName, hLine);
			Refresh();
		}

		/// <summary>
		/// Unknown names are ignored. The entry is a struct copy, so it is written back with
		/// SetByIndex, and a repaint happens only when a value changed; because NaN never equals
		/// itself, a stored NaN end always counts as changed.
		/// </summary>
		public void ChangeHorizontalLineLocation(string sLineName, double nY, double nXStart, double nXEnd)
		{
			int nIndex;
			nIndex = m_HorizontalLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;

            HorizontalLine hLine = (HorizontalLine)m_HorizontalLines.GetByIndex(nIndex);
            if (hLine.nYHeight != nY || hLine.nXStart != nXStart || hLine.nXEnd != nXEnd)
			{
                hLine.nYHeight = nY;
                hLine.nXStart = nXStart;
                hLine.nXEnd = nXEnd;
				m_HorizontalLines.SetByIndex(nIndex, hLine);
				Refresh();
			}
		}
		
		/// <summary>
		/// Moves only the height, keeping both X ends.
		/// </summary>
		public void ChangeHorizontalLineLocation(string sLineName, double nY)
		{
			int nIndex;
			nIndex = m_HorizontalLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;

            HorizontalLine hLine = (HorizontalLine)m_HorizontalLines.GetByIndex(nIndex);
            if (hLine.nYHeight != nY)
			{
                hLine.nYHeight = nY;
				m_HorizontalLines.SetByIndex(nIndex, hLine);
				Refresh();
			}
		}

		/// <summary>
		/// Vertical counterpart of AddHorizontalLine; NaN for either Y end means the matching end
		/// of the Y axis.
		/// </summary>
		public void AddVerticalLine(string sLineName, double nX, double nYStart, double nYEnd, string sLabel, Pen oPen)
		{
            VerticalLine vLine = new VerticalLine();
			vLine.nXWidth = nX;
			vLine.nYStart = nYStart;
			vLine.nYEnd = nYEnd;
			vLine.oPen = oPen;
			vLine.sLabel = sLabel;
			m_VerticalLines.Add(sLineName, vLine);
			Refresh();
		}
		
		/// <summary>
		/// Short form that runs from Y = 0 to the top of the Y axis.
		/// </summary>
		public void AddVerticalLine(string sLineName, double nX, string sLabel, Pen oPen)
		{
            VerticalLine vLine = new VerticalLine();
            vLine.nXWidth = nX;
			vLine.nYStart = 0;
			vLine.nYEnd = double.NaN;
			vLine.oPen = oPen;
			vLine.sLabel = sLabel;
			m_VerticalLines.Add(sLineName, vLine);
			Refresh();
		}

		/// <summary>
		/// Same lookup, write-back and change check as ChangeHorizontalLineLocation.
		/// </summary>
		public void ChangeVerticalLineLocation(string sLineName, double nX, double nYStart, double nYEnd)
		{
			int nIndex;
			nIndex = m_VerticalLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;

            VerticalLine vLine = (VerticalLine)m_VerticalLines.GetByIndex(nIndex);
            if (vLine.nXWidth != nX || vLine.nYStart != nYStart || vLine.nYEnd != nYEnd)
			{
	            vLine.nXWidth = nX;
	            vLine.nYStart = nYStart;
	            vLine.nYEnd = nYEnd;
				m_VerticalLines.SetByIndex(nIndex, vLine);
				Refresh();
			}
		}
		
		public void ChangeVerticalLineLocation(string sLineName, double nX)
		{
			int nIndex;
			nIndex = m_VerticalLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;

            VerticalLine vLine = (VerticalLine)m_VerticalLines.GetByIndex(nIndex);
            if(vLine.nXWidth != nX)
			{
                vLine.nXWidth = nX;
				m_VerticalLines.SetByIndex(nIndex, vLine);
				Refresh();
			}
		}

		/// <summary>
		/// sLabelName is the drawn text, not a key. The two names are looked up in the vertical
		/// line list only at paint time, so the lines can be added before or after.
		/// </summary>
		public void AddRangeXLabel(string sLabelName, string sName1VerticalLine, string sName2VerticalLine, bool bShowIfZeroWidth, Pen oPen)
		{
            RangeLabelXAxis rngXLabel = new RangeLabelXAxis();
			rngXLabel.sLabel = sLabelName;
			rngXLabel.sName1VerticalLine = sName1VerticalLine;
			rngXLabel.sName2VerticalLine = sName2VerticalLine;
			rngXLabel.oPen = oPen;
			rngXLabel.bShowIfZeroWidth = bShowIfZeroWidth;
			m_RangeLabelXAxis.Add(m_RangeLabelXAxis.Count + 1, rngXLabel);
			Refresh();
		}
		
		/// <summary>
		/// Randomness above 1 is capped at 1, and the path is generated now, in screen coordinates,
		/// from the layout as it stands.
		/// </summary>
		public void AddRandomLine(string sLabelName, double nXStart, double nYStart, double nXEnd, double nYEnd, double nRandomtivity, Pen oPen)
		{
			RandomLine rndrom;
            rndrom = new RandomLine();
            rndrom.nXStart = nXStart;
			rndrom.nYStart = nYStart;
			rndrom.nXEnd = nXEnd;
			rndrom.nYEnd = nYEnd;
			rndrom.nRandomtivity = nRandomtivity;
			rndrom.oPen = oPen;
			if(nRandomtivity > 1)
				rndrom.nRandomtivity = 1;
			rndrom.oPoints = GenerateRandomCurvePointArray(rndrom);
			m_RandomLines.Add(sLabelName, rndrom);
			Refresh();
		}

		/// <summary>
		/// Any change regenerates the whole path, so the route is new and random each time.
		/// </summary>
		public void ChangeRandomLineLocation(string sLineName, double nXStart, double nYStart, double nXEnd, double nYEnd)
		{
			int nIndex;
			nIndex = m_RandomLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;

            RandomLine rndrom = (RandomLine)m_RandomLines.GetByIndex(nIndex);
            if (rndrom.nXStart != nXStart || rndrom.nYStart != nYStart || rndrom.nXEnd != nXEnd || rndrom.nYEnd != nYEnd)
			{
                rndrom.nXStart = nXStart;
                rndrom.nYStart = nYStart;
                rndrom.nXEnd = nXEnd;
                rndrom.nYEnd = nYEnd;
                rndrom.oPoints = GenerateRandomCurvePointArray(rndrom);
				m_RandomLines.SetByIndex(nIndex, rndrom);
				Refresh();
			}
		}
		
		public void ChangeRandomLineLocationEnd(string sLineName, double nXEnd, double nYEnd)
		{
			int nIndex;
			nIndex = m_RandomLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;

            RandomLine rndrom = (RandomLine)m_RandomLines.GetByIndex(nIndex);
            if(rndrom.nXEnd != nXEnd || rndrom.nYEnd != nYEnd)
			{
                rndrom.nXEnd = nXEnd;
                rndrom.nYEnd = nYEnd;
                rndrom.oPoints = GenerateRandomCurvePointArray(rndrom);
				m_RandomLines.SetByIndex(nIndex, rndrom);
				Refresh();
			}
		}
		
		public void ChangeRandomLineLocationStart(string sLineName, double nXStart, double nYStart)
		{
			int nIndex;
			nIndex = m_RandomLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;
			
            RandomLine rndrom = (RandomLine)m_RandomLines.GetByIndex(nIndex);
            if (rndrom.nXStart != nXStart || rndrom.nYStart != nYStart)
			{
                rndrom.nXStart = nXStart;
                rndrom.nYStart = nYStart;
                rndrom.oPoints = GenerateRandomCurvePointArray(rndrom);
				m_RandomLines.SetByIndex(nIndex, rndrom);
				Refresh();
			}
		}

		/// <summary>
		/// A change in any of the five values regenerates the path.
		/// </summary>
		public void ChangeRandomLineLocation(string sLineName, double nXStart, double nYStart, double nXEnd, double nYEnd, double nRandomtivity)
		{
			int nIndex;
			nIndex = m_RandomLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;
			
			RandomLine rndrom = (RandomLine)m_RandomLines.GetByIndex(nIndex);
			if(rndrom.nXStart != nXStart || rndrom.nYStart != nYStart || rndrom.nXEnd != nXEnd || rndrom.nYEnd != nYEnd || rndrom.nRandomtivity != nRandomtivity)
			{
                rndrom.nXStart = nXStart;
                rndrom.nYStart = nYStart;
                rndrom.nXEnd = nXEnd;
                rndrom.nYEnd = nYEnd;
                rndrom.nRandomtivity = nRandomtivity;
                rndrom.oPoints = GenerateRandomCurvePointArray(rndrom);
				m_RandomLines.SetByIndex(nIndex, rndrom);
				Refresh();
			}
		}

		public void ChangeRandomLineLocationX(string sLineName, double nXStart, double nXEnd)
		{
			int nIndex;
			nIndex = m_RandomLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;
			
			RandomLine rndrom = (RandomLine)m_RandomLines.GetByIndex(nIndex);
            if (rndrom.nXStart != nXStart || rndrom.nXEnd != nXEnd)
			{
                rndrom.nXStart = nXStart;
                rndrom.nXEnd = nXEnd;
                rndrom.oPoints = GenerateRandomCurvePointArray(rndrom);
				m_RandomLines.SetByIndex(nIndex, rndrom);
				Refresh();
			}
		}
		
		public void ChangeRandomLineLocationY(string sLineName, double nYStart, double nYEnd)
		{
			int nIndex;
			nIndex = m_RandomLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;
			
			RandomLine rndrom = (RandomLine)m_RandomLines.GetByIndex(nIndex);
            if (rndrom.nYStart != nYStart || rndrom.nYEnd != nYEnd)
			{
                rndrom.nYStart = nYStart;
                rndrom.nYEnd = nYEnd;
                rndrom.oPoints = GenerateRandomCurvePointArray(rndrom);
				m_RandomLines.SetByIndex(nIndex, rndrom);
				Refresh();
			}
		}
		
		/// <summary>
		/// Caps the value at 1, as AddRandomLine does, before regenerating.
		/// </summary>
		public void ChangeRandomLineRandomtivity(string sLineName, double nRandomtivity)
		{
			int nIndex;
			nIndex = m_RandomLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;

			RandomLine rndrom = (RandomLine)m_RandomLines.GetByIndex(nIndex);
			if(rndrom.nRandomtivity != nRandomtivity)
			{
				rndrom.nRandomtivity = nRandomtivity;
				if(nRandomtivity > 1)
					rndrom.nRandomtivity = 1;
                rndrom.oPoints = GenerateRandomCurvePointArray(rndrom);
                m_RandomLines.SetByIndex(nIndex, rndrom);
				Refresh();
			}
		}
		
		/// <summary>
		/// Builds a new random path with the same settings, always repainting.
		/// </summary>
		public void RegenerateRandomLine(string sLineName)
		{
			int nIndex;
			nIndex = m_RandomLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;
			
			RandomLine rndrom = (RandomLine)m_RandomLines.GetByIndex(nIndex);
            rndrom.oPoints = GenerateRandomCurvePointArray(rndrom);
            m_RandomLines.SetByIndex(nIndex, rndrom);
            Refresh();
		}
		
		/// <summary>
		/// Walks one pixel at a time from the start's screen X, moving Y up or down by nRunSpeed
		/// per pixel and flipping direction after random runs. Only the start, each flip point and
		/// the end are kept, and DrawCurve smooths through them. A path wholly outside the X range
		/// gives an empty array, and randomness 0 gives a straight two-point segment.
		/// </summary>
		protected Point[] GenerateRandomCurvePointArray(RandomLine rLine)
		{
			ArrayList aPoints = new ArrayList();
            
            if(rLine.nXStart > m_nXRangeZeroTo)
				return (Point[])aPoints.ToArray(typeof(Point));
			if(rLine.nXEnd < m_nXRangeToZero)
				return (Point[])aPoints.ToArray(typeof(Point));
			
			int nXStartScreen = Convert.ToInt16(ConvertXActualToScreen(rLine.nXStart));
			int nXEndScreen = Convert.ToInt16(ConvertXActualToScreen(rLine.nXEnd));
			int nYStartScreen = Convert.ToInt16(ConvertYActualToScreen(rLine.nYStart));
			int nYEndScreen = Convert.ToInt16(ConvertYActualToScreen(rLine.nYEnd));

			if(rLine.nRandomtivity == 0)
			{
				// Add points to the collection in order to draw a straight line.
				Point oLineStartPoint = new Point(nXStartScreen, nYStartScreen);
				Point oEndPoint = new Point(nXEndScreen, nYEndScreen);
				aPoints.Add(oLineStartPoint);
				aPoints.Add(oEndPoint);
				return (Point[])aPoints.ToArray(typeof(Point));
			}
			
			// A new Random is made per call, so each regeneration gives a different path.
			Random nRandom = new Random();

			int nXLoc = nXStartScreen;
			double nYLoc = nYStartScreen;
			
			// nCounter is the longest run in pixels: (1 - randomness) times the screen width, at
			// least 1. For 200 px at randomness 0.5 it is 100, so runs last 10 to 99 px.
			int nCounter = Convert.ToInt16((1 - rLine.nRandomtivity) * (nXEndScreen - nXStartScreen));
			if(nCounter < 1)
				nCounter = 1;
			int nMove = 1;
			double nRunSpeed;
			// nRunSpeed is pixels of Y per pixel of X. If the Y change is smaller than a fifth of
			// the upper half of the plot, that fifth is spread over nCounter: with a 149 px half,
			// 149 / 5 = 29 in integer math and 29 / 100 gives 0.29. Otherwise the whole Y change
			// is spread over nCounter.
			if(Math.Abs(nYEndScreen - nYStartScreen) < (m_nAxisCrossY - m_nAxisEndY) / 5)
				nRunSpeed = (double)((m_nAxisCrossY - m_nAxisEndY) / 5) / nCounter * nMove;
			else
				nRunSpeed = ((double)Math.Abs(nYEndScreen - nYStartScreen) / nCounter) * nMove;
			// Screen X at which the next direction flip happens.
			int nRandomCounter = nRandom.Next(nCounter / 10, nCounter) + nXLoc;


			bool bIncrease = false;
			Point oStartPoint = new Point(nXLoc, (int)Math.Round(nYLoc));
			aPoints.Add(oStartPoint);
			
			while(nXLoc <= (nXEndScreen))
			{
				// Ends once the X distance left is no more than what is needed to reach the end Y
				// at nRunSpeed, less the randomness, then adds the exact end point; 20 px of Y
				// left at 0.5 px per step triggers about 40 px before the end.
				if(nXLoc > nXEndScreen - rLine.nRandomtivity - (Math.Abs(nYLoc-nYEndScreen) / nRunSpeed))
				{
					nXLoc = nXEndScreen;
					nYLoc = nYEndScreen;
					Point oEndPoint = new Point(nXLoc, (int)Math.Round(nYLoc));
					aPoints.Add(oEndPoint);
					break;
				}

				nXLoc = nXLoc + nMove;

				// Leaving the band between the plot top and the X axis forces an immediate flip,
				// which turns the path back.
				if(nYLoc < m_nAxisEndY || nYLoc > m_nAxisCrossY)
					nRandomCounter = nXLoc;

				if(nRandomCounter <= nXLoc)
				{
					nRandomCounter = nRandom.Next(nCounter / 10, nCounter) + nXLoc;
					bIncrease = !bIncrease;
					Point nPoint = new Point(nXLoc, (int)Math.Round(nYLoc));
					aPoints.Add(nPoint);
				}
			
				if(bIncrease)
				{
					nYLoc = nYLoc + nRunSpeed;
				}
				else
				{
					nYLoc = nYLoc - nRunSpeed;
				}

			}

			return (Point[])aPoints.ToArray(typeof(Point));
		}

		/// <summary>Add an Equation Line</summary>
		public void AddEquationLine(string sLabelName, double nXStart, double nXEnd, EquationLineFunction oEquation, Pen oPen)
		{
			EquationLine eqLine;
			eqLine = new EquationLine();
			eqLine.nXStart = nXStart;
			// Start and end are clamped so sampling stays within the plotted X range.
			if(nXStart < m_nXRangeToZero)
				eqLine.nXStart = m_nXRangeToZero;
			eqLine.nXEnd = nXEnd;
			if(nXEnd > m_nXRangeZeroTo)
				eqLine.nXEnd = m_nXRangeZeroTo;
			eqLine.oEquation = oEquation;
			eqLine.oPen = oPen;
			eqLine.oPoints = GenerateEquationCurvePointArray(eqLine);
			m_EquationLines.Add(sLabelName, eqLine);
			Refresh();
		}

		/// <summary>Add an Equation Line</summary>
		public void AddConvertedEquationLine(string sLabelName, double nXStart, double nXEnd, EquationLineFunction oEquation, ConversionLineFunction oConversion, Pen oPen)
		{
			EquationLine eqLine;
			eqLine = new EquationLine();
			eqLine.nXStart = nXStart;
			if(nXStart < m_nXRangeToZero)
				eqLine.nXStart = m_nXRangeToZero;
			eqLine.nXEnd = nXEnd;
			if(nXEnd > m_nXRangeZeroTo)
				eqLine.nXEnd = m_nXRangeZeroTo;
			eqLine.oEquation = oEquation;
			eqLine.oPen = oPen;
			eqLine.oConversion = oConversion;
			eqLine.oPoints = GenerateEquationCurvePointArray(eqLine);
			m_EquationLines.Add(sLabelName, eqLine);
			Refresh();
        }
		
		/// <summary>
		/// Always regenerates the points and repaints, with no check for change.
		/// </summary>
		public void ChangeEquationLineEquation(string sLineName, EquationLineFunction oEquation)
		{
			int nIndex;
			nIndex = m_EquationLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;

            EquationLine eqLine = (EquationLine)m_EquationLines.GetByIndex(nIndex);
            eqLine.oEquation = oEquation;
            eqLine.oPoints = GenerateEquationCurvePointArray(eqLine);
            m_EquationLines.SetByIndex(nIndex, eqLine);
            Refresh();
		}

		/// <summary>
		/// The new bounds are stored as given, without the clamping done by the add methods;
		/// generation still returns nothing when the span lies wholly outside the range.
		/// </summary>
		public void ChangeEquationLineLocationX(string sLineName, double nXStart, double nXEnd)
		{
			int nIndex;
			nIndex = m_EquationLines.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;
			
            EquationLine eqLine = (EquationLine)m_EquationLines.GetByIndex(nIndex);
            eqLine.nXStart = nXStart;
            eqLine.nXEnd = nXEnd;
            eqLine.oPoints = GenerateEquationCurvePointArray(eqLine);
            m_EquationLines.SetByIndex(nIndex, eqLine);
            Refresh();
		}

		/// <summary>
		/// Samples the equation at screen X steps across the line's span and returns the screen
		/// points that came out valid. With a conversion, the point is computed in data terms,
		/// converted, and then mapped to the screen; without one, only Y comes from the equation.
		/// </summary>
		protected Point[] GenerateEquationCurvePointArray(EquationLine eLine)
		{
			ArrayList oPoints = new ArrayList();
			
			if(eLine.nXStart > m_nXRangeZeroTo)
				return (Point[])oPoints.ToArray(typeof(Point));
			if(eLine.nXEnd < m_nXRangeToZero)
				return (Point[])oPoints.ToArray(typeof(Point));
			
			int nXStartScreen = -1;
			int nXEndScreen = -1;
			double dXStartScreen = -1;
			double dXEndScreen = -1;
			try	
			{
				// If a conversion throws here, the values not yet set keep their -1 defaults.
				nXStartScreen = Convert.ToInt16(Math.Round(ConvertXActualToScreen(eLine.nXStart)));
				nXEndScreen = Convert.ToInt16(Math.Round(ConvertXActualToScreen(eLine.nXEnd)));
				dXStartScreen = ConvertXActualToScreen(eLine.nXStart);
				dXEndScreen = ConvertXActualToScreen(eLine.nXEnd);
			}
			catch(Exception)
			{
			}

			double dXScreen = dXStartScreen;
			// Step in screen pixels, about one sample per pixel: from 100.0 to 200.0 px it is 100
			// / 101, about 0.99. Steps below 0.0001, negative ones included, fall back to 0.1.
			double dSteps = (dXEndScreen - dXStartScreen) / (nXEndScreen - nXStartScreen + 1);
			if(dSteps < 0.0001)
				dSteps = 0.1;
			while(dXScreen - dXEndScreen < 0.0001)
			{
				try
				{
                    // The data X is rounded to 8 decimals before the equation and conversion see
                    // it.
                    double dXActual = Math.Round(ConvertXScreenToActual(dXScreen), 8);
                    PointD converted;
					if(eLine.oConversion != null)
					{
                        converted = new PointD(dXActual, Math.Round(eLine.oEquation(dXActual), 8));
                        converted = eLine.oConversion(converted);
                        converted.X = ConvertXActualToScreen(converted.X);
                        converted.Y = ConvertYActualToScreen(converted.Y);
                    }
					else
                    {
                        // Without a conversion, the sampled screen X is kept as is.
                        converted = new PointD(dXScreen, ConvertYActualToScreen(eLine.oEquation(ConvertXScreenToActual(dXScreen))));
                    }

					// Points rejected by PointD.IsValid, and points whose equation or conversion
					// throws, are left out, so the curve joins the points that remain.
					if( converted.IsValid() )
						oPoints.Add(converted.ToPoint());
				}
				catch(Exception)
				{
				}
				dXScreen = dXScreen + dSteps;
			}

			return (Point[])oPoints.ToArray(typeof(Point));
		}
		
		/// <summary>
		/// Converts the caller's array in place from data to rounded screen coordinates, so that
		/// array holds screen values afterwards; the default tension of 0.4 matches the other curve
		/// kinds.
		/// </summary>
		public void AddPointsCurve(string sLabelName, PointF[] oPoints, Pen oPen)
		{
			PointsCurve pCurve;
			pCurve = new PointsCurve();
			
			// Convert.ToInt16 bounds these values to the Int16 range, as elsewhere.
			for(int nCounter = 0; nCounter < oPoints.Length; nCounter++)
			{
				oPoints[nCounter].X = (float)Convert.ToInt16(ConvertXActualToScreen(oPoints[nCounter].X));
				oPoints[nCounter].Y = (float)Convert.ToInt16(ConvertYActualToScreen(oPoints[nCounter].Y));
			}
			
            pCurve.oPoints = oPoints;
			pCurve.oPen = oPen;
			pCurve.fTension = 0.4f;
			m_PointsCurve.Add(sLabelName, pCurve);
			Refresh();
		}
		
		/// <summary>Pass a PointsCurve value with fTension equals 0.0F will lead to linear line.</summary>
		public void AddPointsCurve(string sLabelName, PointF[] oPoints, float fTension, Pen oPen)
		{
			PointsCurve pCurve;
			pCurve = new PointsCurve();
			
			for(int nCounter = 0; nCounter < oPoints.Length; nCounter++)
			{
				oPoints[nCounter].X = (float)Convert.ToInt16(ConvertXActualToScreen(oPoints[nCounter].X));
				oPoints[nCounter].Y = (float)Convert.ToInt16(ConvertYActualToScreen(oPoints[nCounter].Y));
			}
			
            pCurve.oPoints = oPoints;
			pCurve.oPen = oPen;
			pCurve.fTension = fTension;
			m_PointsCurve.Add(sLabelName, pCurve);
			Refresh();
		}
		
		/// <summary>
		/// Converts the new array in place, then stores it and repaints when it is a different
		/// array object from the stored one.
		/// </summary>
		public void ChangePointsCurve(string sLineName, PointF[] oPoints)
		{
			int nIndex;
			nIndex = m_PointsCurve.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;

            PointsCurve pCurve = (PointsCurve)m_PointsCurve.GetByIndex(nIndex);

			for(int nCounter = 0; nCounter < oPoints.Length; nCounter++)
			{
				oPoints[nCounter].X = (float)Convert.ToInt16(ConvertXActualToScreen(oPoints[nCounter].X));
				oPoints[nCounter].Y = (float)Convert.ToInt16(ConvertYActualToScreen(oPoints[nCounter].Y));
			}
            
            // This compares array references, not contents.
            if (pCurve.oPoints != oPoints)
			{
                pCurve.oPoints = oPoints;
				m_PointsCurve.SetByIndex(nIndex, pCurve);
				Refresh();
			}
		}
		
		/// <summary>
		/// Corners stay in data coordinates; the screen height is positive only when nYUpperLeft is
		/// above nYLowerRight in data terms.
		/// </summary>
		public void AddShadedRegion(string sLabelName, float nXUpperLeft, float nYUpperLeft, float nXLowerRight, float nYLowerRight, Brush oBrush)
		{
        	ShadedRegion rShaded;
			rShaded = new ShadedRegion();
			rShaded.oBrush = oBrush;
			rShaded.nXUpperLeft = nXUpperLeft;
			rShaded.nYUpperLeft = nYUpperLeft;
			rShaded.nXLowerRight = nXLowerRight;
			rShaded.nYLowerRight = nYLowerRight;
			m_ShadedRegion.Add(sLabelName, rShaded);
			Refresh();
		}

		public void ChangeShadedRegionLocation(string sLineName, float nXUpperLeft, float nYUpperLeft, float nXLowerRight, float nYLowerRight)
		{
			int nIndex;
			nIndex = m_ShadedRegion.IndexOfKey(sLineName);
			if(nIndex < 0)
				return;
			
            ShadedRegion rShaded = (ShadedRegion)m_ShadedRegion.GetByIndex(nIndex);
            if (rShaded.nXUpperLeft != nXUpperLeft || rShaded.nYUpperLeft != nYUpperLeft || rShaded.nXLowerRight != nXLowerRight || rShaded.nYLowerRight != nYLowerRight)
			{
                rShaded.nXUpperLeft = nXUpperLeft;
                rShaded.nYUpperLeft = nYUpperLeft;
                rShaded.nXLowerRight = nXLowerRight;
                rShaded.nYLowerRight = nYLowerRight;
                m_ShadedRegion.SetByIndex(nIndex, rShaded);
                Refresh();
			}
		}
		
		/// <summary>
		/// Stores the anchor in data coordinates; visibility and position are decided in each
		/// OnPaint.
		/// </summary>
		public void AddArrowLabel(string sLabelName, float nX, float nY, string sLabel, bool bShowLabel, Pen oArrowPen, Brush oLabelBrush)
		{
			ArrowLabel aLabel;
			aLabel = new ArrowLabel();
			aLabel.nX = nX;
			aLabel.nY = nY;
			aLabel.sLabel = sLabel;
			aLabel.oArrowPen = oArrowPen;
			aLabel.oLabelBrush = oLabelBrush;
			aLabel.bShowLabel = bShowLabel;
			m_ArrowLabel.Add(sLabelName, aLabel);
			Refresh();
		}

		/// <summary>
		/// Repaints only when the anchor actually moves.
		/// </summary>
		public void ChangeArrowLabelLocation(string sLabelName, float nX, float nY)
		{
			int nIndex;
			nIndex = m_ArrowLabel.IndexOfKey(sLabelName);
			if(nIndex < 0)
				return;
			
			ArrowLabel aLabel = (ArrowLabel)m_ArrowLabel.GetByIndex(nIndex);
			if(aLabel.nX != nX || aLabel.nY != nY)
			{
				aLabel.nX = nX;
				aLabel.nY = nY;
				m_ArrowLabel.SetByIndex(nIndex, aLabel);
				Refresh();
			}
		}
		
		public void ChangeArrowLabelShowLabel(string sLabelName, bool bShowLabel)
		{
			int nIndex;
			nIndex = m_ArrowLabel.IndexOfKey(sLabelName);
			if(nIndex < 0)
				return;
			
			ArrowLabel aLabel = (ArrowLabel)m_ArrowLabel.GetByIndex(nIndex);
			if(aLabel.bShowLabel != bShowLabel)
			{
				aLabel.bShowLabel = bShowLabel;
				m_ArrowLabel.SetByIndex(nIndex, aLabel);
				Refresh();
			}
		}		
	
		/// <summary>
		/// Maps data X to screen X. Non-negative values scale across CrossX..EndX: with CrossX 112,
		/// EndX 375 and a range of 30, X = 15 gives 112 + 0.5 x 263 = 243.5. Negative values scale
		/// across StartX..CrossX by the negative range: X = -5 with range -10 gives 112 - 0.5 x 87
		/// = 68.5.
		/// </summary>
		protected double ConvertXActualToScreen(double dActual)
		{
			if(dActual < 0)
			{
				if(m_nXRangeToZero <= double.MinValue)
					return (m_nAxisCrossX - dActual / m_nXRangeZeroTo * (m_nAxisCrossX - m_nAxisStartX));
				else
					return (m_nAxisCrossX - dActual / m_nXRangeToZero * (m_nAxisCrossX - m_nAxisStartX));
			}
			else
			{
				return (m_nAxisCrossX + dActual / m_nXRangeZeroTo * (m_nAxisEndX - m_nAxisCrossX));
			}
		}

		/// <summary>
		/// Larger data Y gives smaller screen Y. With CrossY 200, EndY 51 and a range of 15, Y = 15
		/// maps to 51, the top, and Y = 7.5 maps to 125.5.
		/// </summary>
		protected double ConvertYActualToScreen(double dActual)
		{
			if(dActual < 0)
			{
				if(m_nYRangeToZero <= double.MinValue)
					return (m_nAxisCrossY + dActual / m_nYRangeZeroTo * (m_nAxisStartY - m_nAxisCrossY));
				else
					return (m_nAxisCrossY + dActual / m_nYRangeToZero * (m_nAxisStartY - m_nAxisCrossY));
			}
			else
			{
				return (m_nAxisCrossY - dActual / m_nYRangeZeroTo * (m_nAxisCrossY - m_nAxisEndY));
			}
		}

		/// <summary>
		/// Inverse of ConvertXActualToScreen: in the same layout, screen 243.5 maps back to 15 and
		/// 68.5 to -5.
		/// </summary>
		protected double ConvertXScreenToActual(double dScreen)
		{
			if(dScreen < m_nAxisCrossX)
				return (m_nAxisCrossX - dScreen) / (m_nAxisCrossX - m_nAxisStartX) * m_nXRangeToZero;
			else
				return (dScreen - m_nAxisCrossX) / (m_nAxisEndX - m_nAxisCrossX) * m_nXRangeZeroTo;
		}
		
		protected double ConvertYScreenToActual(double dScreen)
		{
			if(dScreen < m_nAxisCrossY)
				return (dScreen - m_nAxisCrossY) / (m_nAxisStartY - m_nAxisCrossY) * m_nYRangeZeroTo;
			else
				return (m_nAxisCrossY - dScreen) / (m_nAxisCrossY - m_nAxisEndY) * m_nYRangeZeroTo;
		}
		
		/// <summary>
		/// Empties every element list and repaints, keeping the axis ranges, labels, colours and
		/// layout.
		/// </summary>
		public void ClearGraph()
		{
			m_HorizontalLines.Clear();
			m_VerticalLines.Clear();
			m_RangeLabelXAxis.Clear();
			m_RandomLines.Clear();
			m_EquationLines.Clear();
			m_PointsCurve.Clear();
			m_ShadedRegion.Clear();
			m_ArrowLabel.Clear();
			Refresh();
		}

		#region Properties

		/// <summary>Label X Axis</summary>
		[
		    Browsable(true),
		    DefaultValue("Time"),
		    Description("Label for the X Axis"),
		    Category("Axis"),
			Localizable(true),
		    MergableProperty(true)
		]
		public string XAxisLabel
		{
			get 
			{
				return m_sXAxisLabel;
			}
			// Setting does not repaint; the new text shows on the next paint.
			set 
			{
				m_sXAxisLabel = value;
			}
		}

		/// <summary>Label Y Axis</summary>
		[
		    Browsable(true),
		    DefaultValue("Speed"),
		    Description("Label for the Y Axis"),
		    Category("Axis"),
			Localizable(true),
		    MergableProperty(true)
		]
		public string YAxisLabel
		{
			get 
			{
				return m_sYAxisLabel;
			}
			set 
			{
				m_sYAxisLabel = value;
			}
		}
	
		/// <summary>X Axis Color</summary>		
		[
		    Browsable(true),
		    Description("Color for the X Axis"),
		    Category("Axis"),
		    MergableProperty(true)
		]
		public Color XAxisColor
		{
			get 
			{
				return m_oXAxisColor;
			}
			// Read when the axis pens are created in each paint; setting does not repaint.
			set 
			{
				m_oXAxisColor = value;
			}
		}

		/// <summary>Y Axis Color</summary>
		[
			Browsable(true),
			Description("Color for the Y Axis"),
			Category("Axis"),
			MergableProperty(true)
		]
		public Color YAxisColor
		{
			get 
			{
				return m_oYAxisColor;
			}
			set 
			{
				m_oYAxisColor = value;
			}
		}
	
		/// <summary>X Axis Thickness</summary>
		[
		    Browsable(true),
		    DefaultValue(3),
		    Description("Thickness for the X Axis"),
		    Category("Axis"),
		    MergableProperty(true)
		]
		public int XAxisThickness
		{
			get 
			{
				return m_nXAxisThickness;
			}
			set 
			{
				m_nXAxisThickness = value;
			}
		}

		/// <summary>Y Axis Thickness</summary>
		[
		    Browsable(true),
		    DefaultValue(3),
		    Description("Thickness for the Y Axis"),
		    Category("Axis"),
		    MergableProperty(true)
		]
		public int YAxisThickness
		{
			get 
			{
				return m_nYAxisThickness;
			}
			set 
			{
				m_nYAxisThickness = value;
			}
		}

		/// <summary>X Axis Range from 0 to a value</summary>
		[
		    DefaultValue(20),
		    Description("Range of 0 to ? for the X Axis"),
		    Category("Axis"),
		    MergableProperty(true)
		]
		public double XAxisRangeZeroTo
		{
			get 
			{
				return m_nXRangeZeroTo;
			}
			// Only a positive value that differs is taken, and others are ignored without notice.
			// RefreshLayout recomputes the frame but does not repaint or regenerate stored curve
			// points, so set ranges before adding curves.
			set 
			{
				if( (value > 0.0) && (m_nXRangeZeroTo != value) )
				{
					m_nXRangeZeroTo = value;
					RefreshLayout();
				}
			}
		}

		/// <summary>Y Axis Range from 0 to a value</summary>
		[
		    DefaultValue(20),
		    Description("Range of 0 to ? for the Y Axis"),
		    Category("Axis"),
		    MergableProperty(true)
		]
		public double YAxisRangeZeroTo
		{
			get 
			{
				return m_nYRangeZeroTo;
			}
			// Same rule as XAxisRangeZeroTo for the positive Y half.
			set 
			{
				if( value > 0.0 && m_nYRangeZeroTo != value )
				{
					m_nYRangeZeroTo = value;
					RefreshLayout();
				}
			}
		}
	
		/// <summary>X Axis Range from a value to 0</summary>
		[
		    DefaultValue(0),
		    Description("Range of ? to 0 for the X Axis"),
		    Category("Axis"),
		    MergableProperty(true)
		]
		public double XAxisRangeToZero
		{
			get 
			{
				return m_nXRangeToZero;
			}
			// Accepts only zero or negative values that differ, then recomputes the layout.
			set 
			{
				if( value <= 0.0 && m_nXRangeToZero != value )
				{
					m_nXRangeToZero = value;
					RefreshLayout();
				}
			}
		}

		/// <summary>Y Axis Range from a value to 0</summary>
		[
		    DefaultValue(0),
		    Description("Range of ? to 0 for the Y Axis"),
		    Category("Axis"),
		    MergableProperty(true)
		]
		public double YAxisRangeToZero
		{
			get 
			{
				return m_nYRangeToZero;
			}
			// Same rule as XAxisRangeToZero for the negative Y half.
			set 
			{
				if( value <= 0.0 && m_nYRangeToZero != value )
				{
					m_nYRangeToZero = value;
					RefreshLayout();
				}
			}
		}
			
		public bool ShowGraph
		{
			get 
			{
				return m_bShowGraph;
			}
			// Setting does not repaint; the change shows on the next paint.
			set 
			{
				m_bShowGraph = value;
			}
		}

		public bool ShowAxisNumbers
		{
			get 
			{
				return m_bShowAxisNumbers;
			}
			// Toggles the range end values printed beside the axes on the next paint.
			set 
			{
				m_bShowAxisNumbers = value;
			}
		}
		#endregion
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Releases the designer container only on explicit disposal; pens and brushes handed
			// in by callers are left to them.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion
    }
}
