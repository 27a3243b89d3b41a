/*
 * Binds a single-line TextBox to the link value of one device parameter on the hosting
 * RADrvAPIForm. The form and wizard page are found lazily, and Initialize then loads the value
 * from the form's cached parameter, shows it as text and subscribes to the parameter's change
 * event and to the page's removal. While editing, only text that parses as a plain non-negative
 * integer is accepted, and each accepted edit updates m_nLinkValue. IsValid asks the form whether
 * that link is legal and posts any message to the error provider; OnValidating pushes the value
 * into the cache, and WriteToParameter sends it to the device. Changing the parameter identity
 * calls Uninitialize before the change and Initialize after it, and Dispose detaches the event
 * handlers.
 */
using System;
using System.Windows.Forms;
using ZenmeTro;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Diagnostics;

namespace SylaTec
{
	/// <summary>
	/// This control is a TextBox that reads and writes the value of a device parameter that accepts a link.
	/// It must be added to the design surface for the hosting RADrvAPIForm.
	/// </summary>
	[DefaultProperty("ParameterID")]
	[System.Drawing.ToolboxBitmap(typeof(SylaTec.ParameterComboBox), "ParameterLinkTextBox.bmp")]
	public class ParameterLinkTextBox : System.Windows.Forms.TextBox, IParameterControl
	{
		#region Fields and Properties
		/// <summary>
		/// Port, number and type of the bound parameter. A port of -1 is replaced by the form's
		/// PortNumber in Initialize.
		/// </summary>
		private ParameterID						m_parameterID				= new ParameterID();
		/// <summary>
		/// Filled together with wizardPage by one GetWizardAPIFormAndPage call, from whichever of
		/// the SDKForm or WizardPage getters runs first.
		/// </summary>
		protected RADrvAPIForm				apiForm;
		protected WizardPage				wizardPage;
		/// <summary>
		/// The last text that parsed as an integer. OnTextChanged puts it back when an edit does
		/// not parse.
		/// </summary>
		protected string						lastText					= "";
		protected bool							keepFocusWhenInvalid;
		/// <summary>
		/// Read by OnValidating: when true and IsValid fails, the Validating event is cancelled so
		/// focus stays on this control.
		/// </summary>
		[Description("When true prevents the ParameterTextBox from loosing focus if its value is invalid for the parameter it represents.")] 
		public bool								KeepFocusWhenInvalid
		{
			get
			{
				return this.keepFocusWhenInvalid;
			} 
			set
			{
				this.keepFocusWhenInvalid = value;
			} 
		} 
		/// <summary>
		/// Set once the control has subscribed to the cached parameter's change event, so
		/// Initialize never adds the handler twice and Uninitialize and Dispose remove it only if
		/// it was added.
		/// </summary>
		private bool							m_bDoesGetUpdates			= false;
		/// <summary>
		/// Set once the control is subscribed to WizardPageRemoved. Only Dispose clears it;
		/// Uninitialize leaves this subscription in place.
		/// </summary>
		private bool							m_bAttachedToWizardRemove	= false;
		/// <summary>
		/// Makes repeated Initialize calls return true at once until Uninitialize clears it.
		/// </summary>
		protected bool							bIsInitialized				= false;
		/// <summary>
		/// The link number this control stands for, kept in step with Text by OnTextChanged and
		/// UpdateTextFromValue.
		/// </summary>
		protected int							m_nLinkValue;

		/// <summary>
		/// Set by a successful device write or an immediate-commit update, and required by
		/// GetAppliedChanges before it reports anything.
		/// </summary>
		protected bool							bHasWrittenValue			= false;
		/// <summary>
		/// A message shown in place of m_Error whenever it is non-empty.
		/// </summary>
		protected string						m_AuxError					= "";
		private string							m_Error						= "";

		/// <summary>
		/// Hides the base property and always reads false; the constructor also forces
		/// base.Multiline off.
		/// </summary>
		[Browsable(false)]
		public bool Multiline
		{
			get
			{
				return false;
			} 
		} 

		[Browsable(false)]
		public int LinkValue
		{
			get
			{
				return m_nLinkValue;
			}
			// Does nothing unless the value changes. Otherwise it rewrites Text, runs the
			// validating logic with a fresh CancelEventArgs whose Cancel result is ignored, then
			// refreshes the error. Setting 5 while the value is already 5 skips all three steps.
			set
			{
				if (m_nLinkValue != value)
				{
					m_nLinkValue = value;
					this.UpdateTextFromValue();
					this.OnValidating(new System.ComponentModel.CancelEventArgs());
					this.IsValid();
				}
				return;
			}
		}
		[DefaultValue(0)] 
		[Browsable(false)] 
		[Description("The parameter number this ParameterTextBox is for.")] 
		public Int32 ParameterNumber
		{
			get
			{
				return m_parameterID.Number;
			} 
			// Uninitialize runs while the old ID is still set, so it detaches from the old cached
			// parameter. Initialize runs again only if the page is already loaded; otherwise it
			// waits for DeviceContextSet or an explicit call.
			set
			{
				if (value != m_parameterID.Number)
				{
					this.Uninitialize();
					m_parameterID = new ParameterID(m_parameterID.Port, value, m_parameterID.Type);
					if (this.wizardPage != null && this.wizardPage.WizardPageLoaded)
					{
						this.Initialize();
					} 
				} 
			} 
		} 
		[Browsable(false)] 
		[Description("The port number this ParameterTextBox is for.")]
		public Int32 PortNumber
		{
			get
			{
				return m_parameterID.Port;
			} 
			// Same detach, replace and reinitialize sequence as ParameterNumber, keeping the
			// number and type.
			set
			{
				if (value != m_parameterID.Port)
				{
					this.Uninitialize();
					m_parameterID = new ParameterID(value, m_parameterID.Number, m_parameterID.Type);
					if (this.wizardPage != null && this.wizardPage.WizardPageLoaded)
					{
						this.Initialize();
					} 
				} 
				return;
			} 
		} 
		[Description("The parameter that this ParameterTextBox is for.")]
		public ParameterID ParameterID
		{
			get
			{
				return m_parameterID;
			} 
			// Replaces the whole ID after detaching from the old one. Equal IDs leave everything
			// untouched.
			set
			{
				if( ! m_parameterID.Equals(value))
				{
					this.Uninitialize();
					m_parameterID = value;
					if (this.wizardPage != null && this.wizardPage.WizardPageLoaded)
					{
						this.Initialize();
					} 
				} 				
				return;
			} 
		} // end parameter id
		[Description("extra error for this control")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string AuxiliaryError
		{
			get
			{
				return m_AuxError;
			} 
			// Null is stored as "". A non-empty auxiliary error takes priority in the error
			// provider, and clearing it brings back the control's own m_Error.
			set
			{
				if (value == null)
				{
					m_AuxError = "";
				}
				else
				{
					m_AuxError = value;
				} 
				if (this.SDKForm != null && this.SDKForm.WizardErrorProvider != null)
				{
					if (!string.IsNullOrEmpty(m_AuxError))
					{
						this.SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
					}
					else
					{
						this.SDKForm.WizardErrorProvider.SetError(this, m_Error);
					} 
				} 
				return;
			} 
		} 
		/// <summary>
		/// Stores the message even when there is no error provider, because IsValid's result also
		/// depends on m_Error. The provider shows m_AuxError instead while that is non-empty.
		/// </summary>
		private void SetError(string error)
		{
			m_Error = error;
			if (this.SDKForm != null && this.SDKForm.WizardErrorProvider != null)
			{
				if (!string.IsNullOrEmpty(m_AuxError))
				{
					this.SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
				}
				else
				{
					this.SDKForm.WizardErrorProvider.SetError(this, error);
				} 
			} 
		} 
		[Browsable(false)]
		public RADrvAPIForm SDKForm
		{
			// A null result leaves apiForm null, so the lookup is tried again on the next access.
			get
			{
				if (this.apiForm == null)
				{
					RADrvAPIForm.GetWizardAPIFormAndPage(this, out this.apiForm, out this.wizardPage);
				} 		
				return this.apiForm;
			} 
		}
		[Browsable(false)]
		public WizardPage WizardPage
		{
			get
			{
				if (this.wizardPage == null)
				{
					RADrvAPIForm.GetWizardAPIFormAndPage(this, out this.apiForm, out this.wizardPage);
				} 		
				return this.wizardPage;
			} 
		} 
		#endregion

		#region Constructor
		/// <summary>
		/// This is a TextBox control customized for controlling a parameter's value.
		/// </summary>
		public ParameterLinkTextBox()
		{
			this.InitializeComponent();
			base.Multiline = false;
		} // end constructor
		#endregion

		#region Public Methods
		/// <summary>
		/// Initialize must be called when the hosting form is loaded.  This is because the parameter's value 
		/// is not known at the constructor timefrom when the form is created in the designer.
		/// </summary>
		public bool Initialize()
		{
			// The checks run in this order and any failure returns false without subscribing. The
			// port substitution happens before the number check, so a call that fails on the
			// number has still replaced a -1 port. For example, port -1 on a form with PortNumber
			// 2 becomes (2, number, type).
			if (this.DesignMode)
			{
				return false;
			} 		
			if (this.bIsInitialized)
			{
				return true;
			} 		
			if (this.SDKForm == null)
			{
				Debug.WriteLine("the TopLevelControl for this control must derived from RADrvAPIForm");
				return false;
			} 		
			if (this.m_parameterID.Port == -1)
			{
				m_parameterID = new ParameterID(this.SDKForm.PortNumber, m_parameterID.Number, m_parameterID.Type);
			} 
			if (this.m_parameterID.Number < 1)
			{
				Debug.WriteLine("set the ParameterNumber property to a value greater than 0");
				return false;
			} 		
			if (this.SDKForm.DeviceAccessObj == null)
			{
				Debug.WriteLine("DeviceAccessObj is not set on the hosting form; make sure that the DeviceAccess property is visible on the parent form; and that the object is linked by name");
				return false;
			} 		
			if (this.m_parameterID.Port < 0 || this.m_parameterID.Port >= DeviceAccess.PortCount)
			{
				Debug.WriteLine("port " + this.m_parameterID.Port + " does not exist");
				return false;
			} 
			CachedParameter cp = this.SDKForm.GetCachedParameter(this.m_parameterID);
			if (cp == null)
			{
				Debug.WriteLine("error getting the current parameter value from the parent form for parameter " + this.ParameterID + " because of a lower level error");
				return false;
			} 
			// The field is assigned directly, which skips the LinkValue setter's validating and
			// cache-writing path. Setting the text afterwards still runs OnTextChanged.
			this.m_nLinkValue = cp.pi.nLinkValue;
			this.UpdateTextFromValue();
			this.UpdateToolTip();

			if (this.wizardPage != null && ! this.m_bAttachedToWizardRemove)
			{
				this.wizardPage.WizardPageRemoved += new System.EventHandler(this.wizardPage_WizardPageRemoved);	
				this.m_bAttachedToWizardRemove = true;
			} 

			if ( ! this.m_bDoesGetUpdates)
			{
				cp.ParameterValue_IDChangeEvent += new ParameterValue_IDChangeEventHandler(this.cp_ParameterValue_IDChangeEvent);
				m_bDoesGetUpdates = true;
			} 

			// Refreshes the error display for the value just loaded.
			this.IsValid();
			this.bIsInitialized = true;
			return true;
		} // end initialize

		/// <summary>
		/// Skips initialization until a parameter number has been set. Initialize repeats the rest
		/// of the checks.
		/// </summary>
		public virtual void DeviceContextSet()
		{
			if (this.m_parameterID.Number > 0)
			{
				this.Initialize();
			} 
		} 

		/// <summary>
		/// Builds a collection of parameter ID's this control uses.
		/// </summary>
		/// <returns>The parameters used by this control; empty if the parameter is not usable.</returns>
		public ParametersCollection GetUsedParameters()
		{
			// Returns an empty collection whenever the ID or the hosting form cannot be used, and
			// otherwise the one port and number.
			ParametersCollection parameters = new ParametersCollection();
			if (this.m_parameterID.Number <= 0 || 
				this.m_parameterID.Port < 0 || 
				this.SDKForm == null ||
				this.SDKForm.DeviceAccessObj == null || 
				this.m_parameterID.Port >= DeviceAccess.PortCount )
			{
				return parameters;
			} 		
			parameters.Add(this.m_parameterID.Port, this.m_parameterID.Number);
			return parameters;
		} // end getUsedParameters

		/// <summary>
		/// Depends only on ParameterID.IsValid and does not check the form or port range as
		/// GetUsedParameters does.
		/// </summary>
		public List<ParameterID> GetUsedParameterIDs()
		{
			List<ParameterID> ids = new List<ParameterID>();
			if (m_parameterID.IsValid)
			{
				ids.Add(m_parameterID);
			} 
			return ids;
		} 

		/// <summary>
		/// Returns whether the value in the control is valid for the parameter this control represents.
		/// </summary>
		public bool IsValid()
		{
			// Configuration failures return false without changing the displayed error. A disabled
			// control clears its error and counts as valid. Without a WizardErrorProvider no
			// message is set, so a message already in m_Error from an earlier call still makes the
			// result false.
			if (this.SDKForm == null)
			{
				Debug.WriteLine("the TopLevelControl for this control must derived from RADrvAPIForm; instead it's a " + this.TopLevelControl?.GetType().ToString());
				return false;
			} 
			if (this.SDKForm.DeviceAccessObj == null)
			{
				Debug.WriteLine("DeviceAccessObj is not set on the hosting form; make sure that the DeviceAccess property is visible on the parent form; and that the object is linked by name");
				return false;
			} 		
			if (this.m_parameterID.Port < 0 || this.m_parameterID.Port >= DeviceAccess.PortCount)
			{
				Debug.WriteLine("port " + this.m_parameterID.Port + " does not exist");
				return false;
			} 
			if (this.Enabled && this.m_parameterID.Number < 1)
			{
				Debug.WriteLine("set the ParameterNumber property to a value greater than 0");
				return false;
			} 		
			RADrvAPIForm.LinkLegalReasons legal;
			if ( ! this.Enabled)
			{
				this.SetError("");
				return true;
			} 		
			legal = this.SDKForm.IsParameterLinkLegal(this.m_nLinkValue, this.m_parameterID);
			if (this.SDKForm.WizardErrorProvider != null)
			{
				if (legal == RADrvAPIForm.LinkLegalReasons.IsValid)
				{
					this.SetError("");
				}
				else
				{
					// The cycle and source messages format m_nLinkValue into the resource string;
					// the other reasons use fixed text.
					switch(legal)
					{
					case RADrvAPIForm.LinkLegalReasons.LinkCycle:
							this.SetError(string.Format(My.Resources.WizardControlsResource.illegal_link_cycle, this.m_nLinkValue));
							break;
					case RADrvAPIForm.LinkLegalReasons.LinkToItself:
							this.SetError(My.Resources.WizardControlsResource.illegal_link_self);
							break;
					case RADrvAPIForm.LinkLegalReasons.SinkCannotLink:
							this.SetError(My.Resources.WizardControlsResource.illegal_link_sink);
							break;
					case RADrvAPIForm.LinkLegalReasons.SourceCannotBeLinkedTo:
							this.SetError(string.Format(My.Resources.WizardControlsResource.illegal_link_source, this.m_nLinkValue));
							break;
					default:
							this.SetError(My.Resources.WizardControlsResource.illegal_link_other);
							break;
					} // end reason switch
				}	
			} 
			return (legal == RADrvAPIForm.LinkLegalReasons.IsValid) && string.IsNullOrEmpty(m_Error);
		} // end IsValid
		/// <summary>
		/// Writes the control's value to the device in the context of the hosting form.
		/// </summary>
		public WriteResult WriteToParameter()
		{
			// A disabled control returns the default WriteResult as constructed here. Every other
			// early exit marks AtLeastOneMinorError without touching the device.
			WriteResult results = new WriteResult();

			if ( ! this.Enabled)
			{
				Trace.WriteLine(string.Format("Not writing parameter \"{0}\" because the control for it is disabled.", this.m_parameterID.Number));
				return results;
			} 		
			if (this.SDKForm == null)
			{
				Debug.WriteLine("the TopLevelControl for this control must derived from RADrvAPIForm; instead it's a " + this.TopLevelControl?.GetType().ToString());
				results.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
				return results;
			} 
			if (this.SDKForm.DeviceAccessObj == null)
			{
				Debug.WriteLine("DeviceAccessObj is not set on the hosting form; make sure that the DeviceAccess property is visible on the parent form; and that the object is linked by name");
				results.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
				return results;
			} 	
			if (this.m_parameterID.Number < 1)
			{
				Debug.WriteLine("set the ParameterNumber property to a value greater than 0");
				results.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
				return results;
			} 		
			if (this.m_parameterID.Port < 0 || this.m_parameterID.Port >= DeviceAccess.PortCount)
			{
				Debug.WriteLine("port " + this.m_parameterID.Port + " does not exist");
				results.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
				return results;
			} 		
			if ( ! this.IsValid())
			{
				Debug.WriteLine("parameter error writing value of " + this.Text + " to " + this.m_parameterID.Number);
				results.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
				return results;
			} 		
			// The result may report both errors and successful writes, so the two checks below are
			// independent.
			results = this.SDKForm.WriteLinkSourceToParameter(this.m_nLinkValue, this.m_parameterID);
			if (results.HasAnyErrors)
			{
				this.SetError(string.Format(My.Resources.WizardControlsResource.write_link_error, this.m_nLinkValue, this.m_parameterID.Number));
				results.ControlWithError = this;
			} 

			if (results.HasAnySuccessfulWrites)
			{
				this.bHasWrittenValue = true;
			} 
			return results;
		} // end WriteValue()

		/// <summary>
		/// The condition reduces to disabled or a number below 1; either gives an empty list.
		/// Otherwise the form computes the changes for the current link value.
		/// </summary>
		public ArrayList GetPendingChanges()
		{
			if ( ! this.Enabled || (this.Enabled && this.m_parameterID.Number < 1))
			{
				return new ArrayList();
			} 
			return this.SDKForm.GetPendingChangesForParameterLink(m_parameterID, m_nLinkValue);

		}
		/// <summary>
		/// Reports nothing until this control has written or committed a value.
		/// </summary>
		public ArrayList GetAppliedChanges()
		{
			if (this.bHasWrittenValue)
			{
				return this.SDKForm.GetAppliedChangesForParameterLink(m_parameterID);
			}
			return new ArrayList();
		}

		#endregion

		#region Private and Protected Methods

		#region UI Events
		/// <summary>
		/// Stops listening for changes of the parameter and clears the tool tip.
		/// </summary>
		protected void Uninitialize()
		{
			// Clears the tool tip, detaches from the cached parameter and clears bIsInitialized.
			// Any failed check returns early and leaves bIsInitialized as it was.
			if (this.DesignMode)
			{
				return;
			} 		
			if (this.SDKForm == null)
			{
				Debug.WriteLine("the TopLevelControl for this control must derived from RADrvAPIForm; instead it's a " + this.TopLevelControl?.GetType().ToString());
				return;
			} 
			if (this.m_parameterID.Number < 1)
			{
				Debug.WriteLine("set the ParameterNumber property to a value greater than 0");
				return;
			} 		
			if (this.SDKForm.DeviceAccessObj == null)
			{
				Debug.WriteLine("DeviceAccessObj is not set on the hosting form; make sure that the DeviceAccess property is visible on the parent form; and that the object is linked by name");
				return;
			} 		
			if (this.m_parameterID.Port < 0 || this.m_parameterID.Port >= DeviceAccess.PortCount)
			{
				Debug.WriteLine("port " + this.m_parameterID.Port + " does not exist");
				return;
			} 		
			CachedParameter cp = this.SDKForm.GetExistingCachedParameter(this.m_parameterID);
			if (cp == null)
			{
				Debug.WriteLine("error getting the current parameter value from the parent form");
				return;
			} 		
			if (this.SDKForm.WizardToolTip != null)
			{
				this.SDKForm.WizardToolTip.SetToolTip(this, "");
			} 
			if (this.m_bDoesGetUpdates)
			{
				cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(this.cp_ParameterValue_IDChangeEvent);
				m_bDoesGetUpdates = false;
			} 
			this.bIsInitialized = false;
		} // end uninitialize()
		#endregion

		#region Overriden Event Handlers

		#region OnValidating
		/// <summary>
		/// Write the value of the control to the cached parameter.
		/// </summary>
		protected override void OnValidating(System.ComponentModel.CancelEventArgs e)
		{
			// Until the page or the form is loaded, this returns before base.OnValidating, so
			// Validating handlers are not raised at that stage.
			bool bInitialized = false;
			if (this.wizardPage != null && this.wizardPage.WizardPageLoaded)
			{
				bInitialized = true;
			}
			else if (this.SDKForm != null && this.SDKForm.IsLoaded)
			{
				bInitialized = true;
			} 
			if ( !bInitialized)
			{
				return;
			} 		
			if (this.SDKForm == null)
			{
				Debug.WriteLine("the TopLevelControl for this control must derived from RADrvAPIForm; instead it's a " + this.TopLevelControl.GetType().ToString());
				return;
			} 
			if (this.SDKForm.DeviceAccessObj == null)
			{
				Debug.WriteLine("DeviceAccessObj is not set on the hosting form; make sure that the DeviceAccess property is visible on the parent form; and that the object is linked by name");
				return;
			} 	
			bool valid = this.IsValid();
			if ( ! valid && this.KeepFocusWhenInvalid)
			{
				e.Cancel = true;
				this.SelectAll();
			} 

			// Only a valid value on an enabled control with an in-range ID is copied into the
			// cache.
			if (valid && this.Enabled && this.m_parameterID.Number > 0 && this.m_parameterID.Port > -1 &&
				this.m_parameterID.Port < DeviceAccess.PortCount)
			{
				CachedParameter cachedParameter = this.SDKForm.GetCachedParameter(this.m_parameterID);
				if (cachedParameter != null)
				{
					bool changedValue = cachedParameter.SetLinkValue(this.LinkValue);
					// In immediate-commit mode, a false return from SetLinkValue cancels
					// validation, and a true return marks the value as written.
					if (this.SDKForm.IsImmediateCommit)
					{
						if ( ! changedValue)
						{
							e.Cancel = true;
						}
						else
						{
							this.bHasWrittenValue = true;
						} 
					} 
				} 
			} 

			base.OnValidating(e);
		} // end onValidating to update the value in the CachedParameter
 #endregion
 #region OnTextChanged
		/// <summary>
		/// During design mode or before loading, text changes pass straight through without
		/// parsing.
		/// </summary>
		protected override void OnTextChanged(System.EventArgs e)
		{
			bool bInitialized = false;
			if (this.wizardPage != null && this.wizardPage.WizardPageLoaded)
			{
				bInitialized = true;
			}
			else if (this.SDKForm != null && this.SDKForm.IsLoaded)
			{
				bInitialized = true;
			} 
			if (this.DesignMode || ! bInitialized)
			{
				base.OnTextChanged(e);
				return;
			} 
			// Returns without raising TextChanged. This also ends the nested call caused by the
			// revert below, because the text then equals lastText.
			if (this.Text == lastText)
			{
				return;
			} 
			// Moves the caret back by the number of characters added. Example: with lastText "12",
			// typing "a" after "1" gives "1a2" with the caret at 2, so selection = 2 - (3 - 2) =
			// 1. The edit is rejected and the caret returns to 1.
			int selection = this.SelectionStart - (this.Text.Length - lastText.Length);
			if (selection < 0)
			{
				selection = 0;
			} 
			int num;
			// NumberStyles.None accepts digits only, with no sign or whitespace. Empty text, "-1"
			// and values above Int32.MaxValue all fail and are reverted, so the box can never be
			// left empty.
			if ( ! Int32.TryParse(this.Text, System.Globalization.NumberStyles.None, System.Globalization.NumberFormatInfo.CurrentInfo, out num))
			{
				this.Text = lastText;																				// do not let the user change the text if it's invalid
			} 
			if (this.Text == lastText)
			{
				this.SelectionStart = selection;
			} 
			else
			{
				lastText = this.Text;
				this.m_nLinkValue = num;
				// Marks the page dirty only when changes wait for an explicit write rather than
				// committing immediately.
				if (wizardPage != null && wizardPage.WizardPageLoaded && SDKForm != null &&
					SDKForm.IsLoaded && ! SDKForm.IsImmediateCommit)
				{
					wizardPage.Dirty = true;
				} 
			} 
			// Re-validates only while an error is shown, so the message clears as soon as the user
			// types a legal link.
			if (this.wizardPage != null)
			{
				if (wizardPage.WizardPageLoaded && wizardPage.WizardErrorProvider.GetError(this).Length > 0)
				{
					this.IsValid();
				} 
			}
			else if (this.SDKForm != null)
			{
				if (this.SDKForm.IsLoaded && this.SDKForm.WizardErrorProvider.GetError(this).Length > 0)
				{
					this.IsValid();
				} 
			} 
			base.OnTextChanged(e);
			return;
		} // end onTextChanged to update the cached parameter and validate the value
#endregion
#region OnEnabledChanged
		/// <summary>
		/// Re-validates on enable or disable; disabling clears any error through IsValid.
		/// </summary>
		protected override void OnEnabledChanged(EventArgs e)
		{
			base.OnEnabledChanged(e);
			if (this.m_parameterID.IsValid)
			{
				this.IsValid();
			} 
		} 
		#endregion 
#endregion 

		#region Form Events

		/// <summary>
		/// Stops listening when the hosting page is removed. The removal subscription itself stays
		/// in place until Dispose.
		/// </summary>
		protected void wizardPage_WizardPageRemoved(object sender, EventArgs e)
		{
			this.Uninitialize();
			return;
		}
		#endregion 

		#region Device Events and Helpers
		protected void cp_ParameterValueChangeEvent(object sender, EventArgs e)
		{
			CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
			if (cp == null)
			{
				return;
			} 		
			if (this.LinkValue != cp.pi.nLinkValue)
			{
				this.LinkValue = cp.pi.nLinkValue;
				this.IsValid();
			} 
			return;
		}
		/// <summary>
		/// Re-reads the cached link value when the parameter reports a change. The LinkValue setter
		/// updates the text and validates only if the value differs.
		/// </summary>
		private void cp_ParameterValue_IDChangeEvent(object sender, ParameterValue_IDChangeEventArgs e)
		{
			CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
			if (cp == null)
			{
				return;
			} 		
			if (this.LinkValue != cp.pi.nLinkValue)
			{
				this.LinkValue = cp.pi.nLinkValue;
				this.IsValid();
			} 
			return;
		}
		#endregion 

		/// <summary>
		/// Called only from Initialize after SDKForm has been checked for null. The parameter ID is
		/// put in front of the tip text when the form asks for parameter numbers in tips.
		/// </summary>
		protected void UpdateToolTip()
		{
			if (this.SDKForm.WizardToolTip != null)
			{
				CachedParameter cp = this.SDKForm.GetCachedParameter(m_parameterID);
				if (this.SDKForm.ShowParameterNumberInTips)
				{
					string toolTip = this.ParameterID.ToString() + Environment.NewLine + My.Resources.WizardControlsResource.link_tool_tip;
					this.SDKForm.WizardToolTip.SetToolTip(this, toolTip);
				} 
				else
				{
					this.SDKForm.WizardToolTip.SetToolTip(this, My.Resources.WizardControlsResource.link_tool_tip);
				} 
			} 
			return;
		}

		/// <summary>
		/// Setting Text here runs OnTextChanged, which parses the number back and updates lastText.
		/// </summary>
		protected void UpdateTextFromValue()
		{
			this.Text = this.LinkValue.ToString();
			return;
		}
		/// <summary>
		/// Unparseable text sets the link value to -1.
		/// </summary>
		protected void UpdateValueFromText()
		{
			int num;
			if (Int32.TryParse(this.Text, System.Globalization.NumberStyles.None, System.Globalization.NumberFormatInfo.CurrentInfo, out num))
			{
				this.m_nLinkValue = num;
			} 
			else
			{
				this.m_nLinkValue = -1;
			} 
			return;
		}

		#region Base Class Overrides
		/// <summary>
		/// Unsubscribes only under the same conditions as Uninitialize, and the page-removal
		/// handler is detached only after a cached parameter has been found.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
			
			if (disposing)
			{
				if (this.DesignMode || 
					this.SDKForm == null ||
					this.m_parameterID.Number < 1 ||
					this.SDKForm.DeviceAccessObj == null || 
					this.m_parameterID.Port < 0 || this.m_parameterID.Port >= DeviceAccess.PortCount)
				{
					return;
				} 
				CachedParameter cp = this.SDKForm.GetExistingCachedParameter(this.m_parameterID);
				if (cp == null)
				{
					return;
				} 
				if (this.m_bDoesGetUpdates)
				{
					cp.ParameterValue_IDChangeEvent -= new ParameterValue_IDChangeEventHandler(this.cp_ParameterValue_IDChangeEvent);
					m_bDoesGetUpdates = false;
				} 

				if (this.wizardPage != null && this.m_bAttachedToWizardRemove)
				{
					this.wizardPage.WizardPageRemoved -= new System.EventHandler(this.wizardPage_WizardPageRemoved);
					this.m_bAttachedToWizardRemove = false;
				} 
			} 
		}// end dispose()

#endregion 

		#region Component Designer generated code
		private System.ComponentModel.IContainer components;

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}

#endregion 

#endregion 




	    /// <summary>
	    /// Explicit IParameterControl implementation that forwards to Control.Focus.
	    /// </summary>
	    bool IParameterControl.Focus()
	    {
	        return Focus();
	    }
	} 
} 
