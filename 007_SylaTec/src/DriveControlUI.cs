/*
 * A Windows Forms control that lets a user start, stop and jog a drive and shows the drive's
 * status, feedback and online state. Device objects are fetched lazily along one chain: SDKForm,
 * then DeviceAccessObj, then AcquisitionUpdate, then StatusObj and ControlObj. Button presses
 * write a logic command through DriveLogicCommand, and releases write 0. Values written while not
 * in control are remembered and replayed by StartDriveControl. Status events update the text boxes
 * and the fault flag, and EnableControls turns the communication, control and fault flags into
 * enabled states.
 */
using ZenmeTro;
using System.Collections;
using System.Collections.Generic;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.Windows.Forms;


namespace SylaTec {
	/// <summary>
	/// Sits in a parameter wizard as an IParameterControl but edits no parameters of its own.
	/// Initialize wires the device events and picks the offline or online tab page.
	/// </summary>
	public class DriveControlUI : UserControl, IParameterControl {

		#region Events:
		public event CancelEventHandler BeforeStartPressed;
		public event CancelEventHandler BeforeStopPressed;
		public event CancelEventHandler BeforeJogPressed;
		public event CancelEventHandler BeforeJogReleased;
		public event EventHandler ReceivedErrorMessage;
		public event EventHandler ReceivedStatusMessage;
		#endregion //Events

		/// <summary>
		/// Set on every status update from FaultedStatus. While it is true, Start, Jog and the
		/// reference boxes are disabled, but Stop stays enabled.
		/// </summary>
		bool m_bFaulted;

		#region Event firing functions:
		/// <summary>
		/// A handler may set e.Cancel; the button handlers read it after this returns and drop the
		/// press if it is set.
		/// </summary>
		protected void OnBeforeStartPressed(CancelEventArgs e) {
			if( BeforeStartPressed != null )
				BeforeStartPressed( this, e );
		}
		protected void OnBeforeStopPressed(CancelEventArgs e) {
			if( BeforeStopPressed != null )
				BeforeStopPressed( this, e );
		}
		protected void OnBeforeJogPressed(CancelEventArgs e) {
			if( BeforeJogPressed != null )
				BeforeJogPressed( this, e );
		}
		protected void OnBeforeJogReleased(CancelEventArgs e) {
			if( BeforeJogReleased != null )
				BeforeJogReleased( this, e );
		}
		protected void OnReceivedErrorMessage() {
			if( ReceivedErrorMessage != null )
				ReceivedErrorMessage( this, EventArgs.Empty );
		}
		protected void OnReceivedStatusMessage() {
			if( ReceivedStatusMessage != null )
				ReceivedStatusMessage( this, EventArgs.Empty );
		}
        #endregion //Event firing functions
		
		#region Internal members and properties
		private RADrvAPIForm apiForm;
		private ZenmeTro.DeviceAccess deviceAccess;
		private ZenmeTro.IRAAcquisitionUpdate acqUpdate;
		private ToolTip wizardToolTip;

		private ControlAcquisition control;
		private StatusAcquisition status;

		/// <summary>
		/// Last command written through DriveLogicCommand. It is kept even when there is no control
		/// object or the write fails, so StartDriveControl can replay it.
		/// </summary>
		private int m_LastCommand = 0;

		/// <summary>
		/// Numeric reference replayed by StartDriveControl, but only when m_LastRefText is null or
		/// empty.
		/// </summary>
		private int m_LastReference = 0;

		private bool m_InternalbInCommunication = false;
		/// <summary>
		/// Losing communication also clears control (the AND). The setter writes the other backing
		/// field directly, so the paired setter is not re-entered. It does nothing when the value
		/// is unchanged.
		/// </summary>
		private bool m_bInCommunication {
			get { return m_InternalbInCommunication;}
			set {
				if( m_InternalbInCommunication == value )
					return;
				m_InternalbInCommunication = value;
				m_InternalbInControl &= m_InternalbInCommunication;
				EnableControls();
			}
		}
		private bool m_InternalbInControl = false;
		/// <summary>
		/// Gaining control also sets communication (the OR), so "in control" always implies "in
		/// communication" for values set through these two properties.
		/// </summary>
		private bool m_bInControl {
			get { return m_InternalbInControl;}
			set {
				if( m_InternalbInControl == value ) {
					return;
				}
				m_InternalbInControl = value;
				m_InternalbInCommunication |= m_InternalbInControl;
				EnableControls();
			}
		}
		#endregion //Internal members and properties

		#region Designer members
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.TabControl tabControl1;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.TabPage tabPage2;
		protected System.Windows.Forms.Label referenceLabel;
		private DriveControlButton StartButton;
		protected System.Windows.Forms.Label referenceUnitsLabel;
		private DriveControlButton StopButton;
		internal System.Windows.Forms.TextBox referenceTextBox;
		private DriveControlButton JogButton;
		protected ParameterTextBox jogRefTextBox;
		private OnlineStatus onlineStatus1;
		protected System.Windows.Forms.Label jogReferenceUnitsLabel;
		protected System.Windows.Forms.TextBox fdbckTextBox;
		protected System.Windows.Forms.Label jogReferenceLabel;
		protected System.Windows.Forms.TextBox statusTextBox;
		internal System.Windows.Forms.Label offlineLabel;
		#endregion //Designer members
		
		#region Constructor overrides
		public DriveControlUI() {
			InitializeComponent();
		}
		/// <summary>
		/// At run time the tab strip is shrunk to a 1-pixel height, so pages are switched only in
		/// code through SelectedIndex. In design mode the online page is shown so it can be edited.
		/// </summary>
		protected override void OnLoad( EventArgs e ) {
			base.OnLoad (e);
			if( !DesignMode ) {
				tabControl1.ItemSize = new System.Drawing.Size( 0, 1 );
			} else {
				tabControl1.SelectedIndex = 1;
			}
		}
		#endregion //Constructor overrides
		
        #region IDriveControlUI members
		[System.ComponentModel.Browsable(false) ]
		public bool InControl {
			get { return m_bInControl; }
		}
        /// <summary>
        /// The field defaults match the DefaultValue attributes, so the designer serializes only
        /// changed values.
        /// </summary>
        int m_StartCommand = 2;
		[System.ComponentModel.DefaultValue( 2 )]
		[System.ComponentModel.Description( "Command to send for \"Start\"" )]
		public int StartCommand {
			get { return m_StartCommand; }
			set { m_StartCommand = value; }
		}
		
		int m_StopCommand = 0x09;
		[System.ComponentModel.DefaultValue( 0x09 )]
		[System.ComponentModel.Description( "Command to send for \"Stop\"" )]
		public int StopCommand {
			get { return m_StopCommand; }
			set { m_StopCommand = value; }
		}
		
		int m_JogCommand = 0x14;
		[System.ComponentModel.DefaultValue( 0x14 )]
		[System.ComponentModel.Description( "Command to send for \"Jog\"" )]
		public int JogCommand {
			get { return m_JogCommand; }
			set { m_JogCommand = value; }
		}
		
		/// <summary>
		/// Bit mask tested against DriveLogicStatus. For example, status 0x0083 &amp; 0x0080 =
		/// 0x0080, which is nonzero, so the drive counts as faulted; status 0x0003 gives 0.
		/// </summary>
		int m_FaultedStatus = 0x0080;
		[System.ComponentModel.DefaultValue( 0x0080 )]
		[System.ComponentModel.Description( "status mask for \"Faulted\"" )]
		public int FaultedStatus {
			get { return m_FaultedStatus; }
			set { m_FaultedStatus = value; }
		}
		
		[System.ComponentModel.Browsable(false) ]
		public RADrvAPIForm SDKForm {
			get {
				if( apiForm == null ) {
					WizardPage wz;
					RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wz );
				}
				return apiForm;
			}
		}
		
		[System.ComponentModel.Browsable(false) ]
		public DeviceAccess DeviceAccessObj {
			get {
				if( deviceAccess == null ) {
					if (SDKForm != null) {
						deviceAccess = SDKForm.DeviceAccessObj;
					}
				}
				return deviceAccess;
			}
		}

		[System.ComponentModel.Browsable(false) ]
		protected IRAAcquisitionUpdate AcquisitionUpdate {
			get {
				if( acqUpdate == null ) {
					if( DeviceAccessObj != null ) {
						acqUpdate = DeviceAccessObj.GetNewAcquisitionUpdate( new CommLostEventHandler( AcqUpdate_CommLost ) );
					}
				}
				return acqUpdate;
			}
		}

		[System.ComponentModel.Browsable(false) ]
		protected System.Windows.Forms.ToolTip WizardToolTip {
			get {
				if( wizardToolTip == null ) {
					if ( SDKForm != null ) {
						wizardToolTip = SDKForm.WizardToolTip;
					}
				}
				return wizardToolTip;
			}
		}

		[System.ComponentModel.Browsable(false) ]
		protected ZenmeTro.StatusAcquisition StatusObj {
			get {
				// Uses the first status entry. An exception leaves it null, so the next access
				// tries again.
				if ( status == null ) {
					if ( AcquisitionUpdate != null) {
						try {
							status = AcquisitionUpdate.Status[0];
						} catch {
							status = null;
						}
					}
				}
				return status;
			}
		}

		protected ZenmeTro.ControlAcquisition ControlObj {
			get {
				if ( control == null ) {
					if ( AcquisitionUpdate != null) {
						try {
							control = AcquisitionUpdate.Control[0];
						} catch {
							control = null;
						}
					}
				}
				return control;
			}
		}

		private void AcqUpdate_CommLost( object sender, CommLostEventArgs e ) {
			// Any CommLossType other than Lost counts as communication restored.
			m_bInCommunication = (e.CommLossType != CommLostTypes.Lost);
		}

		/// <summary>
		/// Pulse: StartCommand is written and then immediately replaced by 0. Stop follows the same
		/// pattern.
		/// </summary>
		public void Start() {
			StartDown();
			StartUp();
		}

		public void StartDown() { DriveLogicCommand = StartCommand; }
		
		public void StartUp() { DriveLogicCommand = 0; }
		
		public void Stop() {
			StopDown();
			StopUp();
		}
		
		public void StopDown() { DriveLogicCommand = StopCommand; }
		
		public void StopUp() { DriveLogicCommand = 0; }
		
		/// <summary>
		/// Unlike Start and Stop, the jog command stays active until JogUp writes 0.
		/// </summary>
		public void JogDown() {
			DriveLogicCommand = JogCommand; ;
		}
		
		public void JogUp() { DriveLogicCommand = 0; }
		
		[System.ComponentModel.Browsable(false) ]
		public int DriveLogicCommand {
			// Reads the live value from the drive when a control object exists; otherwise returns
			// the remembered value.
			get {
				if( ControlObj != null) {
					return ControlObj.LogicCommand;
				}
				return m_LastCommand;
			}
			set {
				// Stored before the write so the value survives a missing control object or a
				// swallowed exception.
				m_LastCommand = value;
				try {
					if( ControlObj != null) {
						ControlObj.LogicCommand = value;
					}
				} catch {
				}
			}
		}
		
		[System.ComponentModel.Browsable(false) ]
		public int DriveLogicStatus {
			get {
				if( ControlObj != null) {
					return ControlObj.LogicStatus;
				}
				return 0;
			}
		}

		/// <summary>
		/// When the control is shown, it loads the unit text, starts status updates and clears
		/// stale text. When hidden, it releases drive control and stops the updates.
		/// </summary>
		protected override void OnVisibleChanged( EventArgs e ) {
			base.OnVisibleChanged( e );
			if ( Visible ) {
				if ( StatusObj != null ) {
					ZenmeTro.StructReferenceOrFeedBackInfo refFdbkInfo;
					// A return of 0 means the info was read. Any other value blanks both unit
					// labels.
					if( StatusObj.GetReferenceOrFeedBackInfo( out refFdbkInfo ) == 0 ) {
						string strRefUnit = string.Empty;
						if( refFdbkInfo.strRefUnit != null ) {
							strRefUnit = refFdbkInfo.strRefUnit.Trim();
						}
						referenceUnitsLabel.Text = strRefUnit;
						jogReferenceUnitsLabel.Text = strRefUnit;
					} else {
						referenceUnitsLabel.Text = ""; jogReferenceUnitsLabel.Text = "";
					}

					StatusObj.StartUpdates();
				}
				fdbckTextBox.Text = "";
				statusTextBox.Text = "";
			} else {
				StopDriveControl();
				if ( StatusObj != null ) {
					StatusObj.StopUpdates();
				}
			}
		}
		
		[System.ComponentModel.Browsable(false) ]
		public int DriveFeedback {
			get {
				if( ControlObj != null) {
					return	ControlObj.Feedback;
				}
				return 0;
			}
		}
		[System.ComponentModel.Browsable(false) ]
		public string DriveFeedbackText {
			get { return fdbckTextBox.Text; }
		}

		[System.ComponentModel.Browsable(false) ]
		public int DriveReference {
			// Clearing m_LastRefText makes this numeric value the one StartDriveControl replays.
			set {
				m_LastReference = value;
				m_LastRefText = null;
				try {
					if( ControlObj != null) {
						ControlObj.Reference = value;
					}
				} catch {
				}
			}
		}

		string m_LastRefText = "";
		/// <summary>
		/// The text is stored before the write, so it is kept even when the write throws. Returns
		/// false only on an exception, and true when there is no control object.
		/// </summary>
		public bool SetDriveReferenceText(string DriveReference) {
			try {
				m_LastRefText = DriveReference;
				if( ControlObj != null) {
					ControlObj.ReferenceText = DriveReference;
				}
			} catch {
				return false;
			}
			return true;
		}
		
		[System.ComponentModel.Browsable(false) ]
		public string DriveJogReferenceText {
			get { return jogRefTextBox.Text; }
			set { jogRefTextBox.Text = value; }
		}

		/// <summary>
		/// Returns the last text stored; this is null after DriveReference was set.
		/// </summary>
		public bool GetDriveReferenceText(out string DriveReference) {
			DriveReference = m_LastRefText;
			return true;
		}
		
		bool IParameterControl.KeepFocusWhenInvalid {
			get { return false; }
			set { }
		}
		bool IParameterControl.Initialize() {
			if ( AcquisitionUpdate != null ) {
				// Removing the handlers first means repeated Initialize calls (DeviceContextSet
				// calls it) leave exactly one subscription. Removing a handler that was never
				// added does nothing.
				AcquisitionUpdate.StatusFeedbackUpdate -= new StatusFeedbackEventHandler( AcquisitionUpdate_StatusFeedbackUpdate );	//make sure we don't get the same event twice
				AcquisitionUpdate.LostControl -= new LostControlEventHandler( AcquisitionUpdate_LostControl );
				AcquisitionUpdate.StatusFeedbackUpdate += new StatusFeedbackEventHandler( AcquisitionUpdate_StatusFeedbackUpdate );
				AcquisitionUpdate.LostControl += new LostControlEventHandler( AcquisitionUpdate_LostControl );
			}
			
			// isOnline stays false when there is no device access. ReadOnlyMode is read only when
			// the device reported online, which needs DeviceAccessObj to be non-null.
			bool isOnline = false;
			if ( DeviceAccessObj != null ) {
				DeviceAccessObj.IsDeviceOnline( out isOnline );
			}

			if ( !isOnline ) {
				tabControl1.SelectedIndex = 0;
				offlineLabel.Text = SylaTec.My.Resources.WizardControlsResource.DriveOffline;
			} else if ( DeviceAccessObj.ReadOnlyMode ) {
				tabControl1.SelectedIndex = 0;
				offlineLabel.Text = SylaTec.My.Resources.WizardControlsResource.ReadOnlyMode;
			} else {
				tabControl1.SelectedIndex = 1;
			}

			// The jog box, its labels and the Jog button are hidden together when the jog
			// parameter ID is invalid.
			jogRefTextBox.Initialize();
			if( !jogRefTextBox.ParameterID.IsValid ) {
				jogRefTextBox.Visible = false;
				jogReferenceUnitsLabel.Visible = false;
				jogReferenceLabel.Visible = false;
				JogButton.Visible = false;
			} else {
				jogRefTextBox.Visible = true;
				jogReferenceUnitsLabel.Visible = true;
				jogReferenceLabel.Visible = true;
				JogButton.Visible = true;
			}
			if( WizardToolTip != null) {
				WizardToolTip.SetToolTip( JogButton, SylaTec.My.Resources.WizardControlsResource.JogTooltip );
				WizardToolTip.SetToolTip( StopButton, SylaTec.My.Resources.WizardControlsResource.StopTooltip );
				WizardToolTip.SetToolTip( StartButton, SylaTec.My.Resources.WizardControlsResource.StartTooltip );
			}

			return true;
		}

		/// <summary>
		/// The remaining members report no parameters, no pending changes and no errors, because
		/// this control writes only drive commands.
		/// </summary>
		WriteResult IParameterControl.WriteToParameter() {
			return new WriteResult();
		}
		
		bool IParameterControl.IsValid() { return true; }
		void IParameterControl.DeviceContextSet() { ((IParameterControl)this).Initialize(); }
		ArrayList IParameterControl.GetPendingChanges() { return new ArrayList(); }
		ArrayList IParameterControl.GetAppliedChanges() { return new ArrayList(); }
		bool IParameterControl.Focus() { return false; }
		List<ParameterID> IParameterControl.GetUsedParameterIDs() { return new List<ParameterID>(); }
		string IParameterControl.AuxiliaryError { get {return ""; } set {} }
		#endregion //IParameterControl members
		
		#region Control event handling
		/// <summary>
		/// Runs on each status update. The feedback unit is appended and the result trimmed:
		/// feedback "12.5" with unit " Hz " becomes "12.5 Hz".
		/// </summary>
		private void AcquisitionUpdate_StatusFeedbackUpdate( object sender, StatusFeedbackEventArgs e ) {
			statusTextBox.Text = e.DriveLogicStatusText;
			string strDriveFeedbackText = e.DriveFeedbackText;
			
			if( StatusObj != null ) {
				string strFeedbackUnit = StatusObj.Last_ReferenceAndFeedbackInfo.strFeedbackUnit;
				if( (strFeedbackUnit != null) && (strFeedbackUnit.Length > 0) ) {
					strDriveFeedbackText += " " + strFeedbackUnit.Trim();
				}
			}
			
			fdbckTextBox.Text = strDriveFeedbackText.Trim();
			m_bFaulted = ((e.DriveLogicStatus & FaultedStatus) != 0);

			// Receiving a status update proves communication, which can re-enable the status boxes
			// after a loss.
			m_bInCommunication = true;
			EnableControls();
			
			OnReceivedStatusMessage();
		}

		private void AcquisitionUpdate_LostControl( object sender, LostControlEventArgs e ) {
			// Control is cleared and listeners are notified before the modal message box blocks.
			m_bInControl = false;
			OnReceivedErrorMessage();
			MessageBox.Show( SylaTec.My.Resources.WizardControlsResource.CommLossMessage, SylaTec.My.Resources.WizardControlsResource.CommLossTitle, MessageBoxButtons.OK, MessageBoxIcon.Error );
		}
		
		/// <summary>
		/// Uses a default timeout of 5 seconds.
		/// </summary>
		public void StartDriveControl() { int timeout = 5; StartDriveControl( ref timeout ); }
		public void StartDriveControl( ref int DriveControlTimeout ) {
			int timeout;
			DateTime now;

			now = DateTime.Now;
			Trace.WriteLine( now.ToString( "HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo ) + "DriveControlUI::StartDriveControl " );
			
			// Already in control: returns at once without replaying the command or reference.
			if ( m_bInControl ) {
				return;
			}
			if( ControlObj != null) {
				try {
					// The caller passes seconds; StartControl takes milliseconds.
					timeout = DriveControlTimeout * 1000;
					int res = ControlObj.StartControl( ref timeout );
					// StartControl returns 0 on success.
					m_bInControl = ( res == 0 );
					DriveControlTimeout = Math.Min( 1, timeout / 1000 );
				
					// Replays the remembered command and reference, so values set before control
					// existed reach the drive. Reference text wins unless it is null or empty.
					ControlObj.LogicCommand = m_LastCommand;
					
					if( string.IsNullOrEmpty( m_LastRefText ) ) {
						ControlObj.Reference = m_LastReference;
					} else {
						ControlObj.ReferenceText = m_LastRefText;
					}
				} catch {
					m_bInControl = false;
				}
			}
			EnableControls();

			Trace.WriteLine( DateTime.Now.ToString( "HH:mm:ss.ffff", DateTimeFormatInfo.InvariantInfo ) + "DriveControlUI::StartDriveControl finished, m_bIsInControl = " + m_bInControl );
		}

		/// <summary>
		/// Zeroes the command and reference before releasing control. Setting DriveReference also
		/// clears the remembered text. Without a control object, the control flag is left
		/// unchanged.
		/// </summary>
		public void StopDriveControl() {
			if ( !m_bInControl ) {
				return;
			}
			if( ControlObj != null) {
				DriveLogicCommand = 0;
				DriveReference = 0;//just in case one was used before.
				ControlObj.StopControl();
				m_bInControl = false;
			}
			EnableControls();
		}

		/// <summary>
		/// Feedback and status boxes need only communication. Stop needs control, even when the
		/// drive is faulted. Start, Jog and both reference boxes also need the drive to be
		/// unfaulted.
		/// </summary>
		private void EnableControls() {
			bool bInComm = m_bInCommunication;
			bool bInControl = bInComm && InControl;
			bool bControlsEnabled = bInControl && !m_bFaulted;
			fdbckTextBox.Enabled = bInComm;
			statusTextBox.Enabled = bInComm;
			StartButton.Enabled = bControlsEnabled;
			JogButton.Enabled = bControlsEnabled;
			referenceTextBox.Enabled = bControlsEnabled;
			jogRefTextBox.Enabled = bControlsEnabled;
			StopButton.Enabled = bInControl;
		}
		
		private bool m_bStartDown;
		private void StartButton_ButtonDown( object sender, EventArgs e ) {
			// Pushes the typed reference first, so the drive has it before the start command
			// arrives.
			SetDriveReferenceText( referenceTextBox.Text );//force the reference update before start.
			CancelEventArgs c = new CancelEventArgs( false );
			OnBeforeStartPressed( c );
			if ( c.Cancel ) {
				return;
			}
			// Set only after the press was not cancelled, so a cancelled press makes the matching
			// release do nothing.
			m_bStartDown = true;
			StartDown();
		}

		private void StartButton_ButtonUp( object sender, EventArgs e ) {
			if ( !m_bStartDown ) {
				return;
			}
			m_bStartDown = false;
			StartUp();
		}

		private bool m_bStopDown;
		private void StopButton_ButtonDown( object sender, EventArgs e ) {
			CancelEventArgs c = new CancelEventArgs( false );
			OnBeforeStopPressed( c );
			if ( c.Cancel ) {
				return;
			}
			m_bStopDown = true;
			StopDown();
		}

		private void StopButton_ButtonUp( object sender, EventArgs e ) {
			if ( !m_bStopDown ) {
				return;
			}
			m_bStopDown = false;
			StopUp();
		}

		private bool m_bJogDown;
		private void JogButton_ButtonDown( object sender, EventArgs e ) {
			CancelEventArgs c = new CancelEventArgs( false );
			OnBeforeJogPressed( c );
			if ( c.Cancel ) {
				return;
			}
			m_bJogDown = true;
			JogDown();
		}

		private void JogButton_ButtonUp( object sender, EventArgs e ) {
			// Listeners are asked before the press flag is checked. If they cancel, the jog
			// command stays active and m_bJogDown stays true.
			CancelEventArgs c = new CancelEventArgs( false );
			OnBeforeJogReleased( c );
			if ( c.Cancel ) {
				return;
			}
			if ( !m_bJogDown ) {
				return;
			}

			m_bJogDown = false;
			JogUp();
		}

		private void referenceTextBox_TextChanged( object sender, EventArgs e ) {
			string errorMessage = string.Empty;
			// An empty message clears any error shown on the box.
			if( !SetDriveReferenceText( referenceTextBox.Text ) ) {
				errorMessage = SylaTec.My.Resources.WizardControlsResource.NonLegalRefValue;
			}
			if( SDKForm != null && SDKForm.WizardErrorProvider != null ) {
				SDKForm.WizardErrorProvider.SetError( referenceTextBox, errorMessage );
			}
		}

		private void jogRefTextBox_TextChanged( object sender, EventArgs e ) {
			// Writes to the jog parameter on every keystroke; exceptions are ignored.
			try {
				jogRefTextBox.WriteToParameter( );
			} catch {}
		}
		#endregion //Control event handling

		[System.ComponentModel.DesignerSerializationVisibilityAttribute( System.ComponentModel.DesignerSerializationVisibility.Visible ) ]
		public ParameterID JogParameterID {
			get { return jogRefTextBox.ParameterID; }
			set {
				jogRefTextBox.ParameterID = value;
				// In design mode the jog controls stay visible even with an invalid ID, so they
				// can be laid out.
				if( !jogRefTextBox.ParameterID.IsValid && !DesignMode ) {
					jogRefTextBox.Visible = false;
					jogReferenceUnitsLabel.Visible = false;
					jogReferenceLabel.Visible = false;
					JogButton.Visible = false;
				} else {
					jogRefTextBox.Visible = true;
					jogReferenceUnitsLabel.Visible = true;
					jogReferenceLabel.Visible = true;
					JogButton.Visible = true;
				}
			}
		}

		protected override void Dispose( bool disposing ) {
			// Releases drive control before disposing the acquisition update that the control
			// object came from.
			StopDriveControl();
			if ( acqUpdate != null ) {// We let go of it, so we should release it!
				acqUpdate.Dispose();
				acqUpdate = null;
			}
			if( disposing && components != null ) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		/// <summary>
		/// Builds the two pages: page 0 holds the offline or read-only message, and page 1 holds
		/// the drive controls. All button and text-change handlers are attached here.
		/// </summary>
		private void InitializeComponent() {
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager( typeof( DriveControlUI ) );
			this.tabControl1 = new System.Windows.Forms.TabControl();
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.offlineLabel = new System.Windows.Forms.Label();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.referenceLabel = new System.Windows.Forms.Label();
			this.referenceUnitsLabel = new System.Windows.Forms.Label();
			this.referenceTextBox = new System.Windows.Forms.TextBox();
			this.onlineStatus1 = new OnlineStatus();
			this.jogReferenceUnitsLabel = new System.Windows.Forms.Label();
			this.fdbckTextBox = new System.Windows.Forms.TextBox();
			this.jogReferenceLabel = new System.Windows.Forms.Label();
			this.statusTextBox = new System.Windows.Forms.TextBox();
			this.StartButton = new DriveControlButton();
			this.StopButton = new DriveControlButton();
			this.JogButton = new DriveControlButton();
			this.jogRefTextBox = new ParameterTextBox();
			this.tabControl1.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.tabPage2.SuspendLayout();
			this.SuspendLayout();
			// 
			// tabControl1
			// 
			this.tabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons;
			this.tabControl1.Controls.Add( this.tabPage1 );
			this.tabControl1.Controls.Add( this.tabPage2 );
			this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tabControl1.ItemSize = new System.Drawing.Size( 96, 15 );
			this.tabControl1.Location = new System.Drawing.Point( 0, 0 );
			this.tabControl1.Multiline = true;
			this.tabControl1.Name = "tabControl1";
			this.tabControl1.Padding = new System.Drawing.Point( 0, 0 );
			this.tabControl1.SelectedIndex = 0;
			this.tabControl1.Size = new System.Drawing.Size( 499, 127 );
			this.tabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
			this.tabControl1.TabIndex = 0;
			this.tabControl1.TabStop = false;
			// 
			// tabPage1
			// 
			this.tabPage1.Controls.Add( this.offlineLabel );
			this.tabPage1.Location = new System.Drawing.Point( 4, 19 );
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.Padding = new System.Windows.Forms.Padding( 3 );
			this.tabPage1.Size = new System.Drawing.Size( 491, 104 );
			this.tabPage1.TabIndex = 0;
			this.tabPage1.Text = "offline";
			this.tabPage1.UseVisualStyleBackColor = true;
			// 
			// offlineLabel
			// 
			this.offlineLabel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.offlineLabel.Enabled = false;
			this.offlineLabel.Font = new System.Drawing.Font( "Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold );
			this.offlineLabel.ForeColor = System.Drawing.SystemColors.ControlText;
			this.offlineLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.offlineLabel.Location = new System.Drawing.Point( 3, 3 );
			this.offlineLabel.Name = "offlineLabel";
			this.offlineLabel.Size = new System.Drawing.Size( 485, 98 );
			this.offlineLabel.TabIndex = 2;
			this.offlineLabel.Text = "Drive Offline";
			this.offlineLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// tabPage2
			// 
			this.tabPage2.Controls.Add( this.referenceLabel );
			this.tabPage2.Controls.Add( this.referenceUnitsLabel );
			this.tabPage2.Controls.Add( this.referenceTextBox );
			this.tabPage2.Controls.Add( this.onlineStatus1 );
			this.tabPage2.Controls.Add( this.jogReferenceUnitsLabel );
			this.tabPage2.Controls.Add( this.fdbckTextBox );
			this.tabPage2.Controls.Add( this.jogReferenceLabel );
			this.tabPage2.Controls.Add( this.statusTextBox );
			this.tabPage2.Controls.Add( this.StartButton );
			this.tabPage2.Controls.Add( this.StopButton );
			this.tabPage2.Controls.Add( this.JogButton );
			this.tabPage2.Controls.Add( this.jogRefTextBox );
			this.tabPage2.Location = new System.Drawing.Point( 4, 19 );
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.Padding = new System.Windows.Forms.Padding( 3 );
			this.tabPage2.Size = new System.Drawing.Size( 491, 104 );
			this.tabPage2.TabIndex = 1;
			this.tabPage2.Text = "standardOnline";
			this.tabPage2.UseVisualStyleBackColor = true;
			// 
			// referenceLabel
			// 
			this.referenceLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.referenceLabel.Location = new System.Drawing.Point( 4, 3 );
			this.referenceLabel.Name = "referenceLabel";
			this.referenceLabel.Size = new System.Drawing.Size( 100, 22 );
			this.referenceLabel.TabIndex = 0;
			this.referenceLabel.Text = "Reference";
			this.referenceLabel.TextAlign = System.Drawing.ContentAlignment.BottomRight;
			// 
			// referenceUnitsLabel
			// 
			this.referenceUnitsLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.referenceUnitsLabel.Location = new System.Drawing.Point( 108, 28 );
			this.referenceUnitsLabel.Name = "referenceUnitsLabel";
			this.referenceUnitsLabel.Size = new System.Drawing.Size( 48, 23 );
			this.referenceUnitsLabel.TabIndex = 2;
			this.referenceUnitsLabel.Text = "RPM";
			this.referenceUnitsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// referenceTextBox
			// 
			this.referenceTextBox.Location = new System.Drawing.Point( 5, 28 );
			this.referenceTextBox.Name = "referenceTextBox";
			this.referenceTextBox.Size = new System.Drawing.Size( 100, 20 );
			this.referenceTextBox.TabIndex = 1;
			this.referenceTextBox.Text = "0";
			this.referenceTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.referenceTextBox.TextChanged += new System.EventHandler( this.referenceTextBox_TextChanged );
			// 
			// onlineStatus1
			// 
			this.onlineStatus1.Location = new System.Drawing.Point( 430, 3 );
			this.onlineStatus1.Name = "onlineStatus1";
			this.onlineStatus1.Size = new System.Drawing.Size( 59, 21 );
			this.onlineStatus1.TabIndex = 9;
			// 
			// jogReferenceUnitsLabel
			// 
			this.jogReferenceUnitsLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.jogReferenceUnitsLabel.Location = new System.Drawing.Point( 108, 79 );
			this.jogReferenceUnitsLabel.Name = "jogReferenceUnitsLabel";
			this.jogReferenceUnitsLabel.Size = new System.Drawing.Size( 48, 23 );
			this.jogReferenceUnitsLabel.TabIndex = 5;
			this.jogReferenceUnitsLabel.Text = "RPM";
			this.jogReferenceUnitsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// fdbckTextBox
			// 
			this.fdbckTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.fdbckTextBox.Font = new System.Drawing.Font( "Microsoft Sans Serif", 12F );
			this.fdbckTextBox.Location = new System.Drawing.Point( 328, 77 );
			this.fdbckTextBox.Name = "fdbckTextBox";
			this.fdbckTextBox.ReadOnly = true;
			this.fdbckTextBox.Size = new System.Drawing.Size( 161, 19 );
			this.fdbckTextBox.TabIndex = 11;
			this.fdbckTextBox.Text = "0";
			this.fdbckTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// jogReferenceLabel
			// 
			this.jogReferenceLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.jogReferenceLabel.Location = new System.Drawing.Point( 3, 53 );
			this.jogReferenceLabel.Name = "jogReferenceLabel";
			this.jogReferenceLabel.Size = new System.Drawing.Size( 100, 22 );
			this.jogReferenceLabel.TabIndex = 3;
			this.jogReferenceLabel.Text = "Jog Reference";
			this.jogReferenceLabel.TextAlign = System.Drawing.ContentAlignment.BottomRight;
			// 
			// statusTextBox
			// 
			this.statusTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.statusTextBox.Font = new System.Drawing.Font( "Microsoft Sans Serif", 12F );
			this.statusTextBox.Location = new System.Drawing.Point( 328, 26 );
			this.statusTextBox.MinimumSize = new System.Drawing.Size( 161, 25 );
			this.statusTextBox.Multiline = true;
			this.statusTextBox.Name = "statusTextBox";
			this.statusTextBox.ReadOnly = true;
			this.statusTextBox.Size = new System.Drawing.Size( 161, 25 );
			this.statusTextBox.TabIndex = 10;
			this.statusTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			// 
			// StartButton
			// 
			this.StartButton.DialogResult = System.Windows.Forms.DialogResult.None;
			this.StartButton.Location = new System.Drawing.Point( 190, 19 );
			this.StartButton.Name = "StartButton";
			this.StartButton.PressedImage = ( (System.Drawing.Image)( resources.GetObject( "StartButton.PressedImage" ) ) );
			this.StartButton.Size = new System.Drawing.Size( 32, 32 );
			this.StartButton.TabIndex = 6;
			this.StartButton.Text = "button1";
			this.StartButton.UnpressedImage = ( (System.Drawing.Image)( resources.GetObject( "StartButton.UnpressedImage" ) ) );
			this.StartButton.ButtonUp += new System.EventHandler( this.StartButton_ButtonUp );
			this.StartButton.ButtonDown += new System.EventHandler( this.StartButton_ButtonDown );
			// 
			// StopButton
			// 
			this.StopButton.DialogResult = System.Windows.Forms.DialogResult.None;
			this.StopButton.Location = new System.Drawing.Point( 260, 19 );
			this.StopButton.Name = "StopButton";
			this.StopButton.PressedImage = ( (System.Drawing.Image)( resources.GetObject( "StopButton.PressedImage" ) ) );
			this.StopButton.Size = new System.Drawing.Size( 32, 32 );
			this.StopButton.TabIndex = 7;
			this.StopButton.Text = "button1";
			this.StopButton.UnpressedImage = ( (System.Drawing.Image)( resources.GetObject( "StopButton.UnpressedImage" ) ) );
			this.StopButton.ButtonUp += new System.EventHandler( this.StopButton_ButtonUp );
			this.StopButton.ButtonDown += new System.EventHandler( this.StopButton_ButtonDown );
			// 
			// JogButton
			// 
			this.JogButton.DialogResult = System.Windows.Forms.DialogResult.None;
			this.JogButton.Location = new System.Drawing.Point( 225, 67 );
			this.JogButton.Name = "JogButton";
			this.JogButton.PressedImage = ( (System.Drawing.Image)( resources.GetObject( "JogButton.PressedImage" ) ) );
			this.JogButton.Size = new System.Drawing.Size( 32, 32 );
			this.JogButton.TabIndex = 8;
			this.JogButton.Text = "button1";
			this.JogButton.UnpressedImage = ( (System.Drawing.Image)( resources.GetObject( "JogButton.UnpressedImage" ) ) );
			this.JogButton.ButtonUp += new System.EventHandler( this.JogButton_ButtonUp );
			this.JogButton.ButtonDown += new System.EventHandler( this.JogButton_ButtonDown );
			// 
			// jogRefTextBox
			// 
			this.jogRefTextBox.KeepFocusWhenInvalid = false;
			this.jogRefTextBox.Location = new System.Drawing.Point( 5, 79 );
			this.jogRefTextBox.Name = "jogRefTextBox";
			this.jogRefTextBox.OverrideParameterBounds = false;
			this.jogRefTextBox.ParameterID = new ParameterID( 0, 0, ParameterType.RealParameter );
			this.jogRefTextBox.PortNumber = 0;
			this.jogRefTextBox.Size = new System.Drawing.Size( 100, 20 );
			this.jogRefTextBox.TabIndex = 4;
			this.jogRefTextBox.Text = "0";
			this.jogRefTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.jogRefTextBox.UserEngMaxValue = "0";
			this.jogRefTextBox.UserEngMinValue = "0";
			this.jogRefTextBox.UserInternalMaxValue = 0;
			this.jogRefTextBox.UserInternalMinValue = 0;
			this.jogRefTextBox.TextChanged += new System.EventHandler( this.jogRefTextBox_TextChanged );
			// 
			// DriveControlUI
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF( 6F, 13F );
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add( this.tabControl1 );
			this.Name = "DriveControlUI";
			this.Size = new System.Drawing.Size( 499, 127 );
			this.tabControl1.ResumeLayout( false );
			this.tabPage1.ResumeLayout( false );
			this.tabPage2.ResumeLayout( false );
			this.tabPage2.PerformLayout();
			this.ResumeLayout( false );
		}
		#endregion //Component Designer generated code
	}
}
