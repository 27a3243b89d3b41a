/*
 * Wraps a raw window handle as an IWin32Window so it can own a modal dialog. The int handle from
 * ShowAuditor binds to the long constructor.
 */
using System;

namespace AdcAuditorWizard
{
    class WindowWrapper : System.Windows.Forms.IWin32Window
    {
        private IntPtr m_handle = IntPtr.Zero;

        public WindowWrapper(IntPtr handle)
        {
            m_handle = handle;
        }

        public WindowWrapper()
        {

        }

        public WindowWrapper(long handle)
        {
            m_handle = new IntPtr(handle);
        }
        #region IWin32Window Members

        public IntPtr Handle
        {
            get { return m_handle; }
        }

        #endregion
    }
}
