using System;
using System.Windows.Forms;

namespace SylaTec
{
	public partial class CollapsibleParameterHolder: System.Windows.Forms.UserControl, IParameterControl
	{

		//UserControl overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CollapsibleParameterHolder));
			this.textBox1 = new System.Windows.Forms.TextBox();
			this.ButtonExpand = new System.Windows.Forms.Button();
			this.ButtonApply = new System.Windows.Forms.Button();
			this.ButtonCancel = new System.Windows.Forms.Button();
			this.GroupBox1 = new System.Windows.Forms.GroupBox();
			this.GroupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// textBox1
			// 
			this.textBox1.BackColor = System.Drawing.SystemColors.Control;
			resources.ApplyResources(this.textBox1, "textBox1");
			this.textBox1.Name = "textBox1";
			this.textBox1.ReadOnly = true;
            this.textBox1.Click+=new EventHandler (ButtonExpand_Click);
			// 
			// ButtonExpand
			// 
			resources.ApplyResources(this.ButtonExpand, "ButtonExpand");
			this.ButtonExpand.Name = "ButtonExpand";
			this.ButtonExpand.UseVisualStyleBackColor = true;
            this.ButtonExpand.Click+=new EventHandler (ButtonExpand_Click);
			// 
			// ButtonApply
			// 
			resources.ApplyResources(this.ButtonApply, "ButtonApply");
			this.ButtonApply.Name = "ButtonApply";
			this.ButtonApply.UseVisualStyleBackColor = true;
            this.ButtonApply.Click+=new EventHandler (ButtonApply_Click);
			// 
			// ButtonCancel
			// 
			resources.ApplyResources(this.ButtonCancel, "ButtonCancel");
			this.ButtonCancel.Name = "ButtonCancel";
			this.ButtonCancel.UseVisualStyleBackColor = true;
            this.ButtonCancel.Click+=new EventHandler (ButtonCancel_Click);
			// 
			// GroupBox1
			// 
			resources.ApplyResources(this.GroupBox1, "GroupBox1");
			this.GroupBox1.BackColor = System.Drawing.SystemColors.Control;
			this.GroupBox1.Controls.Add(this.ButtonApply);
			this.GroupBox1.Controls.Add(this.ButtonCancel);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.TabStop = false;
			// 
			// CollapsibleParameterHolder
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.ButtonExpand);
			this.Controls.Add(this.textBox1);
			this.Name = "CollapsibleParameterHolder";
			this.GroupBox1.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		private System.Windows.Forms.Button ButtonExpand;
		private System.Windows.Forms.TextBox textBox1;
		private System.Windows.Forms.Button ButtonApply;
		private System.Windows.Forms.Button ButtonCancel;
		protected GroupBox GroupBox1;

	}


}
