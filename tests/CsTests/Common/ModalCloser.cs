using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace CsTests
{
    /// <summary>Closes the dialogs a call shows (message boxes, prompts), answering with a button's text, and counts them.</summary>
    public sealed class ModalCloser : IDisposable
    {
        private readonly Timer m_timer = new Timer { Interval = 200 };
        public int Closed { get; private set; }
        /// <summary>The last dialog's title, or a message box's message (Mono's message box keeps it in msgbox_text).</summary>
        public string LastText { get; private set; }

        public ModalCloser(string button = null, Type formType = null)
        {
            m_timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().ToArray())
                {
                    if (!f.Modal || (formType != null && !formType.IsInstanceOfType(f))) continue;
                    LastText = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(f) as string ?? f.Text;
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
