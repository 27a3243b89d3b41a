/*
 * Designer support that lets the control host children while holding their number down. CanParent
 * refuses once three children are present, and a drag over a control with two or more children is
 * refused unless the dragged control is its first child. A dashed border outlines the client area
 * in the designer.
 */
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace SylaTec
{
	public class SingleDesigner : ParentControlDesigner
	{
		public override bool CanParent(Control control)
		{
			if(Control.Controls.Count >= 3)
			{
				return false;
			}
			return base.CanParent (control);
		}
		protected override void OnDragOver(DragEventArgs de)
		{
			if(de.Data.GetDataPresent(typeof(Control)))
			{
				Control control = (Control)de.Data.GetData(typeof(Control));
				if(Control.Controls.Count >= 2 && !ReferenceEquals(control, Control.Controls[0]))
				{
					de.Effect = DragDropEffects.None;
					return;
				}
			}
			base.OnDragOver(de);
		}

		protected override void OnPaintAdornments(PaintEventArgs pe)
		{
			base.OnPaintAdornments (pe);
			
			using(SolidBrush brush = new SolidBrush(SystemColors.ControlText))
			{
				using(Pen pen = new Pen(brush))
				{
					pen.DashStyle = DashStyle.Dash;
					pe.Graphics.DrawRectangle(pen, new Rectangle(0, 0, Control.ClientRectangle.Width-1, Control.ClientRectangle.Height-1));
				}
			}
		}
	}
}
