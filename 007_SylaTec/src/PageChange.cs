namespace SylaTec
{
    /// <summary>
    /// Tells whether a sub control page was added or removed.
    /// </summary>
    public enum PageChange
    {
        Added,
        Removed
    }
}
