/*
 * Numbers state images from 0 upward, with None at -1 for no state image.
 */
namespace SylaTec
{
    public enum StateImageIndicies
    {
        None = -1,

        Checked_UnChecked = 0,
        Checked_Child,

        Connected_LockClosed,
        Connected,

        Checked_Disabled,
        Checked_UnChecked_Disabled,

        Checked,
        LockClosed,
    }

}
