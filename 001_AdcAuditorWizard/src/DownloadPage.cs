/*
 * Writes pending parameter messages to the device on a background thread and reports progress on
 * the page. StartDownload resets the shared state and launches BeginDownload. The worker collects
 * messages per port, then writes them port by port through a clone of FullDA, recording failures
 * and log entries in AdcInfo. Progress and the final page change are posted back through the
 * invoker captured at construction. A shared CancelToken lets the finish button or Dispose stop
 * the run between ports.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using RADrvAPIDT;
using ZenmeTro;

namespace AdcAuditorWizard
{
    public class DownloadPage : SylaTec.WizardPage
    {
        /// <summary>
        /// One port's batch, built in the first pass and written in the second.
        /// </summary>
        private class WriteInfo
        {
            public List<DpiMsg> ToDownload;
            public int Port;
        }
        private AdcAuditorForm m_form;
        /// <summary>
        /// Replaced at each StartDownload, so a cancel from an earlier run does not stop a new one.
        /// The worker, the finish button and Dispose all share it.
        /// </summary>
        private CancelToken m_cancelToken = new CancelToken();
        private int m_totalMsgsWritten;
        private int m_totalMsgsToWrite;
        /// <summary>
        /// Captured when the page is constructed. The worker never touches controls directly and
        /// posts every UI change through this.
        /// </summary>
        private ThreadInvoker m_mainInvoker = ThreadInvoker.Current;

        public DownloadPage()
        {
            InitializeComponent();
        }
        public DownloadPage(AdcAuditorForm form)
            :this()
        {
            m_form = form;
        }

        /// <summary>
        /// Any config problem flagged IsError anywhere marks the run unsuccessful before writing
        /// starts. The break only leaves the inner loop, which is enough because the flag is never
        /// set back to true here.
        /// </summary>
        public void StartDownload(AdcInfo adcInfo)
        {
            m_form.FinishSuccessful = true;
            foreach (var item in m_form.AdcInfo.PortInfo)
            {
                foreach (var err in item.Value.AdcConfigProblems)
                {
                    if (err.IsError)
                    {
                        m_form.FinishSuccessful = false;
                        break;
                    }
                }
            }
            m_form.AdcInfo.FullDA.ClearOnlineCache();
            m_form.ClearCachedParameters();

            m_form.WriteErrorPage.HasEdits = false;

            downloadProgressBar.Value = 0;
            downloadTextLabel.Text = string.Empty;
            m_cancelToken = new CancelToken();
            m_totalMsgsWritten = 0;
            m_totalMsgsToWrite = 0;

            // Failures from an earlier attempt are cleared, so the write-error page sees only this
            // run's failures.
            foreach (var item in adcInfo.PortInfo)
            {
                item.Value.FailedMessages.Clear();
            }

            // The worker copies the UI cultures so resource strings are formatted the same way. It
            // is a background thread, so it does not keep the process alive, and it runs in a
            // single-threaded apartment.
            Thread downloadThread = new Thread(BeginDownload);
            downloadThread.CurrentCulture = Thread.CurrentThread.CurrentCulture;
            downloadThread.CurrentUICulture = Thread.CurrentThread.CurrentUICulture;
            downloadThread.IsBackground = true;
            downloadThread.SetApartmentState(ApartmentState.STA);
            downloadThread.Name = "ADC Download";
            downloadThread.Start(adcInfo);
        }
        /// <summary>
        /// Uses two passes so the total message count is known before the first progress update.
        /// The first pass collects each port's messages, and the second writes them.
        /// </summary>
        private void BeginDownload(object o)
        {
            List<WriteInfo> written = new List<WriteInfo>();
            try
            {
                AdcInfo adcInfo = (AdcInfo)o;
                using (RADrvAPIDT.DeviceAccessAdcDt cloneDt = (RADrvAPIDT.DeviceAccessAdcDt)adcInfo.FullDA.Clone())
                {
                    foreach (AdcPortInfo port in adcInfo.PortInfo.Values)
                    {
                        // Ports that already succeeded are skipped, so a retry from the
                        // write-error page rewrites only ports that failed.
                        if (port.AttemptDownload && !port.DownloadSucceeded)
                        {
                            bool isModularPort, isDpi, isImplicit;
                            cloneDt.GetPortDeviceType(port.PortNumber,out isDpi, out isModularPort, out isImplicit );


                            List<DpiMsg> toDownload = new List<DpiMsg>();
                            // A port can be both modular and implicit, in which case both message
                            // sets are queued.
                            if (isModularPort)
                            {
                                List<DpiMsg> msgsToWrite;
                                cloneDt.GetMessagesToWrite(port.PortNumber, false, out msgsToWrite);
                                toDownload.AddRange(msgsToWrite);
                            }
                            if (isImplicit)
                            {
                                List<DpiMsg> msgsToWrite;
                                cloneDt.GetMessagesToWrite(port.PortNumber, true, out msgsToWrite);
                                toDownload.AddRange(msgsToWrite);

                            }

                            // Implicit ports and port 0 also get one fixed extra message,
                            // addressed to port 0, at the end of their batch.
                            if (isImplicit || port.PortNumber == 0)
                            {
                                toDownload.Add(new DpiMsg()
                                {
                                    Class = 19,
                                    Instance = 0,
                                    Attribute = 3,
                                    Data = new byte[] { 1 },
                                    PortNumber = 0,
                                    VirtualPort = false,
                                    Service = 99,
                                });
                            }



                            written.Add(new WriteInfo
                            {
                                ToDownload = toDownload,
                                Port = port.PortNumber,
                            });
                            m_totalMsgsToWrite += toDownload.Count;
                        }
                    }

                    foreach (WriteInfo w in written)
                    {
                        AdcPortInfo portInfo = adcInfo.PortInfo[w.Port];
                        // Cancellation is checked only between ports. The current port is marked
                        // not succeeded and the rest are not attempted.
                        if (m_cancelToken.IsCancelled)
                        {
                            portInfo.DownloadSucceeded = false;
                            m_form.FinishSuccessful = false;
                            break;
                        }

                        // Returns the messages that could not be written. An empty list means the
                        // whole port succeeded.
                        List<DpiMsg> failedMessages = cloneDt.TryWriteMessages(w.ToDownload, m_cancelToken, DownloadCallback);

                        portInfo.FailedMessages.AddRange(failedMessages);
                        portInfo.DownloadSucceeded = failedMessages.Count == 0;
                        if (portInfo.DownloadSucceeded)
                        {
                            adcInfo.ActionLog.Add(new LogEntry()
                            {
                                Description = string.Format(Properties.Resources.DownloadSuccess, w.Port),
                                LogType = LogType.Success,
                            });
                        }
                        else
                        {
                            m_form.FinishSuccessful = false;
                            adcInfo.ActionLog.Add(new LogEntry()
                            {
                                Description = string.Format(Properties.Resources.DownloadFailed, w.Port),
                                LogType = LogType.Error,
                            });
                        }
                    }
                }
            }
            finally
            {
                // Runs even if the worker throws. When not cancelled, it posts the next-page
                // decision to the UI thread with a 12-second timeout. The IsDisposed check skips
                // it if the page has already gone.
                if (!m_cancelToken.IsCancelled)
                {
                    m_mainInvoker.TryThreadInvoke(TimeSpan.FromSeconds(12), new Action<List<WriteInfo>>(delegate(List<WriteInfo> writeInfos)
                    {
                        if (this.IsDisposed)
                            return;
                        m_form.ShowPageAfterDownload();
                    }), written);
                }
            }
        }
        /// <summary>
        /// The count is passed before it is incremented, so it is the number of messages already
        /// written. For example, 10 of 40 gives 10 / 40 × 1000 = 250 on the 1000-step bar.
        /// </summary>
        private void DownloadCallback(double pctDone, DpiMsg nextMessage)
        {
            m_mainInvoker.TryThreadInvoke(TimeSpan.FromSeconds(12), new WriteCallback(delegate(double n, DpiMsg msg)
            {
                if (this.IsDisposed)
                    return;
                double msgPct = ((double)n / m_totalMsgsToWrite) * downloadProgressBar.Maximum;
                downloadProgressBar.Value = (int)msgPct;
                downloadTextLabel.Text = string.Format(Properties.Resources.DownloadingPort_X__, msg.PortNumber, ValidateDevice.GetWriteDescription(msg));
            }), m_totalMsgsWritten, nextMessage);
            Interlocked.Increment(ref m_totalMsgsWritten);
        }

        /// <summary>
        /// Every time the page is shown it starts a new download run.
        /// </summary>
        public override void OnPageShow()
        {
            base.OnPageShow();
            StartDownload(m_form.AdcInfo);
        }

        /// <summary>
        /// The summary page is shown in every case. When Cancel() returns false, the run is also
        /// marked unsuccessful and an abort entry is logged.
        /// </summary>
        private void finishButton_Click(object sender, EventArgs e)
        {
            if (!m_cancelToken.Cancel())
            {
                m_form.FinishSuccessful = false;
                m_form.AdcInfo.ActionLog.Add(new LogEntry()
                {
                    Description = Properties.Resources.DownloadAborted,
                    LogType = LogType.Error
                });
            }
            m_form.ShowSummaryPage();
        }

        private void helpButton_Click(object sender, EventArgs e)
        {
            m_form.RequestHelp(this);
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose( bool disposing )
        {
            if( disposing && (components != null) )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
            // Cancelling after disposal stops the worker at its next port check and keeps its
            // finally block from changing pages.
            m_cancelToken.Cancel();
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DownloadPage));
            this.downloadProgressBar = new System.Windows.Forms.ProgressBar();
            this.panel1 = new System.Windows.Forms.Panel();
            this.downloadTextLabel = new System.Windows.Forms.Label();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.label1 = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.helpButton = new System.Windows.Forms.Button();
            this.finishButton = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // downloadProgressBar
            // 
            resources.ApplyResources(this.downloadProgressBar, "downloadProgressBar");
            this.downloadProgressBar.Maximum = 1000;
            this.downloadProgressBar.Name = "downloadProgressBar";
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.downloadTextLabel);
            this.panel1.Controls.Add(this.downloadProgressBar);
            this.panel1.Name = "panel1";
            // 
            // downloadTextLabel
            // 
            resources.ApplyResources(this.downloadTextLabel, "downloadTextLabel");
            this.downloadTextLabel.Name = "downloadTextLabel";
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackgroundImage = global::AdcAuditorWizard.Properties.Resources.MagnifyGlass32;
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.helpButton);
            this.panel2.Controls.Add(this.finishButton);
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Name = "panel2";
            // 
            // helpButton
            // 
            resources.ApplyResources(this.helpButton, "helpButton");
            this.helpButton.Name = "helpButton";
            this.helpButton.UseVisualStyleBackColor = true;
            this.helpButton.Click += new System.EventHandler(this.helpButton_Click);
            // 
            // finishButton
            // 
            resources.ApplyResources(this.finishButton, "finishButton");
            this.finishButton.Name = "finishButton";
            this.finishButton.UseVisualStyleBackColor = true;
            this.finishButton.Click += new System.EventHandler(this.finishButton_Click);
            // 
            // DownloadPage
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.panel1);
            this.Name = "DownloadPage";
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ProgressBar downloadProgressBar;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label downloadTextLabel;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Button helpButton;
        private System.Windows.Forms.Button finishButton;
    }
}
