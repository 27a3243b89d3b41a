/*
 * Holds the state of one contact item on a diagram: settings read from a binary archive, flags for
 * energized, active and closed worked out from the active parameter value, and a background colour
 * that is paler when the item is disabled. Any property setter that changes a value, and any
 * change of the parameter value, calls UpdateEnergized_Pic. That method recomputes the three flags
 * and raises Contact_InfoChanged when a shown state or a display setting changed. After
 * Deserialize, ParametersUpdated_Handled stays false until UpdateEnergized_Pic has run to its end
 * at least once.
 */
using System;
using System.Drawing;
using System.IO;
using ZenmeTro;

namespace ValnoZa
{
    public class ContactDoc : ParameterDoc, IContactDoc
    {
        #region PublicMembers

        private const float HLSMAX = 255f;
        private const float RGBMAX = 255f;
        private const float UNDEFINED = 170f;
      
        // These are the only properties that cause a change in what is displayed.
        private bool m_bNormallyOpen = true;
        private bool m_bToggleWhenEnergized = false;
        private bool m_bBitOnly = false;
        private int m_nCompareValue = 0;
        /// <summary>
        /// A value of -1 means no bit is chosen, and the bit modes then never energize the contact.
        /// </summary>
        private int m_nCompareBit = -1;
        private DisplayValuePosition m_DisplayValPosition;
        private EnergizedContactMode m_EnergizedMode = EnergizedContactMode.NormalContact;

        private bool m_InternalbEnergizedEvaluatedOnce;
        /// <summary>
        /// The setter raises OnParametersRead_HandledChanged only on a real change, so writing the
        /// same value again fires no event.
        /// </summary>
        private bool m_bEnergizedEvaluatedOnce
        {
            set
            {
                if (m_InternalbEnergizedEvaluatedOnce != value)
                {
                    m_InternalbEnergizedEvaluatedOnce = value;
                    OnParametersRead_HandledChanged(new System.EventArgs());
                }
            }
            get { return m_InternalbEnergizedEvaluatedOnce; }
        }

        private bool m_bIsActive = false;
        public bool Contact_IsActive { get { return m_bIsActive; } }

        private bool m_bIsClosed = false;
        public bool Contact_IsClosed { get { return m_bIsClosed; } }

        private bool m_bIsEnergized = false;
        public bool Contact_IsEnergized { get { return m_bIsEnergized; } }

        /// <summary>
        /// Set by the setters whose values change the shown text. It forces one Contact_InfoChanged
        /// even when active and closed stay the same, and UpdateEnergized_Pic clears it.
        /// </summary>
        private bool m_bRequireUI_Update_Changed = false;

        /// <summary>
        /// Reports not handled while the base is not handled or the contact has not been evaluated
        /// since the last Deserialize.
        /// </summary>
        public override bool ParametersUpdated_Handled { get { return m_bEnergizedEvaluatedOnce && base.ParametersUpdated_Handled; } }

        // These are the properties that can change.	

        public bool Contact_NormallyOpen
        {
            set
            {
                // Normally-open, toggle and energize mode do not set m_bRequireUI_Update_Changed,
                // so changing them raises Contact_InfoChanged only if active or closed flips.
                if (value != m_bNormallyOpen)
                {
                    m_bNormallyOpen = value;
                    UpdateEnergized_Pic();
                }
            }
            get { return m_bNormallyOpen; }
        }

        public bool Contact_ToggleWhenEnergized
        {
            set
            {
                if (value != m_bToggleWhenEnergized)
                {
                    m_bToggleWhenEnergized = value;
                    UpdateEnergized_Pic();
                }
            }
            get { return m_bToggleWhenEnergized; }
        }

        public bool Contact_ShowBitNumberOnly
        {
            set
            {
                if (value != m_bBitOnly)
                {
                    m_bBitOnly = value;
                    m_bRequireUI_Update_Changed = true;
                    UpdateEnergized_Pic();
                }
            }
            get { return m_bBitOnly; }
        }

        public int Contact_CompareValue
        {
            set
            {
                if (value != m_nCompareValue)
                {
                    m_nCompareValue = value;
                    m_bRequireUI_Update_Changed = true;
                    UpdateEnergized_Pic();
                }
            }
            get { return m_nCompareValue; }
        }

        public int Contact_CompareBit
        {
            set
            {
                if (value != m_nCompareBit)
                {
                    m_nCompareBit = value;
                    m_bRequireUI_Update_Changed = true;
                    UpdateEnergized_Pic();
                }
            }
            get { return this.m_nCompareBit; }
        }

        public DisplayValuePosition Contact_DisplayValuePosition
        {
            set
            {
                if (value != m_DisplayValPosition)
                {
                    m_DisplayValPosition = value;
                    m_bRequireUI_Update_Changed = true;
                    UpdateEnergized_Pic();
                }
            }
            get { return m_DisplayValPosition; }
        }

        public EnergizedContactMode Contact_EnergizeMode
        {
            set
            {
                if (value != m_EnergizedMode)
                {
                    m_EnergizedMode = value;
                    UpdateEnergized_Pic();
                }
            }
            get { return m_EnergizedMode; }
        }

        public Color Contact_ActiveBackColor
        {
            get
            {
                var bgcolor = Color.Lime;
                var sc = SystemColors.Control;
                // The difference is the sum of the per-channel distances. Lime (0,255,0) against a
                // control colour of (240,240,240) gives 240+15+240 = 495, so Lime stays; Cyan is
                // used only when Lime is within 70 of the system colour.
                var compare = Math.Abs(bgcolor.R - sc.R) + 
                              Math.Abs(bgcolor.G - sc.G) + 
                              Math.Abs(bgcolor.B - sc.B);
                if (compare < 70) bgcolor = Color.Cyan;
                if (!Enabled)
                {
                    // GetHue returns degrees from 0 to 360, and 0.7058 rescales them to about 0 to
                    // 254 for Color_FromHLS. Lime's 120 becomes 85, its brightness 0.5 becomes a
                    // luminance of 191.25, and its saturation 1 becomes 127.5. Color_FromHLS then
                    // gives (160,223,160), a paler green.
                    var nHue = (float)Math.Round(bgcolor.GetHue() * 0.7058);
                    var nLum = (bgcolor.GetBrightness() * RGBMAX + HLSMAX) / 2;
                    var nSat = bgcolor.GetSaturation() * RGBMAX / 2;
                    bgcolor = Color_FromHLS(nHue, nLum, nSat);
                }
                return bgcolor;
            }
        }

        #endregion PublicMembers

        #region Constructor

        protected internal ContactDoc(DiagramDoc diagramDocOwner, int nDrawObjID)
            : base(diagramDocOwner, nDrawObjID)
        {
        }

        #endregion Constructor

        #region Serialization

        public override void Deserialize(CArchive archive, BinaryReader reader)
        {
            base.Deserialize(archive, reader);

            // The default parameter is always built as a real parameter on the owner's port, from
            // the parameter number the base read.
            DefaultParameter = new ParameterID(DiagramDocOwner.Port, m_DDO_ParameterNumber, ParameterType.RealParameter);

            // The location is the centre of the stored rectangle, with integer division, so Left
            // 10 and Right 31 give an X of 20.
            UnscaledLocation = new Point((Position.Left + Position.Right) / 2, (Position.Top + Position.Bottom) / 2);

            // Cleared before the fields are read, so the contact reports not handled until it has
            // been evaluated again with the new settings.
            m_bEnergizedEvaluatedOnce = false;

            // These five Int32 reads must stay in this order to match the archive layout; the
            // bit-only flag follows only in set version 4 and later.
            m_bNormallyOpen = reader.ReadInt32() != 0;
            m_bToggleWhenEnergized = reader.ReadInt32() != 0;
            m_DisplayValPosition = (DisplayValuePosition)reader.ReadInt32();
            m_EnergizedMode = (EnergizedContactMode)reader.ReadInt32();
            // Read unsigned and cast to int, so in the default unchecked context values above
            // int.MaxValue become negative.
            m_nCompareValue = (int)reader.ReadUInt32();

            if (((DiagramArchive)archive).DiagramAccess.DeviceDiagramSetVersion >= 4)
            {
                // Show Bit # Only
                m_bBitOnly = reader.ReadInt32() != 0;
            }

            // Assigned through the property, not the field, so a bit that differs from the current
            // one also triggers a recompute.
            Contact_CompareBit = m_DDO_ParameterBit;
        }

        #endregion Serialization

        #region EventHandlers

        public event EventHandler<System.EventArgs> Contact_InfoChanged;

        protected override void OnActive_ParameterValueChanged(System.EventArgs e)
        {
            // The base runs first, so Active_ParameterValue already holds the new value when the
            // flags are recomputed.
            base.OnActive_ParameterValueChanged(e);
            UpdateEnergized_Pic();
        }

        protected virtual void OnContact_InfoChanged(System.EventArgs e)
        {
            // Raised through the diagram's ThreadInvoker, not invoked directly.
            ThreadInvoker.InvokeEvent(Contact_InfoChanged, this, e);
        }

        #endregion EventHandlers

        #region PrivateMethods

        /// <summary>
        /// Recomputes the energized, active and closed flags from the mode, the compare settings
        /// and the current parameter value, and raises Contact_InfoChanged when needed.
        /// </summary>
        private void UpdateEnergized_Pic()
        {
            var bwasActive = Contact_IsActive;
            var bwasClosed = Contact_IsClosed;
            var paramValue = Active_ParameterValue;

            // Only NormalContact and Energized can be worked out without a value. For the other
            // modes a missing value leaves every flag as it was, and the contact is not marked as
            // evaluated.
            if ((paramValue == null) &&
                (m_EnergizedMode != EnergizedContactMode.NormalContact) &&
                (m_EnergizedMode != EnergizedContactMode.Energized))
            {
                return;
            }

            switch (m_EnergizedMode)
            {
                case EnergizedContactMode.EnergizedWhenParamEquals:
                    m_bIsEnergized = (paramValue.InternalValue == Contact_CompareValue);
                    break;

                case EnergizedContactMode.EnergizedWhenParamIsNot:
                    m_bIsEnergized = (paramValue.InternalValue != Contact_CompareValue);
                    break;

                case EnergizedContactMode.EnergizedWhenParamBitSet:
                    if (Contact_CompareBit >= 0)
                    {
                        // The bit is tested in the raw value. With compare bit 3 and value 10
                        // (binary 1010), 10 & 8 = 8, so the contact is energized.
                        m_bIsEnergized = ((paramValue.InternalValue & (1 << Contact_CompareBit)) != 0);
                    }
                    else
                    {
                        m_bIsEnergized = false;
                    }
                    break;

                case EnergizedContactMode.EnergizedWhenParamBitNotSet:
                    if (Contact_CompareBit >= 0)
                    {
                        m_bIsEnergized = ((paramValue.InternalValue & (1 << Contact_CompareBit)) == 0);
                    }
                    else
                    {
                        m_bIsEnergized = false;
                    }
                    break;

                case EnergizedContactMode.Energized:
                    m_bIsEnergized = true;
                    break;

                case EnergizedContactMode.NormalContact:
                default:
                    m_bIsEnergized = false;
                    break;
            }

            // Active means the energized state, and a parameter number other than zero, match the
            // normally-open setting. A normally-open contact is active when energized on parameter
            // 5; a normally-closed contact is active when not energized.
            m_bIsActive = (Contact_IsEnergized && (Active_Parameter.Number != 0)) ==
                          Contact_NormallyOpen;

            // Closed starts as the inverse of normally-open and flips when the contact is
            // energized with toggle enabled. Normally open, energized and toggling gives false ^
            // true, which is closed.
            m_bIsClosed = !Contact_NormallyOpen ^ (Contact_IsEnergized && Contact_ToggleWhenEnergized);


            if (m_bRequireUI_Update_Changed || bwasActive != Contact_IsActive || bwasClosed != Contact_IsClosed)
            {
                // The flag is cleared before the event is raised, so it triggers only one
                // notification.
                m_bRequireUI_Update_Changed = false;
                OnContact_InfoChanged(new System.EventArgs());
            }

            // This prevents the data from being used until it has been initialized at least once.
            m_bEnergizedEvaluatedOnce = true;
        }

        #region Colors

        /// <summary>
        /// Create a <see cref="Color"/> instance from a Hue-Luminance-Saturation trio of values.
        /// </summary>
        /// <param name="hue">The Hue component.</param>
        /// <param name="lum">The Luminance component.</param>
        /// <param name="sat">The Saturation component.</param>
        /// <returns><see cref="Color"/> parameterized with the specified HLS color space values;</returns>
        private Color Color_FromHLS(float hue, float lum, float sat)
        {
            float Magic1, Magic2;
            int nR, nG, nB;

            // With zero saturation, every channel gets the luminance rescaled from HLSMAX to
            // RGBMAX, which is one to one here because both are 255.
            if (sat == 0)
            {
                // achromatic case
                var nShade = (int)(lum * RGBMAX / HLSMAX);

                return Color.FromArgb(nShade, nShade, nShade);
            }

            // chromatic case
            if (lum <= (HLSMAX / 2))
            {
                // The HLSMAX / 2 terms are added before the division to round to nearest rather
                // than truncate.
                Magic2 = (lum * (HLSMAX + sat) + (HLSMAX / 2)) / HLSMAX;
            }
            else
            {
                Magic2 = lum + sat - (lum * sat + ((HLSMAX / 2))) / HLSMAX;
            }

            // Magic1 and Magic2 are the lower and upper bounds between which HueToRGB moves each
            // channel.
            Magic1 = (2 * lum) - Magic2;

            // get RGB, change units from HLSMAX to RGBMAX
            nR = (int)((HueToRGB(Magic1, Magic2, hue + (HLSMAX / 3)) * RGBMAX + (HLSMAX / 2)) / HLSMAX);
            nG = (int)((HueToRGB(Magic1, Magic2, hue) * RGBMAX + (HLSMAX / 2)) / HLSMAX);
            nB = (int)((HueToRGB(Magic1, Magic2, hue - (HLSMAX / 3)) * RGBMAX + (HLSMAX / 2)) / HLSMAX);

            return Color.FromArgb(nR, nG, nB);
        }

        /// <summary>
        /// Utility method that converts a hue to RGB color space.
        /// </summary>
        /// <param name="n1">Parameter 1</param>
        /// <param name="n2">Parameter 2.</param>
        /// <param name="hue">Hue</param>
        /// <returns>RGB value.</returns>
        private float HueToRGB(float n1, float n2, float hue)
        {
            // The hue is wrapped once into 0..HLSMAX, which is enough for the offsets of plus or
            // minus a third that Color_FromHLS passes.
            if (hue < 0.0)
                hue += HLSMAX;

            if (hue > HLSMAX)
                hue -= HLSMAX;

            // The result rises from n1 to n2 over the first sixth of the circle, holds n2 until
            // half, falls back to n1 by two thirds, and stays at n1 after that.
            if (hue < (HLSMAX / 6.0))
            {
                return (n1 + (((n2 - n1) * hue + (HLSMAX / 12)) / (HLSMAX / 6)));
            }

            if (hue < (HLSMAX / 2.0))
                return n2;

            if (hue < ((HLSMAX * 2.0) / 3.0))
            {
                return (n1 + (((n2 - n1) * (((HLSMAX * 2) / 3) - hue) + (HLSMAX / 12)) / (HLSMAX / 6)));
            }

            return n1;
        }

        #endregion Colors

        #endregion PrivateMethods
    }
}
