/*
 * Holds the trigger settings exchanged with the device, one property per field of the 21-byte
 * record that AdvTrendMsg reads and writes.
 */
using System;

namespace HighSpeedTrendWizard
{
    public class TrendConfig
    {
        public uint PreTriggerSamples { get; set; }

        public uint TicksPerSample { get; set; }

        public IndirectValue_3 ComparisonA { get; set; }

        public IndirectValue_3 ComparisonB { get; set; }

        public Int32 ComparisonValue { get; set; }

        public TrendTrigger Condition { get; set; }
    }
}
