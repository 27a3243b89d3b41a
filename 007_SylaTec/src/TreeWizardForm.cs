/*
 * Runs a tree-navigated wizard over an ordered list of pages, where each tree node's Tag refers
 * back to its page. SetCurrentPage(WizardPage) is the only place a page becomes current. It first
 * unshows the old page, then adds the new page to the page panel on its first showing, creates its
 * handle so the page loads, calls OnPageShow, and finally refreshes the buttons. Back, Next and
 * tree clicks go through LeaveCurrentPage, which can refuse the move or, in immediate-commit mode,
 * write the page first. Finish and Apply go through WritePages and ApplyChanges, and
 * ShowWriteErrors returns to the page that failed. UpdateNavigation recomputes the buttons, the
 * tree selection and the title from m_CurrentPage, and nearly every change calls it.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// The wizard shell: a navigation tree of the pages beside the page panel, and Back, Next, Finish, Apply, Cancel
    /// and Help. Edits stay pending in the pages' parameter controls until Finish or Apply writes them through
    /// RADrvAPIForm; the pending changes page, added last, lists them.
    /// </summary>
    public class TreeWizardForm : RADrvAPIForm
    {
        protected Button nextButton, backButton, finishButton, cancelBtn, hlpButton, applyButton;
        protected Panel buttonPanel, treePagePanel, pagePanel, wizNavTreeViewPanel;
        protected GroupBox buttonPanelTopBorderGroupBox;
        protected TreeView wizNavTreeView;
        protected Label wizNavTreeViewLabel;
        protected ImageList wizNavTreeViewImageList;
        protected SplitContainer WizardsplitContainer;
        private IContainer components;

        /// <summary>
        /// The order of this list is the order Back and Next follow, and it also sets the page
        /// number in the title; this order does not depend on how nodes are nested in the tree.
        /// </summary>
        private readonly ArrayList m_Pages = new ArrayList();
        private WizardPage m_CurrentPage;
        /// <summary>
        /// m_bLockInCurrentPage blocks every move and disables Back, Next, Finish and Apply.
        /// </summary>
        private bool m_bLockInCurrentPage, m_bShowApplyButton, m_bShowPageOfInTitle = true;
        /// <summary>
        /// m_bFinished is set only when Finish closes the wizard, so OnFormClosing then skips the
        /// lose-changes prompt and the pages' OnWizardCancel.
        /// </summary>
        private bool m_bWarnIfStepsNotCompleted = true, m_bWritePagesOnFinish = true, m_bFinished;
        /// <summary>
        /// Both stay null until OnLoad; m_PageOfTitle is formatted with the title, the 1-based page
        /// number and the page count.
        /// </summary>
        private string m_Title, m_PageOfTitle;
        private int m_ParentHWnd;

        /// <summary>Raised when a page is left (Unshown) and when Finish or Apply has written every page (UPLOADED_ACROSS_ALL).</summary>
        public event WizardPageEventHandler WizardPageWasUpdated;
        /// <summary>Raised once the form has loaded and shows its first page.</summary>
        public event EventHandler OnLoadFinishedHandler;

        public TreeWizardForm()
        {
            InitializeComponent();
        }

        public TreeWizardForm(DeviceAccess da) : base(da)
        {
            InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            // The wizard going away leaves its page, as after a cancel: the page stops its pollers and drive control.
            if (disposing && m_CurrentPage != null)
                m_CurrentPage.OnPageUnshow();
            m_CurrentPage = null;
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Cancel, Apply, Finish, Next and Back are placed right to left, each 85 px left of the
        /// one before, starting from 712: Cancel at 627, Apply 542, Finish 457, Next 372, Back 287.
        /// Help sits at the left edge, and Apply stays hidden until ShowApplyButton is set.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(TreeWizardForm));
            nextButton = new Button(); backButton = new Button(); finishButton = new Button();
            cancelBtn = new Button(); hlpButton = new Button(); applyButton = new Button();
            buttonPanel = new Panel(); treePagePanel = new Panel(); pagePanel = new Panel(); wizNavTreeViewPanel = new Panel();
            buttonPanelTopBorderGroupBox = new GroupBox();
            wizNavTreeView = new TreeView();
            wizNavTreeViewLabel = new Label();
            wizNavTreeViewImageList = new ImageList(components);
            WizardsplitContainer = new SplitContainer();
            treePagePanel.SuspendLayout();
            buttonPanel.SuspendLayout();
            WizardsplitContainer.Panel1.SuspendLayout();
            WizardsplitContainer.SuspendLayout();
            SuspendLayout();
            wizNavTreeViewImageList.ImageStream = (ImageListStreamer)resources.GetObject("wizNavTreeViewImageList.ImageStream");
            wizNavTreeViewImageList.TransparentColor = System.Drawing.Color.Magenta;
            buttonPanel.Size = new System.Drawing.Size(720, 45);
            buttonPanel.Width = 720;
            int x = 712;
            foreach (Button b in new Button[] { cancelBtn, applyButton, finishButton, nextButton, backButton })
            {
                x -= 85;
                b.Location = new System.Drawing.Point(x, 10);
                b.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            }
            hlpButton.Location = new System.Drawing.Point(8, 10);
            foreach (Button b in new Button[] { hlpButton, backButton, nextButton, finishButton, applyButton, cancelBtn })
            {
                b.Size = new System.Drawing.Size(78, 25);
                resources.ApplyResources(b, b == cancelBtn ? "cancelBtn" : b == hlpButton ? "hlpButton" : b == nextButton ? "nextButton"
                    : b == backButton ? "backButton" : b == finishButton ? "finishButton" : "applyButton");
                buttonPanel.Controls.Add(b);
            }
            applyButton.Visible = false;
            backButton.Click += delegate { OnBackButton(); };
            nextButton.Click += delegate { OnNextButton(); };
            finishButton.Click += delegate { OnFinish(); };
            applyButton.Click += delegate { OnApply(); };
            cancelBtn.Click += delegate { DialogResult = DialogResult.Cancel; Close(); };
            hlpButton.Click += delegate { OnHelpRequested(new HelpEventArgs(MousePosition)); };
            buttonPanelTopBorderGroupBox.Dock = DockStyle.Top;
            buttonPanelTopBorderGroupBox.Height = 3;
            buttonPanel.Controls.Add(buttonPanelTopBorderGroupBox);
            buttonPanel.Dock = DockStyle.Bottom;
            resources.ApplyResources(wizNavTreeViewLabel, "wizNavTreeViewLabel");
            wizNavTreeViewLabel.Dock = DockStyle.Top;
            wizNavTreeView.Dock = DockStyle.Fill;
            wizNavTreeView.HideSelection = false;
            wizNavTreeView.ImageList = wizNavTreeViewImageList;
            wizNavTreeView.BeforeSelect += wizNavTreeView_BeforeSelect;
            wizNavTreeViewPanel.Dock = DockStyle.Fill;
            wizNavTreeViewPanel.Controls.Add(wizNavTreeView);
            wizNavTreeViewPanel.Controls.Add(wizNavTreeViewLabel);
            pagePanel.Dock = DockStyle.Fill;
            pagePanel.AutoScroll = true;
            WizardsplitContainer.Dock = DockStyle.Fill;
            WizardsplitContainer.FixedPanel = FixedPanel.Panel1;
            WizardsplitContainer.SplitterDistance = 170;
            WizardsplitContainer.Panel1.Controls.Add(wizNavTreeViewPanel);
            WizardsplitContainer.Panel2.Controls.Add(pagePanel);
            treePagePanel.Dock = DockStyle.Fill;
            treePagePanel.Controls.Add(WizardsplitContainer);
            ClientSize = new System.Drawing.Size(720, 500);
            Controls.Add(treePagePanel);
            Controls.Add(buttonPanel);
            resources.ApplyResources(this, "$this");
            WizardsplitContainer.Panel1.ResumeLayout(false);
            WizardsplitContainer.ResumeLayout(false);
            treePagePanel.ResumeLayout(false);
            buttonPanel.ResumeLayout(false);
            ResumeLayout(false);
        }

        #region pages
        /// <summary>
        /// Returns the list itself; adding to it directly skips the tree node and the Wizard link
        /// that InsertPage sets up.
        /// </summary>
        [Browsable(false)]
        public ArrayList Pages { get { return m_Pages; } }

        [Browsable(false)]
        public WizardPage CurrentPage { get { return m_CurrentPage; } }

        public WizardPage GetPage(int index)
        {
            // An index out of range gives null, which SetCurrentPage(WizardPage) ignores.
            return index >= 0 && index < m_Pages.Count ? (WizardPage)m_Pages[index] : null;
        }

        /// <summary>The page with this name or class name.</summary>
        public WizardPage GetPage(string name)
        {
            // The first page whose Name or class name matches is returned.
            foreach (WizardPage page in m_Pages)
                if (page.Name == name || page.GetType().Name == name)
                    return page;
            return null;
        }

        public void AddPage(WizardPage page)
        {
            // The page lands after the last page and beside that page's node, so if the last page
            // is a child node, the new page joins the same parent.
            InsertPage(page, m_Pages.Count == 0 ? null : (WizardPage)m_Pages[m_Pages.Count - 1], false);
        }

        /// <summary>Puts the page right after 'after' (first when null), in the tree beside it or, asChild, below it.</summary>
        public void InsertPage(WizardPage page, WizardPage after, bool asChild)
        {
            page.Wizard = this;
            TreeNode node = new TreeNode(page.TreeItemText);
            node.Tag = page;
            TreeNode afterNode = FindWizardPageTreeNode(after);
            // A null 'after', or one not in the list (IndexOf gives -1), inserts at the front. For
            // example, with pages A, B, C and 'after' = B, the index is 2 and the list becomes A,
            // B, page, C.
            int index = after == null ? 0 : m_Pages.IndexOf(after) + 1;
            m_Pages.Insert(index, page);
            // With asChild, the page follows 'after' in the page order but becomes the first child
            // in the tree, so tree order and Back/Next order can differ.
            if (afterNode == null)
                wizNavTreeView.Nodes.Insert(0, node);
            else if (asChild)
                afterNode.Nodes.Insert(0, node);
            else
                (afterNode.Parent == null ? wizNavTreeView.Nodes : afterNode.Parent.Nodes).Insert(afterNode.Index + 1, node);
            UpdateNavigation();
        }

        public void RemovePage(WizardPage page)
        {
            int index = m_Pages.IndexOf(page);
            if (index < 0)
                return;
            if (page == m_CurrentPage)
            {
                // The page after is tried first, then the page before, skipping pages that cannot
                // show; if neither exists the page stays current until it is dropped below.
                WizardPage other = NextShowable(index, 1) ?? NextShowable(index, -1);
                if (other != null)
                    SetCurrentPage(other);
            }
            TreeNode node = FindWizardPageTreeNode(page);
            // The children are copied first because moving them changes node.Nodes; each one is
            // moved up to the removed node's level, so those pages stay in the tree.
            foreach (TreeNode child in new ArrayList(node.Nodes))
            {
                child.Remove();
                (node.Parent == null ? wizNavTreeView.Nodes : node.Parent.Nodes).Insert(node.Index + 1, child);
            }
            node.Remove();
            m_Pages.Remove(page);
            // Reached only when no other page could be shown; the page had no OnPageUnshow.
            if (page == m_CurrentPage)
                m_CurrentPage = null;
            pagePanel.Controls.Remove(page);
            page.RemovePageControlsFromCachedParameters();
            UpdateNavigation();
        }

        public void SetCurrentPage(int index)
        {
            SetCurrentPage(GetPage(index));
        }

        public void SetCurrentPage(TreeNode node)
        {
            if (node != null)
                SetCurrentPage(node.Tag as WizardPage);
        }

        public void SetCurrentPage(WizardPage page)
        {
            // Does nothing for null, for the page already current, or for a page that was never
            // added to this wizard.
            if (page == null || page == m_CurrentPage || !m_Pages.Contains(page))
                return;
            // The old page leaves (OnPageUnshow and the Unshown event) before the new one loads.
            UnshowCurrentPage();
            m_CurrentPage = page;
            // A page joins the panel only on its first showing, and it is hidden first so it does
            // not appear before it has loaded.
            if (!pagePanel.Controls.Contains(page))
            {
                page.Visible = false;
                page.Dock = DockStyle.Fill;
                pagePanel.Controls.Add(page);
            }
            try
            {
                // A page loads when first shown. Its window made beforehand, Mono loads it in this call rather than inside a
                // window message (whose handler would take the page's exception and end the program).
                IntPtr handle = page.Handle;
                // Reached once the handle exists, so any load failure has already been caught
                // here.
                page.Visible = true;
            }
            catch (Exception ex) when (ex.HelpLink != null)
            {
                // The page refuses to load (e.g. while the drive runs): its Message is the text, its HelpLink the caption.
                MessageBox.Show(this, ex.Message, ex.HelpLink, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                // The old page was already unshown, so the wizard closes with no current page and
                // a Cancel result.
                m_CurrentPage = null;
                DialogResult = DialogResult.Cancel;
                Close();
                return;
            }
            // The page is raised above the earlier pages, which stay in the panel but hidden;
            // WizardPageShown is set before OnPageShow runs.
            page.BringToFront();
            page.WizardPageShown = true;
            page.OnPageShow();
            UpdateNavigation();
        }

        /// <summary>Leaves the current page (its OnPageUnshow runs); no page is current until the next SetCurrentPage.</summary>
        private void UnshowCurrentPage()
        {
            WizardPage old = m_CurrentPage;
            if (old == null)
                return;
            old.OnPageUnshow();
            old.Visible = false;
            // Subscribers see the page after it is hidden and before another page becomes current.
            OnWizardPageWasUpdated(old, PageChange.Unshown);
            m_CurrentPage = null;
        }

        public TreeNode FindWizardPageTreeNode(WizardPage page)
        {
            // A null page has no node; otherwise the whole tree is searched depth-first, comparing
            // each Tag by reference.
            return page == null ? null : FindNode(wizNavTreeView.Nodes, page);
        }

        private static TreeNode FindNode(TreeNodeCollection nodes, WizardPage page)
        {
            foreach (TreeNode node in nodes)
            {
                TreeNode found = node.Tag == page ? node : FindNode(node.Nodes, page);
                if (found != null)
                    return found;
            }
            return null;
        }

        /// <summary>The tree node of the next page that can show, in page order.</summary>
        public TreeNode GetNextWizardPageTreeNode(TreeNode node)
        {
            WizardPage page = node == null ? null : node.Tag as WizardPage;
            // Follows the page list order, not the tree order, and skips pages that cannot show.
            return page == null ? null : FindWizardPageTreeNode(NextShowable(m_Pages.IndexOf(page), 1));
        }

        private WizardPage NextShowable(int index, int step)
        {
            // The scan starts one step past index, so NextShowable(-1, 1) finds the first showable
            // page. For example, with pages A (CanShow false), B, C it returns B, and
            // NextShowable(1, -1) returns null.
            for (int i = index + step; i >= 0 && i < m_Pages.Count; i += step)
                if (((WizardPage)m_Pages[i]).CanShow)
                    return (WizardPage)m_Pages[i];
            return null;
        }

        public void UpdateNavTreeItemTextForPage(WizardPage page)
        {
            TreeNode node = FindWizardPageTreeNode(page);
            if (node != null)
                node.Text = page.TreeItemText;
        }

        /// <summary>Rereads every page's parameters from the drive.</summary>
        public virtual bool RefreshPages()
        {
            // Pages that have not loaded are skipped; the method always returns true.
            foreach (WizardPage page in m_Pages)
                if (page.WizardPageLoaded)
                    page.RefreshPageParameters();
            UpdateNavigation();
            return true;
        }

        /// <summary>The pending (or, applied, the written) changes of the pages before 'page', grouped by page.</summary>
        public ArrayList GetPendingChangesPriorToPage(WizardPage page, bool applied)
        {
            ArrayList changes = new ArrayList();
            // A null page takes every page; a page that is not in the list gives -1 and so no
            // changes at all. Passing the pending changes page, which is last, gathers every page
            // before it.
            int end = page == null ? m_Pages.Count : m_Pages.IndexOf(page);
            for (int i = 0; i < end; i++)
            {
                WizardPage p = (WizardPage)m_Pages[i];
                if (!p.WizardPageLoaded)
                    continue;
                ArrayList list = applied ? p.GetAppliedChanges() : p.GetPendingChanges();
                // A page's list is kept only when it has entries and GroupPendingChanges returns
                // true for it.
                if (list != null && list.Count > 0 && p.GroupPendingChanges(list))
                    changes.AddRange(list);
            }
            return changes;
        }
        #endregion

        #region options
        [Browsable(false)]
        public bool LockWizardInCurrentPage
        {
            get { return m_bLockInCurrentPage; }
            set { m_bLockInCurrentPage = value; UpdateNavigation(); }
        }

        [DefaultValue(false)]
        public bool ShowApplyButton
        {
            get { return m_bShowApplyButton; }
            set { m_bShowApplyButton = value; applyButton.Visible = value; }
        }

        [DefaultValue(true)]
        public bool ShowNavigationTree
        {
            get { return !WizardsplitContainer.Panel1Collapsed; }
            set { WizardsplitContainer.Panel1Collapsed = !value; }
        }

        [DefaultValue(true)]
        public bool ShowPageOfInTitle
        {
            get { return m_bShowPageOfInTitle; }
            set { m_bShowPageOfInTitle = value; UpdateNavigation(); }
        }

        /// <summary>When set, Next and Finish refuse to leave a page whose values are not legal.</summary>
        [DefaultValue(true)]
        public bool WarnIfStepsNotCompleted
        {
            get { return m_bWarnIfStepsNotCompleted; }
            set { m_bWarnIfStepsNotCompleted = value; }
        }

        /// <summary>When set, Finish writes the pages' pending changes to the drive.</summary>
        [DefaultValue(true)]
        public bool WritePagesOnFinish
        {
            get { return m_bWritePagesOnFinish; }
            set { m_bWritePagesOnFinish = value; }
        }

        public void SetParentHWnd(int hwnd)
        {
            m_ParentHWnd = hwnd;
        }
        #endregion

        #region buttons
        protected virtual void OnBackButton()
        {
            // Moving back skips the legality check; if no showable page lies behind,
            // SetCurrentPage(null) leaves the current page in place.
            if (m_CurrentPage != null && LeaveCurrentPage(false))
                SetCurrentPage(NextShowable(m_Pages.IndexOf(m_CurrentPage), -1));
        }

        protected virtual void OnNextButton()
        {
            if (m_CurrentPage != null && LeaveCurrentPage(true))
                SetCurrentPage(NextShowable(m_Pages.IndexOf(m_CurrentPage), 1));
        }

        /// <summary>Whether the current page may be left; an immediate-commit wizard writes it first.</summary>
        private bool LeaveCurrentPage(bool forward)
        {
            // The lock makes every move fail, including tree clicks.
            if (m_bLockInCurrentPage)
                return false;
            // Legality is checked only when moving forward.
            if (forward && m_bWarnIfStepsNotCompleted && !m_CurrentPage.IsPageLegal())
            {
                MessageBox.Show(this, My.Resources.WizardControlsResource.wizard_not_complete, My.Resources.WizardControlsResource.wizard_error,
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            // In immediate-commit mode the page is written before it is left; any write error
            // keeps the wizard from moving, and ShowWriteErrors may already have switched to the
            // failing page.
            return !IsImmediateCommit || !ShowWriteErrors(m_CurrentPage.ApplyChanges());
        }

        /// <summary>Whether every page allows Finish.</summary>
        public virtual bool CanFinish()
        {
            // An empty wizard cannot finish; only pages that can show are asked.
            if (m_Pages.Count == 0)
                return false;
            foreach (WizardPage page in m_Pages)
                if (page.CanShow && !page.CanFinish(false))
                    return false;
            return true;
        }

        /// <summary>Writes the pending changes of every page to the drive and closes the wizard.</summary>
        protected virtual void OnFinish()
        {
            // Only the current page's values are checked for legality here; the other pages answer
            // through CanFinish.
            if (!CanFinish() || (m_bWarnIfStepsNotCompleted && m_CurrentPage != null && !m_CurrentPage.IsPageLegal()))
            {
                MessageBox.Show(this, My.Resources.WizardControlsResource.wizard_not_complete, My.Resources.WizardControlsResource.wizard_error,
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (m_bWritePagesOnFinish)
            {
                // In read-only mode nothing is written, yet the wizard still closes with OK after
                // the notice.
                if (DeviceAccessObj.ReadOnlyMode)
                    MessageBox.Show(this, My.Resources.WizardControlsResource.no_finish_read_only, Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
                else if (WritePages(false))
                    return;
            }
            m_bFinished = true;
            DialogResult = DialogResult.OK;
            Close();
        }

        protected virtual void OnApply()
        {
            // Apply stays in the wizard even when the write has errors.
            WritePages(true);
            UpdateNavigation();
        }

        /// <summary>Leaves the current page as Next does, so that its OnPageUnshow settles its values, and writes every page;
        /// the page comes back when the wizard stays or a write fails (the page that failed, if known). True when there were errors.</summary>
        private bool WritePages(bool stay)
        {
            // The page is kept so it can be shown again after UnshowCurrentPage has cleared
            // m_CurrentPage.
            WizardPage page = m_CurrentPage;
            UnshowCurrentPage();
            bool errors = ShowWriteErrors(ApplyChanges());
            // If ShowWriteErrors has already moved to the failing page, m_CurrentPage is no longer
            // null and that page stays. Finish without errors shows nothing again, since the form
            // closes.
            if (m_CurrentPage == null && (stay || errors))
                SetCurrentPage(page);
            return errors;
        }

        /// <summary>Writes every loaded page's pending changes through RADrvAPIForm; stops at a major error.</summary>
        public virtual WriteResult ApplyChanges()
        {
            WriteResult result = new WriteResult();
            foreach (WizardPage page in m_Pages)
            {
                // Results add up across pages; the first major error stops the loop, and the later
                // pages are left unwritten.
                result += page.ApplyChanges();
                if (result.HasMajorErrors)
                    return result;
            }
            // UPLOADED_ACROSS_ALL is raised for every page, and only when no page reported any
            // error.
            if (!result.HasAnyErrors)
                foreach (WizardPage page in m_Pages)
                    OnWizardPageWasUpdated(page, PageChange.UPLOADED_ACROSS_ALL);
            return result;
        }

        /// <summary>Shows the page of the control that failed to write; true when there were errors.</summary>
        private bool ShowWriteErrors(WriteResult result)
        {
            if (!result.HasAnyErrors)
                return false;
            RADrvAPIForm form;
            WizardPage page;
            // Looks up the page that holds the failing control; the form it also returns is not
            // used here.
            GetWizardAPIFormAndPage(result.ControlWithError, out form, out page);
            if (page != null && page != m_CurrentPage)
                SetCurrentPage(page);
            if (result.ControlWithError != null)
                result.ControlWithError.Focus();
            return true;
        }

        protected virtual void OnWizardPageWasUpdated(WizardPage page, PageChange change)
        {
            // Copying the delegate first keeps the null check and the call on the same handler
            // list.
            WizardPageEventHandler handler = WizardPageWasUpdated;
            if (handler != null)
                handler(this, new WizardPageEventArgs(page, change));
        }

        private void wizNavTreeView_BeforeSelect(object sender, TreeViewCancelEventArgs e)
        {
            WizardPage page = e.Node.Tag as WizardPage;
            if (page == m_CurrentPage)
                return;
            // The tree never selects a node on its own: a click on another page cancels, and the
            // wizard switches pages itself. Its UpdateNavigation then sets SelectedNode, which
            // comes back here with the current page and passes at the check above.
            e.Cancel = true;
            // A click on a later page counts as a forward move and is checked for legality; a
            // click on an earlier page is not.
            if (page != null && page.CanShow && m_CurrentPage != null && LeaveCurrentPage(m_Pages.IndexOf(page) > m_Pages.IndexOf(m_CurrentPage)))
                SetCurrentPage(page);
        }

        /// <summary>Brings the buttons, the tree selection and the title in line with the current page.</summary>
        internal void UpdateNavigation()
        {
            // When there is no current page the index is -1, which disables Back and Next.
            int index = m_Pages.IndexOf(m_CurrentPage);
            backButton.Enabled = !m_bLockInCurrentPage && index >= 0 && NextShowable(index, -1) != null;
            nextButton.Enabled = !m_bLockInCurrentPage && index >= 0 && NextShowable(index, 1) != null;
            // Finish and Apply stay disabled until the form has loaded.
            finishButton.Enabled = !m_bLockInCurrentPage && IsLoaded && CanFinish();
            applyButton.Enabled = !m_bLockInCurrentPage && IsLoaded;
            TreeNode node = FindWizardPageTreeNode(m_CurrentPage);
            if (node != null && wizNavTreeView.SelectedNode != node)
                wizNavTreeView.SelectedNode = node;
            // The title is left alone until OnLoad records it. For example, with the title
            // "Startup" on page 2 of 3, the format gets ("Startup", 2, 3).
            if (m_Title != null)
                Text = m_bShowPageOfInTitle && index >= 0 ? String.Format(m_PageOfTitle, m_Title, index + 1, m_Pages.Count) : m_Title;
        }
        #endregion

        #region form
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (DesignMode)
                return;
            // A wizard with no pages cannot run and fails its load.
            if (m_Pages.Count == 0)
                throw new ApplicationException(My.Resources.WizardControlsResource.wizard_no_pages);
            // The title is captured before the first UpdateNavigation rewrites Text with the
            // page-of form.
            m_Title = Text;
            m_PageOfTitle = new ComponentResourceManager(typeof(TreeWizardForm)).GetString("PageOfTitle");
            // Buttons are refreshed whenever cached parameter writes become pending or are
            // cleared.
            CPWritesPendingChanged += delegate { UpdateNavigation(); };
            // If no page can show, NextShowable returns null and no page is current.
            SetCurrentPage(NextShowable(-1, 1));
            UpdateNavigation();
            EventHandler handler = OnLoadFinishedHandler;
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        /// <summary>Asks before closing away changes that Finish has not written, and tells the pages of a cancel.</summary>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // After Finish, or once another handler has cancelled the close, no question is asked
            // and no page hears of a cancel.
            if (!m_bFinished && !e.Cancel)
            {
                bool dirty = CachedParameterWritesPending;
                foreach (WizardPage page in m_Pages)
                    dirty |= page.Dirty;
                // Only a user-started close with unwritten changes asks; the Cancel button's Close
                // counts as one. Anything but Yes keeps the wizard open.
                if (dirty && e.CloseReason == CloseReason.UserClosing && MessageBox.Show(this, My.Resources.WizardControlsResource.close_lose_changes,
                    My.Resources.WizardControlsResource.close_title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                {
                    e.Cancel = true;
                    return;
                }
                // Reached on every close that Finish did not make: the pages learn of the cancel
                // before the form closes.
                foreach (WizardPage page in m_Pages)
                    page.OnWizardCancel();
            }
            base.OnFormClosing(e);
        }
        #endregion
    }
}
