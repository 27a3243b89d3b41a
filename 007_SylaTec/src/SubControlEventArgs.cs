/*
 * Event data and handler delegate reporting that a sub control page changed, carrying the kind of
 * change and the index it applies to.
 */
namespace SylaTec
{
    using System;

    using SylaTec;

    public delegate void SubControlEventHandler( object sender, SubControlChange e );

    public class SubControlChange : EventArgs
    {
        PageChange m_change;
        public PageChange PageChange
        {
            get
            {
                return m_change;
            }
        }

        /// <summary>
        /// Not range-checked here; any int, including a negative one, is stored as given.
        /// </summary>
        int m_iIndex;
        public int Index
        {
            get
            {
                return m_iIndex;
            }
        }

        public SubControlChange( PageChange change, int iIndex )
        {
            m_change = change;
            m_iIndex = iIndex;
        }
    }
}
