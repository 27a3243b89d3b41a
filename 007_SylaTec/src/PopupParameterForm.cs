/*
 * Hosts parameter controls in a topmost tool window, with Apply and Cancel buttons below them. It
 * keeps the PopupParameterHolder it was built for and exposes it as ParameterFormHolder. Pressing
 * Escape raises CancelRequested for subscribers instead of going through the form's own cancel
 * handling.
 */
using System.Windows.Forms;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Security.Permissions;

namespace SylaTec
{
    [ToolboxItem(false)]
    public class PopupParameterForm : Form, IParameterForm
    {
        /// <summary>
        /// Set once by the constructor and returned as ParameterFormHolder.
        /// </summary>
        private PopupParameterHolder m_Holder;
        private IContainer components = null;
        internal ContainerPanel ControlPanel;
        internal Button ButtonApply;
        internal Button ButtonCancel;
        internal TableLayoutPanel tableLayoutPanel1;

        public event EventHandler CancelRequested;

        protected void OnCancelRequested(EventArgs e)
        {
            if (CancelRequested != null)
            {
                CancelRequested(this, e);
            }
        }

        public PopupParameterForm(PopupParameterHolder holder)
        {
            m_Holder = holder;
            InitializeComponent();
        }

        [UIPermission(SecurityAction.LinkDemand, Window = UIPermissionWindow.AllWindows)]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (keyData.Equals(Keys.Escape))
            {
                this.OnCancelRequested(EventArgs.Empty);
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        public Control ParameterFormHolder
        {
            get { return m_Holder; }
        }

        /// <summary>
        /// The getter is true whenever any right padding is set, while the setter uses only 18 or
        /// 0. Padding is a struct, so it is copied, changed and assigned back, which leaves the
        /// other sides unchanged.
        /// </summary>
        public bool UseRightPadding
        {
            get { return ControlPanel.Padding.Right > 0; }
            set
            {
                if (value)
                {
                    Padding padding = ControlPanel.Padding;
                    padding.Right = 18;
                    ControlPanel.Padding = padding;
                }
                else
                {
                    Padding padding = ControlPanel.Padding;
                    padding.Right = 0;
                    ControlPanel.Padding = padding;
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(PopupParameterForm));
            this.ButtonApply = new Button();
            this.ButtonCancel = new Button();
            this.tableLayoutPanel1 = new TableLayoutPanel();
            this.ControlPanel = new ContainerPanel();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // ButtonApply
            // 
            this.ButtonApply.BackColor = SystemColors.Control;
            resources.ApplyResources(this.ButtonApply, "ButtonApply");
            this.ButtonApply.Name = "ButtonApply";
            this.ButtonApply.UseVisualStyleBackColor = false;
            // 
            // ButtonCancel
            // 
            this.ButtonCancel.BackColor = SystemColors.Control;
            this.ButtonCancel.DialogResult = DialogResult.Cancel;
            resources.ApplyResources(this.ButtonCancel, "ButtonCancel");
            this.ButtonCancel.Name = "ButtonCancel";
            this.ButtonCancel.UseVisualStyleBackColor = false;
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.ControlPanel, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.ButtonCancel, 2, 1);
            this.tableLayoutPanel1.Controls.Add(this.ButtonApply, 1, 1);
            this.tableLayoutPanel1.GrowStyle = TableLayoutPanelGrowStyle.FixedSize;
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // ControlPanel
            // 
            resources.ApplyResources(this.ControlPanel, "ControlPanel");
            this.tableLayoutPanel1.SetColumnSpan(this.ControlPanel, 3);
            this.ControlPanel.MinimumSize = new Size(156, 10);
            this.ControlPanel.Name = "ControlPanel";
            // 
            // PopupParameterForm
            // 
            this.AcceptButton = this.ButtonApply;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoValidate = AutoValidate.EnableAllowFocusChange;
            this.BackColor = SystemColors.Window;
            this.CancelButton = this.ButtonCancel;
            this.ControlBox = false;
            this.Controls.Add(this.tableLayoutPanel1);
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "PopupParameterForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = SizeGripStyle.Hide;
            this.TopMost = true;
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }

    /// <summary>
    /// Adds nothing to Panel; it serves as the type of ControlPanel.
    /// </summary>
    internal class ContainerPanel : Panel
    {
    }
}
