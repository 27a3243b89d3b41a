using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using SylaTec;
using System.ComponentModel;
using System.IO;
using System.Reflection;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// Shows an animation of whether the device connection is live, driven by comm-lost events.
    /// </summary>
    [ToolboxBitmap(typeof(SylaTec.OnlineStatus), "OnlineStatus.bmp")]
    public class OnlineStatus : UserControl, IParameterControl
    {
        private System.ComponentModel.IContainer components;
        private AxMSComCtl2.AxAnimation axAnimation1;
        private System.Windows.Forms.Timer timer1;
        /// <summary>
        /// Frames 2 to 13 make the connected loop; 0 is disconnected and 1 is disabled.
        /// </summary>
        private const int avi_connected_start = 2;
        private const int avi_connected_end = 13;
        private const int avi_disconnected = 0;
        private const int avi_disabled = 1;
        private int m_avi_connected_current = avi_connected_start;

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        new public bool TabStop
        {
            get
            {
                return base.TabStop;
            }
        }
        private RADrvAPIForm apiForm;
        [Browsable(false)]
        public RADrvAPIForm SDKForm
        {
            get
            {
                // The form is looked up once and kept; a null result is looked up again on the
                // next read.
                if (apiForm == null)
                {
                    WizardPage p;
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out p);
                }
                return apiForm;
            }
        }

        public OnlineStatus()
        {
            InitializeComponent();

            // Not a tab stop
            base.TabStop = false;
        }

        ZenmeTro.IRAAcquisitionUpdate m_Update;
        bool m_avi_backwards = false;
        bool m_comm_lost = false;
        bool m_FileLoadSucceeded = false;

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // The file must be opened before any frame is set, or SetAnimationFrame will do
            // nothing.
            OpenFile();

            // The tick handler is hooked here but the timer only starts from Initialize, a comm
            // event or re-enable.
            timer1.Interval = 500;
            timer1.Tick += new EventHandler(timer1_Tick);
        }

        void timer1_Tick(object sender, EventArgs e)
        {
            // A tick that arrives while disabled or disconnected must not change the shown frame.
            if (!Enabled || m_comm_lost)
                return;

            if (m_avi_backwards)
                m_avi_connected_current--;
            else
                m_avi_connected_current++;

            // Bounces between the ends: past 13 it turns back at 12, below 2 it turns forward at
            // 3, so each end frame shows once per sweep.
            if (m_avi_connected_current < avi_connected_start)
            {
                m_avi_backwards = false;
                m_avi_connected_current = avi_connected_start + 1;
            }
            else if (m_avi_connected_current > avi_connected_end)
            {
                m_avi_backwards = true;
                m_avi_connected_current = avi_connected_end - 1;
            }

            SetAnimationFrame(m_avi_connected_current);
        }

        void SetAnimationFrame(int frame)
        {
            // Skips playing when in design mode, with no file loaded, after disposal, or before
            // the ActiveX handle exists.
            if (DesignMode || !m_FileLoadSucceeded || IsDisposed || !axAnimation1.IsHandleCreated)
                return;

            // Plays a one-frame range once, which shows that single frame.
            axAnimation1.Play(0, frame, frame);
        }
        
        void OpenFile()
        {
            if (DesignMode)
                return;

            Assembly asms = System.Reflection.Assembly.GetExecutingAssembly();
            if (asms == null)
                return;

            // The animation file is looked for next to this assembly; when absent the control
            // shows nothing.
            string fileName = Path.Combine(Path.GetDirectoryName(asms.Location), "OnlineAnimation.avi");
            if (System.IO.File.Exists(fileName))
            {
                axAnimation1.Open(fileName);
                m_FileLoadSucceeded = true;
            }
        }

        void CommLost(object sender, CommLostEventArgs e)
        {
            // Only a full loss counts as disconnected; any other loss type is treated as being
            // back online.
            if (e.CommLossType == CommLostTypes.Lost)
            {
                m_comm_lost = true;
                timer1.Stop();

                if (!Enabled)
                    SetAnimationFrame(avi_disabled);
                else
                    SetAnimationFrame(avi_disconnected);
            }
            else
            {
                m_comm_lost = false;

                if (!Enabled)
                    SetAnimationFrame(avi_disabled);
                else
                {
                    // Resumes from the last connected frame so the loop carries on where it
                    // stopped.
                    SetAnimationFrame(m_avi_connected_current);
                    timer1.Start();
                }
            }
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);

            // The disabled frame wins over the connection state while the control is disabled.
            if (!Enabled)
            {
                timer1.Stop();
                SetAnimationFrame(avi_disabled);
            }
            else
            {
                if (m_Update == null)
                    SetAnimationFrame(avi_disabled);
                else if (m_comm_lost)
                    SetAnimationFrame(avi_disconnected);
                else
                {
                    SetAnimationFrame(m_avi_connected_current);
                    timer1.Start();
                }
            }
        }

        #region IParameterControl Interface
        bool IParameterControl.KeepFocusWhenInvalid
        {
            get
            {
                return false;
            }
            set
            {
                // no-op
            }
        }

        bool IParameterControl.Initialize()
        {
            // Drops any earlier subscription first so re-initializing never leaves two CommLost
            // handlers.
            if (m_Update != null)
            {
                m_Update.CommLost -= new CommLostEventHandler(CommLost);
                m_Update.Dispose();
                m_Update = null;
            }

            if (SDKForm == null || SDKForm.DeviceAccessObj == null)
            {
                if (m_Update != null)
                {
                    m_Update.Dispose();
                    m_Update = null;
                }
            }
            else
                m_Update = SDKForm.DeviceAccessObj.GetNewAcquisitionUpdate(new CommLostEventHandler(CommLost));

            // With no device access there is nothing to watch, so the control shows disabled and
            // does not animate.
            if (m_Update == null)
            {
                timer1.Stop();
                SetAnimationFrame(avi_disabled);
            }
            else
                timer1.Start();

            // Always reports success, even when no update object could be made.
            return true;
        }

        WriteResult IParameterControl.WriteToParameter()
        {
            return new WriteResult();
        }

        bool IParameterControl.IsValid()
        {
            return true;
        }

        /// <summary>
        /// A new device context means a new acquisition update is needed.
        /// </summary>
        void IParameterControl.DeviceContextSet()
        {
            ((IParameterControl)this).Initialize();
        }

        System.Collections.ArrayList IParameterControl.GetPendingChanges()
        {
            return new System.Collections.ArrayList();
        }

        System.Collections.ArrayList IParameterControl.GetAppliedChanges()
        {
            return new System.Collections.ArrayList();
        }

        bool IParameterControl.Focus()
        {
            return true;
        }

        System.Collections.Generic.List<ParameterID> IParameterControl.GetUsedParameterIDs()
        {
            return new System.Collections.Generic.List<ParameterID>();
        }

        string IParameterControl.AuxiliaryError
        {
            get
            {
                return "";
            }
            set
            {
                // no-op
            }
        }
        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }

            // The update object is disposed after the base dispose, once the timer and child
            // control are gone.
            base.Dispose(disposing);

            if (disposing)
            {
                if (m_Update != null)
                {
                    m_Update.Dispose();
                    m_Update = null;
                }
            }

        }

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OnlineStatus));
            this.axAnimation1 = new AxMSComCtl2.AxAnimation();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.axAnimation1)).BeginInit();
            this.SuspendLayout();
            // 
            // axAnimation1
            // 
            this.axAnimation1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.axAnimation1.Location = new System.Drawing.Point(0, 0);
            this.axAnimation1.Name = "axAnimation1";
            this.axAnimation1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axAnimation1.OcxState")));
            this.axAnimation1.Size = new System.Drawing.Size(67, 29);
            this.axAnimation1.TabIndex = 0;
            // 
            // OnlineStatus
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.axAnimation1);
            this.Name = "OnlineStatus";
            this.Size = new System.Drawing.Size(67, 29);
            ((System.ComponentModel.ISupportInitialize)(this.axAnimation1)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
