using System;
using System.Drawing;
using System.Windows.Forms;

namespace SylaTec
{
    /// <summary>
    /// A small pop-up window that shows a page's longer description (its Text) beside the button that opened it;
    /// the page places it and toggles Visible.
    /// </summary>
    public class DescriptionForm : Form
    {
        private readonly Label m_Label = new Label { Dock = DockStyle.Fill, Padding = new Padding(6) };

        public DescriptionForm()
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            Size = new Size(360, 220);
            Controls.Add(m_Label);
        }

        public override string Text
        {
            get { return m_Label == null ? base.Text : m_Label.Text; }
            set { if (m_Label != null) m_Label.Text = value; }
        }

        /// <summary>Closing only hides it, so the page can show it again.</summary>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (e.CloseReason == CloseReason.UserClosing) { e.Cancel = true; Hide(); }
            base.OnFormClosing(e);
        }
    }

    /// <summary>The column position a property of a grid row object takes (a wizard's summary grid orders its columns by it).</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class DisplayIndexAttribute : Attribute
    {
        public DisplayIndexAttribute(int index) { Index = index; }
        public int Index { get; private set; }
    }
}
