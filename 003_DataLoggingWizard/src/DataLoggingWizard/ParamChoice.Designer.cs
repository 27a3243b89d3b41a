namespace DataLoggingWizard
{
    partial class ParamChoice
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ParamChoice));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.m_ScanRadio = new System.Windows.Forms.RadioButton();
            this.m_TimeRadio = new System.Windows.Forms.RadioButton();
            this.label9 = new System.Windows.Forms.Label();
            this.m_ScanTime = new System.Windows.Forms.MaskedTextBox();
            this.label12 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.m_ScanInterval = new System.Windows.Forms.MaskedTextBox();
            this.label11 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.m_ChoiceGrid = new System.Windows.Forms.DataGridView();
            this.CopyToChoiceListButton = new System.Windows.Forms.Button();
            this.RemoveFromChoicesButton = new System.Windows.Forms.Button();
            this.onlineStatus1 = new SylaTec.OnlineStatus();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.openToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.m_ScanSamplesUpDown = new System.Windows.Forms.NumericUpDown();
            this.parameterSelector1 = new SylaTec.ParameterSelector();
            this.Port = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Parameter = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.BitNumber = new System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)(this.m_ChoiceGrid)).BeginInit();
            this.menuStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ScanSamplesUpDown)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.AccessibleDescription = null;
            this.groupBox1.AccessibleName = null;
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.BackgroundImage = null;
            this.groupBox1.Font = null;
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // m_ScanRadio
            // 
            this.m_ScanRadio.AccessibleDescription = null;
            this.m_ScanRadio.AccessibleName = null;
            resources.ApplyResources(this.m_ScanRadio, "m_ScanRadio");
            this.m_ScanRadio.BackgroundImage = null;
            this.m_ScanRadio.Name = "m_ScanRadio";
            this.m_ScanRadio.UseVisualStyleBackColor = true;
            this.m_ScanRadio.CheckedChanged += new System.EventHandler(this.m_SizeRadio_CheckedChanged);
            // 
            // m_TimeRadio
            // 
            this.m_TimeRadio.AccessibleDescription = null;
            this.m_TimeRadio.AccessibleName = null;
            resources.ApplyResources(this.m_TimeRadio, "m_TimeRadio");
            this.m_TimeRadio.BackgroundImage = null;
            this.m_TimeRadio.Checked = true;
            this.m_TimeRadio.Name = "m_TimeRadio";
            this.m_TimeRadio.TabStop = true;
            this.m_TimeRadio.UseVisualStyleBackColor = true;
            this.m_TimeRadio.CheckedChanged += new System.EventHandler(this.m_SizeRadio_CheckedChanged);
            // 
            // label9
            // 
            this.label9.AccessibleDescription = null;
            this.label9.AccessibleName = null;
            resources.ApplyResources(this.label9, "label9");
            this.label9.Name = "label9";
            // 
            // m_ScanTime
            // 
            this.m_ScanTime.AccessibleDescription = null;
            this.m_ScanTime.AccessibleName = null;
            this.m_ScanTime.AllowPromptAsInput = false;
            resources.ApplyResources(this.m_ScanTime, "m_ScanTime");
            this.m_ScanTime.BackgroundImage = null;
            this.m_ScanTime.Font = null;
            this.m_ScanTime.InsertKeyMode = System.Windows.Forms.InsertKeyMode.Overwrite;
            this.m_ScanTime.Name = "m_ScanTime";
            this.m_ScanTime.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePrompt;
            this.m_ScanTime.Validating += new System.ComponentModel.CancelEventHandler(this.m_Scan_Validating);
            this.m_ScanTime.TextChanged += new System.EventHandler(this.m_Scan_TextChanged);
            // 
            // label12
            // 
            this.label12.AccessibleDescription = null;
            this.label12.AccessibleName = null;
            resources.ApplyResources(this.label12, "label12");
            this.label12.Font = null;
            this.label12.Name = "label12";
            // 
            // label3
            // 
            this.label3.AccessibleDescription = null;
            this.label3.AccessibleName = null;
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // m_ScanInterval
            // 
            this.m_ScanInterval.AccessibleDescription = null;
            this.m_ScanInterval.AccessibleName = null;
            this.m_ScanInterval.AllowPromptAsInput = false;
            resources.ApplyResources(this.m_ScanInterval, "m_ScanInterval");
            this.m_ScanInterval.BackgroundImage = null;
            this.m_ScanInterval.Font = null;
            this.m_ScanInterval.InsertKeyMode = System.Windows.Forms.InsertKeyMode.Overwrite;
            this.m_ScanInterval.Name = "m_ScanInterval";
            this.m_ScanInterval.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePrompt;
            this.m_ScanInterval.ValidatingType = typeof(System.DateTime);
            this.m_ScanInterval.TextChanged += new System.EventHandler(this.m_Scan_TextChanged);
            // 
            // label11
            // 
            this.label11.AccessibleDescription = null;
            this.label11.AccessibleName = null;
            resources.ApplyResources(this.label11, "label11");
            this.label11.Font = null;
            this.label11.Name = "label11";
            // 
            // label5
            // 
            this.label5.AccessibleDescription = null;
            this.label5.AccessibleName = null;
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // m_ChoiceGrid
            // 
            this.m_ChoiceGrid.AccessibleDescription = null;
            this.m_ChoiceGrid.AccessibleName = null;
            this.m_ChoiceGrid.AllowDrop = true;
            this.m_ChoiceGrid.AllowUserToAddRows = false;
            this.m_ChoiceGrid.AllowUserToDeleteRows = false;
            this.m_ChoiceGrid.AllowUserToResizeRows = false;
            resources.ApplyResources(this.m_ChoiceGrid, "m_ChoiceGrid");
            this.m_ChoiceGrid.BackgroundImage = null;
            this.m_ChoiceGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.m_ChoiceGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Port,
            this.Parameter,
            this.BitNumber});
            this.m_ChoiceGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.m_ChoiceGrid.Font = null;
            this.m_ChoiceGrid.MultiSelect = false;
            this.m_ChoiceGrid.Name = "m_ChoiceGrid";
            this.m_ChoiceGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
            this.m_ChoiceGrid.RowHeadersVisible = false;
            this.m_ChoiceGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders;
            this.m_ChoiceGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.m_ChoiceGrid.MouseDown += new System.Windows.Forms.MouseEventHandler(this.m_ChoiceGrid_MouseDown);
            this.m_ChoiceGrid.RowEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.m_ChoiceGrid_RowEnter);
            this.m_ChoiceGrid.MouseMove += new System.Windows.Forms.MouseEventHandler(this.m_ChoiceGrid_MouseMove);
            this.m_ChoiceGrid.Leave += new System.EventHandler(this.m_ChoiceGrid_Leave);
            this.m_ChoiceGrid.MouseUp += new System.Windows.Forms.MouseEventHandler(this.m_ChoiceGrid_MouseUp);
            this.m_ChoiceGrid.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.m_ChoiceGrid_CellEndEdit);
            this.m_ChoiceGrid.DragEnter += new System.Windows.Forms.DragEventHandler(this.m_ChoiceGrid_DragEnter);
            this.m_ChoiceGrid.KeyDown += new System.Windows.Forms.KeyEventHandler(this.m_ChoiceGrid_KeyDown);
            this.m_ChoiceGrid.KeyUp += new System.Windows.Forms.KeyEventHandler(this.m_ChoiceGrid_KeyUp);
            this.m_ChoiceGrid.DragDrop += new System.Windows.Forms.DragEventHandler(this.m_ChoiceGrid_DragDrop);
            // 
            // CopyToChoiceListButton
            // 
            this.CopyToChoiceListButton.AccessibleDescription = null;
            this.CopyToChoiceListButton.AccessibleName = null;
            resources.ApplyResources(this.CopyToChoiceListButton, "CopyToChoiceListButton");
            this.CopyToChoiceListButton.BackgroundImage = null;
            this.CopyToChoiceListButton.Font = null;
            this.CopyToChoiceListButton.Name = "CopyToChoiceListButton";
            this.CopyToChoiceListButton.UseVisualStyleBackColor = true;
            this.CopyToChoiceListButton.Click += new System.EventHandler(this.CopyToChoiceListButton_Click);
            this.CopyToChoiceListButton.EnabledChanged += new System.EventHandler(this.CopyToChoiceListButton_EnabledChanged);
            // 
            // RemoveFromChoicesButton
            // 
            this.RemoveFromChoicesButton.AccessibleDescription = null;
            this.RemoveFromChoicesButton.AccessibleName = null;
            resources.ApplyResources(this.RemoveFromChoicesButton, "RemoveFromChoicesButton");
            this.RemoveFromChoicesButton.BackgroundImage = null;
            this.RemoveFromChoicesButton.Font = null;
            this.RemoveFromChoicesButton.Name = "RemoveFromChoicesButton";
            this.RemoveFromChoicesButton.UseVisualStyleBackColor = true;
            this.RemoveFromChoicesButton.Click += new System.EventHandler(this.RemoveFromChoicesButton_Click);
            this.RemoveFromChoicesButton.EnabledChanged += new System.EventHandler(this.RemoveFromChoicesButton_EnabledChanged);
            // 
            // onlineStatus1
            // 
            this.onlineStatus1.AccessibleDescription = null;
            this.onlineStatus1.AccessibleName = null;
            resources.ApplyResources(this.onlineStatus1, "onlineStatus1");
            this.onlineStatus1.BackgroundImage = null;
            this.onlineStatus1.Font = null;
            this.onlineStatus1.Name = "onlineStatus1";
            // 
            // menuStrip1
            // 
            this.menuStrip1.AccessibleDescription = null;
            this.menuStrip1.AccessibleName = null;
            resources.ApplyResources(this.menuStrip1, "menuStrip1");
            this.menuStrip1.BackgroundImage = null;
            this.menuStrip1.Font = null;
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem});
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.AccessibleDescription = null;
            this.fileToolStripMenuItem.AccessibleName = null;
            resources.ApplyResources(this.fileToolStripMenuItem, "fileToolStripMenuItem");
            this.fileToolStripMenuItem.BackgroundImage = null;
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.openToolStripMenuItem,
            this.saveToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.ShortcutKeyDisplayString = null;
            // 
            // openToolStripMenuItem
            // 
            this.openToolStripMenuItem.AccessibleDescription = null;
            this.openToolStripMenuItem.AccessibleName = null;
            resources.ApplyResources(this.openToolStripMenuItem, "openToolStripMenuItem");
            this.openToolStripMenuItem.BackgroundImage = null;
            this.openToolStripMenuItem.Name = "openToolStripMenuItem";
            this.openToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.openToolStripMenuItem.Click += new System.EventHandler(this.openToolStripMenuItem_Click);
            // 
            // saveToolStripMenuItem
            // 
            this.saveToolStripMenuItem.AccessibleDescription = null;
            this.saveToolStripMenuItem.AccessibleName = null;
            resources.ApplyResources(this.saveToolStripMenuItem, "saveToolStripMenuItem");
            this.saveToolStripMenuItem.BackgroundImage = null;
            this.saveToolStripMenuItem.Name = "saveToolStripMenuItem";
            this.saveToolStripMenuItem.ShortcutKeyDisplayString = null;
            this.saveToolStripMenuItem.Click += new System.EventHandler(this.saveToolStripMenuItem_Click);
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.DefaultExt = "dlw";
            resources.ApplyResources(this.openFileDialog1, "openFileDialog1");
            // 
            // saveFileDialog1
            // 
            this.saveFileDialog1.DefaultExt = "dlw";
            this.saveFileDialog1.FileName = "Untitled.dlw";
            resources.ApplyResources(this.saveFileDialog1, "saveFileDialog1");
            // 
            // m_ScanSamplesUpDown
            // 
            this.m_ScanSamplesUpDown.AccessibleDescription = null;
            this.m_ScanSamplesUpDown.AccessibleName = null;
            resources.ApplyResources(this.m_ScanSamplesUpDown, "m_ScanSamplesUpDown");
            this.m_ScanSamplesUpDown.Font = null;
            this.m_ScanSamplesUpDown.Maximum = new decimal(new int[] {
            65000,
            0,
            0,
            0});
            this.m_ScanSamplesUpDown.Name = "m_ScanSamplesUpDown";
            this.m_ScanSamplesUpDown.Validating += new System.ComponentModel.CancelEventHandler(this.m_Scan_Validating);
            // 
            // parameterSelector1
            // 
            this.parameterSelector1.AccessibleDescription = null;
            this.parameterSelector1.AccessibleName = null;
            this.parameterSelector1.AllowDrop = true;
            resources.ApplyResources(this.parameterSelector1, "parameterSelector1");
            this.parameterSelector1.BackgroundImage = null;
            this.parameterSelector1.Font = null;
            this.parameterSelector1.MinimumSize = new System.Drawing.Size(192, 192);
            this.parameterSelector1.Name = "parameterSelector1";
            this.parameterSelector1.OnlyVirtuals = false;
            this.parameterSelector1.DragDrop += new System.Windows.Forms.DragEventHandler(this.parameterSelector1_DragDrop);
            this.parameterSelector1.ListItemDrag += new System.EventHandler<System.Windows.Forms.ItemDragEventArgs>(this.parameterSelector1_ListItemDrag);
            this.parameterSelector1.ListItemActivate += new System.EventHandler<System.EventArgs>(this.parameterSelector1_ListItemActivate);
            this.parameterSelector1.DragEnter += new System.Windows.Forms.DragEventHandler(this.parameterSelector1_DragEnter);
            this.parameterSelector1.SelectedParameterChanged += new System.EventHandler<System.EventArgs>(this.parameterSelector1_SelectedParameterChanged);
            // 
            // Port
            // 
            resources.ApplyResources(this.Port, "Port");
            this.Port.Name = "Port";
            this.Port.ReadOnly = true;
            // 
            // Parameter
            // 
            resources.ApplyResources(this.Parameter, "Parameter");
            this.Parameter.Name = "Parameter";
            this.Parameter.ReadOnly = true;
            this.Parameter.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // BitNumber
            // 
            resources.ApplyResources(this.BitNumber, "BitNumber");
            this.BitNumber.Name = "BitNumber";
            this.BitNumber.ReadOnly = true;
            this.BitNumber.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.BitNumber.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // ParamChoice
            // 
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = null;
            this.Controls.Add(this.parameterSelector1);
            this.Controls.Add(this.m_ScanSamplesUpDown);
            this.Controls.Add(this.onlineStatus1);
            this.Controls.Add(this.RemoveFromChoicesButton);
            this.Controls.Add(this.CopyToChoiceListButton);
            this.Controls.Add(this.m_ChoiceGrid);
            this.Controls.Add(this.m_ScanRadio);
            this.Controls.Add(this.m_TimeRadio);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.m_ScanTime);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.label12);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.m_ScanInterval);
            this.Controls.Add(this.label11);
            this.Controls.Add(this.menuStrip1);
            this.Name = "ParamChoice";
            ((System.ComponentModel.ISupportInitialize)(this.m_ChoiceGrid)).EndInit();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ScanSamplesUpDown)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.RadioButton m_ScanRadio;
        private System.Windows.Forms.RadioButton m_TimeRadio;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.MaskedTextBox m_ScanTime;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.MaskedTextBox m_ScanInterval;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Label label5;
        protected System.Windows.Forms.DataGridView m_ChoiceGrid;
        private System.Windows.Forms.Button CopyToChoiceListButton;
        private System.Windows.Forms.Button RemoveFromChoicesButton;
        private SylaTec.OnlineStatus onlineStatus1;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem openToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem saveToolStripMenuItem;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private System.Windows.Forms.NumericUpDown m_ScanSamplesUpDown;
        private SylaTec.ParameterSelector parameterSelector1;
        private System.Windows.Forms.DataGridViewTextBoxColumn Port;
        private System.Windows.Forms.DataGridViewTextBoxColumn Parameter;
        private System.Windows.Forms.DataGridViewTextBoxColumn BitNumber;
    }
}
