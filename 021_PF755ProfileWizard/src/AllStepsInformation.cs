using System.Collections.Generic;
using PF755ProfileWizard.PF755_HomeCommonPage;

namespace PF755ProfileWizard
{
    /// <summary>Step types, in the order of the step type parameter's choices.</summary>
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
        Action = 8,
    }

    /// <summary>
    /// The sixteen profile steps, which of them run (from the start step through each step's next step, up to an
    /// end step) and the drive settings they are shown in.
    /// </summary>
    public class AllStepsInformation
    {
        private const int m_nStartStepParam = 1213;
        private readonly PF755_ProfileWizard m_Wizard;
        private readonly List<StepInfo> m_Steps = new List<StepInfo>();

        public AllStepsInformation(PF755_ProfileWizard wizard)
        {
            m_Wizard = wizard;
            for (int step = 1; step <= 16; step++)
            {
                m_Steps.Add(new StepInfo(step, wizard, this));
            }
        }

        public List<StepInfo> Steps { get { return m_Steps; } }

        private PF755_HomeCommon_Page HomePage { get { return (PF755_HomeCommon_Page)m_Wizard.GetPage(1); } }

        public PF755_HomeCommon_Page.SpeedUnitsTypes SpeedUnits { get { return HomePage.SpeedUnits; } }

        public PF755_HomeCommon_Page.MotorControlTypes MotorControl { get { return HomePage.MotorControl; } }

        /// <summary>Whether the profile reaches the step: from the start step (low five bits of P1213) along each Next.</summary>
        public bool GetIsStepUsed(StepInfo step)
        {
            int current = m_Wizard.GetCachedParameter(0, m_nStartStepParam).InternalValue & 0x1f;
            List<int> visited = new List<int>();
            while (current >= 1 && current <= m_Steps.Count && !visited.Contains(current))
            {
                if (current == step.Step) return true;
                visited.Add(current);
                StepInfo s = m_Steps[current - 1];
                if (s.StepType == StepTypeEnums.Vel_End || s.StepType == StepTypeEnums.Pos_EndHoldPos) return false;
                current = s.NextStepNumber;
            }
            return false;
        }

        /// <summary>
        /// Whether a step of this type uses the parameter: an end step only decelerates, a blend step hands its speed
        /// on without decelerating, only a position step dwells at its position.
        /// </summary>
        public static bool IsParameterUsed(StepTypeEnums type, StepParamEnums param)
        {
            bool end = type == StepTypeEnums.Vel_End || type == StepTypeEnums.Pos_EndHoldPos;
            switch (param)
            {
                case StepParamEnums.Type:
                    return true;
                case StepParamEnums.DecelTime:
                    return type != StepTypeEnums.Vel_TimeBlend && type != StepTypeEnums.Vel_EncoderIncrBlend;
                case StepParamEnums.Dwell:
                    return type == StepTypeEnums.Pos_EncoderIncr || type == StepTypeEnums.Pos_EncoderAbs;
                default:
                    return !end;
            }
        }
    }
}
