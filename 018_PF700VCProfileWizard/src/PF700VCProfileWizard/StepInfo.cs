/*
 * Models one step of a drive motion profile. It reads and writes the step's block of drive
 * parameters through the wizard's parameter cache, and turns those raw values into clamped values
 * fit for plotting while recording info and error messages. It also builds velocity and position
 * point lists for six segments of the step. The constructor subscribes to parameter-change events
 * so each change reruns CalculateInfo, which blanks old messages, runs a per-step-type calculator,
 * and then raises the error-icon event, the owner's end-velocity callback and
 * StepGraphPointsUpdated. A step starts from PrevStep.EndVelocity, so EndVelocity is state that
 * other steps read, and graph dragging calls SaveForDragging before
 * UpdateAccelDecelRateFromNewVelTime turns a new segment length back into accel or decel times.
 */
using SylaTec;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

using System.Drawing;


namespace PF700VCProfileWizard
{
    /// <summary>
    /// One instance per step number; every parameter number it touches is derived from that step
    /// number, and profile-wide limits such as MaxSpeed, MinSpeed and SCurve come from m_AllSteps.
    /// </summary>
    public sealed class StepInfo
    {
        /// <summary>
        /// Indexes the six entries of m_IntraStepVelocity and m_IntraStepPosition: 0 holds the
        /// start velocity (normally the previous step's end velocity), 1 to 4 the step's own ramp,
        /// hold, ramp-down and dwell, and 5 the velocity handed on. GetStepValues strings together
        /// only entries 1 through 4.
        /// </summary>
        public enum IntraStepParts
        {
            PreviousStep,
            RampUp,
            HoldToNext,
            RampDown,
            Dwell,
			NextStep
        }

        /// <summary>
        /// Step n owns parameters FirstStepFirstParam + StepParamSeperation*(n-1) onward, one per
        /// field: +0 type, +1 velocity, +2 accel time, +3 decel time, +4 value, +5 dwell, +6 batch,
        /// +7 next step. For step 3 that is 740 to 747.
        /// </summary>
        public const int FirstStepFirstParam = 720;
        public const int StepParamSeperation = 10;

		private PF700VC_ProfileWizard m_Wizard;

        private AllStepsInformation m_AllSteps;

        /// <summary>
        /// One-based step number; -1 only until the constructor assigns it.
        /// </summary>
        private int m_nStepNum = -1;

        /// <summary>
        /// Six point lists each, indexed by IntraStepParts; X is time from the start of that
        /// segment, and in the velocity lists Y is velocity. The calculators either clear and
        /// refill an entry or replace it with a new list, and VelPosCalculator replaces both outer
        /// lists through out parameters, so the Get*Values methods hand out copies rather than
        /// these lists.
        /// </summary>
        private List<List<PointF>> m_IntraStepVelocity;
        private List<List<PointF>> m_IntraStepPosition;

        /// <summary>
        /// Velocity this step hands on; the next step in execution order reads it through
        /// PrevStep.EndVelocity as its start velocity. Pos_EncoderIncr, Pos_EncoderAbs, Vel_Time
        /// and Vel_End set it to 0; Vel_TimeBlend, Vel_DigInput, Vel_ParamLevel and
        /// Vel_EncoderIncrBlend set it to the plotted velocity.
        /// </summary>
        private double m_EndVelocity;

        /// <summary>
        /// Parameter number whose description is held in m_DwellParamInfo; DwellParameterInfo
        /// fetches a new description only when |Value_Graph| names a different number.
        /// </summary>
        private int m_DwellParam;
        private structFullParameterInfo m_DwellParamInfo;

        /// <summary>
        /// Velocity actually drawn for the hold: Velocity_Graph for timed, input and level steps,
        /// the start velocity for Vel_End, and VelPosCalculator's result for encoder steps.
        /// SaveForDragging uses it as a ramp end point.
        /// </summary>
        private double m_UsedGraphVelocity;

		/// <summary>
		/// Raised from CalculateInfo with the whole message dictionary whenever it holds at least
		/// one key.
		/// </summary>
		public event EventHandler<ErrorIconUpdateEventArgs> ErrorIconUpdateEvent;
        /// <summary>
        /// Raised at the end of every CalculateInfo run, once the new point lists are in place.
        /// </summary>
        public event EventHandler StepGraphPointsUpdated;

        /// <summary>
        /// Message per key. An entry written in one CalculateInfo pass is blanked to "" at the
        /// start of the next pass and removed in the pass after that if nothing rewrote it, so
        /// listeners get one update carrying the empty text and can clear the icon.
        /// </summary>
        private Dictionary<ErrorIconUpdateKey,string> m_ErrorStrings = new Dictionary<ErrorIconUpdateKey, string>();

        /// <summary>
        /// Next-step number last reported through NextStepChanged; -1 means none.
        /// </summary>
        private int m_nOldNextStep = -1;
        /// <summary>
        /// Owner-supplied handlers. CalculateInfo invokes both without a null check, so the
        /// constructor must be given non-null delegates.
        /// </summary>
        private EventHandler<StepInfoEventArgs> EndVelocityChanged;
        private EventHandler<StepInfoEventArgs> NextStepChanged;

        /// <summary>
        /// Produces the segment points for the encoder step types from the whole profile and this
        /// step.
        /// </summary>
        private VelPosCalculator m_PointsCalculator;

        /// <summary>
        /// Step type as of the last completed CalculateInfo; the StepType setter also stores the
        /// old type here just before writing. CalculateInfo compares it with the current type to
        /// force the end-velocity callback when the step is or was an end type, or enters or leaves
        /// a Pos_Encoder type.
        /// </summary>
        private StepTypeEnums m_PrevStepType = StepTypeEnums.Vel_Time;

        /// <summary>
        /// Snapshot taken by SaveForDragging: graph accel and decel times and the dragged ramp's
        /// start and end velocities. UpdateAccelDecelRateFromNewVelTime reads these, not the
        /// current values.
        /// </summary>
        double m_PreDrag_Accel, m_PreDrag_Decel;
        double m_PreDrag_StartVel, m_PreDrag_EndVel;

        #region CalulatedErrorIconKeys
        /// <summary>
        /// Keys 0 to 7 are informational messages and 8 to 15 errors for the same eight fields in
        /// the same order, so each error key equals its info key plus 8.
        /// </summary>
        public enum ErrorIconUpdateKey
        {
            StepTypeInfo = 0,
            VelocityInfo = 1,
            AccelTimeInfo = 2,
            DecelTimeInfo = 3,
            ValueInfo = 4,
            DwellInfo = 5,
            BatchInfo = 6,
            NextStepInfo = 7,
            StepTypeError = 8,
            VelocityError = 9,
            AccelTimeError = 10,
            DecelTimeError = 11,
            ValueError = 12,
            DwellError = 13,
            BatchError = 14,
            NextStepError = 15
        }
        #endregion

        #region "step Generic"

        /// <summary>
        /// Order matters: the calculator needs m_AllSteps, the handlers must be stored before
        /// CalculateInfo may call them, and the six point lists must exist before CalculateInfo
        /// indexes them.
        /// </summary>
        public StepInfo(int StepNumber, PF700VC_ProfileWizard Wizard, AllStepsInformation AllSteps, EventHandler<StepInfoEventArgs> endVelocityChanged, EventHandler<StepInfoEventArgs> nextStepChanged)
        {
            m_nStepNum = StepNumber;
            m_Wizard = Wizard;
            m_AllSteps = AllSteps;
            EndVelocityChanged = endVelocityChanged;
            NextStepChanged = nextStepChanged;

            m_PointsCalculator = new VelPosCalculator(m_AllSteps, this);

            int i;
            // Subscribes to this step's eight parameters, offsets 0 to 7; for step 2 these are 730
            // to 737.
            for (i = 0; i <= 7; i++)
            {
                m_Wizard.GetCachedParameter(new ParameterID(m_Wizard.PortNumber, FirstStepFirstParam + i + StepParamSeperation * (m_nStepNum - 1), ParameterType.RealParameter)).ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(CP_StepValChangeEvent);

            }

            // Changes to these three drive parameters also rerun this step's calculation.
            m_Wizard.GetCachedParameter(new ParameterID(m_Wizard.PortNumber, 413, ParameterType.RealParameter)).ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(CP_StepValChangeEvent);
            m_Wizard.GetCachedParameter(new ParameterID(m_Wizard.PortNumber, 708, ParameterType.RealParameter)).ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(CP_StepValChangeEvent);

            m_Wizard.GetCachedParameter(new ParameterID(m_Wizard.PortNumber, 79, ParameterType.RealParameter)).ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(CP_StepValChangeEvent);

            // One list per IntraStepParts value, 0 to 5, created before the calculators write to
            // them by index.
            m_IntraStepVelocity = new List<List<PointF>>();
            m_IntraStepPosition = new List<List<PointF>>();
            for (i = 0; i <= 5; i++)
            {
                m_IntraStepVelocity.Add(new List<PointF>());
                m_IntraStepPosition.Add(new List<PointF>());
            }

            // Builds the first set of points; while m_AllSteps.Steps is null NextStep returns
            // null, so no NextStepChanged is raised.
            CalculateInfo();
        }

        #region Public Properties
		[MyDisplayName("Step"), DisplayIndex(0)]
		public int Step
        {
            get
            {
                return m_nStepNum;
            }
        }

        /// <summary>
        /// Position of this step in execution order, as m_AllSteps reports it.
        /// </summary>
        [Browsable(false)]
        public int ExecutionIndex
        {
            get
            {
                return m_AllSteps.GetExecutionIndex(this);
            }
        }

        [Browsable(false)]
        public bool IsStepUsed
        {
            get
            {
                return m_AllSteps.GetIsStepUsed(this);
            }
        }

        /// <summary>
        /// Text form of the offset-0 parameter for the property grid; StepType is the numeric form
        /// of the same parameter.
        /// </summary>
        [DisplayIndex(1), MyDisplayName("StepType")]
        public string StepType_string
        {
            get
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation;

                return m_Wizard.GetCachedParameter(0, param).Value;
            }
            set
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation;
                CachedParameter cachedParam = m_Wizard.GetCachedParameter(0, param);

                cachedParam.SetValue(value);
            }
        }

        /// <summary>
        /// Numeric form of offset 0. The setter copies the old type into m_PrevStepType before
        /// writing, and it drops any value outside the parameter's nMinValue..nMaxValue range
        /// without a message.
        /// </summary>
        [Browsable(false)]
        public StepTypeEnums StepType
        {
            get
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation;

                return (StepTypeEnums)m_Wizard.GetCachedParameter(0, param).InternalValue;
            }
            set
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation;

                m_PrevStepType = (StepTypeEnums)m_Wizard.GetCachedParameter(0, param).InternalValue;

                CachedParameter cachedParam = m_Wizard.GetCachedParameter(0, param);

                if ((int)value >= cachedParam.pi.nMinValue && (int)value <= cachedParam.pi.nMaxValue)
                    cachedParam.SetInternalValue((int)value);
            }
        }

        /// <summary>
        /// When the current type uses velocity (display index 3) the Value text is read, otherwise
        /// DriveEngineeringValue; double.Parse throws FormatException on text it cannot read. The
        /// setter formats with the descriptor's decimal count when GetDescriptorAttributes returns
        /// 0, otherwise with one decimal, so 12.34 is written as "12.3".
        /// </summary>
        [DisplayIndex(3), MyDisplayName("Velocity")]
        public double Velocity
        {
            get
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 1;

                if (IsStepParamUsed(3))
                    return double.Parse(m_Wizard.GetCachedParameter(0, param).Value);
                else
                    return double.Parse(m_Wizard.GetCachedParameter(0, param).DriveEngineeringValue);
            }
            set
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 1;

                CachedParameter cachedParam = m_Wizard.GetCachedParameter(0, param);

                structParameterDescriptorAttributes atts;
                if (cachedParam.GetDescriptorAttributes(out atts) == 0)
                    cachedParam.SetValue(value.ToString("F" + atts.nParameterDecimalDigits.ToString()));
                else
                    cachedParam.SetValue(value.ToString("F1"));

            }
        }

        /// <summary>
        /// Velocity as it will be plotted, with a VelocityInfo message for each adjustment; a later
        /// adjustment overwrites an earlier message. Order: skip ranges, absolute value for encoder
        /// types, MaxSpeed cap, ReverseSpeedLimit floor, MinSpeed floor; the magnitude clamps keep
        /// the sign.
        /// </summary>
        [Browsable(false)]
        public double Velocity_Graph
        {
            get
            {
                double v = Velocity;

                // Magnitudes under 0.006 count as zero: every clamp and message is skipped and the
                // value is returned as read.
                if (Math.Abs(v) < 0.006)
                    return v;

                // Only the first matching range applies. A speed inside a range moves to the
                // nearer end, with the exact middle going to the lower end: for range 20 to 30 the
                // middle is 25, so 23 and 25 become 20, 27 becomes 30, and -23 becomes -20. Speeds
                // equal to either end are left alone.
                foreach (Pair<double> p in m_AllSteps.SkipFreqRanges)
                {
                    double middle = (p.First + p.Second) / 2;

                    if (Math.Abs(v) > p.First && Math.Abs(v) <= middle)
                    {
                        m_ErrorStrings[ErrorIconUpdateKey.VelocityInfo] = string.Format(PF700VCProfileWizard.My.Resources.Resources.StepSpeedInSkipFreq, Environment.NewLine, p.First.ToString("F2"), p.Second.ToString("F2"));
                        v = p.First * (Math.Sign(v));
                        break;
                    }
                    else if (Math.Abs(v) < p.Second && Math.Abs(v) >= middle)
                    {
                        m_ErrorStrings[ErrorIconUpdateKey.VelocityInfo] = string.Format(PF700VCProfileWizard.My.Resources.Resources.StepSpeedInSkipFreq, Environment.NewLine, p.First.ToString("F2"), p.Second.ToString("F2"));
                        v = p.Second * (Math.Sign(v));
                        break;
                    }
                }



                // These step types plot only the magnitude, so the sign is dropped before the
                // limits are applied.
                if (StepType == StepTypeEnums.Vel_EncoderIncrBlend || StepType == StepTypeEnums.Pos_EncoderAbs || StepType == StepTypeEnums.Pos_EncoderIncr)
                {
                    v = Math.Abs(v);
                }

                if (Math.Abs(v) > m_AllSteps.MaxSpeed)
                {
                    m_ErrorStrings[ErrorIconUpdateKey.VelocityInfo] = string.Format(PF700VCProfileWizard.My.Resources.Resources.StepSpeedAboveMax, Environment.NewLine, m_AllSteps.MaxSpeed.ToString("F2"));
                    v = m_AllSteps.MaxSpeed * (Math.Sign(v));
                }

                // Signed comparison: any v below ReverseSpeedLimit is raised to it, and no sign is
                // reapplied.
                if (v < m_AllSteps.ReverseSpeedLimit)
                {
                    m_ErrorStrings[ErrorIconUpdateKey.VelocityInfo] = string.Format(PF700VCProfileWizard.My.Resources.Resources.StepSpeedBelowRevMax, Environment.NewLine, m_AllSteps.ReverseSpeedLimit.ToString("F2"));
                    v = m_AllSteps.ReverseSpeedLimit;
                }



                // A nonzero speed under MinSpeed in magnitude is raised to MinSpeed with its sign;
                // with MinSpeed 3, -1 becomes -3.
                if (Math.Abs(v) < m_AllSteps.MinSpeed)
                {
                    m_ErrorStrings[ErrorIconUpdateKey.VelocityInfo] = string.Format(PF700VCProfileWizard.My.Resources.Resources.StepSpeedBelowMin, Environment.NewLine, m_AllSteps.MinSpeed.ToString("F2"));
                    v = m_AllSteps.MinSpeed * (Math.Sign(v));
                }

                return v;
            }
        }

        /// <summary>
        /// Same chain as Velocity_Graph for any given velocity, but it writes no messages and does
        /// not drop the sign for encoder step types.
        /// </summary>
        internal double VelocityToGraph(double velocity)
        {
            double v = velocity;

            if (Math.Abs(v) < 0.006)
                return v;

            foreach (Pair<double> p in m_AllSteps.SkipFreqRanges)
            {
                double middle = (p.First + p.Second) / 2;

                if (Math.Abs(v) > p.First && Math.Abs(v) <= middle)
                {
                    v = p.First * (Math.Sign(v));
                    break;
                }
                else if (Math.Abs(v) < p.Second && Math.Abs(v) >= middle)
                {
                    v = p.Second * (Math.Sign(v));
                    break;
                }
            }

            if (Math.Abs(v) > m_AllSteps.MaxSpeed)
            {
                v = m_AllSteps.MaxSpeed * (Math.Sign(v));
            }

            if (v < m_AllSteps.ReverseSpeedLimit)
            {
                v = m_AllSteps.ReverseSpeedLimit;
            }

            if (Math.Abs(v) < m_AllSteps.MinSpeed)
            {
                v = m_AllSteps.MinSpeed * (Math.Sign(v));
            }

            return v;


        }

        /// <summary>
        /// The getter picks its text source as Velocity does, using display index 4. The setter
        /// uses two decimals when GetDescriptorAttributes returns 0 and the descriptor's decimal
        /// count otherwise.
        /// </summary>
        [DisplayIndex(4), MyDisplayName("AccelTIme")]
        public double AccelTime
        {
            get
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 2;

                if (IsStepParamUsed(4))
                    return double.Parse(m_Wizard.GetCachedParameter(0, param).Value);
                else
                    return double.Parse(m_Wizard.GetCachedParameter(0, param).DriveEngineeringValue);
            }
            set
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 2;

                CachedParameter cachedParam = m_Wizard.GetCachedParameter(0, param);

                structParameterDescriptorAttributes atts;
                if (cachedParam.GetDescriptorAttributes(out atts) == 0)
                    cachedParam.SetValue(value.ToString("F2"));
                else
                    cachedParam.SetValue(value.ToString("F" + atts.nParameterDecimalDigits.ToString()));
            }
        }

        /// <summary>
        /// Accel time as plotted: clipped to 0..AccelMax. With FVC_Vector control it is then raised
        /// until MaxSpeed/t no longer exceeds BaseSpeed_InSpeedUnits/TotalInertia; MaxSpeed 60,
        /// base 60 and inertia 2 give a floor of 2, so t = 1 becomes 2. This floor comes after the
        /// AccelMax cap and so takes precedence over it.
        /// </summary>
        [Browsable(false)]
        public double AccelTime_Graph
        {
            get
            {
                double t = AccelTime;

                t = Math.Max(0.0, t);
                t = Math.Min(t, m_AllSteps.AccelMax);

                if (m_AllSteps.MotorControl == MotorControlTypes.FVC_Vector)
                {
                    // A time of 0 gives an infinite ratio for a positive MaxSpeed, so it is raised
                    // to the floor as well.
                    if ((m_AllSteps.MaxSpeed / t) > (m_AllSteps.BaseSpeed_InSpeedUnits / m_AllSteps.TotalInertia))
                    {
                        t = m_AllSteps.MaxSpeed * m_AllSteps.TotalInertia / m_AllSteps.BaseSpeed_InSpeedUnits;
                        m_ErrorStrings[ErrorIconUpdateKey.AccelTimeInfo] = string.Format(PF700VCProfileWizard.My.Resources.Resources.AccelBelowTotalInertia, Environment.NewLine, t.ToString("F2"));
                    }
                }
                return t;
            }
        }

        /// <summary>
        /// Same as AccelTime, for offset 3 and display index 5.
        /// </summary>
        [DisplayIndex(5), MyDisplayName("DecelTime")]
        public double DecelTime
        {
            get
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 3;

                if (IsStepParamUsed(5))
                    return double.Parse(m_Wizard.GetCachedParameter(0, param).Value);
                else
                    return double.Parse(m_Wizard.GetCachedParameter(0, param).DriveEngineeringValue);
            }
            set
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 3;

                CachedParameter cachedParam = m_Wizard.GetCachedParameter(0, param);

                structParameterDescriptorAttributes atts;
                if (cachedParam.GetDescriptorAttributes(out atts) == 0)
                    cachedParam.SetValue(value.ToString("F2"));
                else
                    cachedParam.SetValue(value.ToString("F" + atts.nParameterDecimalDigits.ToString()));
            }
        }

        /// <summary>
        /// Clipped to 0..DecelMax only; unlike the accel time there is no inertia floor.
        /// </summary>
        [Browsable(false)]
        public double DecelTime_Graph
        {
            get
            {
                double t = DecelTime;

                t = Math.Max(0.0, t);
                t = Math.Min(t, m_AllSteps.DecelMax);

                return t;
            }

        }

        /// <summary>
        /// Meaning depends on StepType: a time for the timed types, a digital input number for
        /// Vel_DigInput, a signed parameter number for Vel_ParamLevel, a distance for the encoder
        /// types. The getter checks it against the type and writes ValueError; text that is not a
        /// number returns 0 with Value_Not_Number_Error.
        /// </summary>
        [DisplayIndex(2), MyDisplayName("Value")]
        public double Value
        {
            get
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 4;

                string tmpVal;
                if (IsStepParamUsed(2))
                    tmpVal = m_Wizard.GetCachedParameter(0, param).Value;
                else
                    tmpVal = m_Wizard.GetCachedParameter(0, param).DriveEngineeringValue;

                double retVal = 0;

                bool isNumber = double.TryParse(tmpVal, out retVal);
                int IntegerCopy = (int)retVal;
                // Counts as whole when truncation loses less than 0.001 of the magnitude: 3.0005
                // truncates to 3 and 3 > 2.9995, so it passes, while 3.5 fails because 3 < 3.499.
                // It is computed before the number check, on 0 if parsing failed.
                bool isInteger = Math.Abs((long)IntegerCopy) > (Math.Abs(retVal) - 0.001);

                if (!isNumber)
                {
                    m_ErrorStrings[ErrorIconUpdateKey.ValueError] = PF700VCProfileWizard.My.Resources.Resources.Value_Not_Number_Error;
                    return retVal;
                }

                switch (StepType)
                {
                    case StepTypeEnums.Vel_Time:
                    case StepTypeEnums.Vel_TimeBlend:
                        if (retVal < 0)
                            m_ErrorStrings[ErrorIconUpdateKey.ValueError] = PF700VCProfileWizard.My.Resources.Resources.Value_Time_Error;
                        break;

                    case StepTypeEnums.Vel_DigInput:
                        if (!isInteger || IntegerCopy < 1 || IntegerCopy > 6)
                        {
                            m_ErrorStrings[ErrorIconUpdateKey.ValueError] = string.Format(PF700VCProfileWizard.My.Resources.Resources.Value_DigIn_Error, tmpVal);
                        }
						else
						{
							// Input n is checked through parameter 360+n (input 2 reads 362),
							// which must hold enumerated value 57. Otherwise the message shows the
							// drive's enum text for the current choice and for the required one.
							CachedParameter cp = m_Wizard.GetCachedParameter( m_Wizard.PortNumber, 360 + IntegerCopy );
							if ( cp.InternalValue != 57 )
							{
                                string val = "";
                                string expected = "";
                                m_Wizard.DeviceAccessObj.GetEnumText( m_Wizard.PortNumber, 360 + IntegerCopy, cp.InternalValue, out val );
                                m_Wizard.DeviceAccessObj.GetEnumText( m_Wizard.PortNumber, 360 + IntegerCopy, 57, out expected );
							    m_ErrorStrings[ErrorIconUpdateKey.ValueError] = string.Format(PF700VCProfileWizard.My.Resources.Resources.DigInNotProfInput, val, expected);
							}
						}

                        break;
                    case StepTypeEnums.Vel_ParamLevel:
                        // Accepts whole numbers with 1 <= |n| <= LastParameter; the sign is kept
                        // and later compared with the dwell in Dwell.
                        if (!isInteger || IntegerCopy < -m_AllSteps.LastParameter || IntegerCopy > m_AllSteps.LastParameter || Math.Abs(IntegerCopy) < 1)
                        {
                            m_ErrorStrings[ErrorIconUpdateKey.ValueError] = string.Format(PF700VCProfileWizard.My.Resources.Resources.Value_Param_Error, tmpVal);
                        }
                        break;
                    case StepTypeEnums.Vel_End:

                        break;
                }

                return retVal;
            }
            set
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 4;

                CachedParameter cachedParam = m_Wizard.GetCachedParameter(0, param);

                structParameterDescriptorAttributes atts;
                if (cachedParam.GetDescriptorAttributes(out atts) == 0)
                    cachedParam.SetValue(value.ToString("F2"));
                else
                    cachedParam.SetValue(value.ToString("F" + atts.nParameterDecimalDigits.ToString()));
            }
        }

        /// <summary>
        /// Clipped to ValueMin..ValueMax, then per type: times are at least 0, input numbers are
        /// forced into 1 to 6 (with ValueMax above 7.2, 7.2 becomes 6 and 0 becomes 1), and encoder
        /// distances are rounded to two decimals. Other types get only the first clamp.
        /// </summary>
        [Browsable(false)]
        public double Value_Graph
        {
            get
            {
                double val = Value;

                val = Math.Max(val, m_AllSteps.ValueMin);
                val = Math.Min(val, m_AllSteps.ValueMax);

                switch (StepType)
                {
                    case StepTypeEnums.Vel_Time:
                    case StepTypeEnums.Vel_TimeBlend:
                        val = Math.Max(0.0, val);
                        break;

                    case StepTypeEnums.Vel_DigInput:
                        val = Math.Max(1.0, val);
                        val = Math.Min(6.0, val);
                        break;

                    case StepTypeEnums.Pos_EncoderIncr:
                    case StepTypeEnums.Vel_EncoderIncrBlend:
                    case StepTypeEnums.Pos_EncoderAbs:

                        val = Math.Round(val, 2);
                        break;
                }

                return val;
            }
        }

        /// <summary>
        /// For Vel_ParamLevel the dwell is compared with the engineering range of the parameter
        /// named by |Value_Graph|, each limit converted as (limit + offset) * base * multiplier /
        /// divisor / 10^decimals. Limits 0 and 10000 with offset 0, base, multiplier and divisor 1
        /// and two decimals give 0 to 100. Other types return the parsed value with no checks.
        /// </summary>
        [DisplayIndex(6), MyDisplayName("Dwell")]
        public double Dwell
        {
            get
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 5;

                double retVal;
                if (IsStepParamUsed(6))
                    retVal = double.Parse(m_Wizard.GetCachedParameter(0, param).Value);
                else
                    retVal = double.Parse(m_Wizard.GetCachedParameter(0, param).DriveEngineeringValue);

                if (StepType == StepTypeEnums.Vel_ParamLevel)
                {
                    // Skipped while this pass already holds a ValueError text, since Value then
                    // names no valid parameter. The IsNullOrEmpty test is needed because blanked
                    // keys stay in the dictionary as "".
                    if (!m_ErrorStrings.ContainsKey(ErrorIconUpdateKey.ValueError) || string.IsNullOrEmpty(m_ErrorStrings[ErrorIconUpdateKey.ValueError]))
                    {
                        int paramNum = (int)Math.Abs(Value_Graph);

                        // Numbers outside 1..LastParameter return before DwellParameterInfo would
                        // fetch a description for them.
                        if (paramNum < 1 || paramNum > m_AllSteps.LastParameter)
                        {
                            return retVal;
                        }

                        double minEngVal = 0;
                        double maxEngVal = 0;
						minEngVal = 
							((double)DwellParameterInfo.nMinValue + 
							(double)DwellParameterInfo.nOffset) *
							(UInt16)(DwellParameterInfo.nBase) * 
							(UInt16)DwellParameterInfo.nMultiplier /
							(UInt16)DwellParameterInfo.nDivisor / 
							Math.Pow(10, DwellParameterInfo.descriptorAttributes.nParameterDecimalDigits);

						maxEngVal = 
							((double)DwellParameterInfo.nMaxValue + 
							(double)DwellParameterInfo.nOffset) *
							(UInt16)DwellParameterInfo.nBase * 
							(UInt16)DwellParameterInfo.nMultiplier /
							(UInt16)DwellParameterInfo.nDivisor / 
							Math.Pow(10, DwellParameterInfo.descriptorAttributes.nParameterDecimalDigits);

						// A dwell at or beyond a limit yields DwellAsParamOutOfRange when the
						// limit matches Value's sign (minimum with a negative value, maximum with
						// a positive one) and DwellAsParamOutOfRange1 for the crossed cases. A
						// dwell strictly inside the range gets no message.
						if ((retVal <= minEngVal && Value_Graph < 0) || 
							(retVal >= maxEngVal && Value_Graph > 0))
						{
							m_ErrorStrings[ErrorIconUpdateKey.DwellInfo] =
								string.Format(PF700VCProfileWizard.My.Resources.Resources.DwellAsParamOutOfRange,
								DwellParameterInfo.strName, minEngVal, maxEngVal, Environment.NewLine);
						}
						else if ( (retVal <= minEngVal && Value_Graph > 0) || 
							      (retVal >= maxEngVal && Value_Graph < 0))
						{
							m_ErrorStrings[ErrorIconUpdateKey.DwellInfo] =
								string.Format(PF700VCProfileWizard.My.Resources.Resources.DwellAsParamOutOfRange1,
								DwellParameterInfo.strName, minEngVal, maxEngVal, Environment.NewLine);

						}
                    }
                }

                return retVal;
            }
            set
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 5;

                CachedParameter cachedParam = m_Wizard.GetCachedParameter(0, param);

                // Only values inside the engineering limits parsed from strEngMinValue and
                // strEngMaxValue are written; others are dropped without a message. Formatting
                // follows the AccelTime setter.
                if (value >= double.Parse(cachedParam.piEng.strEngMinValue) && value <= double.Parse(cachedParam.piEng.strEngMaxValue))
                {
                    structParameterDescriptorAttributes atts;
                    if (cachedParam.GetDescriptorAttributes(out atts) == 0)
                        cachedParam.SetValue(value.ToString("F2"));
                    else
                        cachedParam.SetValue(value.ToString("F" + atts.nParameterDecimalDigits.ToString()));
                }
            }
        }

        /// <summary>
        /// Non-level types clamp to 0..DwellMax. For Vel_ParamLevel the value passes through, since
        /// Dwell checks it against another parameter's range.
        /// </summary>
        [Browsable(false)]
        public double Dwell_Graph
        {
            get
            {
                double d = Dwell;

                StepTypeEnums type = StepType;

                if (type != StepTypeEnums.Vel_ParamLevel)
                {
                    d = Math.Max(0.0, d);
                    d = Math.Min(d, m_AllSteps.DwellMax);
                }

                return d;
            }
        }

        /// <summary>
        /// Reads the internal integer at offset 6. When the type uses a batch count, a 0 stores
        /// NumTimesRepeat_0 under BatchInfo; otherwise BatchInfo is set to "", which later
        /// CalculateInfo passes remove. The setter drops values outside nMinValue..nMaxValue.
        /// </summary>
        [MyDisplayName("Batch"), DisplayIndex(7)]
        public int Batch
        {
            get
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 6;

                int retval;

                if (IsStepParamUsed(7))
                    retval = m_Wizard.GetCachedParameter(0, param).InternalValue;
                else
                    retval = m_Wizard.GetCachedParameter(0, param).DriveInternalValue;

                if (AllStepsInformation.IsParameterUsed(StepType, StepParamEnums.Batch) && retval == 0)
                    m_ErrorStrings[ErrorIconUpdateKey.BatchInfo] = PF700VCProfileWizard.My.Resources.Resources.NumTimesRepeat_0;
                else
                    m_ErrorStrings[ErrorIconUpdateKey.BatchInfo] = "";

                return retval;
            }
            set
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 6;

                CachedParameter cachedParam = m_Wizard.GetCachedParameter(0, param);

                if (value >= cachedParam.pi.nMinValue && value <= cachedParam.pi.nMaxValue)
                    cachedParam.SetInternalValue(value);
            }
        }

        /// <summary>
        /// Next step will not show up on the step box
        /// </summary>
        /// <value>Step, NULL if there is no next step</value>
        [Browsable(false)]
        public StepInfo NextStep
        {
            // The offset-7 value is a one-based index into m_AllSteps.Steps, so 3 returns
            // Steps[2]. The getter returns null for 0 or below, for values past the end, while
            // Steps is null, and for Pos_EndHoldPos and Vel_End whatever value is stored.
            get
            {
                if (m_AllSteps.Steps == null)
                    return null;

                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 7;

                int step = m_Wizard.GetCachedParameter(0, param).InternalValue;

                if (step > 0 && step <= m_AllSteps.Steps.Count && StepType != StepTypeEnums.Pos_EndHoldPos && StepType != StepTypeEnums.Vel_End)
                    return m_AllSteps.Steps[step - 1];

                return null;
            }
            // A null value writes -1; neither branch applies the nMinValue/nMaxValue check that
            // NextStep_int uses.
            set
            {
                if (value != null)
                {
                    int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 7;
                    m_Wizard.GetCachedParameter(0, param).SetInternalValue(value.Step);
                }
				else
				{
					int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 7;
					m_Wizard.GetCachedParameter(0, param).SetInternalValue(-1);
				}
            }
        }

        /// <summary>
        /// Raw next-step number, read from the edited or drive value by display index 8 as the
        /// other fields do. The setter drops out-of-range values.
        /// </summary>
        [MyDisplayName("NextStep"), DisplayIndex(8)]
        public int NextStep_int
        {
            get
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 7;

                if (IsStepParamUsed(8))
                    return m_Wizard.GetCachedParameter(0, param).InternalValue;
                else
                    return m_Wizard.GetCachedParameter(0, param).DriveInternalValue;
            }
            set
            {
                int param = FirstStepFirstParam + (m_nStepNum - 1) * StepParamSeperation + 7;
                CachedParameter cachedParam = m_Wizard.GetCachedParameter(0, param);

                if (value >= cachedParam.pi.nMinValue && value <= cachedParam.pi.nMaxValue)
                    cachedParam.SetInternalValue(value);
            }
        }

        /// <summary>
        /// Value left by the last CalculateInfo; see m_EndVelocity.
        /// </summary>
        [Browsable(false)]
        public double EndVelocity
        {
            get
            {
                return m_EndVelocity;
            }
        }

        /// <summary>
        /// Calculators take their start velocity from this step; when it is null they start from 0.
        /// </summary>
        [Browsable(false)]
        public StepInfo PrevStep
        {
            get
            {
                return m_AllSteps.GetPrevStepInExecuteOrder(this);
            }
        }

        /// <summary>
        /// True for the three encoder step types and Pos_EndHoldPos.
        /// </summary>
        [Browsable(false)]
        public bool PositioningUsed
        {
            get
            {
                switch (StepType)
                {
                    case StepTypeEnums.Pos_EncoderIncr:
                    case StepTypeEnums.Vel_EncoderIncrBlend:
                    case StepTypeEnums.Pos_EncoderAbs:
                    case StepTypeEnums.Pos_EndHoldPos:
                        return true;
                    default:
                        return false;

                }
            }
        }

        /// <summary>
        /// Description of the parameter named by |Value_Graph| (truncated toward zero), fetched
        /// from the device only when that number changes. Reading it evaluates Value_Graph and so
        /// Value, which can write ValueError.
        /// </summary>
        [Browsable(false)]
        public structFullParameterInfo DwellParameterInfo
        {
            get
            {
                int param = (int)Math.Abs(Value_Graph);

                if (param == m_DwellParam)
                    return m_DwellParamInfo;

                m_DwellParam = param;
                m_Wizard.DeviceAccessObj.GetFullParameterDescription(new ParameterID(m_Wizard.PortNumber, m_DwellParam, ParameterType.RealParameter), out m_DwellParamInfo);

                return m_DwellParamInfo;
            }
        }

        /// <summary>
        /// Returns the live dictionary, not a copy.
        /// </summary>
        [Browsable(false)]
        public Dictionary<ErrorIconUpdateKey, string> ErrorStrings
        {
            get
            {
                return m_ErrorStrings;
            }

        }

        #endregion
        #region Public Methods

        /// <summary>
        /// Maps the DisplayIndex attribute values used on the properties to StepParamEnums and asks
        /// whether the current StepType uses that field. Indexes 0 (Step) and 1 (StepType) always
        /// count as used, and unknown indexes never do; for example, 3 asks about Velocity.
        /// </summary>
        public bool IsStepParamUsed(int DisplayIndex)
        {
            StepParamEnums stepParam;
            switch (DisplayIndex)
            {
                case 0:
                case 1:
                    return true;
                case 2:
                    stepParam = StepParamEnums.Value;
                    break;
                case 3:
                    stepParam = StepParamEnums.Velocity;
                    break;
                case 4:
                    stepParam = StepParamEnums.AccelTime;
                    break;
                case 5:
                    stepParam = StepParamEnums.DecelTime;
                    break;
                case 6:
                    stepParam = StepParamEnums.Dwell;
                    break;
                case 7:
                    stepParam = StepParamEnums.Batch;
                    break;
                case 8:
                    stepParam = StepParamEnums.Next;
                    break;
                default:
                    return false;
            }

            return (AllStepsInformation.IsParameterUsed(this.StepType, stepParam));
        }

        /// <summary>
        /// Call before a drag. The accel and decel snapshots are always taken, and a negative step
        /// stops there. Step 1, the RampUp index in IntraStepParts, records the ramp from the
        /// previous end velocity (0 with no previous step) to the plotted velocity; any other value
        /// records the ramp from the plotted velocity to EndVelocity.
        /// </summary>
        internal void SaveForDragging(int step)
        {
            m_PreDrag_Accel = AccelTime_Graph;
            m_PreDrag_Decel = DecelTime_Graph;

            if (step < 0)
                return;

            if (step == 1)
            {
                if (PrevStep != null)
                    m_PreDrag_StartVel = PrevStep.EndVelocity;
                else
                    m_PreDrag_StartVel = 0;

                m_PreDrag_EndVel = m_UsedGraphVelocity;
            }
            else
            {
                m_PreDrag_StartVel = m_UsedGraphVelocity;
                m_PreDrag_EndVel = EndVelocity;
            }
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Order: report next-step changes, blank old messages, rebuild points for the step type
        /// (the property getters it reads write fresh messages), decide whether the end velocity
        /// changed, then raise events and store the type. The constructor and every subscribed
        /// parameter change call it.
        /// </summary>
        internal void CalculateInfo()
        {
            // Next-step tracking runs only for steps that m_AllSteps marks as used.
            if (m_AllSteps.GetIsStepUsed(this))
            {
                if (NextStep != null || m_nOldNextStep != -1)
                {
                    // NextStep became null: report the removal once and reset to -1. In the else
                    // branch NextStep is non-null, because a null NextStep with m_nOldNextStep at
                    // -1 already fails the outer test.
                    if (m_nOldNextStep != -1 && NextStep == null)
                    {
                        //Next Step has been removed

                        m_nOldNextStep = -1;

                        NextStepChanged(this, new StepInfoEventArgs(this));
                    }
                    else if (m_nOldNextStep != NextStep.Step)
                    {
                        //Next Step has been added/changed

                        if (NextStep == null)
                            m_nOldNextStep = -1;
                        else
                            m_nOldNextStep = NextStep.Step;

                        NextStepChanged(this, new StepInfoEventArgs(this));
                    }
                }
            }

            // The keys are copied first because the loop removes and rewrites entries, and a
            // Dictionary cannot be changed while its Keys are being enumerated.
            ErrorIconUpdateKey[] keys = new ErrorIconUpdateKey[m_ErrorStrings.Keys.Count];

            m_ErrorStrings.Keys.CopyTo(keys, 0);
            foreach (ErrorIconUpdateKey key in keys)
				if (string.IsNullOrEmpty(m_ErrorStrings[key]))
                    m_ErrorStrings.Remove(key);
                else
                    m_ErrorStrings[key] = "";

            bool EndVelocChanged = false;
            // Each calculator returns whether m_EndVelocity changed; a type not listed leaves the
            // points and the flag untouched.
            switch (StepType)
            {
                case StepTypeEnums.Vel_Time:
                case StepTypeEnums.Vel_TimeBlend:
                    EndVelocChanged = CalculateInfo_VelTime();
                    break;
                case StepTypeEnums.Vel_DigInput:
                case StepTypeEnums.Vel_ParamLevel:
                    EndVelocChanged = CalculateInfo_VelDigParam();
                    break;

                case StepTypeEnums.Pos_EncoderIncr:
                case StepTypeEnums.Pos_EncoderAbs:
                    EndVelocChanged = CalculateInfo_VelPos_IncAbs();
                    break;

                case StepTypeEnums.Vel_End:
                    EndVelocChanged = CalculateInfo_VelEnd();
                    break;
                case StepTypeEnums.Pos_EndHoldPos:
                    EndVelocChanged = CalculateInfo_PosEnd();
                    break;

                case StepTypeEnums.Vel_EncoderIncrBlend:
                    EndVelocChanged = CalculateInfo_VelPos_EndIncBlend();
                    break;
            }



            // Type changes force the callback even when the number is equal: whenever the last
            // type was Vel_End or Pos_EndHoldPos, when leaving a Pos_Encoder type for another
            // type, or when entering one from any other type. Going from Vel_Time to
            // Pos_EncoderAbs keeps the end velocity at 0 but still raises it.
            if (m_PrevStepType == StepTypeEnums.Vel_End || m_PrevStepType == StepTypeEnums.Pos_EndHoldPos)
            {
                EndVelocChanged = true;
            }
            else if (m_PrevStepType == StepTypeEnums.Pos_EncoderAbs || m_PrevStepType == StepTypeEnums.Pos_EncoderIncr)
            {
                if (StepType != StepTypeEnums.Pos_EncoderAbs && StepType != StepTypeEnums.Pos_EncoderIncr)
                {
                    EndVelocChanged = true;
                }
            }
            else
            {
                if (StepType == StepTypeEnums.Pos_EncoderAbs || StepType == StepTypeEnums.Pos_EncoderIncr)
                {
                    EndVelocChanged = true;
                }
            }



            // Nothing is raised when the dictionary is empty, so a message is cleared through the
            // one pass in which it is kept as "".
            if (m_ErrorStrings.Keys.Count > 0)
                if ( ErrorIconUpdateEvent != null)
			        ErrorIconUpdateEvent( this, new ErrorIconUpdateEventArgs( m_ErrorStrings ) );

            // Invoked without a null check; see EndVelocityChanged.
            if (EndVelocChanged)
                EndVelocityChanged(this, new StepInfoEventArgs(this));

            if ( StepGraphPointsUpdated != null )
                StepGraphPointsUpdated( this, new EventArgs() );

            // Stored last so the next pass compares against this pass's type.
            m_PrevStepType = StepType;
        }
        #region StepCalcParams

        /// <summary>
        /// For Vel_EncoderIncrBlend the segments come from VelPosCalculator, and the step ends at
        /// the velocity the calculator used. Reading the _Graph properties first records their
        /// clamp messages in this pass.
        /// </summary>
        private bool CalculateInfo_VelPos_EndIncBlend()
        {
            double v = Velocity_Graph;
            double d = DecelTime_Graph;
            double a = AccelTime_Graph;
            double dist = Value_Graph;

            bool EndVelChanged = false;

            if (!m_PointsCalculator.DoCalculations(out m_IntraStepVelocity, out m_IntraStepPosition, out m_UsedGraphVelocity))
            {
                m_ErrorStrings[ErrorIconUpdateKey.ValueInfo] = PF700VCProfileWizard.My.Resources.Resources.NoReachPos;
            }

            if (m_EndVelocity != m_UsedGraphVelocity)
            {
                EndVelChanged = true;
            }

            m_EndVelocity = m_UsedGraphVelocity;

            return EndVelChanged;
        }

        /// <summary>
        /// Encoder positioning steps set EndVelocity to 0, with the change flag taken against the
        /// old value, and then let VelPosCalculator build the points. Batch is read for
        /// Pos_EncoderIncr only, so that its BatchInfo message is recorded.
        /// </summary>
        private bool CalculateInfo_VelPos_IncAbs()
        {
            double v = Velocity_Graph;
            double d = DecelTime_Graph;
            double a = AccelTime_Graph;
            double w = Dwell_Graph;
            double dist = Value_Graph;


            if (StepType == StepTypeEnums.Pos_EncoderIncr)
            {
                int times = Batch;
            }

            bool EndVelChanged = false;
            if (m_EndVelocity != 0)
                EndVelChanged = true;

            m_EndVelocity = 0;

            if (!m_PointsCalculator.DoCalculations(out m_IntraStepVelocity, out m_IntraStepPosition, out m_UsedGraphVelocity))
            {
                m_ErrorStrings[ErrorIconUpdateKey.ValueInfo] = PF700VCProfileWizard.My.Resources.Resources.NoReachPos;
            }

            return EndVelChanged;
        }

        /// <summary>
        /// Input and level steps ramp from the start velocity to the plotted velocity and hold
        /// there. Segment 3 gets no velocity points, and the dwell is flat at the hold velocity.
        /// </summary>
        private bool CalculateInfo_VelDigParam()
        {
            double usedVelocity = Velocity_Graph;

            m_UsedGraphVelocity = usedVelocity;
            double ds = DecelTime_Graph;
            double a = AccelTime_Graph;
            double w = Dwell_Graph;
            double dist = Value_Graph;

            List<PointF> InterStepVel;
            double startVel = 0;

            bool EndVelChanged = false;
            if (PrevStep != null)
            {
                startVel = PrevStep.EndVelocity;
            }

            // The ramp list is never empty, because each S-curve half contributes at least one
            // point, so reading its last point below is valid.
            InterStepVel = GetVelAccelPoints(m_AllSteps.MaxSpeed, m_AllSteps.SCurve, startVel, usedVelocity, a, ds);

            if (m_EndVelocity != usedVelocity)
            {
                EndVelChanged = true;
            }

            m_EndVelocity = usedVelocity;

            m_IntraStepVelocity[1] = InterStepVel;
            m_IntraStepPosition[1].Clear();

            m_IntraStepVelocity[2].Clear();
            m_IntraStepPosition[2].Clear();
            m_IntraStepVelocity[2].Add(new PointF(0, (float)usedVelocity));
            // The hold runs to the larger of 5 and the ramp's end time: a ramp ending at X = 2
            // gives a hold to 5, one ending at 7 a hold to 7.
            float holdX = (float)Math.Max(5, InterStepVel[InterStepVel.Count - 1].X);
            m_IntraStepVelocity[2].Add(new PointF(holdX, (float)usedVelocity));

            m_IntraStepVelocity[3].Clear();
            m_IntraStepPosition[3].Clear();
            m_IntraStepPosition[3].Add(new PointF(0, (float)usedVelocity));

            m_IntraStepVelocity[4].Clear();
            m_IntraStepPosition[4].Clear();
            // Vel_ParamLevel draws the dwell as a single point; Vel_DigInput draws it as a flat
            // line of length w at the hold velocity.
            if (StepType == StepTypeEnums.Vel_ParamLevel)
            {
                m_IntraStepVelocity[4].Add(new PointF(0, (float)usedVelocity));
            }
            else
            {
                m_IntraStepVelocity[4].Add(new PointF(0, (float)usedVelocity));
                m_IntraStepVelocity[4].Add(new PointF((float)w, (float)usedVelocity));
            }

            m_IntraStepVelocity[0].Clear();
            m_IntraStepPosition[0].Clear();
            m_IntraStepVelocity[0].Add(new PointF(0, (float)startVel));

            m_IntraStepVelocity[5].Clear();
            m_IntraStepPosition[5].Clear();
            m_IntraStepVelocity[5].Add(new PointF(0, (float)m_EndVelocity));

            return EndVelChanged;
        }

        /// <summary>
        /// End-and-hold-position step: every segment is flat at zero velocity, positions are drawn
        /// at the fixed level prevPos, and the dwell spans Dwell_Graph. StepTypeError is set when a
        /// previous step exists that is neither Pos_EncoderAbs nor Pos_EncoderIncr. It returns
        /// false, and changes into or out of this type are caught in CalculateInfo.
        /// </summary>
        private bool CalculateInfo_PosEnd()
        {
            float prevPos = 10;

            if (PrevStep != null && PrevStep.StepType != StepTypeEnums.Pos_EncoderAbs && PrevStep.StepType != StepTypeEnums.Pos_EncoderIncr)
            {
                m_ErrorStrings[ErrorIconUpdateKey.StepTypeError] = PF700VCProfileWizard.My.Resources.Resources.WrongEnd_pos;
            }

            m_IntraStepVelocity[0].Clear();
            m_IntraStepVelocity[0].Add(new PointF(0, 0));
            m_IntraStepPosition[0].Clear();
            m_IntraStepPosition[0].Add(new PointF(0, prevPos));

            m_IntraStepVelocity[1].Clear();
            m_IntraStepVelocity[1].Add(new PointF(0, 0));
            m_IntraStepPosition[1].Clear();
            m_IntraStepPosition[1].Add(new PointF(0, prevPos));

            m_IntraStepVelocity[2].Clear();
            m_IntraStepVelocity[2].Add(new PointF(0, 0));
            m_IntraStepPosition[2].Clear();
            m_IntraStepPosition[2].Add(new PointF(0, prevPos));

            m_IntraStepVelocity[3].Clear();
            m_IntraStepVelocity[3].Add(new PointF(0, 0));
            m_IntraStepPosition[3].Clear();
            m_IntraStepPosition[3].Add(new PointF(0, prevPos));

            m_IntraStepVelocity[4].Clear();
            m_IntraStepVelocity[4].Add(new PointF(0, 0));
            m_IntraStepVelocity[4].Add(new PointF((float)Dwell_Graph, 0));
            m_IntraStepPosition[4].Clear();
            m_IntraStepPosition[4].Add(new PointF(0, prevPos));
            m_IntraStepPosition[4].Add(new PointF((float)Dwell_Graph, prevPos));

            m_IntraStepVelocity[5].Clear();
            m_IntraStepVelocity[5].Add(new PointF(0, (float)m_EndVelocity));
            m_IntraStepPosition[5].Clear();
            m_IntraStepPosition[5].Add(new PointF(0, prevPos));

            return false;
        }

        /// <summary>
        /// Vel_End decelerates from the start velocity to 0 over DecelTime_Graph. The AccelTime of
        /// 0 passed here is never read, since a ramp to zero always takes the decel branch of
        /// GetVelAccelPoints. StepTypeError is set when the previous step is a Pos_Encoder type.
        /// </summary>
        private bool CalculateInfo_VelEnd()
        {
            double ds = DecelTime_Graph;
            double startVel = 0;
            if (PrevStep != null)
            {
                startVel = PrevStep.EndVelocity;
            }
            if (PrevStep != null)
            {
                if (PrevStep.StepType == StepTypeEnums.Pos_EncoderAbs || PrevStep.StepType == StepTypeEnums.Pos_EncoderIncr)
                {
                    m_ErrorStrings[ErrorIconUpdateKey.StepTypeError] = PF700VCProfileWizard.My.Resources.Resources.WrongEnd_vel;
                }
            }

            m_UsedGraphVelocity = startVel;
            List<PointF> InterStepVel = GetVelAccelPoints(m_AllSteps.MaxSpeed, m_AllSteps.SCurve, startVel, 0, 0, ds);

            m_IntraStepVelocity[1].Clear();
            m_IntraStepPosition[1].Clear();
            m_IntraStepVelocity[1].Add(new PointF(0, (float)startVel));

            m_IntraStepVelocity[2].Clear();
            m_IntraStepPosition[2].Clear();
            m_IntraStepVelocity[2].Add(new PointF(0, (float)startVel));

            m_IntraStepVelocity[3] = InterStepVel;
            m_IntraStepPosition[3].Clear();

            m_IntraStepVelocity[4].Clear();
            m_IntraStepPosition[4].Clear();
            m_IntraStepVelocity[4].Add(new PointF(0, 0));
            m_IntraStepVelocity[4].Add(new PointF((float)Dwell_Graph, 0));

            double end = 0;
            m_EndVelocity = end;

            m_IntraStepVelocity[0].Clear();
            m_IntraStepPosition[0].Clear();
            m_IntraStepVelocity[0].Add(new PointF(0, (float)startVel));

            m_IntraStepVelocity[5].Clear();
            m_IntraStepPosition[5].Clear();
            m_IntraStepVelocity[5].Add(new PointF(0, (float)m_EndVelocity));

            return false;
        }

        /// <summary>
        /// Vel_Time ramps up, holds, ramps down to 0 and dwells at 0; Vel_TimeBlend ramps up and
        /// holds, handing its velocity on. Value_Graph is the whole step time, and the hold fills
        /// whatever the ramps leave.
        /// </summary>
        private bool CalculateInfo_VelTime()
        {
            double usedVelocity = Velocity_Graph;
            m_UsedGraphVelocity = usedVelocity;
            double d = DecelTime_Graph;
            double a = AccelTime_Graph;
            double time = Value_Graph;

            int times = 0;
            // Batch is read for Vel_Time only, so that its BatchInfo message is recorded.
            if (StepType == StepTypeEnums.Vel_Time)
            {
                times = Batch;
            }


            double startVel = 0;

            if (PrevStep != null)
            {
                startVel = PrevStep.EndVelocity;
            }

            List<PointF> rampUp = GetVelAccelPoints(m_AllSteps.MaxSpeed, m_AllSteps.SCurve, startVel, usedVelocity, a, d);
            List<PointF> rampDown;
            if (StepType == StepTypeEnums.Vel_Time)
            {
                rampDown = GetVelAccelPoints(m_AllSteps.MaxSpeed, m_AllSteps.SCurve, usedVelocity, 0, a, d);
            }
            else
            {
                rampDown = new List<PointF>();
                rampDown.Add(new PointF(0, (float)usedVelocity));
            }

            double totalRampTime = 0;
            if (rampUp.Count > 0)
                totalRampTime += rampUp[rampUp.Count - 1].X;

            if (rampDown.Count > 0)
                totalRampTime += rampDown[rampDown.Count - 1].X;

            // Ramps longer than the requested time stretch the step, and the message appears only
            // if the two still differ after rounding to 2 decimals. Ramps ending at 2 and 1.5 with
            // time 5 give a 1.5 hold; with time 3 the step grows to 3.5, "3.50" is reported, and
            // the hold is 0.
            if (totalRampTime > time)
            {
                if (Math.Round(totalRampTime, 2) > Math.Round(time, 2))
                {
                    m_ErrorStrings[ErrorIconUpdateKey.ValueInfo] = string.Format(PF700VCProfileWizard.My.Resources.Resources.NoSpeedInTime, Environment.NewLine, totalRampTime.ToString("F2"));
                }
                time = totalRampTime;
            }

            m_IntraStepVelocity[1] = rampUp;
            m_IntraStepPosition[1].Clear();

            m_IntraStepVelocity[2].Clear();
            m_IntraStepPosition[2].Clear();
            m_IntraStepVelocity[2].Add(new PointF(0, (float)usedVelocity));
            // Hold length is the time left after both ramps; 0 once the step has been stretched.
            m_IntraStepVelocity[2].Add(new PointF((float)(time - totalRampTime), (float)usedVelocity));

            m_IntraStepVelocity[3] = rampDown;
            m_IntraStepPosition[3].Clear();

            bool retVal = false;

            m_IntraStepVelocity[4].Clear();
            m_IntraStepPosition[4].Clear();
            if (StepType == StepTypeEnums.Vel_Time)
            {
                m_IntraStepVelocity[4].Add(new PointF(0, 0));
                m_IntraStepVelocity[4].Add(new PointF((float)Dwell_Graph, 0));
            }
            else
            {
                m_IntraStepVelocity[4].Add(new PointF(0, (float)usedVelocity));
            }


            if (StepType == StepTypeEnums.Vel_Time)
            {
                if (m_EndVelocity != 0)
                    retVal = true;

                m_EndVelocity = 0;
            }
            else
            {
                if (m_EndVelocity != usedVelocity)
                    retVal = true;

                m_EndVelocity = usedVelocity;
            }

            m_IntraStepVelocity[0].Clear();
            m_IntraStepPosition[0].Clear();
            m_IntraStepVelocity[0].Add(new PointF(0, (float)startVel));

            m_IntraStepVelocity[5].Clear();
            m_IntraStepPosition[5].Clear();
            m_IntraStepVelocity[5].Add(new PointF(0, (float)m_EndVelocity));

            return retVal;
        }

        /// <summary>
        /// Ramp from StartVelocity to EndVelocity built from joined S-curve halves. Each ramp lasts
        /// |dv|/(MaxSpeed/T) + T*SCurve, where T is the accel or decel time; MaxSpeed 60, T 2,
        /// SCurve 0.5 and dv 60 give 60/30 + 1 = 3. With opposite signs it first decelerates to 0
        /// over DecelTime and then accelerates to EndVelocity over AccelTime, starting where the
        /// first part ended.
        /// </summary>
        private static List<PointF> GetVelAccelPoints(double MaxSpeed, double SCurve, double StartVelocity, double EndVelocity, double AccelTime, double DecelTime)
        {
            List<PointF> RetVal = new List<PointF>();
            List<PointF> rampUp;

            double relTime = 0;


            // Only opposite nonzero signs give a difference of 2; a ramp to or from 0 takes the
            // single-ramp branch.
            if (Math.Abs(Math.Sign(StartVelocity) - Math.Sign(EndVelocity)) == 2)
            {
                double rate1 = MaxSpeed / DecelTime;
                relTime = relTime + (Math.Abs((0 - StartVelocity) / rate1) + (DecelTime * SCurve));
                RetVal.AddRange(FixVelExcessSCurve(GetVelSCurvePoints(0.0, StartVelocity,
                                DecelTime, SCurve, MaxSpeed, true, StartVelocity < 0),
                                GetVelSCurvePoints(relTime, 0.0, DecelTime,
                                SCurve, MaxSpeed, false, StartVelocity < 0)));


                rampUp = GetVelSCurvePoints(relTime, 0.0, AccelTime,
                                SCurve, MaxSpeed, true, EndVelocity > 0);

                rate1 = MaxSpeed / AccelTime;
                relTime = relTime + (Math.Abs((EndVelocity - 0) / rate1) + (AccelTime * SCurve));
                RetVal.AddRange(FixVelExcessSCurve(rampUp,
                                GetVelSCurvePoints(relTime, EndVelocity,
                                AccelTime, SCurve, MaxSpeed, false, EndVelocity > 0)));
            }
            else
            {
                // A ramp away from zero uses AccelTime and one toward zero uses DecelTime; posRate
                // gives the direction of change. A ramp from 20 to 5 uses DecelTime with a falling
                // rate.
                bool incVelocity = Math.Abs(EndVelocity) > Math.Abs(StartVelocity);
                bool posRate = EndVelocity > StartVelocity;

                double calcTime = incVelocity ? AccelTime : DecelTime;
                double rate1 = MaxSpeed / calcTime;
                relTime = relTime + (Math.Abs((EndVelocity - StartVelocity) / rate1) + (calcTime * SCurve));
                RetVal.AddRange(FixVelExcessSCurve(GetVelSCurvePoints(0.0, StartVelocity,
                                calcTime, SCurve, MaxSpeed, true, posRate),
                                GetVelSCurvePoints(relTime, EndVelocity,
                                calcTime, SCurve, MaxSpeed, false, posRate)));

            }


            return RetVal;
        }

        /// <summary>
        /// Joins the entry curve Start, which begins at the start velocity, with the exit curve
        /// End, which finishes at the target. When the change is smaller than the two halves cover,
        /// Start overshoots End's first velocity; trailing Start points and leading End points are
        /// then dropped alternately until the curves meet, and End is moved earlier by the time
        /// saved. Start is modified and returned, and both lists must be non-empty.
        /// </summary>
        private static List<PointF> FixVelExcessSCurve(List<PointF> Start, List<PointF> End)
        {
            float AdjustX2End = 0;
            PointF lastStart = Start[Start.Count - 1];
            PointF firstEnd = End[0];
            PointF point;

            PointF lastEnd = End[End.Count - 1];

            // Direction of the whole ramp, so a single comparison serves rising and falling ramps;
            // a flat ramp counts as falling.
            int sign = lastEnd.Y - Start[0].Y <= 0 ? -1 : 1;


            if (sign * lastStart.Y > sign * firstEnd.Y)
            {
                AdjustX2End = firstEnd.X - lastStart.X;
                while (sign * lastStart.Y > sign * firstEnd.Y && Start.Count > 1 && End.Count > 1)
                {
                    point = Start[Start.Count - 2];

                    Start.Remove(lastStart);
                    if (sign * point.Y > sign * firstEnd.Y)
                    {
                        AdjustX2End = AdjustX2End + (lastStart.X - point.X);
                    }
                    else
                    {
                        // The last removal counts only the part of the segment beyond End's first
                        // velocity, found by linear interpolation.
                        AdjustX2End = AdjustX2End + (lastStart.X - point.X - ((firstEnd.Y - point.Y) * (point.X - lastStart.X) / (point.Y - lastStart.Y)));
                        break;
                    }

                    lastStart = point;
                    if (sign * lastStart.Y > sign * firstEnd.Y)
                    {
                        point = End[1];
                        End.Remove(firstEnd);
                        if (sign * lastStart.Y > sign * point.Y)
                        {
                            AdjustX2End = AdjustX2End + point.X - firstEnd.X;
                        }
                        else
                        {
                            AdjustX2End = AdjustX2End + (point.X - firstEnd.X) + (lastStart.Y - point.Y) * (point.X - firstEnd.X) / (point.Y - firstEnd.Y);
                            break;
                        }
                        firstEnd = point;
                    }
                }


            }

            // Shifts of 0.006 or less are ignored; shifted times are rounded to 2 decimals.
            if (AdjustX2End > 0.006)
            {
                for (int i = 0; i < End.Count; i++)
                {
                    End[i] = new PointF((float)Math.Round((End[i].X - AdjustX2End), 2), End[i].Y);
                }
            }

            Start.AddRange(End);

            return Start;
        }

        /// <summary>
        /// Builds one S-curve half as 26 points spread over T*SCurve. Velocity changes by a*x^2
        /// with a = rate/(2*T*SCurve), so each half covers rate*T*SCurve/2; MaxSpeed 60, T 2 and
        /// SCurve 0.5 give rate 30, a 15, and 15 speed units over 1 time unit. The up half starts
        /// at (RelativeToTime, RelativeToVelocity), the other half ends there, and the straight
        /// middle of the ramp is the line joining them.
        /// </summary>
        private static List<PointF> GetVelSCurvePoints(double RelativeToTime,
                                   double RelativeToVelocity, double StepAccelTime,
                                   double SCurve, double MaxSpeed, bool GetUpToSpeed, bool PositiveRate)
        {
            //Gets the S-Curve points Relative to current Time and Velocity.
            //If GetUpToSpeed = True then the points will end at Max Speed
            //PositiveRate means our rate of change of speed is positive

            List<PointF> retList = new List<PointF>();

            // An SCurve under 0.006 gives a single point, so the ramp is drawn as a straight line
            // between the two halves.
            if (SCurve < 0.006)
            {
                retList.Add(new PointF((float)RelativeToTime, (float)RelativeToVelocity));
                return retList;
            }

            double calculatedTimeOfSCurvePortion = StepAccelTime * SCurve;
            double rate = MaxSpeed / StepAccelTime;
            double a = rate / calculatedTimeOfSCurvePortion / 2;

            const int parts = 25;

            for (int i = 0; i <= parts; i++)
            {
                double xOrig = calculatedTimeOfSCurvePortion * i / parts;
                PointF pnt;
                double x;
                if (GetUpToSpeed)
                {
                    x = xOrig;
                    pnt = new PointF((float)RelativeToTime, (float)RelativeToVelocity);// 'new point to be offset
                }
                else
                {
                    x = calculatedTimeOfSCurvePortion * (parts - i) / parts;
                    pnt = new PointF((float)(RelativeToTime - calculatedTimeOfSCurvePortion), (float)RelativeToVelocity);
                }

                double y = a * Math.Pow(x, 2);

                // When PositiveRate matches GetUpToSpeed the offset is added: a rising entry curve
                // climbs from its start, and a rising exit curve approaches the target from below.
                if (PositiveRate == GetUpToSpeed)
                {
                    pnt.X += (float)xOrig;
                    pnt.Y += (float)y;
                }
                else
                {
                    pnt.X += (float)xOrig;
                    pnt.Y -= (float)y;
                }

                retList.Add(pnt);
            }

            return retList;
        }

        #endregion


        #endregion

        public void AdjustForAdverageTime(double averageTime)
        {
        }

        #region Methods

        /// <summary>
        /// Flattens segments RampUp through Dwell into one list, shifting each segment by the end
        /// times of those before it. A ramp ending at 2 followed by a hold (0,v),(1.5,v) puts the
        /// hold at 2 and 3.5; a single (0,0) is returned when all four segments are empty.
        /// </summary>
        public ArrayList GetStepValues()
        {
            ArrayList retList = new ArrayList();
            float offset = 0;

            for (IntraStepParts part = IntraStepParts.RampUp; part < IntraStepParts.NextStep; part++)
            {
                foreach (PointF pnt in m_IntraStepVelocity[(int)part])
                {
                    retList.Add(new PointF(pnt.X + offset, pnt.Y));
                }

                if (m_IntraStepVelocity[(int)part].Count > 0)
                    offset += m_IntraStepVelocity[(int)part][m_IntraStepVelocity[(int)part].Count - 1].X;
            }

            if (retList.Count == 0)
                retList.Add(new PointF(0, 0));

            return retList;
        }

        /// <summary>
        /// Copies of all six velocity lists; the start and end entries get a (0,0) point when
        /// empty, so each of them has at least one point.
        /// </summary>
        public List<List<PointF>> GetVelocityValues()
        {
            List<List<PointF>> retList = new List<List<PointF>>();
            retList.Add(new List<PointF>(m_IntraStepVelocity[0]));
            retList.Add(new List<PointF>(m_IntraStepVelocity[1]));
            retList.Add(new List<PointF>(m_IntraStepVelocity[2]));
            retList.Add(new List<PointF>(m_IntraStepVelocity[3]));
            retList.Add(new List<PointF>(m_IntraStepVelocity[4]));
            retList.Add(new List<PointF>(m_IntraStepVelocity[5]));

            if (retList[0].Count == 0)
                retList[0].Add(new PointF(0, 0));
            if (retList[5].Count == 0)
                retList[5].Add(new PointF(0, 0));
            return retList;
        }

        /// <summary>
        /// Copies of the six position lists with no filling, so entries can be empty.
        /// </summary>
        public List<List<PointF>> GetPositionValues()
        {
            List<List<PointF>> retList = new List<List<PointF>>();
            retList.Add(new List<PointF>(m_IntraStepPosition[0]));
            retList.Add(new List<PointF>(m_IntraStepPosition[1]));
            retList.Add(new List<PointF>(m_IntraStepPosition[2]));
            retList.Add(new List<PointF>(m_IntraStepPosition[3]));
            retList.Add(new List<PointF>(m_IntraStepPosition[4]));
            retList.Add(new List<PointF>(m_IntraStepPosition[5]));
            return retList;
        }

        /// <summary>
        /// Inverts the ramp-time formula of GetVelAccelPoints, using the velocities saved by
        /// SaveForDragging: total = T*(SCurve + |dv|/MaxSpeed), so T = total/(SCurve +
        /// |dv|/MaxSpeed). With dv 30, MaxSpeed 60, SCurve 0.5 and a new length of 3, T = 3.
        /// Results are written through the AccelTime and DecelTime setters.
        /// </summary>
        public void UpdateAccelDecelRateFromNewVelTime(IntraStepParts intraStepParts, double NewTotalTime, double PrevTotalTime)
        {
            double start = m_PreDrag_StartVel;
            double end = m_PreDrag_EndVel;

            // A velocity change of 0.006 or less counts as no ramp, and no time is changed.
            if (Math.Abs(start - end) <= 0.006)
                return;

            double prevTotalTime = 0;
            double perOfBeforeSCurveOnPrev = 0;

            bool IsIncreasing = Math.Abs(end) > Math.Abs(start);
            double prevRate = IsIncreasing ? AccelTime : DecelTime;


            // Crossing zero: the new length is split in the proportion the decel part held of
            // PrevTotalTime, computed from the saved decel time, and each share is converted to
            // its own time. If the decel part took 1 of 4 units, a new total of 8 gives 2 to the
            // decel part and 6 to the accel part.
            if (Math.Abs(Math.Sign(start) - Math.Sign(end)) == 2)
            {
                double beforeRate1 = m_AllSteps.MaxSpeed / m_PreDrag_Decel;
                double relTime = Math.Abs((0 - start) / beforeRate1) + (m_PreDrag_Decel * m_AllSteps.SCurve);
                prevTotalTime = PrevTotalTime;

                double beforeSCurveTime = relTime / prevTotalTime;

                List<PointF> rampUp = m_IntraStepVelocity[(int)intraStepParts];
                AccelTime = ((1 - beforeSCurveTime) * (NewTotalTime + perOfBeforeSCurveOnPrev)) /
                            (m_AllSteps.SCurve + Math.Abs(end - 0) / m_AllSteps.MaxSpeed);

                DecelTime = (beforeSCurveTime * (NewTotalTime + perOfBeforeSCurveOnPrev)) /
                            (m_AllSteps.SCurve + Math.Abs(0 - start) / m_AllSteps.MaxSpeed);
            }
            else
            {
                prevTotalTime = PrevTotalTime;

                List<PointF> rampUp = m_IntraStepVelocity[(int)intraStepParts];

                prevRate = (NewTotalTime + perOfBeforeSCurveOnPrev) /
                            (m_AllSteps.SCurve + Math.Abs(end - start) / m_AllSteps.MaxSpeed);
                if (IsIncreasing)
                    AccelTime = prevRate;
                else
                    DecelTime = prevRate;
            }
        }

        /// <summary>
        /// Every subscribed parameter change reruns the whole calculation for this step.
        /// </summary>
        private void CP_StepValChangeEvent(object sender, ParameterValue_IDChangeEventArgs e)
        {
            CalculateInfo();
        }

        #endregion
        #endregion
    }
}
