namespace SylaTec
{
    /// <summary>
    /// Tells whether a sub control page was added or removed, or a wizard page left or written to the drive.
    /// </summary>
    public enum PageChange
    {
        Added,
        Removed,
        Unshown,
        UPLOADED_ACROSS_ALL
    }
}
