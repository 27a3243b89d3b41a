#region "Using Directives"

using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Security.Permissions;

using System.Windows.Forms;

#endregion "Using Directives"


namespace Kinetix3_Configuration_Wizard
{
    /// <summary>
    /// Defines a derived List View from "System.Windows.Forms.ListView" class
    /// </summary>
    public class K3ListView : System.Windows.Forms.ListView
    {
		// Class Variables
        private bool m_isStatusList;
        /// <summary>
        /// Columns are added in this order: symbol, parameter, value, units. Code elsewhere relies
        /// on SubItems[2] being the value cell and SubItems[3] being the units cell.
        /// </summary>
        private ColumnHeader m_groupSymbHeader;
        private ColumnHeader m_parameterHeader;
        private ColumnHeader valueHeader;
        private ColumnHeader unitsHeader;
        private ComboBox m_comboBox;
        private K3TextBox m_textBox;

        // Global Variables
        private K3ListViewItem m_lvItem;
        private K3Page m_parentPage;
        private HeaderControl hdrCtrl;

        //
        // K3 List View Properties
        //
        /// <summary>
        /// Read/write a list view to be a status (display only) list view
        /// </summary>
        public bool IsStatusList
		{
            get { return this.m_isStatusList; }
            set { this.m_isStatusList = value; }
        }

        /// <summary>
        /// Enable or disable list view double buffering property.
        /// </summary>
        protected override bool DoubleBuffered
        { get { return base.DoubleBuffered; } set { base.DoubleBuffered = value; } }

        /// <summary>
        /// Read/write the page owning the list view
        /// </summary>
        public K3Page ParentPage
        {
            get { return this.m_parentPage; }
            set { this.m_parentPage = value; }
        }


        //
        // K3 List View Constructors
        //
        /// <summary>
        /// Initialize List View's parameters, name, and list view items list
        /// </summary>
        public K3ListView()
        {
			// Class initialization
            InitializeComponent();
            // Double buffering limits flicker from the frequent Refresh calls made while scrolling
            // and tracking.
            DoubleBuffered = true;
            m_isStatusList = false;
            m_groupSymbHeader.Text = "";
            m_parameterHeader.Text = My.Resources.Resources.ParameterText;
            valueHeader.Text = My.Resources.Resources.ValueText;
            unitsHeader.Text = My.Resources.Resources.UnitText;

            m_lvItem = null;
        }


        //
        // Class Routines
        //
        /// <summary>
        /// Called at creation of the list view to hook the column header and
        /// disable its resizing.
        /// </summary>
        protected override void OnCreateControl()
        {
            // Call base first so the window handle exists before HeaderControl asks for the
            // header.
            base.OnCreateControl();

            // Create the NativeWindow object to disable column resize (the header stays resizable where user32 is missing)
            try { hdrCtrl = new HeaderControl(this); } catch (DllNotFoundException) { }
            // Mono draws the list's own item area over its child controls: the editors sit on the parent, over the list
            Parent.Controls.Add(m_textBox);
            Parent.Controls.Add(m_comboBox);
        }

        /// <summary>
        /// Process the keyboad's events
        /// </summary>
        /// <param name="e">A structure containing the relevant information associated with the event.</param>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (m_comboBox.Visible || m_textBox.Visible)
            {
                // Ignore the Ctrl+numeric keypad plus key
                if ((e.KeyValue == 0x6b) && (e.Modifiers == Keys.Control))
                {
                    e.Handled = true;
                    return;
                }
                base.OnKeyDown(e);
                return;
            }
            base.OnKeyDown(e);
        }

        /// <summary>
        /// Public attribute. When LinkDemand is specified, LinkDemand occurs at JIT-compile time. 
        /// Only immediate callers at runtime will be checked for permission to execute the assembly. 
        /// Derived methods are not checked for their demands.
        /// </summary>
        /// <param name="message">Windows message</param>
        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.UnmanagedCode)]
        protected override void WndProc(ref Message message)
        {
            bool callBase;

            callBase = true;
            switch (message.Msg)
            {
                // WM_NOTIFY from the header. The lParam points to an NMHDR, and its code tells
                // which header event was sent.
                case 0x4e:	// Notify
                    NMHDR nmHdr;

                    // GetLParam marshals the native header by field order, so the NMHDR struct
                    // must keep hwndFrom, idFrom and code in that order.
                    nmHdr = (NMHDR)message.GetLParam(typeof(NMHDR));
                    switch (nmHdr.code)
                    {
                        // A column drag is starting. The text box and combo box are placed by
                        // pixel position, so they are hidden rather than left over the wrong cell.
                        // A status list is refreshed through its page instead.
                        case -326:		// HDN_BEGINTRACKW
						case -306:     // HDN_BEGINTRACKA
                            if (m_isStatusList)
                            {
                                // ParentPage must be set whenever IsStatusList is true, because it
                                // is dereferenced here with no null check.
                                ParentPage.ProcessParamListView(null, null);
                            }
                            else if (m_comboBox.Visible || m_textBox.Visible)
                            {
                                HiddenControls();
                            }
                            // Repaint so no trace of a hidden editor stays on screen.
                            this.Refresh();
                            break;
                    }
                    break;

                // WM_VSCROLL
                case 0x115:	
                // WM_HSCROLL
		        case 0x114:	
                // Scrolling by bar or wheel moves the rows but not the child editors, so any open
                // editor is hidden before the list scrolls.
                case 0x020A:   // WM_MOUSEWHEEL
                    if (m_isStatusList)
                    {
                        ParentPage.ProcessParamListView(null, null);
                    }
                    else if (m_comboBox.Visible || m_textBox.Visible)
                    {
                        HiddenControls();
                    }
                    this.Refresh();
                    break;
            }
            // callBase never changes in this method, so base.WndProc always runs after the custom
            // handling above.
            if (callBase)
            {
                base.WndProc(ref message);
            }
        }

        //
        // Event Handlers
        //
        /// <summary>
        /// Initialize text box in list view to display and allow user to modify value
        /// </summary>
        private void InitTextBox()
        {
            Point textBoxLoc;
            Rectangle subItemBounds;

            // The editor sits over the value cell, using the row's Y and the value column's X.
            // Width comes from the header and height from the parameter cell.
            subItemBounds = m_lvItem.SubItems[2].Bounds;
            textBoxLoc = new Point(Left + subItemBounds.X, Top + m_lvItem.Bounds.Y);
            m_textBox.Width = valueHeader.Width;
            m_textBox.Height = m_lvItem.SubItems[1].Bounds.Height;
            m_textBox.Location = textBoxLoc;
            m_textBox.Text = m_lvItem.GetValueString();
            m_textBox.BringToFront();
            m_textBox.Focus();
            m_textBox.Visible = true;
        }

        /// <summary>
        /// Process the text box after the user has modified it.  Make sure the format of new value is correct.
        /// </summary>
        private void ProcessTextBox()
        {
            ParamWriteResult paramWriteResult;

            if (m_lvItem == null)
            {
                return;
            }
            else if (!m_textBox.Visible) 
            {
                return;
            }

            // A write happens only if the text differs from the stored value. Unchanged text
            // leaves the editor open and does nothing.
            if (m_lvItem.GetValueString() != m_textBox.Text)
            {
                paramWriteResult = m_lvItem.K3Param.WriteParamValue(m_textBox.Text);
                switch (paramWriteResult)
                {
                    // Only a successful write closes the editor and clears m_lvItem, so the next
                    // click starts a new edit.
                    case ParamWriteResult.Success:
                        m_textBox.Visible = false;
                        m_lvItem = null;
                        break;

                    // Data was not written because read-only
                    case ParamWriteResult.Failure:
                        m_textBox.Text = m_lvItem.GetValueString();
                        break;

                    case ParamWriteResult.ErrorIntFormat:
                        MessageBox.Show( My.Resources.Resources.IntFormatError, My.Resources.Resources.MessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        m_textBox.Text = m_lvItem.GetValueString();
                        break;

                    case ParamWriteResult.ErrorRatioFormat:
                        MessageBox.Show(My.Resources.Resources.RatioFormatError, My.Resources.Resources.MessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        m_textBox.Text = m_lvItem.GetValueString();
                        break;

                    case ParamWriteResult.ErrorDecimalFormat:
                        MessageBox.Show(My.Resources.Resources.DecimalFormatError, My.Resources.Resources.MessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        m_textBox.Text = m_lvItem.GetValueString();
                        break;

                    case ParamWriteResult.ErrorStringFormat:
                        String s;
                        
                        // The limit is two characters per address. For example, an AddressCount of
                        // 8 gives a limit of 16 characters. The cast assumes this result only
                        // comes from K3ParameterString.
                        s = (((K3ParameterString)m_lvItem.K3Param).AddressCount * 2).ToString();
                        s = My.Resources.Resources.StringLenError + " " + s + " " + My.Resources.Resources.CharText;
                        MessageBox.Show(s, My.Resources.Resources.MessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        m_textBox.Text = m_lvItem.GetValueString();
                        break;

                    case ParamWriteResult.LessThanMin:
                        MessageBox.Show(My.Resources.Resources.OutOfRangeLower + " (" + m_lvItem.K3Param.MinValueStr + ")", My.Resources.Resources.MessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        m_textBox.Text = m_lvItem.GetValueString();
                        break;

                    case ParamWriteResult.MoreThanMax:
                        MessageBox.Show(My.Resources.Resources.OutOfRangeHigher + " (" + m_lvItem.K3Param.MaxValueString + ")", My.Resources.Resources.MessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        m_textBox.Text = m_lvItem.GetValueString();
                        break;

                    case ParamWriteResult.ErrorFloatStrFormat:
                        MessageBox.Show(My.Resources.Resources.MoreThanZero, My.Resources.Resources.MessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        m_textBox.Text = m_lvItem.GetValueString();
                        break;

                    // Any other result leaves the entered text and the editor as they are.
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Process key down event from the text box. Enter key will update the focused parameter
        /// </summary>
        /// <param name="sender">Parent class object that triggers this event to happen</param>
        /// <param name="e">A structure containing the relevant information associated with the event.</param>
        public void m_textBox_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                ProcessTextBox();
            }
        }

        /// <summary>
        /// Process lose of focus from the text box. It will update the focused parameter
        /// </summary>
        /// <param name="sender">Parent class object that triggers this event to happen</param>
        /// <param name="e">A structure containing the relevant information associated with the event.</param>
        public void m_textBox_Leave(object sender, EventArgs e)
        {
            // Losing focus commits the same way Enter does. If the value is rejected, the box
            // stays visible with the old value.
            ProcessTextBox();
        }

        /// <summary>
        /// Initialize combo box in list view to allow user to select a particular value
        /// </summary>
        private void InitComboBox()
        {
            Point comboBoxLoc;
            Rectangle subItemBounds;
            List<String> enumList;

            subItemBounds = m_lvItem.SubItems[2].Bounds;
            comboBoxLoc = new Point(Left + subItemBounds.X, Top + m_lvItem.Bounds.Y);
            // Items are cleared because the same combo box is reused for every enum parameter.
            m_comboBox.Items.Clear();
            m_comboBox.Width = valueHeader.Width;
            m_comboBox.Height = m_lvItem.SubItems[1].Bounds.Height;
            m_comboBox.Location = comboBoxLoc;
            enumList = new List<String>();
            ((K3ParameterEnum)m_lvItem.K3Param).GetComboBoxList(enumList);
            for (int i = 0; i < enumList.Count; i++)
            {
                m_comboBox.Items.Add((object)enumList[i]);
            }
            // Setting SelectedIndex here raises SelectedIndexChanged. The handler sees that it
            // equals the parameter's own index and returns without writing.
            m_comboBox.SelectedIndex = ((K3ParameterEnum)m_lvItem.K3Param).SelectIndex;
            m_comboBox.BringToFront();
            m_comboBox.Focus();
            m_comboBox.Visible = true;
        }

        /// <summary>
        /// Process selected index when a new selection is made on the combo box.
        /// It will update the enum of the associated parameter.
        /// </summary>
        /// <param name="sender">Parent class object that triggers this event to happen</param>
        /// <param name="e">A structure containing the relevant information associated with the event.</param>
        public void m_comboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            K3ParameterEnum control;

            if (m_lvItem != null)
            {
                control = ((K3ParameterEnum)m_lvItem.K3Param);
                // This skips a write when the selection matches the parameter, including the one
                // made in InitComboBox.
                if (control.SelectIndex == m_comboBox.SelectedIndex)
                {
                    return;
                }

                // The displayed value string is updated only if the drive write succeeds.
                // Otherwise the cell keeps its old text.
                if (m_lvItem.K3Param.WriteParamValue(m_comboBox.SelectedIndex))
                {
                    m_lvItem.SetValueString(m_comboBox.Text);
                }
            }
        }

        /// <summary>
        /// Hide text and/or combo box from list view
        /// </summary>
        private void HiddenControls()
        {
            m_textBox.Visible = false;
            m_comboBox.Visible = false;
        }

        /// <summary>
        /// Process mouse down event to distinguish parameter value column selection.  From here
        /// the text or combo box will be displayed to allow users to modify parameter's value.
        /// </summary>
        /// <param name="sender">Parent class object that triggers this event to happen</param>
        /// <param name="e">A structure containing the relevant information associated with the event.</param>
        private void processControl(object sender, MouseEventArgs e)
        {
            // Read-only control will disable text box to pop up
            if (m_lvItem.K3Param == null)
            {
                HiddenControls();
                return;
            }
            else if (m_lvItem.K3Param.AccessCtrlType == ParamAccessType.ReadOnly)
            {
                HiddenControls();
                return;
            }

            // Decide whether value column been selected
            if ((e.X > m_lvItem.SubItems[2].Bounds.X) && (e.X < m_lvItem.SubItems[3].Bounds.X))
            {
                HiddenControls();
                if (m_lvItem.ControlType == K3ControlType.Text)
                {
                    // Types are compared exactly, so a subclass of these types gets RatioType.
                    // Only K3ParameterFloat gets FloatType.
                    if ((m_lvItem.K3Param.GetType() == typeof(K3ParameterString)) || (m_lvItem.K3Param.GetType() == typeof(K3ParameterStringFloat)))
                    {
                        m_textBox.TextBoxType = K3TextBoxType.StringType;
                    }
                    else if (m_lvItem.K3Param.GetType() == typeof(K3ParameterFloat))
                    {
                        m_textBox.TextBoxType = K3TextBoxType.FloatType;
                    }
                    else
                    {
                        // Every other text parameter type is edited as a ratio.
                        m_textBox.TextBoxType = K3TextBoxType.RatioType;
                    }
                    InitTextBox();
                }
                else
                {
                    // Any control type other than Text is treated as an enum, and InitComboBox
                    // casts to K3ParameterEnum.
                    InitComboBox();
                }
            }
            else
            {
                // A click outside the value column ends the edit and forgets the row.
                HiddenControls();
                m_lvItem = null;
            }
        }

        public void K3ListView_ColumnClick(object sender, ColumnClickEventArgs e)
        {
            if (m_isStatusList)
            {
                ParentPage.ProcessParamListView(null, null);
            }
            else
            {
                // A header click on an editable list closes any open editor.
                m_lvItem = null;
                HiddenControls();
            }
        }

        public void K3ListView_MouseDown(object sender, MouseEventArgs e)
        {
            // Don't allow focus changse in K3 top status list view
            if (m_isStatusList)
            {
                ParentPage.ProcessParamListView(null, null);
            }
            else
            {
                // No row was being edited. A new edit opens only if no editor is still visible.
                // Otherwise this click just closes the editor.
                if (m_lvItem == null)
                {
                    m_lvItem = (K3ListViewItem)this.GetItemAt(e.X, e.Y);
                    if ((m_lvItem != null) && !m_textBox.Visible && !m_comboBox.Visible)
                    {
                        processControl(sender, e);
                    }
                    else
                    {
                        m_lvItem = null;
                        HiddenControls();
                    }
                }
                else if (m_lvItem != GetItemAt(e.X, e.Y))
                {
                    m_lvItem = (K3ListViewItem)this.GetItemAt(e.X, e.Y);
                    if (m_lvItem != null)
                    {
                        processControl(sender, e);
                    }
                    else
                    {
                        m_lvItem = null;
                        HiddenControls();
                    }
                }
                else
                {
                    // The same row was clicked again, so its hit position is rechecked.
                    processControl(sender, e);
                }
            }
        }

        /// <summary>
        /// Process mouse-up event to highlight text
        /// </summary>
        /// <param name="sender">Parent class object that triggers this event to happen</param>
        /// <param name="e">A structure containing the relevant information associated with the event.</param>
        private void K3ListView_MouseUp(object sender, MouseEventArgs e)
        {
            // After the mouse is released, focus returns to the text box and its text is selected
            // so typing replaces it.
            if (m_textBox.Visible)
            {
                m_textBox.Focus();
                m_textBox.SelectAll();
            }
        }

        /// <summary>
        /// Process the event if user clicked on the expand/collapse symbol in the group and subgroup
        /// parameters.
        /// </summary>
        /// <param name="item">A particular group parameter holder to this list view</param>
        private void ProcessExpandCollapse(K3ListViewItem item)
        {
            // this cannot be passed by ref, so a local copy is passed instead.
            K3ListView listView = this;

            ((K3ParameterGroup)item.K3Param).ProcessExpandCollapse(ref listView);
        }

        /// <summary>
        /// Process double click event to select and process group and subgroup parameters
        /// </summary>
        /// <param name="sender">Parent class object that triggers this event to happen</param>
        /// <param name="e">A structure containing the relevant information associated with the event.</param>
        private void K3ListView_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // A double-click also replaces m_lvItem, so the row under the cursor becomes the
            // current row even when it is not a group.
            m_lvItem = (K3ListViewItem)this.GetItemAt(e.X, e.Y);
            if ((m_lvItem != null) && m_lvItem.IsGroup)
            {
                ProcessExpandCollapse(m_lvItem);
            }

        }

        public void SetListViewName(string name)
        {
            m_parameterHeader.Text = name;
        }
        
        private void InitializeComponent()
        {
            this.m_groupSymbHeader = new System.Windows.Forms.ColumnHeader();
            this.m_parameterHeader = new System.Windows.Forms.ColumnHeader();
            this.valueHeader = new System.Windows.Forms.ColumnHeader();
            this.unitsHeader = new System.Windows.Forms.ColumnHeader();
            this.m_comboBox = new System.Windows.Forms.ComboBox();
            this.m_textBox = new Kinetix3_Configuration_Wizard.K3TextBox();
            this.SuspendLayout();
            // 
            // m_groupSymbHeader
            // 
            this.m_groupSymbHeader.Width = 20;
            // 
            // m_parameterHeader
            // 
            this.m_parameterHeader.Width = 190;
            // 
            // valueHeader
            // 
            this.valueHeader.Width = 190;
            // 
            // unitsHeader
            // 
            this.unitsHeader.Width = 150;
            // 
            // m_comboBox
            // 
            this.m_comboBox.DropDownHeight = 400;
            this.m_comboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_comboBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.m_comboBox.FormattingEnabled = true;
            this.m_comboBox.IntegralHeight = false;
            this.m_comboBox.Location = new System.Drawing.Point(242, 188);
            this.m_comboBox.Name = "m_comboBox";
            this.m_comboBox.Size = new System.Drawing.Size(2, 21);
            this.m_comboBox.TabIndex = 1;
            this.m_comboBox.Visible = false;
            this.m_comboBox.SelectedIndexChanged += new System.EventHandler(this.m_comboBox_SelectedIndexChanged);
            // 
            // m_textBox
            // 
            this.m_textBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.m_textBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.m_textBox.Location = new System.Drawing.Point(242, 188);
            this.m_textBox.Name = "m_textBox";
            this.m_textBox.Size = new System.Drawing.Size(2, 16);
            this.m_textBox.TabIndex = 0;
            this.m_textBox.Visible = false;
            this.m_textBox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.m_textBox_KeyDown);
            this.m_textBox.Leave += new System.EventHandler(this.m_textBox_Leave);
            // 
            // K3ListView
            // 
            this.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.m_groupSymbHeader,
            this.m_parameterHeader,
            this.valueHeader,
            this.unitsHeader});
            this.Controls.Add(this.m_textBox);
            this.Controls.Add(this.m_comboBox);
            this.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(134)));
            this.FullRowSelect = true;
            this.GridLines = true;
            this.HideSelection = false;
            this.MultiSelect = false;
            this.ShowItemToolTips = true;
            this.View = System.Windows.Forms.View.Details;
            this.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.K3ListView_ColumnClick);
            this.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.K3ListView_MouseDoubleClick);
            this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.K3ListView_MouseDown);
            this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.K3ListView_MouseUp);
            this.ResumeLayout(false);
            this.PerformLayout();

        }


        //
        // Structures
        //
        private struct NMHDR
        {
            /// <summary>
            /// The field order must match the native NMHDR for marshalling.
            /// </summary>
            public IntPtr hwndFrom;
            public int idFrom;
            public int code;
        }

        private class HeaderControl : NativeWindow 
        {
            private K3ListView parentListView;

            [DllImport("User32.dll", CharSet=CharSet.Auto, SetLastError=true)]
            public static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);

            public HeaderControl(K3ListView m) 
            {
                IntPtr hdr;

                parentListView = m;
                // 4127 is LVM_GETHEADER, which returns the list view's header control handle.
                // AssignHandle subclasses that header so its messages pass through the WndProc
                // below. This needs m.Handle to exist already, which is why it runs from
                // OnCreateControl.
                hdr = HeaderControl.SendMessage(m.Handle, 4127, IntPtr.Zero, IntPtr.Zero);
                this.AssignHandle(hdr);
            }

            protected override void WndProc(ref Message message)
            {
                bool callBase;

                callBase = true;
                switch (message.Msg)
                {
                    // 32 is WM_SETCURSOR and 515 is WM_LBUTTONDBLCLK. Marking them handled with a
                    // result of 1, without calling base, keeps the header from showing the resize
                    // cursor and from auto-sizing a column when a divider is double-clicked.
                    case 32:
                    case 515:
                        message.Result = (IntPtr)1;
                        callBase = false;
                        break;
                }
                if (callBase)
                {
                    base.WndProc(ref message);
                }
            }
        }
        
    }
}
