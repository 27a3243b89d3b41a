using System;
using System.Collections.Generic;
using System.ComponentModel;
using SylaTec;

namespace PF700VCProfileWizard
{
    /// <summary>Step types, in the order of the step type parameter's choices (P720 + 10 per step).</summary>
    public enum StepTypeEnums
    {
        Vel_End = 0,
        Vel_Time = 1,
        Vel_TimeBlend = 2,
        Vel_DigInput = 3,
        Pos_EncoderIncr = 4,
        Vel_EncoderIncrBlend = 5,
        Pos_EncoderAbs = 6,
        Pos_EndHoldPos = 7,
        Vel_ParamLevel = 8,
    }

    /// <summary>A step's parameters, by their offset from the step's first parameter.</summary>
    public enum StepParamEnums
    {
        Type = 0,
        Velocity = 1,
        AccelTime = 2,
        DecelTime = 3,
        Value = 4,
        Dwell = 5,
        Batch = 6,
        Next = 7,
    }

    /// <summary>Motor Cntl Sel (P53) choices the profile checks.</summary>
    public enum MotorControlTypes
    {
        FVC_Vector = 4,
    }

    /// <summary>Speed Units (P79): the units of the step speeds.</summary>
    public static class PositionStepInfo
    {
        public enum Speed_Units { Hz = 0, RPM = 1 }
    }

    /// <summary>Two values that belong together, such as the edges of a skip band.</summary>
    public class Pair<T>
    {
        public T First, Second;
        public Pair(T first, T second) { First = first; Second = second; }
    }

    public class ErrorIconUpdateEventArgs : EventArgs
    {
        public readonly Dictionary<StepInfo.ErrorIconUpdateKey, string> Errors;
        public ErrorIconUpdateEventArgs(Dictionary<StepInfo.ErrorIconUpdateKey, string> errors) { Errors = errors; }
    }

    public class StepInfoEventArgs : EventArgs
    {
        public readonly StepInfo Step;
        public StepInfoEventArgs(StepInfo step) { Step = step; }
    }

    /// <summary>A summary grid column name read from the wizard's resources by key.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public sealed class MyDisplayNameAttribute : DisplayNameAttribute
    {
        public MyDisplayNameAttribute(string key) : base(My.Resources.Resources.ResourceManager.GetString(key)) { }
    }

    /// <summary>
    /// The sixteen profile steps, the order they run in (from the start step, P705 bits 0-4, along each step's next
    /// step until an end step or a step already run) and the drive settings that bound the steps' graphs.
    /// </summary>
    public class AllStepsInformation
    {
        private const int StartStepParam = 705;
        private readonly PF700VC_ProfileWizard m_Wizard;
        private List<StepInfo> m_Order = new List<StepInfo>();
        private bool m_bPositioningAllowed;

        public event EventHandler StepExecutionOrder_Change;
        public event EventHandler PositioningAllowed_Change;

        public AllStepsInformation(PF700VC_ProfileWizard wizard)
        {
            m_Wizard = wizard;
            List<StepInfo> steps = new List<StepInfo>();
            for (int step = 1; step <= 16; step++)
                steps.Add(new StepInfo(step, wizard, this, EndVelocityChanged, NextStepChanged));
            Steps = steps;
            m_bPositioningAllowed = PositioningAllowed;
            Param(StartStepParam).ParameterValueChangeEvent += delegate { InvalidateValues(); };
            Param(80).ParameterValueChangeEvent += delegate { InvalidateValues(); };
            InvalidateValues();
        }

        /// <summary>Null while the steps are being created.</summary>
        public List<StepInfo> Steps { get; private set; }

        public int NumberOfExecutedSteps { get { return m_Order.Count; } }

        public StepInfo GetStepInExecutionOrder(int index) { return index >= 0 && index < m_Order.Count ? m_Order[index] : null; }

        public int GetExecutionIndex(StepInfo step) { return m_Order.IndexOf(step); }

        public bool GetIsStepUsed(StepInfo step) { return m_Order.Contains(step); }

        /// <summary>The step run before this one; null for the first step and for steps that do not run.</summary>
        public StepInfo GetPrevStepInExecuteOrder(StepInfo step) { return GetStepInExecutionOrder(GetExecutionIndex(step) - 1); }

        /// <summary>Whether a step of this type uses the parameter: an end step only stops (and dwells), blend steps hand their speed on without a dwell, only timed and incremental steps repeat.</summary>
        public static bool IsParameterUsed(StepTypeEnums type, StepParamEnums param)
        {
            switch (param)
            {
                case StepParamEnums.Type:
                    return true;
                case StepParamEnums.Dwell:
                    return type != StepTypeEnums.Vel_TimeBlend && type != StepTypeEnums.Vel_EncoderIncrBlend;
                case StepParamEnums.Batch:
                    return type == StepTypeEnums.Vel_Time || type == StepTypeEnums.Pos_EncoderIncr;
                case StepParamEnums.DecelTime:
                    return type != StepTypeEnums.Pos_EndHoldPos;
                default:
                    return type != StepTypeEnums.Vel_End && type != StepTypeEnums.Pos_EndHoldPos;
            }
        }

        /// <summary>Reads the order and the settings again and recalculates every step.</summary>
        public void InvalidateValues()
        {
            if (Steps == null) return;
            bool allowed = PositioningAllowed;
            if (allowed != m_bPositioningAllowed)
            {
                m_bPositioningAllowed = allowed;
                if (PositioningAllowed_Change != null) PositioningAllowed_Change(this, EventArgs.Empty);
            }
            UpdateOrder(true);
            foreach (StepInfo step in m_Order) step.CalculateInfo();
        }

        private void UpdateOrder(bool force)
        {
            List<StepInfo> order = new List<StepInfo>();
            StepInfo current = GetStep(Param(StartStepParam).InternalValue & 0x1F);
            while (current != null && !order.Contains(current))
            {
                order.Add(current);
                current = current.NextStep;
            }
            if (!force && order.Count == m_Order.Count && order.TrueForAll(s => m_Order.IndexOf(s) == order.IndexOf(s))) return;
            m_Order = order;
            if (StepExecutionOrder_Change != null) StepExecutionOrder_Change(this, EventArgs.Empty);
        }

        private StepInfo GetStep(int step) { return step >= 1 && step <= Steps.Count ? Steps[step - 1] : null; }

        private void NextStepChanged(object sender, StepInfoEventArgs e)
        {
            if (Steps == null) return;
            List<StepInfo> before = m_Order;
            UpdateOrder(false);
            if (before != m_Order)
                foreach (StepInfo step in m_Order) step.CalculateInfo();
        }

        /// <summary>The step run next starts from the speed this one ends at.</summary>
        private void EndVelocityChanged(object sender, StepInfoEventArgs e)
        {
            StepInfo next = GetStepInExecutionOrder(GetExecutionIndex(e.Step) + 1);
            if (next != null) next.CalculateInfo();
        }

        private CachedParameter Param(int number) { return m_Wizard.GetCachedParameter(0, number); }

        private double Eng(int number) { return double.Parse(Param(number).Value); }

        /// <summary>Position steps need the encoder as speed feedback (Feedback Select P80 = Encoder).</summary>
        public bool PositioningAllowed { get { return Param(80).InternalValue == (int)PF700VC_HomeCommonPage.PF700VC_HomeCommon_Page.FeedbackSelectEnums.Encoder; } }

        public PositionStepInfo.Speed_Units SpeedUnits { get { return (PositionStepInfo.Speed_Units)Param(79).InternalValue; } }

        public MotorControlTypes MotorControl { get { return (MotorControlTypes)Param(53).InternalValue; } }

        public double MaxSpeed { get { return Eng(82); } }

        public double MinSpeed { get { return Eng(81); } }

        /// <summary>Rev Speed Limit (P454); zero leaves reverse limited by the maximum speed only.</summary>
        public double ReverseSpeedLimit { get { double limit = Eng(454); return limit != 0 ? limit : -MaxSpeed; } }

        /// <summary>Skip Frequency 1-3 (P84-86), each a band of Skip Freq Band (P87) centred on it; zero skips nothing.</summary>
        public List<Pair<double>> SkipFreqRanges
        {
            get
            {
                List<Pair<double>> ranges = new List<Pair<double>>();
                double half = Eng(87) / 2;
                for (int p = 84; p <= 86; p++)
                    if (half > 0 && Eng(p) != 0)
                        ranges.Add(new Pair<double>(Math.Abs(Eng(p)) - half, Math.Abs(Eng(p)) + half));
                return ranges;
            }
        }

        public double AccelMax { get { return double.Parse(Param(StepInfo.FirstStepFirstParam + 2).piEng.strEngMaxValue); } }

        public double DecelMax { get { return double.Parse(Param(StepInfo.FirstStepFirstParam + 3).piEng.strEngMaxValue); } }

        public double ValueMin { get { return double.Parse(Param(StepInfo.FirstStepFirstParam + 4).piEng.strEngMinValue); } }

        public double ValueMax { get { return double.Parse(Param(StepInfo.FirstStepFirstParam + 4).piEng.strEngMaxValue); } }

        public double DwellMax { get { return double.Parse(Param(StepInfo.FirstStepFirstParam + 5).piEng.strEngMaxValue); } }

        public int LastParameter
        {
            get { int last; return m_Wizard.DeviceAccessObj.GetLastParameterNumber(m_Wizard.PortNumber, out last) == 0 ? last : 0; }
        }

        /// <summary>S Curve % (P146) as a fraction of the ramp time.</summary>
        public double SCurve { get { return Eng(146) / 100; } }

        /// <summary>Total Inertia (P450): seconds to reach base speed at rated torque.</summary>
        public double TotalInertia { get { return Eng(450); } }

        /// <summary>The motor's nameplate speed in the speed units: Motor NP Hertz (P43) or Motor NP RPM (P44).</summary>
        public double BaseSpeed_InSpeedUnits { get { return Eng(SpeedUnits == PositionStepInfo.Speed_Units.Hz ? 43 : 44); } }

        /// <summary>User units travelled per second at one speed unit: motor revolutions (Hz through the nameplate RPM per Hz) times 4 counts a pulse of the encoder (P413) over Counts per Unit (P708).</summary>
        internal double UnitsPerSpeedSecond
        {
            get
            {
                double revPerSec = SpeedUnits == PositionStepInfo.Speed_Units.RPM ? 1.0 / 60 : Eng(43) == 0 ? 0 : Eng(44) / 60 / Eng(43);
                return revPerSec * 4 * Math.Max(1, Param(413).InternalValue) / Math.Max(1, Param(708).InternalValue);
            }
        }
    }
}
