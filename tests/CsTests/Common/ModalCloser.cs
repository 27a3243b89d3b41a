using System;
using System.Linq;
using System.Windows.Forms;

namespace CsTests
{
    /// <summary>Closes the dialogs a call shows (message boxes, prompts), answering with a button's text, and counts them.</summary>
    public sealed class ModalCloser : IDisposable
    {
        private readonly Timer m_timer = new Timer { Interval = 200 };
        public int Closed { get; private set; }
        public string LastText { get; private set; }

        public ModalCloser(string button = null, Type formType = null)
        {
            m_timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().ToArray())
                {
                    if (!f.Modal || (formType != null && !formType.IsInstanceOfType(f))) continue;
                    LastText = f.Text;
                    Button b = button == null ? null : AllControls(f).OfType<Button>().FirstOrDefault(x => x.Text.Replace("&", "") == button);
                    if (b != null) b.PerformClick(); else f.Close();
                    Closed++;
                }
            };
            m_timer.Start();
        }

        private static System.Collections.Generic.IEnumerable<Control> AllControls(Control c)
        {
            foreach (Control x in c.Controls) { yield return x; foreach (Control y in AllControls(x)) yield return y; }
        }

        public void Dispose() { m_timer.Dispose(); }
    }
}
