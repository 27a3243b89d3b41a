/*
 * Shows one diagram as a WinForms control that paints a scaled background image and hosts one
 * child control per diagram item. The children are show-diagram buttons, link parameters and
 * contacts, kept in m_DiagramControls in that order. The owning viewer calls Initialize, measures
 * with GetMinimumScaling, then calls SetZoomScale. SetZoomScale scales the children, loads the
 * background bitmap when needed, gives it to every Contact, and sets the control's size through
 * the diagram set's ThreadInvoker. OnResize holds the control at m_CurrentSize, and button-down
 * mouse messages go to the parent instead of this control. The bitmap is released when the control
 * is hidden or disposed, and the next SetZoomScale loads it again.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Windows.Forms;
using ZenmeTro;

namespace ValnoZa
{
	// An instance of this class manages a diagram as a whole.  This class is a Control covering the size of the overall diagram (i.e. an image that represents
	// the whole diagram), and instances of other control classes that map the various diagram items are placed within this one and control scaling and
	// positioning as the plugin is in operation.

    /// <summary>
    /// The main component of a DiagramViewer which is displayed on the DiagramViewer's m_DiagramContentsPanel.
    /// </summary>
    [ToolboxItem(false)]
    public class Diagram : Control
    {
        #region PublicVariablesAndFunctions

        private IDiagramDoc m_DiagramDoc;
        public IDiagramDoc DiagramDoc { get { return m_DiagramDoc; } }

        private IDiagramSet m_DiagramSet;
        public IDiagramSet DiagramSet { get { return m_DiagramSet; } }

        /// <summary>
        /// These read-only redeclarations hide the base setters when the control is accessed as a
        /// Diagram; selection and focus follow Enabled.
        /// </summary>
        public new Image BackgroundImage { get { return base.BackgroundImage; } }

        public new ImageLayout BackgroundImageLayout { get { return base.BackgroundImageLayout; } }

        public new Size Size { get { return base.Size; } }

        public new bool CanSelect { get { return Enabled; } }

        public new bool CanFocus { get { return Enabled; } }

        private DiagramViewer m_DiagramViewerParent;

        /// <summary>
        /// The children in creation order; scaling, initialization and focus lookup all walk this
        /// list.
        /// </summary>
        private List<IDiagramControl> m_DiagramControls = new List<IDiagramControl>();

        /// <summary>
        /// The constructor.
        /// </summary>
        /// <param name="diagramDoc"></param>
        /// <param name="parent"></param>
        internal Diagram(IDiagramDoc diagramDoc, DiagramViewer parent)
        {			
            // Layout is suspended while all children are created and added, and the finally block
            // resumes it even if a document enumeration throws.
            this.SuspendLayout();
            try
            {
                m_DiagramDoc = diagramDoc;
                m_DiagramSet = DiagramDoc.DiagramSet;
                m_DiagramViewerParent = parent;

                // Added Additional Styles for AllPaintingInWmPaint
                // see: http://microsoft.public.dotnet.framework.drawing.narkive.com/uyCdDmPU/visible-repaint-when-window-partly-covered-in-winforms
                this.SetStyle(ControlStyles.FixedWidth | 
                              ControlStyles.FixedHeight | 
                              ControlStyles.AllPaintingInWmPaint, true);
                
                // One USES this.Select() instead...?
                this.SetStyle(ControlStyles.Selectable, false);
                
                this.BackColor = SystemColors.Control;
                this.DoubleBuffered = true;

                // Children are added grouped by kind, buttons first, then link parameters, then
                // contacts, and this sets the order in which the other methods visit them.
                foreach (ShowDiagramButtonDoc current in DiagramDoc.ShowDiagramDocs)
                {
                    var id = new ShowDiagramButton(current);                    
                    Controls.Add(id);
                    m_DiagramControls.Add(id);
                }

                foreach (var current in DiagramDoc.LinkParameterDiagramDocs)
                {
                    var id = new LinkParameter(current);                    
                    Controls.Add(id);
                    m_DiagramControls.Add(id);
                }

                foreach (var current in DiagramDoc.ContactDiagramDocs)
                {
                    var id = new Contact(current);
                    Controls.Add(id);
                    m_DiagramControls.Add(id);
                }
            }
            finally
            {
                ResumeLayout();
            }
        }

        /// <summary>
        /// True while the control is setting its own size. OnResize then passes resizes to the base
        /// instead of forcing the size again.
        /// </summary>
        private bool m_bSelfSizing = false;
        
        /// <summary>
        /// Event handler for resize (automatically called upon adding a Diagram control to its DiagramViewer parent).
        /// </summary>
        /// <param name="e">Inherit from <see cref="System.EventArgs"/>.</param>
        protected override void OnResize(EventArgs e)
        {
            // A resize from anywhere else is answered by setting the size back to m_CurrentSize,
            // with the flag raised. If the setter runs while the flag is set, the nested resize
            // reaches base.OnResize. m_CurrentSize is 0 by 0 until SetZoomScale has run.
            if (!m_bSelfSizing) 
            {
                m_bSelfSizing = true;
                try
                {
                    DiagramDoc.DiagramSet.ThreadInvoker.TryThreadInvoke(new TimeSpan(0, 3, 0), new SetSize_del((control, newSize) => { control.Size = newSize; }), new object[] { this, m_CurrentSize });
                }
                finally
                {
                    m_bSelfSizing = false;
                }
            }
            else
            {
                base.OnResize(e);
            }
        }

        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.UnmanagedCode)]
        protected override void WndProc(ref Message m)
        {
            // Left, middle and right button-down messages are never handled here. The parent gets
            // focus and then the same message, and without a parent with a created handle the
            // message is dropped.
            if (m.Msg == (int)WindowsMessages.WM_LBUTTONDOWN ||
                m.Msg == (int)WindowsMessages.WM_MBUTTONDOWN ||
                m.Msg == (int)WindowsMessages.WM_RBUTTONDOWN)
            {
                // Pass these events on directly to our parent, giving it focus first.
                if (null != Parent && Parent.IsHandleCreated)
                {
                    Parent.Focus();
                    Parent.WindowTarget.OnMessage(ref m);
                }
            }
            else
            {
                base.WndProc(ref m);
            }
        }

        /// <summary>
        /// The non-short-circuit &amp;= calls Initialize on every child even after a failure,
        /// unless the viewer cancels. A cancel returns true at once, even if an earlier child
        /// failed.
        /// </summary>
        public bool Initialize()
        {
            bool success = true;
            foreach (var config in m_DiagramControls)
            {
                if (m_DiagramViewerParent.CancelInitialization)
                {
                    return true;
                }
                success &= config.Initialize();
            }
            return success;
        }
        
        public SizeF GetMinimumScaling(Font font, Graphics g)
        {
            // Width and height are maximised separately, so the result can combine two different
            // children; with no children it is (0,0).
            float width = 0;
            float height = 0;
            foreach (var current in m_DiagramControls)
            {
                // The font argument is passed on; each child is measured with the given
                // font.
                SizeF tmpSize = current.GetMinimumScaling(font, g);
                width = Math.Max(tmpSize.Width, width);
                height = Math.Max(tmpSize.Height, height);
            }

            return (new SizeF(width, height));
        }
        
        /// <summary>
        /// Measures like the overload above, but against a Graphics from a temporary 10x10 bitmap,
        /// for callers that have no Graphics; both are disposed afterwards.
        /// </summary>
        public SizeF GetMinimumScaling(Font font)
        {
            float width = 0;
            float height = 0;
            SizeF tmpSize;
            using (var bm = new Bitmap(10, 10))
            {
                using (var g = Graphics.FromImage(bm))
                {
                    foreach (var current in m_DiagramControls)
                    {
                        tmpSize = current.GetMinimumScaling(font, g);
                        width = Math.Max(tmpSize.Width, width);
                        height = Math.Max(tmpSize.Height, height);
                    }
                }
            }
            tmpSize = new SizeF(width, height);
            return tmpSize;
        }

        /// <summary>
        /// Starts at (-1,-1) so the first SetZoomScale can never match it and always scales.
        /// </summary>
        private SizeF m_CurrentScale = new SizeF(-1, -1);
        private Size  m_CurrentSize = new Size();
        
        public bool SetZoomScale(SizeF MinScale, Font Font)
        {
            bool success = true;

            bool skipScaling = false;
            // Children are rescaled only when the scale or the font differs from the current ones;
            // otherwise only the image is refreshed and the control repainted.
            if (MinScale.Equals(m_CurrentScale) && Font.Equals(this.Font))
            {
                skipScaling = true;
            }

            int height = 0;
            int width = 0;
            m_bSelfSizing = true;
            try
            {
                if (!skipScaling)
                {
                    foreach (var current in m_DiagramControls)
                    {
                        success &= current.SetZoomScale(MinScale, Font);

                        var bounds = current.Bounds;
                        height = Math.Max(bounds.Bottom, height);
                        width = Math.Max(current.Bounds.Right, width);
                        // Scaling stops at the first child that fails, so later children keep
                        // their old scale, but m_CurrentScale is still updated.
                        if (!success)
                            break;
                    }
                    m_CurrentScale = MinScale;
                }

                Size imageSize = new Size();
                if (m_UnscaledBackgroundImage == null)
                {
                    // With no background stream, the method returns false before resizing, and the
                    // finally block still clears m_bSelfSizing.
                    if (DiagramDoc.UnscaledBackgroundStream == null)
                    {
                        return false;
                    }
                    m_UnscaledBackgroundImage = (Bitmap)Image.FromStream(DiagramDoc.UnscaledBackgroundStream);
                    // White pixels of the loaded image become transparent.
                    m_UnscaledBackgroundImage.MakeTransparent(Color.White);
                } 
                imageSize = m_UnscaledBackgroundImage.Size;
                
                // Every contact gets the bitmap on each call, including calls that skip scaling.
                foreach (var current in m_DiagramControls)
                {
                    var tmpContact = current as Contact;
                    if (tmpContact != null)
                    {
                        tmpContact.UpdateBackgroundImage(m_UnscaledBackgroundImage);
                    }
                }

                if (!skipScaling)
                {
                    // The size is the larger of the scaled image and the furthest child edge. A
                    // 400x300 image at scale 1.5, with children reaching right 650 and bottom 420,
                    // gives 650 by 450.
                    width = (int)Math.Ceiling(Math.Max(imageSize.Width * m_CurrentScale.Width, width));
                    height = (int)Math.Ceiling(Math.Max(imageSize.Height * m_CurrentScale.Height, height));

                    m_CurrentSize = new Size(width, height);
                    m_CurrentScale = MinScale;

                    // See, also: http://stackoverflow.com/questions/661561/how-do-i-update-the-gui-from-another-thread-in-c
                    DiagramDoc.DiagramSet.ThreadInvoker.TryThreadInvoke(new TimeSpan(0, 3, 0), new SetSize_del((control, newSize) => { control.Size = newSize; }), new object[] { this, m_CurrentSize });
                }
                Invalidate();
            }
            finally
            {
                m_bSelfSizing = false;
            }
            return success;
        }

        /// <summary>
        /// An override of the OnPaint method.
        /// </summary>
        /// <param name="pevent"></param>
        protected override void OnPaint(PaintEventArgs pevent)
        {
            base.OnPaint(pevent);
            pevent.Graphics.Clear(Color.White);
            if (m_UnscaledBackgroundImage != null)
            {
                // High-quality bicubic interpolation is used only when both client dimensions are
                // under 1000 pixels.
                if (ClientRectangle.Width < 1000 && ClientRectangle.Height < 1000)
                {
                    pevent.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
                }

                // The client rectangle is mapped back into unscaled image pixels by dividing by
                // the scale. A 600x450 client at scale 1.5 draws the source area (0,0,400,300).
                var srcRect = new Rectangle((int)Math.Ceiling(ClientRectangle.X / m_CurrentScale.Width),
                                            (int)Math.Ceiling(ClientRectangle.Y / m_CurrentScale.Height),
                                            (int)Math.Ceiling(ClientRectangle.Width / m_CurrentScale.Width),
                                            (int)Math.Ceiling(ClientRectangle.Height / m_CurrentScale.Height));

                pevent.Graphics.DrawImage(m_UnscaledBackgroundImage, ClientRectangle, srcRect, GraphicsUnit.Pixel);
            }
        }
        #endregion

        #region PrivateMethods
        protected override void Dispose(bool disposing)
        {
            if (disposing && m_UnscaledBackgroundImage != null)
            {
                m_UnscaledBackgroundImage.Dispose();
                m_UnscaledBackgroundImage = null;
            }

            base.Dispose(disposing);
        }

        protected override void OnVisibleChanged(EventArgs e)
        {
            // Hiding the control frees the bitmap; SetZoomScale loads it again from the document
            // stream.
            if (!Visible && m_UnscaledBackgroundImage != null)
            {
                m_UnscaledBackgroundImage.Dispose();
                m_UnscaledBackgroundImage = null;
            }
            base.OnVisibleChanged(e);
        }

        public void SetUseParamAwareControl(bool UseParamAwareControl)
        {
            foreach (var current in m_DiagramControls)
            {
                // The setting goes to every child in list order.
                current.SetUseParamAwareControl(UseParamAwareControl);
            }
        }

        private Bitmap m_UnscaledBackgroundImage;

        internal bool FocusOnControl(DiagramObjectID controlID)
        {
            // A control ID for another port or diagram is rejected before the children are
            // searched.
            if (m_DiagramDoc.Port != controlID.Port || m_DiagramDoc.DiagramNumber != controlID.Diagram)
            {
                return false;
            }

            foreach (var current in m_DiagramControls)
            {
                // Only the first child whose document has the requested draw-object ID receives
                // focus.
                if (current.Document.DrawObjectID == controlID.ControlID)
                {
                    ((Control)current).Focus();
                    return true;
                }
            }
            return false;
        }

        #endregion
    }
}
