using System.ComponentModel;
using System.Windows.Forms;

namespace SylaTec
{
    public partial class Graph
    {
        private IContainer components;

        #region Dispose and Component Creation
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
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
            this.SuspendLayout();
            // 
            // Graph
            // 
            this.BackColor = System.Drawing.Color.White;
            this.Size = new System.Drawing.Size(100, 100);
            this.MouseMove += new MouseEventHandler(Graph_MouseMove);
            this.MouseDown += new MouseEventHandler(Graph_MouseDown);
            this.MouseUp += new MouseEventHandler(Graph_MouseUp);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
