using System;
using System.Windows.Forms;

namespace SylaTec
{
    public delegate void StepChangeEventHandler(object sender, CurrentStepChange e);
    /// <summary>
    /// Event data for a change of the current step; both step numbers are fixed when the object is
    /// built.
    /// </summary>
    public class CurrentStepChange : EventArgs
    {
        private int m_NewStep;
        private int m_PreviousStep;

        public int NewStep
        {
            get
            {
                return m_NewStep;
            }
        }

        public int PreviousStep
        {
            get
            {
                return m_PreviousStep;
            }
        }

        /// <summary>
        /// New is the step being entered, Previous the one being left.
        /// </summary>
        public CurrentStepChange(int New, int Previous)
        {
            m_NewStep = New;
            m_PreviousStep = Previous;
        }
    }
}
