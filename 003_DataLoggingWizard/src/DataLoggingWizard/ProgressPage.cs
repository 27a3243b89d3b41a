using System;
using System.Text;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Threading;
using System.IO;
using System.Globalization;
using System.Timers;
using System.Collections.Generic;
using ZenmeTro;


namespace DataLoggingWizard
{
	/// <summary>
	/// Summary description for ProgressPage.
	/// </summary>
	public class ProgressPage : SylaTec.WizardPage
	{

		/// <summary>
		/// Number of read periods between file writes; with a 250 ms period the buffer is written
		/// about every 5 s.
		/// </summary>
		private const int SAVE_INTERVAL = 20;

		/// <summary>
		/// Ticks every 1000 ms to refresh the time left and progress bar, end the run once the read
		/// time has passed, and check whether a save is due.
		/// </summary>
		protected System.Timers.Timer m_TimeLeftTimer = new System.Timers.Timer(1000);

		protected StringBuilder m_StringFile = new StringBuilder();

		protected List<ParameterID_Bit> m_ParametersToRead = new List<ParameterID_Bit>();

		protected string m_FileSaveLocation = "";

		/// <summary>
		/// Held in UTC and compared against DateTime.UtcNow.
		/// </summary>
		protected DateTime m_NextSave;

		private object m_SyncObject = new object();
		protected DataLogging_Wizard m_Wizard;
		protected System.IO.StreamWriter m_sw;
		protected TimeSpan m_ReadPeriod;
		protected TimeSpan m_ReadTime;
		/// <summary>
		/// Held in UTC; the progress bar, time left and the elapsed-milliseconds column all count
		/// from it.
		/// </summary>
		protected DateTime m_StartTime;
		protected IRAAcquisitionUpdate m_AcqUpdate;
		private bool m_EnteredPage;

		public ProgressPage(DataLogging_Wizard Wizard)
		{
			// Required for Windows Form Designer support

			InitializeComponent();
			m_Wizard = Wizard;
		}


		public override void OnPageUnshow()
		{
			base.OnPageUnshow();
		}

		#region Acquisition Management

		/// <summary>
		/// Do all of the updating when a parameter has changed
		/// </summary>
		/// <param name="sender">Where this update came from</param>
		/// <param name="e">Information about the parameter</param>
		private void m_AcqUpdate_ParametersUpdate(object sender, Parameters_ValIDEventArgs e)
		{
			DateTime TempTime = DateTime.Now;
			ListViewItem l_buf = new ListViewItem(TempTime.ToString("d") + " " + TempTime.ToString("h:mm:ss.fff"));

			lock (this.m_SyncObject)
			{
			// For values put in string file
			m_StringFile.Append("\"" + TempTime.ToString("dd-MMM-yyyy") + "\",");	// For excel to read as character
			m_StringFile.Append(TempTime.ToString("T") + ",");	// local
			m_StringFile.Append(TempTime.Millisecond.ToString() + ",");
			// Milliseconds since the start, both sides in UTC; a reading 2.5 s after the start
			// writes 2500.
			m_StringFile.Append(((ulong)TempTime.ToUniversalTime().Subtract(m_StartTime).TotalMilliseconds).ToString() + ",");	// UTC
			m_StringFile.Append("\"" + TempTime.ToString("h:mm:ss.fff") + "\",");

			for (int p = 0; p < this.m_ParametersToRead.Count; p++)
			{
				int ii;
				for (ii = e.ParameterInfo.Count - 1; ii >= 0; ii--)
				{
					// A column is matched by comparing ParameterID hash codes; when nothing
					// matches, ii ends at -1.
					if (e.ParameterInfo[ii].ParameterID.GetHashCode() == this.m_ParametersToRead[p].Parameter.GetHashCode())
					{
						break;
					}
				}
				string ReadResult;
				lock (this.m_SyncObject)
				{
					if (ii >= 0)
					{
						if (this.m_ParametersToRead[p].BitNumber >= 0)
						{
							// Bit test: BitNumber 3 gives mask 8, so an InternalValue of 12 logs
							// "1" and 4 logs "0".
							if ((e.ParameterInfo[ii].InternalValue & (1 << this.m_ParametersToRead[p].BitNumber)) != 0)
								ReadResult = "1";
							else
								ReadResult = "0";
						}
						else
						{
							ReadResult = e.ParameterInfo[ii].EngineeringValue;
						}
					}
					else
					{
						// A parameter missing from this update still gets an empty cell, so the
						// file and list columns stay aligned.
						ReadResult = "";
					}

					l_buf.SubItems.Add(ReadResult);
					this.m_StringFile.Append("\"" + ReadResult + "\",");	// For excel to read as character
				}
			}
				m_StringFile.Append("\r\n");	// For excel to read correctly
			}
			AddToLoggedList(l_buf);
		}

		protected void commLostEventHandler(Object sender, CommLostEventArgs e)
		{
		}

		#endregion

		#region UpdateLabel Functions

		/// <summary>
		/// Updates the "done" label when acquiring is finished
		/// </summary>
		private void UpdateDoneLabel()
		{
			if (this.InvokeRequired)
			{
				UpdateDone d = new UpdateDone(UpdateDoneLabel);
				this.BeginInvoke(d);
			}
			else
			{
				m_DoneLabel.Visible = true;
			}

		}

		/// <summary>
		/// Updates the progress bar
		/// </summary>
		/// <param name="Done">True - set progress to 100 false - be precise</param>
		private void UpdateStepInfo(bool Done)
		{
			if (this.InvokeRequired)
			{
				UpdateStep d = new UpdateStep(UpdateStepInfo);
				this.BeginInvoke(d, new object[] { Done });
			}
			else
			{
				if (Done)
				{
					m_LogProgress.Value = m_LogProgress.Maximum;
				}
				else
				{

					// With 30 s elapsed and a ReadTime of 60.5 s, this gives 30000 / 60500 * 1000,
					// about 495.
					double progressValue = DateTime.UtcNow.Subtract(this.m_StartTime).TotalMilliseconds
						/ this.m_ReadTime.TotalMilliseconds * this.m_LogProgress.Maximum;
					// Clamps a negative value, which would otherwise make Value throw.
					progressValue = Math.Max(0, progressValue);

					// Elapsed time can pass ReadTime before the timer stops, and a Value above
					// Maximum throws.
					this.m_LogProgress.Value = Math.Min((int)progressValue, this.m_LogProgress.Maximum);
				}
			}
		}

		#endregion

		#region File Save/Load

		private delegate void DoSave();

		private void SaveDataToFile()
		{
			lock (this.m_SyncObject)
			{
				// Only write out every interval
				if (DateTime.UtcNow >= m_NextSave)
				{
					if (this.m_sw != null)
					{
						this.m_sw.Write(m_StringFile.ToString());
					}
					// The buffer is cleared only when it has been written out; between saves, rows
					// keep accumulating.
					m_StringFile.Length = 0;
					// The next save is ReadPeriod * SAVE_INTERVAL from now; a 250 ms period gives
					// 5000 ms.
					m_NextSave = DateTime.UtcNow.Add(new TimeSpan(0, 0, 0, 0, (int)m_ReadPeriod.TotalMilliseconds * SAVE_INTERVAL));
					if (this.m_sw != null)
					{
						this.m_sw.Flush();
					}
				}
			}
		}

		#endregion

		/// <summary>
		/// Asks for the file, builds the header and columns, then starts the updater and the timer;
		/// m_EnteredPage keeps a second Enter from doing this again.
		/// </summary>
		private void ProgressPage_Enter(object sender, EventArgs e)
		{
			// Event gets called twice (because we tell that buttons to form multiple times)
			if (m_EnteredPage)
			{
				return;
			}
			else
			{
				// So we don't double up on calls to OnOpen (dialog causes 2nd call to enter)
				m_EnteredPage = true;
			}

			// Let whoever is calling us back that we are starting the logging, so they can disable buttons
			m_Wizard.StartingLogging();
			// Clear old data
			m_DataLogged.Clear();
			m_DoneLabel.Visible = false;
			m_TimeLeft.Text = "";


			DialogResult dr = saveFileDialog1.ShowDialog();


			if (dr == DialogResult.OK)
			{
				lock (this.m_SyncObject)
				{
					m_FileSaveLocation = saveFileDialog1.FileName;

					try
					{
						// Create new StreamWriter and open our log file to be written in (erases the old)
						m_sw = new StreamWriter(m_FileSaveLocation);
					}
					catch (Exception ex)
					{
						// If the file cannot be opened, the wizard goes back to page 1 and nothing
						// has been started.
						m_Wizard.EndLogging();
						m_Wizard.SetCurrentPage(1);
						string status = My.Resources.ProgressPage2.UnableToSave;
						status += ex.Message;

						MessageBox.Show(m_Wizard, status);
						m_EnteredPage = false;
						return;
					}
					// Turn off AutoFlush, the data is flushed at every save interval
					m_sw.AutoFlush = false;


					// Set up our progress bar
					m_LogProgress.Step = 1;
					m_LogProgress.Minimum = 0;
					// A range of 1000 gives progress in tenths of a percent.
					m_LogProgress.Maximum = 1000;
					m_LogProgress.Value = 0;

					// Clear out our string buffer and load in the header
					m_StringFile.Length = 0;
					// Each data row begins with five time fields, written in
					// m_AcqUpdate_ParametersUpdate; this header comes before the parameter
					// captions.
					m_StringFile.Append(My.Resources.ProgressPage2.TimeHeader);

					// Need to add this column manually because of how we store the data
					m_DataLogged.Columns.Add(My.Resources.ProgressPage2.TimeCollected);
					// Column 0 is the item text, so the parameter columns must follow in
					// m_ParametersToRead order to line up with the SubItems.
					m_DataLogged.Columns[0].Width = 120;


					// Used for making list of parameters we need to get from updater
					string ColumnCaption = "";
					List<ParameterID> ParamList = new List<ParameterID>();

					// Keep track of some stuff to see when we should be done
					this.m_ReadPeriod = m_Wizard.ReadPeriod;
					// A 60 s read time becomes 60.5 s.
					this.m_ReadTime = m_Wizard.ReadTime.Add(new TimeSpan(0, 0, 0, 0, 500)); // assume it takes 500ms to execute reads

					this.m_ParametersToRead.Clear();

					// Load the header, the columns and the ParamList
					for (int i = 0; i < m_Wizard.m_AllParametersToRead.Count; i++)
					{
						ParamList.Add(m_Wizard.m_AllParametersToRead[i].ParameterInformation.ParameterID);
						this.m_ParametersToRead.Add(new ParameterID_Bit(m_Wizard.m_AllParametersToRead[i].ParameterInformation.ParameterID,
							m_Wizard.m_AllParametersToRead[i].BitToRead));
						ColumnCaption = m_ParametersToRead[i].Parameter.Number.ToString() + ": "
						+ m_Wizard.m_AllParametersToRead[i].ParameterInformation.FullInfo.strName;
						if (m_Wizard.m_AllParametersToRead[i].BitToRead >= 0)
						{
							// For bit n the caption uses BitEnumValues entry n + 1.
							ColumnCaption = ColumnCaption + " - " + m_Wizard.m_AllParametersToRead[i].ParameterInformation.BitEnumValues[m_Wizard.m_AllParametersToRead[i].BitToRead+1];
						}
						m_StringFile.Append(ColumnCaption + ",");

						// Add a header to the DataLogged variable
						m_DataLogged.Columns.Add(ColumnCaption);

					}
					// Add a new line for making a csv file
					m_StringFile.Append("\r\n");

					// Add the ParamList to our updater
					m_AcqUpdate.Parameters.AddUpdate(ParamList);

					// Start ticking down
					m_StartTime = DateTime.UtcNow;
					// m_StartTime must be set before the timer and the updates start, because both
					// measure elapsed time from it.
					m_TimeLeftTimer.Start();

					// Start reading the data
					m_AcqUpdate.Parameters.StartUpdates((int)m_Wizard.ReadPeriod.TotalMilliseconds, UpdatePriority.High);

					// Calculate when to do first save
					this.m_NextSave = m_StartTime.Add(new TimeSpan(0, 0, 0, 0, (int)m_ReadPeriod.TotalMilliseconds * SAVE_INTERVAL));

					// So we don't double up on calls
					m_EnteredPage = true;
				}
			}
			else
			{
				// Go back reset wizard, 'cause we didn't actually start acquiring
				m_EnteredPage = false;
				m_Wizard.EndLogging();
				m_Wizard.SetCurrentPage(1);
			}
		}

		/// <summary>
		/// Raised on a thread-pool thread, so every UI change here goes through Invoke or
		/// BeginInvoke.
		/// </summary>
		private void m_TimeLeftTimer_Elapsed(object sender, ElapsedEventArgs e)
		{
			string TimeLeft = "";

			TimeSpan TimeTillDone = this.m_ReadTime.Subtract(DateTime.UtcNow.Subtract(m_StartTime));
			// Once the read time has passed, the run stops as Done, which writes out and closes
			// the file.
			if (TimeTillDone.TotalMilliseconds < 0)
			{
				// Done reading
				this.StopProgress(StopState.Done);
				return;
			}

			// Whole hours, so 1 h 5 min 7 s shows as 1:05:07 and 42 s alone shows as 42, using the
			// culture's time separator.
			int HoursLeft = (int)Math.Floor(TimeTillDone.TotalHours);
			if (HoursLeft != 0)
			{
				TimeLeft += HoursLeft.ToString() + CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator;
			}
			if ((HoursLeft != 0) || (TimeTillDone.Minutes != 0))
			{
				TimeLeft += TimeTillDone.Minutes.ToString("D2") + CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator;
			}
			TimeLeft += TimeTillDone.Seconds.ToString("D2");

			// Update our time left box
			UpdateTimeBox(TimeLeft);


			// Update our progress bar
			this.UpdateStepInfo(false);

			// Save the data
			this.Invoke(new DoSave(this.SaveDataToFile));
		}

		private void UpdateTimeBox(string text)
		{
			if (this.InvokeRequired)
			{
				UpdateTime d = new UpdateTime(UpdateTimeBox);
				this.Invoke(d, new object[] { text });
			}
			else
			{
				m_TimeLeft.Text = text;
			}

		}

		/// <summary>
		/// Returns false if the user declines to stop.
		/// </summary>
		public bool Closing()
		{
			return this.StopProgress(StopState.Finish);
		}

		public bool Canceling()
		{
			return this.StopProgress(StopState.Cancel);
		}

		/// <summary>
		/// Stops the logging progress
		/// </summary>
		/// <param name="HowToStop">How we want to stop the logging</param>
		/// returns whether we actually stopped or not
		protected bool StopProgress(StopState HowToStop)
		{
			DialogResult dr = DialogResult.None;

			// Ask the user first if we are stopping early
			if (HowToStop == StopState.Cancel && m_sw != null)
			{
				dr = MessageBox.Show(My.Resources.ProgressPage2.CancelMessage, My.Resources.ProgressPage2.CancelTitle, MessageBoxButtons.YesNo);
				if (dr == DialogResult.No)
				{
					return false;
				}
			}
			else if (HowToStop == StopState.Finish && m_sw != null)
			{
				dr = MessageBox.Show(My.Resources.ProgressPage2.StopMessage, My.Resources.ProgressPage2.StopTitle, MessageBoxButtons.OKCancel);
				if (dr == DialogResult.Cancel)
				{
					return false;
				}
			}

			List<ParameterID> ParamList;
			lock (this.m_SyncObject)
			{
				// The timer stops before the final write so no further tick starts a save.
				m_TimeLeftTimer.Stop();
				// Clear the parameters from our updater - if our updater hasn't been discarded
				if (m_AcqUpdate != null)
				{
					m_AcqUpdate.Parameters.StopUpdates();
					m_AcqUpdate.Parameters.GetUpdate(out ParamList);
					m_AcqUpdate.Parameters.RemoveUpdate(ParamList);
				}

				// Flush out our strings
				if (m_sw != null)
				{
					m_sw.Write(m_StringFile.ToString());
					m_sw.Flush();
					m_sw.Close();
					m_sw.Dispose();
					m_StringFile.Length = 0;
					m_sw = null;
				}
				if (HowToStop == StopState.Cancel && m_FileSaveLocation != "")
				{
					// The writer is already closed here, since deleting a file that is still open
					// would fail.
					File.Delete(m_FileSaveLocation);
				}
				m_FileSaveLocation = "";
			}

			if ((HowToStop == StopState.Done) || (HowToStop == StopState.Finish))
			{
				// Finish out our progress bar if we are done or are finishing
				UpdateStepInfo(true);
				UpdateDoneLabel();
				m_Wizard.EndLogging();
			}

			// Clear our acqupdate, if not done
			if (m_AcqUpdate != null && HowToStop != StopState.Done)
			{
				// Release our comm ports
				m_AcqUpdate.Dispose();
				// After Done the updater is kept; Cancel and Finish release it and set it to null
				// so later checks skip it.
				m_AcqUpdate = null;
			}
			m_EnteredPage = false;

			return true;
		}

		protected delegate void AddToList(ListViewItem l_buf);

		protected void AddToLoggedList(ListViewItem l_buf)
		{
			if (this.InvokeRequired)
			{
				// If this was called from another thread, then we need to call ourself back through invoke
				// inorder to be able to communicate witht eh main thread
				AddToList AddToListDelegate = new AddToList(AddToLoggedList);
				this.Invoke(AddToListDelegate, new object[] { l_buf });
			}
			else
			{
				// We can add it to the list, since it's the same thread
				m_DataLogged.Items.Add(l_buf);

				if (m_DataLogged.IsDisposed)
				{
					// If the listview has been disposed then we can no longer
					// continue with the AutoScroll code below
					return;
				}


				// We may actually slow things down too much if we are continuously scrolling
				// may be better to only scroll if the last item is already fairly close to the bottom
				ListViewItem LastItem = m_DataLogged.GetItemAt(0, m_DataLogged.ClientRectangle.Height - 1);
				if (m_DataLogged.Items.Count > 0 && LastItem != null)
				{
					// Scrolls only when the bottom visible row is within the last two items, so a
					// user who has scrolled up is left in place.
					if (LastItem.Index >= m_DataLogged.Items.Count - 2)
					{
						m_DataLogged.Items[m_DataLogged.Items.Count - 1].EnsureVisible();
					}
				}
			}
		}


		protected enum StopState
		{
			Cancel,
			Finish,
			Done
		}
		private delegate void UpdateDone();
		private delegate void UpdateStep(bool Done);
		private delegate void UpdateTime(string text);


		/// <summary>
		/// A BitNumber of -1 logs the whole engineering value; 0 or more logs that single bit as 0
		/// or 1.
		/// </summary>
		protected class ParameterID_Bit
		{
			private ParameterID m_ParamID;
			private int m_bitNumber;

			public ParameterID Parameter
			{
				get { return m_ParamID; }
			}

			public int BitNumber
			{
				get { return m_bitNumber; }
			}

			public ParameterID_Bit(ParameterID parameter)
			{
				this.m_bitNumber = -1;
				this.m_ParamID = parameter;
			}
			public ParameterID_Bit(ParameterID parameter, int bit)
			{
				this.m_bitNumber = bit;
				this.m_ParamID = parameter;
			}
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			if (!this.DesignMode)
			{
				// Hooked only at run time, so the designer never creates an updater.
				m_TimeLeftTimer.Elapsed +=
					new ElapsedEventHandler(m_TimeLeftTimer_Elapsed);

				// Get our updater
				m_AcqUpdate = this.DeviceAccessObj.GetNewAcquisitionUpdate(
					new CommLostEventHandler(this.commLostEventHandler));

				// register our handler function
				m_AcqUpdate.ParametersUpdate +=
					new Parameters_ValIDEventHandler(this.m_AcqUpdate_ParametersUpdate);

			}

		}


		#region Dispose

		protected override void Dispose(bool disposing)
		{
			// Clean up any resources being used.
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
			// Clear our acqupdate, if not done
			if (m_AcqUpdate != null)
			{
				// Release our comm ports
				m_AcqUpdate.Dispose();
				m_AcqUpdate = null;
			}
		}

		#endregion

		#region Component Designer generated code

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.ListView m_DataLogged;
		private System.Windows.Forms.Label m_TimeLeft;
		private System.Windows.Forms.Label m_DoneLabel;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.ProgressBar m_LogProgress;
		private System.Windows.Forms.SaveFileDialog saveFileDialog1;
		private SylaTec.OnlineStatus onlineStatus1;

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProgressPage));
			this.m_DataLogged = new System.Windows.Forms.ListView();
			this.m_TimeLeft = new System.Windows.Forms.Label();
			this.m_DoneLabel = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.m_LogProgress = new System.Windows.Forms.ProgressBar();
			this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
			this.onlineStatus1 = new SylaTec.OnlineStatus();
			this.SuspendLayout();
			// 
			// m_DataLogged
			// 
			this.m_DataLogged.AllowColumnReorder = true;
			resources.ApplyResources(this.m_DataLogged, "m_DataLogged");
			this.m_DataLogged.AutoArrange = false;
			this.m_DataLogged.FullRowSelect = true;
			this.m_DataLogged.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
			this.m_DataLogged.Name = "m_DataLogged";
			this.m_DataLogged.UseCompatibleStateImageBehavior = false;
			this.m_DataLogged.View = System.Windows.Forms.View.Details;
			// 
			// m_TimeLeft
			// 
			resources.ApplyResources(this.m_TimeLeft, "m_TimeLeft");
			this.m_TimeLeft.Name = "m_TimeLeft";
			// 
			// m_DoneLabel
			// 
			resources.ApplyResources(this.m_DoneLabel, "m_DoneLabel");
			this.m_DoneLabel.Name = "m_DoneLabel";
			// 
			// label1
			// 
			resources.ApplyResources(this.label1, "label1");
			this.label1.Name = "label1";
			// 
			// m_LogProgress
			// 
			resources.ApplyResources(this.m_LogProgress, "m_LogProgress");
			this.m_LogProgress.Name = "m_LogProgress";
			this.m_LogProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
			// 
			// saveFileDialog1
			// 
			this.saveFileDialog1.DefaultExt = "csv";
			this.saveFileDialog1.FileName = "Untitled.csv";
			resources.ApplyResources(this.saveFileDialog1, "saveFileDialog1");
			this.saveFileDialog1.RestoreDirectory = true;
			this.saveFileDialog1.SupportMultiDottedExtensions = true;
			// 
			// onlineStatus1
			// 
			resources.ApplyResources(this.onlineStatus1, "onlineStatus1");
			this.onlineStatus1.Name = "onlineStatus1";
			// 
			// ProgressPage
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.onlineStatus1);
			this.Controls.Add(this.m_DataLogged);
			this.Controls.Add(this.m_TimeLeft);
			this.Controls.Add(this.m_DoneLabel);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.m_LogProgress);
			this.Name = "ProgressPage";
			this.Enter += new System.EventHandler(this.ProgressPage_Enter);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion
	}
}
