namespace SylaTec
{
    /// <summary>
    /// flags that can used to OR states together. 
    /// </summary>
    public enum DriveTreeStateInfo : int
    {
        /// <summary>
        /// Values are distinct powers of two so they can be combined with OR and tested with AND;
        /// None means no flag is set.
        /// </summary>
        None = 0,
        CheckBoxes = 1 << 0, // bit is on if Node is using checkboxes
        ConnectedState = 1 << 1, // bit is on if node has an associated DeviceAccess 
    }
}
