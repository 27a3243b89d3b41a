using System;
using System.Runtime.InteropServices;

namespace HighSpeedTrendWizard
{
    /// <summary>
    /// The trend status reply of AdvTrendMsg.GetTrendStatus, byte for byte: the state, the source of the
    /// trigger time stamp and the time stamp.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public struct TrendStatus
    {
        public States State;
        public TimerDescriptor TimeSource;
        public DpiTime TriggerTime;

        /// <summary>Named as the TrendStatus_ texts of ConfigResource.</summary>
        public enum States : byte { NotConfigured, Disabled, Enabled, Triggered, Complete }
    }

    /// <summary>The time source bits of a DpiTime: PTP seconds and nanoseconds, else the UTC calendar fields.</summary>
    [Flags]
    public enum TimerDescriptor : byte
    {
        SrcPtp = 0x01,
        SrcMask = 0x03
    }

    /// <summary>
    /// Trigger conditions, bit n of the device's trigger options offering value n. Comparison A is tested against
    /// comparison B when one is set, else against the comparison value; the two AND conditions mask A with the value.
    /// </summary>
    public enum TrendTrigger : byte
    {
        GreaterThan,
        LessThan,
        Equal,
        NotEqual,
        GreaterOrEqual,
        LessOrEqual,
        AndNotZero,
        AndZero
    }

    /// <summary>The trend commands AdvTrendMsg.SetTrendCommand sends.</summary>
    public enum TrendCommand : short
    {
        Stop = 0,
        Start = 1
    }
}
