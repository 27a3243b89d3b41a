using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.ComponentModel;

namespace SylaTec
{
	/// <summary>
	/// Image button that raises events when pressed and released.
	/// </summary>
	public class DriveControlButton : Control, IButtonControl 
	{
		private bool		m_bButtonPressed;	// We are pressed?
		private bool		m_bMouseDown = false;
		private EventArgs	m_EventArgs = new EventArgs();

		private Image		m_UnpressedImage = null;
		private Image		m_PressedImage = null;

		
		protected bool ButtonPressed
		{
			get
			{
				return m_bButtonPressed;
			}
			set
			{
				// Setting the same state again returns here, so repeated key or mouse input raises
				// no duplicate ButtonDown or ButtonUp events.
				if(m_bButtonPressed == value)
				{
					return;
				}

				m_bButtonPressed = value;

				// The repaint is queued before the event handlers run, so the picture follows the
				// new state even if a handler throws.
				Invalidate();

				if(m_bButtonPressed)
					OnButtonDown();
				else
					OnButtonUp();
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
				Invalidate();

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
				Invalidate();

			}
		}

		public DriveControlButton()
		{
			// Selectable, and paint everything in WM_PAINT
			SetStyle(ControlStyles.Selectable | ControlStyles.AllPaintingInWmPaint, true);

			// Flicker free
			DoubleBuffered = true;
		}

		protected override void OnPaint(PaintEventArgs pevent)
		{
			// Clear the background
			pevent.Graphics.Clear(BackColor);

			// Are we in design mode? Draw a border
			if(DesignMode)
			{
				// Draw a border
				using(Pen p = new Pen(ForeColor))
				{
					p.DashStyle = DashStyle.Dash;
					pevent.Graphics.DrawRectangle(p, 0, 0, ClientRectangle.Width-1, ClientRectangle.Height-1);
				}
			}

			// Do we have focus? Draw a marker
			if(Focused == true && Enabled == true)
			{
				ControlPaint.DrawFocusRectangle(pevent.Graphics, ClientRectangle);
			}

			// Which image should we use
			Image img = m_UnpressedImage;
			// Without a pressed image, the unpressed image is shown in both states.
			if(ButtonPressed == true && m_PressedImage != null)
			{
				img = m_PressedImage;
			}

			// With no image, only the background and any focus or design marker are drawn.
			if(img == null)
			{
				return;
			}

			// Image height to width ratio
			double fImgHW = (double)img.Height / (double)img.Width;

			// Control height to width ratio
			double fCtlHW = (double)Height / (double)Width;

			int nHeight = 0, nWidth = 0;
			Rectangle r = ClientRectangle;
			// nX carries the vertical offset and nY the horizontal one; they are passed as the y
			// and x arguments when drawing.
			int nX = r.Y, nY = r.X;

			// Compute the proportional size
			if(fImgHW > fCtlHW)
			{
				// Image is proportionally taller than we are
				nHeight = Height;
				// For example, a 50x100 image (ratio 2.0) in a 200x200 control draws at 100x200,
				// moved right by (200-100)/2 = 50.
				nWidth = (int)((double)Height / fImgHW);

				nY += (Width - nWidth) / 2;
			}
			else
			{
				// We are proportionally taller than the image
				nWidth = Width;
				// For example, a 100x50 image (ratio 0.5) in a 200x200 control draws at 200x100,
				// moved down by (200-100)/2 = 50.
				nHeight = (int)((double)Width * fImgHW);

				nX += (Height - nHeight) / 2;
			}

			// Are we enabled
			if(Enabled == true)
			{
				// Yes, draw it normal
				pevent.Graphics.DrawImage(img, nY, nX, nWidth, nHeight);
			}
			else
			{
				// Disabled
				using(Bitmap bmp = new Bitmap(img, nWidth, nHeight))
				{
					// Draw a disabled image
					ControlPaint.DrawImageDisabled(pevent.Graphics, bmp, nY, nX, BackColor);
				}
			}
		}

		/// <summary>
		/// The control takes ownership of both images and disposes them with itself, so an image
		/// must not be shared with another control or used after this one is disposed.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Release objects
			base.Dispose(disposing);

			// Release objects
			if(m_PressedImage != null)
				m_PressedImage.Dispose();

			if(m_UnpressedImage != null)
				m_UnpressedImage.Dispose();

			m_PressedImage = null;
			m_UnpressedImage = null;
		}

		// Respond to button down
		[Browsable(true)]
		public event EventHandler ButtonDown;

		// Respond to button up
		[Browsable(true)]
		public event EventHandler ButtonUp;

		// Respond to button down
		protected void OnButtonDown()
		{
			// Send the event off
			if(ButtonDown != null)
				ButtonDown(this, m_EventArgs);
		}

		// Respond to button up
		protected void OnButtonUp()
		{
			// Send the event off
			if(ButtonUp != null)
				ButtonUp(this, m_EventArgs);
		}

		// Respond to key down
		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown (e);

			// Return or Space?
			if(e.KeyCode == Keys.Return || e.KeyCode == Keys.Space)
				ButtonPressed = true;
		}

		// Respond to key up event
		protected override void OnKeyUp(KeyEventArgs e)
		{
			// Releasing any key, not only Return or Space, releases the button.
			base.OnKeyUp (e);

			// Turn off the button
			ButtonPressed = false;
		}

		// Respond to mouse down
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown (e);

			// Claim some focus
			Focus();

			// Mouse down
			m_bMouseDown = true;

			// Set the value
			if(e.Button == MouseButtons.Left)
				ButtonPressed = true;
		}

		// Respond to mouse up
		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp (e);

			// Mouse up
			m_bMouseDown = false;

			// Set the value
			if(e.Button == MouseButtons.Left)
				ButtonPressed = false;
		}


		// Respond to leaving the control
		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave (e);

			// Reset the value
			ButtonPressed = false;
		}

		// Respond to entering the control
		protected override void OnMouseEnter(EventArgs e)
		{
			// If the left button is still held from a press inside the control, coming back in
			// presses the button again.
			base.OnMouseEnter (e);

			// Is the mouse pressed?
			if(m_bMouseDown == true)
				ButtonPressed = true;
		}

		// Respond to getting focus
		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus (e);

			Invalidate();
		}

		// Respond to loosing focus
		protected override void OnLostFocus(EventArgs e)
		{
			base.OnLostFocus (e);

			// Losing focus ends any drag, so coming back later cannot press the button.
			m_bMouseDown = false;

			ButtonPressed = false;

			Invalidate();
		}

		private DialogResult m_dialogResult = DialogResult.None;
		#region IButtonControl Members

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

		public void NotifyDefault(bool value)
		{
		}

		/// <summary>
		/// This raises Click only; ButtonDown and ButtonUp are not raised.
		/// </summary>
		public void PerformClick()
		{
			OnClick(EventArgs.Empty);
		}

		#endregion
	}
}
