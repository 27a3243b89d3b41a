using System.Drawing;

namespace SylaTec
{
    /// <summary>
    /// How the nodes of one type show in a DriveTreeView: font, colour, when they show, whether they can be
    /// selected or checked, and which ports show (bit n for port n).
    /// </summary>
    public struct DriveTreeNodeOptions
    {
        public enum NodeTypeVisible
        {
            ShowInTree,
            HideWhenNoData_NoImmediateChild,
            HideWhenNoVisibleChild,
            HideAlways_ShowChildren,
            HideAlways_HideChildren
        }

        public DriveTreeNodeOptions(Font font, Color foreColor, NodeTypeVisible visibleType, bool selectable, bool useCheckBoxes) : this()
        {
            Font = font;
            ForeColor = foreColor;
            VisibleType = visibleType;
            Selectable = selectable;
            UseCheckBoxes = useCheckBoxes;
            PortMask = ulong.MaxValue;
        }

        public Font Font { get; set; }
        public Color ForeColor { get; set; }
        public NodeTypeVisible VisibleType { get; set; }
        public bool Selectable { get; set; }
        public bool UseCheckBoxes { get; set; }
        public ulong PortMask { get; set; }
    }
}
