/*
 * A read-only text box that shows the live engineering value of whichever parameter another linked
 * control currently points at. Initialize subscribes to the link's change event, reads its
 * parameter ID, and enables the box only for a non-null, non-zero ID. StartUpdate registers that
 * ID with an acquisition update object and starts polling, and each update event writes the
 * matching value into Text. When the link or the device context changes, Uninitialize releases the
 * subscription and the polling, Initialize runs again, and polling restarts if StartUpdate had
 * been called. The write-side interface members return empty results, and comm-loss events only
 * update counters and trace.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using ZenmeTro;

using WinDiag = System.Diagnostics;

namespace SylaTec {
public class ParameterIndirectLinkTextBox : TextBox, IParameterControl
{
	/// <summary>
	/// Slower polling interval in milliseconds, used after the first update arrives; StartUpdate
	/// begins polling at 501 ms.
	/// </summary>
	const int nUpdateMS = 1002;
	protected 	IRAAcquisitionUpdate		m_AcqUpdate;
	protected	ILinkedControl				m_Indirect;
	protected	ParameterID					m_CurrentPID = null;
	protected	RADrvAPIForm 				apiForm = null;
	protected	WizardPage 					wizardPage = null;
	protected	bool						keepFocusWhenInvalid = false;
	private		string						m_Error = "";
	private		string						m_AuxError = "";
	/// <summary>
	/// Normal when the device was online at the first Initialize; the first update event then
	/// lowers it to Lowest.
	/// </summary>
	private 	ZenmeTro.UpdatePriority		m_UpdatePriority = UpdatePriority.Normal;
	
	private 	bool						m_bUpdateStarted = false;		//!< true when start update is called
	/// <summary>
	/// The online status is read only once, at the first successful Initialize, and later
	/// device-context changes reuse m_bWasOnline.
	/// </summary>
	private	 	bool						m_bOnlineStatusRead = false;
	private		bool						m_bWasOnline = false;
	/// <summary>
	/// These counters are changed by LostCommEvent and the update handler and are used only in
	/// trace output.
	/// </summary>
	protected	int							m_commLossTotal = 0;
	protected	int							m_commLossSinceLastGood = 0;
	protected	int							m_totalUpdates = 0;

	/// <summary>
	/// Skipped when there is no wizard form or tooltip; the tooltip is cleared when no parameter is
	/// linked.
	/// </summary>
	protected void UpdateToolTip()
	{
		if(SDKForm == null || SDKForm.WizardToolTip == null)
			return;

		if(m_CurrentPID == null)
			SDKForm.WizardToolTip.SetToolTip(this, "");
		else
			SDKForm.WizardToolTip.SetToolTip(this, String.Format(My.Resources.WizardControlsResource.ValueOf_x, m_CurrentPID.ToString()));
	}

	#region Constructor

	public ParameterIndirectLinkTextBox()
	{
		InitializeComponent();
		this.ReadOnly = true;
	}
	#endregion
		
	#region IParameterControl Members

	public void StartUpdate()
	{		
		bool isValid;			
		
		// If the parameter does not exist, nothing is registered, but m_bUpdateStarted is still
		// set, so a later link change retries StartUpdate.
		apiForm.DeviceAccessObj.GetDoesParameterExists(this.m_CurrentPID, out isValid);
		if (isValid)
		{
			List<ParameterID> list = new List<ParameterID>();
			list.Add(m_CurrentPID);
		
			// Created on first use and reused until StopUpdate or Uninitialize disposes it.
			if(m_AcqUpdate == null)
			{
				m_AcqUpdate = SDKForm.DeviceAccessObj.GetNewAcquisitionUpdate(new CommLostEventHandler(LostCommEvent));
				m_AcqUpdate.ParametersUpdate += new Parameters_ValIDEventHandler(m_AcqUpdate_ParametersUpdate);
			}
	
			m_AcqUpdate.Parameters.AddUpdate(list);
			
			if(m_bWasOnline)
				m_UpdatePriority = ZenmeTro.UpdatePriority.Normal;
			else
				m_UpdatePriority = ZenmeTro.UpdatePriority.Lowest;
			
			m_AcqUpdate.Parameters.StartUpdates(501, m_UpdatePriority);
			this.Text = "";
			
			// When the device was not online at Initialize, the text is filled once by a direct
			// read instead of waiting for update events.
			if(!m_bWasOnline)
			{
				string engValue = "";
					SDKForm.DeviceAccessObj.GetParameterEngineerValueString(m_CurrentPID, out engValue);
					this.Text = engValue;
			}
		}
		m_bUpdateStarted = true;
	}

	/// <summary>
	/// Same teardown as Uninitialize, but it keeps the text and the link subscription and clears
	/// m_bUpdateStarted.
	/// </summary>
	public void StopUpdate()
	{
		if (m_AcqUpdate != null)
		{
			List<ParameterID> list;
			m_AcqUpdate.Parameters.GetUpdate(out list);

			if (list.Count >= 1)
				m_AcqUpdate.Parameters.StopUpdates();
			
			if(m_CurrentPID != null)
			{
				List<ParameterID> tempList = new List<ParameterID>();
				tempList.Add(m_CurrentPID); 
				m_AcqUpdate.Parameters.RemoveUpdate(tempList);
			}
			// Removing a new delegate works because delegates compare equal by target and method.
			m_AcqUpdate.ParametersUpdate -= new Parameters_ValIDEventHandler(m_AcqUpdate_ParametersUpdate);
			m_AcqUpdate.Dispose();
			m_AcqUpdate = null;
		}
		m_bUpdateStarted = false;
	}

	/// <summary>
	/// Initializes the control
	/// </summary>
	/// <returns>true if Initialized otherwise false.</returns>
	public bool Initialize()
	{
		if(this.DesignMode)
			return false;

		if(SDKForm == null)
			return false;
		
		if(!m_bOnlineStatusRead)
		{
			SDKForm.DeviceAccessObj.IsDeviceOnline(out m_bWasOnline);
			m_bOnlineStatusRead = true;
		}

		if (m_Indirect != null)
		{
			// Each call adds one handler and Uninitialize removes one, so the
			// Uninitialize-then-Initialize pairs below keep a single subscription.
			m_Indirect.ParameterLinkChangeEvent += new ParameterLinkEventHandler(value_ParameterLinkChangeEvent);
			m_CurrentPID = m_Indirect.ParameterLinkID;
			UpdateToolTip();
						
			// Parameter number 0 counts as no link.
			if(m_CurrentPID == null || m_CurrentPID.Number == 0)
				this.Enabled = false;
			else
				this.Enabled = true;
		}

		return true;
	}

	protected void Uninitialize()
	{
		this.Text = "";

		if (m_Indirect != null)
			m_Indirect.ParameterLinkChangeEvent -= new ParameterLinkEventHandler(value_ParameterLinkChangeEvent);
	
		if (m_AcqUpdate != null)
		{
			List<ParameterID> list;
			m_AcqUpdate.Parameters.GetUpdate(out list);

			if (list.Count >= 1)
				m_AcqUpdate.Parameters.StopUpdates();
			
			if(m_CurrentPID != null)
			{
				List<ParameterID> tempList = new List<ParameterID>();
				tempList.Add(m_CurrentPID); 
				m_AcqUpdate.Parameters.RemoveUpdate(tempList);
			}

			m_AcqUpdate.ParametersUpdate -= new Parameters_ValIDEventHandler(m_AcqUpdate_ParametersUpdate);
			m_AcqUpdate.Dispose();
			m_AcqUpdate = null;
		}	
	}
	#endregion

	/// <summary>
	/// Uninitialize runs only at runtime with a wizard form and device access; components is
	/// non-null because InitializeComponent creates it.
	/// </summary>
	protected override void Dispose( bool disposing )
	{
		if( disposing )
		{
			if (components != null) 
			{
				if(!DesignMode)
				{
					if(SDKForm != null)
					{
						if(SDKForm.DeviceAccessObj != null)
							Uninitialize();
					}  
				}
				components.Dispose();
			}
		}
		base.Dispose( disposing );
	}
	
	#region Special (interestingly different) Properties
	
	[	Browsable(false),
		Description("extra error for this control"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
	]
	public string AuxiliaryError
	{
		get
		{
			return m_AuxError;
		}
		set
		{
			if(value == null)
				m_AuxError = "";
			else
				m_AuxError = value;
				
			if(SDKForm != null && SDKForm.WizardErrorProvider != null)
			{
				// A non-empty auxiliary error takes precedence over m_Error; clearing it shows
				// m_Error again.
				if(!string.IsNullOrEmpty(m_AuxError))
					SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
				else
					SDKForm.WizardErrorProvider.SetError(this, m_Error);
			}
		}
	}

	#endregion Special (interestingly different) Properties
	
	#region Generic Wizard Support properties & Methods

	/// <summary>
	/// The box is read-only, so the write-side members report nothing pending, applied or used.
	/// </summary>
	public WriteResult WriteToParameter()
	{
		WriteResult wResult = new WriteResult();
		return wResult;
	}
	
	public bool IsValid()
	{
		return true;
	}

	/// <summary>
	/// Called when the device context changes to update Min, Max and other parameter expressions.
	/// </summary>
	public virtual void DeviceContextSet()
	{
		// Rereads the link's current parameter ID and enabled state.
		if(m_Indirect != null)
		{
			Initialize();
		}
	}

	public ArrayList GetPendingChanges()
	{
		return new ArrayList();
	}
	
	public ArrayList GetAppliedChanges()
	{
		return new ArrayList();
	}

	public ParametersCollection GetUsedParameters()
	{
		ParametersCollection pc = new ParametersCollection();
		return pc;
	}

	public List<ParameterID> GetUsedParameterIDs()
	{
		List<ParameterID> list = new List<ParameterID>();
		return list;
	}


	[Description("When true prevents the ParameterTextBox from loosing focus if its value is invalid for the parameter it represents.")]
	public bool KeepFocusWhenInvalid
	{
		set {keepFocusWhenInvalid = value;}
		get {return keepFocusWhenInvalid;}
	}
	#endregion Generic Wizard Support properties & Methods

	private void m_AcqUpdate_ParametersUpdate(object sender, Parameters_ValIDEventArgs e)
	{
		// With no link or parameter, the text is cleared and the event still counts as a good
		// update.
		if(m_Indirect == null || m_CurrentPID == null)
		{
			this.Text = "";
			m_totalUpdates++;
			m_commLossSinceLastGood = 0;
			return;
		}

		foreach(DataEngineering.ParameterValue_ID info in e.ParameterInfo)
		{
			// IDs are matched by hash code, and only the first match is used.
			if(m_CurrentPID.GetHashCode() == info.ParameterID.GetHashCode())
			{
				this.Text = info.EngineeringValue;
				m_totalUpdates++;
				m_commLossSinceLastGood = 0;
				break;
			}
		}
		// Only the first event after a Normal-priority start gets here: it switches polling to
		// Lowest every 1002 ms, so later events skip this block.
		if(m_UpdatePriority == UpdatePriority.Normal)
		{
			m_AcqUpdate.Parameters.StopUpdates();
			m_UpdatePriority = ZenmeTro.UpdatePriority.Lowest;
			m_AcqUpdate.Parameters.StartUpdates(nUpdateMS, m_UpdatePriority);
		}
	}

	public ILinkedControl IndirectControl
	{
		set
		{
			// In the designer or before the wizard form is found, the link is only stored and
			// initialized later.
			if(this.DesignMode || SDKForm == null)
			{
				m_Indirect = value;
				return;
			}
		
			// The old link is unsubscribed and polling released before the swap, and the new link
			// is then subscribed, so handlers never pile up on the old control.
			Uninitialize();
			m_Indirect = value;
			Initialize();

			if(m_bUpdateStarted)
				StartUpdate();
		}
		
		get
		{
			return m_Indirect;
		}
	}

 	/// <summary>
 	/// Rebuilds the same way as the IndirectControl setter when the link points at a new parameter.
 	/// </summary>
 	private void value_ParameterLinkChangeEvent(object sender, ParameterLinkEventArgs e)
	{
		Uninitialize();
		Initialize();
		if(m_bUpdateStarted)
			StartUpdate();
	}
	
	private void LostCommEvent (object sender, CommLostEventArgs e)
    {
		// The trace names the port, or the linked parameter's port:number when one is set.
		string extra = "port = " + e.PortNumber;
		if(m_Indirect != null && m_Indirect.ParameterLinkID != null)
			extra = "ParamID = " + m_Indirect.ParameterLinkID.Port + ":" + m_Indirect.ParameterLinkID.Number;

		// Lost increments all three counters; any other type counts as regained, is traced, and
		// then resets the since-last-good count.
		if(e.CommLossType == CommLostTypes.Lost)
		{
			m_totalUpdates++;
			m_commLossSinceLastGood++;
			m_commLossTotal++;
			WinDiag.Trace.WriteLine("Comm Loss in ParameterIndirectsLinkedTextBox, " + 
				extra + ", " + "CommLosEventArgs = " + e.CommLossType + ", " +
				m_totalUpdates + ", " +
				m_commLossTotal + ", " +
				m_commLossSinceLastGood);

		}
		else
		{
			m_totalUpdates++;
			WinDiag.Trace.WriteLine("Comm Regained in ParameterIndirectsLinkedTextBox, " + 
				extra + ", " + "CommLosEventArgs = " + e.CommLossType + ", " +
				m_totalUpdates + ", " +
				m_commLossTotal + ", " +
				m_commLossSinceLastGood);
			m_commLossSinceLastGood = 0;
		}
   }

	#region Wizard Support properties & methods
	
	[
	Browsable(false), 
	]
	public RADrvAPIForm SDKForm
	{
		get
		{
			// Form and page are resolved together on first access from either property and then
			// cached.
			if(apiForm == null)
				RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
			return apiForm;
		}
	}

	[
	Browsable(false), 
	]
	public WizardPage WizardPage
	{
		get
		{
			if(wizardPage == null)
				RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
			return wizardPage;
		}
	}

	#endregion Wizard Support properties & methods

#region Component Designer generated code
	/// <summary> 
	/// Required designer variable.
	/// </summary>
	private System.ComponentModel.Container components = null;

	/// <summary> 
	/// Required method for Designer support - do not modify 
	/// the contents of this method with the code editor.
	/// </summary>

	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
	}
#endregion 

	/// <summary>
	/// Explicit interface implementation that forwards to Control.Focus.
	/// </summary>
	bool IParameterControl.Focus() { return Focus(); }

}

}
