using System;
using System.Collections.Generic;
using ZenmeTro;

namespace ValnoZa
{
    /// <summary>
    /// One condition of a conditional object: when Used and all its checks hold, the object shows
    /// Parameter instead of its default parameter.
    /// </summary>
    public class ConditionalInfo : List<ConditionalCheck>
    {
        public ConditionalInfo(bool used, ParameterID parameter, List<ConditionalCheck> checks)
            : base(checks)
        {
            Used = used;
            Parameter = parameter;
        }

        public bool Used { get; private set; }
        public ParameterID Parameter { get; private set; }

        public event EventHandler<EventArgs> ParamChanged_ReevaluateCondition;
        public event EventHandler<EventArgs> ReevaluateCondition;
    }

    /// <summary>A check that a bit of a parameter has the given value.</summary>
    public class ConditionalCheck
    {
        public ConditionalCheck(ParameterID parameter, int bit, bool bitValue)
        {
            Parameter = parameter;
            Bit = bit;
            BitValue = bitValue;
        }

        public ParameterID Parameter { get; private set; }
        public int Bit { get; private set; }
        public bool BitValue { get; private set; }
    }

    public class DisplayParameterChangeEventArgs : EventArgs
    {
        public DisplayParameterChangeEventArgs(ParameterID displayParameter, bool conditionUsed)
        {
            DisplayParameter = displayParameter;
            ConditionUsed = conditionUsed;
        }

        public ParameterID DisplayParameter { get; private set; }
        public bool ConditionUsed { get; private set; }
    }
}
