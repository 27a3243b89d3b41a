/*
 * Binds a check box to one bit of a cached drive parameter. Initialize reads the bit, sets the
 * tool tip and subscribes once to the parameter's change event, and Uninitialize removes that
 * subscription. Changing the parameter's number or port goes through Rebind, which uninitializes
 * and initializes again after the page has loaded. A user click goes through OnCheckedChanged into
 * the cached value, and WriteToParameter sends the bit to the device. IsLegal and SetError feed
 * the form's error provider, and a non-empty auxiliary error shows in place of the control's own.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using ZenmeTro;

namespace SylaTec
{
    /// <summary>
    /// A check box bound to one bit of a parameter, like ParameterRadioButton: checking stores the bit into the
    /// cached parameter, WriteToParameter writes it to the device.
    /// </summary>
    [DefaultProperty("ParameterID")]
    public class ParameterCheckBox : CheckBox, IParameterControl
    {
        protected ParameterID m_parameterID = new ParameterID();
        /// <summary>
        /// Zero-based bit index stored as uint, so a negative BitNumber becomes a large value that
        /// HasParameter rejects; for example, -1 becomes 4294967295, which is above 31.
        /// </summary>
        protected uint bitNumber = 0;
        protected bool keepFocusWhenInvalid = false;
        /// <summary>
        /// Set once a write succeeds, either through WriteToParameter or through an immediate
        /// commit; GetAppliedChanges reports changes only after that.
        /// </summary>
        protected bool bHasWrittenValue = false;
        /// <summary>
        /// Makes Initialize return early until Uninitialize clears it.
        /// </summary>
        protected bool bIsInitialized = false;
        protected RADrvAPIForm apiForm;
        protected WizardPage wizardPage;
        private string m_AuxError = "";
        private string m_Error = "";
        /// <summary>
        /// Tracks the event subscription, so the handler is added at most once and removed only if
        /// it was added.
        /// </summary>
        private bool m_bDoesGetUpdates;

        [Browsable(false), DefaultValue(0)]
        public int ParameterNumber
        {
            get { return m_parameterID.Number; }
            // Only a real change rebinds, so assigning the same number again leaves the
            // subscription alone.
            set { if (value != m_parameterID.Number) Rebind(new ParameterID(m_parameterID.Port, value, m_parameterID.Type)); }
        }

        [Browsable(false), DefaultValue(0)]
        public int PortNumber
        {
            get { return m_parameterID.Port; }
            set { if (value != m_parameterID.Port) Rebind(new ParameterID(value, m_parameterID.Number, m_parameterID.Type)); }
        }

        [Description("The parameter that this ParameterCheckBox is for.")]
        public ParameterID ParameterID
        {
            get { return m_parameterID; }
            set { if (!m_parameterID.Equals(value)) Rebind(value); }
        }

        [Description("The (zero based) parameter bit number this ParameterCheckBox is for."), DefaultValue(0)]
        public int BitNumber
        {
            get { return (int)bitNumber; }
            // Re-runs Initialize only after the page has loaded; before that, only the field
            // changes.
            set { bitNumber = (uint)value; if (wizardPage != null && wizardPage.WizardPageLoaded) Initialize(); }
        }

        [Description("When true prevents the ParameterCheckBox from loosing focus if its value is invalid for the parameter it represents.")]
        public bool KeepFocusWhenInvalid
        {
            get { return keepFocusWhenInvalid; }
            set { keepFocusWhenInvalid = value; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string AuxiliaryError
        {
            get { return m_AuxError; }
            set { m_AuxError = value ?? ""; ShowError(); }
        }

        [Browsable(false)]
        public RADrvAPIForm SDKForm
        {
            get
            {
                // Both out values are filled by the lookup, and it is retried on each access while
                // the form is still null.
                if (apiForm == null)
                    RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
                return apiForm;
            }
        }

        private bool HasParameter
        {
            // Accepts a parameter number of 1 or more, a bit that fits in 32 bits (0 to 31), and a
            // port from 0 up to PortCount minus 1.
            get { return SDKForm != null && SDKForm.DeviceAccessObj != null && m_parameterID.Number >= 1 && bitNumber <= 31
                    && m_parameterID.Port >= 0 && m_parameterID.Port < DeviceAccess.PortCount; }
        }

        private void Rebind(ParameterID id)
        {
            // Runs with the old ID so the handler is detached from the old cached parameter before
            // the ID is switched.
            Uninitialize();
            m_parameterID = id;
            if (wizardPage != null && wizardPage.WizardPageLoaded)
                Initialize();
        }

        public bool Initialize()
        {
            if (DesignMode || SDKForm == null)
                return false;
            if (bIsInitialized)
                return true;
            // Port -1 stands for the form's current port; the resolved port is stored, so later
            // lookups use it.
            if (m_parameterID.Port == -1)
                m_parameterID = new ParameterID(SDKForm.PortNumber, m_parameterID.Number, m_parameterID.Type);
            CachedParameter cp = HasParameter ? SDKForm.GetCachedParameter(m_parameterID) : null;
            if (cp == null)
            {
                // Called for its side effect of showing the illegal-state error when no cached
                // parameter exists.
                IsLegal();
                return false;
            }
            // The value is cast to uint so bit 31 can be tested on negative values.
            Checked = SDKForm.IsBitSet((uint)cp.pi.nValue, bitNumber);
            if (SDKForm.WizardToolTip != null)
            {
                string bitText;
                SDKForm.DeviceAccessObj.GetEnumText(m_parameterID, (int)bitNumber, out bitText);
                // The prefix is added only when ShowParameterNumberInTips is set: the ID, the list
                // separator, the bit text and a line break.
                string tip = SDKForm.ShowParameterNumberInTips ? m_parameterID + System.Globalization.CultureInfo.CurrentUICulture.TextInfo.ListSeparator
                    + " " + String.Format(My.Resources.WizardControlsResource.bit_x, bitNumber) + Environment.NewLine : "";
                SDKForm.WizardToolTip.SetToolTip(this, tip + String.Format(My.Resources.WizardControlsResource.ckbx_tip, cp.pi.strName.Trim(), bitText));
            }
            if (!m_bDoesGetUpdates)
            {
                cp.ParameterValue_IDChangeEvent += cp_ParameterValue_IDChangeEvent;
                m_bDoesGetUpdates = true;
            }
            bIsInitialized = true;
            return true;
        }

        protected void Uninitialize()
        {
            // Returns without clearing bIsInitialized when the ID is incomplete.
            if (DesignMode || !HasParameter)
                return;
            CachedParameter cp = SDKForm.GetExistingCachedParameter(m_parameterID);
            if (cp != null && m_bDoesGetUpdates)
            {
                cp.ParameterValue_IDChangeEvent -= cp_ParameterValue_IDChangeEvent;
                m_bDoesGetUpdates = false;
            }
            bIsInitialized = false;
        }

        public WriteResult WriteToParameter()
        {
            WriteResult res = new WriteResult();
            // A disabled box writes nothing and returns a default result.
            if (!Enabled)
                return res;
            // Reports a minor error without contacting the device when the ID is incomplete or the
            // bit state is illegal.
            if (!HasParameter || !IsLegal())
            {
                res.ResultType = WriteResult.WriteResultType.AtLeastOneMinorError;
                return res;
            }
            res = SDKForm.WriteBitValueToParameter(Checked, bitNumber, m_parameterID);
            if (res.HasAnyErrors)
            {
                // Chooses the diagnostic, virtual or plain message in that order; its arguments
                // are the bit value as 0 or 1, the bit and the parameter number.
                SetError(String.Format(m_parameterID.Diagnostic ? My.Resources.WizardControlsResource.write_bit_error_AsDiag :
                    m_parameterID.Virtual ? My.Resources.WizardControlsResource.write_bit_error_AsVirt : My.Resources.WizardControlsResource.write_bit_error,
                    Checked ? 1 : 0, bitNumber, m_parameterID.Number));
                // Lets the caller find and focus the control that failed.
                res.ControlWithError = this;
            }
            if (res.HasAnySuccessfulWrites)
                bHasWrittenValue = true;
            return res;
        }

        public bool IsValid()
        {
            // An enabled box with no parameter number is invalid and no error text is set for it;
            // a disabled box clears its error and counts as valid.
            if (Enabled && m_parameterID.Number < 1)
                return false;
            if (SDKForm == null)
                return false;
            if (!Enabled)
            {
                SetError("");
                return true;
            }
            return IsLegal();
        }

        public virtual void DeviceContextSet()
        {
            if (m_parameterID.Number > 0)
                Initialize();
        }

        public ArrayList GetPendingChanges()
        {
            // Returns an empty list when the box is disabled, unbound or has no form; otherwise it
            // asks for the change that this bit's state would make.
            if (!Enabled || m_parameterID.Number < 1 || SDKForm == null)
                return new ArrayList();
            return SDKForm.GetPendingChangesForParameterBit(m_parameterID, (int)bitNumber, Checked ? 1 : 0);
        }

        public ArrayList GetAppliedChanges()
        {
            return bHasWrittenValue ? SDKForm.GetAppliedChangesForParameter(m_parameterID) : new ArrayList();
        }

        public List<ParameterID> GetUsedParameterIDs()
        {
            List<ParameterID> ids = new List<ParameterID>();
            // The list holds at most one ID, and is empty when the ID is not valid.
            if (m_parameterID.IsValid)
                ids.Add(m_parameterID);
            return ids;
        }

        bool IParameterControl.Focus()
        {
            return Focus();
        }

        protected virtual bool IsLegal()
        {
            CachedParameter cp = HasParameter ? SDKForm.GetCachedParameter(m_parameterID) : null;
            // A missing cached parameter is reported the same way as an illegal bit state.
            if (cp == null || !SDKForm.IsParameterBitStateLegal(Checked, bitNumber, m_parameterID))
            {
                SetError(String.Format(m_parameterID.Diagnostic ? My.Resources.WizardControlsResource.illegal_bit_state_AsDiag :
                    m_parameterID.Virtual ? My.Resources.WizardControlsResource.illegal_bit_state_AsVirt : My.Resources.WizardControlsResource.illegal_bit_state,
                    Checked, m_parameterID.Number, bitNumber));
                return false;
            }
            SetError("");
            return true;
        }

        private void SetError(string error)
        {
            m_Error = error ?? "";
            ShowError();
        }

        private void ShowError()
        {
            if (SDKForm != null && SDKForm.WizardErrorProvider != null)
                SDKForm.WizardErrorProvider.SetError(this, String.IsNullOrEmpty(m_AuxError) ? m_Error : m_AuxError);
        }

        private void cp_ParameterValue_IDChangeEvent(object sender, ParameterValue_IDChangeEventArgs e)
        {
            // Assigns only on a real change; the assignment then runs OnCheckedChanged, which
            // stores the bit into the cached parameter again.
            bool state = SDKForm.IsBitSet((uint)e.ParameterValue_ID.InternalValue, bitNumber);
            if (state != Checked)
            {
                Checked = state;
                IsValid();
            }
        }

        protected override void OnValidating(CancelEventArgs e)
        {
            // Focus is held only when the value is invalid and KeepFocusWhenInvalid is set.
            if (!IsValid() && KeepFocusWhenInvalid)
                e.Cancel = true;
            base.OnValidating(e);
        }

        /// <summary>Stores the bit into the cached parameter once the page has loaded, and marks the page dirty when it differs from the drive.</summary>
        protected override void OnCheckedChanged(EventArgs e)
        {
            base.OnCheckedChanged(e);
            // Skips the store in design mode, before the page or form has loaded, and while the
            // state is invalid.
            if (DesignMode || SDKForm == null || !((wizardPage != null && wizardPage.WizardPageLoaded) || SDKForm.IsLoaded) || !IsValid())
                return;
            CachedParameter cp = SDKForm.GetCachedParameter(m_parameterID);
            if (cp == null)
                return;
            // Builds the new word with this bit changed; for example, value 5 (binary 101) with
            // bit 1 checked becomes 7.
            uint value = Checked ? SDKForm.SetBit((uint)cp.pi.nValue, bitNumber) : SDKForm.ResetBit((uint)cp.pi.nValue, bitNumber);
            // The page is marked dirty only when the new word differs from the drive's value and
            // commits are not immediate.
            if ((int)value != cp.DriveInternalValue && wizardPage != null && !SDKForm.IsImmediateCommit)
                wizardPage.Dirty = true;
            bool ok = cp.SetInternalValue((int)value);
            if (SDKForm.IsImmediateCommit)
            {
                // On a failed immediate commit the box flips back, which runs this method again
                // with the old state.
                if (!ok)
                    Checked = !Checked;
                else
                    bHasWrittenValue = true;
            }
        }

        protected override void Dispose(bool disposing)
        {
            // The parameter event is detached only on explicit disposal.
            if (disposing)
                Uninitialize();
            base.Dispose(disposing);
        }
    }
}
