using System;
using System.Collections.Generic;
using System.Drawing;

namespace PF700VCProfileWizard
{
    /// <summary>
    /// The velocity and position segments of an encoder step (incremental, absolute, incremental blend): from the
    /// speed the step starts at, ramp to the step speed (or the highest speed the distance allows), hold, then ramp to
    /// zero and dwell (position steps) or go on at the step speed (blend). Ramps are linear at Maximum Speed per
    /// accel/decel time; positions are in user units (4 encoder counts a pulse, Counts per Unit P708).
    /// </summary>
    public class VelPosCalculator
    {
        private const int RampPoints = 10;
        private readonly AllStepsInformation m_AllSteps;
        private readonly StepInfo m_Step;

        public VelPosCalculator(AllStepsInformation allSteps, StepInfo step)
        {
            m_AllSteps = allSteps;
            m_Step = step;
        }

        /// <summary>Fills the six segments; false when the step cannot reach its position (or, blending, its speed) within the distance.</summary>
        public bool DoCalculations(out List<List<PointF>> vel, out List<List<PointF>> pos, out double usedVel)
        {
            vel = new List<List<PointF>>();
            pos = new List<List<PointF>>();
            for (int i = 0; i < 6; i++) { vel.Add(new List<PointF>()); pos.Add(new List<PointF>()); }

            bool blend = m_Step.StepType == StepTypeEnums.Vel_EncoderIncrBlend;
            StepInfo prev = m_Step.PrevStep;
            double v0 = prev == null ? 0 : Math.Abs(prev.EndVelocity);
            double p0 = 0;
            if (prev != null && prev.GetPositionValues()[5].Count > 0) p0 = prev.GetPositionValues()[5][0].Y;
            double v = Math.Abs(m_Step.Velocity_Graph);
            double move = m_Step.StepType == StepTypeEnums.Pos_EncoderAbs ? m_Step.Value_Graph - p0 : m_Step.Value_Graph;
            double dist = Math.Abs(move), dir = move < 0 ? -1 : 1;
            double max = m_AllSteps.MaxSpeed, ta = m_Step.AccelTime_Graph, td = m_Step.DecelTime_Graph, k = m_AllSteps.UnitsPerSpeedSecond;
            bool reached = true;

            if (blend)
            {
                if (Distance(v0, v, ta, td, k) > dist)
                {
                    // The distance ends before the step speed is reached: the step hands on the speed it got to.
                    v = Math.Sqrt(Math.Max(0, v0 * v0 + 2 * dist * max / (k * (v > v0 ? ta : -td))));
                    reached = false;
                }
            }
            else if (v0 * v0 * td / (2 * max) * k > dist)
            {
                v = 0; // even stopping at once passes the position
                reached = false;
            }
            else if (Distance(v0, v, ta, td, k) + Distance(v, 0, ta, td, k) > dist && v > v0 && ta + td > 0)
            {
                v = Math.Sqrt((2 * dist * max / k + v0 * v0 * ta) / (ta + td));
            }
            usedVel = v;

            double p = p0;
            Segment(vel[0], pos[0], v0, v0, 0, ref p, 0, k);
            Segment(vel[1], pos[1], v0, v, RampTime(v0, v, ta, td), ref p, dir, k);
            double rest = dist - Distance(v0, v, ta, td, k) - (blend ? 0 : Distance(v, 0, ta, td, k));
            Segment(vel[2], pos[2], v, v, v > 0 && k > 0 && rest > 0 ? rest / (v * k) : 0, ref p, dir, k);
            double end = blend ? v : 0;
            Segment(vel[3], pos[3], v, end, RampTime(v, end, ta, td), ref p, dir, k);
            Segment(vel[4], pos[4], end, end, blend ? 0 : m_Step.Dwell_Graph, ref p, dir, k);
            Segment(vel[5], pos[5], end, end, 0, ref p, dir, k);
            return reached;
        }

        private double RampTime(double from, double to, double ta, double td)
        {
            return Math.Abs(to - from) * (Math.Abs(to) > Math.Abs(from) ? ta : td) / m_AllSteps.MaxSpeed;
        }

        private double Distance(double from, double to, double ta, double td, double k)
        {
            return (from + to) / 2 * RampTime(from, to, ta, td) * k;
        }

        /// <summary>Adds a linear speed change over the time, with its positions from the running position p.</summary>
        private static void Segment(List<PointF> vel, List<PointF> pos, double from, double to, double time, ref double p, double dir, double k)
        {
            double start = p;
            int n = time > 0 && from != to ? RampPoints : time > 0 ? 1 : 0;
            for (int i = 0; i <= n; i++)
            {
                double t = n == 0 ? 0 : time * i / n;
                p = start + (time > 0 ? dir * k * (from * t + (to - from) * t * t / (2 * time)) : 0);
                vel.Add(new PointF((float)t, (float)(from + (to - from) * (n == 0 ? 0 : (double)i / n))));
                pos.Add(new PointF((float)t, (float)p));
            }
        }
    }
}
