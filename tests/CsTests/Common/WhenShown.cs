using System;
using System.Linq;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;

namespace CsTests
{
    /// <summary>Runs a step on the first modal form of type T once it shows (from a timer, in that form's own loop). A step that
    /// throws closes its form; Dispose stops the timer and throws the step's exception.</summary>
    public sealed class WhenShown<T> : IDisposable where T : Form
    {
        private readonly Timer m_timer = new Timer { Interval = 200 };
        private Exception m_error;

        public WhenShown(Action<T> step)
        {
            m_timer.Tick += (s, e) =>
            {
                T form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Modal);
                if (form == null) return;
                m_timer.Stop();
                try { step(form); }
                catch (Exception ex) { m_error = ex; form.Close(); }
            };
            m_timer.Start();
        }

        public void Dispose()
        {
            m_timer.Dispose();
            if (m_error != null)
                ExceptionDispatchInfo.Capture(m_error).Throw();
        }
    }
}
