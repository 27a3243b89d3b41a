/*
 * Shows a fixed-size modal dialog whose single date-time picker starts at the given time and hands
 * the edited value back through NewDateTime. DialogButton adds the OK and Cancel buttons that
 * close it, and the time zone dialog reuses that helper for its own buttons.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using PF755_StartupWizard.PF755_DateTimeResources;

namespace PF755_StartupWizard
{
    /// <summary>
    /// Dialog of the date and time page: the user enters the device's new local date and time.
    /// </summary>
    public class PF755_DateTime_SetDevTime : Form
    {
        private DateTimePicker m_Picker = new DateTimePicker();

        public PF755_DateTime_SetDevTime(DateTime initTime)
        {
            Text = PF755_DateTime_Page2.SetDeviceTime;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            ClientSize = new Size(260, 80);
            m_Picker.Format = DateTimePickerFormat.Custom;
            // Shows a 24-hour time with seconds, so the user can set the clock to the second.
            m_Picker.CustomFormat = "yyyy-MM-dd HH:mm:ss";
            m_Picker.SetBounds(10, 10, 240, 20);
            m_Picker.Value = initTime;
            Controls.Add(m_Picker);
            // Enter triggers OK and Escape triggers Cancel; each button's DialogResult ends
            // ShowDialog with that result.
            AcceptButton = DialogButton.Add(this, PF755_DateTime_Page2.OK, DialogResult.OK, 90, 45);
            CancelButton = DialogButton.Add(this, PF755_DateTime_Page2.Cancel, DialogResult.Cancel, 175, 45);
        }

        /// <summary>The date and time entered, in the device's time zone.</summary>
        public DateTime NewDateTime { get { return m_Picker.Value; } }
    }

    internal static class DialogButton
    {
        internal static Button Add(Form form, string text, DialogResult result, int x, int y)
        {
            // Every button gets the same 75 by 25 size; only its position varies.
            Button b = new Button { Text = text, DialogResult = result, Bounds = new Rectangle(x, y, 75, 25) };
            form.Controls.Add(b);
            return b;
        }
    }
}
