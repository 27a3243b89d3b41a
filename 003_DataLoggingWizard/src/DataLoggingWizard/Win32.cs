namespace DataLoggingWizard
{
    /// <summary>The window message and hit-test codes the wait cursor and the list view use.</summary>
    public static class Win32
    {
        public static class MSG
        {
            public const int WM_SETCURSOR = 0x20;
            public const int WM_VSCROLL = 0x115;
        }

        public static class Cursor
        {
            public const int HTCLIENT = 1;
        }
    }
}
