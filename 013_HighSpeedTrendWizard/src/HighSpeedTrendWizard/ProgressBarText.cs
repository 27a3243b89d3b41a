namespace HighSpeedTrendWizard
{
	using System;
	using System.ComponentModel;
	using System.Security.Permissions;
	using System.Windows.Forms;
	using System.Drawing;

	/// <summary>
	/// Progress bar that overlays its percentage as text. The text is drawn in BackColor over the
	/// filled part and in ForeColor over the rest, so it stays readable across the fill edge.
	/// </summary>
	public class ProgressBarText : ProgressBar
	{
		private System.ComponentModel.IContainer components;
		
		public ProgressBarText()
		{
			InitializeComponent();
			
			// Style is fixed to Continuous; the property below hides the setter on this type.
			base.Style = ProgressBarStyle.Continuous;
			this.Font = new Font(this.Font, FontStyle.Bold);
		}
		
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public new ProgressBarStyle Style {
			get { return base.Style; }
		}
		
		[System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand, Flags = System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)]
		protected override void WndProc(ref System.Windows.Forms.Message m)
		{
			base.WndProc(ref m);
			
			// The ProgressBar was forced to update itself.
			if (m.Msg == 0x0F)
			{
				// The text is drawn straight onto the window after the base paint, so it must be
				// redrawn on every paint message, or the bar's own repaint covers it.
				this.DoPaint();
			}
		}
		
		protected void DoPaint()
		{
			// With Maximum 0 the float division gives NaN or Infinity rather than throwing.
			float percent = ((float)Value / (float)Maximum) * 100f;
			string text = percent.ToString("f1") + "%";
			// Determine where the text ends and the background begins.
			float paintIndex = ((float)ClientRectangle.Width - 2) * (float)percent / 100f + 1;
			
			using (Graphics gx = Graphics.FromHwnd(Handle)) {
				SizeF stringSize = gx.MeasureString(text, Font);
				
				// Create a rectangle in the left of the text on which the
				// progress bar will be drawn over.
				Region clipRegion = (new Region(new RectangleF(ClientRectangle.X + 1 , ClientRectangle.Y, paintIndex, ClientRectangle.Height)));
				
				// Determine where to put the text so it goes in the center of the progress bar.
				PointF stringLocation = new PointF(ClientRectangle.Width / 2 - stringSize.Width / 2f, ClientRectangle.Height / 2 - stringSize.Height / 2f);
				
				// Restrict drawing to the left portion.
				gx.Clip = clipRegion;
				// Draw the text into that rectangle as an inverted color from the background we paint over
				Brush brushInvertedText;
				brushInvertedText = new SolidBrush(BackColor);
				try {
					gx.DrawString(text, Font, brushInvertedText, stringLocation);
				} finally {
					if (brushInvertedText != null) ((IDisposable)brushInvertedText).Dispose();
				}

				// Create the rect to the right of the size of the bar, so the clip areas don't overlap and draw in non-flipping foreground text
				clipRegion = (new Region(new RectangleF(paintIndex + 1 , ClientRectangle.Y, (ClientRectangle.Width - 1) - paintIndex, ClientRectangle.Height)));
				
				gx.Clip = clipRegion;
				Brush brushText;
				brushText = new SolidBrush(ForeColor);
				try {
					gx.DrawString(text, Font, brushText, stringLocation);
				} finally {
					if (brushText != null) ((IDisposable)brushText).Dispose();
				}
			}
		}
		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
				components.Dispose();  

			base.Dispose(disposing);
		}
		#region Designer generated code
		// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// ProgressBarText
			// 
			this.Name = "ProgressBarText";
			this.ResumeLayout(false);

		}
		#endregion
	}
}
