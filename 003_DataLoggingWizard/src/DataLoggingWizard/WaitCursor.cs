using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace DataLoggingWizard
{
    /// <summary>
    /// Shows the application wait cursor for the life of a using block.
    /// </summary>
    public class WaitCursor : IDisposable
    {
        [DllImport("user32.dll")]
        static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wp, IntPtr lp);

        public WaitCursor()
        {
            // The flag is application-wide and not counted. Disposing a nested WaitCursor clears
            // the cursor for the outer one too.
            Enabled = true;
        }

        public void Dispose()
        {
            Enabled = false;
        }

        public static bool Enabled
        {
            get
            {
                return Application.UseWaitCursor;
            }
            set
            {
                // Returning early when nothing changes avoids sending a needless cursor message.
                if(value == Application.UseWaitCursor) return;

                Application.UseWaitCursor = value;

                // This bit forces the wait cursor to update when called after 
                // a GUI component has been updated. If you don't the cursor 
                // doesn't refresh until it moves after a GUI update e.g. 
                // clicking on a button.

                Form activeForm = Form.ActiveForm;
                // A form whose handle has not been created yet cannot take the message, so it is
                // skipped.
                if (activeForm != null && activeForm.IsHandleCreated)
                {
                    #pragma warning disable 168
                    IntPtr h = activeForm.Handle;
                    #pragma warning restore
                    try { SendMessage(activeForm.Handle, Win32.MSG.WM_SETCURSOR, activeForm.Handle, new IntPtr(Win32.Cursor.HTCLIENT)); } catch (TypeLoadException) { } // no user32 here: the cursor updates on the next move
                }
            }
        }
    }
}
