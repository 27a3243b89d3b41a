using System;
using System.Drawing;
using System.Windows.Forms;

namespace PF755_PCAMWizard.PF755_CamPage
{
    partial class PF755_Cam_Page
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        internal Label TitleLabel;
        private DataGridView dataGridView1;
        private Label MasterLabel;
        private DataGridViewTextBoxColumn Index;
        private DataGridViewTextBoxColumn Master;
        private DataGridViewTextBoxColumn Slave;
        private DataGridViewComboBoxColumn Type;
        private Label PositionLabel;
        private Label VelocityLabel;
        private Label AccelerationLabel;
        private Label JerkLabel;
        private TextBox MasterTextBox;
        private TextBox PositionTextBox;
        private TextBox VelocityTextBox;
        private TextBox AccelerationTextBox;
        private TextBox JerkTextBox;
        private SylaTec.ChartControl Cam1ChartControl;
        private Button AddPointButton;
        private Button ShowPositionButton;
        private Button UndoButton;
        private Button RedoButton;
        private Button ZoomButton;
        private Button ShowVelocityButton;
        private Button ShowAccelerationButton;
        private Button ShowJerkButton;
        private Button TileButton;
        private Button LinearButton;
        private Button CubicButton;
        private SylaTec.ParameterDescUnits EndPointDescUnits;
        private SylaTec.ParameterTextBox EndPointTextBox;
        private SylaTec.ParameterDescUnits BeginSlopeDescUnits;
        private SylaTec.ParameterTextBox BeginSlopeTextBox;
        private SylaTec.ParameterDescUnits EndSlopeDescUnits;
        private SylaTec.ParameterTextBox EndSlopeTextBox;
        private Label EnableAuxCamLabel;

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF755_Cam_Page));
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            DataGridViewCellStyle dataGridViewCellStyle2 = new DataGridViewCellStyle();
            TitleLabel = new Label();
            dataGridView1 = new DataGridView();
            Index = new DataGridViewTextBoxColumn();
            Master = new DataGridViewTextBoxColumn();
            Slave = new DataGridViewTextBoxColumn();
            Type = new DataGridViewComboBoxColumn();
            MasterLabel = new Label();
            PositionLabel = new Label();
            VelocityLabel = new Label();
            AccelerationLabel = new Label();
            JerkLabel = new Label();
            MasterTextBox = new TextBox();
            PositionTextBox = new TextBox();
            VelocityTextBox = new TextBox();
            AccelerationTextBox = new TextBox();
            JerkTextBox = new TextBox();
            Cam1ChartControl = new SylaTec.ChartControl();
            AddPointButton = new Button();
            ShowPositionButton = new Button();
            UndoButton = new Button();
            RedoButton = new Button();
            ZoomButton = new Button();
            ShowVelocityButton = new Button();
            ShowAccelerationButton = new Button();
            ShowJerkButton = new Button();
            TileButton = new Button();
            LinearButton = new Button();
            CubicButton = new Button();
            EndPointDescUnits = new SylaTec.ParameterDescUnits();
            EndPointTextBox = new SylaTec.ParameterTextBox();
            BeginSlopeDescUnits = new SylaTec.ParameterDescUnits();
            BeginSlopeTextBox = new SylaTec.ParameterTextBox();
            EndSlopeDescUnits = new SylaTec.ParameterDescUnits();
            EndSlopeTextBox = new SylaTec.ParameterTextBox();
            EnableAuxCamLabel = new Label();
            ((System.ComponentModel.ISupportInitialize)(dataGridView1)).BeginInit();
            EndPointDescUnits.SuspendLayout();
            BeginSlopeDescUnits.SuspendLayout();
            EndSlopeDescUnits.SuspendLayout();
            SuspendLayout();
            // 
            // TitleLabel
            // 
            resources.ApplyResources(TitleLabel, "TitleLabel");
            TitleLabel.Name = "TitleLabel";
            // 
            // dataGridView1
            // 
            dataGridView1.AllowUserToAddRows = false;
            dataGridView1.AllowUserToDeleteRows = false;
            resources.ApplyResources(dataGridView1, "dataGridView1");
            dataGridView1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridView1.Columns.AddRange(new DataGridViewColumn[] { Index, Master, Slave, Type });
            dataGridView1.Name = "dataGridView1";
            dataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleRight;
            dataGridViewCellStyle1.BackColor = SystemColors.Control;
            dataGridViewCellStyle1.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            dataGridViewCellStyle1.ForeColor = SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = DataGridViewTriState.True;
            dataGridView1.RowHeadersDefaultCellStyle = dataGridViewCellStyle1;
            dataGridView1.RowHeadersVisible = false;
            dataGridView1.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            dataGridView1.RowTemplate.Resizable = DataGridViewTriState.False;
            dataGridView1.CellEndEdit += new DataGridViewCellEventHandler(DataGridView1_CellEndEdit);
            dataGridView1.CellEnter += new DataGridViewCellEventHandler(dataGridView1_CellEnter);
            dataGridView1.CellContentClick += new DataGridViewCellEventHandler(dataGridView1_CellContentClick);
            // 
            // Index
            // 
            dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle2.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, 0);
            Index.DefaultCellStyle = dataGridViewCellStyle2;
            resources.ApplyResources(Index, "Index");
            Index.Name = "Index";
            Index.ReadOnly = true;
            Index.Resizable = DataGridViewTriState.False;
            Index.SortMode = DataGridViewColumnSortMode.NotSortable;
            // 
            // Master
            // 
            resources.ApplyResources(Master, "Master");
            Master.Name = "Master";
            Master.SortMode = DataGridViewColumnSortMode.NotSortable;
            // 
            // Slave
            // 
            resources.ApplyResources(Slave, "Slave");
            Slave.Name = "Slave";
            Slave.SortMode = DataGridViewColumnSortMode.NotSortable;
            // 
            // Type
            // 
            resources.ApplyResources(Type, "Type");
            Type.Items.AddRange(new object[] { "Linear", "Cubic" });
            Type.Name = "Type";
            Type.Resizable = DataGridViewTriState.True;
            // 
            // MasterLabel
            // 
            resources.ApplyResources(MasterLabel, "MasterLabel");
            MasterLabel.Name = "MasterLabel";
            // 
            // PositionLabel
            // 
            resources.ApplyResources(PositionLabel, "PositionLabel");
            PositionLabel.ForeColor = Color.Blue;
            PositionLabel.Name = "PositionLabel";
            // 
            // VelocityLabel
            // 
            resources.ApplyResources(VelocityLabel, "VelocityLabel");
            VelocityLabel.ForeColor = Color.Red;
            VelocityLabel.Name = "VelocityLabel";
            // 
            // AccelerationLabel
            // 
            resources.ApplyResources(AccelerationLabel, "AccelerationLabel");
            AccelerationLabel.ForeColor = Color.Green;
            AccelerationLabel.Name = "AccelerationLabel";
            // 
            // JerkLabel
            // 
            resources.ApplyResources(JerkLabel, "JerkLabel");
            JerkLabel.ForeColor = Color.Maroon;
            JerkLabel.Name = "JerkLabel";
            // 
            // MasterTextBox
            // 
            resources.ApplyResources(MasterTextBox, "MasterTextBox");
            MasterTextBox.BackColor = SystemColors.Control;
            MasterTextBox.Name = "MasterTextBox";
            // 
            // PositionTextBox
            // 
            resources.ApplyResources(PositionTextBox, "PositionTextBox");
            PositionTextBox.BackColor = SystemColors.Control;
            PositionTextBox.Name = "PositionTextBox";
            // 
            // VelocityTextBox
            // 
            resources.ApplyResources(VelocityTextBox, "VelocityTextBox");
            VelocityTextBox.BackColor = SystemColors.Control;
            VelocityTextBox.Name = "VelocityTextBox";
            // 
            // AccelerationTextBox
            // 
            resources.ApplyResources(AccelerationTextBox, "AccelerationTextBox");
            AccelerationTextBox.BackColor = SystemColors.Control;
            AccelerationTextBox.Name = "AccelerationTextBox";
            // 
            // JerkTextBox
            // 
            resources.ApplyResources(JerkTextBox, "JerkTextBox");
            JerkTextBox.BackColor = SystemColors.Control;
            JerkTextBox.Name = "JerkTextBox";
            // 
            // Cam1ChartControl
            // 
            resources.ApplyResources(Cam1ChartControl, "Cam1ChartControl");
            Cam1ChartControl.BackColor = SystemColors.Control;
            Cam1ChartControl.Name = "Cam1ChartControl";
            Cam1ChartControl.Show_GraphScale = false;
            Cam1ChartControl.Show_hScrollBar = true;
            Cam1ChartControl.Show_vScrollBar = true;
            Cam1ChartControl.Show_ZoomTrackBar = false;
            Cam1ChartControl.Tiled = false;
            // 
            // AddPointButton
            // 
            resources.ApplyResources(AddPointButton, "AddPointButton");
            AddPointButton.Name = "AddPointButton";
            AddPointButton.UseVisualStyleBackColor = true;
            AddPointButton.Click += new EventHandler(AddPointButton_Click);
            // 
            // ShowPositionButton
            // 
            ShowPositionButton.Image = My.Resources.Resources.Bitmap1;
            resources.ApplyResources(ShowPositionButton, "ShowPositionButton");
            ShowPositionButton.Name = "ShowPositionButton";
            ShowPositionButton.UseVisualStyleBackColor = true;
            ShowPositionButton.Click += new EventHandler(ShowPositionButton_Click);
            // 
            // UndoButton
            // 
            resources.ApplyResources(UndoButton, "UndoButton");
            UndoButton.Name = "UndoButton";
            UndoButton.UseVisualStyleBackColor = true;
            UndoButton.Click += new EventHandler(UndoButton_Click);
            // 
            // RedoButton
            // 
            resources.ApplyResources(RedoButton, "RedoButton");
            RedoButton.Name = "RedoButton";
            RedoButton.UseVisualStyleBackColor = true;
            RedoButton.Click += new EventHandler(RedoButton_Click);
            // 
            // ZoomButton
            // 
            resources.ApplyResources(ZoomButton, "ZoomButton");
            ZoomButton.Name = "ZoomButton";
            ZoomButton.UseVisualStyleBackColor = true;
            ZoomButton.Click += new EventHandler(ZoomButton_Click);
            // 
            // ShowVelocityButton
            // 
            ShowVelocityButton.Image = My.Resources.Resources.Bitmap2;
            resources.ApplyResources(ShowVelocityButton, "ShowVelocityButton");
            ShowVelocityButton.Name = "ShowVelocityButton";
            ShowVelocityButton.UseVisualStyleBackColor = true;
            ShowVelocityButton.Click += new EventHandler(ShowVelocityButton_Click);
            // 
            // ShowAccelerationButton
            // 
            ShowAccelerationButton.Image = My.Resources.Resources.Bitmap3;
            resources.ApplyResources(ShowAccelerationButton, "ShowAccelerationButton");
            ShowAccelerationButton.Name = "ShowAccelerationButton";
            ShowAccelerationButton.UseVisualStyleBackColor = true;
            ShowAccelerationButton.Click += new EventHandler(ShowAccelerationButton_Click);
            // 
            // ShowJerkButton
            // 
            ShowJerkButton.Image = My.Resources.Resources.Bitmap4;
            resources.ApplyResources(ShowJerkButton, "ShowJerkButton");
            ShowJerkButton.Name = "ShowJerkButton";
            ShowJerkButton.UseVisualStyleBackColor = true;
            ShowJerkButton.Click += new EventHandler(ShowJerkButton_Click);
            // 
            // TileButton
            // 
            resources.ApplyResources(TileButton, "TileButton");
            TileButton.Name = "TileButton";
            TileButton.UseVisualStyleBackColor = true;
            TileButton.Click += new EventHandler(TileButton_Click);
            // 
            // LinearButton
            // 
            resources.ApplyResources(LinearButton, "LinearButton");
            LinearButton.Name = "LinearButton";
            LinearButton.UseVisualStyleBackColor = true;
            LinearButton.Click += new EventHandler(LinearButton_Click);
            // 
            // CubicButton
            // 
            resources.ApplyResources(CubicButton, "CubicButton");
            CubicButton.Name = "CubicButton";
            CubicButton.UseVisualStyleBackColor = true;
            CubicButton.Click += new EventHandler(CubicButton_Click);
            // 
            // EndPointDescUnits
            // 
            resources.ApplyResources(EndPointDescUnits, "EndPointDescUnits");
            EndPointDescUnits.Controls.Add(EndPointTextBox);
            EndPointDescUnits.Name = "EndPointDescUnits";
            // 
            // EndPointTextBox
            // 
            EndPointTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(EndPointTextBox, "EndPointTextBox");
            EndPointTextBox.Name = "EndPointTextBox";
            EndPointTextBox.OverrideParameterBounds = false;
            EndPointTextBox.ParameterID = new ParameterID(0, 1405, ParameterType.RealParameter);
            EndPointTextBox.ParameterNumber = 1405;
            EndPointTextBox.PortNumber = 0;
            EndPointTextBox.UserEngMaxValue = "0";
            EndPointTextBox.UserEngMinValue = "0";
            EndPointTextBox.UserInternalMaxValue = 0;
            EndPointTextBox.UserInternalMinValue = 0;
            // 
            // BeginSlopeDescUnits
            // 
            resources.ApplyResources(BeginSlopeDescUnits, "BeginSlopeDescUnits");
            BeginSlopeDescUnits.Controls.Add(BeginSlopeTextBox);
            BeginSlopeDescUnits.Name = "BeginSlopeDescUnits";
            // 
            // BeginSlopeTextBox
            // 
            BeginSlopeTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(BeginSlopeTextBox, "BeginSlopeTextBox");
            BeginSlopeTextBox.Name = "BeginSlopeTextBox";
            BeginSlopeTextBox.OverrideParameterBounds = false;
            BeginSlopeTextBox.ParameterID = new ParameterID(0, 1403, ParameterType.RealParameter);
            BeginSlopeTextBox.ParameterNumber = 1403;
            BeginSlopeTextBox.PortNumber = 0;
            BeginSlopeTextBox.UserEngMaxValue = "0";
            BeginSlopeTextBox.UserEngMinValue = "0";
            BeginSlopeTextBox.UserInternalMaxValue = 0;
            BeginSlopeTextBox.UserInternalMinValue = 0;
            // 
            // EndSlopeDescUnits
            // 
            resources.ApplyResources(EndSlopeDescUnits, "EndSlopeDescUnits");
            EndSlopeDescUnits.Controls.Add(EndSlopeTextBox);
            EndSlopeDescUnits.Name = "EndSlopeDescUnits";
            // 
            // EndSlopeTextBox
            // 
            EndSlopeTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(EndSlopeTextBox, "EndSlopeTextBox");
            EndSlopeTextBox.Name = "EndSlopeTextBox";
            EndSlopeTextBox.OverrideParameterBounds = false;
            EndSlopeTextBox.ParameterID = new ParameterID(0, 1404, ParameterType.RealParameter);
            EndSlopeTextBox.ParameterNumber = 1404;
            EndSlopeTextBox.PortNumber = 0;
            EndSlopeTextBox.UserEngMaxValue = "0";
            EndSlopeTextBox.UserEngMinValue = "0";
            EndSlopeTextBox.UserInternalMaxValue = 0;
            EndSlopeTextBox.UserInternalMinValue = 0;
            EndSlopeTextBox.TextChanged += new EventHandler(EndSlopeTextBox_TextChanged);
            // 
            // EnableAuxCamLabel
            // 
            resources.ApplyResources(EnableAuxCamLabel, "EnableAuxCamLabel");
            EnableAuxCamLabel.BorderStyle = BorderStyle.FixedSingle;
            EnableAuxCamLabel.Name = "EnableAuxCamLabel";
            // 
            // PF755_Cam_Page
            // 
            Controls.Add(EnableAuxCamLabel);
            Controls.Add(EndSlopeDescUnits);
            Controls.Add(BeginSlopeDescUnits);
            Controls.Add(EndPointDescUnits);
            Controls.Add(CubicButton);
            Controls.Add(LinearButton);
            Controls.Add(TileButton);
            Controls.Add(ShowJerkButton);
            Controls.Add(ShowAccelerationButton);
            Controls.Add(ShowVelocityButton);
            Controls.Add(ZoomButton);
            Controls.Add(RedoButton);
            Controls.Add(UndoButton);
            Controls.Add(ShowPositionButton);
            Controls.Add(AddPointButton);
            Controls.Add(JerkTextBox);
            Controls.Add(AccelerationTextBox);
            Controls.Add(VelocityTextBox);
            Controls.Add(PositionTextBox);
            Controls.Add(MasterTextBox);
            Controls.Add(JerkLabel);
            Controls.Add(AccelerationLabel);
            Controls.Add(VelocityLabel);
            Controls.Add(PositionLabel);
            Controls.Add(MasterLabel);
            Controls.Add(dataGridView1);
            Controls.Add(TitleLabel);
            Controls.Add(Cam1ChartControl);
            Name = "PF755_Cam_Page";
            resources.ApplyResources(this, "$this");
            SizeChanged += new EventHandler(PF755_Cam_Page_SizeChanged);
            ((System.ComponentModel.ISupportInitialize)(dataGridView1)).EndInit();
            EndPointDescUnits.ResumeLayout(false);
            EndPointDescUnits.PerformLayout();
            BeginSlopeDescUnits.ResumeLayout(false);
            BeginSlopeDescUnits.PerformLayout();
            EndSlopeDescUnits.ResumeLayout(false);
            EndSlopeDescUnits.PerformLayout();
            ResumeLayout(false);
            PerformLayout();

        }
        #endregion

    }
}
