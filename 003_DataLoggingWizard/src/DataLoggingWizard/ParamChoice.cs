/*
 * Implements the wizard page where the user picks the parameters to log and sets the sample
 * interval and capture length, given either as a time or as a scan count. Parameters reach the
 * choice grid from the selector by button, activation or drag. They pass through GetParamData,
 * which reads driver info, caches it and builds per-bit labels, and then through AddLineToChoice.
 * AddLineToChoice keeps the wizard's m_AllParametersToRead list aligned row for row with the grid
 * rows. The scan controls feed UpdateInput, which turns the masked HHHMMSS text into TimeSpans,
 * keeps time and scan count consistent, and pushes ReadPeriod and ReadTime to the wizard. The File
 * menu saves and restores the selections and timing through a BinaryFormatter.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using SylaTec;


namespace DataLoggingWizard
{
    public partial class ParamChoice : WizardPage
    {
        #region Data Members

        // Each control on the Choice page has a lot of work to do when a parameter selection changes.  To keep that snappy, we cache the data the
        // first time a parameter is needed.  We store it in memory, not a file since we can just refill from the driver.
        protected object m_AsyncLock = new object();
        /// <summary>
        /// Cache keyed by parameter id. GetParamData fills it, and only for parameters whose info
        /// and bit texts were read successfully, so failed lookups are retried on the next request.
        /// </summary>
        Dictionary<ParameterID, ParamInfo> m_AllParameterInfo = new Dictionary<ParameterID, ParamInfo>();
        Dictionary<SectionID, SectionOfParamsToUpdate> m_AllSections = new Dictionary<SectionID, SectionOfParamsToUpdate>();

        /// <summary>
        /// Gives access to the app settings of the executing assembly; OnLoad reads the MaxTrends
        /// setting from it.
        /// </summary>
        ConfigFileAccess m_ConfigFile;
        /// <summary>
        /// Owner wizard. Its m_AllParametersToRead list holds one entry per filled grid row, and
        /// entry i always describes grid row i because rows are only appended at the end and
        /// removed together with their entry.
        /// </summary>
        protected DataLogging_Wizard m_Wizard;

        /// <summary>
        /// Number of rows in the choice grid, which caps how many parameters can be chosen. OnLoad
        /// may replace the default of 6 with a configured value.
        /// </summary>
        private int m_MaxLoggingRows = 6;

        /// <summary>
        /// Set while UpdateInput runs. Writing to a box inside UpdateInput raises TextChanged,
        /// which would otherwise call UpdateInput again recursively.
        /// </summary>
        private bool UpdatingInput;
        /// <summary>
        /// Set on a left press in the grid. MouseMove uses it to start a drag once the pointer
        /// leaves the grid.
        /// </summary>
        bool m_LeftMouseButtonDown;
        /// <summary>
        /// Tracked through KeyDown and KeyUp, because MouseDown needs to know whether Ctrl is held
        /// to start a copy drag.
        /// </summary>
        bool m_CtrlKeyDown;

        /// <summary>
        /// Names the grid columns in order: port at 0, parameter name at 1, bit choice at 2. The
        /// code indexes the columns with these literal numbers.
        /// </summary>
        private enum ChoiceGridCols
        {
            port,
            param,
            value
        }
        #endregion

        /// <summary>
        /// Runtime constructor. It sizes the grid to the default row count and then calls both
        /// EnabledChanged handlers directly, so the buttons start out with the image that matches
        /// their enabled state.
        /// </summary>
        public ParamChoice(DataLogging_Wizard Wizard)
        {
            InitializeComponent();
            this.m_Wizard = Wizard;

            this.m_ChoiceGrid.RowCount = this.m_MaxLoggingRows;
            m_ConfigFile = new ConfigFileAccess(System.Reflection.Assembly.GetExecutingAssembly());
            CopyToChoiceListButton_EnabledChanged(null, null);
            RemoveFromChoicesButton_EnabledChanged(null, null);
        }

        protected override void OnLoad(EventArgs e)
        {
            string maxsString;
            int maxs;
            // MaxTrends applies only when the setting exists and parses as an integer, and it is
            // clamped to 1..100. For example "250" gives 100 rows, "0" gives 1, and text that does
            // not parse keeps the current row count.
            if (this.m_ConfigFile != null && this.m_ConfigFile.TryGetAppSetting_Setting("MaxTrends", out maxsString) && Int32.TryParse(maxsString, out maxs))
            {
                maxs = Math.Max(1, maxs);
                maxs = Math.Min(100, maxs);
                this.m_MaxLoggingRows = maxs;

                m_ChoiceGrid.RowCount = m_MaxLoggingRows;
            }

            int port = 0;
            // A nonzero return is treated as failure, and the selector then starts on port 0.
            if (this.DeviceAccessObj.GetPortValue(out port) != 0)
            {
                port = 0;
            }

            // Preselects parameter number 1 of the real type on the device port, which also drives
            // the Copy button state through SelectedParameterChanged.
            this.parameterSelector1.SelectedParameter = new ParameterID(port, 1, ParameterType.RealParameter);

            PositionCopyButtons();

            base.OnLoad(e);
            
            // Hooked here rather than in the designer, so the scan count box only starts feeding
            // UpdateInput after the page has loaded.
            this.m_ScanSamplesUpDown.TextChanged += new EventHandler(this.m_Scan_TextChanged);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            PositionCopyButtons();
        }
        /// <summary>
        /// Places the Copy button just above and the Remove button just below the vertical centre
        /// of the choice grid, in page coordinates.
        /// </summary>
        private void PositionCopyButtons()
        {

            Control ctlToPosition = m_ChoiceGrid;
            if (ctlToPosition == null) return;
            // Adds the Top of each control from the grid up to this page to turn the grid's centre
            // into page coordinates. For example, a grid 200 high at Top 40 inside a panel at Top
            // 20 gives y = 100 + 40 + 20 = 160.
            int y = ctlToPosition.Height / 2;
            while (ctlToPosition != this && ctlToPosition != null)
            {
                y += ctlToPosition.Top;
                ctlToPosition = ctlToPosition.Parent;
            }
            // A null here means the grid is not hosted inside this page, so there is no page
            // coordinate to position against.
            if (ctlToPosition == null) return;
            CopyToChoiceListButton.Location = new Point(CopyToChoiceListButton.Location.X, y - CopyToChoiceListButton.Height - CopyToChoiceListButton.Margin.Bottom);
            RemoveFromChoicesButton.Location = new Point(RemoveFromChoicesButton.Location.X, y + RemoveFromChoicesButton.Margin.Top);
        }

        // Needed for visual studio editor
        public ParamChoice() : base()
        {
            InitializeComponent();
            this.m_ChoiceGrid.RowCount = this.m_MaxLoggingRows;

            m_ConfigFile = new ConfigFileAccess(System.Reflection.Assembly.GetExecutingAssembly());
        }

        /// <summary>
        /// Used to marshal UpdateListForParamInfo onto the UI thread when it is called from another
        /// thread.
        /// </summary>
        private delegate void UpdateList_del(SectionOfParamsToUpdate currentUpdate, ParamInfo paramInfo, int listIndex);
        /// <summary>
        /// Prunes a section's pending lists using the info just read for one parameter; listIndex
        /// is that parameter's position in currentUpdate.Parameters. Calls from other threads are
        /// re-invoked synchronously on the UI thread, and the list changes are then made under
        /// m_AsyncLock.
        /// </summary>
        private void UpdateListForParamInfo(SectionOfParamsToUpdate currentUpdate, ParamInfo paramInfo, int listIndex)
        {
            if (this.InvokeRequired)
            {
                UpdateList_del del = new UpdateList_del(this.UpdateListForParamInfo);
                this.Invoke(del, currentUpdate, paramInfo, listIndex);
                return;
            }

            lock (this.m_AsyncLock)
            {
                // A parameter that does not exist is dropped from the names and enums still to
                // read, and its slot at listIndex is removed from the parameter list.
                if (!paramInfo.FullInfo.Exists_Valid)
                {
                    if (currentUpdate.Parameters.Contains(paramInfo.ParameterID))
                    {
                        currentUpdate.NamesYetToRead.Remove(paramInfo.ParameterID);
                        currentUpdate.EnumsYetToRead.Remove(paramInfo.ParameterID);
                        currentUpdate.Parameters.RemoveAt(listIndex);
                    }
                    return;

                }
                // Applies only at the highest access level and outside file groups. When the
                // driver reports that the next parameter number skips ahead, the numbers in
                // between are dropped.
                if (this.DeviceAccessObj.AccessLevelSetToHighest && !currentUpdate.SectionIsFileGroup && paramInfo.FullInfo.nNextParameterNumber > paramInfo.ParameterID.Number + 1)
                {
                    Trace.WriteLine("Main_2 remove start");
                    Stopwatch sw = Stopwatch.StartNew();
                    int nextnum = paramInfo.FullInfo.nNextParameterNumber;
                    int start = listIndex + 1;
                    int stop;
                    ParameterID tempID;

                    int deleted = 0;
                    // Each id between the current number and nNextParameterNumber that is still
                    // listed is removed at the same index, start. Removing an item shifts the
                    // following items down, so this assumes the skipped ids directly follow the
                    // current one. For example, with number 10 and next 14, ids 11, 12 and 13 are
                    // each removed from position listIndex + 1.
                    for (stop = paramInfo.ParameterID.Number + 1; stop < nextnum; stop++)
                    {
                        tempID = new ParameterID(paramInfo.ParameterID.Port, stop, paramInfo.ParameterID.Type);
                        if (currentUpdate.Parameters.Contains(tempID))
                        {
                            deleted++;
                            currentUpdate.NamesYetToRead.Remove(tempID);
                            currentUpdate.EnumsYetToRead.Remove(tempID);
                            currentUpdate.Parameters.RemoveAt(start);
                        }

                    }
                    sw.Stop();
                    Trace.WriteLine("Main_2 remove range: " + paramInfo.ParameterID.Number + " - " + nextnum + " took: " + sw.ElapsedMilliseconds);
                }
            }
        }



        /// <summary>
        /// Returns the cached ParamInfo for an id, or builds one from the selector's cached full
        /// info or from the driver. It returns null for a null or invalid id, for a failed lookup,
        /// or for a failed enum text read; none of these is cached. The work runs under a wait
        /// cursor and a lock, so concurrent callers cannot both build the same entry.
        /// </summary>
        private ParamInfo GetParamData(ParameterID paramID)
        {
            if (paramID == null || !paramID.IsValid)
            {
                return null;
            }
            ParamInfo res;
            using (WaitCursor wc = new WaitCursor())
            {
                lock (this)
                {
                    if (this.m_AllParameterInfo.TryGetValue(paramID, out res))
                    {
                        return res;
                    }
                    res = new ParamInfo();
                    res.ParameterID = paramID;
                    structFullParameterInfo fpi;
                    // The selector's own copy is tried first, and the device is queried only when
                    // the selector has none. A driver return of 0 means success.
                    if (this.parameterSelector1.TryGetParameterFullInfo(paramID, out fpi))
                    {
                        res.FullInfo = fpi;
                    }
                    else if (this.DeviceAccessObj.GetNonValueOnlineParameterInfo(paramID, out fpi) == 0)
                    {
                        res.FullInfo = fpi;
                    }
                    else
                    {
                        return null;
                    }
                    bool reallyHasBits = true;
                    int nMax = 0;
                    // Unsigned integer types get per-bit labels read from the device. Bit-enum
                    // types get the same number of bits but only generic labels, because
                    // reallyHasBits is false. Any other type gets an empty list, which
                    // AddLineToChoice shows as a grey read-only cell.
                    switch (res.FullInfo.descriptorAttributes.nParameterDataType)
                    {
                        case eRADrvDataType.eRADrvUint8:
                            nMax = 8;
                            break;
                        case eRADrvDataType.eRADrvUint16:
                            nMax = 16;
                            break;
                        case eRADrvDataType.eRADrvUint32:
                            nMax = 32;
                            break;
                        case eRADrvDataType.eRADrvBitEnum8_default:
                            nMax = 8;
                            reallyHasBits = false;
                            break;
                        case eRADrvDataType.eRADrvBitEnum16:
                            nMax = 16;
                            reallyHasBits = false;
                            break;
                        case eRADrvDataType.eRADrvBitEnum32:
                            nMax = 32;
                            reallyHasBits = false;
                            break;
                        default:
                            res.BitEnumValues = new List<string>();
                            this.m_AllParameterInfo[paramID] = res;
                            return res;
                    }
                    // Index 0 holds the "All" entry, and bit j always sits at index j + 1, because
                    // bits that are not legal still add an empty string. For example, a Uint8 with
                    // every bit legal yields 9 entries: "All", "0: ...", up to "7: ...".
                    List<string> strBuiltValue = new List<string>();
                    string temp = "";
                    strBuiltValue.Add(My.Resources.ParamChoice2.All);
                    for (int j = 0; j < nMax; j++)
                    {
                        if (base.Wizard.IsParameterBitStateLegal(true, (uint)j, paramID))
                        {
                            // Enum text is only read for bits below the parameter's maximum value.
                            // Other legal bits, and every bit of a bit-enum type, fall through
                            // with empty text and get the generic BitNumber label.
                            if (j < res.FullInfo.nMaxValue)
                            {
                                if (reallyHasBits && this.DeviceAccessObj.GetEnumText(paramID, j, out temp) != 0)
                                {
                                    // A failed text read abandons the whole entry without caching
                                    // it, so the next request tries the device again.
                                    return null;
                                }
                            }
                            if (String.IsNullOrEmpty(temp))
                            {
                                temp = String.Format(My.Resources.ParamChoice2.BitNumber, j.ToString());
                            }
                            temp = j.ToString() + ": " + temp;
                        }
                        strBuiltValue.Add(temp);
                        temp = "";
                    }

                    res.BitEnumValues = strBuiltValue;
                    this.m_AllParameterInfo[paramID] = res;
                    return res;
                }
            }
        }
        /// <summary>
        /// Appends a parameter as the next empty grid row and as the matching wizard entry, and
        /// returns false when the info is null or every row is taken. BitToRead starts at -2 for a
        /// parameter without bits and becomes -1, meaning all bits, when a bit choice combo is
        /// shown.
        /// </summary>
        protected bool AddLineToChoice(ParamInfo paramInfo)
        {
            if (paramInfo == null)
            {
                return false;
            }
            // Because the data list and the filled grid rows grow together, the data count is also
            // the index of the first free grid row.
            if (this.m_Wizard.m_AllParametersToRead.Count >= this.m_ChoiceGrid.Rows.Count)
            {//this should never happen
                return false;
            }
            int row = this.m_Wizard.m_AllParametersToRead.Count;
            this.m_Wizard.m_AllParametersToRead.Add(new ParameterData());
            this.m_Wizard.m_AllParametersToRead[row].ParameterInformation = paramInfo;
            this.m_Wizard.m_AllParametersToRead[row].BitToRead = -2;
            this.m_ChoiceGrid[0, row].Value = paramInfo.ParameterID.Port.ToString();
            this.m_ChoiceGrid[1, row].Value = paramInfo.FullInfo.strName.Trim() + " " + String.Format(My.Resources.ParamChoice2.ParameterAbbr, paramInfo.ParameterID.Number);
            // Without bit labels the bit column becomes a grey read-only text cell. Otherwise it
            // becomes an editable combo of the non-empty labels, preset to "All".
            if (paramInfo.BitEnumValues == null || paramInfo.BitEnumValues.Count == 0)
            {
                DataGridViewTextBoxCell btn = new DataGridViewTextBoxCell();
                this.m_ChoiceGrid[2, row] = btn;
                btn.ReadOnly = true;
                DataGridViewCellStyle style = this.m_ChoiceGrid[2, row].Style;
                style.BackColor = Color.LightGray;
                style.SelectionBackColor = Color.LightGray;
                btn.Style = style;
            }
            else
            {
                DataGridViewComboBoxCell but = new DataGridViewComboBoxCell();
                this.m_ChoiceGrid[2, row] = but;
                but.ReadOnly = false;
                but.Items.Clear();
                DataGridViewCellStyle style = this.m_ChoiceGrid[2, row].Style;
                style.BackColor = Color.White;
                style.SelectionBackColor = Color.Black;
                but.Style = style;
                for (int i = 0; i < paramInfo.BitEnumValues.Count; i++)
                {
                    // Empty placeholders for illegal bits are skipped, so the combo shows only
                    // selectable bits while BitEnumValues keeps its index alignment.
                    if (!String.IsNullOrEmpty((string)paramInfo.BitEnumValues[i]))
                    {
                        ((DataGridViewComboBoxCell)this.m_ChoiceGrid[2, row]).Items.Add(paramInfo.BitEnumValues[i]);
                    }
                }
                ((DataGridViewComboBoxCell)this.m_ChoiceGrid[2, row]).Value = My.Resources.ParamChoice2.All;
                this.m_Wizard.m_AllParametersToRead[row].BitToRead = -1;
            }
            this.Cursor = Cursors.Default;
            this.m_Wizard.SetActiveButtons();
            // Refreshes the Remove button for the selected row. When no row is selected,
            // int.MaxValue is passed, which is never below the data count, so the button is
            // disabled.
            if (m_ChoiceGrid.SelectedRows.Count > 0)
            {
                m_ChoiceGrid_RowEnter(null, new DataGridViewCellEventArgs(0, m_ChoiceGrid.SelectedRows[0].Index));
            }
            else
            {
                m_ChoiceGrid_RowEnter(null, new DataGridViewCellEventArgs(0, int.MaxValue));

            }
            return true;
        }

        /// <summary>
        /// Removes the wizard entry and the grid row at the same index, then appends a blank row.
        /// The grid keeps its fixed row count, and every later entry still matches its row.
        /// </summary>
        protected void RemoveLineFromChoice(int index)
        {
            this.m_Wizard.m_AllParametersToRead.RemoveAt(index);
            this.m_ChoiceGrid.Rows.RemoveAt(index);
            this.m_ChoiceGrid.Rows.Add();
            this.m_Wizard.SetActiveButtons();
            if (m_ChoiceGrid.SelectedRows.Count > 0)
            {
                m_ChoiceGrid_RowEnter(null, new DataGridViewCellEventArgs(0, m_ChoiceGrid.SelectedRows[0].Index));
            }
            else
            {
                m_ChoiceGrid_RowEnter(null, new DataGridViewCellEventArgs(0, int.MaxValue));

            }
        }

        #region Scan // Time controls
        /// <summary>
        /// Called on every keystroke with changes disallowed, so the boxes being typed into are not
        /// rewritten while the user edits them.
        /// </summary>
        private void m_Scan_TextChanged(object sender, EventArgs e)
        {
            UpdateInput(false);
        }
        /// <summary>
        /// Validation runs UpdateInput with changes allowed, so values out of range are corrected
        /// in the boxes on leaving a field.
        /// </summary>
        private void m_Scan_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            UpdateInput();
        }

        /// <summary>
        /// Converts between a masked HHHMMSS box and a TimeSpan. With FromBox it parses the box and
        /// only rewrites it if a field had to be clamped; without FromBox it always writes value
        /// into the box. In both cases value receives the clamped result.
        /// </summary>
        private void UpdateValue(MaskedTextBox Box, ref TimeSpan value, bool FromBox)
        {
            bool bAllowChanges = !FromBox;
            int intervalTotal = 60 * 60;

            // seed values with old data
            int intervalTotalSeconds = (int)value.TotalSeconds;
            int hours = (int)value.TotalHours;
            int minutes = value.Minutes;
            int seconds = value.Seconds;

            // make the values from the box
            if (FromBox)
            {
                // The digits are parsed as one number and split by decimal position. For example
                // "0012530" gives 12530, so hours = 12530 / 10000 = 1, minutes = (12530 - 10000) /
                // 100 = 25, and seconds = 30, which is 1:25:30.
                intervalTotalSeconds = Convert.ToInt32(Box.MaskedTextProvider.ToString(true, false)); // digits and prompts, as Text gives with IncludePrompt (Mono's Text keeps the literals)
                intervalTotal = 100 * 100;

                hours = intervalTotalSeconds / intervalTotal;
                minutes = (intervalTotalSeconds - hours * intervalTotal) / 100;
                seconds = intervalTotalSeconds - (hours * intervalTotal + minutes * 100);
            }

            // correct the values and optionally change things
            if (seconds >= 60 || minutes >= 60)
            {
                seconds = Math.Min(59, seconds);
                minutes = Math.Min(59, minutes);
                bAllowChanges = true;
            }

            // Hours are capped at 999, the most the three hour digits can hold.
            if (hours > 999)
            {
                hours = 999;
                bAllowChanges = true;
            }

            // update the box
            if (bAllowChanges)
            {
                // Always seven digits, 3 for hours and 2 each for minutes and seconds, matching
                // the parsing above. For example 1:25:30 is written as "0012530".
                Box.Text = hours.ToString("D3") + minutes.ToString("D2") + seconds.ToString("D2");
            }

            // set the actual value
            value = new TimeSpan(hours, minutes, seconds);
        }

        private void UpdateInput()
        {
            UpdateInput(true);
        }

        /// <summary>
        /// Reads the interval and either the capture time or the scan count, derives the other one,
        /// flags scan counts outside 1..65000 on the scan box, and pushes ReadPeriod and ReadTime
        /// to the wizard. bAllowChanges controls whether the derived capture time or scan count may
        /// be written back into its box.
        /// </summary>
        private void UpdateInput(bool bAllowChanges)
        {
            // Prevent reentrent calls
            if (UpdatingInput)
                return;
            UpdatingInput = true;

            try
            {
                // Clears any earlier scan count error so that only the result of this pass is
                // shown.
                WizardErrorProvider.SetError(m_ScanSamplesUpDown, "");
                TimeSpan captureSize = new TimeSpan(0);
                TimeSpan sampleInterval = new TimeSpan(0);
                int scanCount = -1;

                // Read Interval
                this.UpdateValue(this.m_ScanInterval, ref sampleInterval, true);

                // get capture
                if (this.m_TimeRadio.Checked)
                    UpdateValue(this.m_ScanTime, ref captureSize, true);
                else
                    UpdateScans(ref scanCount, true);

                // if interval has no value, just exit
                if (sampleInterval.TotalMilliseconds <= 10)
                {
                    this.m_Wizard.ReadPeriod = sampleInterval;
                    this.m_Wizard.ReadTime = captureSize;
                    this.m_Wizard.SetActiveButtons();
                    UpdatingInput = false;
                    return;
                }

                // prepare to correct the values
                int timeTotal = (int)captureSize.TotalSeconds;
                int timeInterval = (int)sampleInterval.TotalSeconds;

                // In time mode the scan count is the whole number of intervals that fit in the
                // capture. For example, a capture of 1:00:00 with a 7 s interval gives 3600 / 7 =
                // 514 scans, and when changes are allowed the capture is reset to 514 * 7 = 3598
                // s, shown as "0005958".
                if (this.m_TimeRadio.Checked)
                {
                    // correct for scans
                    scanCount = timeTotal / timeInterval;
                    // Writes the derived count into the scan box, capped at 65000.
                    UpdateScans(ref scanCount, false);

                    // adjust time to match
                    if (bAllowChanges && (timeTotal < scanCount * timeInterval || timeTotal >= scanCount * timeInterval) && scanCount != 0)
                    {
                        captureSize = new TimeSpan(0, 0, scanCount * timeInterval);
                        UpdateValue(this.m_ScanTime, ref captureSize, false);
                    }
                }
                else
                {
                    // correct time
                    timeTotal = Math.Max(scanCount * timeInterval, 0);
                    captureSize = new TimeSpan(0, 0, timeTotal);
                    UpdateValue(this.m_ScanTime, ref captureSize, false);

                    // adjust scans
                    if (bAllowChanges)
                    {
                        // Recomputes the count from the derived time when the entered count falls
                        // outside the range that this time implies.
                        if (scanCount < (timeTotal / timeInterval) || scanCount >= (timeTotal + 1) * timeInterval)
                        {
                            scanCount = timeTotal / timeInterval;
                            UpdateScans(ref scanCount, false);
                        }
                    }
                }

                // check count extremes
                if (scanCount > 65000)
                {
                    WizardErrorProvider.SetError(this.m_ScanSamplesUpDown, My.Resources.ParamChoice2.TooManyScans);
                }
                if (scanCount < 1)
                {
                    WizardErrorProvider.SetError(this.m_ScanSamplesUpDown, My.Resources.ParamChoice2.NoScans);
                }

                // update the wizard
                this.m_Wizard.ReadPeriod = sampleInterval;
                this.m_Wizard.ReadTime = captureSize;
                this.m_Wizard.SetActiveButtons();
            }
            finally
            {
                UpdatingInput = false;
            }
        }

        /// <summary>
        /// Reads or writes the scan count box. With FromBox it reads the box into Scans, and an
        /// empty box gives 0. Counts above 65000, the box maximum, are clamped to 65000 and written
        /// back; any count passed in with FromBox false is written back as well.
        /// </summary>
        private void UpdateScans(ref Int32 Scans, bool FromBox)
        {
            bool bAllowChanges = !FromBox;

            // make the values from the box
            if (FromBox)
            {
                if (String.IsNullOrEmpty(this.m_ScanSamplesUpDown.Text))
                {
                    Scans = 0;

                    return;
                }
                Scans = Convert.ToInt32(this.m_ScanSamplesUpDown.Value);
            }

            // correct the values and optionally change things
            if (Scans > 65000)
            {
                bAllowChanges = true;
                Scans = 65000;
            }

            // update the box
            if (bAllowChanges)
            {
                m_ScanSamplesUpDown.Value = Scans;
            }
        }
        #endregion
        /// <summary>
        /// Copies each combo selection into BitToRead as its label index minus one, so "All" at
        /// index 0 gives -1 and "3: ..." at index 4 gives bit 3. Rows without a combo keep their
        /// -2.
        /// </summary>
        public void UpdateBits()
        {
            for (int i = 0; i < this.m_Wizard.m_AllParametersToRead.Count; i++)
            {
                DataGridViewComboBoxCell comboBox = this.m_ChoiceGrid[2, i] as DataGridViewComboBoxCell;
                if (comboBox != null)
                {
                    this.m_Wizard.m_AllParametersToRead[i].BitToRead = this.m_Wizard.m_AllParametersToRead[i].ParameterInformation.BitEnumValues.IndexOf(comboBox.Value as string) - 1;
                }
            }
        }
        /// <summary>
        /// Shared by both radio buttons, so that only the entry for the active mode, time or scan
        /// count, is editable.
        /// </summary>
        private void m_SizeRadio_CheckedChanged(object sender, EventArgs e)
        {
            if (this.m_TimeRadio.Checked)
            {
                this.m_ScanSamplesUpDown.Enabled = false;
                this.m_ScanTime.Enabled = true;
            }
            else
            {
                this.m_ScanSamplesUpDown.Enabled = true;
                this.m_ScanTime.Enabled = false;
            }
        }

        #region Choice list drag/drop
        /// <summary>
        /// A ParameterID dropped from the selector is added as a new row. Rows dropped from the
        /// grid itself, which a Ctrl drag starts, are each added again as new rows with a fresh bit
        /// choice, and adding stops at the first row that does not fit.
        /// </summary>
        private void m_ChoiceGrid_DragDrop(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(typeof(ParameterID)))
            {
                ParameterID item = (ParameterID)e.Data.GetData(typeof(ParameterID));
                this.AddLineToChoice(this.GetParamData(item));
                return;
            }
            else 
            if (e.Data.GetDataPresent(typeof(DataGridViewSelectedRowCollection)))
            {
                DataGridViewSelectedRowCollection selrows = (DataGridViewSelectedRowCollection)e.Data.GetData(typeof(DataGridViewSelectedRowCollection));

                for (int i = 0; i < selrows.Count; i++)
                {
                    if (selrows[i].Index < this.m_Wizard.m_AllParametersToRead.Count && !this.AddLineToChoice(this.m_Wizard.m_AllParametersToRead[selrows[i].Index].ParameterInformation))
                    {
                        return;
                    }
                }
            }
        }

        private void m_ChoiceGrid_DragEnter(object sender, DragEventArgs e)
        {
            // The grid only accepts a drop while its last row's name cell is empty, which means at
            // least one row is still free.
            if (this.m_ChoiceGrid[1, this.m_ChoiceGrid.RowCount - 1].Value == null || (string)this.m_ChoiceGrid[1, this.m_ChoiceGrid.RowCount - 1].Value == "")
            {
                if (e.Data.GetDataPresent(typeof(ParameterID)))
                {
                    e.Effect = DragDropEffects.Copy;
                    return;
                }
            }
            if (this.m_ChoiceGrid[1, this.m_ChoiceGrid.RowCount - 1].Value == null || (string)this.m_ChoiceGrid[1, this.m_ChoiceGrid.RowCount - 1].Value == "")
            {
                if (e.Data.GetDataPresent(typeof(DataGridViewSelectedRowCollection)))
                {
                    e.Effect = DragDropEffects.Copy;
                    return;
                }
            }
            e.Effect = DragDropEffects.None;
        }
        /// <summary>
        /// Starts a copy drag carrying the selected ParameterID, which m_ChoiceGrid_DragDrop reads
        /// back by type.
        /// </summary>
        private void parameterSelector1_ListItemDrag(object sender, ItemDragEventArgs e)
        {
            this.parameterSelector1.DoDragDrop(this.parameterSelector1.SelectedParameter, DragDropEffects.Copy);
        }

        private void m_ChoiceGrid_MouseDown(object sender, MouseEventArgs e)
        {
            // Ctrl plus a left press starts a copy drag of the selected rows, which the grid's own
            // drop handler adds again as new rows.
            if (e.Button == MouseButtons.Left && this.m_CtrlKeyDown)
            {
                this.m_ChoiceGrid.DoDragDrop(this.m_ChoiceGrid.SelectedRows, DragDropEffects.Copy);
            }
            if (e.Button == MouseButtons.Left)
            {
                this.m_LeftMouseButtonDown = true;
            }
        }
        private void m_ChoiceGrid_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.ControlKey)
            {
                this.m_CtrlKeyDown = true;
                return;
            }
            // Delete and Backspace remove the selected rows that hold data. Selected blank rows
            // beyond the data count are skipped.
            if (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back)
            {
                DataGridViewSelectedRowCollection selrows = this.m_ChoiceGrid.SelectedRows;

                // Walks from the last selection back to the first and stops at -1 when nothing is
                // selected.
                for (int i = Math.Min(selrows.Count - 1, this.m_Wizard.m_AllParametersToRead.Count); i >= 0; i--)
                {
                    if (selrows[i].Index < this.m_Wizard.m_AllParametersToRead.Count)
                    {
                        RemoveLineFromChoice(selrows[i].Index);
                    }
                }
            }
        }
        private void m_ChoiceGrid_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.ControlKey)
            {
                this.m_CtrlKeyDown = false;
            }
        }

        /// <summary>
        /// Key and button releases that happen outside the grid are never seen, so the flags are
        /// reset on leaving the grid. Pending combo choices are also committed here.
        /// </summary>
        private void m_ChoiceGrid_Leave(object sender, EventArgs e)
        {
            this.m_LeftMouseButtonDown = false;
            this.m_CtrlKeyDown = false;
            this.UpdateBits();
        }
        private void m_ChoiceGrid_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                this.m_LeftMouseButtonDown = false;
            }
        }

        /// <summary>
        /// Dragging with the left button held out of the grid's bounds starts a move drag of the
        /// selected rows. The selector accepts it and removes those rows, so dragging a row out
        /// deletes it. Clearing the flag allows only one drag per press.
        /// </summary>
        private void m_ChoiceGrid_MouseMove(object sender, MouseEventArgs e)
        {
            if (this.m_LeftMouseButtonDown)
            {
                if (e.X < 0 || e.X > this.m_ChoiceGrid.Width || e.Y < 0 || e.Y > this.m_ChoiceGrid.Height)
                {
                    this.m_ChoiceGrid.DoDragDrop(this.m_ChoiceGrid.SelectedRows, DragDropEffects.Move);
                    this.m_LeftMouseButtonDown = false;
                }
            }
        }

        /// <summary>
        /// Commits a bit choice into BitToRead as soon as its combo edit ends.
        /// </summary>
        private void m_ChoiceGrid_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            this.UpdateBits();
        }
        #endregion

        #region Left side button fxns and event handlers

        private void CopyToChoiceListButton_Click(object sender, EventArgs e)
        {
            ParameterID item = this.parameterSelector1.SelectedParameter;
            this.AddLineToChoice(this.GetParamData(item));
        }

        /// <summary>
        /// Removes the selected rows that hold data, from the last selection back to the first.
        /// </summary>
        private void RemoveFromChoicesButton_Click(object sender, EventArgs e)
        {
            DataGridViewSelectedRowCollection selrows = this.m_ChoiceGrid.SelectedRows;

            for (int i = Math.Min(selrows.Count - 1, this.m_Wizard.m_AllParametersToRead.Count); i >= 0; i--)
            {
                if (selrows[i].Index < this.m_Wizard.m_AllParametersToRead.Count)
                {
                    RemoveLineFromChoice(selrows[i].Index);
                }
            }
        }
        /// <summary>
        /// Loads saved selections and timing after confirming that current settings may be
        /// discarded. Saved parameters whose port is not in use or that no longer exist on the
        /// device are skipped and listed. A failure shows a version message or a generic message.
        /// </summary>
        private void openToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DialogResult dr;
            if (this.m_Wizard.ReadTime > new TimeSpan(0) || this.m_Wizard.ReadPeriod > new TimeSpan(0) || this.m_Wizard.m_AllParametersToRead.Count > 0)
            {
                // The second button, No, is the default, so pressing Enter keeps the current
                // settings.
                dr = MessageBox.Show(this, My.Resources.ParamChoice2.LoseSettings, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                if (dr != DialogResult.Yes)
                {
                    return;
                }
            }
            dr = this.openFileDialog1.ShowDialog(this);
            if (dr != DialogResult.OK)
            {
                return;
            }
            bool didIt = true;
            try
            {
                this.UseWaitCursor = true;
                SavingData data = null;
                using (FileStream stream = new FileStream(this.openFileDialog1.FileName, FileMode.Open, FileAccess.Read))
                {
                    BinaryFormatter formatter = new BinaryFormatter();
                    formatter.Binder = new MyBinder();
                    data = (SavingData)formatter.Deserialize(stream);
                    stream.Close();
                }
                if (data == null)
                {
                    throw new Exception();
                }
                // Clears every row through RemoveLineFromChoice so that the grid and the wizard
                // list stay aligned.
                while (this.m_Wizard.m_AllParametersToRead.Count > 0)
                {
                    this.RemoveLineFromChoice(0);
                }
                if (data.UseSamples)
                {
                    this.m_ScanRadio.Checked = true;
                }
                else
                {
                    this.m_TimeRadio.Checked = true;
                }
                // Writes both saved times into their boxes, then runs UpdateInput so the scan
                // count is derived from them and the wizard receives the new period and capture.
                TimeSpan val = data.SampleInterval;
                this.UpdateValue(this.m_ScanInterval, ref val, false);
                val = data.SizeOfCapture;
                this.UpdateValue(this.m_ScanTime, ref val, false);
                this.UpdateInput();
                List<ParameterID> badData = new List<ParameterID>();
                int[] portsInUse;
                base.DeviceAccessObj.GetPortsInUse(out portsInUse);
                List<int> portsInUseList = new List<int>(portsInUse);
                bool tf;
                foreach (SavingInstanceData inst in data.InstanceData)
                {
                    ParameterID pid = new ParameterID(inst.Port, inst.Number, inst.Type);
                    // A parameter is rejected if its port is not in use, if the existence query
                    // returns nonzero, or if it reports that the parameter does not exist.
                    if (!portsInUseList.Contains(inst.Port) || (this.DeviceAccessObj.GetDoesParameterExists(pid, out tf) != 0 || !tf))
                    {
                        badData.Add(pid);
                    }
                    else if (this.AddLineToChoice(this.GetParamData(pid)))
                    {
                        // Restores the saved bit. The combo shows BitEnumValues[bit + 1], the
                        // inverse of the mapping UpdateBits uses, and is left at "All" for
                        // negative bits.
                        this.m_Wizard.m_AllParametersToRead[this.m_Wizard.m_AllParametersToRead.Count - 1].BitToRead = inst.Bit;
                        DataGridViewComboBoxCell comboBox = this.m_ChoiceGrid[2, this.m_Wizard.m_AllParametersToRead.Count - 1] as DataGridViewComboBoxCell;
                        if (comboBox != null && inst.Bit >= 0)
                        {
                            comboBox.Value = this.m_Wizard.m_AllParametersToRead[this.m_Wizard.m_AllParametersToRead.Count - 1].ParameterInformation.BitEnumValues[inst.Bit + 1];
                        }
                    }
                }
                if (badData.Count > 0)
                {
                    string str = My.Resources.ParamChoice2.SomeBadData + Environment.NewLine;
                    foreach (ParameterID id in badData)
                    {
                        str = str + Environment.NewLine + id.ToString();
                    }
                    System.Windows.Forms.MessageBox.Show(this, str, "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
            catch (VersionException)
            {
                didIt = false;
                System.Windows.Forms.MessageBox.Show(this, My.Resources.ParamChoice2.InvalidVersion, "", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            catch
            {
                didIt = false;
                System.Windows.Forms.MessageBox.Show(this, My.Resources.ParamChoice2.UnableToLoad, "", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            finally
            {
                this.UseWaitCursor = false;
            }
            // After a successful load, the save dialog defaults to the same file.
            if (didIt)
            {
                saveFileDialog1.FileName = this.openFileDialog1.FileName;
            }
        }
        /// <summary>
        /// Writes each chosen parameter's type, port, number and bit, together with the read
        /// period, capture time and scan mode, to the chosen file. Any failure other than access
        /// denial deletes the partly written file, ignoring errors from the delete itself.
        /// </summary>
        private void saveToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DialogResult dr = this.saveFileDialog1.ShowDialog(this);
            if (dr != DialogResult.OK)
            {
                return;
            }
            FileInfo fileInfo;
            try
            {

                fileInfo = new FileInfo(this.saveFileDialog1.FileName);
                // Only informs the user; the write is still attempted and its failure is reported
                // by the handlers below.
                if (fileInfo.Exists && (fileInfo.Attributes & FileAttributes.ReadOnly) != (FileAttributes)0)
                {
                    System.Windows.Forms.MessageBox.Show(this, My.Resources.ParamChoice2.FileIsReadonly, "", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
                List<SavingInstanceData> paramsStore = new List<SavingInstanceData>();
                foreach (ParameterData paramData in this.m_Wizard.m_AllParametersToRead)
                {
                    paramsStore.Add(new SavingInstanceData(paramData.ParameterInformation.ParameterID.Type, 
                                                           paramData.ParameterInformation.ParameterID.Port, 
                                                           paramData.ParameterInformation.ParameterID.Number,
                                                           paramData.BitToRead));
                }
                SavingData data = new SavingData(paramsStore, this.m_Wizard.ReadPeriod, this.m_Wizard.ReadTime, this.m_ScanRadio.Checked);
                // FileMode.Create truncates an existing file, so a failed write leaves a partial
                // file, which the general handler deletes.
                using (FileStream stream = new FileStream(this.saveFileDialog1.FileName, FileMode.Create, FileAccess.Write))
                {
                    BinaryFormatter formatter = new BinaryFormatter();
                    formatter.Binder = new MyBinder();
                    formatter.Serialize(stream, data);
                    stream.Close();
                }
            }
            catch (UnauthorizedAccessException ex)
            {
                System.Windows.Forms.MessageBox.Show(this, ex.Message, My.Resources.ParamChoice2.UnableToSave, MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            catch
            {
                fileInfo = new FileInfo(this.saveFileDialog1.FileName);
                if (fileInfo.Exists)
                {
                    try
                    {
                        fileInfo.Delete();
                    }
                    catch
                    {
                    }
                }
                System.Windows.Forms.MessageBox.Show(this, My.Resources.ParamChoice2.UnableToSave, "", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }
        #endregion

        #region Right side fxns and event handlers

        /// <summary>
        /// Activating a list item adds it to the choice grid, the same as the Copy button.
        /// </summary>
        private void parameterSelector1_ListItemActivate(object sender, EventArgs e)
        {
            ParameterID item = this.parameterSelector1.SelectedParameter;
            this.AddLineToChoice(this.GetParamData(item));
        }

        /// <summary>
        /// The selector only accepts rows dragged out of the choice grid, and does so as a move,
        /// which removes them.
        /// </summary>
        private void parameterSelector1_DragEnter(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(typeof(DataGridViewSelectedRowCollection)))
            {
                e.Effect = DragDropEffects.Move;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }

        private void parameterSelector1_DragDrop(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(typeof(DataGridViewSelectedRowCollection)))
            {
                DataGridViewSelectedRowCollection selrows = (DataGridViewSelectedRowCollection)e.Data.GetData(typeof(DataGridViewSelectedRowCollection));
                // Removes from the last selection back to the first, and only rows that hold data.
                for (int i = selrows.Count - 1; i >= 0; i--)
                {
                    if(selrows[i].Index < this.m_Wizard.m_AllParametersToRead.Count)
                        this.RemoveLineFromChoice(selrows[i].Index);
                }
            }
        }
        #endregion

        /// <summary>
        /// Picks parameter 1 on the page's port when nothing is selected. Otherwise it assigns the
        /// current selection to itself, which passes it through the selector's setter again.
        /// </summary>
        public override void OnPageShow()
        {
            base.OnPageShow();
            if (this.parameterSelector1.SelectedParameter == null)
            {
                this.parameterSelector1.SelectedParameter = new ParameterID(base.portNumber, 1, ParameterType.RealParameter);
                return;
            }
            this.parameterSelector1.SelectedParameter = this.parameterSelector1.SelectedParameter;
        }

        private void parameterSelector1_SelectedParameterChanged(object sender, EventArgs e)
        {
            // Copy is enabled only for a valid selection while at least one grid row is free.
            if (this.parameterSelector1.SelectedParameter == null || !this.parameterSelector1.SelectedParameter.IsValid || this.m_Wizard.m_AllParametersToRead.Count >= this.m_ChoiceGrid.Rows.Count)
            {
                this.CopyToChoiceListButton.Enabled = false;
                return;
            }
            CopyToChoiceListButton.Enabled = true;
        }

        /// <summary>
        /// Remove is enabled only when the entered row holds data. AddLineToChoice and
        /// RemoveLineFromChoice also call this directly, with int.MaxValue when no row is selected.
        /// </summary>
        private void m_ChoiceGrid_RowEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (this.m_Wizard.m_AllParametersToRead.Count > e.RowIndex)
            {
                this.RemoveFromChoicesButton.Enabled = true;
            }
            else
            {
                this.RemoveFromChoicesButton.Enabled = false;
            }
        }
        #region Button UI "Image" maintainence


        /// <summary>
        /// Grey copy of the Copy button image, drawn the first time the button is disabled and
        /// reused after that.
        /// </summary>
        private Bitmap m_CopyToImage_disabled = null;
        private void CopyToChoiceListButton_EnabledChanged(object sender, EventArgs e)
        {
            if (this.CopyToChoiceListButton.Enabled)
            {
                this.CopyToChoiceListButton.Image = My.Resources.ParamChoice.CopyToChoiceListButton_Image;
                return;
            }
            // The bitmap takes its size from the button's current image, so the button must
            // already have an image when this first runs.
            if (m_CopyToImage_disabled == null)
            {
                m_CopyToImage_disabled = new Bitmap(CopyToChoiceListButton.Image.Width, CopyToChoiceListButton.Image.Height);
                using (Graphics g = Graphics.FromImage(m_CopyToImage_disabled))
                {
                    ControlPaint.DrawImageDisabled(g, My.Resources.ParamChoice.CopyToChoiceListButton_Image, 0, 0, CopyToChoiceListButton.BackColor);
                }
            }
            this.CopyToChoiceListButton.Image = m_CopyToImage_disabled;
        }



        /// <summary>
        /// Grey copy of the Remove button image, drawn the first time the button is disabled and
        /// reused after that.
        /// </summary>
        private Bitmap m_RemoveFromImage_disabled = null;
        private void RemoveFromChoicesButton_EnabledChanged(object sender, EventArgs e)
        {
            if (this.RemoveFromChoicesButton.Enabled)
            {
                this.RemoveFromChoicesButton.Image = My.Resources.ParamChoice.RemoveFromChoicesButton_Image;
                return;
            }
            if (m_RemoveFromImage_disabled == null)
            {
                m_RemoveFromImage_disabled = new Bitmap(RemoveFromChoicesButton.Image.Width, RemoveFromChoicesButton.Image.Height);
                using (Graphics g = Graphics.FromImage(m_RemoveFromImage_disabled))
                {
                    ControlPaint.DrawImageDisabled(g, My.Resources.ParamChoice.RemoveFromChoicesButton_Image, 0, 0, RemoveFromChoicesButton.BackColor);
                }
            }
            this.RemoveFromChoicesButton.Image = m_RemoveFromImage_disabled;
        }
        #endregion
    }
}
