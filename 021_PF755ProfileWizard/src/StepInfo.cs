/*
 * Presents one profile step to a data grid as an object whose string properties read and write the
 * step's nine drive parameters through the wizard's parameter cache. The columns are ordered by
 * DisplayIndex and headed by resource strings. Each step's parameters sit at a fixed stride from
 * 1230. AllStepsInformation uses the start step and each NextStepNumber to decide whether a step
 * runs, and IsStepParamUsed maps a grid column back to its parameter so unused cells can be told
 * apart.
 */
using System.ComponentModel;
using SylaTec;

namespace PF755ProfileWizard
{
    /// <summary>
    /// One profile step as a row of the summary grid: each column is one of the step's drive parameters, edited in
    /// the wizard's parameter cache (the step's page writes it on Finish).
    /// </summary>
    public sealed class StepInfo
    {
        public const int FirstStepFirstParam = 1230;
        /// <summary>
        /// Nine parameters use offsets 0 to 8 of each step's block of ten, so offset 9 is never
        /// addressed; step 16 spans 1380 to 1388.
        /// </summary>
        public const int StepParamSeperation = 10;

        private readonly PF755_ProfileWizard m_Wizard;
        private readonly AllStepsInformation m_AllSteps;
        private readonly int m_nStepNum;

        public StepInfo(int StepNumber, PF755_ProfileWizard Wizard, AllStepsInformation AllSteps)
        {
            m_nStepNum = StepNumber;
            m_Wizard = Wizard;
            m_AllSteps = AllSteps;
        }

        [Browsable(false)]
        public int FirstParam { get { return FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation; } }

        /// <summary>
        /// Nothing is stored in the step: each property goes back to the cache, always on port 0.
        /// </summary>
        private CachedParameter Param(StepParamEnums param)
        {
            return m_Wizard.GetCachedParameter(0, FirstParam + (int)param);
        }

        [MyDisplayName("Step"), DisplayIndex(0)]
        public int Step { get { return m_nStepNum; } }

        [Browsable(false)]
        public bool IsStepUsed { get { return m_AllSteps.GetIsStepUsed(this); } }

        [Browsable(false)]
        public StepTypeEnums StepType { get { return (StepTypeEnums)Param(StepParamEnums.Type).InternalValue; } }

        /// <summary>
        /// A raw number; the reachability walk ends when it falls outside 1 to 16 or repeats a
        /// step.
        /// </summary>
        [Browsable(false)]
        public int NextStepNumber { get { return Param(StepParamEnums.Next).InternalValue; } }

        /// <summary>
        /// The string properties show the parameter's display text and hand edits to the cached
        /// parameter's SetValue.
        /// </summary>
        [MyDisplayName("StepType"), DisplayIndex(1)]
        public string StepType_string { get { return Param(StepParamEnums.Type).Value; } set { Param(StepParamEnums.Type).SetValue(value); } }

        [MyDisplayName("Value"), DisplayIndex(2)]
        public string Value { get { return Param(StepParamEnums.Value).Value; } set { Param(StepParamEnums.Value).SetValue(value); } }

        [MyDisplayName("Velocity"), DisplayIndex(3)]
        public string Velocity { get { return Param(StepParamEnums.Velocity).Value; } set { Param(StepParamEnums.Velocity).SetValue(value); } }

        [MyDisplayName("AccelTime"), DisplayIndex(4)]
        public string AccelTime { get { return Param(StepParamEnums.AccelTime).Value; } set { Param(StepParamEnums.AccelTime).SetValue(value); } }

        [MyDisplayName("DecelTime"), DisplayIndex(5)]
        public string DecelTime { get { return Param(StepParamEnums.DecelTime).Value; } set { Param(StepParamEnums.DecelTime).SetValue(value); } }

        [MyDisplayName("Dwell"), DisplayIndex(6)]
        public string Dwell { get { return Param(StepParamEnums.Dwell).Value; } set { Param(StepParamEnums.Dwell).SetValue(value); } }

        [MyDisplayName("Batch"), DisplayIndex(7)]
        public string Batch { get { return Param(StepParamEnums.Batch).Value; } set { Param(StepParamEnums.Batch).SetValue(value); } }

        [MyDisplayName("NextStep"), DisplayIndex(8)]
        public string NextStep { get { return Param(StepParamEnums.Next).Value; } set { Param(StepParamEnums.Next).SetValue(value); } }

        [MyDisplayName("Action"), DisplayIndex(9)]
        public string Action { get { return Param(StepParamEnums.Action).Value; } set { Param(StepParamEnums.Action).SetValue(value); } }

        /// <summary>Whether the column at this display index is used by the step's type (step and type always are).</summary>
        public bool IsStepParamUsed(int DisplayIndex)
        {
            // Index 0 is the Step column, mapped to Type so it always counts as used. From index 2
            // the order follows DisplayIndex, with Value before Velocity, not the order of
            // StepParamEnums.
            StepParamEnums[] byIndex = { StepParamEnums.Type, StepParamEnums.Type, StepParamEnums.Value, StepParamEnums.Velocity,
                StepParamEnums.AccelTime, StepParamEnums.DecelTime, StepParamEnums.Dwell, StepParamEnums.Batch, StepParamEnums.Next, StepParamEnums.Action };
            // For example, index 6 (Dwell) is used only by Pos_EncoderIncr and Pos_EncoderAbs, and
            // an index outside 0 to 9 gives false.
            return DisplayIndex >= 0 && DisplayIndex < byIndex.Length && AllStepsInformation.IsParameterUsed(StepType, byIndex[DisplayIndex]);
        }
    }

    /// <summary>A grid column name read from the wizard's resources by key.</summary>
    internal sealed class MyDisplayNameAttribute : DisplayNameAttribute
    {
        /// <summary>
        /// The header is looked up when the attribute is constructed, in the current UI culture; a
        /// key absent from the resources gives a null name.
        /// </summary>
        public MyDisplayNameAttribute(string key) : base(My.Resources.Resources.ResourceManager.GetString(key)) { }
    }
}
