namespace SylaTec
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Threading;
    using System.Windows.Forms;
    using System.Reflection;

    /// <summary>
    /// partial implementation of System.Windows.Forms.Form abstracting only the api functions needed by the LanviNixWizard
    /// </summary>
    public class CancelWaitDialog : IDisposable
    {
        Thread m_Thread = null;
        WaitForm m_Dialog = null;
        TableLayoutPanel tlp = null;
        /// <summary>
        /// Control who's form (will be) currently displayed
        /// </summary>
        Form Owner = null;

        /// <summary>
        /// whether the user has requested to cancel the operation
        /// </summary>
        [Browsable(false)]
        [Description("whether the user has requested to cancel the operation")]
        public bool CancelRequested 
        {
            // False before a dialog exists, and reset to false on each ShowForm and CloseForm.
            get { return m_Dialog != null && m_Dialog.CancelRequested; }
        }
        private string m_CancelButtonText = "";

        public CancelWaitDialog(string DialogText, string CancelButtonText, string CancelButtonPressedText)
        {						
			// always create the dialog as always on top
			// and show it in another thread
			m_Dialog = new WaitForm(true, ref tlp);
			m_CancelButtonText = CancelButtonText;
			
            // setup the texts for the dialog
			m_Dialog.m_CancelButtonPressedText = CancelButtonPressedText;
			m_Dialog.m_CancelButton.Text = CancelButtonText;
			m_Dialog.Text = DialogText;
			
			//reset the cancel info
			m_Dialog.CancelRequested = false;
			
			// set up the dialog to be shown in another thread
            m_Thread = new Thread(new ThreadStart(DialogStart));
            m_Thread.Name = "Cancel Wait";
			// The new thread takes the caller's UI culture so that resources load in the same
			// language.
			m_Thread.CurrentUICulture = Thread.CurrentThread.CurrentUICulture;            
        }
        
        public CancelWaitDialog(string DialogText, string CancelButtonText, string CancelButtonPressedText, bool bAlwaysOnTop)
        {
            // The panel is created here and shared back through tlp, so later additions reach the
            // form's table.
            m_Dialog = new WaitForm(bAlwaysOnTop, ref tlp);

            // setup the texts for the dialog
			m_Dialog.m_CancelButtonPressedText = CancelButtonPressedText;
			m_Dialog.m_CancelButton.Text = CancelButtonText;
			m_Dialog.Text = DialogText;
			
			//reset the cancel info
			m_Dialog.CancelRequested = false;

            m_CancelButtonText = CancelButtonText;

            // Without always-on-top, no thread is created and ShowForm falls back to a blocking
            // ShowDialog.
            if (bAlwaysOnTop)
            {
                // set up the dialog to be shown in another thread
                m_Thread = new Thread(new ThreadStart(DialogStart));
                m_Thread.Name = "Cancel Wait";
                m_Thread.CurrentUICulture = Thread.CurrentThread.CurrentUICulture;
            }
        }

        /// <summary>
        /// Display the form.
        /// </summary>
        /// <param name="CenterOver">Control who's form will serve as the Owner.  The dialog will be centered over this form</param>
        public void ShowForm(Control CenterOver)
        {
            // A null target shows nothing.
            if (CenterOver == null)
            {
                // somebody didnt read the directions
                return;
            }

            // initialize to not owned by a form
            Owner = null;

            // Each showing starts with no cancel request.
            m_Dialog.CancelRequested = false;

            // using the beginning parent, calculate where to center the dialog
            Point InitialLocation = new Point(
                (CenterOver.Width - m_Dialog.Width) / 2,
                (CenterOver.Height - m_Dialog.Height) / 2
                );

            // move up the control tree until we're left with the last parent form in the backwards tree
            // (we need the one thats on the form, if any, so that we can compensate
            // for form border and title bar)
            for (; CenterOver != null; CenterOver = CenterOver.Parent)
            {
                // Locations are summed up the parent chain. A control's location is relative to
                // its parent, while the topmost Form's location is in screen coordinates, so the
                // total ends up as a screen position.
                InitialLocation.X += CenterOver.Location.X;
                InitialLocation.Y += CenterOver.Location.Y;

                // Forms nested inside other controls are overwritten as the loop climbs, so Owner
                // ends as the outermost form.
                if (CenterOver is Form)
                {
                    // Owner must be the last form in the chain
                    Owner = CenterOver as Form;
                }
            }

            if (m_Dialog.InvokeRequired)
            {
                // The form belongs to the dialog thread, so it is shown again from there.
                m_Dialog.Invoke(new MethodInvoker(delegate
                {
                    m_Dialog.Location = InitialLocation;
                    m_Dialog.m_CancelButton.Enabled = true;
                    m_Dialog.Visible = true;
                }));
                return;
            }

            m_Dialog.Location = InitialLocation;
            m_Dialog.m_CancelButton.Enabled = true;

            if (m_Thread != null)
            {
                // A thread can only be started once. The first show runs the message loop, and
                // later shows just make the hidden form visible again.
                if (m_Thread.ThreadState == ThreadState.Unstarted)
                {
                    m_Thread.Start();
                }
                else
                {
                    m_Dialog.Visible = true;
                }
            }
            else 
            {                
                // Without a thread, ShowDialog blocks the caller until the form is closed.
                m_Dialog.ShowDialog(Owner);
            }
        }

        /// <summary>
        /// Close the form.
        /// </summary>
        public void CloseForm()
        {
            // Wait until the dialog thread has created the handle, so the hide runs on that thread.
            while (m_Thread != null && m_Thread.IsAlive && !m_Dialog.IsHandleCreated)
            {
                Thread.Sleep(10);
            }

            if (m_Dialog.InvokeRequired)
            {
                // Re-enters on the dialog's own thread, because the form may only be touched from
                // the thread that created its handle.
                m_Dialog.Invoke(new ThreadStart(this.CloseForm));
            }
            else
            {
                // In the threaded case the form is only hidden, so Application.Run keeps its loop
                // alive and ShowForm can reuse it. The button text and cancel state are reset for
                // the next show.
                if (m_Thread != null && m_Dialog != null)
                {
                    m_Dialog.Hide();
                    m_Dialog.m_CancelButton.Text = m_CancelButtonText;
                    m_Dialog.CancelRequested = false;
                    m_Dialog.m_CancelButton.Enabled = true;
                }
                else if (Owner != null && m_Dialog != null && m_Dialog.Visible)
                {
                    // AllowClose must be set first, or OnFormClosing cancels the close.
                    m_Dialog.AllowClose = true;
                    m_Dialog.Close();
                    m_Dialog.m_CancelButton.Text = m_CancelButtonText;
                    m_Dialog.CancelRequested = false;
                    m_Dialog.m_CancelButton.Enabled = true;
                }
            }

            // Silently ignore invalid requests
        }

        public void Dispose()
        {
            try
            {
                //close the form if its still on screen or its thread is still running
                if (m_Dialog != null && (m_Dialog.Visible || (m_Thread != null && m_Thread.IsAlive)))
                {
                    m_Dialog.AllowClose = true;
                    if (m_Dialog.InvokeRequired)
                    {
                        m_Dialog.Invoke(new MethodInvoker(m_Dialog.Close));
                    }
                    else
                    {
                        m_Dialog.Close();
                    }
                }

                //wait until the thread closes or 1.5 seconds has passed
                if (m_Thread != null && m_Thread.ThreadState != ThreadState.Stopped)
                {
                    // Waits up to 1500 ms for Application.Run to return after the close, then
                    // aborts the thread.
                    if (!m_Thread.Join(1500))
                    {
                        m_Thread.Abort();
                    }
                }
                // Cleared so a second Dispose skips the join.
                m_Thread = null;
            }
            catch (Exception)
            {
                //quietly ignore any errors in this function
            }
        }

        public void AddLabel(string LabelText, out Label label)
        {
            // Only marshals once a handle exists. Before that, InvokeRequired cannot target the
            // form's thread.
            if (m_Dialog.InvokeRequired && m_Dialog.IsHandleCreated )
            {
                label = null;
                object[] args = new object[] { LabelText, label };
                m_Dialog.Invoke(new AddLabel_del(this.AddLabel), args);
                label = (Label)args[1];
                return;
            }

            // Size is fitted only in OnVisibleChanged, so controls added while showing would not
            // be laid out. Additions are refused and the out value is null.
            if (m_Dialog.Visible)
            {
                // ignore adding the label after we have been made visible
                label = null;
                return;
            }

            label = new Label();
            label.AutoSize = true;
            label.Text = LabelText;
            m_Dialog.AddControls(label, null);            
        }

        public void AddControl<T>(out T control) where T : Control, new()
        {
            if (m_Dialog.InvokeRequired)
            {
                // Calls from another thread are not marshalled here. They return null and add
                // nothing.
                control = (T)null;
                return;
            }

            if (m_Dialog.Visible)
            {
                control = (T)null;
                return;
            }

            control = new T();
            m_Dialog.AddControls(control, null);
        }

        public void AddLabel_Control<T>(string LabelText, out Label label, out T control) where T : Control, new()
        {
            // As with AddControl, calls from another thread return null for both outputs.
            if (m_Dialog.InvokeRequired)
            {
                label = null;
                control = (T)null;
                return;
            }

            if (m_Dialog.Visible)
            {
                // ignore adding the label after we have been made visible
                control = (T)null;
                label = null;
                return;
            }

            label = new Label();
            label.Text = LabelText;
            label.AutoSize = true;
            control = new T();
            m_Dialog.AddControls(label, control);
        }

        protected delegate void AddLabel_del(string LabelText, out Label label);
        private delegate object EditControlMember_del(Control control, string MemberName, BindingFlags Flags, object[] param);

        public object EditControlMember(Control control, string MemberName, BindingFlags Flags, params object[] param)
        {
            if (control.InvokeRequired) 
            {
                // Runs the same call on the control's own thread and returns its result.
                return control.Invoke(new EditControlMember_del(this.EditControlMember), control, MemberName, Flags, param);
            }

            // The caller's flags are added to instance, public and flattened lookup, so they must
            // include the kind of member, such as GetProperty or InvokeMethod.
            return control.GetType().InvokeMember(MemberName, 
                BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy | Flags,
                null, control, param, Thread.CurrentThread.CurrentUICulture);
        }


        #region local implementations

        /// <summary>
        /// internal class to give access to the protected members of Form.
        /// Wraps only needed functionality for the RAD Driver Wizard
        /// </summary>
        protected class WaitForm : Form
        {
            public TableLayoutPanel tlp;
            /// <summary>
            /// the text on the cancel button if the user has requested the "Cancel" button
            /// </summary>
            public string m_CancelButtonPressedText;

            /// <summary>
            /// whether or not to allow the form to close 
            /// </summary>
            public bool AllowClose = false;

            /// <summary>
            /// whether the user has requested to cancel the operation
            /// </summary>
            public bool CancelRequested = false;

            /// <summary>
            /// control to display the information to the user
            /// </summary>
			public Button m_CancelButton = new Button();

            public WaitForm(bool bTopMost, ref TableLayoutPanel table)
            {
                m_CancelButton.Click += new EventHandler(m_CancelButton_Click);
                // The field tlp is never set before this point, so the branch depends only on the
                // caller's table. A null table builds a new panel with the cancel button in row 0
                // and writes it back through the ref, so the owner shares this form's panel.
                if (table == null && tlp == null)
                {
                    tlp = new TableLayoutPanel();
                    tlp.AutoSize = false;
                    tlp.Anchor = AnchorStyles.Top | AnchorStyles.Left;
                    tlp.Dock = DockStyle.None;
                    tlp.ColumnCount = 2;
                    tlp.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50));
                    tlp.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50));
                    tlp.RowCount = 1;
                    tlp.RowStyles.Add(new RowStyle(SizeType.AutoSize));
                    // stick the cancel button at the bottom, spanning both columns
                    m_CancelButton.Anchor = AnchorStyles.Top;
                    m_CancelButton.AutoSize = true;
                    tlp.Controls.Add(m_CancelButton, 0, 0);
                    tlp.SetColumnSpan(m_CancelButton, 2);
                    tlp.Location = new Point(0, 0);
                    this.Controls.Add(tlp);

                    table = tlp;
                    // Starting size only; OnVisibleChanged refits the form to the panel each time
                    // it is shown.
                    this.Size = new System.Drawing.Size(800, 300);
                }
                else if (tlp == null)
                {
                    tlp = table;
                    this.Controls.Add(tlp);
                }
                else
                {
                    table = tlp;
                }
                this.ShowIcon = false;
                this.FormBorderStyle = FormBorderStyle.FixedDialog;
                this.ShowInTaskbar = false;
                // Manual placement is required, or the Location set in ShowForm is ignored.
                this.StartPosition = FormStartPosition.Manual;
                this.ControlBox = false;
                // Pressing Enter also triggers the cancel request.
                this.AcceptButton = m_CancelButton;
                this.TopMost = bTopMost;
                this.MinimizeBox = false;
                this.MaximizeBox = false;
            }

            
            /// <summary>
			/// make sure the form isnt closed accidently
			/// </summary>
			/// <param name="e"></param>
			protected override void OnFormClosing(FormClosingEventArgs e)
			{
			    // Closes are refused unless AllowClose is set, so closing from the title bar or
			    // Alt+F4 leaves the form up. Only CloseForm and Dispose set the flag.
			    if(this.AllowClose)
			    {
					e.Cancel = false;
					base.OnFormClosing(e);
			    }
			    else
			    {
					e.Cancel = true;
			    }
			}
			
			/// <summary>
			/// the cancel button has been pressed
			/// make sure the form stays onscreen and let the user know the cancel request has been noticed
			/// </summary>
			/// <param name="sender"></param>
			/// <param name="e"></param>
			private void m_CancelButton_Click(object sender, EventArgs e)
			{
				// The button is disabled after the first press, so a cancel request is flagged
				// only once until CloseForm or ShowForm re-enables it.
				this.m_CancelButton.Text = m_CancelButtonPressedText;
			    this.m_CancelButton.Enabled = false;
			    this.CancelRequested = true;
			}
			
			/// <summary>
			/// set the bounds of the form to fit its content
			/// </summary>
			/// <param name="e"></param>
			protected override void OnVisibleChanged(EventArgs e)
			{
				base.OnVisibleChanged (e);

                if (this.Visible)
                {
                    // Every time the form is shown, it becomes unclosable again until AllowClose
                    // is set.
                    this.AllowClose = false;
                    Size s = tlp.Size;
                    // repeat as long as necessary until the layout has transients worked out
                    for (int i = 0; i < 5; i++)
                    {
                        // Do a manual autosize calculation for the width
                        Control lastLeftCtrl = null, lastRightCtrl = null;
                        // determine the width based upon the widest top row combination
                        int maxWidth = 0;
                        int rowIndex = 0;
                        for (; rowIndex < tlp.RowCount; rowIndex++)
                        {
                            lastLeftCtrl = tlp.GetControlFromPosition(0, rowIndex);
                            lastRightCtrl = tlp.GetControlFromPosition(1, rowIndex);
                            if (lastRightCtrl == null || lastLeftCtrl == lastRightCtrl)
                            {
                                // only one control horizontally centered so allow centering
                                if (lastLeftCtrl != null)
                                {
                                    // A control spanning both columns or standing alone needs only
                                    // its own width, because it is centred across the row.
                                    maxWidth = Math.Max(maxWidth, lastLeftCtrl.PreferredSize.Width + lastLeftCtrl.Margin.Horizontal);
                                }
                            }
                            else
                            {
                                // two controls, left aligned for the width calculation
                                if (lastLeftCtrl != null)
                                {
                                    // Both columns are 50%, so the table must be twice as wide as
                                    // either control for both to fit. A 120px label with a 6px
                                    // margin needs 252px.
                                    maxWidth = Math.Max(maxWidth, (lastLeftCtrl.PreferredSize.Width + lastLeftCtrl.Margin.Horizontal) * 2);
                                }
                                // since there are two columns, double the space required to show the right hand control
                                maxWidth = Math.Max(maxWidth, (lastRightCtrl.PreferredSize.Width + lastRightCtrl.Margin.Horizontal) * 2);
                            }
                        }

                        // allow right side for table border
                        maxWidth += 4;

                        // After the row loop, lastLeftCtrl holds the control in the last row,
                        // which is the cancel button, so the height runs to its bottom edge plus
                        // margin. This needs at least one row with a control in column 0.
                        int maxHeight = (lastLeftCtrl.Bottom + lastLeftCtrl.Margin.Bottom) + 2;

                        tlp.Size = new System.Drawing.Size(maxWidth, maxHeight);
                        // The difference between Bounds and ClientRectangle is the border and
                        // title bar, so the window grows by that much around the panel.
                        Size = new Size(
                            tlp.Width + (this.Bounds.Width - this.ClientRectangle.Width),
                            tlp.Height + (this.Bounds.Height - this.ClientRectangle.Height));

                        // iterate until we reach a stable size
                        if (tlp.Size.Width == s.Width && tlp.Size.Height == s.Height)
                        {
                            break;
                        }
                        s = tlp.Size;
                    }
                }
			}

            public void AddControls(Control row0, Control row1)
            {
                // The new row must exist before the cancel button can be moved into it.
                tlp.RowCount = tlp.RowCount + 1;
                tlp.RowStyles.Add(new RowStyle(SizeType.AutoSize));
                tlp.SuspendLayout();
                // move the cancel button down the layout one row after the last row of controls
                tlp.SetCellPosition(tlp.GetControlFromPosition(0, tlp.RowCount - 2), new TableLayoutPanelCellPosition(0, tlp.RowCount - 1));

                // insert the controls into the row
                if (row0 != null)
                {
                    tlp.Controls.Add(row0, 0, tlp.RowCount - 2);
                }

                if (row1 == null)
                {
                    // center the left control across entire row
                    if (row0 != null)
                    {
                        tlp.SetColumnSpan(row0, 2);
                        // A single control spans both columns and is anchored only to the top,
                        // which centres it horizontally.
                        row0.Anchor = AnchorStyles.Top;
                    }
                }
                else 
                {
                    // left control gets the right border, and the right control gets the left border
                    row0.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                    tlp.Controls.Add(row1, 1, tlp.RowCount - 2);
                    row1.Anchor = AnchorStyles.Top | AnchorStyles.Left;
                }
                tlp.ResumeLayout();
            }
        }

        /// <summary>
        /// Thread entry point.
        /// 
        /// Runs a form in its own message pump and returns at the close of the form or if the thread is aborted.
        /// </summary>
        protected void DialogStart()
        {
            // run the form in a new thread.
            // this way, it can remain responsive without the owner thread
            // pumping its own messages.
            // basically a "modeless" dialog
            Application.Run(m_Dialog); // blocking until m_dialog is closed
        }

        #endregion local implementations
    }
}
