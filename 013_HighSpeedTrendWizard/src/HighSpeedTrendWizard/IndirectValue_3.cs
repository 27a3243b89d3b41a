/*
 * Packs a reference to a device parameter, and optionally one of its bits, into a single int for
 * transfer, and unpacks it again. Slot, parameter and bit are kept separately. InternalValue
 * combines them as slot × 10000 + parameter, then times 100 plus the bit when BitValueIsUsed is
 * set. A negative slot marks the reference as disabled, which packs to 0. ParameterID converts
 * between these parts and the device's parameter identifier, treating parameter numbers above 9000
 * as diagnostic.
 */
using System;
using System.Diagnostics;
using System.Linq;
using ZenmeTro;
using SylaTec;
using My.Resources;

namespace HighSpeedTrendWizard
{
    /// <summary>
    /// This class is used for referencing a parameter bit indirectly (by parameter).
    /// </summary>
    public struct IndirectValue_3
    {
        /// <summary>
        /// Worked example: slot 2, parameter 345, bit 7 packs to (2 × 10000 + 345) × 100 + 7 =
        /// 2034507, or to 20345 without the bit. While packing, the slot is clamped to 0 through
        /// DeviceAccess.PortCount and the bit to at least 0.
        /// </summary>
        public int InternalValue
        {
            get
            {
                if (IsDisabled)
                {
                    return 0;
                }

                int val = Slot;
                val = Math.Min(val, DeviceAccess.PortCount);
                val = Math.Max(val, 0);

                int val1 = (val * ParamOffset) + Parameter;

                if (BitValueIsUsed)
                {
                    int bitVal = Bit;
                    bitVal = Math.Max(bitVal, 0);
                    val1 = (val1 * BitOffset) + bitVal;
                }

                return val1;
            }
            // Unpacking depends on BitValueIsUsed, so that flag must be set first. 2034507 with
            // the flag gives bit 7, parameter 345, slot 2; without it, the same value gives
            // parameter 4507 and slot 203. A value of 0 unpacks to zeros and then marks the
            // reference disabled.
            set
            {
                int val = value;

                if (BitValueIsUsed)
                {
                    Bit = val % BitOffset;
                    val /= BitOffset;
                }

                Parameter = val % ParamOffset;
                val /= ParamOffset;

                Slot = val;

                if (value == 0) { IsDisabled = true; }
            }
        }

        public ParameterID ParameterID
        {
            [DebuggerStepThrough]
            get
            {
                // Parameter numbers above 9000 are reported as diagnostic with number Parameter %
                // 9000, so 9005 becomes number 5. The last argument passes whether the slot is
                // positive.
                if (IsDisabled) return new ParameterID();
                return new ParameterID(Slot, Parameter % 9000, Parameter > 9000, Slot > 0);
            }
            set
            {
                // An empty or unusable identifier disables the reference instead of being stored;
                // otherwise a diagnostic number is shifted up by 9000. Assigning a non-negative
                // port to Slot also clears the disabled state.
                if (value == null || value.Number < 1 || value.Type == ParameterType.Undefined)
                {
                    IsDisabled = true;
                    return;
                }

                Slot = value.Port;
                Parameter = value.Number + ((value.Diagnostic) ? 9000 : 0);
            }
        } 

        public bool BitValueIsUsed
        {
            [DebuggerStepThrough]
            get { return m_BitValueIsUsed; }
            [DebuggerStepThrough]
            set { m_BitValueIsUsed = value; }
        }

        /// <summary>
        /// Has no field of its own: disabled simply means m_Slot is below zero, so setting it to
        /// false resets the slot to 0.
        /// </summary>
        public bool IsDisabled
        {
            [DebuggerStepThrough]
            get { return m_Slot < 0; }
            [DebuggerStepThrough]
            set { if (value) { m_Slot = -1; } else { m_Slot = 0; } }
        }

        public int Slot
        {
            [DebuggerStepThrough]
            get { return m_Slot; }
            [DebuggerStepThrough]
            set { m_Slot = value; }
        }

        public int Parameter
        {
            [DebuggerStepThrough]
            get { return m_Parameter; }
            // Clamping to 0 through 9999 keeps the parameter from spilling into the slot digits of
            // the packed value.
            [DebuggerStepThrough]
            set { value = Math.Max(value, 0); value = Math.Min(value, ParamMaxValue); m_Parameter = value; }
        }

        public int Bit { [DebuggerStepThrough] get { return m_Bit; } [DebuggerStepThrough] set { m_Bit = value; } }

        /// <summary>
        /// Each constructor assigns every field before using a property setter, as C# requires
        /// before a struct constructor may call instance members.
        /// </summary>
        public IndirectValue_3(ParameterID parameter, int bit)
        {
            m_BitValueIsUsed = true;
            m_Slot = 0;
            m_Parameter = 0;
            m_Bit = bit;
            ParameterID = parameter;
        }

        public IndirectValue_3(bool bitValueIsUsed, ParameterID parameter, int bit)
        {
            m_BitValueIsUsed = bitValueIsUsed;
            m_Slot = 0;
            m_Parameter = 0;
            m_Bit = bit;
            ParameterID = parameter;
        }

        /// <summary>
        /// Stores slot and parameter as given, skipping the clamping that the Parameter setter
        /// applies.
        /// </summary>
        public IndirectValue_3(int slot, int parameter, int bit)
        {
            m_BitValueIsUsed = true;
            m_Slot = slot;
            m_Parameter = parameter;
            m_Bit = bit;
        }

        public IndirectValue_3(bool bitValueIsUsed, int internalValue)
        {
            m_BitValueIsUsed = bitValueIsUsed;
            m_Slot = 0;
            m_Parameter = 0;
            m_Bit = 0;
            InternalValue = internalValue;
        }

        public IndirectValue_3(ParameterID parameter)
        {
            m_BitValueIsUsed = false;
            m_Slot = 0;
            m_Parameter = 0;
            m_Bit = 0;
            ParameterID = parameter;
        }

        /// <summary>
        /// Returns the NotUsed text for a missing, non-positive or invalid identifier. When no
        /// cached parameter is found, it formats port and number with an empty name. A bit
        /// description is appended only when a bit is used.
        /// </summary>
        public string GetDisplayString(RADrvAPIForm apiForm)
        {
            ParameterID pid = ParameterID;

            if (pid == null || pid.Number <= 0 || !pid.IsValid)
            {
                return Resources.NotUsed;
            }

            CachedParameter cp = apiForm.GetCachedParameter(ParameterID);
            if (cp == null)
            {
                return String.Format(Resources.PortPar, pid.Port, pid.Number, String.Empty).Trim();
            }

            string result = String.Format(Resources.PortPar, pid.Port, pid.Number, cp.pi.strName.Trim());

            if (m_BitValueIsUsed)
            {
                result += " " + String.Format(Resources.BitDescription, m_Bit, GetBitName(cp, m_Bit)).Trim();
            }

            return result;
        }

        /// <summary>
        /// Passes on whatever text GetEnumText returns; its return code is not checked.
        /// </summary>
        private string GetBitName(CachedParameter cp, int bitNumber)
        {
            string bitName;

            cp.apiForm.DeviceAccessObj.GetEnumText(cp.ParameterID, bitNumber, out bitName);

            return bitName;
        }

        private const int ParamOffset = 10000;
        private const int ParamMaxValue = 9999;
        private const int BitOffset   = 100;
        private bool m_BitValueIsUsed;
        private int  m_Slot;
        private int  m_Parameter;
        private int  m_Bit;
    }
}
