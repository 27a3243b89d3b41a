/*
 * A Windows Forms control that draws one diagram contact: a button square with two leads and
 * plates, a diagonal when closed, a text label around it, a hatch while parameters are unhandled,
 * and a cached slice of the diagram background. Its size and place come only from fixed unscaled
 * sizes, the document's unscaled centre and the zoom scale. SetZoomScale sets them while
 * m_bSelfSizing is true, and OnResize and OnMove send any other change back through the thread
 * invoker. Document events call UpdateText, UpdatePos_Size and UpdateColor, which refresh cached
 * fields that OnPaint reads under lock(this).
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Diagnostics;
using ZenmeTro;
using My.Resources;

namespace ValnoZa
{
// Events as delegates, a thread safe way of triggering events; also used by Diagram and LinkParameter.
internal delegate void SetSize_del(Control c, Size s);
/// <summary>
/// Matches the lambda that OnMove passes to TryThreadInvoke, so the invoker sets Location on the
/// control.
/// </summary>
internal delegate void SetLocation_del(Control c, Point p);

/// <summary>
/// Kept out of the designer toolbox, since a usable instance needs a document passed to the
/// internal constructor.
/// </summary>
[ToolboxItem(false)]
public class Contact : Control, IDiagramControl
{
    /// <summary>
    /// Hides the inherited property with a getter only, so code holding a Contact reference can
    /// read Enabled but not set it; the base setter is still reachable through a Control reference.
    /// </summary>
    public new bool Enabled {
        [DebuggerStepThrough()]
        get { return base.Enabled; }
    }
    /// <summary>
    /// Read-only through this type; SetZoomScale writes the size through base.Size.
    /// </summary>
    public new System.Drawing.Size Size {
        [DebuggerStepThrough()]
        get { return base.Size; }
    }
    /// <summary>
    /// Read-only through this type; SetZoomScale writes the location through base.Location.
    /// </summary>
    public new System.Drawing.Point Location {
        [DebuggerStepThrough()]
        get { return base.Location; }
    }

    public IDiagramObjDoc Document {
        [DebuggerStepThrough()]
        get { return m_Document; }
    }

    #region "Private constants"
    // Base diagram size of the control
    private static readonly Size m_UnscaledSize = new Size(96, 64);
    /// <summary>
    /// Unscaled button size; OnPaint and UpdatePos_Size give every lead, plate and region offset in
    /// units of this 28 by 29 box, so the drawing scales with the button.
    /// </summary>
    private static readonly Size m_UnscaledContactButtonSize = new Size(28, 29);
    #endregion

    #region "Private variables"
    private Rectangle m_ContactButtonRectangle = new Rectangle();
    private Bitmap m_ScaledBackgroundImage;
    private IContactDoc m_Document;
    /// <summary>
    /// The sentinel (-1, -1) never equals a real scale, so the first SetZoomScale call, and each
    /// call after m_Document_LocationChanged resets it, does the full work.
    /// </summary>
    private SizeF m_OldScale = new SizeF(-1, -1);
    /// <summary>
    /// True while this control sets its own size or location; OnResize and OnMove then accept the
    /// change instead of sending it back.
    /// </summary>
    private bool m_bSelfSizing;
    private bool m_MouseOverContactButton;
    private string m_ContactLabelText = "";
    /// <summary>
    /// Top-left of the label in client coordinates; it has meaning only while m_ContactLabelVisible
    /// is true.
    /// </summary>
    private Point m_ContactLabelLocal = new Point();
    private bool m_ContactLabelVisible;
    private Color m_ContactButtonBackColor = Color.White;
    /// <summary>
    /// The parent whose VisibleChanged is handled, kept so the handler can be removed when the
    /// parent changes.
    /// </summary>
    private Control m_CurrentParent;
    private IContainer components;
    #endregion

    #region "Constructors"
    /// <summary>
    /// The casts require the document to also implement IParameterDoc, IDisableObjDoc and
    /// IDiagramObjDoc; otherwise the constructor throws InvalidCastException before all handlers
    /// are attached.
    /// </summary>
    internal Contact(IContactDoc document)
    {
        m_Document = document;

        this.InitializeComponent();
        this.DoubleBuffered = true; // Reduce flicker in .NET

        // Some optimizations:
        this.BackColor = Color.White;
        // AllPaintingInWmPaint skips the separate background-erase message. The fixed width and
        // height styles keep auto-scaling from resizing the control, which is sized only through
        // SetZoomScale.
        this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.FixedHeight | ControlStyles.FixedWidth, true);

        //Event handling:
        ((IParameterDoc)m_Document).Active_ParameterChanged += m_Document_Active_ParameterChanged;
        ((IParameterDoc)m_Document).Active_ParameterValueChanged += m_Document_Active_ParameterValueChanged;
        m_Document.Contact_InfoChanged += m_Document_Contact_InfoChanged;
        ((IDisableObjDoc)m_Document).EnabledChanged += m_Document_EnabledChanged;
        ((IDisableObjDoc)m_Document).LocationChanged += m_Document_LocationChanged;
        ((IDiagramObjDoc)m_Document).ParametersRead_HandledChanged += m_Document_ParametersRead_HandledChanged;
        ((IDiagramObjDoc)m_Document).DiagramDocOwner.UnscaledBackgroundChanged += DiagramDocOwner_UnscaledBackgroundChanged;
    }
    #endregion

    #region "Serializing & Deserializing"
    /// <summary>
    /// Leaves m_Document null and attaches no handlers; most methods dereference the document, so
    /// only the constructor that takes a document yields a working control.
    /// </summary>
    private Contact()
    {
        this.InitializeComponent();
        this.DoubleBuffered = true; // Reduce flicker in .NET
    }
    #endregion

    /// <summary>
    /// Fills the label text and the button color. Layout waits for SetZoomScale, which calls
    /// UpdatePos_Size. Always returns true.
    /// </summary>
    public bool Initialize()
    {
        UpdateText();
        UpdateColor();
        return true;
    }



    /// <summary>
    /// Finds the least scale, never below 1 on either axis, at which the label fits beside the
    /// button. With Bottom or Top and a 120 by 14 label: X = 120/96 = 1.25 and Y = max(1, 28/35) =
    /// 1. With a corner position and a 40 by 20 label: Y = max(1, 40/64) = 1 and X = 80/68 ≈ 1.18.
    /// Any other position returns (1, 1).
    /// </summary>
    public SizeF GetMinimumScaling(Font font, Graphics g)
    {
        Size textSize = GetTextSize(font, g);
        double scaleX = 1;
        double scaleY = 1;
        switch (m_Document.Contact_DisplayValuePosition) {
        case DisplayValuePosition.Bottom:
        case DisplayValuePosition.Top:
            scaleX = Math.Max(scaleX, 1d * textSize.Width / m_UnscaledSize.Width);
            scaleY = Math.Max(scaleY, 2d * textSize.Height / (m_UnscaledSize.Height - m_UnscaledContactButtonSize.Height));
            break;

        case DisplayValuePosition.TopRight:
        case DisplayValuePosition.BottomRight:
        case DisplayValuePosition.BottomLeft:
        case DisplayValuePosition.TopLeft:
            scaleY = Math.Max(scaleY, 2d * textSize.Height / m_UnscaledSize.Height);
            scaleX = Math.Max(scaleX, 2d * textSize.Width / (m_UnscaledSize.Width - m_UnscaledContactButtonSize.Width));
            break;
        }
        return new SizeF((float)scaleX, (float)scaleY);
    }

    public bool SetZoomScale(SizeF scale, Font font)
    {
        // Skips all work when neither scale nor font changed; m_Document_LocationChanged resets
        // m_OldScale first, so a move with the same scale still reaches the location comparison
        // below.
        if ((scale.Equals(m_OldScale) && Font == font)) {
            return true;
        }
        m_bSelfSizing = true;
        try {
            bool sizeHasChanged = false;
            bool locationHasChanged = false;
            Size newSize = new Size();
            Point newLocation = new Point();
            // The lock keeps OnPaint from reading the background cache while it is being dropped.
            lock (this) {
                // UpdateBackgroundImage builds a new image only when the cache is null, so
                // dropping it here makes the next call build one at the new size.
                if (m_ScaledBackgroundImage != null) {
                    m_ScaledBackgroundImage.Dispose();
                    m_ScaledBackgroundImage = null;
                }

                // At scale 1.5 the 96 by 64 base gives 144 by 96.
                newSize = new Size((int)Math.Round(m_UnscaledSize.Width * scale.Width), (int)Math.Round(m_UnscaledSize.Height * scale.Height));
                if (!Size.Equals(newSize)) {
                    sizeHasChanged = true;
                }

                // Convert scale based unscaled to device dependant values
                Point unsLoc = ((IDisableObjDoc)m_Document).UnscaledLocation;
                // Places the control so that its centre sits on the scaled document centre;
                // newSize.Width / 2 is integer division. Centre (200, 100) at scale 1.5 with size
                // 144 by 96 gives (300 − 72, 150 − 48) = (228, 102).
                newLocation = new Point((int)Math.Round(unsLoc.X * scale.Width - newSize.Width / 2), (int)Math.Round(((IDisableObjDoc)m_Document).UnscaledLocation.Y * scale.Height - newSize.Height / 2));
                if (!Location.Equals(newLocation)) {
                    locationHasChanged = true;
                }

                m_OldScale = scale;
                if (Font != font) {
                    Font = font;
                }
            }
            // The writes happen outside the lock but while m_bSelfSizing is still true, so
            // OnResize and OnMove accept them.
            if (sizeHasChanged) {
                base.Size = newSize;
            }
            if (locationHasChanged) {
                base.Location = newLocation;
            }

            // Runs even when size and location stay the same, because a new font changes the label
            // size and the click region.
            UpdatePos_Size();
            this.Invalidate();
            return true;
        } finally {
            m_bSelfSizing = false;
        }
    }

    /// <summary>
    /// Does nothing; this control ignores the flag.
    /// </summary>
    public void SetUseParamAwareControl(bool UseParamAwareControl)
    {
        // empty method
    }

    #region "Events & eventhandling"
    /// <summary>
    /// A resize from outside is not kept. Within a three-minute timeout, the thread invoker is
    /// asked to set Size back to m_UnscaledSize. base.OnResize is called only for the control's own
    /// changes, so only those raise Resize.
    /// </summary>
    protected override void OnResize(System.EventArgs e)
    {
        if (!m_bSelfSizing) {
            lock (this) {
                m_bSelfSizing = true;
                try {
                    SetSize_del a = (c, s) => c.Size = s;
                    Document.DiagramDocOwner.DiagramSet.ThreadInvoker.TryThreadInvoke(new TimeSpan(0, 3, 0), a, this, m_UnscaledSize);
                } finally {
                    m_bSelfSizing = false;
                }
            }
        } else {
            base.OnResize(e);
            UpdatePos_Size();
        }
    }

    /// <summary>
    /// Same as OnResize: outside moves are reset through the thread invoker to the place
    /// SetZoomScale gives, the document's centre at the current scale less half the size.
    /// </summary>
    protected override void OnMove(System.EventArgs e)
    {
        if (!m_bSelfSizing) {
            lock (this) {
                m_bSelfSizing = true;
                try {
                    SetLocation_del a = (c, p) => c.Location = p;
                    Point unsLoc = ((IDisableObjDoc)m_Document).UnscaledLocation;
                    // Uses m_OldScale, which is (-1, -1) before the first SetZoomScale call.
                    // Centre (200, 100) at scale 1.5 with size 144 by 96 gives (228, 102), the
                    // same place SetZoomScale computes.
                    Document.DiagramDocOwner.DiagramSet.ThreadInvoker.TryThreadInvoke(new TimeSpan(0, 3, 0), a, this, new Point((int)Math.Round(unsLoc.X * m_OldScale.Width - Size.Width / 2), (int)Math.Round(unsLoc.Y * m_OldScale.Height - Size.Height / 2)));
                } finally {
                    m_bSelfSizing = false;
                }
            }
        } else {
            base.OnMove(e);
            UpdatePos_Size();
        }
    }

    /// <summary>
    /// Tracks whether the pointer is over the button. The control repaints only when that state
    /// flips, which switches the thick hover pen on or off.
    /// </summary>
    protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
    {
        base.OnMouseMove(e);
        bool oldValue;
        lock (this) {
            oldValue = m_MouseOverContactButton;
            if (m_ContactButtonRectangle.Contains(e.Location)) {
                m_MouseOverContactButton = true;
            } else {
                m_MouseOverContactButton = false;
            }
            if (oldValue != m_MouseOverContactButton) {
                this.Invalidate();
            }
        }
    }

    /// <summary>
    /// The pointer may leave without a move that exits the rectangle, so the hover state is cleared
    /// here too.
    /// </summary>
    protected override void OnMouseLeave(System.EventArgs e)
    {
        base.OnMouseLeave(e);
        lock (this) {
            if (m_MouseOverContactButton) {
                m_MouseOverContactButton = false;
                Invalidate();
            }
        }
    }

    /// <summary>
    /// Moves the VisibleChanged handler from the old parent to the new one, so only the current
    /// parent's event reaches this control.
    /// </summary>
    protected override void OnParentChanged(EventArgs e)
    {
        base.OnParentChanged(e);
        if (m_CurrentParent != null) {
            m_CurrentParent.VisibleChanged -= m_CurrentParent_VisibleChanged;
        }
        m_CurrentParent = Parent;
        if (m_CurrentParent != null) {
            m_CurrentParent.VisibleChanged += m_CurrentParent_VisibleChanged;
        }
    }

    /// <summary>
    /// Visible reads false when a parent is hidden, so hiding the parent frees the cached
    /// background; UpdateBackgroundImage rebuilds it on the next call.
    /// </summary>
    private void m_CurrentParent_VisibleChanged(object sender, EventArgs e)
    {
        if (!Visible) {
            if (m_ScaledBackgroundImage != null) {
                m_ScaledBackgroundImage.Dispose();
                m_ScaledBackgroundImage = null;
            }
        }
    }

    /// <summary>
    /// OnPaint draws the focus rectangle only while Focused, so each focus change needs a repaint.
    /// </summary>
    protected override void OnLostFocus(System.EventArgs e)
    {
        base.OnLostFocus(e);
        Invalidate();
    }
    protected override void OnGotFocus(System.EventArgs e)
    {
        base.OnGotFocus(e);
        Invalidate();
    }

    /// <summary>
    /// Draws in this order: button fill, background image (its white is transparent, so the fill
    /// shows through), base paint, focus rectangle, leads and plates, label, then the hatch on top.
    /// </summary>
    protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
    {
        lock (this) {
            // Draw contact square
            using (Brush brush = new SolidBrush(m_ContactButtonBackColor)) {
                e.Graphics.FillRectangle(brush, m_ContactButtonRectangle);
            }

            if ((m_ScaledBackgroundImage != null)) {
                e.Graphics.DrawImage(m_ScaledBackgroundImage, this.ClientRectangle.Location);
            }
            base.OnPaint(e);

            if ((this.Focused)) {
                ControlPaint.DrawFocusRectangle(e.Graphics, m_ContactButtonRectangle);
            }

            // Draws these two lines and makes it wider when the mouse is hovering over
            // The line is also draw with larger sizes for higher scale values
            Pen contactPen;
            if (m_MouseOverContactButton && ((IDisableObjDoc)m_Document).Enabled) {
                // The hover pen is 3 button units wide and the normal pen 1 unit. Math.Round
                // rounds halves to even: a 42-pixel button gives 42·3/28 = 4.5 → 4 and 42/28 = 1.5
                // → 2.
                contactPen = new Pen(SystemColors.WindowText, (float)Math.Round(m_ContactButtonRectangle.Width * 3 / (double)m_UnscaledContactButtonSize.Width));
                contactPen.StartCap = System.Drawing.Drawing2D.LineCap.Triangle;
                contactPen.EndCap = System.Drawing.Drawing2D.LineCap.Triangle;
            } else {
                contactPen = new Pen(SystemColors.WindowText, (float)Math.Round(m_ContactButtonRectangle.Width * 1 / (double)m_UnscaledContactButtonSize.Width));
            }
            using (contactPen) {
                contactPen.Alignment = System.Drawing.Drawing2D.PenAlignment.Center;
                // In button units at scale 1, the left lead runs from x = −2 to the plate at 8 and
                // the right lead runs from the right edge to the plate at 20. The plates span y =
                // 3 to 24. When closed, a diagonal runs from (left, 26) to (right, 3).
                int valY = (int)Math.Round(m_ContactButtonRectangle.Height / 2d) + m_ContactButtonRectangle.Top;
                int valXl = (int)Math.Round(m_ContactButtonRectangle.Width * -2 / (double)m_UnscaledContactButtonSize.Width) + m_ContactButtonRectangle.Left;
                int valXr = m_ContactButtonRectangle.Right;
                int valLx = (int)Math.Round(m_ContactButtonRectangle.Width * 8 / (double)m_UnscaledContactButtonSize.Width) + m_ContactButtonRectangle.Left;
                int valRx = (int)Math.Round(m_ContactButtonRectangle.Width * 20 / (double)m_UnscaledContactButtonSize.Width) + m_ContactButtonRectangle.Left;
                int valVy1 = (int)Math.Round(m_ContactButtonRectangle.Height * 3 / (double)m_UnscaledContactButtonSize.Height) + m_ContactButtonRectangle.Top;
                int valVy2 = (int)Math.Round(m_ContactButtonRectangle.Height * 24 / (double)m_UnscaledContactButtonSize.Height) + m_ContactButtonRectangle.Top;
                int valVy3 = (int)Math.Round(m_ContactButtonRectangle.Height * 26 / (double)m_UnscaledContactButtonSize.Height) + m_ContactButtonRectangle.Top;

                e.Graphics.DrawLine(contactPen, valXl, valY, valLx, valY);
                e.Graphics.DrawLine(contactPen, valXr, valY, valRx, valY);
                e.Graphics.DrawLine(contactPen, valLx, valVy1, valLx, valVy2);
                e.Graphics.DrawLine(contactPen, valRx, valVy1, valRx, valVy2);

                if (m_Document.Contact_IsClosed) {
                    e.Graphics.DrawLine(contactPen, m_ContactButtonRectangle.Left, valVy3, m_ContactButtonRectangle.Right, valVy1);
                }
            }

            // Paint contact label
            if (m_ContactLabelVisible) {
                using (Brush brush = new SolidBrush(System.Drawing.SystemColors.WindowText)) {
                    e.Graphics.DrawString(m_ContactLabelText, this.Font, brush, m_ContactLabelLocal);
                }
            }

            // Hatch the contact
            if ((!((IDiagramObjDoc)m_Document).ParametersUpdated_Handled || ((IParameterDoc)m_Document).Active_Parameter.Number == 0)) {
                using (Brush hatchBrush = new System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, System.Drawing.SystemColors.WindowText, Color.Transparent)) {
                    e.Graphics.FillRectangle(hatchBrush, m_ContactButtonRectangle);
                }
            }
        }
    }

    /// <summary>
    /// The properties window opens only for a left click inside the button, and only when a
    /// parameter with a number above 0 is active.
    /// </summary>
    protected override void OnMouseClick(MouseEventArgs e)
    {
        base.OnMouseClick(e);
        lock (this) {
            if ((e.Button == MouseButtons.Left && m_ContactButtonRectangle.Contains(e.Location) && ((IParameterDoc)m_Document).Active_Parameter.Number > 0)) {
                ((IDiagramObjDoc)m_Document).DiagramDocOwner.DeviceAccess.ShowParameterPropertiesWindow(((IParameterDoc)m_Document).Active_Parameter);
            }
        }
    }

    /// <summary>
    /// Takes focus on a left press only while the control's own Enabled is true.
    /// </summary>
    protected override void OnMouseDown(MouseEventArgs e)
    {
        base.OnMouseDown(e);
        if ((e.Button == MouseButtons.Left) && Enabled) {
            Focus();
        }
    }

    // Event Delegation:
    private void DiagramDocOwner_UnscaledBackgroundChanged(object sender, EventArgs e)
    {
        Invalidate();
    }

    private void m_Document_Active_ParameterChanged(object sender, EventArgs e)
    {
        UpdateColor();
        Invalidate();
    }

    private void m_Document_ParametersRead_HandledChanged(object sender, EventArgs e)
    {
        UpdateColor();
        Invalidate();
    }

    /// <summary>
    /// Clearing m_OldScale defeats SetZoomScale's early return, so the same scale and font are
    /// applied again and the location is recomputed from the new document centre.
    /// </summary>
    private void m_Document_LocationChanged(object sender, EventArgs e)
    {
        SizeF scale = m_OldScale;
        m_OldScale = new SizeF(-1, -1);
        SetZoomScale(scale, Font);
    }

    private void m_Document_EnabledChanged(object sender, EnableChangeEventArgs e)
    {
        UpdateColor();
    }

    /// <summary>
    /// The text comes first, because UpdatePos_Size measures it to place the label and build the
    /// region.
    /// </summary>
    private void m_Document_Contact_InfoChanged(object sender, EventArgs e)
    {
        UpdateText();
        UpdatePos_Size();
        UpdateColor();
    }

    private void m_Document_Active_ParameterValueChanged(object sender, EventArgs e)
    {
        UpdateColor();
    }

    #endregion

    #region "Utility functions"
    /// <summary>
    /// Builds the label from the energize mode and the compare bit or value, using resource format
    /// strings. A mode outside these cases leaves the text empty. Nothing is repainted here; the
    /// caller does that.
    /// </summary>
    private void UpdateText()
    {
        lock (this) {
            string text = "";

            switch (m_Document.Contact_EnergizeMode) {
            case EnergizedContactMode.Always:
                text = Resources.Always; // Always
                break;
            case EnergizedContactMode.Never:
                text = Resources.Never; // Never
                break;
            case EnergizedContactMode.BitIsOne:
                if (m_Document.Contact_ShowBitNumberOnly) {
                    text = string.Format(Resources.Bit, m_Document.Contact_CompareBit); // Bit xx
                } else {
                    text = string.Format(Resources.Bit_Equals, m_Document.Contact_CompareBit, 1); // Bit xx = 1
                }
                break;
            case EnergizedContactMode.BitIsZero:
                if (m_Document.Contact_ShowBitNumberOnly) {
                    text = string.Format(Resources.Bit, m_Document.Contact_CompareBit); // Bit xx
                } else {
                    text = string.Format(Resources.Bit_Equals, m_Document.Contact_CompareBit, 0); // Bit xx = 0
                }
                break;
            case EnergizedContactMode.ValueEquals:
                text = string.Format(Resources.Value_Equals, m_Document.Contact_CompareValue); // Value = xx
                break;
            case EnergizedContactMode.ValueNotEquals:
                text = string.Format(Resources.Value_NotEquals, m_Document.Contact_CompareValue);
                // Value <> xx
                break;
            }

            m_ContactLabelText = text;
        }
    }

    /// <summary>
    /// Empty text yields 1 by 1, so the scaling divisions and the label rectangle never use a zero
    /// size. Measured sizes are truncated toward zero.
    /// </summary>
    private Size GetTextSize(Font font, Graphics g)
    {
        if (string.IsNullOrEmpty(m_ContactLabelText)) {
            return new Size(1, 1);
        } else {
            SizeF size = g.MeasureString(m_ContactLabelText, font);
            return new Size((int)(size.Width), (int)(size.Height));
        }
    }

    /// <summary>
    /// Centres the scaled button with a shift right by one, which halves the difference. At scale
    /// 1.5 in a 144 by 96 control, the button is 42 by 43 (43.5 truncated) at ((144 − 42) &gt;&gt;
    /// 1, (96 − 43) &gt;&gt; 1) = (51, 26).
    /// </summary>
    private void UpdatePos_Size()
    {
        lock (this) {
            //Location of ContactButton:
            var scaledContactButtonSize = new Size((int)(m_UnscaledContactButtonSize.Width * m_OldScale.Width), (int)(m_UnscaledContactButtonSize.Height * m_OldScale.Height));
            var newContactButtonLocation = new Point((this.Width - scaledContactButtonSize.Width) >> 1, (this.Height - scaledContactButtonSize.Height) >> 1);
            m_ContactButtonRectangle = new Rectangle(newContactButtonLocation, scaledContactButtonSize);

            // Without a handle there is no window to measure text on, so only the button rectangle
            // is updated; the label, the region and the Invalidate below wait for a later call.
            if (!IsHandleCreated) {
                return;
            }
            //Update Label Location:
            Size textSize;
            using (Graphics g = Graphics.FromHwnd(this.Handle)) {
                textSize = GetTextSize(Font, g);
            }

            // The label sits next to the button: centred above or below it, or flush with its top
            // or bottom edge on the left or right. Any other position hides the label and leaves
            // it out of the region.
            switch (m_Document.Contact_DisplayValuePosition) {
            case DisplayValuePosition.Bottom:
                m_ContactLabelVisible = true;
                m_ContactLabelLocal = new Point(this.Size.Width / 2 - (textSize.Width / 2), m_ContactButtonRectangle.Bottom);
                break;
            case DisplayValuePosition.BottomLeft:
                m_ContactLabelVisible = true;
                m_ContactLabelLocal = new Point(m_ContactButtonRectangle.Left - textSize.Width, m_ContactButtonRectangle.Bottom - textSize.Height);
                break;
            case DisplayValuePosition.BottomRight:
                m_ContactLabelVisible = true;
                m_ContactLabelLocal = new Point(m_ContactButtonRectangle.Right, m_ContactButtonRectangle.Bottom - textSize.Height);
                break;
            case DisplayValuePosition.Top:
                m_ContactLabelVisible = true;
                m_ContactLabelLocal = new Point(this.Size.Width / 2 - (textSize.Width / 2), m_ContactButtonRectangle.Top - textSize.Height);
                break;
            case DisplayValuePosition.TopLeft:
                m_ContactLabelVisible = true;
                m_ContactLabelLocal = new Point(m_ContactButtonRectangle.Left - textSize.Width, m_ContactButtonRectangle.Top);
                break;
            case DisplayValuePosition.TopRight:
                m_ContactLabelVisible = true;
                m_ContactLabelLocal = new Point(m_ContactButtonRectangle.Right, m_ContactButtonRectangle.Top);
                break;
            default:
                m_ContactLabelVisible = false;
                break;
            }

            //Update input region, (gets/sets entire control region):
            using (var x = new System.Drawing.Drawing2D.GraphicsPath())
            using (var oldRegion = Region) {
                x.FillMode = System.Drawing.Drawing2D.FillMode.Winding;
                // The region both clips painting and limits mouse hits. It covers the button
                // widened by 3 units on the left and 2 on the right; at scale 1 that is x from
                // Left − 3, width 33. The label box is added when the label is visible.
                x.AddRectangle(new Rectangle((int)Math.Round(m_ContactButtonRectangle.Width * -3 / (double)m_UnscaledContactButtonSize.Width) + m_ContactButtonRectangle.Left, m_ContactButtonRectangle.Top, (int)Math.Round(m_ContactButtonRectangle.Width * 5 / (double)m_UnscaledContactButtonSize.Width) + m_ContactButtonRectangle.Width, m_ContactButtonRectangle.Height));
                if (m_ContactLabelVisible) {
                    x.AddRectangle(new Rectangle(m_ContactLabelLocal, textSize));
                }

                Region = new Region(x);
            }
        }
        Invalidate();
    }

    /// <summary>
    /// Builds the cached image only when none exists. It takes a 96 by 64 crop of the unscaled
    /// background centred on the document's unscaled location and stretches it to the client size.
    /// Centre (200, 100) gives the source rectangle (152, 68, 96, 64). White becomes transparent,
    /// so the button fill shows through.
    /// </summary>
    public void UpdateBackgroundImage(Bitmap unscaledBackground)
    {
        lock (this) {
            if (m_ScaledBackgroundImage != null) {
                return;
            }
            m_ScaledBackgroundImage = new Bitmap(ClientRectangle.Width, ClientRectangle.Height);
            using (var g = Graphics.FromImage(m_ScaledBackgroundImage)) {
                g.DrawImage(unscaledBackground, this.ClientRectangle, new Rectangle(((IDisableObjDoc)m_Document).UnscaledLocation.X - (m_UnscaledSize.Width / 2), ((IDisableObjDoc)m_Document).UnscaledLocation.Y - (m_UnscaledSize.Height / 2), m_UnscaledSize.Width, m_UnscaledSize.Height), GraphicsUnit.Pixel);
            }
            m_ScaledBackgroundImage.MakeTransparent(Color.White);
        }
    }

    /// <summary>
    /// An active contact uses the document's active back color; otherwise the button is white.
    /// </summary>
    private void UpdateColor()
    {
        lock (this) {
            if (m_Document.Contact_IsActive) {
                m_ContactButtonBackColor = m_Document.Contact_ActiveBackColor;
            } else {
                m_ContactButtonBackColor = Color.White;
            }
        }
        Invalidate();
    }

    /// <summary>
    /// Frees the designer container and the cached background image when called with disposing
    /// true.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null) {
            components.Dispose();
        }
        if ((disposing) && m_ScaledBackgroundImage != null) {
            m_ScaledBackgroundImage.Dispose();
            m_ScaledBackgroundImage = null;
        }

        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        this.components = new System.ComponentModel.Container();
    }
    #endregion

    #region "Interface methods"
    /// <summary>
    /// The explicit interface events forward to the control's own mouse events, so subscribers
    /// through IDiagramControl receive the normal Control events.
    /// </summary>
    event MouseEventHandler IDiagramControl.MouseClick {
        add {
            MouseClick += value;
        }
        remove {
            MouseClick -= value;
        }
    }
    event MouseEventHandler IDiagramControl.MouseWheel {
        add {
            MouseWheel += value;
        }
        remove {
            MouseWheel -= value;
        }
    }

    event MouseEventHandler IDiagramControl.MouseMove {
        add {
            MouseMove += value;
        }
        remove {
            MouseMove -= value;
        }
    }
    #endregion
}
}
