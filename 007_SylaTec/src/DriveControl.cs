/*
 * Wraps a device-access acquisition object in a small WinForms control so a host form can take
 * control of one drive port, send it logic commands and references, and read back status and
 * feedback. StartDriveControl creates the acquisition on its first call, picks the Control/Status
 * pair for the device's port and hooks the callbacks; later calls reuse that pair. Command and
 * reference values are cached in fields, so they survive while no control is active and are sent
 * again after a successful start; StopDriveControl clears them. Acquisition callbacks reach
 * subscribers through BeginInvoke, so handlers run on the control's UI thread.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using ZenmeTro;
using System.Globalization;

namespace SylaTec
{
    public class DriveControl:UserControl
    {
        #region Class Variables
        private Container components;
        /// <summary>
        /// Kept from the last StartDriveControl call and used only there, to create the acquisition
        /// and read the port number.
        /// </summary>
        private DeviceAccess deviceAccessObject;

        /// <summary>
        /// Created on the first StartDriveControl call and kept until Dispose; because it is
        /// non-null afterwards, the event handlers are attached only once.
        /// </summary>
        private IRAAcquisitionUpdate m_AsyncUpdate = null;
        /// <summary>
        /// m_Control and m_Status come from the same index of the acquisition's Control and Status
        /// lists; while m_Control is null every property falls back to its cached or zero value.
        /// </summary>
        private ControlAcquisition m_Control = null;
        private StatusAcquisition  m_Status = null;
        /// <summary>
        /// When non-empty, this text is sent in place of m_Reference when StartDriveControl
        /// re-sends the reference; it is emptied whenever a numeric reference is assigned.
        /// </summary>
        private String m_RefText = "";
        /// <summary>
        /// Argument array for BeginInvoke: element 0 becomes the sender and element 1 the EventArgs
        /// of every handler call, so both events report this control as sender with empty
        /// arguments.
        /// </summary>
        private Object[] myEventData;
        /// <summary>
        /// Written by start, stop and the loss callbacks; read through ControlThreadIsRunning.
        /// </summary>
        private bool m_bIsInControl = false;
        #endregion Class Variables

        #region Events

        // Add/Remove functions for event ReceivedStatusMessage
        //---------------------------------------------
        // To hide the implementation of the event( exposing methods Add, Remove and Invoke
        private EventHandler ReceivedStatusMessageDelegate;
        public event EventHandler ReceivedStatusMessage
        {
            add { this.ReceivedStatusMessageDelegate = (System.EventHandler)System.Delegate.Combine(this.ReceivedStatusMessageDelegate, value); }
            remove { this.ReceivedStatusMessageDelegate = (System.EventHandler)System.Delegate.Remove(this.ReceivedStatusMessageDelegate, value); }
        } // ReceivedStatusMessage

        private EventHandler ReceivedErrorMessageDelegate;
        public event EventHandler ReceivedErrorMessage
        {
            add { this.ReceivedErrorMessageDelegate = (System.EventHandler)System.Delegate.Combine(this.ReceivedErrorMessageDelegate, value); }
            remove { this.ReceivedErrorMessageDelegate = (System.EventHandler)System.Delegate.Remove(this.ReceivedErrorMessageDelegate, value); }
        } // ReceivedErrorMessage
        #endregion Events

        public DriveControl()
        {
            InitializeComponent();
            // Create the array for our generic event argument
            myEventData = (Object[])Array.CreateInstance(typeof(Object), 2);
            // and initialize it with references to this class and the event arguments
            // that can be moved in the callback to the event subscribers

            myEventData[0] = this;
            myEventData[1] = new EventArgs();
        }

        /// <summary>
        /// The acquisition is disposed even when disposing is false, and set to null so a second
        /// Dispose does not repeat it.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if (m_AsyncUpdate != null)
            {
                ((IDisposable)m_AsyncUpdate).Dispose();
                m_AsyncUpdate = null;
            }
            if(disposing && (components != null) )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        //------------------------------------------
        // Component Designer generated code
        private void InitializeComponent()
        {
            this.BackColor = System.Drawing.SystemColors.ControlText;
            this.Name = "DriveControl";
            this.Size = new System.Drawing.Size(64, 64);
        } // InitializeComponent
	
        //------------------------------------------
        // call this function to send the build reference and feeback info down
        public void SetReferenceAndFeedbackInfo(StructReferenceOrFeedBackInfo ReferenceAndFeedbackInfo)
        {
            // Only asks the selected control to refresh; before StartDriveControl has matched a
            // port nothing happens.
            if(m_Control != null)
            {
                m_Control.UpdateReferenceAndFeedbackInfo();
            }
        } // SetReferenceAndFeedbackInfo

        //------------------------------------------
        // StartDriveControl
        public void StartDriveControl(DeviceAccess DeviceAccessObject, int DriveControlTimeout)
        {
            Trace.WriteLine(DateTime.Now.ToString("HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo) + "DriveControl::StartDriveControl ");
            deviceAccessObject = DeviceAccessObject;
            // First time called
            if (m_AsyncUpdate == null)
            {
                // The CommLost handler is given at creation, while LostControl and
                // StatusFeedbackUpdate are attached below, after the port match.
                m_AsyncUpdate = deviceAccessObject.GetNewAcquisitionUpdate(new CommLostEventHandler(m_AsyncUpdate_CommLost));
                int nPort = 0;
                deviceAccessObject.GetPortValue(out nPort);
                // Scans every entry and keeps the last one whose PortNumber equals the device's
                // port; if none matches, m_Control stays null and the start below leaves
                // m_bIsInControl false.
                for (int i = 0; i < m_AsyncUpdate.Control.Count; i++)
                {
                    if (m_AsyncUpdate.Control[i] != null && m_AsyncUpdate.Control[i].PortNumber == nPort)
                    {
                        m_Control  = m_AsyncUpdate.Control[i];
                        m_Status = m_AsyncUpdate.Status[i];
                    }
                }
                m_AsyncUpdate.LostControl += new LostControlEventHandler(m_AsyncUpdate_LostControl);
                m_AsyncUpdate.StatusFeedbackUpdate += new StatusFeedbackEventHandler(m_AsyncUpdate_StatusFeedbackUpdate);
            }
            try
            {
                // The timeout is multiplied by 1000 before it goes to StartControl, e.g. 5 becomes
                // 5000; it is passed by ref, so StartControl may change it.
                DriveControlTimeout = (DriveControlTimeout * 1000);
                // A return of 0 from StartControl means control was taken; any other value or an
                // exception leaves m_bIsInControl false.
                if (m_Control != null)
                {            
                    // Now start the drive control
                    m_bIsInControl = (m_Control.StartControl(ref DriveControlTimeout) == 0) ? true : false;
                }
                else
                {
                    m_bIsInControl = false;
                }
            }
            catch
            {
                m_bIsInControl = false;
            }
            // update the new builder if starting or stopping
            try
            {
               
                // After a successful start the cached command and reference are sent again, so
                // values set while stopped take effect; a non-empty m_RefText is sent in place of
                // m_Reference. Exceptions here are ignored and do not change m_bIsInControl.
                if (m_Control != null && m_bIsInControl)
                {
                    m_Control.LogicCommand = m_Command;
                    if (String.IsNullOrEmpty(m_RefText))
                    {
                        m_Control.Reference = m_Reference;

                    }
                    else
                    {
                        m_Control.ReferenceText = m_RefText;
                    }
                }
            }
            catch
            {
            }
        } // StartDriveControl
        //------------------------------------------
        // an event happened here
        private void m_AsyncUpdate_StatusFeedbackUpdate(object sender, StatusFeedbackEventArgs e)
        {
            // if anyone is subscribed to this event class...
            if (ReceivedStatusMessageDelegate != null)
            {
                // if the control is not ready, it won't have a parent either
                // we need to wait until it is.
                if (IsHandleCreated || (Parent != null && Parent.IsHandleCreated))
                {
                    // BeginInvoke queues the subscribers on the UI thread and returns at once; if
                    // neither this control nor its parent has a window handle, the update is
                    // dropped, not held back.
                    BeginInvoke(ReceivedStatusMessageDelegate, myEventData);
                    Trace.WriteLine("DriveControl::m_AsyncUpdate_StatusFeedbackUpdate - " + e.DriveFeedbackText + " - " + e.DriveLogicStatusText);
                }
            }
        } // m_AsyncUpdate_StatusFeedbackUpdate
        //------------------------------------------
        private void m_AsyncUpdate_LostControl(object sender, LostControlEventArgs e)
        {
            // Cleared before the subscriber check, so ControlThreadIsRunning turns false even when
            // nobody listens or no handle exists.
            m_bIsInControl = false;
            if (ReceivedErrorMessageDelegate != null)
            {
                // if the control is not ready, it won't have a parent either
                // we need to wait until it is.
                if (IsHandleCreated || (Parent != null && Parent.IsHandleCreated))
                {
                    BeginInvoke(ReceivedErrorMessageDelegate, myEventData);
                    Trace.WriteLine("DriveControl::m_AsyncUpdate_LostControl - " + DateTime.Now.ToString("HH:mm:ss.fff", DateTimeFormatInfo.InvariantInfo) + e.ExtraInformation + " " + e.PortNumber.ToString());
                }

            }
        } // m_AsyncUpdate_LostControl
        //------------------------------------------
        private void m_AsyncUpdate_CommLost(object sender, CommLostEventArgs e)
        {
            // Communication loss only clears the flag and writes a trace; no event is raised to
            // subscribers.
            m_bIsInControl = false;
            Trace.WriteLine("DriveControl::m_AsyncUpdate_CommLost - " + DateTime.Now.ToString("HH:mm:ss.fff", DateTimeFormatInfo.InvariantInfo) + e.CommLossType.ToString() + " " + e.PortNumber.ToString());
        }

        //------------------------------------------
        // StopDriveControl
        public void StopDriveControl()
        {
            Trace.WriteLine("DriveControl::StopDriveControl " + DateTime.Now.ToString("HH:mm:ss.fff", DateTimeFormatInfo.InvariantInfo));
            if (m_Control != null)
            {
                // A return of 0 from StopControl means control was released; any other value
                // leaves the control reported as still in control. The caches below are reset
                // either way.
                m_bIsInControl = (m_Control.StopControl() == 0) ? false : true;
            }
            else
            {
                m_bIsInControl = false;
            }
            // With the caches cleared, the next StartDriveControl sends command 0 and reference 0
            // unless new values are set first.
            m_Command = 0;
            m_Reference = 0;
            m_RefText = "";
        } // StopDriveControl
        //------------------------------------------
        // DriveLogicCommand
        private int m_Command = 0;
        public int DriveLogicCommand
        {
            get
            {
                // With a selected control the getter reads the device value, which can differ from
                // m_Command, the last value set.
                if (m_Control != null)
                {
                    return m_Control.LogicCommand;
                }
                return m_Command;
            }

            set
            {
                // Cached before forwarding, so the value survives when m_Control is null or the
                // write throws; such an exception is swallowed.
                m_Command = value;
                try
                {
                    if (m_Control != null)
                    {
                        m_Control.LogicCommand = value;
                    }
                }
                catch
                {
                }
            }
        } // DriveLogicCommand

        private int m_Reference = 0;
        /// <summary>
        /// Write-only: the value is cached for the next start and, when a control is selected, also
        /// sent at once.
        /// </summary>
        public int DriveReference
        {
            set
            {
                m_Reference = value;
                // Emptying the text makes the numeric value the one StartDriveControl sends again.
                m_RefText = "";
                try
                {
                    if (m_Control != null)
                    {
                        m_Control.Reference = value;
                    }
                }
                catch
                {
                }
            }
        } // DriveReference
        //------------------------------------------
        public bool SetDriveReferenceText(string DriveReference)
        {
            // Returns true when writing the text to the control threw, false otherwise; the text
            // is cached first, so it is still sent on the next start.
            try
            {
                m_RefText = DriveReference;
                if (m_Control != null)
                {
                    m_Control.ReferenceText = DriveReference;
                }
            }
            catch
            {
                return true;
            }
            return false;
        } // SetDriveReferenceText
        //------------------------------------------
        // DriveLogicStatus
        public int DriveLogicStatus
        {
            get
            {
                if (m_Control != null)
                {
                    return m_Control.LogicStatus;
                }
                // 0 is returned while no port has been matched.
                return 0;
            }
        } // DriveLogicStatus

        //------------------------------------------
        // DriveFeedback
        public int DriveFeedback
        {
            get
            {
                if (m_Control != null)
                {
                    return m_Control.Feedback;
                }
                return 0;
            }
        } // DriveFeedback

        //------------------------------------------
        // DriveFeedbackText
        public string DriveFeedbackText
        {
            get
            {

                // Joins the control's feedback text with the trimmed unit from the last
                // reference/feedback info, e.g. "1500" and " rpm " give "1500 rpm"; with no
                // control the result is a space plus the unit, and with no unit no space is added.
                System.Text.StringBuilder stringThis = new System.Text.StringBuilder();
                if (m_Control != null)
                {
                    stringThis.Append(m_Control.FeedbackText);
                }
                if (m_Status != null && m_Status.Last_ReferenceAndFeedbackInfo.strFeedbackUnit != null)
                {
                    stringThis.Append(" ");
                    stringThis.Append(m_Status.Last_ReferenceAndFeedbackInfo.strFeedbackUnit.Trim());
                }
                return stringThis.ToString();
            }
        } // DriveFeedbackText

        //------------------------------------------
        // DriveStatusText
        public string DriveStatusText
        {
            get
            {
                if (m_Control != null)
                {
                    return m_Control.StatusText;
                }
                // An empty string, not null, while no control is selected.
                return string.Empty;
            }
        } // DriveStatusText
        //------------------------------------------
        // ControlThreadIsRunning
        public bool ControlThreadIsRunning
        {
            get
            {
                // Reports the flag kept by start, stop and the loss callbacks, not the state of
                // any thread.
                return m_bIsInControl;
            }
        } // ControlThreadIsRunning
    } // class
} // namespace
