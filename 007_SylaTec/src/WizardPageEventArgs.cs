namespace SylaTec
{
    using System;

    using LanviNixWizardAPI;

    /// <summary>
    /// Raised with the wizard page the event concerns.
    /// </summary>
    public delegate void WizardPageEventHandler( object sender, WizardPageEventArgs e );

    public class WizardPageEventArgs : EventArgs
    {
        private WizardPage m_page;
        public WizardPage Page
        {
            get
            {
                return m_page;
            }
        }

        public WizardPageEventArgs( WizardPage page )
        {
            m_page = page;
        }
    }
}
