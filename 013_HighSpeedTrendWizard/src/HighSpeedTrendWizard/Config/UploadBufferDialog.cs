/*
 * A progress dialog that background work drives through SetProgress and KillMe, each handed to the
 * ThreadInvoker captured at construction with a three-second timeout. The loaded and cancelLoad
 * flags cover a close request that arrives before the form has loaded: KillMe2 sets cancelLoad,
 * and OnLoad closes the form once it loads. The Cancel button sets CancelRequested for callers to
 * read.
 */
using ZenmeTro;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Threading;

namespace HighSpeedTrendWizard.Config
{
    public class UploadBufferDialog : Form
    {
        #region Private Objects

        private ThreadInvoker m_mainInvoker;
        bool loaded = false;
        bool cancelLoad = false;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button myCancelButton;
        public System.Windows.Forms.ProgressBar pageLoadProgressBar;

        #endregion Private Objects

        #region Properties

        public bool CancelRequested { get; private set; }

        #endregion Properties

        #region Constructors

        public UploadBufferDialog()
        {
            CancelRequested = false;
            InitializeComponent();
            // Taken from the constructing thread, so later calls are run through the invoker
            // captured here.
            m_mainInvoker = ThreadInvoker.Current;
        }

        #endregion Constructors

        #region private event handlers

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            this.loaded = true;
            // A KillMe that ran before loading could not close the form, so the close happens
            // here.
            if ( this.cancelLoad )
            {
                this.Close();
            }
        }

        private void myCancelButton_Click(object sender, EventArgs e)
        {
            CancelRequested = true;
            myCancelButton.Enabled = false;
            myCancelButton.Text = My.Resources.ConfigResource.Canceling;
        }

        #endregion private event handlers

        #region public methods

        public void SetProgress(double pctDone)
        {
            m_mainInvoker.TryThreadInvoke(new TimeSpan(0,0,3), new Action<double>(SetProgress2), pctDone);
        }

        void SetProgress2(double pctDone)
        {
            // pctDone is a fraction of Maximum (10000): 0.25 gives 2500. It must stay between 0
            // and 1, because ProgressBar rejects a Value outside 0..Maximum.
            pageLoadProgressBar.Value = (int)(pctDone * pageLoadProgressBar.Maximum);
        }

        public void KillMe()
        {
            m_mainInvoker.TryThreadInvoke(new TimeSpan(0, 0, 3), new ThreadStart(KillMe2));
        }

        void KillMe2()
        {
            if ( this.loaded )
            {
                this.Close();
            }
            // Set even after closing, so an unloaded form still closes in OnLoad.
            this.cancelLoad = true;
        }

        #endregion public methods

        #region Windows Form Designer generated code

        protected override void Dispose(bool disposing)
        {
            if ( disposing && ( components != null ) )
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UploadBufferDialog));
            this.myCancelButton = new System.Windows.Forms.Button();
            this.pageLoadProgressBar = new System.Windows.Forms.ProgressBar();
            this.SuspendLayout();
            // 
            // myCancelButton
            // 
            this.myCancelButton.AccessibleDescription = null;
            this.myCancelButton.AccessibleName = null;
            resources.ApplyResources(this.myCancelButton, "myCancelButton");
            this.myCancelButton.BackgroundImage = null;
            this.myCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.myCancelButton.Font = null;
            this.myCancelButton.Name = "myCancelButton";
            this.myCancelButton.Click += new System.EventHandler(this.myCancelButton_Click);
            // 
            // pageLoadProgressBar
            // 
            this.pageLoadProgressBar.AccessibleDescription = null;
            this.pageLoadProgressBar.AccessibleName = null;
            resources.ApplyResources(this.pageLoadProgressBar, "pageLoadProgressBar");
            this.pageLoadProgressBar.BackgroundImage = null;
            this.pageLoadProgressBar.Font = null;
            this.pageLoadProgressBar.Maximum = 10000;
            this.pageLoadProgressBar.Name = "pageLoadProgressBar";
            this.pageLoadProgressBar.Step = 1;
            this.pageLoadProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
            // 
            // UploadBufferDialog
            // 
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = null;
            this.ControlBox = false;
            this.Controls.Add(this.myCancelButton);
            this.Controls.Add(this.pageLoadProgressBar);
            this.Font = null;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Icon = null;
            this.Name = "UploadBufferDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.ResumeLayout(false);
        }

        #endregion Windows Form Designer generated code
    }
}
