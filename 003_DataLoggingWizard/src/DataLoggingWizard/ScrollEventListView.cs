/*
 * A double-buffered ListView that raises ScrollPosChanged when its top visible item changes.
 * Vertical scroll messages, mouse-wheel turns and selection changes each queue a check through
 * BeginInvoke, so the check reads TopItem once the current message has been handled. The check
 * compares against the last reported item and stays silent when it is unchanged.
 */
using System;
using System.Windows.Forms;
using System.Security.Permissions;

namespace DataLoggingWizard
{
    public class ScrollEventListView : ListView
    {
        public event ScrollPosChangedEventHandler ScrollPosChanged;
        public ScrollEventListView()
        {
            this.DoubleBuffered = true;
        }

        protected void OnScrollPosChanged(ScrollPosChangedEventArgs e)
        {
            if (ScrollPosChanged != null)
            {
                ScrollPosChanged(this, e);
            }
        }

        /// <summary>
        /// Starts null, so the first check always raises the event. While TopItem stays null, every
        /// check raises it again.
        /// </summary>
        ListViewItem lastTopItem;
        void DoScrollChangeUpdate()
        {
            if (lastTopItem != null && lastTopItem.Equals(TopItem))
            {
                return;
            }
            lastTopItem = TopItem;
            var e = new ScrollPosChangedEventArgs(this, TopItem);
            OnScrollPosChanged(e);
        }

        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.UnmanagedCode)]
        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            if (m.Msg == (int)Win32.MSG.WM_VSCROLL)
            {
                BeginInvoke(new EmptyDel(DoScrollChangeUpdate));
            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            BeginInvoke(new EmptyDel(DoScrollChangeUpdate));
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            BeginInvoke(new EmptyDel(DoScrollChangeUpdate));
        }

        delegate void EmptyDel();
    }

    /// <summary>
    /// Carries the list view and the top item as they were when the change was detected.
    /// </summary>
    public class ScrollPosChangedEventArgs : EventArgs
    {
        private ScrollEventListView m_listview;
        private ListViewItem m_item;
        public ScrollEventListView ListView
        {
            get { return m_listview; }
        }
        public ListViewItem TopItem
        {
            get { return m_item; }
        }

        public ScrollPosChangedEventArgs(ScrollEventListView listView, ListViewItem TopItem)
        {
            m_item = TopItem;
            m_listview = listView;
        }
    }
}
