using System;
using System.ComponentModel;
using System.Windows.Forms;
using ZenmeTro;
using SylaTec.My.Resources;

namespace SylaTec
{
	/// <summary>
	/// Local copy of one drive parameter. pi and piEng hold the working value, the drive fields
	/// hold what is or will be on the drive, and the original fields keep the values read at
	/// construction.
	/// </summary>
	public class CachedParameter
	{
		/// <summary>
		/// The API form to which this object belongs
		/// </summary>
		public RADrvAPIForm apiForm;

		/// <summary>
		/// public parameter information.  Each of the fields is an array. 
		/// Refer to the appropriate parameter, and the appropriate
		/// property of the parameter, as shown below.
		/// Example:  Current parameter value = parm(parameter).nvalue
		/// </summary>
		public structFullParameterInfo pi;

		/// <summary>
		/// Engineering Value information "mirroring" the info in pi
		/// </summary>
		public structEngParameterInfo piEng;

		/// <summary>
		/// The port number of this parameter
		/// </summary>
		public int portNumber = - 1;

		/// <summary>
		/// The parameter number of this parameter
		/// </summary>
		public int parameterNumber = - 1;

		/// <summary>
		/// -1 and an empty string stay here when construction returned early because the form or
		/// its device access object was null.
		/// </summary>
		private int driveInternalValue = - 1;
		private string driveEngineeringValue = "";

		private int originalInternalValue = - 1;
		private string originalEngineeringValue = "";

		private int driveLinkValue = - 1;
		private int originalLinkValue = - 1;

		/// <summary>
		/// Replaced by InitializeFromConstructor, so the port 0, number 0 ID only remains when
		/// construction returned early.
		/// </summary>
		private ParameterID m_parameterID = new ParameterID(0, 0, ParameterType.RealParameter);

		public ParameterID ParameterID
		{
			get
			{
                // portNumber and parameterNumber are public and can be reassigned, so the ID is
                // rebuilt on read to keep it in step with them while keeping the original type.
                if (m_parameterID.Port != portNumber || m_parameterID.Number != parameterNumber)
				{
					m_parameterID = new ParameterID(portNumber, parameterNumber, m_parameterID.Type);
				}
				return m_parameterID;
			}
		}

		private bool m_bIsLinkLegal = true;
		private bool bSettingEngineeringValue;
		private bool bSettingInternalValue;

		/// <summary>
		/// Use this constructor.  Otherwise, use the constructor with
		/// a ParameterID as the first argument
		/// </summary>
		/// <param name="portNumber">port that this parameter belongs to</param>
		/// <param name="parameterNumber">index of this parameter</param>
		/// <param name="apiForm">the RADrvAPIForm that wraps this device object</param>
		public CachedParameter(int portNumber, int parameterNumber, RADrvAPIForm apiForm)
		{
			InitializeFromConstructor(new ParameterID(portNumber, parameterNumber, ParameterType.RealParameter), apiForm);
		}

		/// <summary>
		/// Constructor. The first parameter is the ParameterID object that defines this parameter.  
		/// The second argument is the reference to the RADrvAPIForm object that wraps this Device object.
		/// </summary>
		/// <param name="parameterID"></param>
		/// <param name="apiForm"></param>
		public CachedParameter(ParameterID parameterID, RADrvAPIForm apiForm)
		{
			InitializeFromConstructor(parameterID, apiForm);
		}

		/// <summary>
		/// On a null form or device access object only Exists_Valid is cleared. apiForm stays null,
		/// so the Set methods would throw on this object.
		/// </summary>
		private void InitializeFromConstructor(ParameterID parameterID, RADrvAPIForm apiForm)
		{
			if (apiForm == null)
			{
				pi.Exists_Valid = false;
				return ;
			}
            if ( apiForm.DeviceAccessObj == null)
			{
				pi.Exists_Valid = false;
				return ;
			}
			portNumber = parameterID.Port;
			parameterNumber = parameterID.Number;
            m_parameterID = parameterID;
			this.apiForm = apiForm;
            apiForm.DeviceAccessObj.GetFullParameterDescription(m_parameterID, out pi);
			GetEngineeringParameterInfo();
			driveInternalValue = pi.nValue;
			driveEngineeringValue = piEng.strEngValue;
			originalInternalValue = pi.nValue;
			originalEngineeringValue = piEng.strEngValue;
			driveLinkValue = pi.nLinkValue;
			originalLinkValue = pi.nLinkValue;
			// Forces UpdateLink to treat the stored link as new. The link source's CachedParameter
			// may not exist yet, so the hookup is posted to the form's message loop instead of
			// being done here.
			m_bIsLinkLegal = false;
			m_del_UpdateLink = new del_UpdateLink(UpdateLink);
			apiForm.BeginInvoke(m_del_UpdateLink);
			// Created here but not subscribed anywhere. Callers attach it through
			// ParameterUpdateDelegate.
			m_UpdateEventHandler = new ZenmeTro.Parameters_ValIDEventHandler(ParamUpdateHandler);
		}

		/// <summary>
		/// Set the engineering value of this parameter.  If LinkValue
		/// is nonzero, this parameter will be set to local override mode.
		/// </summary>
		/// <param name="engineeringValue">The engineering value to set</param>
		/// <seealso cref="Value"/>
		public bool SetValue(string engineeringValue)
		{
			// Re-entry guard. A change handler that calls SetValue again during notification gets
			// true and triggers no second write.
			if (bSettingEngineeringValue)
			{
				return true;
			}
			WriteResult res1;
			// In immediate-commit mode the drive is written before the local copy changes, so a
			// rejected or failed write leaves the cache untouched.
			if (apiForm.IsImmediateCommit)
			{
				if (piEng.strEngValue != engineeringValue)
				{
					if (!apiForm.IsParameterStringLegal(engineeringValue, m_parameterID))
					{
						return false;
					}
					res1 = apiForm.WriteStringValueToParameter(engineeringValue, m_parameterID);
					if (res1.HasAnyErrors)
					{
						return false;
					}
				}
			}
			int nInternalValue;

            // Conversion runs even when the string is unchanged, so an unparseable string still
            // returns false.
            if (0 > apiForm.DeviceAccessObj.ConvertParameterEngineerValueStringToInternal(m_parameterID, engineeringValue, out nInternalValue))
			{
                if (apiForm.DeviceAccessObj.LastError.Length > 0)
				{
                    MessageBox.Show(apiForm.DeviceAccessObj.LastError, WizardControlsResource.Error);
				}
                return false;
			}
			pi.nValue = nInternalValue;

			bool buttonEnabled = false;

			if (piEng.strEngValue != engineeringValue)
			{
				piEng.strEngValue = engineeringValue;
				// Any manual value change drops the link to a source parameter, because a linked
				// value would be overwritten by the source.
				SetLinkValue(0); //breaks link
				buttonEnabled = true;
			}
			// The guard is set only around the notifications. Writes and conversions above are not
			// protected from re-entry.
			bSettingEngineeringValue = true;
			bool retval = true;
			if (buttonEnabled)
			{
				if (apiForm.IsImmediateCommit)
				{
					// Drive values only follow the edit in immediate-commit mode. Otherwise they
					// keep the last drive value so pending changes can be told apart.
					driveInternalValue = InternalValue; // pi.nValue
					driveEngineeringValue = Value; // piEng.strEngValue
				}
				ParameterValueEventArgs p_valueEventArg = new ParameterValueEventArgs(piEng.strEngValue, pi.nValue, parameterNumber, portNumber);
				OnParameterValueChange(p_valueEventArg);
				OnParameterValue_IDChangeEvent(new ParameterValue_IDChangeEventArgs(new ParameterValue_ID(m_parameterID, piEng.strEngValue, pi.nValue, new ParameterID(portNumber, pi.nLinkValue, m_parameterID.Type))));
			}
			bSettingEngineeringValue = false;
			return retval;
		}

		/// <summary>
		/// Set the internal value of this parameter.
		/// If LinkValue
		/// is nonzero, this parameter will be set to local override mode.
		/// </summary>
		/// <param name="internalValue">The internal value to set</param>
		/// <seealso cref="InternalValue"/>
		public bool SetInternalValue(int internalValue)
		{
			// Same re-entry guard as SetValue, for internal values.
			if (bSettingInternalValue)
			{
				return true;
			}
			WriteResult res1;
			if (apiForm.IsImmediateCommit)
			{
				if (pi.nValue != internalValue)
				{
					if (!apiForm.IsParameterInternalValueLegal(internalValue, m_parameterID))
					{
						return false;
					}
					res1 = apiForm.WriteInternalValueToParameter(internalValue, m_parameterID);
					if (res1.HasAnyErrors)
					{
						return false;
					}
				}
			}

			string strEngValue;
            if (0 > apiForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, internalValue, out strEngValue))
			{
                if (apiForm.DeviceAccessObj.LastError.Length > 0)
				{
                    MessageBox.Show(apiForm.DeviceAccessObj.LastError, WizardControlsResource.Error);
				}
				return false;
			}
			piEng.strEngValue = strEngValue;

			bool buttonEnabled = false;

			// pi.nValue is compared before assignment. The engineering string above is updated
			// even when the value is the same.
			if (pi.nValue != internalValue)
			{
				pi.nValue = internalValue;
				SetLinkValue(0); //breaks link
				buttonEnabled = true;
			}
			bSettingInternalValue = true;
			bool retval = true;
			if (buttonEnabled)
			{
				if (apiForm.IsImmediateCommit)
				{
					driveEngineeringValue = Value; // piEng.strEngValue
					driveInternalValue = InternalValue; // pi.nValue
				}
				ParameterValueEventArgs p_valueEventArg = new ParameterValueEventArgs(piEng.strEngValue, pi.nValue, parameterNumber, portNumber);
				OnParameterValueChange(p_valueEventArg);
				OnParameterValue_IDChangeEvent(new ParameterValue_IDChangeEventArgs(new ParameterValue_ID(m_parameterID, piEng.strEngValue, pi.nValue, new ParameterID(portNumber, pi.nLinkValue, m_parameterID.Type))));
			}
			bSettingInternalValue = false;
			return retval;
		}

		/// <summary>
		/// refreshes the parameter representation from the device.
		/// </summary>
		public void Refresh()
		{
			if (apiForm == null)
			{
				return ;
			}
			bool bValueChange = false;
			// The old values are saved before GetFullParameterDescription overwrites pi, so they
			// can be compared afterwards.
			int nPiValue = pi.nValue;
			bool bLinkValueChanged = false;
			int nPiLinkValue = pi.nLinkValue;

			if (0 > apiForm.DeviceAccessObj.GetFullParameterDescription(m_parameterID, out pi))
			{
				if (apiForm.DeviceAccessObj.LastError.Length > 0)
				{
                    MessageBox.Show(apiForm.DeviceAccessObj.LastError, WizardControlsResource.Error);
				}
				return ;
			}
			if (pi.nValue != nPiValue)
			{
				bValueChange = true;
			}
			if (pi.nLinkValue != nPiLinkValue)
			{
				bLinkValueChanged = true;
			}
			string strTempEngValue = piEng.strEngValue;
			GetEngineeringParameterInfo();
			// Notifies on a value, link or display-string change. A change in the string alone can
			// come from a different conversion with the same internal value.
			if (bValueChange || bLinkValueChanged || strTempEngValue != piEng.strEngValue)
			{
				driveInternalValue = pi.nValue;
				driveEngineeringValue = piEng.strEngValue;
				ParameterValueEventArgs p_valueEventArg = new ParameterValueEventArgs(piEng.strEngValue, pi.nValue, parameterNumber, portNumber);
				OnParameterValueChange(p_valueEventArg);
				OnParameterValue_IDChangeEvent(new ParameterValue_IDChangeEventArgs(new ParameterValue_ID(m_parameterID, piEng.strEngValue, pi.nValue, new ParameterID(portNumber, pi.nLinkValue, m_parameterID.Type))));
			}
		}

		/// <summary>
		/// This function gets the engineering values from the internal values
		/// and places them in the piEng structure
		/// </summary>
		protected void GetEngineeringParameterInfo()
		{
			if (apiForm == null)
			{
				pi.Exists_Valid = false;
				return ;
			}
            if ( apiForm.DeviceAccessObj == null)
			{
				pi.Exists_Valid = false;
				return ;
			}

            // Short-circuit: after the first failed conversion, the later piEng fields keep their
            // previous contents.
            if (apiForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, pi.nValue, out piEng.strEngValue) != 0 || apiForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, pi.nMinValue, out piEng.strEngMinValue) != 0 || apiForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, pi.nMaxValue, out piEng.strEngMaxValue) != 0 || apiForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, pi.nDefaultValue, out piEng.strEngDefaultValue) != 0)
			{
				pi.Exists_Valid = false;
			}
		}
        /// <summary>
        /// Event to occur when a value is changed.
        /// Deprecated.
        /// </summary>
        [Description("[Deprecated] Occurs when the value is changed")]
        [Category("ChangeEvents")]
        public event ParameterValueEventHandler ParameterValueChangeEvent;

		protected virtual void OnParameterValueChange(ParameterValueEventArgs e)
		{
			if (ParameterValueChangeEvent != null)
			{
				ParameterValueChangeEvent(this, e);
			}
		}
        /// <summary>
        /// Occurs when this entry in the parameter cache has changed
        /// </summary>
        [Description("Occurs when a value is changed")]
        [Category("ChangeEvents")]
        public event ParameterValue_IDChangeEventHandler ParameterValue_IDChangeEvent;

		/// <summary>
		/// The form's cache is updated before subscribers run, so handlers that read the cache see
		/// the new value.
		/// </summary>
		protected virtual void OnParameterValue_IDChangeEvent(ParameterValue_IDChangeEventArgs e)
		{
			if (apiForm != null)
			{
				apiForm.CacheParamUpdate(this);
			}
			ParameterValue_IDChangeEventHandler handler;
			// Takes a snapshot of the handler under lock, so an unsubscribe on another thread
			// can't null it between the check and the call.
			lock (this)
			{
				handler = ParameterValue_IDChangeEvent;
			}
			if (handler != null)
			{
				handler(this, e);
			}
		}

		/// <summary>
		/// Returns the parameter update event handler of this parameter, so it
		/// can be added manually to an event chain of parameter updates.
		/// </summary>
		/// <returns>reference to delegate object for parameter updates</returns>
		public ZenmeTro.Parameters_ValIDEventHandler ParameterUpdateDelegate
		{
			get
			{
				return m_UpdateEventHandler;
			}
		}

		protected ZenmeTro.Parameters_ValIDEventHandler m_UpdateEventHandler;

		/// <summary>
		/// Applies only the first entry matching this parameter's ID, and only when the internal
		/// value differs.
		/// </summary>
		protected void ParamUpdateHandler(object sender, ZenmeTro.Parameters_ValIDEventArgs e)
		{
			foreach (ParameterValue_ID info in e.ParameterInfo)
			{
				if (info.ParameterID.Equals(m_parameterID))
				{
					if (info.InternalValue != pi.nValue)
					{
						piEng.strEngValue = info.EngineeringValue;
						driveEngineeringValue = info.EngineeringValue;
						pi.nValue = info.InternalValue;
						driveInternalValue = info.InternalValue;
						ParameterValueEventArgs p_valueEventArg = new ParameterValueEventArgs(piEng.strEngValue, pi.nValue, parameterNumber, portNumber);
						OnParameterValueChange(p_valueEventArg);
						OnParameterValue_IDChangeEvent(new ParameterValue_IDChangeEventArgs(new ParameterValue_ID(m_parameterID, piEng.strEngValue, pi.nValue, new ParameterID(portNumber, pi.nLinkValue, m_parameterID.Type))));
					}
					break;
				}
			}
		}

		internal void internal_SetCurrent_Drive_Value(int internalValue)
		{
			string engString;
			// If conversion fails, the raw integer is shown as text so the cache still takes the
			// drive value.
			if (0 != apiForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, internalValue, out engString))
			{
				engString = internalValue.ToString();
			}
			SetCurrent_Drive_Value(internalValue, engString);
		}

		internal void internal_SetCurrent_Drive_Value(string strEngValue)
		{
			int internalValue;
			if (0 != apiForm.DeviceAccessObj.ConvertParameterEngineerValueStringToInternal(m_parameterID, strEngValue, out internalValue))
			{
				return ;
			}
			SetCurrent_Drive_Value(internalValue, strEngValue);
		}

		private void SetCurrent_Drive_Value(int internalValue, string strEngValue)
		{
			// Skipped only when both the working and the drive value already equal the new one.
			// Otherwise both are overwritten and subscribers are notified.
			if (pi.nValue == internalValue && driveInternalValue == internalValue)
			{
				return ;
			}
			piEng.strEngValue = strEngValue;
			driveEngineeringValue = strEngValue;
			pi.nValue = internalValue;
			driveInternalValue = internalValue;
			ParameterValueEventArgs p_valueEventArg = new ParameterValueEventArgs(piEng.strEngValue, pi.nValue, parameterNumber, portNumber);
			OnParameterValueChange(p_valueEventArg);
			OnParameterValue_IDChangeEvent(new ParameterValue_IDChangeEventArgs(new ParameterValue_ID(m_parameterID, piEng.strEngValue, pi.nValue, new ParameterID(portNumber, pi.nLinkValue, m_parameterID.Type))));
		}

		/// <summary>
		/// Failed reads are ignored silently, with no message box.
		/// </summary>
		public void RefreshValue()
		{
            int internalValue;
			if (0 == apiForm.DeviceAccessObj.GetParameterValue(m_parameterID, out internalValue))
			{
				internal_SetCurrent_Drive_Value(internalValue);
			}
		}

		/// <summary>
		/// The engineering value of this parameter
		/// </summary>
		///  <returns>The parameter value represented as a string</returns>
		public string Value
		{
			get
			{
				return piEng.strEngValue;
			}
		}

		/// <summary>
		/// The SPARC internal value of this parameter
		/// </summary>
		/// <returns>The parameter value represented as an integer</returns>
		public int InternalValue
		{
			get
			{
				return pi.nValue;
			}
		}

		/// <summary>
		/// The source address to which this parameter is linked.
		/// If the LinkValue is nonzero, this parameter is in local
		/// override mode.
		/// </summary>
		/// <returns>The source address to which this parameter is hooked
		/// </returns>
		public int LinkValue
		{
			get
			{
				return pi.nLinkValue;
			}
		}

		/// <summary>
		/// Set the source address to which this parameter is linked.
		/// </summary>
		/// <param name="nSource">The address of the parameter to which
		/// to link this parameter</param>
		public bool SetLinkValue(int nSource)
		{
            if (nSource == pi.nLinkValue)
			{
				// if link address not changing for whatever reason, cp events does not get attached.
				return true;
			}

			CachedParameter cp;
			// Legality is checked before any write. In deferred mode an illegal link is still
			// stored locally but not hooked to a source. In immediate-commit mode a refused or
			// failed link returns before the old source is unhooked, so the old link keeps working.
			bool bIsLinkLegal = apiForm.IsParameterLinkLegal(nSource, m_parameterID) == RADrvAPIForm.LinkLegalReasons.IsValid;

			if (apiForm.IsImmediateCommit)
			{
				if (!bIsLinkLegal)
				{
					return false;
				}
				var l_WriteResult = apiForm.WriteLinkSourceToParameter(nSource, m_parameterID);
				if (l_WriteResult.HasAnyErrors)
				{
					return false;
				}
			}
			// Non-short-circuit & : both sides are always evaluated. This only unhooks the old
			// source if it was hooked as legal.
			if (pi.nLinkValue != 0 & m_bIsLinkLegal)
			{
                cp = apiForm.GetCachedParameter(new ParameterID(m_parameterID.Port, pi.nLinkValue, m_parameterID.Type));
				if (cp == null)
				{
					// this probably happens at initialization.
					return false;
				}
				cp.ParameterValueChangeEvent -= cp_ParameterValueChangeEvent;
			}
			m_bIsLinkLegal = bIsLinkLegal;

			// Link 0 means not linked. The value then stays as it is, with no source to copy from.
			pi.nLinkValue = nSource;
			if ((nSource != 0) && m_bIsLinkLegal)
			{
                cp = apiForm.GetCachedParameter(new ParameterID(m_parameterID.Port, nSource, m_parameterID.Type));
				if (cp == null)
				{
					// this probably happens at initialization.
					return false;
				}
				cp.ParameterValueChangeEvent += cp_ParameterValueChangeEvent;

				// get the current value from the cached parameter
				pi.nValue = cp.pi.nValue;
                string sEngValue;
                if (apiForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, pi.nValue, out sEngValue) == 0)
				{
					piEng.strEngValue = sEngValue;
				}
				else
				{
					piEng.strEngValue = pi.nValue.ToString();
				}
			}
			if (apiForm.IsImmediateCommit)
			{
				driveLinkValue = LinkValue;
			}

			OnParameterValueChange(new ParameterValueEventArgs(piEng.strEngValue, pi.nValue, parameterNumber, portNumber));
			OnParameterValue_IDChangeEvent(new ParameterValue_IDChangeEventArgs(new ParameterValue_ID(m_parameterID, piEng.strEngValue, pi.nValue, new ParameterID(portNumber, pi.nLinkValue, m_parameterID.Type))));
			return true;
		}

		private void cp_ParameterValueChangeEvent(object sender, ParameterValueEventArgs e)
		{
			// Filters on port and source number, because the handler stays attached while the link
			// may have moved.
			if (e.Port == portNumber && e.Parameter == pi.nLinkValue)
			{
				pi.nValue = e.InternalValue;
                string sEngValue;
                if (apiForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, pi.nValue, out sEngValue) == 0)
				{
					piEng.strEngValue = sEngValue;
				}
				else
				{
					piEng.strEngValue = pi.nValue.ToString();
				}
				OnParameterValueChange(new ParameterValueEventArgs(piEng.strEngValue, pi.nValue, parameterNumber, portNumber));
				OnParameterValue_IDChangeEvent(new ParameterValue_IDChangeEventArgs(new ParameterValue_ID(m_parameterID, piEng.strEngValue, pi.nValue, new ParameterID(portNumber, pi.nLinkValue, m_parameterID.Type))));
			}
		}

		/// <summary>
		/// Clearing the link first makes SetLinkValue see a change and attach the source's events
		/// for the stored link.
		/// </summary>
		private void UpdateLink()
		{
			int currentVal = pi.nLinkValue;
			pi.nLinkValue = 0;
			SetLinkValue(currentVal);
		}

		/// <summary>
		/// Returns the descriptor attributes record for to the caller.  This function
		/// returns the entire parameter descriptor attributes record at once.
		/// </summary>
		/// <param name="attributes">the descriptor attributes structure</param>
		/// <returns>always returns 0</returns>
		public int GetDescriptorAttributes(out structParameterDescriptorAttributes attributes)
		{
			attributes = pi.descriptorAttributes;
			return 0;
		}

        /// <summary>
        /// Gets the descriptor attributes object associated with this parameter.
        /// </summary>
        /// <returns>the descriptor attributes structure</returns>
        public structParameterDescriptorAttributes DescriptorAttributes
        {
            get
            {
                return pi.descriptorAttributes;
            }
        }

        public ExtendedDescriptorAttributes ExtendedDescriptorAttributes
        {
            get
            {
                return pi.extendedDescriptorAttributes;
            }
        }

		/// <summary>
		/// target value as it will be after writeall
		/// </summary>
		public string DriveEngineeringValue
		{
			get
			{
				return driveEngineeringValue;
			}
			// The string is stored even when conversion fails. driveInternalValue then keeps its
			// old value and the two disagree.
			set
			{
				driveEngineeringValue = value;
				int l_InternalValue;
                if (0 > apiForm.DeviceAccessObj.ConvertParameterEngineerValueStringToInternal(m_parameterID, driveEngineeringValue, out l_InternalValue))
				{
					if (apiForm.DeviceAccessObj.LastError.Length > 0)
					{
						MessageBox.Show(apiForm.DeviceAccessObj.LastError, WizardControlsResource.Error);
					}
					return ;
				}
				driveInternalValue = l_InternalValue;
				if (apiForm != null)
				{
					apiForm.CacheParamUpdate(this);
				}
			}
		}
		public string OriginalEngineeringValue
		{
			get
			{
				return originalEngineeringValue;
			}
		}
		public int OriginalInternalValue
		{
			get
			{
				return originalInternalValue;
			}
		}
		public int OriginalLinkValue
		{
			get
			{
				return originalLinkValue;
			}
		}
		public int DriveLinkValue
		{
			get
			{
				return driveLinkValue;
			}
			// Writing the same value does not reset the flag. Once set, it is never cleared here.
			set
			{
				if (value != driveLinkValue)
				{
					linkValueWasWritten = true;
				}
				driveLinkValue = value;
			}
		}
		public bool LinkValueWasWritten
		{
			get
			{
				return linkValueWasWritten;
			}
		}
		public int DriveInternalValue
		{
			get
			{
				return driveInternalValue;
			}
			// As with DriveEngineeringValue, a failed conversion leaves the engineering string
			// stale.
			set
			{
				driveInternalValue = value;
				string l_EngineeringValue;
                if (0 > apiForm.DeviceAccessObj.ConvertParameterInternalValueToEngineer(m_parameterID, driveInternalValue, out l_EngineeringValue))
				{
					if (apiForm.DeviceAccessObj.LastError.Length > 0)
					{
						MessageBox.Show(apiForm.DeviceAccessObj.LastError, WizardControlsResource.Error);
					}
					return ;
				}
				driveEngineeringValue = l_EngineeringValue;
				if (apiForm != null)
				{
					apiForm.CacheParamUpdate(this);
				}
			}
		}
		private delegate void del_UpdateLink();
		private del_UpdateLink m_del_UpdateLink;
		private bool linkValueWasWritten = false;
	}
}
