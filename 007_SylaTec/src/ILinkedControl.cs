using System.ComponentModel;
using ZenmeTro;


namespace SylaTec
{
    /// <summary>
    /// interface for collapsable control config dialog. Control should supply a static const 
    /// int for chceckbox fields that is the number of that bit and
    /// display string of bits that are allowed to be set to chceked with the following 
    /// standard bit field comments for DA-103 spec for defaming the list of bits:  
    /// "bit x", "bits x, y", "bit x or y", "bits x, y, or z", "bits y to x".  where x is an 
    /// int from  0 to 31. the controls bit field setup commend excluding the bits "or", "to" and
    /// "bits" is tested against the control's check box collection of bit numbers for validity.
    /// 
    /// link control displays the linked to parameter's name to user and uses attribue on 
    /// parameter name to determin what image/graphic to display.  Control that extend ILinkedControl 
    /// should be ILinkedControl will use ICheckBoxBitList in construction when allowable bits are
    /// specified during link value handling.
    /// </summary>
    public interface ILinkedControl
    {
        /// <summary>
        /// Returns the ParameterID of the parameter with which the control is Parameter linked (normal)
        /// or Indirectly linked with Indirect index Parameter.
        /// Returns DA_Param.NoParam if not linked.
        /// </summary>
        ParameterID ParameterLinkID { get; }


        /// <summary>
        /// Occurs when the value of the Indirect's Paramter Link value has changed
        /// </summary>
        [Category("ChangeEvents"),
        Description("Occurs when the Indirect's Paramter Link value is changed")]
        event ParameterLinkEventHandler ParameterLinkChangeEvent;
    }
}
