/*
 * Wraps a raw window handle as an IWin32Window, letting message boxes be owned by windows outside
 * WinForms.
 */
using System;
using System.Windows.Forms;

namespace GalroLia {
	public class WindowWrapper : IWin32Window
	{
		private IntPtr m_handle = IntPtr.Zero;
		public WindowWrapper(IntPtr handle)
		{
			m_handle = handle;
		}
        public WindowWrapper() {
        }
        public WindowWrapper(long handle) {
            m_handle = new IntPtr(handle);
        }
		public IntPtr Handle { get{return m_handle;} }
	}
}
