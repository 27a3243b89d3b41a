/*
 * Turns the application-wide wait cursor on while an instance exists: the constructor sets it and
 * Dispose clears it, so a using block brackets a busy section.
 */
namespace HighSpeedTrendWizard.Config
{
	using System;
	using System.Runtime.InteropServices;
	using System.Windows.Forms;
	
	public class WaitCursor : IDisposable
	{
		[DllImport("user32.dll", EntryPoint = "SendMessage")]
		private static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wp, IntPtr lp);
		
		public WaitCursor()
		{
			WaitCursor.Enabled = true;
		}
		
		public void Dispose()
		{
			WaitCursor.Enabled = false;
		}
		
		public static bool Enabled
		{
			get
			{
				return Application.UseWaitCursor;
			}
			set
			{
				if (value == Application.UseWaitCursor)
				{
					return ;
				}
				Application.UseWaitCursor = value;
				Form active = Form.ActiveForm;
				// If there is no active form with a created handle, only the flag changes and no
				// message is sent.
				if (((active != null) && active.IsHandleCreated))
				{
					IntPtr ip = active.Handle;
					SendMessage(active.Handle, 32, active.Handle, new IntPtr(1));
				}
			}
		}
	}
	
}
