/*
 * Event data and handler delegate carrying the new device context string of a step change, set
 * once by the constructor and read through DeviceContext.
 */
namespace SylaTec
{
    using System;

    using SylaTec;
    
    public delegate void StepChangeEventHandler( object sender, CurrentStepChange e );

    public class CurrentStepChange : EventArgs
    {
        private string m_strNewDeviceContext;
        public string DeviceContext
        {
            get
            {
                return m_strNewDeviceContext;
            }
        }

        public CurrentStepChange( string strContext )
        {
            m_strNewDeviceContext = strContext;
        }
    }
}
