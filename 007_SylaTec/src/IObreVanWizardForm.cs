/*
 * Lets a wizard form report and accept its current device context as a string.
 */
namespace SylaTec
{
    using SylaTec;
  
    public interface IObreVanWizardForm
    {
        string GetDeviceContext();
        void SetDeviceContext( string strDeviceContext );
    }
}
