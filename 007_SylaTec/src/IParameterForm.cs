namespace SylaTec
{
    using System.Windows.Forms;

    /// <summary>
    /// Interface for a custom form. 
    /// The INFRastructure will look for a read-only property of this interface set 
    /// which will contains a Control.  This control should contain the 
    /// 'ParameterControl's and act as the AutomationObject.
    /// </summary>
    public interface IParameterForm
    {
        /// <summary>
        /// Read-only; holds the parameter controls and acts as the automation object.
        /// </summary>
        Control ParameterFormHolder
        {
            get;
        }
    }
}
