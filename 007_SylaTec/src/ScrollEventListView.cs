using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.Threading;
namespace SylaTec
{
    class ScrollEventListView : ListView
    {
        ThreadInvoker m_mainInvoker;

        public ScrollEventListView()
        {
            DoubleBuffered = true;
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            m_StartScrollUpdate = new ThreadStart(DoScrollChangeUpdate);
            m_mainInvoker = ThreadInvoker.Current;
        }

        public new ListViewItem TopItem
        {
            get { return base.TopItem; }
            set
            {
                // Only a real change of the top item raises ScrollPosChanged.
                if (ReferenceEquals(base.TopItem, value)) return;
                base.TopItem = value;
                ThreadInvoker.InvokeEvent<ScrollPosChangedEventArgs>(ScrollPosChanged, this, new ScrollPosChangedEventArgs(this, base.TopItem));
            }
        }

        public event EventHandler<ScrollPosChangedEventArgs> ScrollPosChanged;

        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            // 277 is WM_VSCROLL. The update is posted rather than run inline, so TopItem is read
            // after the scroll has been applied.
            if (m.Msg == 277 /*WM_VSCROLL*/)
            {
                #region VS - reference summary, MSDN
                //WM_HSCROLL and WM_VSCROLL
                //      The low-order word of lParam specifies the handle of the scroll bar if the message was sent by a scroll bar control; otherwise, lParam is NULL.
                //      The low-order word of wParam contains a value that specifies the scroll bar request. To retrieve the scroll bar request, use DecodeScrollCode.
                //      The high-order word of wParam contains the current scroll bar position if the low-order word is one of the following values:
                //      SB_THUMBPOSITION
                //      SB_THUMBTRACK 
                #endregion
                //update the nav tree, maybe there is a better way to know when the scrolling stops...
                m_mainInvoker.BeginThreadInvoke(m_StartScrollUpdate);
            }
        }

        private void DoScrollChangeUpdate()
        {
            // Scroll, wheel and selection events all post this update; the reference check makes
            // sure a single event is raised per actual change of the top item.
            if (ReferenceEquals(m_LastTopItem, TopItem))
                return;
            m_LastTopItem = TopItem;
            ThreadInvoker.InvokeEvent<ScrollPosChangedEventArgs>(ScrollPosChanged, this, new ScrollPosChangedEventArgs(this, m_LastTopItem));
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            m_mainInvoker.BeginThreadInvoke(m_StartScrollUpdate);
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            m_mainInvoker.BeginThreadInvoke(m_StartScrollUpdate);
        }

        private ListViewItem m_LastTopItem;
        private ThreadStart m_StartScrollUpdate;
    }


    [DebuggerStepThrough]
    class ScrollPosChangedEventArgs : EventArgs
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
