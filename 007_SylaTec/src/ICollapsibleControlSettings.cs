namespace SylaTec
{
    /// <summary>
    /// interface for collapsable control config dialog.
    /// this interface can be overriden by controls to use info other than what is supplied
    /// by drive parameter db.
    /// </summary>
    public interface ICollapsibleControlSettings
    {
        /// <summary>
        /// Lets a control override the padding layout rather than relying on values from the drive
        /// parameter database.
        /// </summary>
        bool UseRightPadding { get; }
    }
}
