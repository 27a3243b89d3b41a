/*
 * Draws a button-style diagram control showing a parameter's number and name, its value (or one
 * bit of it as a check box) and, optionally, a box with a link icon and the name of the parameter
 * it is linked to. Document events drive the text: a parameter change clears the units, a value
 * change fetches them, and both rebuild the strings in UpdateText, which OnPaint then lays out
 * through GetPaintingRectangles. Size and location are a fixed unscaled size and the document's
 * UnscaledLocation times the zoom kept in m_OldScale. SetZoomScale and document events reapply
 * them through UpdateSize_Pos, and OnResize/OnMove undo any change made from outside. Text fields
 * and cached values are shared between event handlers and painting under lock(this).
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.Drawing.Drawing2D;
using System.Diagnostics;
using ZenmeTro;

namespace ValnoZa
{
    /// <summary>
    /// Derives from Button so that the base class paints the button face first, and the text, icon
    /// and check box are drawn over it in OnPaint.
    /// </summary>
    public class LinkParameter : Button, IDiagramControl
    {
        /// <summary>
        /// Exposes the link document through its IDiagramObjDoc view. OnResize, OnMove and
        /// UpdateSize_Pos reach the thread invoker through this property.
        /// </summary>
        public IDiagramObjDoc Document
        {
            [DebuggerNonUserCode()]
            get
            {
                return m_Document;
            }
        }

        /// <summary>
        /// Reports the control's own enabled state. The drawing code instead uses the document's
        /// Enabled to choose between normal and disabled rendering.
        /// </summary>
        public bool Enabled
        {
            [DebuggerNonUserCode()]
            get
            {
                return (base.Enabled);
            }
        }

        /// <summary>
        /// These getter-only redeclarations hide the inherited properties. The resize and move
        /// delegates assign through a Control reference, so their assignments still reach the base
        /// setters.
        /// </summary>
        public Size Size
        {
            [DebuggerNonUserCode()]
            get
            {
                return (base.Size);
            }
        }

        public Point Location
        {
            [DebuggerNonUserCode()]
            get
            {
                return (base.Location);
            }
        }

        public FlatStyle FlatStyle
        {
            [DebuggerNonUserCode()]
            get
            {
                return (base.FlatStyle);
            }
        }

        /// <summary>
        /// Source of every text and layout decision. Its events are subscribed in the constructor.
        /// </summary>
        ILinkParameterDoc m_Document;
        /// <summary>
        /// Null means the units have not yet been fetched for the current parameter. The
        /// value-changed handler fills it, and a parameter change resets it to null.
        /// </summary>
        string m_UnitsText;
        /// <summary>
        /// Holds "number - name", or the noParam resource when there is no parameter or its number
        /// is not above zero.
        /// </summary>
        string m_ParamNumName;
        /*base Control class has no method for determining Size, Location, and Enabled when the properties are 
         * updated through interfaces, so I need to implement them here and track Size and Location separately*/
        Size m_UnscaledWithLinkSize = new Size(133, 54);
        /// <summary>
        /// The 36 px height holds the name and value rows, and the 54 px size adds the link box.
        /// Both share a 133 px width.
        /// </summary>
        Size m_UnscaledWithOutLinkSize = new Size(133, 36);
        /// <summary>
        /// Selected by UpdateUnscaledSize from LinkParam_ShowLinkData. ScaledSize multiplies it by
        /// m_OldScale.
        /// </summary>
        Size m_UnscaledCurrentSize = new Size(133, 36);
        string m_ValueText = "";
        string m_LinkNumName = "";
        /// <summary>
        /// Margin in pixels between the client edge and every text row or box.
        /// </summary>
        const int ClientRectBuffer = 4;
        /// <summary>
        /// Inset between the sunken link box border and its contents.
        /// </summary>
        const int LinkBoxBuffer = 2;
        /// <summary>
        /// Padding around the link icon inside the box.
        /// </summary>
        const int LinkPicBuffer = 2;
        /// <summary>
        /// Set while this class assigns Size or Location itself, so that the OnResize/OnMove that
        /// follow reach the base handlers instead of being corrected again.
        /// </summary>
        bool m_bSelfSizing = false;
        /// <summary>
        /// Last zoom passed to SetZoomScale. It stays (1, 1) until the first call.
        /// </summary>
        SizeF m_OldScale = new SizeF(1, 1);
        /// <summary>
        /// Value and parameter from the last UpdateText. They let it skip name lookups when nothing
        /// changed, and OnPaint picks the link icon from the cached value.
        /// </summary>
        ParameterValue_ID m_OldParameterValue;
        ParameterID m_OldParameter;

        /// <summary>
        /// Subscribes to six document events, casting to the interface that declares each one. Text
        /// and size are not computed here; that is left to Initialize.
        /// </summary>
        internal LinkParameter(ILinkParameterDoc document)
        {

            m_Document = document;

            // FixedWidth and FixedHeight keep automatic scaling from changing the size, because
            // this class sets it. AllPaintingInWmPaint together with double buffering draws
            // background and content in a single buffered pass.
            SetStyle(ControlStyles.FixedWidth | ControlStyles.FixedHeight | ControlStyles.AllPaintingInWmPaint, true);
            this.DoubleBuffered = true;


            ((IParameterDoc)m_Document).Active_ParameterChanged += new EventHandler<System.EventArgs>(m_Document_Active_ParameterChanged);
            ((IParameterDoc)m_Document).Active_ParameterValueChanged += new EventHandler<System.EventArgs>(m_Document_Active_ParameterValueChanged);
            ((IDisableObjDoc)m_Document).EnabledChanged += new EventHandler<EnableChangeEventArgs>(m_Document_EnabledChanged);
            ((IDisableObjDoc)m_Document).LocationChanged += new EventHandler<System.EventArgs>(m_Document_LocationChanged);
            ((IDiagramObjDoc)m_Document).ParametersRead_HandledChanged += new EventHandler<System.EventArgs>(m_Document_ParametersRead_HandledChanged);
            m_Document.LinkParam_InfoChanged += new EventHandler<System.EventArgs>(m_Document_LinkParam_InfoChanged);
        }

        /// <summary>
        /// Returns true in every case. If DeviceAccess is null, UpdateText returns early and the
        /// text fields keep their initial values.
        /// </summary>
        public bool Initialize()
        {
            //not much to do for an initialize
            UpdateText();
            UpdateUnscaledSize();
            return true;
        }

        /// <summary>
        /// Returns the zoom factors needed to fit the unclipped name and link text. For example, a
        /// 150 px name gives (150 + 8) / 133, about 1.19, with the unscaled width of 133. The
        /// height factor uses the bottom of the link box, or of the value row when link data is
        /// hidden.
        /// </summary>
        public SizeF GetMinimumScaling(Font font, Graphics g)
        {
            Rectangle NameRectangle, LinkBoxRectangle;
            GetPaintingRectangles(font, g, out NameRectangle, out LinkBoxRectangle);

            // Uses the unclipped overload, so the widths are the natural text widths rather than
            // the client width.
            int UnscaledWidth = Math.Max(NameRectangle.Width, LinkBoxRectangle.Width) + (2 * ClientRectBuffer);

            // With link data hidden, LinkBoxRectangle is empty and its Bottom is 0, so the name
            // bottom plus one font row wins. With a font 13 high that gives (4 + 13 + 13 + 4) /
            // 36, about 0.94.
            return new SizeF((float)UnscaledWidth / m_UnscaledCurrentSize.Width, (float)(Math.Max(LinkBoxRectangle.Bottom, NameRectangle.Bottom + font.Height) + ClientRectBuffer) / m_UnscaledCurrentSize.Height);
        }

        public bool SetZoomScale(SizeF scale, Font font)
        {
            // Stored before UpdateSize_Pos because ScaledSize, ScaledLocation and OnPaint all read
            // it.
            m_OldScale = scale;

			//need to refresh font and recalulate height, since the bitmap images don't respond to scaling
			if (Font != font)
				Font = font;
			UpdateSize_Pos();

            return true;
        }

        /// <summary>
        /// Ignores the flag and does nothing.
        /// </summary>
        public void SetUseParamAwareControl(bool UseParamAwareControl)
        {
            //do nothing
        }

        protected override void OnResize(EventArgs e)
        {
            // Only size changes made by this class are allowed to stand. Any other resize is
            // replaced by m_UnscaledCurrentSize at the current zoom. The flag is set first because assigning Size
            // raises OnResize again, and that nested call must fall through to base.OnResize
            // instead of looping.
            if (!m_bSelfSizing)
            {
                m_bSelfSizing = true;
                try
                {
                    // Runs the size assignment through the diagram set's thread invoker with a
                    // three-minute timeout, restoring the zoomed size of m_UnscaledCurrentSize.
                    Document.DiagramDocOwner.DiagramSet.ThreadInvoker.TryThreadInvoke(new TimeSpan(0, 3, 0), new SetSize_del(delegate(Control c, Size s) { c.Size = s; }), this, ScaledSize);
                }
                finally
                {
                    // Reset in finally so that a failed invoke does not leave later outside
                    // resizes uncorrected.
                    m_bSelfSizing = false;
                }
            }
            else
            {
                base.OnResize(e);
            }
        }

        protected override void OnMove(EventArgs e)
        {

            // Same guard as OnResize. An outside move is replaced by the document's
            // UnscaledLocation at the current zoom, and the nested OnMove raised by that assignment reaches
            // base.OnMove.
            if (!m_bSelfSizing)
            {
                m_bSelfSizing = true;
                try
                {
                    // Restores the zoomed document location in the same way. The arguments go in
                    // an object array here, unlike the size call.
                    Document.DiagramDocOwner.DiagramSet.ThreadInvoker.TryThreadInvoke(new TimeSpan(0, 3, 0), new SetLocation_del(delegate(Control c, Point p) { c.Location = p; }), new object[] { this, ScaledLocation});
                }
                finally
                {
                    m_bSelfSizing = false;
                }
            }
            else
            {
                base.OnMove(e);
            }

        }

        protected override void OnClick(EventArgs e)
        {

            base.OnClick(e);

            // Queues OpenPropWindow on the control's message loop, so the click returns before the
            // window opens.
            BeginInvoke(new OpenPropWindow_del(OpenPropWindow));
        }

        private delegate void OpenPropWindow_del();

        /*We open the window asynchronously to make sure we are getting the most up-to-date 
         * Active Parameter from the parameter drawing object. If we call this synchronously 
         * we will open the previous Active Parameter.*/
        private void OpenPropWindow()
        {
            // Holds the same lock that UpdateText and OnPaint use while reading the active
            // parameter.
            lock (this)
            {
                // A parameter number of zero or below counts as no parameter, the same test
                // UpdateText uses for the noParam text.
                if (m_Document.Active_Parameter != null && m_Document.Active_Parameter.Number > 0)
                    m_Document.DiagramDocOwner.DeviceAccess.ShowParameterPropertiesWindow(m_Document.Active_Parameter);
            }
        }

        private void UpdateUnscaledSize()
        {
            // Chooses the taller size only while link data is shown. Callers must rescale
            // afterwards for the change to show on screen.
            m_UnscaledCurrentSize = m_Document.LinkParam_ShowLinkData ? m_UnscaledWithLinkSize : m_UnscaledWithOutLinkSize;
        }

        /// <summary>
        /// The unscaled size and the document's unscaled location at the current zoom, rounded.
        /// </summary>
        private Size ScaledSize
        {
            // Example: scale 1.5 with link data gives 133 × 1.5 = 199.5, which Math.Round rounds
            // to the even 200, and 54 × 1.5 = 81, so the size is 200 × 81.
            get { return new Size((int)Math.Round((double)(m_UnscaledCurrentSize.Width * m_OldScale.Width)), (int)Math.Round((double)(m_UnscaledCurrentSize.Height * m_OldScale.Height))); }
        }

        private Point ScaledLocation
        {
            // Example: UnscaledLocation (10, 21) at scale 1.5 gives (15, 31.5), and 31.5 rounds to
            // the even 32.
            get { return new Point((int)Math.Round((double)(m_Document.UnscaledLocation.X * m_OldScale.Width)), (int)Math.Round((double)(m_Document.UnscaledLocation.Y * m_OldScale.Height))); }
        }

        private void UpdateSize_Pos()
        {
            // The flag covers the whole method, so the OnResize/OnMove raised by the assignments
            // below pass through to the base class.
            m_bSelfSizing = true;
            try
            {
                bool bResizeRequired = false, bRelocationRequired = false;
                Size TargetScaledSize;
                Point TargetScaledLoaction;
                // Targets are computed under the lock and applied after it is released, so the
                // lock is not held while the invoker waits, up to three minutes, for the setter.
                lock (this)
                {
                    UpdateUnscaledSize();
                    TargetScaledSize = ScaledSize;
                    // Compares with the base size and skips the invoke when the control already
                    // has the target size.
                    if (!TargetScaledSize.Equals(base.Size))
                        bResizeRequired = true;

                    TargetScaledLoaction = ScaledLocation;
                    if (!base.Location.Equals(TargetScaledLoaction))
                        bRelocationRequired = true;
                }

                if (bResizeRequired)
                    Document.DiagramDocOwner.DiagramSet.ThreadInvoker.TryThreadInvoke(new TimeSpan(0, 3, 0), new SetSize_del(delegate(Control c, Size s) { c.Size = s; }), this, TargetScaledSize);

                if (bRelocationRequired)
                    Document.DiagramDocOwner.DiagramSet.ThreadInvoker.TryThreadInvoke(new TimeSpan(0, 3, 0), new SetLocation_del(delegate(Control c, Point p) { c.Location = p; }), this, TargetScaledLoaction);
            }
            finally
            {
                m_bSelfSizing = false;
            }
        }

        /// <summary>
        /// Rebuilds the three strings from the document's active parameter and value, then requests
        /// a repaint. Names are looked up only when the parameter or link changed since the last
        /// call.
        /// </summary>
        private void UpdateText()
        {
            // Without device access it leaves all text as it was and does not invalidate.
            if (m_Document.DiagramDocOwner.DeviceAccess == null)
                return;

            lock (this)
            {
                ParameterValue_ID ParamVal = m_Document.Active_ParameterValue;
                ParameterID Param = m_Document.Active_Parameter;

                //Set Param info...
                if (Param == null)
                {
                    // Clearing both caches makes the next non-null parameter and value trigger
                    // fresh name lookups.
                    m_ParamNumName = My.Resources.Resources.noParam;
                    m_UnitsText = "";
                    m_ValueText = "";
                    m_LinkNumName = "";
                    m_OldParameter = null;
                    m_OldParameterValue = null;
                }
                else
                {
                    // The name is fetched again only when Param is not the cached parameter.
                    if (Param != m_OldParameter)
                    {
                        if (Param.Number > 0)
                        {
                            // Looks up the parameter name through the diagram set for the "number
                            // - name" text.
                            structFullParameterInfo ParamInfo = m_Document.DiagramDocOwner.DiagramSet.GetNonValueFullInfo(this, Param);
                            m_ParamNumName = Param.Number + " - " + ParamInfo.strName;
                        }
                        else
                            m_ParamNumName = My.Resources.Resources.noParam;
                    }

                    // In bit mode the value row shows the bit index and that bit's enum text. It
                    // falls back to the LinkParam_BitNull resource when the number is not above
                    // zero, the bit is negative or no text comes back.
                    if (m_Document.LinkParam_DisplayMode == DisplayParameterMode.DisplayAsBit)
                    {
                        string displayText = "";
                        if (Param.Number > 0 && m_Document.LinkParam_DisplayBit >= 0)
                            m_Document.DiagramDocOwner.DeviceAccess.GetEnumText(Param, m_Document.LinkParam_DisplayBit, out displayText);

                        if (string.IsNullOrEmpty(displayText))
                            displayText = My.Resources.Resources.LinkParam_BitNull;

                        m_ValueText = string.Format(My.Resources.Resources.LinkParam_BitText, m_Document.LinkParam_DisplayBit, displayText);
                    }
                    else if (ParamVal != null)
                    {
                        // Units are appended only when non-empty. IsNullOrEmpty also covers the
                        // null "not yet fetched" state.
                        if (!string.IsNullOrEmpty(m_UnitsText))
                            m_ValueText = ParamVal.EngineeringValue + " " + m_UnitsText;
                        else
                            m_ValueText = ParamVal.EngineeringValue;
                    }
                    else
                        m_ValueText = "";

                    //Set Link info...
                    if (ParamVal != null)
                    {
                        // The link name is rebuilt on the first value or when the link differs
                        // from the cached one. A link number of zero or below shows the None
                        // resource.
                        if (m_OldParameterValue == null || ParamVal.ParameterLink != m_OldParameterValue.ParameterLink)
                            if (ParamVal.ParameterLink.Number > 0)
                            {
                                structFullParameterInfo ParamInfo = m_Document.DiagramDocOwner.DiagramSet.GetNonValueFullInfo(this, ParamVal.ParameterLink);
                                m_LinkNumName = ParamVal.ParameterLink.Number + " - " + ParamInfo.strName;
                            }
                            else
                                m_LinkNumName = My.Resources.Resources.None;
                    }
                    else
                        m_LinkNumName = "";

                    // The caches are updated only in this branch. The null-parameter branch clears
                    // them.
                    m_OldParameter = Param;
                    m_OldParameterValue = ParamVal;

                }
            }

            // Outside the lock. It only schedules the repaint that draws the new strings.
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs pevent)
        {
            // Paints the button face first so the drawing below lands on top of it.
            base.OnPaint(pevent);// Calls the OnPaint method of the base class to draw the actual Button

            lock (this)
            {

                // One format serves every string. Text stays on one line and ends in an ellipsis
                // when it does not fit its rectangle.
                StringFormat NameAndLinkFormat = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
                NameAndLinkFormat.Trimming = StringTrimming.EllipsisCharacter;

                Rectangle NameRectangle, ValueRectangle, LinkRectangle, LinkBoxRectangle, ValueBitRectangle;
                Point LinkPicturePoint;
                // The clipped layout stretches the rows to the client width and pushes them down
                // into any spare height.
                GetPaintingRectangles(true, Font, pevent.Graphics, out NameRectangle, out ValueRectangle, out LinkRectangle, out LinkBoxRectangle, out LinkPicturePoint, out ValueBitRectangle);

                // This icon is used when no value is cached yet.
                Bitmap LinkPic = My.Resources.Resources.unlink_disabled;

                if (m_Document.LinkParam_ShowLinkData)
                {
                    ControlPaint.DrawBorder3D(pevent.Graphics, LinkBoxRectangle, Border3DStyle.Sunken);

                    if (m_OldParameterValue != null)
                    {
                        if (((IDisableObjDoc)m_Document).Enabled)
                        {
                            // A nonzero link number selects the linked icon. The disabled variants
                            // are chosen the same way when the document is disabled.
                            if (m_OldParameterValue.ParameterLink.Number != 0)
                                LinkPic = My.Resources.Resources.Linked;
                            else
                                LinkPic = My.Resources.Resources.Unlinked;
                        }
                        else if (m_OldParameterValue.ParameterLink.Number != 0)
                            LinkPic = My.Resources.Resources.linked_disabled;
                        else
                            LinkPic = My.Resources.Resources.unlink_disabled;
                    }

                    // Makes the RGB (192, 192, 192) pixels of the chosen bitmap transparent before
                    // drawing.
                    LinkPic.MakeTransparent(Color.FromArgb(192, 192, 192));

                    // The icon is scaled by the zoom itself because the bitmaps do not follow the
                    // font size.
                    pevent.Graphics.DrawImage(LinkPic, LinkPicturePoint.X, LinkPicturePoint.Y, (int)(LinkPic.Width * m_OldScale.Width), (int)(LinkPic.Height * m_OldScale.Height));
                }


                using (SolidBrush blackTextBrush = new SolidBrush(SystemColors.WindowText))
                {
                    if (((IDisableObjDoc)m_Document).Enabled)
                    {
                        pevent.Graphics.DrawString(m_ParamNumName, this.Font, blackTextBrush, NameRectangle, NameAndLinkFormat);

                        // The value is right-aligned. Because the format object is shared, the
                        // alignment is set back to Near before the link text is drawn.
                        NameAndLinkFormat.Alignment = StringAlignment.Far;
                        pevent.Graphics.DrawString(m_ValueText, this.Font, blackTextBrush, ValueRectangle, NameAndLinkFormat);

                        if (m_Document.LinkParam_ShowLinkData)
                        {
                            NameAndLinkFormat.Alignment = StringAlignment.Near;
                            pevent.Graphics.DrawString(m_LinkNumName, this.Font, blackTextBrush, LinkRectangle, NameAndLinkFormat);
                        }
                    }
                    else
                    {
                        // The disabled branch draws the same three strings in the same rectangles
                        // using the disabled text style.
                        ControlPaint.DrawStringDisabled(pevent.Graphics, m_ParamNumName, this.Font, SystemColors.ControlLightLight, NameRectangle, NameAndLinkFormat);

                        NameAndLinkFormat.Alignment = StringAlignment.Far;
                        ControlPaint.DrawStringDisabled(pevent.Graphics, m_ValueText, this.Font, SystemColors.ControlLightLight, ValueRectangle, NameAndLinkFormat);

                        if (m_Document.LinkParam_ShowLinkData)
                        {
                            NameAndLinkFormat.Alignment = StringAlignment.Near;
                            ControlPaint.DrawStringDisabled(pevent.Graphics, m_LinkNumName, this.Font, SystemColors.ControlLightLight, LinkRectangle, NameAndLinkFormat);
                        }
                    }
                }


                if (m_Document.LinkParam_DisplayMode == DisplayParameterMode.DisplayAsBit)
                {
                    bool handled = false;

                    bool isChecked = false;
                    // Reads the live value, not the cache. Example: bit 3 with InternalValue 0x0A
                    // gives 0x0A & 8 = 8, so the box is checked.
                    if (m_Document.LinkParam_DisplayBit >= 0 && m_Document.Active_ParameterValue != null)
                        if ((m_Document.Active_ParameterValue.InternalValue & (1 << m_Document.LinkParam_DisplayBit)) != 0)
                            isChecked = true;

                    if (Application.RenderWithVisualStyles)
                    {
                        // Only the disabled check box variants are drawn, so the box reflects the
                        // bit without looking clickable.
                        VisualStyleElement checkBoxElement = isChecked ? VisualStyleElement.Button.CheckBox.CheckedDisabled : VisualStyleElement.Button.CheckBox.UncheckedDisabled;
                        if (VisualStyleRenderer.IsElementDefined(checkBoxElement))
                        {
                            VisualStyleRenderer renderer = new VisualStyleRenderer(checkBoxElement);
                            renderer.DrawBackground(pevent.Graphics, ValueBitRectangle);
                            handled = true;
                        }
                    }

                    // When visual styles are off or the element is not defined, ControlPaint draws
                    // an inactive check box instead.
                    if (!handled)
                    {
                        ButtonState flags = ButtonState.Inactive;
                        if (isChecked)
                            flags |= ButtonState.Checked;

                        ControlPaint.DrawCheckBox(pevent.Graphics, ValueBitRectangle, flags);
                    }
                }

                // Hatches the value row when there is no parameter with a number above zero.
                if (m_Document.Active_Parameter == null || m_Document.Active_Parameter.Number <= 0)
                {
                    using (Brush Hatch = new HatchBrush(HatchStyle.BackwardDiagonal, SystemColors.WindowText, Color.Transparent))
                    {
                        pevent.Graphics.FillRectangle(Hatch, ValueRectangle);
                    }
                }

                // Hatches the whole control while the document's ParametersUpdated_Handled is
                // false for a nonzero parameter. The ParametersRead_HandledChanged handler
                // repaints when this changes.
                if (!m_Document.ParametersUpdated_Handled && m_Document.Active_Parameter != null && m_Document.Active_Parameter.Number != 0)
                {
                    using (Brush Hatch = new HatchBrush(HatchStyle.BackwardDiagonal, SystemColors.WindowText, Color.Transparent))
                    {
                        pevent.Graphics.FillRectangle(Hatch, ClientRectangle);
                    }
                }
            }
        }

        /// <summary>
        /// Unclipped layout used by GetMinimumScaling. The value row only advances the offset, and
        /// LinkBoxRectangle stays empty when link data is hidden. The literal paddings add up to
        /// the same sums as the buffer constants in the long overload.
        /// </summary>
        private void GetPaintingRectangles(Font font, Graphics graphics, out Rectangle NameRectangle, out Rectangle LinkBoxRectangle)
        {
            NameRectangle = new Rectangle();
            LinkBoxRectangle = new Rectangle();

            StringFormat TextSF = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);

            SizeF TextSize;
            int CurrentOffset = 0;
            //Set Name Stuff
            TextSize = graphics.MeasureString(m_ParamNumName, font, Size.Empty, TextSF);
            // Size.Empty sets no layout bound, so the name is measured at its full single-line
            // width.
            NameRectangle = new Rectangle(ClientRectBuffer, CurrentOffset + ClientRectBuffer, (int)Math.Ceiling(TextSize.Width), font.Height);
            CurrentOffset += font.Height;
            //Value row
            CurrentOffset += font.Height;

            if (m_Document.LinkParam_ShowLinkData)
            {
                TextSize = graphics.MeasureString(m_LinkNumName, font, Size.Empty, TextSF);

                LinkBoxRectangle = new Rectangle(ClientRectBuffer, CurrentOffset + ClientRectBuffer, (int)Math.Ceiling(TextSize.Width + (4 /*icon to text buffer*/) +
                    (My.Resources.Resources.Linked.Width * m_OldScale.Width) /* Width of Linked .. Unlinked icon*/ +
                    (2 /*Icon Insize from Box*/)), (int)(Math.Max(font.Height, (My.Resources.Resources.Linked.Height * m_OldScale.Height) + (2 * 2)) + (2 * 2)));

            }

        }

        /// <summary>
        /// With bClipToClientRectangle true, rows span the client width minus the margins and spare
        /// height is shared out below. With it false, widths are the measured text widths within
        /// bounds close to int.MaxValue. Rows start at 4, 4 + h and 4 + 2h for font height h.
        /// </summary>
        private void GetPaintingRectangles(bool bClipToClientRectangle, Font font, Graphics graphics, out Rectangle NameRectangle, out Rectangle ValueRectangle, out Rectangle LinkRectangle, out Rectangle LinkBoxRectangle, out Point LinkPicturePoint, out Rectangle ValueBitRectangle)
        {

            NameRectangle = new Rectangle();
            ValueRectangle = new Rectangle();
            LinkRectangle = new Rectangle();
            LinkBoxRectangle = new Rectangle();
            LinkPicturePoint = new Point();
            ValueBitRectangle = new Rectangle();

            StringFormat TextSF = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);

            Size SizeOfBoundedText;
            SizeF TextSize;
            int CurrentOffset = 0;
            //Set Name StuffS
            SizeOfBoundedText = new Size((bClipToClientRectangle ? ClientRectangle.Width : int.MaxValue) - (2 * ClientRectBuffer), (bClipToClientRectangle ? ClientRectangle.Height : int.MaxValue) - (2 * ClientRectBuffer) - CurrentOffset);
            TextSize = graphics.MeasureString(m_ParamNumName, font, SizeOfBoundedText, TextSF);
            NameRectangle = new Rectangle(ClientRectBuffer, CurrentOffset + ClientRectBuffer, bClipToClientRectangle ? ClientRectangle.Width - (2 * ClientRectBuffer) :
                (int)Math.Ceiling(TextSize.Width), font.Height);
            CurrentOffset += font.Height;

            if (m_Document.LinkParam_DisplayMode == DisplayParameterMode.DisplayAsBit)
            {
                // A square of this.Font's height at the right edge. Example: width 133 and height
                // 13 give X = 133 − 4 − 13 − 2 = 114.
                ValueBitRectangle = new Rectangle(ClientRectangle.Width - ClientRectBuffer - Font.Height - 2, CurrentOffset + ClientRectBuffer, Font.Height, Font.Height);
            }

            //Set Value Info
            SizeOfBoundedText = new Size((bClipToClientRectangle ? ClientRectangle.Width : int.MaxValue) - (2 * ClientRectBuffer), (bClipToClientRectangle ? ClientRectangle.Height : int.MaxValue) - (2 * ClientRectBuffer) - CurrentOffset);
            TextSize = graphics.MeasureString(m_ValueText, font, SizeOfBoundedText, TextSF);
            // The clipped width leaves room for the check box plus one more margin. Example: 133 −
            // 8 − 13 − 4 = 108. Outside bit mode the box width is 0.
            ValueRectangle = new Rectangle(ClientRectBuffer, CurrentOffset + ClientRectBuffer, bClipToClientRectangle ? ClientRectangle.Width - (2 * ClientRectBuffer) - ValueBitRectangle.Width - ClientRectBuffer :
                (int)Math.Ceiling(TextSize.Width), font.Height);
            CurrentOffset += font.Height;

            if (m_Document.LinkParam_ShowLinkData)
            {
                SizeOfBoundedText = new Size((bClipToClientRectangle ? ClientRectangle.Width : int.MaxValue) - (2 * ClientRectBuffer) - (LinkBoxBuffer * 2) /*Internal to box*/, (bClipToClientRectangle ? ClientRectangle.Height : int.MaxValue) - (2 * ClientRectBuffer) - CurrentOffset - (LinkBoxBuffer * 2) /*Internal to box*/);
                TextSize = graphics.MeasureString(m_LinkNumName, font, SizeOfBoundedText, TextSF);

                LinkBoxRectangle = new Rectangle(ClientRectBuffer, CurrentOffset + ClientRectBuffer, bClipToClientRectangle ? ClientRectangle.Width - (2 * ClientRectBuffer) : (int)Math.Ceiling(TextSize.Width + (LinkPicBuffer * 2 /*size of buffer between the box border and the link text*/) +
                    (My.Resources.Resources.Linked.Width * m_OldScale.Width) /* Width of Linked .. Unlinked icon*/ +
                    (LinkPicBuffer /*size of buffer between the linkText and the picture*/)), (int)(Math.Max(font.Height, (My.Resources.Resources.Linked.Height * m_OldScale.Height) + (LinkPicBuffer * 2)) + (LinkBoxBuffer * 2)));
                // The icon sits inside the box, inset by the box inset plus the icon padding.
                LinkPicturePoint = new Point(LinkBoxRectangle.X + LinkBoxBuffer + LinkPicBuffer, LinkBoxRectangle.Y + LinkBoxBuffer + LinkPicBuffer);
                // The link text starts just right of the scaled icon. When clipped, its width is
                // the smaller of the measured text and the room left in the box.
                LinkRectangle = new Rectangle((int)(LinkBoxRectangle.X + LinkBoxBuffer + LinkPicBuffer + (My.Resources.Resources.Linked.Width * m_OldScale.Width)), LinkBoxRectangle.Y + LinkBoxBuffer, 
                    bClipToClientRectangle ? (int)Math.Min(Math.Ceiling(TextSize.Width), (LinkBoxRectangle.Width - (LinkPicBuffer * 2 /*size of buffer between the linkText and the picture*/) - LinkBoxBuffer - (My.Resources.Resources.Linked.Width * m_OldScale.Width)))
                    : (int)Math.Ceiling(TextSize.Width), font.Height);

                // Spare height below the link box moves the box down by the whole gap and the
                // value row by half of it, keeping the value between the name and the box.
                // Example: a gap of 10 moves the box 10 and the value 5.
                if (bClipToClientRectangle)
                {
                    int nLinkBoxBottomY = LinkBoxRectangle.Bottom;
                    int nClientBottomY = ClientRectangle.Bottom - ClientRectBuffer;
                    if (nLinkBoxBottomY < nClientBottomY)
                    {
                        int unscaledHeightToMove = nClientBottomY - nLinkBoxBottomY;

                        ValueBitRectangle = new Rectangle(ValueBitRectangle.X, ValueBitRectangle.Y + unscaledHeightToMove / 2, ValueBitRectangle.Width, ValueBitRectangle.Height);
                        ValueRectangle = new Rectangle(ValueRectangle.X, ValueRectangle.Y + unscaledHeightToMove / 2, ValueRectangle.Width, ValueRectangle.Height);
                        LinkBoxRectangle = new Rectangle(LinkBoxRectangle.X, LinkBoxRectangle.Y + unscaledHeightToMove, LinkBoxRectangle.Width, LinkBoxRectangle.Height);
                        LinkRectangle = new Rectangle(LinkRectangle.X, LinkRectangle.Y + unscaledHeightToMove, LinkRectangle.Width, LinkRectangle.Height);
                        LinkPicturePoint = new Point(LinkPicturePoint.X, LinkPicturePoint.Y + unscaledHeightToMove);
                    }
                }

            }
            else if (bClipToClientRectangle)
            {
                // Without link data, the value row and check box move down by the whole gap.
                // Example: height 36 and font 13 give a value bottom of 30 against 32, so both
                // move down 2.
                int nValueRectBottomY = ValueRectangle.Bottom;
                int nClientBottomY = ClientRectangle.Bottom - ClientRectBuffer;
                if (nValueRectBottomY < nClientBottomY)
                {
                    int unscaledHeightToMove = nClientBottomY - nValueRectBottomY;

                    ValueBitRectangle = new Rectangle(ValueBitRectangle.X, ValueBitRectangle.Y + unscaledHeightToMove, ValueBitRectangle.Width, ValueBitRectangle.Height);
                    ValueRectangle = new Rectangle(ValueRectangle.X, ValueRectangle.Y + unscaledHeightToMove, ValueRectangle.Width, ValueRectangle.Height);
                }
            }

        }

        #region LinkParamDoc_Events
        /// <summary>
        /// Showing link data changes the unscaled height, so size and position are recomputed.
        /// </summary>
        void m_Document_LinkParam_InfoChanged(object sender, EventArgs e)
        {
            UpdateSize_Pos();
        }
        #endregion

        #region IDiagramObjectDoc_Events
        /// <summary>
        /// Repaints so the whole-control hatch follows the handled state.
        /// </summary>
        void m_Document_ParametersRead_HandledChanged(object sender, EventArgs e)
        {
            Invalidate();
        }
        #endregion

        #region IDisablableDoc_Events

        /// <summary>
        /// Reapplies the current zoom and font, which recomputes the scaled location from the
        /// document.
        /// </summary>
        void m_Document_LocationChanged(object sender, EventArgs e)
        {
            SetZoomScale(m_OldScale, Font);
        }

        void m_Document_EnabledChanged(object sender, EnableChangeEventArgs e)
        {
            Invalidate();
        }
        #endregion

        #region IParameterDoc_Events
        /// <summary>
        /// Units are fetched once per parameter through DeviceAccess, the first time a value
        /// arrives while m_UnitsText is null.
        /// </summary>
        void m_Document_Active_ParameterValueChanged(object sender, EventArgs e)
        {
            if (m_Document.DiagramDocOwner.DeviceAccess == null) return;

            lock (this)
            {
                // A null value resets the units to null, so the next value fetches them again.
                if (m_Document.Active_ParameterValue == null)
                    m_UnitsText = null;
                else
                {
                    if (m_UnitsText == null) //if the parameter units are unitialized, intialize them
                    {
                        structFullParameterInfo ParamInfo;
                        m_Document.DiagramDocOwner.DeviceAccess.GetNonValueOnlineParameterInfo(m_Document.Active_Parameter, out ParamInfo);

                        m_UnitsText = ParamInfo.strUnit;
                    }
                }
            }
            UpdateText();
        }

        void m_Document_Active_ParameterChanged(object sender, EventArgs e)
        {
            //in this case the active parameter changed, so we needn't update the ActiveValue and then set m_UnitsText.. 
            //because it will surely be there in the near future. The Active_ParameterValueChanged event will take care of that
            m_UnitsText = null;
            // Rebuilds the text at once, using the units just cleared.
            UpdateText();
        }
        #endregion

        #region IDiagramControl_Events
        /// <summary>
        /// The explicit interface events pass subscriptions straight through to the control's own
        /// mouse events.
        /// </summary>
        event MouseEventHandler IDiagramControl.MouseClick
        {
            add { this.MouseClick += value; }
            remove { this.MouseClick -= value; }
        }

        event MouseEventHandler IDiagramControl.MouseWheel
        {
            add { this.MouseWheel += value; }
            remove { this.MouseWheel -= value; }
        }

        event MouseEventHandler IDiagramControl.MouseMove
        {
            add { this.MouseMove += value; }
            remove { this.MouseMove -= value; }
        }
        #endregion
    }
}
