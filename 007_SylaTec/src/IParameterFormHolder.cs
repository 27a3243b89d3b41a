namespace SylaTec
{
    using System.Windows.Forms;

    /// <summary>
    /// Interface that lets the LanviNixWizard know that Form is a custom form of sorts.
    /// </summary>
    public interface IParameterFormHolder
    {
        /// <summary>
        /// The control the wizard treats as the custom form's content.
        /// </summary>
        Control ParameterForm
        {
            get;
        }
    }
}
