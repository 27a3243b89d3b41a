/*
 * Design-time support for the popup holder: on the first hit test it makes the popup's panel and
 * form designable, hides the form and starts watching controls added to the holder. A control
 * dropped on the holder becomes its collapsible content if none is set yet, and any other dropped
 * control is removed. Hit tests claim points over the expand button or the popup's cancel button
 * so the designer passes those clicks to the control.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using System.Drawing;

namespace SylaTec
{
    class PopupParamHolderDesigner :  ControlDesigner
    {
        /// <summary>
        /// Keeps the one-time setup in GetHitTest from running again, since the designer calls
        /// GetHitTest for each mouse position.
        /// </summary>
        bool m_bEnabledDesign = false;

        private void ControlPanel_ControlAdded(object sender, ControlEventArgs e)
        {
            EnableDesignMode(e.Control, "CollapsibleControl");
        }

        protected override bool GetHitTest(Point point)
        {
            PopupParameterForm form = (PopupParameterForm)((PopupParameterHolder)Control).ParameterForm;
            if (!m_bEnabledDesign)
            {
                // The second assignment replaces the first, so the flag holds the result of
                // enabling the form itself.
                m_bEnabledDesign = this.EnableDesignMode(((PopupParameterForm)((PopupParameterHolder)Control).ParameterForm).ControlPanel, "CollapsiblePanel");
                m_bEnabledDesign = this.EnableDesignMode(form, "CollapsibleForm");
                form.Visible = false;
                Control.ControlAdded += new ControlEventHandler(Control_ControlAdded);
            }
            // ButtonExpand bounds are in the holder's client coordinates and ButtonCancel bounds
            // in the form's, so the screen point is converted separately for each.
            Rectangle rect = ((PopupParameterHolder)Control).ButtonExpand.Bounds;
            if (rect.Contains(Control.PointToClient(point)))
                return true;
            if (form.ButtonCancel.Bounds.Contains(form.PointToClient(point)))
                return true;
            return base.GetHitTest(point);
        }
        /// <summary>
        /// Setting CollapsibleControl moves the control into the popup panel, which takes it out of
        /// the holder's own Controls.
        /// </summary>
        void Control_ControlAdded(object sender, ControlEventArgs e)
        {
            if (!(e.Control is ICollapsibleControl))
            {
                Control.Controls.Remove(e.Control);
            }
            if ((Control as PopupParameterHolder).CollapsibleControl == null)
            {
                (Control as PopupParameterHolder).CollapsibleControl = e.Control as ICollapsibleControl;
            }
            else
            {
                Control.Controls.Remove(e.Control);
            }
        }
    }
}
