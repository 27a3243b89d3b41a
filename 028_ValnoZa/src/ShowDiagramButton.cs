/*
 * A Windows Forms button that stands for a diagram button. Initialize fixes its caption,
 * SetZoomScale places and sizes it, and a click selects the target diagram in the owner's diagram
 * set. The target always has the owner's device access and port and the document's diagram number.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ZenmeTro;

namespace ValnoZa
{
    /// <summary>
    /// Diagram control for a diagram button: shows the target diagram's name and selects that
    /// diagram in the set when clicked.
    /// </summary>
    [ToolboxItem(false)]
    public class ShowDiagramButton : Button, IDiagramControl
    {
        private IShowDiagramButtonDoc m_Document;
        private string m_Caption = "";

        internal ShowDiagramButton(IShowDiagramButtonDoc document)
        {
            m_Document = document;
        }

        public IDiagramObjDoc Document { get { return m_Document; } }

        private DiagramID TargetID
        {
            get
            {
                IDiagramDoc owner = m_Document.DiagramDocOwner;
                return new DiagramID(owner.DiagramID.DeviceAccess, owner.Port, m_Document.ShowDiagram_DiagramNumber);
            }
        }

        public bool Initialize()
        {
            IDiagramDoc target = m_Document.DiagramDocOwner.DiagramSet.DiagramRoots.FindDiagram(TargetID);
            // When the set holds no such diagram, the caption is the number itself; for example,
            // 12 gives "12".
            m_Caption = target != null ? target.DiagramName : m_Document.ShowDiagram_DiagramNumber.ToString();
            return true;
        }

        public SizeF GetMinimumScaling(Font font, Graphics g)
        {
            return new SizeF(1, 1);
        }

        public bool SetZoomScale(SizeF scale, Font font)
        {
            Font = font;
            Text = m_Caption;
            Size size = TextRenderer.MeasureText(m_Caption, font) + new Size(12, 8);
            Point p = m_Document.UnscaledLocation;
            // Only the position scales, truncated toward zero: (100, 40) at scale (1.5, 2) goes to
            // (150, 80). The size stays the caption's measured text size plus 12 by 8 pixels.
            Bounds = new Rectangle((int)(p.X * scale.Width), (int)(p.Y * scale.Height), size.Width, size.Height);
            return true;
        }

        public void SetUseParamAwareControl(bool UseParamAwareControl)
        {
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            // base.OnClick runs first, so Click handlers see the selection before it changes to
            // the target.
            m_Document.DiagramDocOwner.DiagramSet.SetSelectedDiagramID(TargetID);
        }
    }
}
