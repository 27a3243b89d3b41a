/*
 * Event data with a single boolean, set once in the constructor and exposed read-only through
 * Energized.
 */
using System;
using System.Diagnostics;

namespace ValnoZa
{
    public class EnergizedEventArgs : EventArgs
    {
        public bool Energized {
            [DebuggerStepThrough()]
            get { return m_bEnergized; }
        }

        private bool m_bEnergized;

        public EnergizedEventArgs(bool energized)
        {
            m_bEnergized = energized;
        }
    }
}
