using System;
using ZenmeTro;


namespace SylaTec
{
    /// <summary>
    /// interface for collapsable control config dialog. Control should supply a static const 
    /// int for check box fields that is tte number of that bit and
    /// display string of bits that are allowed to be set to chceked with the following 
    /// standard bit field comments for DA-103 spec for defaming the list of bits:  
    /// "bit x", "bits x, y", "bit x or y", "bits x, y, or z", "bits y to x".  Where x, y, z are 0 to 31. 
    /// </summary>
    public interface ICollapsibleControl
    {
        /// <summary>
        /// returns the defined display string for the control in the collapsible control
        /// instance this is allow the base control access to the user description of the 
        /// parameter being modified for the summary in the collapsable control header area.
        /// </summary>
        /// <returns></returns>
        string DisplayString { get; }
        /// <summary>
        /// OC indicating that dispaly string has changed;
        /// the string has a variable that needs to chagne between versions of the DB
        /// </summary>
        event EventHandler DisplayStringChanged;

        /// <summary>
        /// called when a pending change is made permanent  all controls should club holding 
        /// in use on active drive to be this changed holding the summary for this once.
        /// </summary>
        void ApplyChanges();

        /// <summary>
        /// cancels the changed value and reverts back to old value while it enables 
        /// the "apply" button so the user may begin with new changes to commit to the 
        /// drive non-violatail memory.  all controls will unbind from the drive
        /// </summary>
        void CancelChanges();

        /// <summary>
        /// called to indicate that the collapsed block should or should not enable  
        /// apply and cancel buttons
        /// </summary>
        /// <param name="bEnable">true to enable and false to disable</param>
        void SetApplyCancelMode(bool bEnable);

        /// <summary>
        /// the summary locaiton for the control.
        /// </summary>
        string ToolTip { get; }

        // DEFECT 323793 required when user enters invalid info
        bool IsValid(); //return true if control provides valid data; ok to proceed
        /// <summary>
        /// Only meaningful together with IsValid: when this is true, focus stays on the control
        /// while IsValid returns false, so a control that can never become valid would hold focus
        /// indefinitely.
        /// </summary>
        bool KeepFocusWhenInvalid { get; }  // return true to prevent focus from leaving control until it is valid; should be pending data
    }
}
