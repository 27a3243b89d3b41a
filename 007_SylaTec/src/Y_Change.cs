using System;
using System.Windows.Forms;

namespace SylaTec
{
    public delegate void Y_ChangeEventHandler(object sender, Y_Change e);
    /// <summary>
    /// Event data carrying a new Y value for one step; both fields are set once and read-only
    /// after.
    /// </summary>
    public class Y_Change : EventArgs
    {
        private int m_WhichStep;
        private double m_Y_Value;

        public int WhichStep
        {
            get
            {
                return m_WhichStep;
            }
        }

        public double Y_Value
        {
            get
            {
                return m_Y_Value;
            }
        }

        public Y_Change(int Step, double Y_value)
        {
            m_WhichStep = Step;
            m_Y_Value = Y_value;
        }
    }
}
