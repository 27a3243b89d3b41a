namespace PF755_StartupWizard
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Resources;
    using System.Threading;
    using System.Windows.Forms;
    using SylaTec;
    using System.Globalization;
    using System.Timers;

    /// <summary>
    /// Wizard page that shows and sets the drive clock and time zone.
    /// </summary>
    public class PF755_DateTime : WizardPage
    {
            #region Structures

        /// <summary>
        /// Structure for holding time zone list items
        /// </summary>
        public struct TimeZoneListItem
        {
            /// <summary>
            /// TimeZoneID in terms of bias from GMT
            /// </summary>
            public short TimeZoneID;
           
            /// <summary>
            /// Time Zone Name (description)
            /// </summary>
            public string TimeZoneName;
        }

            #endregion Structures

            #region Member Variables

                #region Protected Member Variables

        /// <summary>
        /// Clock is synchronized to an external clock
        /// </summary>
        protected bool m_IsSyncronized;

        /// <summary>
        /// Read timer
        /// </summary>
        protected System.Windows.Forms.Timer UpdateDisplayTimer;

        /// <summary>
        /// Thread for updating various parameters
        /// </summary>
        protected Thread DriveUpdateThread;

        /// <summary>
        /// The drive time offset from the PC time
        /// </summary>
        protected TimeSpan m_DriveTimeOffset = new TimeSpan();

        /// <summary>
        /// Battery is low (clock is unreliable)
        /// </summary>
        protected bool m_BatteryLow;

        /// <summary>
        /// Time zone index into item in list
        /// </summary>
        protected short m_ActiveTimeZoneIndex;

        /// <summary>
        /// Active drive time zone
        /// </summary>
        protected RA_TIME_ZONE_DATA m_ActiveTimeZoneData;

        /// <summary>
        /// Active drive time zone to display
        /// </summary>
        protected string m_ActiveTimeZoneText = "";

        /// <summary>
        /// Drive custom time zone
        /// </summary>
        protected RA_TIME_ZONE_DATA m_tzCustomTimeZone;

        /// <summary>
        /// Determine if the drive update function should run or stop
        /// </summary>
        protected bool m_DriveUpdateIsRunning;

        /// <summary>
        /// Drive update function has run at least once
        /// </summary>
        protected bool m_UpdateRanOnce;

        /// <summary>
        /// This page is currently shown
        /// </summary>
        protected bool m_PageIsShown;

        /// <summary>
        /// Drive time zone array that stores all the
        /// time zone info
        /// </summary>
        protected List<TimeZoneListItem> m_pTimeZoneArray = new List<TimeZoneListItem>();

        /// <summary>
        /// Wait for time zones thread
        /// </summary>
        protected Thread WaitForTimeZonesThread;
            #endregion

                #region Private Member Variables

        /// <summary>
        /// Parent of this wizard page
        /// </summary>
        private TreeWizardForm myparent;

        /// <summary>
        /// Flag use to indicate the control panel is online
        /// </summary>
        protected bool m_IsOnline;

        #endregion Private Properties

            #endregion Member Variables

            #region Delegates

        /// <summary>
        /// Update the time offset from the drive
        /// </summary>
        /// <param name="driveTimeOffset">New time offset</param>
        private delegate void del_UpdateTimeOffset(TimeSpan driveTimeOffset);

        /// <summary>
        /// Update the clock status from the drive
        /// </summary>
        /// <param name="isSyncronized">Synchronization status</param>
        /// <param name="batteryLow">Battery status</param>
        private delegate void del_UpdateClockStatus(bool isSyncronized, bool batteryLow);

        /// <summary>
        /// Update the custom time zone from the drive
        /// </summary>
        /// <param name="tzCustomTimeZone">New time zone structure</param>
        private delegate void del_UpdateTimeZone(RA_TIME_ZONE_DATA tzCustomTimeZone);

        /// <summary>
        /// Update the active time zone from the drive
        /// </summary>
        /// <param name="activeTimeZoneText">New time zone text</param>
        private delegate void del_UpdateTimeZoneText(String activeTimeZoneText);

        /// <summary>
        /// Update the active time zone index from the drive
        /// </summary>
        /// <param name="activeTimeZoneIndex">New time zone index</param>
        private delegate void del_UpdateActiveTimeZoneIndex(short activeTimeZoneIndex);
       
        #endregion Delegates

        #region Constructors and Destructors

        /// <summary>
        /// Constructor.
        /// </summary>
        public PF755_DateTime()
        {
            // Required for designer support.
            InitializeComponent();
        }

        #region Disposing
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">True to destroy managed resources</param>
        protected override void Dispose(bool disposing)
        {
            // Clean up any components.
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            // Let the parent do additional destruction.
            base.Dispose(disposing);
        }
        #endregion

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="mywizard">Form containing the wizard page.</param>
        public PF755_DateTime(TreeWizardForm mywizard)
        {
            // DesignMode is still false inside a constructor, so this branch is always taken at
            // run time.
            if (!DesignMode)
            {

                myparent = mywizard;
            }
            InitializeComponent();

            //Hook up LoadFinished event handler
            myparent.OnLoadFinishedHandler += new EventHandler(OnLoadFinishedHandler);
            // Closing the wizard does not unshow the page, so the clock thread is stopped here as well.
            myparent.FormClosed += delegate { CloseThread(); };
        }

        #endregion Constructors and Destructors

        #region Methods

            #region Public Functions

        /// <summary>
        /// Start thread to update the display
        /// </summary>
        public override void OnPageShow()
        {
            m_PageIsShown = true;

            //Check if online each time we go to this page
            this.Wizard.DeviceAccessObj.IsDeviceOnline(out m_IsOnline);

            if (m_IsOnline)
            {
                //Start update timer
                UpdateDisplayTimer = new System.Windows.Forms.Timer();
                // The 100 ms tick only redraws from cached fields. Drive reads happen on
                // DriveUpdateThread, roughly every 5 s, so the display stays smooth without a bus
                // request per tick.
                UpdateDisplayTimer.Interval = 100;
                UpdateDisplayTimer.Tick += new EventHandler(UpdateDisplayTimer_Tick);
                UpdateDisplayTimer.Start();

                //Enable all buttons
                this.b1SetTimeZoneButton.Enabled = true;
                this.b2MatchPCTime.Enabled = true;
                this.b3SetDeviceTime.Enabled = true;
                this.OfflineLabel.Visible = false;

                //Show the status fields
                this.SyncLabel.Visible = true;
                this.SyncValueTB.Visible = true;
                this.BatCondLabel.Visible = true;
                this.BatCondValueTB.Visible = true;

                //Start drive update thread if it's not already running
                if (!m_DriveUpdateIsRunning)
                {
                    // An old thread object can remain after a thread ended on its own. CloseThread
                    // joins it and releases it before the replacement is made.
                    if (DriveUpdateThread != null)
                    {
                        CloseThread();
                    }

                    DriveUpdateThread = new Thread(DriveUpdateFunc);
                    // The UI culture is copied so that any resource text picked on the worker
                    // thread matches the UI language.
                    DriveUpdateThread.CurrentUICulture = CultureInfo.CurrentUICulture;
                    // The STA request is made before Start. It must come before Start to take
                    // effect.
                    DriveUpdateThread.TrySetApartmentState(ApartmentState.STA);
                    m_DriveUpdateIsRunning = true;
                    DriveUpdateThread.Start();
                }
            }
            else
            {
                //Disable all buttons
                this.b1SetTimeZoneButton.Enabled = false;
                this.b2MatchPCTime.Enabled = false;
                this.b3SetDeviceTime.Enabled = false;
                this.OfflineLabel.Visible = true;

                //Hide the status fields
                this.SyncLabel.Visible = false;
                this.SyncValueTB.Visible = false;
                this.BatCondLabel.Visible = false;
                this.BatCondValueTB.Visible = false;
            }
        }

        /// <summary>
        /// Stop threads when leaving page
        /// </summary>
        public override void OnPageUnshow()
        {
            m_PageIsShown = false;

            // The timer and thread are only started while online, so there is nothing to stop when
            // offline.
            if (m_IsOnline)
            {
                //Turn off display update timer
                if (UpdateDisplayTimer != null)
                {
                    // The handler is removed before the timer is dropped, so no tick runs after
                    // the page is hidden.
                    UpdateDisplayTimer.Tick -= UpdateDisplayTimer_Tick;
                    UpdateDisplayTimer.Stop();
                    UpdateDisplayTimer = null;
                }

                //Close drive update thread
                CloseThread();
            }
        }

        /// <summary>
        /// Close thread function.  Called from main thread.
        /// </summary>
        public void CloseThread()
        {
            // The flag is cleared before the wait. The worker checks it between each drive request
            // and stops at the next check.
            m_DriveUpdateIsRunning = false;
            if (DriveUpdateThread == null)
            {
                return;
            }

            //Wait for it to end normally
            if (!DriveUpdateThread.Join(250))
            {
                try
                {
                    //Stop reading again
                    DriveUpdateThread.Interrupt();

                    //Kill it from another thread if the interrupt did not end it (an abort meeting the interrupt of its sleep aborts Mono)
                    if (!DriveUpdateThread.Join(250))
                        DriveUpdateThread.Abort();
                }
                catch (Exception)
                {
                }
            }

            //Release it

            DriveUpdateThread = null;
        }

            #endregion Public Functions

            #region Protected and Private Functions

        #region Event Handlers

        /// <summary>
        /// Called when the page is loaded
        /// </summary>
        /// <param name="e">Event Arguments</param>
        protected override void OnLoad(EventArgs e)
        {          
            //Make sure to call the base class event handler.
            base.OnLoad(e);
        }

       
        private void OnLoadFinishedHandler(object sender, EventArgs e)
        {
            //Start the update thread if we're online
            bool IsOnline;
            this.DeviceAccessObj.IsDeviceOnline(out IsOnline);

            // This is started only when no thread exists yet. OnPageShow may already have started
            // one.
            if (IsOnline && DriveUpdateThread == null)
            {
                DriveUpdateThread = new Thread(DriveUpdateFunc);
                DriveUpdateThread.CurrentUICulture = CultureInfo.CurrentUICulture;
                DriveUpdateThread.TrySetApartmentState(ApartmentState.STA);
                m_DriveUpdateIsRunning = true;
                DriveUpdateThread.Start();
            }
        }        

        /// <summary>
        /// Refresh the displayed drive time and clock status
        /// </summary>
        /// <param name="sender">Sending control</param>
        /// <param name="e">Event Arguments</param>
        private void UpdateDisplayTimer_Tick(object sender, EventArgs e)
        {
            //DriveDateTime
            DateTime driveDateTime = DateTime.UtcNow.Add(m_DriveTimeOffset);
            // The drive time is extrapolated from the PC clock plus the last known offset. It is
            // then shifted from UTC into the active time zone's local time, with standard and
            // daylight rules taken from m_ActiveTimeZoneData.
            DateTime driveDateTimeConverted = RASystemTimeConverter.UtcToTziTime(driveDateTime, (uint)(driveDateTime.Millisecond*1000000), m_ActiveTimeZoneData);
            // The invariant culture keeps the shown date format the same on every PC locale.
            this.CurrentTimeTB.Text = driveDateTimeConverted.ToString("yyyy-MM-dd HH:mm:ss.fff", DateTimeFormatInfo.InvariantInfo);

            if (m_BatteryLow)
            {
                this.BatCondValueTB.Text = PF755_DateTimeResources.PF755_DateTime_Page2.BatteryFailed;
            }
            else
            {
                this.BatCondValueTB.Text = PF755_DateTimeResources.PF755_DateTime_Page2.OK;
            }

            if (m_IsSyncronized)
            {
                this.SyncValueTB.Text = PF755_DateTimeResources.PF755_DateTime_Page2.Yes;
            }
            else
            {
                this.SyncValueTB.Text = PF755_DateTimeResources.PF755_DateTime_Page2.No;
            }

            this.textBox2.Text = m_ActiveTimeZoneText;
        }
        
        //Thread functions- take incoming data from drives, then send it to the UI thread

        /// <summary>
        /// Update drive clock
        /// </summary>
        public void DriveUpdateFunc()
        {
            DateTime driveDateTime = new DateTime();
            bool isSync = false;
            bool batteryLow = false;
            short activeTimeZoneIndex = 0;
            int returnValue;

            try
            {
                do
                {
                    //Closing happened
                    if (!m_DriveUpdateIsRunning)
                    {
                        break;
                    }                    

                    //Get DriveDateTime
                    returnValue = GetDriveDateTime(out driveDateTime);
                    if (0 == returnValue)
                    {
                        //Get the offset from PC
                        TimeSpan driveTimeOffset = driveDateTime.Subtract(DateTime.UtcNow);

                        //Update the display
                        UpdateTimeOffset(driveTimeOffset);
                    }
                    
                    //Closing happened
                    if (!m_DriveUpdateIsRunning)
                    {
                        break;
                    }

                    //Get IsSync and BatteryLow
                    returnValue = GetClockStatus(out isSync, out batteryLow);
                    if (0 == returnValue)
                    {
                        //Update the display
                        UpdateClockStatus(isSync, batteryLow);
                    }

                    //Closing happened
                    if (!m_DriveUpdateIsRunning)
                    {
                        break;
                    }

                    //Get active time zone index
                    GetActiveTimeZoneIndex(out activeTimeZoneIndex);

                    //Get all timezones once
                    if (m_UpdateRanOnce == false && m_DriveUpdateIsRunning == true)
                    {
                        // The first pass reads the active and custom zones before the full list.
                        // This lets the buttons and the display work even if the list read is cut
                        // short.
                        RA_TIME_ZONE_DATA tzActiveTimeZone, tzCustomTimeZone;
                        TimeZoneListItem tziTimeZoneListItem;

                        //Get active timezone info
                        GetActiveTimeZoneData(out tzActiveTimeZone);
                        ReadTimeObjectCustomTimeZoneData(out tzCustomTimeZone);

                        //Update it in the UI in case setting times get called before getting all the time zones
                        UpdateCustomTimeZone(tzCustomTimeZone);
                        ReadTimeObjectTimeZoneListItem(activeTimeZoneIndex, out tziTimeZoneListItem);
                        UpdateActiveTimeZoneText(tziTimeZoneListItem.TimeZoneName);

                        // A list item with TimeZoneID -1 is the custom time zone. Its rules come
                        // from the custom data read (class 0 read ending in 9) rather than the
                        // active-zone read ending in 8.
                        if (tziTimeZoneListItem.TimeZoneID == -1)
                        {
                            UpdateActiveTimeZone(tzCustomTimeZone);
                        }
                        else
                        {
                            UpdateActiveTimeZone(tzActiveTimeZone);
                        }

                        //Loop            
                        int numberOfTimeZones = 0;                
                        GetNumberOfTimeZones(out numberOfTimeZones);

                        // The list is filled into a local collection and assigned to
                        // m_pTimeZoneArray only after every item was read. A reader therefore
                        // never sees a half-filled list.
                        List<TimeZoneListItem> timeZoneArray = new List<TimeZoneListItem>(numberOfTimeZones);

                        for (short index = 0; index < numberOfTimeZones; index++)
                        {
                            ReadTimeObjectTimeZoneListItem(index, out tziTimeZoneListItem);
                            timeZoneArray.Add(tziTimeZoneListItem);

                            // When the entry just added is the active one, its name and index are
                            // published at once, without waiting for the rest of the list.
                            if (activeTimeZoneIndex == timeZoneArray.Count-1)
                            {
                                UpdateActiveTimeZoneText(tziTimeZoneListItem.TimeZoneName);
                                UpdateActiveTimeZoneIndex(activeTimeZoneIndex);
                            }

                            if (!m_DriveUpdateIsRunning)
                            {
                                break;
                            }
                        }

                        // If closing started part way through the list, m_UpdateRanOnce stays
                        // false. The whole list is then read again the next time the thread runs.
                        if (!m_DriveUpdateIsRunning)
                        {
                            break;
                        }

                        // The list is replaced as a whole reference rather than edited in place.
                        this.m_pTimeZoneArray = timeZoneArray;

                        //Only need to ask once
                        m_UpdateRanOnce = true;
                    }

                    //Closing happened
                    if (!m_DriveUpdateIsRunning)
                    {
                        break;
                    }

                    //Update Active time zone to new selection
                    if (m_ActiveTimeZoneIndex != activeTimeZoneIndex)
                    {
                        RA_TIME_ZONE_DATA tzActiveTimeZone, tzCustomTimeZone;
                        TimeZoneListItem tziTimeZoneListItem;

                        //Get active timezone info
                        GetActiveTimeZoneData(out tzActiveTimeZone);
                        ReadTimeObjectCustomTimeZoneData(out tzCustomTimeZone);

                        UpdateCustomTimeZone(tzCustomTimeZone);
                        ReadTimeObjectTimeZoneListItem(activeTimeZoneIndex, out tziTimeZoneListItem);

                        if (tziTimeZoneListItem.TimeZoneID == -1)
                        {
                            UpdateActiveTimeZone(tzCustomTimeZone);
                        }
                        else
                        {
                            UpdateActiveTimeZone(tzActiveTimeZone);
                        }

                        // The bounds check covers the case where the list was never completed. In
                        // that case the name shown stays as it was.
                        if (m_pTimeZoneArray.Count > activeTimeZoneIndex)
                        {
                            UpdateActiveTimeZoneText(m_pTimeZoneArray[activeTimeZoneIndex].TimeZoneName);
                        }       
                        
                        UpdateActiveTimeZoneIndex(activeTimeZoneIndex);
                    }

                    //Sleep, an interrupt wakes us up early
                    try
                    {
                        // The sleep happens only while the page is shown. Interrupt() from the
                        // buttons or CloseThread ends it early, and the ThreadInterruptedException
                        // is swallowed so the loop goes on at once with a fresh read.
                        if (m_PageIsShown)
                        {
                            Thread.Sleep(5000);
                        }
                    }
                    catch (ThreadInterruptedException)
                    {
                    }
                }
                while (m_DriveUpdateIsRunning && m_PageIsShown);
            }
            catch (ThreadAbortException)
            {
            }
            catch (Exception)
            {
            }
            
            // This is cleared on every exit path. OnPageShow can then tell that a new thread is
            // needed.
            m_DriveUpdateIsRunning = false;
        }

        /// <summary>
        /// Update the current time offset from the drive
        /// </summary>
        /// <param name="driveTimeOffset">TimeSpan offset relative to PC time</param>
        protected void UpdateTimeOffset(TimeSpan driveTimeOffset)
        {
            //Need to invoke this because a background thread is changing the control
            if (this.Wizard.InvokeRequired && m_PageIsShown)
            {
                // The call is marshalled to the UI thread only while the page is shown. When the
                // page is hidden, the field is written directly from the worker thread and the
                // display is not touched. Invoke failures are ignored because they occur while the
                // page or drive goes away.
                try
                {
                    this.Wizard.Invoke(new del_UpdateTimeOffset(UpdateTimeOffset), new object[] { driveTimeOffset }); 
                }
                catch (Exception)
                {
                    //drive must have unplugged
                }
            }
            else
            {
                //Set the internal values (doesn't update the UI)
                m_DriveTimeOffset = driveTimeOffset;

                if (m_PageIsShown)
                {
                    //Update the display time label directly
                    UpdateDisplayTimer_Tick(this, new EventArgs());
                }
            }
        }

        /// <summary>
        /// Update the clock status (synchronized and battery low) from the drive
        /// </summary>
        /// <param name="isSyncronized">Clock status is synchronized</param>
        /// <param name="batteryLow">Battery is low or not</param>
        protected void UpdateClockStatus(bool isSyncronized, bool batteryLow)
        {
            //Need to invoke this because a background thread is changing the control
            if (this.Wizard.InvokeRequired && m_PageIsShown)
            {
                try
                {
                    this.Wizard.Invoke(new del_UpdateClockStatus(UpdateClockStatus), new object[] { isSyncronized, batteryLow }); 
                }
                catch (Exception)
                {
                    //drive must have unplugged
                }
            }
            else
            {
                //Set the internal values (doesn't update the UI)
                m_IsSyncronized = isSyncronized;
                m_BatteryLow = batteryLow;

                if (m_PageIsShown)
                {
                    //Update the display time label directly
                    UpdateDisplayTimer_Tick(this, new EventArgs());
                }
            }
        }

        /// <summary>
        /// Update the custom time zone
        /// </summary>
        /// <param name="tzCustomTimeZone">Time zone structure</param>
        protected void UpdateCustomTimeZone(RA_TIME_ZONE_DATA tzCustomTimeZone)
        {
            //Need to invoke this because a background thread is changing the control
            if (this.Wizard.InvokeRequired && m_PageIsShown)
            {
                try
                {
                    // The custom zone is copied by value as a struct into the delegate argument
                    // array.
                    this.Wizard.Invoke(new del_UpdateTimeZone(UpdateCustomTimeZone), new object[] { tzCustomTimeZone } );
                }
                catch (Exception)
                {
                    //drive must have unplugged
                }
            }
            else
            {
                //Call directly, this is safe
                //Set the internal values (doesn't update the UI)
                m_tzCustomTimeZone = tzCustomTimeZone;

                if (m_PageIsShown)
                {
                    //Update the display time label directly
                    UpdateDisplayTimer_Tick(this, new EventArgs());
                }
            }
        }

        /// <summary>
        /// Update the active time zone
        /// </summary>
        /// <param name="tzActiveTimeZone">Time zone structure</param>
        protected void UpdateActiveTimeZone(RA_TIME_ZONE_DATA tzActiveTimeZone)
        {
            //Need to invoke this because a background thread is changing the control
            if (this.Wizard.InvokeRequired && m_PageIsShown)
            {
                try
                {
                    this.Wizard.Invoke(new del_UpdateTimeZone(UpdateActiveTimeZone), new object[] { tzActiveTimeZone } );
                }
                catch (Exception)
                {
                    //drive must have unplugged
                }
            }
            else
            {
                //Call directly, this is safe
                //Set the internal values (doesn't update the UI)
                m_ActiveTimeZoneData = tzActiveTimeZone;

                if (m_PageIsShown)
                {
                    //Update the display time label directly
                    UpdateDisplayTimer_Tick(this, new EventArgs());
                }
            }
        }

        /// <summary>
        /// Update the active time zone text
        /// </summary>
        /// <param name="activeTimeZoneText">Active Time Zone text to display</param>
        protected void UpdateActiveTimeZoneText(String activeTimeZoneText)
        {
            //Need to invoke this because a background thread is changing the control
            if (this.Wizard.InvokeRequired && m_PageIsShown)
            {
                try
                {
                    this.Wizard.Invoke(new del_UpdateTimeZoneText(UpdateActiveTimeZoneText), new object[] { activeTimeZoneText } );
                }
                catch (Exception)
                {
                    //drive must have unplugged
                }
            }
            else
            {
                //Call directly, this is safe
                //Set the internal values (doesn't update the UI)
                this.m_ActiveTimeZoneText = activeTimeZoneText;

                if (m_PageIsShown)
                {
                    //Update the display time label directly
                    UpdateDisplayTimer_Tick(this, new EventArgs());
                }
            }
        }

        /// <summary>
        /// Update the active time zone index
        /// </summary>
        /// <param name="activeTimeZoneIndex">Active time zone index</param>
        protected void UpdateActiveTimeZoneIndex(short activeTimeZoneIndex)
        {
            if (this.Wizard.InvokeRequired && !m_PageIsShown)
            {
                try
                {
                    this.Wizard.Invoke(new del_UpdateActiveTimeZoneIndex(UpdateActiveTimeZoneIndex), new object[] { activeTimeZoneIndex }); 
                }
                catch (Exception)
                {
                     //drive must have unplugged
                }
            }
            else
            {
                //Set the internal value (doesn't update the UI)
                this.m_ActiveTimeZoneIndex = activeTimeZoneIndex;
            }
        }
        #endregion Event Handlers
            #endregion Protected and Private Functions

        #region Buttons
        /// <summary>
        /// Open the SetTimeZone dialog
        /// </summary>
        private void SetTimeZoneButton_Click(object sender, EventArgs e)
        {
            try
            {
                // The wait cursor covers the time until the dialog opens. It is reset just before
                // ShowDialog.
                Cursor.Current = Cursors.WaitCursor;
                //Delay button press to make sure all information is populated before trying
                //to open the dialog
                if (delayButtonClick != null)
                {
                    //Stop the running timer
                    delayButtonClick.Enabled = false;
                    delayButtonClick.Dispose();
                    delayButtonClick = null;
                }

                // A list that does not yet hold the active index is treated as "list not ready". The
                // click is retried every 250 ms on a System.Timers.Timer, and the running timer is
                // disposed first so that only one retry is pending.
                if (m_pTimeZoneArray.Count <= m_ActiveTimeZoneIndex)
                {
                    //Time zone doesn't exist yet
                    delayButtonClick = new System.Timers.Timer(250);
                    delayButtonClick.SynchronizingObject = this;
                    delayButtonClick.Elapsed += new ElapsedEventHandler(SetTimeZoneButton_Click);
                    delayButtonClick.Enabled = true;
                    return;
                }


                PF755_DateTime_SetTimeZone dlg = new PF755_DateTime_SetTimeZone(m_tzCustomTimeZone, m_pTimeZoneArray, (short)(m_ActiveTimeZoneIndex));
                Cursor.Current = Cursors.Default;
                DialogResult result = dlg.ShowDialog();
                if (result == DialogResult.OK)
                {
                    short TimeZoneIndex;
                    bool bIsCustom;
                    RA_TIME_ZONE_DATA tzDaylightSettings;
                    dlg.GetSelection(out tzDaylightSettings, out TimeZoneIndex, out bIsCustom);
                    if (bIsCustom)
                    {
                        this.SetActiveTimeZoneData(tzDaylightSettings);
                    }
                    // The drive is sent the TimeZoneID of the chosen list entry, not its list
                    // position. When the custom entry is chosen, its rules are written first, so
                    // they are in place when the ID is set.
                    this.SetActiveTimeZoneID(m_pTimeZoneArray[TimeZoneIndex].TimeZoneID);

                    //Reset the update time so we get the correct offset to display the new time to the user immediately
                    DriveUpdateThread.Interrupt();
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Set the drive clock to the PC clock
        /// </summary>
        private void b2MatchPCTime_Click(object sender, EventArgs e)
        {
            //Get PC Time in GMT
            DateTime currentTime = System.DateTime.UtcNow;

            // PC UTC is sent as is. The drive clock holds UTC, and the zone is applied only for
            // display.
            SetDriveDateTime(currentTime);

            //Reset the update time so we get the correct offset to display the new time to the user immediately
            DriveUpdateThread.Interrupt();
        }

        /// <summary>
        /// Open the SetDriveTime dialog
        /// </summary>
        private void b3SetDeviceTime_Click(object sender, EventArgs e)
        {
            //Get Drive Time in local time
            DateTime initTime;
            bool IsDST;
            // The dialog starts from the drive's current local time, computed the same way as the
            // display.
            RASystemTimeConverter.TziTimeToDateTimeValues(out initTime, DateTime.UtcNow.Add(m_DriveTimeOffset), this.m_ActiveTimeZoneData, out IsDST);

            PF755_DateTime_SetDevTime dlg = new PF755_DateTime_SetDevTime(initTime);
            DialogResult result = dlg.ShowDialog();

            if (result == DialogResult.OK)
            {
                //Convert to UTC and read and set using GMT
                DateTime tNew = RASystemTimeConverter.TziTimeToUtcTime(dlg.NewDateTime, this.m_ActiveTimeZoneData, false);
                
                //Toggle dst bit in UTC
                bool isDST = RASystemTimeConverter.IsDaylightTime(tNew, this.m_ActiveTimeZoneData);
                
                //Add it back in
                tNew = RASystemTimeConverter.TziTimeToUtcTime(dlg.NewDateTime, this.m_ActiveTimeZoneData, isDST);

                //Set the drive clock
                SetDriveDateTime(tNew);

                //Reset the update time so we get the correct offset to display the new time to the user immediately
                DriveUpdateThread.Interrupt();
            }
        }

        /// <summary>
        /// The field is static, so a retry pending from one page instance is visible to every
        /// instance.
        /// </summary>
        private static System.Timers.Timer delayButtonClick;
        #endregion Buttons

        #region Other Functions
        /// <summary>
        /// Set the time in the TimeObject table (UTC format)
        /// </summary>
        /// <param name="newDT">time to set (GMT time)</param>
        /// <returns>0 for success,-1 for failure</returns>
        public int SetDriveDateTime(DateTime newDT)
        {
            // The drive clock counts whole seconds from 1970-01-01. newDT is expected in UTC,
            // because the base is built with no time zone and only the difference is used.
            DateTime dtBase1970 = new DateTime(1970, 1, 1);
            TimeSpan dtSeconds = newDT - dtBase1970;
  
            // Eight bytes are sent. Bytes 0-3 are the sub-second part and are sent as zero. Bytes
            // 4-7 hold the low 32 bits of the seconds count, low byte first. This is the same
            // order GetDriveDateTime reads at offsets 16-23.
            byte[] pPassData = new byte[8];
            pPassData[0] = 0x00;
            pPassData[1] = 0x00;
            pPassData[2] = 0x00;
            pPassData[3] = 0x00;
            // Worked example: 2000-01-01 00:00:00 UTC is 946684800 s, which is 0x386D4380, so
            // bytes 4-7 are 0x80, 0x43, 0x6D, 0x38.
            pPassData[4] = (byte)((uint)dtSeconds.TotalSeconds & 0x000000FF);
            pPassData[5] = (byte)(((uint)dtSeconds.TotalSeconds & 0x0000FF00) >> 8);
            pPassData[6] = (byte)(((uint)dtSeconds.TotalSeconds & 0x00FF0000) >> 16);
            pPassData[7] = (byte)(((uint)dtSeconds.TotalSeconds & 0xFF000000) >> 24);
           
            int iSendLen = 8;
            // A class-1 write of 8 bytes. The reads in this class use 0, and the arguments after
            // it are the same as in GetDriveDateTime except the last.
            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 1, 24, 1, 2, ref pPassData, ref iSendLen);

            if (0 != ret)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// Get the time in the TimeObject table in GMT time
        /// </summary>
        /// <returns>0 for success,-1 for failure</returns>
        /// <param name="DriveDateTime">out argument that contains the drive date and time (GMT time)</param>
        public int GetDriveDateTime(out DateTime DriveDateTime)
        {
            DateTime dtBase1970 = new System.DateTime(1970, 1, 1);
            int retVal = 0;
            byte[] pPassData = new byte[128];
            int iSendLen = 0;

            DriveDateTime = dtBase1970;

            // The reply is read into a 128-byte buffer. Only bytes 16-25 are used below.
            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 0, 24, 1, 0, ref pPassData, ref iSendLen);
                     
            if (0 == ret)
            {
                // Bytes 24-25 are a little-endian flag word. The time is decoded only when both
                // bit 2 (value 4) and bit 3 (value 8) are set. Otherwise DriveDateTime stays at
                // the 1970 base and retVal stays 0.
                uint flags = (uint)(pPassData[24] + (pPassData[25] << 8));
                if ((flags & 4) == 4 && (flags & 8) == 8)
                {
                    // Bytes 16-19 hold the sub-second count and bytes 20-23 hold the seconds since
                    // 1970, both little-endian.
                    uint microsec = (uint)(pPassData[19] << 24) + (uint)(pPassData[18] << 16) + (uint)(pPassData[17] << 8) + pPassData[16];
                    uint seconds = (uint)(pPassData[23] << 24) + (uint)(pPassData[22] << 16) + (uint)(pPassData[21] << 8) + pPassData[20];
                    // Dividing the sub-second value by 100 gives 100 ns ticks, so the value is
                    // handled as nanoseconds. For example, 500000000 / 100 = 5000000 ticks, which
                    // is 0.5 s. The display path at UpdateDisplayTimer_Tick passes Millisecond *
                    // 1000000 in the same unit.
                    DriveDateTime = dtBase1970.AddSeconds(seconds).AddTicks((microsec / 100));
                    retVal = 0;
                }
            }
            else
            {
                retVal = -1;
            }

            return retVal;
        }

        /// <summary>
        /// Get Is Synchronized and Batter Low state
        /// </summary>
        /// <returns>0 for success,-1 for failure</returns>
        /// <param name="isSynchronized">out argument that contains the Synchronization state</param>
        /// <param name="batteryLow">out argument that contains the Battery state</param>
        public int GetClockStatus(out bool isSynchronized, out bool batteryLow)
        {
            byte[] pPassData = new byte[4];
            int iSendLen = 0;
            int retVal = 0;
            isSynchronized = false;
            batteryLow = false;
            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 0, 24, 1, 6, ref pPassData, ref iSendLen);
                     
            if (0 == ret)
            {
                // Status byte 0, bit 0 is synchronized and bit 1 is battery low. Other bits are
                // ignored.
                isSynchronized = ((pPassData[0] & 0x01) == 0x01);
                batteryLow = ((pPassData[0] & 0x02) == 0x02);
            }
            else
            {
                retVal = -1;
            }

            return retVal;
        }

        /// <summary>
        /// Get the number of Time Zones available on the drive
        /// </summary>
        /// <returns>0 for success,-1 for failure</returns>
        /// <param name="numTimeZones">out argument that contains the drive number of time zones</param>

        public int GetNumberOfTimeZones(out int numTimeZones)
        {
            byte[] pPassData = new byte[4];
            int iSendLen = 0;
            int retVal = 0;
            numTimeZones = 0;

            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 0, 24, 0, 5, ref pPassData, ref iSendLen);
                     
            if (0 == ret)
            {
                // BitConverter follows the PC byte order, which is little-endian on the platforms
                // this targets, matching the manual byte packing used for writes.
                numTimeZones = System.BitConverter.ToInt16(pPassData, 0);
            }
            else
            {
                retVal = -1;
            }

            return retVal;
        }
        
        /// <summary>
        /// Get Active Time Zone index
        /// </summary>
        /// <returns>0 for success,-1 for failure</returns>
        /// <param name="timeZoneID">out argument that contains the time zone ID (0 thru NumTimeZones-1)</param>
        public int GetActiveTimeZoneIndex(out short timeZoneID)
        {
            byte[] pPassData = new byte[4];
            int iSendLen = 0;
            int retVal = 0;
            timeZoneID = 0;
            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 0, 24, 0, 10, ref pPassData, ref iSendLen);
                     
            if (0 == ret)
            {
                // The value is a list position (0 through count - 1). It is not the TimeZoneID
                // held in list items.
                timeZoneID = System.BitConverter.ToInt16(pPassData, 0);
            }
            else
            {
                retVal = -1;
            }

            return retVal;
        }

        /// <summary>
        /// Set Active Time Zone index
        /// </summary>
        /// <returns>0 for success,-1 for failure</returns>
        /// <param name="timeZoneID">in argument that contains the time zone ID (0 thru NumTimeZones-1)</param>
        public int SetActiveTimeZoneID(short timeZoneID)
        {
            byte[] pPassData = new byte[2];
            int iSendLen = 2;
            // Low byte first, the same order the reads decode with BitConverter.
            pPassData[0] = (byte)timeZoneID;
            pPassData[1] = (byte)(timeZoneID >> 8);

            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 1, 24, 0, 7, ref pPassData, ref iSendLen);
                     
            if (0 != ret)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// Get the specified time zone list item from the drive 
        /// </summary>
        /// <param name="index">Index of the time zone</param>
        /// <param name="timeZoneItem">out argument that contains the TZI data for the time zone (ID and name)</param>
        /// <returns>0 for success, -1 for failure</returns>
        public int ReadTimeObjectTimeZoneListItem(short index, out TimeZoneListItem timeZoneItem)
        {
            byte[] pPassData = new byte[128];
            // The request carries the list index in bytes 0-1, and the reply overwrites the same
            // buffer.
            pPassData[0] = (byte)index;
            pPassData[1] = (byte)(index >> 8);
            int iSendLen = 2;
            int retVal = 0;
            timeZoneItem.TimeZoneID = 0;
            timeZoneItem.TimeZoneName = "";
            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 0, 24, 0, 6, ref pPassData, ref iSendLen);
                     
            if (0 == ret)
            {
                // The reply has the 16-bit ID in bytes 0-1 and the name as a StringN starting at
                // byte 2.
                timeZoneItem.TimeZoneID = System.BitConverter.ToInt16(pPassData, 0);
                ConvertStringNToString(ref pPassData, out timeZoneItem.TimeZoneName, 2);
            }
            else
            {
                retVal = -1;
            }

            return retVal;
        }

        /// <summary>
        /// Get the DST settings for the active time zone
        /// </summary>
        /// <param name="activeTimeZoneData">out argument that contains the DST data for the time zone</param>
        /// <returns>0 for success, -1 for failure</returns>
        public int GetActiveTimeZoneData(out RA_TIME_ZONE_DATA activeTimeZoneData)
        {
            byte[] pPassData = new byte[128];
            int iSendLen = 0;
            int retVal = 0;
            // Every field is preset so that the out value is fully defined even when the read
            // fails.
            activeTimeZoneData.StandardBias = 0;
            activeTimeZoneData.StandardMonth = 0;
            activeTimeZoneData.StandardDayOfWeek = 0;
            activeTimeZoneData.StandardWeek = 0;
            activeTimeZoneData.StandardHour = 0;
            activeTimeZoneData.StandardMinute = 0;
            activeTimeZoneData.StandardSecond = 0;
            activeTimeZoneData.DaylightBias = 0;
            activeTimeZoneData.DaylightMonth = 0;
            activeTimeZoneData.DaylightDayOfWeek = 0;
            activeTimeZoneData.DaylightWeek = 0;
            activeTimeZoneData.DaylightHour = 0;
            activeTimeZoneData.DaylightMinute = 0;
            activeTimeZoneData.DaylightSecond = 0;

            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 0, 24, 0, 8, ref pPassData, ref iSendLen);
            
            if (0 == ret)
            {
                // The layout is 16 bytes: standard bias (int16) at 0, then month, day-of-week,
                // week, hour, minute and second at 2-7. Daylight bias is at 8 and its six bytes
                // are at 10-15. SetActiveTimeZoneData and ReadTimeObjectCustomTimeZoneData use the
                // same layout.
                activeTimeZoneData.StandardBias = System.BitConverter.ToInt16(pPassData, 0);
                activeTimeZoneData.StandardMonth    = pPassData[2];
                activeTimeZoneData.StandardDayOfWeek    = pPassData[3];
                activeTimeZoneData.StandardWeek    = pPassData[4];
                activeTimeZoneData.StandardHour    = pPassData[5];
                activeTimeZoneData.StandardMinute    = pPassData[6];
                activeTimeZoneData.StandardSecond    = pPassData[7];
                activeTimeZoneData.DaylightBias = System.BitConverter.ToInt16(pPassData, 8);
                activeTimeZoneData.DaylightMonth = pPassData[10];
                activeTimeZoneData.DaylightDayOfWeek = pPassData[11];
                activeTimeZoneData.DaylightWeek = pPassData[12];
                activeTimeZoneData.DaylightHour = pPassData[13];
                activeTimeZoneData.DaylightMinute = pPassData[14];
                activeTimeZoneData.DaylightSecond = pPassData[15];
            }
            else
            {
               retVal = -1;
            }

            return retVal;
        }

        /// <summary>
        /// Set the DST settings for the active time zone
        /// </summary>
        /// <param name="activeTimeZoneData">DST data for the time zone</param>
        /// <returns>0 for success, -1 for failure</returns>
        public int SetActiveTimeZoneData(RA_TIME_ZONE_DATA activeTimeZoneData)
        {
            byte[] pPassData = new byte[128];
            // Only the 16 bytes of the zone record are sent, even though the buffer holds 128.
            int iSendLen = 16;
            pPassData[0] = (byte)activeTimeZoneData.StandardBias;
            pPassData[1] = (byte)(activeTimeZoneData.StandardBias >> 8);
            pPassData[2] = activeTimeZoneData.StandardMonth;
            pPassData[3] = activeTimeZoneData.StandardDayOfWeek;
            pPassData[4] = activeTimeZoneData.StandardWeek;
            pPassData[5] = activeTimeZoneData.StandardHour;
            pPassData[6] = activeTimeZoneData.StandardMinute;
            pPassData[7] = activeTimeZoneData.StandardSecond;
            pPassData[8] = (byte)activeTimeZoneData.DaylightBias;
            pPassData[9] = (byte)(activeTimeZoneData.DaylightBias >> 8);
            pPassData[10] = activeTimeZoneData.DaylightMonth;
            pPassData[11] = activeTimeZoneData.DaylightDayOfWeek;
            pPassData[12] = activeTimeZoneData.DaylightWeek;
            pPassData[13] = activeTimeZoneData.DaylightHour;
            pPassData[14] = activeTimeZoneData.DaylightMinute;
            pPassData[15] = activeTimeZoneData.DaylightSecond;

            // This writes with the same last argument (9) that ReadTimeObjectCustomTimeZoneData
            // reads with, so the rules go to the custom zone record.
            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 1, 24, 0, 9, ref pPassData, ref iSendLen);
                     
            if (0 != ret)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// Read the custom time zone
        /// </summary>
        /// <param name="customTimeZoneData">out argument that contains the time zone data</param>
        /// <returns>0 for success, -1 for failure</returns>
        public int ReadTimeObjectCustomTimeZoneData(out RA_TIME_ZONE_DATA customTimeZoneData)
        {
            byte[] pPassData = new byte[128];
            int iSendLen = 0;
            int retVal = 0;

            // A default struct is returned when the read fails.
            customTimeZoneData = new RA_TIME_ZONE_DATA();

            int ret = this.Wizard.DeviceAccessObj.SendGeneric(portNumber, false, 0, 24, 0, 9, ref pPassData, ref iSendLen);
                     
            if (0 == ret)
            {
                customTimeZoneData.StandardBias = System.BitConverter.ToInt16(pPassData, 0);
                customTimeZoneData.StandardMonth = pPassData[2];
                customTimeZoneData.StandardDayOfWeek = pPassData[3];
                customTimeZoneData.StandardWeek = pPassData[4];
                customTimeZoneData.StandardHour = pPassData[5];
                customTimeZoneData.StandardMinute = pPassData[6];
                customTimeZoneData.StandardSecond = pPassData[7];
                customTimeZoneData.DaylightBias = System.BitConverter.ToInt16(pPassData, 8);
                customTimeZoneData.DaylightMonth = pPassData[10];
                customTimeZoneData.DaylightDayOfWeek = pPassData[11];
                customTimeZoneData.DaylightWeek = pPassData[12];
                customTimeZoneData.DaylightHour = pPassData[13];
                customTimeZoneData.DaylightMinute = pPassData[14];
                customTimeZoneData.DaylightSecond = pPassData[15];

                //Value checking, just set to default if anything seems badly wrong
                if (customTimeZoneData.StandardMonth > 12 || customTimeZoneData.StandardMonth < 1 ||
                   customTimeZoneData.StandardDayOfWeek > 6 ||
                   customTimeZoneData.StandardWeek > 5 || customTimeZoneData.StandardWeek < 1 ||
                   customTimeZoneData.StandardHour > 23 || customTimeZoneData.StandardMinute > 59 ||
                   customTimeZoneData.StandardSecond > 59 || customTimeZoneData.DaylightMonth > 12 ||
                   customTimeZoneData.DaylightDayOfWeek > 6 ||
                   customTimeZoneData.DaylightWeek >5 ||
                   customTimeZoneData.DaylightWeek < 1 || customTimeZoneData.DaylightHour > 23 ||
                   customTimeZoneData.DaylightMinute > 59 || customTimeZoneData.DaylightSecond > 59)
                {
                    // In the defaults, daylight month is 0 and both biases are 0, so the fallback
                    // zone has no offset from UTC.
                    customTimeZoneData.StandardBias = 0;
                    customTimeZoneData.StandardMonth = 1;
                    customTimeZoneData.StandardDayOfWeek = 0;
                    customTimeZoneData.StandardWeek = 1;
                    customTimeZoneData.StandardHour = 1;
                    customTimeZoneData.StandardMinute = 0;
                    customTimeZoneData.StandardSecond = 0;
                    customTimeZoneData.DaylightBias = 0;
                    customTimeZoneData.DaylightMonth = 0;
                    customTimeZoneData.DaylightDayOfWeek = 0;
                    customTimeZoneData.DaylightWeek = 1;
                    customTimeZoneData.DaylightHour = 1;
                    customTimeZoneData.DaylightMinute = 0;
                    customTimeZoneData.DaylightSecond = 0;
                }
            }
            else
            {
                retVal = -1;
            }

            return retVal;
        }

        /// <summary>
        /// Converts a StringN into string, accounting for Unicode vs non
        /// </summary>
        /// <param name="pStringn">Raw StringN data</param>
        /// <param name="newString">Converted string</param>
        /// <returns>0 for success, -1 for failure</returns>
        public int ConvertStringNToString(ref byte[] pStringn, out string newString)
        {
            return ConvertStringNToString(ref pStringn, out newString, 0);
        }

        public unsafe int ConvertStringNToString(ref byte[] pStringn, out string newString, int startIndex)
        {
            int stringLength;
            
            // A StringN has a 4-byte header. Byte 0 is the character width (1, 2 or 4), byte 2 is
            // the character count, and the text starts at byte 4. A buffer shorter than the header
            // gives null and -1.
            if (pStringn.Length < 4+startIndex || startIndex < 0)
            {
                newString = null;
                return -1;
            }

            //Convert to signed char array (string) for easy conversion
            sbyte[] ss = new sbyte[pStringn.Length-startIndex];

            // The array is pinned so that its pointer stays valid for the string constructors
            // below.
            fixed (sbyte* pss = ss)
            {
                for (int iByte = startIndex; iByte < pStringn.Length-startIndex; iByte++)
                {
                    ss[iByte] = (sbyte)pStringn[iByte];
                }

                //We manually do the marshalling to avoid garbage

                //Get length of string and convert accordingly
                stringLength = 0;
                // Width 1 is read as UTF-8. The count is used as a byte count directly, with no
                // clamp.
                if (pStringn[startIndex] == 1)
                {
                    stringLength = (int)pStringn[2+startIndex];
                    newString = new string(pss, 4+startIndex, stringLength, System.Text.Encoding.UTF8);
                }
                else if (pStringn[startIndex] == 2)
                {
                    // Width 2 is UTF-16, so the byte length is count × 2. For example, 12
                    // characters is 24 bytes. It is clamped to the buffer length minus the 4-byte
                    // header.
                    stringLength = (int)(pStringn[2 + startIndex] * 2);
                    if (stringLength > (pStringn.Length - 4))
                    {
                        stringLength = (pStringn.Length - 4);
                    }
                    
                    newString = new string(pss, 4 + startIndex, stringLength, System.Text.Encoding.Unicode);
                }
                else if (pStringn[startIndex] == 4)
                {
                    // Width 4 is UTF-32, so the byte length is count × 4, clamped the same way.
                    stringLength = (int)(pStringn[2 + startIndex] * 4);
                    if (stringLength > (pStringn.Length - 4))
                    {
                        stringLength = (pStringn.Length - 4);
                    }
                    
                    newString = new string(pss, 4 + startIndex, stringLength, System.Text.Encoding.UTF32);
                }
                else
                {
                    // Any other width byte gives an empty string and still returns 0.
                    newString = "";
                }
            }
            // Trim removes padding, so names compare and display without trailing blanks.
            newString = newString.Trim();

            if (newString == null)
            {
                return -1;
            }

            return 0;
        }

            #endregion

        #region Auto-Init Code

        #region Component Designer generated code

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        protected System.Windows.Forms.Label TitleLabel;
        private TextBox CurrentTimeTB;
        private TextBox textBox2;
        private GroupBox CurDevTimeGpBox;
        private GroupBox ClockStatusGrpBox;
        private Label BatCondLabel;
        private Label SyncLabel;
        private Button b1SetTimeZoneButton;
        private Button b2MatchPCTime;
        private Button b3SetDeviceTime;
        private Label OfflineLabel;
        private TextBox BatCondValueTB;
        private TextBox SyncValueTB;
                
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF755_DateTime));
            this.TitleLabel = new System.Windows.Forms.Label();
            this.CurrentTimeTB = new System.Windows.Forms.TextBox();
            this.textBox2 = new System.Windows.Forms.TextBox();
            this.CurDevTimeGpBox = new System.Windows.Forms.GroupBox();
            this.ClockStatusGrpBox = new System.Windows.Forms.GroupBox();
            this.SyncValueTB = new System.Windows.Forms.TextBox();
            this.BatCondLabel = new System.Windows.Forms.Label();
            this.BatCondValueTB = new System.Windows.Forms.TextBox();
            this.SyncLabel = new System.Windows.Forms.Label();
            this.b1SetTimeZoneButton = new System.Windows.Forms.Button();
            this.b2MatchPCTime = new System.Windows.Forms.Button();
            this.b3SetDeviceTime = new System.Windows.Forms.Button();
            this.OfflineLabel = new System.Windows.Forms.Label();
            this.CurDevTimeGpBox.SuspendLayout();
            this.ClockStatusGrpBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // TitleLabel
            // 
            this.TitleLabel.AccessibleDescription = null;
            this.TitleLabel.AccessibleName = null;
            resources.ApplyResources(this.TitleLabel, "TitleLabel");
            this.TitleLabel.Name = "TitleLabel";
            this.TitleLabel.Width = 300;
            // 
            // CurrentTimeTB
            // 
            this.CurrentTimeTB.AccessibleDescription = null;
            this.CurrentTimeTB.AccessibleName = null;
            resources.ApplyResources(this.CurrentTimeTB, "CurrentTimeTB");
            this.CurrentTimeTB.BackgroundImage = null;
            this.CurrentTimeTB.Font = null;
            this.CurrentTimeTB.Name = "CurrentTimeTB";
            this.CurrentTimeTB.ReadOnly = true;
            // 
            // textBox2
            // 
            this.textBox2.AccessibleDescription = null;
            this.textBox2.AccessibleName = null;
            resources.ApplyResources(this.textBox2, "textBox2");
            this.textBox2.BackgroundImage = null;
            this.textBox2.Font = null;
            this.textBox2.Name = "textBox2";
            this.textBox2.ReadOnly = true;
            // 
            // CurDevTimeGpBox
            // 
            this.CurDevTimeGpBox.AccessibleDescription = null;
            this.CurDevTimeGpBox.AccessibleName = null;
            resources.ApplyResources(this.CurDevTimeGpBox, "CurDevTimeGpBox");
            this.CurDevTimeGpBox.BackgroundImage = null;
            this.CurDevTimeGpBox.Controls.Add(this.CurrentTimeTB);
            this.CurDevTimeGpBox.Controls.Add(this.textBox2);
            this.CurDevTimeGpBox.Font = null;
            this.CurDevTimeGpBox.Name = "CurDevTimeGpBox";
            this.CurDevTimeGpBox.TabStop = false;
            // 
            // ClockStatusGrpBox
            // 
            this.ClockStatusGrpBox.AccessibleDescription = null;
            this.ClockStatusGrpBox.AccessibleName = null;
            resources.ApplyResources(this.ClockStatusGrpBox, "ClockStatusGrpBox");
            this.ClockStatusGrpBox.BackgroundImage = null;
            this.ClockStatusGrpBox.Controls.Add(this.SyncValueTB);
            this.ClockStatusGrpBox.Controls.Add(this.BatCondLabel);
            this.ClockStatusGrpBox.Controls.Add(this.BatCondValueTB);
            this.ClockStatusGrpBox.Controls.Add(this.SyncLabel);
            this.ClockStatusGrpBox.Font = null;
            this.ClockStatusGrpBox.Name = "ClockStatusGrpBox";
            this.ClockStatusGrpBox.TabStop = false;
            // 
            // SyncValueTB
            // 
            this.SyncValueTB.AccessibleDescription = null;
            this.SyncValueTB.AccessibleName = null;
            resources.ApplyResources(this.SyncValueTB, "SyncValueTB");
            this.SyncValueTB.BackColor = System.Drawing.SystemColors.Control;
            this.SyncValueTB.BackgroundImage = null;
            this.SyncValueTB.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.SyncValueTB.Font = null;
            this.SyncValueTB.Name = "SyncValueTB";
            this.SyncValueTB.TabStop = false;
            // 
            // BatCondLabel
            // 
            this.BatCondLabel.AccessibleDescription = null;
            this.BatCondLabel.AccessibleName = null;
            resources.ApplyResources(this.BatCondLabel, "BatCondLabel");
            this.BatCondLabel.Font = null;
            this.BatCondLabel.Name = "BatCondLabel";
            // 
            // BatCondValueTB
            // 
            this.BatCondValueTB.AccessibleDescription = null;
            this.BatCondValueTB.AccessibleName = null;
            resources.ApplyResources(this.BatCondValueTB, "BatCondValueTB");
            this.BatCondValueTB.BackColor = System.Drawing.SystemColors.Control;
            this.BatCondValueTB.BackgroundImage = null;
            this.BatCondValueTB.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.BatCondValueTB.Font = null;
            this.BatCondValueTB.Name = "BatCondValueTB";
            this.BatCondValueTB.TabStop = false;
            // 
            // SyncLabel
            // 
            this.SyncLabel.AccessibleDescription = null;
            this.SyncLabel.AccessibleName = null;
            resources.ApplyResources(this.SyncLabel, "SyncLabel");
            this.SyncLabel.Font = null;
            this.SyncLabel.Name = "SyncLabel";
            // 
            // b1SetTimeZoneButton
            // 
            this.b1SetTimeZoneButton.AccessibleDescription = null;
            this.b1SetTimeZoneButton.AccessibleName = null;
            resources.ApplyResources(this.b1SetTimeZoneButton, "b1SetTimeZoneButton");
            this.b1SetTimeZoneButton.BackgroundImage = null;
            this.b1SetTimeZoneButton.Font = null;
            this.b1SetTimeZoneButton.Name = "b1SetTimeZoneButton";
            this.b1SetTimeZoneButton.UseVisualStyleBackColor = true;
            this.b1SetTimeZoneButton.Click += new System.EventHandler(this.SetTimeZoneButton_Click);
            // 
            // b2MatchPCTime
            // 
            this.b2MatchPCTime.AccessibleDescription = null;
            this.b2MatchPCTime.AccessibleName = null;
            resources.ApplyResources(this.b2MatchPCTime, "b2MatchPCTime");
            this.b2MatchPCTime.BackgroundImage = null;
            this.b2MatchPCTime.Font = null;
            this.b2MatchPCTime.Name = "b2MatchPCTime";
            this.b2MatchPCTime.UseVisualStyleBackColor = true;
            this.b2MatchPCTime.Click += new System.EventHandler(this.b2MatchPCTime_Click);
            // 
            // b3SetDeviceTime
            // 
            this.b3SetDeviceTime.AccessibleDescription = null;
            this.b3SetDeviceTime.AccessibleName = null;
            resources.ApplyResources(this.b3SetDeviceTime, "b3SetDeviceTime");
            this.b3SetDeviceTime.BackgroundImage = null;
            this.b3SetDeviceTime.Font = null;
            this.b3SetDeviceTime.Name = "b3SetDeviceTime";
            this.b3SetDeviceTime.UseVisualStyleBackColor = true;
            this.b3SetDeviceTime.Click += new System.EventHandler(this.b3SetDeviceTime_Click);
            // 
            // OfflineLabel
            // 
            this.OfflineLabel.AccessibleDescription = null;
            this.OfflineLabel.AccessibleName = null;
            resources.ApplyResources(this.OfflineLabel, "OfflineLabel");
            this.OfflineLabel.Name = "OfflineLabel";
            // 
            // PF755_DateTime
            // 
            this.AccessibleDescription = null;
            this.AccessibleName = null;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = null;
            this.Controls.Add(this.OfflineLabel);
            this.Controls.Add(this.b3SetDeviceTime);
            this.Controls.Add(this.b2MatchPCTime);
            this.Controls.Add(this.b1SetTimeZoneButton);
            this.Controls.Add(this.CurDevTimeGpBox);
            this.Controls.Add(this.TitleLabel);
            this.Controls.Add(this.ClockStatusGrpBox);
            this.Font = null;
            this.Name = "PF755_DateTime";
            this.CurDevTimeGpBox.ResumeLayout(false);
            this.CurDevTimeGpBox.PerformLayout();
            this.ClockStatusGrpBox.ResumeLayout(false);
            this.ClockStatusGrpBox.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
        #endregion

            #endregion Methods

    }
}
