/*
 * Event data and handler delegate carrying a wizard page and, optionally, the kind of page change.
 */
namespace SylaTec
{
    using System;

    using SylaTec;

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

        /// <summary>
        /// The one-argument constructor leaves this at its default, Added, the first PageChange
        /// member with value 0.
        /// </summary>
        public PageChange Change { get; private set; }

        public WizardPageEventArgs( WizardPage page )
        {
            m_page = page;
        }

        public WizardPageEventArgs( WizardPage page, PageChange change ) : this( page )
        {
            Change = change;
        }
    }
}
