using System;
using System.Collections;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace SylaTec
{
	/// <summary>
	/// This control displays several Icons
	/// Icons are identified by their index, returned by the static Index_ properties
	/// 
	/// Each Icon can have one int of associated parameters
	/// </summary>
	public class IconLogicControl : Control
	{
		/// <summary>
		/// One entry in IconInfo: which drawing delegate to use and an int of options passed to it.
		/// </summary>
		public class IconParameters
		{
			public int IconIndex;
			public int Options;

			public IconParameters(int Index, int option)
			{
				IconIndex = Index;
				Options = option;
			}
		}

		

		#region Icon Type Indicies
		/// <summary>
		/// These indices must match the order delegates are added in the constructor, since OnPaint
		/// uses IconIndex to pick from that list.
		/// </summary>
		private static int m_timeIndex = 0;
		private static int m_conjugateIndex = 1;
		private static int m_logicInIndex = 2;
		private static int m_jumpToIndex = 3;
		private static int m_stopIndex = 4;
		private static int m_arrowIndex = 5;
		private static int m_lineIndex = 6;
		private static int m_emptyIndex = 7;
		#endregion

		#region Icon Scaling Constant
		/// <summary>
		/// Icons are drawn this much taller than the font, e.g. a 16 pixel font gives 18 pixel
		/// icons.
		/// </summary>
		public const double m_ScaleUp = 1.125;
		#endregion

		// Delegate pointer wrapper for drawing functions
		protected delegate Point m_Delegate(Graphics g, int options, bool measure, Point start_point);

		/// <summary>
		/// Indexed by IconParameters.IconIndex; an index past the end throws during painting.
		/// </summary>
		protected ArrayList	m_DelegateArrayList = new ArrayList();
		protected ArrayList	m_IconInfo = new ArrayList();
		protected string [] m_ConjText = new string[] {My.Resources.WizardControlsResource.@and, My.Resources.WizardControlsResource.@or};
		#region conjunction index and mask
		[Browsable(false)]
		public const int UseAnd = 0;
		[Browsable(false)]
		public const int UseOr = 1;
		#endregion
		#region logic color and color index
		protected Color[] m_LogicInColor = {Color.LightBlue, Color.LightGreen};
		#endregion
		#region logic in index and mask
		[Browsable(false)]
		public const int UseLogic1 = 0;
		[Browsable(false)]
		public const int UseLogic2 = 1;
		/// <summary>
		/// Bit 0 of the options picks logic input 1 or 2; bit 1 picks true or false. E.g. options 3
		/// is input 2, true.
		/// </summary>
		protected const int WhichLogicMask = 1;
		[Browsable(false)]
		public const int UseLogicFalse = 0;
		[Browsable(false)]
		public const int UseLogicTrue = 2;
		protected const int TFLogicMask = 2;
		#endregion
		/// <summary>
		/// Left at zero until the first paint measures a space; measurements before then leave no
		/// gap between icons.
		/// </summary>
		protected double m_BufferWidth;	// The size of a space character
		private SolidBrush m_drawBrush; // The pen and "paintbrush" for drawing on this control
		private Pen m_drawPen; 
		protected bool m_CenterJustify; // justification of control
		protected bool m_LockedHeight;	 // whether height is based on font size or not
		private System.ComponentModel.Container components;

		[Browsable(false)]
		public ArrayList IconInfo
		{
			get
			{
				return m_IconInfo;
			}
			set
			{
				// Null or a list with any entry that is not exactly IconParameters is ignored, and
				// the old list stays.
				if(value == null)
					return;
				for(int i=0; i < value.Count; i++)
				{
					if(value[i].GetType() != typeof(IconParameters))
						return;
				}
				m_IconInfo = value;
				Invalidate();
			}
		}

		[Category("IconLogic"),Browsable(true), Description("whether to center justify the icons in this control"), DefaultValue(false)]
		public bool CenterJustify
		{
			get
			{
				return m_CenterJustify;
			}
			set
			{
				m_CenterJustify = value;
				Invalidate();
			}
		}


		[Browsable(true), Category("IconLogic"), Description("whether the control can grow with text size"), DefaultValue(false)]
		public bool LockedHeight
		{
			get
			{
				return m_LockedHeight;
			}
			set
			{
				m_LockedHeight = value;
				// An unlocked control keeps its height tied to the font, e.g. 13 * 1.125 + 1 gives
				// 15.
				if(!m_LockedHeight)
					Height = (int)(this.Font.Height * m_ScaleUp + 1);
				Invalidate();
			}
		}
 
		public IconLogicControl()
		{
			// This call is required by the Windows Form Designer.
			InitializeComponent();

			// Setup the form so that resizing the form
			// will invalidate the entire client rectangle
			// this will force a call to OnPaint for example
			this.SetStyle(ControlStyles.UserPaint|
					  ControlStyles.ResizeRedraw |
					  ControlStyles.AllPaintingInWmPaint | 
					  ControlStyles.DoubleBuffer, true);	

			// Create the pen and brush for drawing the icons
			m_drawBrush = new SolidBrush(Color.Black);
			m_drawPen = new Pen(m_drawBrush, 0);

			// Add delegates to the controller object
			// these delegates represent all the possible icons
			// that can be drawn on this control (hopefully)
			m_DelegateArrayList.Add(new m_Delegate(this.DrawTime));
			// The order of these delegates must match the Index_ values.
			m_DelegateArrayList.Add(new m_Delegate(this.DrawConjugate));
			m_DelegateArrayList.Add(new m_Delegate(this.DrawLogicIn));
			m_DelegateArrayList.Add(new m_Delegate(this.DrawJumpTo));
			m_DelegateArrayList.Add(new m_Delegate(this.DrawStop));
			m_DelegateArrayList.Add(new m_Delegate(this.DrawArrow));
			m_DelegateArrayList.Add(new m_Delegate(this.DrawLine));
			m_DelegateArrayList.Add(new m_Delegate(this.DrawEmpty));

			// if necessary, set the height of the control
			// based on the current font size used for this control
			if(!m_LockedHeight)
				Height = (int)(this.Font.Height * m_ScaleUp + 1);
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				// The shared brush and pen are disposed here, so they must not be used after this.
				m_drawBrush.Dispose();
				m_drawPen.Dispose();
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
			this.Name = "IconLogicControl";
			this.Size = new System.Drawing.Size(96, 32);
			this.FontChanged += new System.EventHandler(this.IconLogicControl_FontChanged);

		}
		#endregion

		protected override void OnPaint(PaintEventArgs pe)
		{
			// Call the delegates to do the painting
			Graphics g = pe.Graphics;
			// The space width is needed for icon spacing before any drawing or measuring.
			if(m_BufferWidth == 0)
				m_BufferWidth = g.MeasureString(" ", this.Font).Width;
			Rectangle r = this.ClientRectangle;
			int t;
			IconParameters iParam;
			Point start_point = new Point(0, 0);

			// center the icons in this control
			if(m_CenterJustify)
			{
				// get the size of the icon sequence
				for(t=0;t<m_IconInfo.Count;t++)
				{
					iParam = (IconParameters)(m_IconInfo[t]);
					// In measure mode each delegate only moves the point along, so the sum gives
					// the total width.
					start_point = ((m_Delegate)(m_DelegateArrayList[iParam.IconIndex]))(g, iParam.Options, true, start_point);
				}
				// compute the beginning of the icon sequence
				start_point.X -= (int)m_BufferWidth;
				// E.g. a 200 wide control with a 100 wide sequence starts at 100 - 50 = 50.
				start_point.X = (r.Width / 2) - (start_point.X / 2);
			}
			else
				start_point.X = r.Left;

			start_point.Y = r.Top; // all icons start at top of control

			// draw the icon sequence
			for(t=0;t<m_IconInfo.Count;t++)
			{
				iParam = (IconParameters)(m_IconInfo[t]);
				start_point = ((m_Delegate)(m_DelegateArrayList[iParam.IconIndex]))(g, iParam.Options, false, start_point);
			}

			base.OnPaint (pe);
		}

		/// <summary>
		/// Keeps the height tracking the font when it changes after construction.
		/// </summary>
		private void IconLogicControl_FontChanged(object sender, System.EventArgs e)
		{
			if(!m_LockedHeight)
				Height = (int)(this.Font.Height * m_ScaleUp + 1);
		}

		#region Time Icon
		[Browsable(false)]
		public static int Index_Time
		{
			get
			{
				return m_timeIndex;
			}
		}

		// This is the function that actually does the drawing of the time icon

        protected Point DrawTime(System.Drawing.Graphics g, int options, bool measure, Point start_point)
		{
			// logic to determine width of icon
			Point ret_point = start_point;
			double fontHeight = (double)(Font.Height*m_ScaleUp);
			// The icon is a square of the scaled font height plus a space of padding.
			ret_point.X += (int)(fontHeight + m_BufferWidth);

			// if just measuring, return size we need and get out
			if(measure)
				return ret_point;

			// draw the clock face
			m_drawBrush.Color = Color.White;
			g.FillEllipse (m_drawBrush, start_point.X, start_point.Y, (int)fontHeight, (int)fontHeight);
			m_drawBrush.Color = Color.Black;
			g.DrawEllipse (m_drawPen, start_point.X, start_point.Y, (int)fontHeight, (int)fontHeight);

			// draw the clock hands
			g.DrawLine(m_drawPen, (int)(start_point.X + fontHeight/2), (int)(start_point.Y + fontHeight/2), (int)(start_point.X + fontHeight/2), start_point.Y + 2);
			// Hour hand points right, reaching three quarters of the way across.
			g.DrawLine(m_drawPen, (int)(start_point.X + fontHeight/2), (int)(start_point.Y + fontHeight/2), (int)(start_point.X + fontHeight*3/4), (int)(start_point.Y + fontHeight/2));
			
			return ret_point;
		
		}
		#endregion

		#region Conjugate Icon
		[Browsable(false)]
		public static int Index_Conjugate
		{
			get
			{
				return m_conjugateIndex;
			}
			set
			{
			}
		}

		[Browsable(true), Category("IconLogic"), Localizable(true), DefaultValue("and"), Description("Combinatorial logic string for logical \"and\""),MergableProperty(true)]
		public string AndText
		{
			get
			{
				return m_ConjText[(int)UseAnd];
			}
			set
			{
				m_ConjText[(int)UseAnd] = value;
				Invalidate();
			}
		}
		[Browsable(true), Category("IconLogic"), Localizable(true), DefaultValue("or"), Description("Combinatorial logic string for logical \"or\""),MergableProperty(true)]
		public string OrText
		{
			get
			{
				return m_ConjText[(int)UseOr];
			}
			set
			{
				m_ConjText[(int)UseOr] = value;
				Invalidate();
			}
		}

        protected Point DrawConjugate(System.Drawing.Graphics g, int options, bool measure, Point start_point)
		{
			// logic to determine width of icon
			Point ret_point = start_point;
			// Only bit 0 of the options is used, so any value picks "and" or "or".
			SizeF textSize = g.MeasureString(this.m_ConjText[options & 1], this.Font); 
			ret_point.X += (int)(textSize.Width + m_BufferWidth);

			// if just measuring, return size we need and get out
			if(measure)
				return ret_point;

			// print text
			g.DrawString(m_ConjText[options & 1],
				Font,
				m_drawBrush,
				start_point);

			return ret_point;
		}
		#endregion

		#region logical input icons
		[Browsable(false)]
		public static int Index_LogicIn
		{
			get
			{
				return m_logicInIndex;
			}
			set
			{
			}
		}
		[Browsable(true), Category("IconLogic"), Localizable(true), Description("Color for Logic In 1"), DefaultValue(typeof(Color), "LightBlue"), MergableProperty(true)]
		public Color LogicIn_1_Color
		{
			get
			{
				return m_LogicInColor[(int)UseLogic1];
			}
			set
			{
				m_LogicInColor[(int)UseLogic1] = value;
				Invalidate();
			}
		}

		[Browsable(true), Category("IconLogic"), Localizable(true), Description("Color for Logic In 2"), DefaultValue(typeof(Color), "LightGreen"), MergableProperty(true)]
		public Color LogicIn_2_Color
		{
			get
			{
				return m_LogicInColor[(int)UseLogic2];
			}
			set
			{
				m_LogicInColor[(int)UseLogic2] = value;
				Invalidate();
			}
		}

		// This is the function that actually does the drawing of the logic in icon
        protected Point DrawLogicIn(System.Drawing.Graphics g, int options, bool measure, Point start_point)
		{
			Point ret_point = start_point;
			int fontHeight = (int)(Font.Height*m_ScaleUp);
			ret_point.X += (int)(fontHeight + m_BufferWidth);

			if(measure)

				return ret_point;

			// draw the outlined
			m_drawBrush.Color = m_LogicInColor[options & WhichLogicMask];
			g.FillEllipse(m_drawBrush, start_point.X, start_point.Y, fontHeight, fontHeight);
			m_drawBrush.Color = Color.Black;
			Point temPoint = start_point;
            // The label is 1 or 2, from the low option bit.
            string logicString = Convert.ToString((options & WhichLogicMask) + 1, 10);
			SizeF textSize = g.MeasureString(logicString, Font);			
			// Centers the label inside the circle, for any font size.
			temPoint.X += (int)(fontHeight-textSize.Width)/2;
			temPoint.Y += (int)(fontHeight-textSize.Height)/2;
            g.DrawString(logicString, Font, m_drawBrush, temPoint);

			// draw as TRUE or FALSE
			if(((int)options & TFLogicMask) == (int)UseLogicFalse)
			{
				m_drawPen.Width = 2;
				g.DrawLine(m_drawPen, start_point.X, start_point.Y + fontHeight, 
					start_point.X + fontHeight, start_point.Y);
				// Width goes back to 0 because the pen is shared by all icons.
				m_drawPen.Width = 0;
			}

			return ret_point;
		}
		#endregion

		#region Jump To Icon
		[Browsable(false)]
		public static int Index_JumpTo
		{
			get
			{
				return m_jumpToIndex;
			}
			set
			{
			}
		}

		// This is the function that actually does the drawing of the text
        protected Point DrawJumpTo(System.Drawing.Graphics g, int options, bool measure, Point start_point)
		{
			// logic to determine text
			string textMessage = options.ToString();

			SizeF textSize = g.MeasureString(textMessage, Font); 
			int textWidth=(int)textSize.Width;
			Point ret_point = start_point;
			ret_point.X += (int)(textWidth + m_BufferWidth);

			// if just measuring, return size we need and get out
			if(measure)
				return ret_point;

			// print text
			g.DrawString(textMessage,
				Font,
				m_drawBrush,
				start_point);

			return ret_point;
		}
		#endregion

		#region Stop Icon
		[Browsable(false)]
		public static int Index_Stop
		{
			get
			{
				return m_stopIndex;
			}
			set
			{
			}
		}

       protected Point DrawStop(System.Drawing.Graphics g, int options, bool measure, Point start_point)
		{
			Point ret_point = start_point;
			
			// Options 0 draws the red pill sign; any other value draws the outlined
			// rounded-rectangle form.
			if(options == 0)
			{
				int fontHeight = (int)(m_ScaleUp*Font.Height);
				// The pill is 8 / 5.5 times the height; rectWidth is the extra beyond one circle,
				// e.g. 11 high gives 16 - 11 = 5.
				double rectWidth = ((double)fontHeight * 8 / 5.5) - (double)fontHeight;
				// logic to determine width of icon
				ret_point.X += (int)(fontHeight + rectWidth + m_BufferWidth);

				// if just measuring, return size we need and get out
				if(measure)
					return ret_point;

				// draw the outlined
				m_drawBrush.Color = Color.Red;
				g.FillEllipse(m_drawBrush, start_point.X, start_point.Y, fontHeight, fontHeight);
				g.FillRectangle(m_drawBrush, start_point.X + (fontHeight / 2), start_point.Y, (int)(rectWidth), fontHeight);
				g.FillEllipse(m_drawBrush, start_point.X + (int)rectWidth, start_point.Y, fontHeight, fontHeight);

				m_drawPen.Width = (float)((double)fontHeight/ 8);
				m_drawPen.Color = Color.White;

				// A white ring 0.6 of the height across, centered on the pill, with half the pen
				// width inset.
				g.DrawEllipse(m_drawPen, (int)(start_point.X + fontHeight / 2 + rectWidth / 2 - (double)fontHeight * .6 / 2 + m_drawPen.Width / 2),
					(int)(start_point.Y + fontHeight / 2 - (double)fontHeight * .6 / 2 + m_drawPen.Width / 2),
					(int)((double)fontHeight * .6),
					(int)((double)fontHeight * .6));
				// Brush and pen colors and width go back to their defaults so the next icon draws
				// black and thin.
				m_drawBrush.Color = Color.Black;
				m_drawPen.Color = Color.Black;
				m_drawPen.Width = 0;
			}
			else
			{
				int fontWidth = (int)(m_ScaleUp*Font.Height);
				// The outline is 239 / 164 times as wide as it is high.
				int width = (int)((double)fontWidth * 239.0 / 164.0);
				ret_point.X += (int)(width + m_BufferWidth);
				if (measure)
					return ret_point;
				
				m_drawPen.Width = (float)((double)fontWidth * 7 / 170);
				m_drawPen.Alignment = PenAlignment.Center;

				// Corner radius and ring radii are set as fractions of the height, so the shape
				// scales with the font.
				float x = fontWidth*29/170;
				float r = (float)(fontWidth * 119.0/170/2);
				float r2 = (float)(fontWidth * 89.0/170/2);
				// The pen is centered, so edges are set half a pen width in to keep the stroke
				// inside the icon.
				g.DrawLine(m_drawPen, start_point.X + x, start_point.Y + m_drawPen.Width/2, start_point.X + width - x, start_point.Y + m_drawPen.Width/2);
				g.DrawLine(m_drawPen, start_point.X + x, start_point.Y + fontWidth - m_drawPen.Width/2, start_point.X + width - x, start_point.Y + fontWidth - m_drawPen.Width/2);
				g.DrawLine(m_drawPen, start_point.X + m_drawPen.Width/2, start_point.Y + x, start_point.X + m_drawPen.Width/2, start_point.Y + fontWidth - x);
				g.DrawLine(m_drawPen, start_point.X + width - m_drawPen.Width/2, start_point.Y + x, start_point.X + width - m_drawPen.Width/2, start_point.Y + fontWidth - x);
				g.DrawArc(m_drawPen, start_point.X + m_drawPen.Width/2, start_point.Y + m_drawPen.Width/2, x * 2, x * 2, 270, -90);
				g.DrawArc(m_drawPen, start_point.X + width - m_drawPen.Width/2 - x * 2, start_point.Y + m_drawPen.Width/2, x * 2, x * 2, 270, 90);
				g.DrawArc(m_drawPen, start_point.X + m_drawPen.Width/2, start_point.Y + fontWidth - m_drawPen.Width/2 - x * 2, x * 2, x * 2, 180, -90);
				g.DrawArc(m_drawPen, start_point.X + width - m_drawPen.Width/2 - x * 2, start_point.Y + fontWidth - m_drawPen.Width/2 - x * 2, x * 2, x * 2, 90, -90);

				g.DrawEllipse(m_drawPen, (float)(start_point.X + width/2.0 - r - m_drawPen.Width/2), (float)(start_point.Y + fontWidth/2.0 - r - m_drawPen.Width/2), r * 2, r * 2);
				g.DrawEllipse(m_drawPen, (float)(start_point.X + width/2.0 - r2 - m_drawPen.Width/2), (float)(start_point.Y + fontWidth/2.0 - r2 - m_drawPen.Width/2), r2 * 2, r2 * 2);

				m_drawPen.Width = 0;
			}
			return ret_point;
		}
		#endregion

		#region Arrow Icon
		[Browsable(false)]
		public static int Index_Arrow
		{
			get
			{
				return m_arrowIndex;
			}
			set
			{
			}
		}
        protected Point DrawArrow(System.Drawing.Graphics g, int options, bool measure, Point start_point)
		{
			// logic to determine width of icon
			Point ret_point = start_point;
			// The arrow spans twice the scaled font height.
			ret_point.X += (int)(Font.Height * 2 * m_ScaleUp);
			// Lifts the arrow to near the vertical middle of the icon row.
			int offset = (int)((Font.Height * m_ScaleUp) / 2 - 1);

			// if just measuring, return size we need and get out
			if(measure)
			{
				ret_point.X += (int)m_BufferWidth;
				return ret_point;
			}

			// draw the arrow
			m_drawPen.Width = 2;
			m_drawPen.EndCap = LineCap.Custom;

			// The arrow head is sized from the font height, so it grows with the text.
			m_drawPen.CustomEndCap = new AdjustableArrowCap((float)(Font.Height / 3),(float)(Font.Height / 3), false);
			g.DrawLine (m_drawPen, start_point.X, start_point.Y + offset, ret_point.X, ret_point.Y + offset);
			// Resets the end cap so later lines on the shared pen get no arrow head.
			m_drawPen.EndCap = LineCap.Square;
			m_drawPen.Width = 0;
			// The gap after the arrow is added after drawing so the line ends at the arrow's own
			// width.
			ret_point.X += (int)m_BufferWidth;

			return ret_point;
		}
		#endregion

		#region linking line
		[Browsable(false)]
		public static int Index_Line
		{
			get
			{
				return m_lineIndex;
			}
			set
			{
			}
		}
        protected Point DrawLine(System.Drawing.Graphics g, int options, bool measure, Point start_point)
		{
			// logic to determine width of icon
			Point ret_point = start_point;
			ret_point.X += (int)(Font.Height * 2 * m_ScaleUp);
			// Offset is 2 below half height, one more than the arrow, to fit the wider 3 pixel
			// line.
			int offset = (int)((Font.Height * m_ScaleUp) / 2 - 2);

			// if just measuring, return size we need and get out
			if(measure)
			{
				ret_point.X += (int)m_BufferWidth;
				return ret_point;
			}

			// draw the line
			m_drawPen.Width = 3;
			m_drawPen.EndCap = LineCap.Round;
			m_drawPen.StartCap = LineCap.Round;
			m_drawPen.Color = Color.Gray;
			m_drawPen.DashStyle = DashStyle.Dash;
			g.DrawLine (m_drawPen, start_point.X, start_point.Y + offset, ret_point.X, ret_point.Y + offset);
			// Every pen setting changed above is reset, since other icons draw with the same pen.
			m_drawPen.Width = 0;
			m_drawPen.Color = Color.Black;
			m_drawPen.DashStyle = DashStyle.Solid;
			m_drawPen.EndCap = LineCap.Square;
			m_drawPen.StartCap = LineCap.Square;
			ret_point.X += (int)m_BufferWidth;

			return ret_point;
		}
		#endregion

		#region Empty Icon w/ fixed size
		[Browsable(false)]
		public static int Index_Empty
		{
			get
			{
				return m_emptyIndex;
			}
			set
			{
			}
		}
        /// <summary>
        /// Adds no width and draws nothing, so it takes no space in the sequence.
        /// </summary>
        protected Point DrawEmpty(System.Drawing.Graphics g, int options, bool measure, Point start_point)
		{
			return start_point;
		}
		#endregion
	}
}
