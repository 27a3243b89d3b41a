/*
 * Sets up, runs and saves the drive's high-speed trend. InitializePageParameters runs once. It
 * opens the trend message object, reads the modes and trigger options to build the mode list and
 * one parameter row per buffer of the largest mode, then loads the drive's present setup into the
 * controls. Choosing a mode sets the interval limits and enables only the rows that mode uses.
 * Download checks the entries and then writes the mode, the inputs and the trigger in that order.
 * A 500 ms timer polls the status, which enables the buttons; Upload reads the finished buffers on
 * a worker thread and writes them as CSV.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using My.Resources;
using SylaTec;

namespace HighSpeedTrendWizard.Config
{
    /// <summary>
    /// The trend page: the trend mode, the sample interval, the pretrigger samples, the parameter each buffer records
    /// and the trigger. Download writes them to the drive's trend object; Start and Stop run it, its status is polled;
    /// Upload reads the recorded buffers into a CSV file.
    /// </summary>
    public class ConfigPage : WizardPage
    {
        /// <summary>
        /// The only trend object class revision this page accepts; any other revision stops the
        /// load.
        /// </summary>
        private const ushort ClassRevision = 1;
        /// <summary>
        /// Created once in InitializePageParameters; being non-null is what marks the page as
        /// built.
        /// </summary>
        private AdvTrendMsg m_Msg;
        /// <summary>
        /// The mode picked in the combo box, or null when none is picked; it sets the interval
        /// limits and the number of buffers used.
        /// </summary>
        private TrendMode m_Mode;
        /// <summary>
        /// The status from the last successful poll; Upload checks it before reading.
        /// </summary>
        private TrendStatus m_Status;
        private readonly List<TrendMode> m_Modes = new List<TrendMode>();
        private readonly List<TrendTrigger> m_Triggers = new List<TrendTrigger>();
        /// <summary>
        /// One selector per buffer of the largest mode, indexed by buffer number minus one.
        /// </summary>
        private readonly List<CollapseParSelector> m_Inputs = new List<CollapseParSelector>();
        private readonly ComponentResourceManager resources = new ComponentResourceManager(typeof(ConfigPage));

        private IContainer components;
        private Label modeLabel, intervalLabel, unitsLabel, pretriggerLabel, triggerALabel, statusLabel, triggerTimeLabel;
        private ComboBox modeComboBox, conditionComboBox;
        private NumericUpDown intervalUpDown, pretriggerUpDown, valueUpDown;
        private GroupBox buffersGroupBox, triggerGroupBox;
        private PopupParameterHolder triggerAHolder, triggerBHolder;
        private CollapseParSelector triggerASelector, triggerBSelector;
        private RadioButton valueRadio, compareBRadio;
        private PressImageTextButton downloadButton, startButton, stopButton, uploadButton;
        private SaveFileDialog saveFileDialog;
        private System.Windows.Forms.Timer statusTimer;

        public ConfigPage()
        {
            InitializeComponent();
        }

        /// <summary>Builds the page from the drive's trend object once its rows exist, the selectors know the drive.</summary>
        public override void InitializePageParameters()
        {
            // The page is built only once, however often this is called.
            if (m_Msg != null)
                return;
            m_Msg = new AdvTrendMsg(DeviceAccessObj);
            // The rows are made before base.InitializePageParameters runs, so their selectors are
            // initialized along with the page's other parameter controls.
            bool ok = ReadModes();
            base.InitializePageParameters();
            // The page is usable and polled only when both the modes and the present setup loaded.
            Enabled = statusTimer.Enabled = ok && ReadConfiguration();
            if (Enabled)
                UpdateStatus();
        }

        private bool Fail(string message)
        {
            MessageBox.Show(this, message, TreeItemText, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            return false;
        }

        /// <summary>Reads the trend object's modes and trigger options; a row for each buffer.</summary>
        private bool ReadModes()
        {
            ushort revision, maxMode;
            // A mode count of 0 counts as a failed load.
            if (!m_Msg.GetClassRev(out revision) || !m_Msg.GetMaxModeNum(out maxMode) || maxMode == 0)
                return Fail(ConfigResource.ErrorLoading);
            if (revision != ClassRevision)
                return Fail(String.Format(ConfigResource.WrongClassRev, revision));
            // Modes are numbered from 1, so mode m lands at index m - 1 in m_Modes and in the
            // combo box.
            for (ushort m = 1; m <= maxMode; m++)
            {
                ushort buffers;
                uint samples, timePerTick;
                if (!m_Msg.GetNumTrendBuffers(m, out buffers) || !m_Msg.GetTrendBufferSamples(m, out samples) || !m_Msg.GetTimePerTick(m, out timePerTick))
                    return Fail(ConfigResource.ErrorLoading);
                TrendMode mode = new TrendMode(m, buffers, samples, timePerTick);
                m_Modes.Add(mode);
                modeComboBox.Items.Add(String.Format(ConfigResource.TrendModeDesc, m, buffers, samples, mode.MinInterval, mode.Units));
            }
            List<TrendTrigger> triggers;
            if (!m_Msg.GetTriggerOptions(out triggers))
                return Fail(ConfigResource.NoValidTrigger);
            m_Triggers.AddRange(triggers);
            // The largest buffer count among the modes sets the number of rows; a smaller mode
            // disables the surplus rows.
            for (int i = 0; i < m_Modes.Max(x => x.NumTrendBuffers); i++)
                AddInputRow(i);
            return true;
        }

        /// <summary>Shows the drive's present mode, interval, pretrigger samples, buffer inputs and trigger.</summary>
        private bool ReadConfiguration()
        {
            ushort activeMode;
            TrendConfig config;
            if (!m_Msg.GetActiveModeNum(out activeMode) || !m_Msg.GetTriggerConfiguration(out config))
                return Fail(ConfigResource.ErrorLoadingCfg);
            // Mode n selects index n - 1, so mode 0 gives -1; a mode above the count gives -1 as
            // well. Setting the index runs modeComboBox_SelectedIndexChanged, which sets m_Mode
            // and the interval limits before the values below are set.
            modeComboBox.SelectedIndex = activeMode <= m_Modes.Count ? activeMode - 1 : -1;
            if (m_Mode != null)
            {
                intervalUpDown.Value = m_Mode.GetInterval(config.TicksPerSample);
                // The pretrigger count is clamped to the mode's limit of one less than the buffer
                // samples.
                pretriggerUpDown.Value = Math.Min(config.PreTriggerSamples, pretriggerUpDown.Maximum);
                for (int i = 0; i < m_Mode.NumTrendBuffers; i++)
                {
                    IndirectValue_3 input;
                    if (!m_Msg.GetInputParSelect(i + 1, out input))
                        return Fail(ConfigResource.ErrorLoadingCfg);
                    // An input of 0 selects no parameter, so that row keeps its empty selector.
                    if (input.InternalValue != 0)
                        m_Inputs[i].SelectedParameter = input.ParameterID;
                }
            }
            if (config.ComparisonA.InternalValue != 0)
                triggerASelector.SelectedParameter = config.ComparisonA.ParameterID;
            // A nonzero comparison B switches the trigger to compare with parameter B rather than
            // with the value.
            compareBRadio.Checked = config.ComparisonB.InternalValue != 0;
            if (compareBRadio.Checked)
                triggerBSelector.SelectedParameter = config.ComparisonB.ParameterID;
            valueUpDown.Value = config.ComparisonValue;
            // The conditions are refilled in their B or value wording before one is selected; a
            // condition not among the options gives index -1.
            FillConditions();
            conditionComboBox.SelectedIndex = m_Triggers.IndexOf(config.Condition);
            return true;
        }

        /// <summary>A row for buffer i: its number and the parameter it records.</summary>
        private void AddInputRow(int i)
        {
            CollapseParSelector selector = NewSelector();
            // Rows fill columns of four: i / 4 picks the column 262 px apart, and i % 4 the row 26
            // px apart. For example, i = 5 goes to (270, 44).
            Point at = new Point(8 + i / 4 * 262, 18 + i % 4 * 26);
            buffersGroupBox.Controls.Add(new Label { Text = String.Format(resources.GetString("BufferText"), i + 1), Location = new Point(at.X, at.Y + 3), AutoSize = true });
            // The holder's name carries the buffer number so the mode change can find it by name.
            buffersGroupBox.Controls.Add(new PopupParameterHolder { Name = "inputHolder" + (i + 1), Location = new Point(at.X + 72, at.Y), Size = new Size(170, 22), CollapsibleControl = selector });
            m_Inputs.Add(selector);
        }

        /// <summary>A selector of drive parameters; an empty one is no error (Download tells what is missing).</summary>
        private static CollapseParSelector NewSelector()
        {
            return new CollapseParSelector { ErrorOnNoSelect = false, ErrorOnBadSelect = false, OnlyVirtuals = false };
        }

        /// <summary>The offered conditions, worded for a comparison with the value or with parameter B.</summary>
        private void FillConditions()
        {
            // The selection is carried across the refill, so switching between value and B keeps
            // the chosen condition.
            int index = conditionComboBox.SelectedIndex;
            conditionComboBox.Items.Clear();
            foreach (TrendTrigger t in m_Triggers)
                conditionComboBox.Items.Add(ConfigResource.ResourceManager.GetString("TriggerCondition_" + (int)t + (compareBRadio.Checked && t <= TrendTrigger.LessOrEqual ? "B" : "")));
            conditionComboBox.SelectedIndex = index;
        }

        private void modeComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            TrendMode previous = m_Mode;
            // Index -1 clears m_Mode and leaves the controls unchanged.
            m_Mode = modeComboBox.SelectedIndex < 0 ? null : m_Modes[modeComboBox.SelectedIndex];
            if (m_Mode == null)
                return;
            // The interval is converted from the previous mode before the new limits apply; the
            // first mode picked starts at its minimum interval.
            decimal interval = previous == null ? m_Mode.MinInterval : m_Mode.ConvertInterval(intervalUpDown.Value, previous);
            intervalUpDown.Maximum = m_Mode.MaxInterval;
            intervalUpDown.Minimum = m_Mode.MinInterval;
            intervalUpDown.Increment = m_Mode.MinInterval;
            intervalUpDown.DecimalPlaces = m_Mode.TickDigitsPastDecimalPoint;
            // Set after the new Minimum and Maximum, so the value lies within the new mode's
            // range.
            intervalUpDown.Value = interval;
            unitsLabel.Text = m_Mode.Units;
            // The pretrigger limit is one below the buffer size; for example, 1000 samples allow
            // at most 999 pretrigger samples.
            pretriggerUpDown.Maximum = m_Mode.TrendBufferSamples - 1;
            for (int i = 0; i < m_Inputs.Count; i++)
                buffersGroupBox.Controls["inputHolder" + (i + 1)].Enabled = m_Inputs[i].Used = i < m_Mode.NumTrendBuffers;
        }

        private void intervalUpDown_Validated(object sender, EventArgs e)
        {
            // A typed interval snaps to the nearest interval the mode's tick allows.
            if (m_Mode != null)
                intervalUpDown.Value = m_Mode.RoundToNearestInterval(intervalUpDown.Value);
        }

        private void compareBRadio_CheckedChanged(object sender, EventArgs e)
        {
            triggerBHolder.Enabled = compareBRadio.Checked;
            valueUpDown.Enabled = !compareBRadio.Checked;
            FillConditions();
        }

        private void downloadButton_Click(object sender, EventArgs e)
        {
            // A null result means success, reported as information; otherwise the returned text is
            // shown as a warning.
            string error = Download();
            MessageBox.Show(this, error ?? ConfigResource.DownloadSucceed, TreeItemText, MessageBoxButtons.OK, error == null ? MessageBoxIcon.Information : MessageBoxIcon.Warning);
            UpdateStatus();
        }

        /// <summary>Writes the mode, the buffer inputs and the trigger to the drive; null when done, else why not.</summary>
        private string Download()
        {
            if (m_Mode == null)
                return ConfigResource.NeedToSelectMode;
            // Only the rows the mode uses are sent; an empty selector becomes an input of 0.
            IndirectValue_3[] inputs = m_Inputs.Take(m_Mode.NumTrendBuffers).Select(s => new IndirectValue_3(s.SelectedParameter)).ToArray();
            // At least one buffer must record a parameter.
            if (inputs.All(x => x.InternalValue == 0))
                return ConfigResource.NeedOneTrendBuffer;
            if (conditionComboBox.SelectedIndex < 0)
                return ConfigResource.NoValidTrigger;
            // Every check finishes before anything is written, so a rejected setup leaves the
            // drive unchanged.
            TrendConfig config = new TrendConfig
            {
                PreTriggerSamples = (uint)pretriggerUpDown.Value,
                TicksPerSample = m_Mode.GetTicksPerSample(m_Mode.RoundToNearestInterval(intervalUpDown.Value)),
                ComparisonA = new IndirectValue_3(triggerASelector.SelectedParameter),
                ComparisonB = new IndirectValue_3(compareBRadio.Checked ? triggerBSelector.SelectedParameter : null),
                ComparisonValue = (int)valueUpDown.Value,
                Condition = m_Triggers[conditionComboBox.SelectedIndex]
            };
            // Parameter A must be set, and parameter B too when the comparison uses it.
            if (config.ComparisonA.InternalValue == 0 || (compareBRadio.Checked && config.ComparisonB.InternalValue == 0))
                return ConfigResource.NeedToSelectPar_Trigger;
            // The mode is written first, then buffer inputs 1 to n, then the trigger; the first
            // failed write stops the rest and returns ErrorDownload.
            bool ok = m_Msg.SetActiveModeNum(m_Mode.ModeNumber);
            for (int i = 0; ok && i < inputs.Length; i++)
                ok = m_Msg.SetInputParSelect(i + 1, inputs[i]);
            return ok && m_Msg.SetTriggerConfiguration(config) ? null : ConfigResource.ErrorDownload;
        }

        private void startButton_Click(object sender, EventArgs e)
        {
            // A failed command is reported, and the status is refreshed either way.
            if (!m_Msg.SetTrendCommand(TrendCommand.Start))
                Fail(ConfigResource.ErrorStarting);
            UpdateStatus();
        }

        private void stopButton_Click(object sender, EventArgs e)
        {
            if (!m_Msg.SetTrendCommand(TrendCommand.Stop))
                Fail(ConfigResource.ErrorStopping);
            UpdateStatus();
        }

        /// <summary>Shows the trend's state and trigger time; the buttons follow it.</summary>
        private void UpdateStatus()
        {
            TrendStatus status;
            if (m_Msg == null || !m_Msg.GetTrendStatus(out status))
                return;
            m_Status = status;
            // Enabled and Triggered both count as running: while running, Download and Start are
            // off and Stop is on.
            bool running = status.State == TrendStatus.States.Enabled || status.State == TrendStatus.States.Triggered;
            statusLabel.Text = ConfigResource.ResourceManager.GetString("TrendStatus_" + status.State);
            // The trigger time shows only from the Triggered state onward, comparing states in
            // enum order.
            triggerTimeLabel.Text = status.State < TrendStatus.States.Triggered ? "" : String.Format(ConfigResource.TriggerTime, status.TriggerTime.ToString(status.TimeSource));
            downloadButton.Enabled = !running;
            // Start needs a configured trend.
            startButton.Enabled = !running && status.State != TrendStatus.States.NotConfigured;
            stopButton.Enabled = running;
            // Upload is possible only once the trend is complete.
            uploadButton.Enabled = status.State == TrendStatus.States.Complete;
        }

        /// <summary>Reads every used buffer block by block behind a progress dialog, then writes the samples to a CSV file.</summary>
        private void uploadButton_Click(object sender, EventArgs e)
        {
            ushort active;
            TrendConfig config;
            // Uses the last polled status rather than asking the drive again.
            if (m_Status.State != TrendStatus.States.Complete)
            {
                Fail(ConfigResource.EmptyTrend);
                return;
            }
            // The recorded data follows the drive's active mode and trigger setup, so both are
            // read again here rather than taken from the controls.
            if (!m_Msg.GetActiveModeNum(out active) || active < 1 || active > m_Modes.Count || !m_Msg.GetTriggerConfiguration(out config))
            {
                Fail(ConfigResource.ErrorLoadingCfg);
                return;
            }
            if (saveFileDialog.ShowDialog(this) != DialogResult.OK)
                return;
            TrendMode mode = m_Modes[active - 1];
            IndirectValue_3[] inputs = new IndirectValue_3[mode.NumTrendBuffers];
            List<int>[] data = new List<int>[inputs.Length];
            // This is a ceiling division. If BlockSize were 100, then 250 samples would give (250
            // + 99) / 100 = 3 blocks.
            int blocks = (int)((mode.TrendBufferSamples + AdvTrendMsg.BlockSize - 1) / AdvTrendMsg.BlockSize);
            bool ok = true, canceled = false;
            using (UploadBufferDialog dialog = new UploadBufferDialog())
            {
                // The worker shares ok, canceled, inputs and data with this method, which reads
                // them only after the thread has ended.
                Thread worker = new Thread(delegate ()
                {
                    for (int b = 0; ok && b < inputs.Length; b++)
                    {
                        ok = m_Msg.GetInputParSelect(b + 1, out inputs[b]);
                        data[b] = new List<int>();
                        // A buffer with no input parameter is skipped, and it gets an empty list.
                        for (ushort k = 0; ok && !canceled && inputs[b].InternalValue != 0 && k < blocks; k++)
                        {
                            List<int> block;
                            // The cancel request is read before each block, so a cancel stops
                            // reading at the next block.
                            canceled = dialog.CancelRequested;
                            ok = m_Msg.GetTrendData(b + 1, k, out block);
                            data[b].AddRange(block);
                            // Progress is blocks done out of all blocks. For example, with 2
                            // buffers of 4 blocks, buffer index 1 and block 1 give (4 + 1 + 1) / 8
                            // = 0.75.
                            dialog.SetProgress((b * blocks + k + 1.0) / (inputs.Length * blocks));
                        }
                    }
                    // Called once the loop ends for any reason, so the modal dialog below can
                    // close.
                    dialog.KillMe();
                });
                worker.Start();
                dialog.ShowDialog(this);
                // Waits for the worker in 50 ms steps while handling window messages.
                while (!worker.Join(50))
                    Application.DoEvents();
            }
            // A cancel ends quietly; a read error is reported; neither writes a file.
            if (canceled || !ok)
            {
                if (!canceled)
                    Fail(ConfigResource.ErrorLoading);
                return;
            }
            decimal interval = mode.GetInterval(config.TicksPerSample);
            // Only buffers with an input parameter become CSV columns.
            int[] used = Enumerable.Range(0, inputs.Length).Where(b => inputs[b].InternalValue != 0).ToArray();
            using (StreamWriter w = new StreamWriter(saveFileDialog.FileName))
            {
                w.WriteLine(String.Format(ConfigResource.UploadFileHeader, m_Status.TriggerTime.ToString(m_Status.TimeSource), interval, mode.Units));
                w.WriteLine(String.Join(",", new[] { ConfigResource.SampleNum, String.Format(ConfigResource.TimeFromTrigger, mode.Units) }
                    .Concat(used.Select(b => "\"" + inputs[b].GetDisplayString(Wizard) + "\""))));
                for (int i = 0; i < mode.TrendBufferSamples; i++)
                {
                    // Sample numbers count from the trigger. With 10 pretrigger samples, row 0 is
                    // sample -10 at -10 times the interval.
                    long n = i - (long)config.PreTriggerSamples;
                    w.WriteLine(String.Join(",", new[] { n.ToString(), (n * interval).ToString() }.Concat(used.Select(b => Engineering(inputs[b], data[b][i])))));
                }
            }
            MessageBox.Show(this, ConfigResource.UploadSucceed, TreeItemText, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        /// <summary>A sample as the drive shows its parameter (a bit as 0 or 1).</summary>
        private string Engineering(IndirectValue_3 input, int value)
        {
            string text;
            // Bit values, and values that fail to convert (a nonzero result), are written as the
            // raw number; all others use the drive's engineering text.
            return input.BitValueIsUsed || DeviceAccessObj.ConvertParameterInternalValueToEngineer(input.ParameterID, value, out text) != 0 ? value.ToString() : text;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new Container();
            modeLabel = new Label { Name = "modeLabel" };
            modeComboBox = new ComboBox { Name = "modeComboBox", DropDownStyle = ComboBoxStyle.DropDownList };
            intervalLabel = new Label { Name = "intervalLabel" };
            intervalUpDown = new NumericUpDown { Name = "intervalUpDown" };
            unitsLabel = new Label { Name = "unitsLabel" };
            pretriggerLabel = new Label { Name = "pretriggerLabel" };
            pretriggerUpDown = new NumericUpDown { Name = "pretriggerUpDown" };
            buffersGroupBox = new GroupBox { Name = "buffersGroupBox" };
            triggerGroupBox = new GroupBox { Name = "triggerGroupBox" };
            triggerALabel = new Label { Name = "triggerALabel" };
            triggerASelector = NewSelector();
            triggerAHolder = new PopupParameterHolder { Name = "triggerAHolder", CollapsibleControl = triggerASelector };
            conditionComboBox = new ComboBox { Name = "conditionComboBox", DropDownStyle = ComboBoxStyle.DropDownList };
            valueRadio = new RadioButton { Name = "valueRadio", Checked = true };
            valueUpDown = new NumericUpDown { Name = "valueUpDown", Minimum = int.MinValue, Maximum = int.MaxValue };
            compareBRadio = new RadioButton { Name = "compareBRadio" };
            triggerBSelector = NewSelector();
            triggerBHolder = new PopupParameterHolder { Name = "triggerBHolder", CollapsibleControl = triggerBSelector, Enabled = false };
            statusLabel = new Label { Name = "statusLabel" };
            triggerTimeLabel = new Label { Name = "triggerTimeLabel" };
            downloadButton = new PressImageTextButton { Name = "downloadButton", UnpressedImage = Resources.trend_download_unpressed, PressedImage = Resources.trend_download_pressed };
            startButton = new PressImageTextButton { Name = "startButton", UnpressedImage = Resources.trend_record_unpressed, PressedImage = Resources.trend_record_pressed };
            stopButton = new PressImageTextButton { Name = "stopButton", UnpressedImage = Resources.trend_stop_unpressed, PressedImage = Resources.trend_stop_pressed };
            uploadButton = new PressImageTextButton { Name = "uploadButton", UnpressedImage = Resources.trend_upload_unpressed, PressedImage = Resources.trend_upload_pressed };
            saveFileDialog = new SaveFileDialog { DefaultExt = "csv" };
            statusTimer = new System.Windows.Forms.Timer(components) { Interval = 500 };
            SuspendLayout();
            foreach (Control c in new Control[] { modeLabel, modeComboBox, intervalLabel, intervalUpDown, unitsLabel, pretriggerLabel, pretriggerUpDown,
                buffersGroupBox, triggerGroupBox, statusLabel, triggerTimeLabel, downloadButton, startButton, stopButton, uploadButton })
                Place(this, c);
            foreach (Control c in new Control[] { triggerALabel, triggerAHolder, conditionComboBox, valueRadio, valueUpDown, compareBRadio, triggerBHolder })
                Place(triggerGroupBox, c);
            resources.ApplyResources(saveFileDialog, "saveFileDialog");
            modeComboBox.SelectedIndexChanged += modeComboBox_SelectedIndexChanged;
            intervalUpDown.Validated += intervalUpDown_Validated;
            compareBRadio.CheckedChanged += compareBRadio_CheckedChanged;
            downloadButton.Click += downloadButton_Click;
            startButton.Click += startButton_Click;
            stopButton.Click += stopButton_Click;
            uploadButton.Click += uploadButton_Click;
            statusTimer.Tick += delegate { UpdateStatus(); };
            resources.ApplyResources(this, "$this");
            ResumeLayout(false);
        }

        private void Place(Control parent, Control c)
        {
            // Each control's layout and text come from the page's resources under the control's
            // Name, so the names set in InitializeComponent must match those resource keys.
            resources.ApplyResources(c, c.Name);
            parent.Controls.Add(c);
        }
    }
}
