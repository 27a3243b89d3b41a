/*
 * Draws an owner-painted button whose pressed state comes from the left mouse button and the
 * Return or Space keys. The text is centered in the upper half and an image is centered below it.
 * Every input handler goes through the ButtonPressed setter, which ignores repeated values,
 * invalidates the control and raises ButtonDown or ButtonUp. m_bMouseDown remembers a held mouse
 * button, so leaving the control releases the press and coming back presses it again.
 */
namespace HighSpeedTrendWizard
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Windows.Forms;
	
	public class PressImageTextButton : Control, IButtonControl
	{
		private bool m_bButtonPressed;
		
		private Image m_UnpressedImage;
		
		private Image m_PressedImage;
		
		private EventHandler ButtonDownHandler;
		
		private EventHandler ButtonUpHandler;
		
		/// <summary>
		/// Set when any mouse button goes down, and cleared on mouse-up or focus loss; OnMouseEnter
		/// reads it to press again when the pointer returns while the button is still held.
		/// </summary>
		private bool m_bMouseDown;
		
		private DialogResult m_dialogResult;
		
		protected bool ButtonPressed
		{
			get
			{
				return m_bButtonPressed;
			}
			set
			{
				// Repeated values return early, so auto-repeated KeyDown events or a second
				// mouse-down do not raise ButtonDown twice.
				if (m_bButtonPressed == value)
				{
					return ;
				}
				m_bButtonPressed = value;
				this.Invalidate();
				if (m_bButtonPressed)
				{
					this.OnButtonDown();
				}
				else
				{
					this.OnButtonUp();
				}
			}
		}
		
		public Image PressedImage
		{
			get
			{
				return m_PressedImage;
			}
			set
			{
				m_PressedImage = value;
				this.Invalidate();
			}
		}
		
		public Image UnpressedImage
		{
			get
			{
				return m_UnpressedImage;
			}
			set
			{
				m_UnpressedImage = value;
				this.Invalidate();
			}
		}
		
		public PressImageTextButton()
		{
			// Selectable lets the control take focus and key input; AllPaintingInWmPaint with
			// DoubleBuffered keeps all painting in OnPaint and draws off-screen.
			this.SetStyle(ControlStyles.Selectable | ControlStyles.AllPaintingInWmPaint, true);
			this.DoubleBuffered = true;
		}
		
		protected override void OnPaint(PaintEventArgs pevent)
		{
			// Always clear the background first.
			pevent.Graphics.Clear(BackColor);
			// Draw a border if this control is being designed.
			if (this.DesignMode)
			{
				using (Pen pen = new Pen(ForeColor)) {
					pen.DashStyle = DashStyle.Dash;
					pevent.Graphics.DrawRectangle(pen, 0, 0, (ClientRectangle.Width - 1), (ClientRectangle.Height - 1));
				}
			}
			// Draw a focus rect if this control has focus.
			if (Focused && Enabled)
			{
				ControlPaint.DrawFocusRectangle(pevent.Graphics, ClientRectangle);
			}
			// PressedImage is used only while pressed and not null; if the chosen image is null,
			// only the text is drawn.
			Image bitmap = this.UnpressedImage;
			int top = 0;
			int left = 0;
			bool drawImage = true;
			// Use a different image if we are in a pressed state.
			if ((ButtonPressed && (PressedImage != null)))
			{
				bitmap = PressedImage;
			}
			// Draw the appropriate picture.
			if ((bitmap == null))
			{
				drawImage = false;
			}
			SizeF textSize = pevent.Graphics.MeasureString(Text, Font);
			if (drawImage)
			{
				// If reading the image size throws, the image is skipped and the text is still
				// drawn.
				try
				{
					// Move the image down some.
					top = (ClientRectangle.Y + (ClientRectangle.Height / 2));
					// With a height of 100 and a 20-pixel image, top is 50, then 50 + (50 - 20) /
					// 2 = 65; a width of 80 gives left = 30.
					top = (top + (ClientRectangle.Height / 2 - bitmap.Height) / 2);
					// Center the image.
					left = (ClientRectangle.X + ((ClientRectangle.Width - bitmap.Width) / 2));
				}
				catch
				{
					drawImage = false;
				}
			}
			// Centers the text in the upper half: a height of 100 and text 16 high give (50 - 16)
			// / 2 = 17.
			int textTop = (int)(ClientRectangle.Y + (ClientRectangle.Height / 2 - textSize.Height) / 2f);
			int textLeft = (int)(ClientRectangle.X + (ClientRectangle.Width - textSize.Width) / 2f);
			// Make it look disabled if it is disabled.
			if ((Enabled == true))
			{
				Brush theBrush;
				theBrush = new SolidBrush(ForeColor);
				try {
					pevent.Graphics.DrawString(Text, Font, theBrush, textLeft, textTop);
					if ((drawImage == true))
					{
						pevent.Graphics.DrawImage(bitmap, left, top);
					}
				} finally {
					if (theBrush != null) ((IDisposable)theBrush).Dispose();
				}
			}
			else
			{
				// When disabled, the text and image use ControlPaint's disabled styling against
				// BackColor instead of ForeColor.
				ControlPaint.DrawStringDisabled(pevent.Graphics, Text, Font, BackColor, new RectangleF(textLeft, textTop, textSize.Width, textSize.Height), StringFormat.GenericDefault);
				if ((drawImage == true))
				{
					ControlPaint.DrawImageDisabled(pevent.Graphics, bitmap, left, top, BackColor);
				}
			}
		}
		
		/// <summary>
		/// Both images are disposed with the control, so an Image assigned here must not be shared
		/// with other controls or used afterwards.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			base.Dispose(disposing);
			if ((m_PressedImage != null))
			{
				m_PressedImage.Dispose();
			}
			if ((m_UnpressedImage != null))
			{
				m_UnpressedImage.Dispose();
			}
			// Release references to the images to help garbage collection.
			m_PressedImage = null;
			m_UnpressedImage = null;
		}
		
		[Browsable(true)]
		public event EventHandler ButtonDown {
			// Compare-and-swap loop: the combined delegate is stored only if the field still holds
			// the value that was read; otherwise it retries, so concurrent subscriptions are not
			// lost.
			add {
				EventHandler handler;
				EventHandler oldHandler;
				handler = ButtonDownHandler;
				do {
					oldHandler = handler;
					EventHandler newHandler = ((EventHandler)(Delegate.Combine(oldHandler, value)));
					handler = System.Threading.Interlocked.CompareExchange(ref ButtonDownHandler, newHandler, oldHandler);
				} while ((handler != oldHandler));
			}
			remove {
				EventHandler handler;
				EventHandler oldHandler;
				handler = ButtonDownHandler;
				do {
					oldHandler = handler;
					EventHandler newHandler = ((EventHandler)(Delegate.Remove(oldHandler, value)));
					handler = System.Threading.Interlocked.CompareExchange(ref ButtonDownHandler, newHandler, oldHandler);
				} while ((handler != oldHandler));
			}
		}
		
		[Browsable(true)]
		public event EventHandler ButtonUp {
			// Uses the same compare-and-swap pattern as ButtonDown, on ButtonUpHandler.
			add {
				EventHandler handler;
				EventHandler oldHandler;
				handler = ButtonUpHandler;
				do {
					oldHandler = handler;
					EventHandler newHandler = ((EventHandler)(Delegate.Combine(oldHandler, value)));
					handler = System.Threading.Interlocked.CompareExchange(ref ButtonUpHandler, newHandler, oldHandler);
				} while ((handler != oldHandler));
			}
			remove {
				EventHandler handler;
				EventHandler oldHandler;
				handler = ButtonUpHandler;
				do {
					oldHandler = handler;
					EventHandler newHandler = ((EventHandler)(Delegate.Remove(oldHandler, value)));
					handler = System.Threading.Interlocked.CompareExchange(ref ButtonUpHandler, newHandler, oldHandler);
				} while ((handler != oldHandler));
			}
		}
		
		protected void OnButtonDown()
		{
			if ((ButtonDownHandler != null))
				ButtonDownHandler(this, this.m_EventArgs);
		}
		
		protected void OnButtonUp()
		{
			if ((ButtonUpHandler != null))
				ButtonUpHandler(this, this.m_EventArgs);
		}
		
		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);
			// Only do this if Return or Space is pressed.
			if ((e.KeyCode == Keys.Return) || (e.KeyCode == Keys.Space))
			{
				ButtonPressed = true;
			}
		}
		
		protected override void OnKeyUp(KeyEventArgs e)
		{
			base.OnKeyUp(e);
			// Always do this since a KeyUp means the button is no longer pressed down.
			ButtonPressed = false;
		}
		
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			// Make sure we get focus when clicked.
			Focus();
			m_bMouseDown = true;
			// Any mouse button sets m_bMouseDown, but only the left button presses.
			if ((e.Button == MouseButtons.Left))
			{
				ButtonPressed = true;
			}
		}
		
		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			m_bMouseDown = false;
			if ((e.Button == MouseButtons.Left))
			{
				ButtonPressed = false;
			}
		}
		
		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			// Raises ButtonUp, while m_bMouseDown stays set so that re-entering with the button
			// held presses again.
			ButtonPressed = false;
		}
		
		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			if (m_bMouseDown)
			{
				ButtonPressed = true;
			}
		}
		
		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus(e);
			Invalidate();
		}
		
		protected override void OnLostFocus(EventArgs e)
		{
			base.OnLostFocus(e);
			// Clearing both flags keeps the button from staying pressed, or pressing again on
			// mouse enter, after focus moves away mid-press.
			m_bMouseDown = false;
			ButtonPressed = false;
			Invalidate();
		}
		
		public DialogResult DialogResult
		{
			get
			{
				return m_dialogResult;
			}
			set
			{
				m_dialogResult = value;
			}
		}
		
		/// <summary>
		/// The body is empty, so the control's look does not change when it becomes the form's
		/// default button.
		/// </summary>
		public void NotifyDefault(bool value)
		{
		}
		
		public void PerformClick()
		{
			// Raises only Click; ButtonDown and ButtonUp are not fired.
			OnClick(EventArgs.Empty);
		}
		private EventArgs m_EventArgs = new EventArgs();
	}
	
}
