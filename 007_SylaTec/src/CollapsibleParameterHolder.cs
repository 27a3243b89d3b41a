/*
 * Shows a hosted collapsible control's display string in a read-only text box and, when expanded,
 * shows that control inside a group box with Apply and Cancel buttons. Assigning
 * CollapsibleControl moves the hosted control into the group box and hooks its events. Clicking
 * the text box or the expand button switches between the shrunk and expanded sizes, and collapsing
 * applies the edits. Validity errors go to the error provider of the enclosing RADrvAPIForm, which
 * SDKForm finds by walking the parent chain and then caches. WriteToParameter and both change
 * lists always return empty results.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Collections;

namespace SylaTec
{
	public partial class CollapsibleParameterHolder :IParameterControl
	{
		
		/// <summary>
		/// Backing field for KeepFocusWhenInvalid; no code here reads it apart from that property.
		/// </summary>
		protected bool keepFocusWhenInvalid;

		public CollapsibleParameterHolder()
			: base()
		{

			//This call is required by the Windows Form Designer.
			InitializeComponent();

			// Called once directly so the text box colour matches the starting Enabled state
			// before any change event fires.
			CollapsibleParameterHolder_EnabledChanged(this, new EventArgs());
			this.EnabledChanged +=new EventHandler(CollapsibleParameterHolder_EnabledChanged);


		}


		/// <summary>
		/// Uses the Window colour while enabled so the read-only text box looks editable, and the
		/// Control colour while disabled; ShrinkSize makes the same choice again.
		/// </summary>
		void CollapsibleParameterHolder_EnabledChanged(object sender, EventArgs e)
		{
			if (this.Enabled)
			{
				textBox1.BackColor = System.Drawing.SystemColors.Window;
			}
			else
			{
				textBox1.BackColor = System.Drawing.SystemColors.Control;
			}
		}

		private ICollapsibleControl m_CollapsibleControl;

		public ICollapsibleControl CollapsibleControl
		{
			get
			{
				return m_CollapsibleControl;
			}
			set
			{

				// Detaches the current control from the group box and its events before a new one
				// is stored and attached by Initialize.
				if (m_CollapsibleControl != null)
				{
					Uninitialize();
				}

				if (value!=null)
				{
					m_CollapsibleControl = value;
					Initialize();
				}
			}

		}


		[System.ComponentModel.Description("When true prevents the ParameterTextBox from loosing focus if its value is invalid for the parameter it represents.")]
		public bool KeepFocusWhenInvalid
		{
			get { return keepFocusWhenInvalid; }
			set { keepFocusWhenInvalid = value; }
		}

		public WriteResult WriteToParameter()
		{
			WriteResult result = new WriteResult();
			//Returns empty result since no params are directly linked
			return result;
		}

		private string m_AuxError;
		private string m_Error="";
		/// <summary>
		/// True while the group box is shown; IsValid treats the holder as valid in this state.
		/// </summary>
		private bool m_bIsexpanded;
		/// <summary>
		/// Caches filled by the SDKForm and WizardPage getters when they walk the parent chain.
		/// </summary>
		protected RADrvAPIForm apiForm;
		protected WizardPage wizardPage;

		/// <summary>
		/// Returns true when no control is hosted or while expanded; otherwise returns the hosted
		/// control's own IsValid. With a form present, a collapsed invalid control has its error
		/// text copied onto this holder, and in every other case the holder's error is cleared.
		/// </summary>
		public bool IsValid()
		{
			bool retVal = true;
			if (m_CollapsibleControl == null)
				return retVal;
			if (SDKForm == null)
				return m_bIsexpanded || ((IParameterControl)m_CollapsibleControl).IsValid();
			if (!m_bIsexpanded)
			{
				retVal = ((IParameterControl)m_CollapsibleControl).IsValid();
				if (!retVal)
				{
					SDKForm.WizardErrorProvider.SetError(this, SDKForm.WizardErrorProvider.GetError((Control)m_CollapsibleControl));
				}
				else
				{
					SDKForm.WizardErrorProvider.SetError(this, "");
				}

			}
			else
			{
				SDKForm.WizardErrorProvider.SetError(this, "");
			}
			return retVal;
		}

		/// <summary>
		/// Re-runs Initialize so the text box picks up the hosted control's current display string.
		/// </summary>
		public virtual void DeviceContextSet()
		{
            if (m_CollapsibleControl != null)
			{
				Initialize();
			}

		}

		public ArrayList GetPendingChanges()
		{
			ArrayList pending = new ArrayList();
			return pending;
		}

		public ArrayList GetAppliedChanges()
		{
			ArrayList applied = new ArrayList();
			return applied;
		}

		public List<ParameterID> GetUsedParameterIDs()
		{
			List<ParameterID> ids = new List<ParameterID>();
            if (m_CollapsibleControl != null)
            {
                // The cast throws InvalidCastException if the hosted control does not implement
                // IParameterControl.
                return ((IParameterControl)m_CollapsibleControl).GetUsedParameterIDs();
            }
			return ids;
		}

		[Description("extra error for this control")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string AuxiliaryError
		{
			set
			{
				// A null value is stored as empty. A non-empty auxiliary error takes precedence on
				// the error provider; otherwise the holder shows m_Error.
				if (value == null)
					m_AuxError = "";
				else
					m_AuxError = value;
				if (SDKForm != null && SDKForm.WizardErrorProvider != null)
				{
					if (!String.IsNullOrEmpty(m_AuxError))
					{
						SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
					}
					else
						SDKForm.WizardErrorProvider.SetError(this, m_Error);
				}
			}

			get { return m_AuxError; }
		}

		/// <summary>
		/// Returns false when nothing is hosted. A hosted Control is placed at (5, 8) inside the
		/// group box. Both event subscriptions happen only when the control also implements
		/// ILinkedControl.
		/// </summary>
		public bool Initialize()
		{

			if (m_CollapsibleControl == null)
				return false;

		    Control c = null;

			if (m_CollapsibleControl is Control)
			{
				GroupBox1.Controls.Add((Control)m_CollapsibleControl);
				c = (Control)m_CollapsibleControl;
				c.Location =new Point(5, 8);

			}


			ILinkedControl  i = null;
			if (m_CollapsibleControl is ILinkedControl)
			{
				i = (ILinkedControl)m_CollapsibleControl;
				i.ParameterLinkChangeEvent += new ParameterLinkEventHandler(iLinkedControl_ParameterLinkChangeEvent);
				m_CollapsibleControl.DisplayStringChanged += new EventHandler(m_CollapsibleControl_DisplayStringChanged);
			}

			textBox1.Text = m_CollapsibleControl.DisplayString;

			return true;
		}

		/// <summary>
		/// A display-string change only refreshes the tool tip; the text box text is refreshed by
		/// the parameter link handler below.
		/// </summary>
		void m_CollapsibleControl_DisplayStringChanged(object sender, EventArgs e)
		{
			UpdateToolTip();
		}

		/// <summary>
		/// On a link change, refreshes the shown text, then the Apply button state, then the error
		/// indicator.
		/// </summary>
		void iLinkedControl_ParameterLinkChangeEvent(object sender, ParameterLinkEventArgs e)
		{
			textBox1.Text = m_CollapsibleControl.DisplayString;
            UpdateApply();
            IsValid();
		}

        /// <summary>
        /// The Apply button is enabled exactly when the hosted control reports itself valid.
        /// </summary>
        protected void UpdateApply()
        {
            if (((IParameterControl)m_CollapsibleControl).IsValid())
            {
                ButtonApply.Enabled = true;
            }
            else
            {
                ButtonApply.Enabled = false;
            }
        }

        

		/// <summary>
		/// Undoes Initialize: removes the control from the group box and unhooks both handlers.
		/// </summary>
		private void Uninitialize()
		{
			if (m_CollapsibleControl is Control)
			{
				GroupBox1.Controls.Remove((Control)m_CollapsibleControl);
			}
			if (m_CollapsibleControl != null && m_CollapsibleControl is ILinkedControl)
			{
				((ILinkedControl)m_CollapsibleControl).ParameterLinkChangeEvent -= new ParameterLinkEventHandler(iLinkedControl_ParameterLinkChangeEvent);
                m_CollapsibleControl.DisplayStringChanged -= new EventHandler(m_CollapsibleControl_DisplayStringChanged);
			}
		}

		[Browsable(false)]
		public RADrvAPIForm SDKForm
		{
			get
			{
                // Walks up the parent chain and caches the result. A WizardPage supplies its
                // Wizard; a RADrvAPIForm found first is used directly. Before the control is
                // parented this returns null and searches again on the next call.
                if (apiForm == null)
                {
                    apiForm = null;
                    wizardPage = null;

                    Control parentControl = this.Parent;

                    while (parentControl != null)
                    {
                        if (parentControl is WizardPage)
                        {
                            wizardPage = (WizardPage)parentControl;
                            apiForm = wizardPage.Wizard;
                            break;
                        }
                        else if (parentControl is RADrvAPIForm)
                        {
                            apiForm = parentControl as RADrvAPIForm;
                            break;
                        }

                        parentControl = parentControl.Parent;


                    }
                }

                return apiForm;
			}
		}


        [Browsable(false)]
        public WizardPage WizardPage
        {
            get
            {
                // Same walk as SDKForm, but it caches on wizardPage. If a RADrvAPIForm is reached
                // before any WizardPage, this returns null and walks the chain again on the next
                // call.
                if (wizardPage == null)
                {
                    apiForm = null;
                    wizardPage = null;

                    Control parentControl = this.Parent;

                    while (parentControl != null)
                    {
                        if (parentControl is WizardPage)
                        {
                            wizardPage = (WizardPage)parentControl;
                            apiForm = wizardPage.Wizard;
                            break;
                        }
                        else if (parentControl is RADrvAPIForm)
                        {
                            apiForm = parentControl as RADrvAPIForm;
                            break;
                        }

                        parentControl = parentControl.Parent;


                    }
                }

                return wizardPage;
            }
        }


		/// <summary>
		/// Does nothing without a form or tool tip. Otherwise the tip is the hosted control's
		/// ToolTip, a newline, then the click-to-edit resource text, set on both the text box and
		/// the expand button.
		/// </summary>
		private void UpdateToolTip()
		{
			if (SDKForm == null || SDKForm.WizardToolTip == null)
				return;
			string ToolTip ="";
			if (m_CollapsibleControl != null)
			{
				ToolTip = m_CollapsibleControl.ToolTip + Environment.NewLine + My.Resources.WizardControlsResource.ClickToEdit;
			}
			SDKForm.WizardToolTip.SetToolTip(this.textBox1, ToolTip);
			SDKForm.WizardToolTip.SetToolTip(this.ButtonExpand, ToolTip);
		}

		void ButtonExpand_Click(object sender, EventArgs e)
		{
			// Collapsing through this button commits the edits just as Apply does.
			if (m_bIsexpanded)
			{
				//user has clicked the collapse button
				m_CollapsibleControl.ApplyChanges();

				ShrinkSize();
				m_CollapsibleControl.SetApplyCancelMode(false);

			}
			else
			{
				//user has clicked the expand
                //first make the tool visible
				m_CollapsibleControl.SetApplyCancelMode(true);
                //expand
				ExpandSize();

			}
		}

		void ButtonApply_Click(object sender, EventArgs e)
		{
			m_CollapsibleControl.ApplyChanges();
			ShrinkSize();
			m_CollapsibleControl.SetApplyCancelMode(false);
		}

		/// <summary>
		/// Reverts the hosted control's edits, then collapses the same way Apply does.
		/// </summary>
		void ButtonCancel_Click(object sender, EventArgs e)
		{
			m_CollapsibleControl.CancelChanges();
			ShrinkSize();
			m_CollapsibleControl.SetApplyCancelMode(false);
		}

		private void ShrinkSize()
		{
			GroupBox1.Visible = false;



			if (this.Enabled)
			{
				textBox1.BackColor = System.Drawing.SystemColors.Window;
			}
			else
			{
				textBox1.BackColor = System.Drawing.SystemColors.Control;
			}

			textBox1.ForeColor = System.Drawing.SystemColors.ControlText;
			// Cuts the holder down to the expand button's bottom-right corner, hiding the group
			// box. For example, a button at (200, 0) sized 20x20 gives a 220x20 holder.
			this.Size = (Size)ButtonExpand.Location + ButtonExpand.Size;
			// Cleared before IsValid runs so the collapsed rules apply and the hosted control's
			// error is shown on the holder again.
			m_bIsexpanded = false;
			if (SDKForm != null && SDKForm.WizardToolTip != null && m_CollapsibleControl is Control)
			{
				SDKForm.WizardToolTip.Hide(m_CollapsibleControl as Control);
			}
            IsValid();
		}

		private void ExpandSize()
		{
			GroupBox1.Visible = true;
			GroupBox1.BringToFront();

			textBox1.BackColor = System.Drawing.SystemColors.ActiveCaption;
			textBox1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;

			// Raises the enlarged holder above sibling controls it now overlaps.
			this.BringToFront();
			// Grows the holder to the group box's bottom-right corner so the whole box is visible.
			this.Size = (Size)GroupBox1.Location + GroupBox1.Size;
			((Control) m_CollapsibleControl).Select();
            UpdateApply();
			// Set before IsValid so the holder's error is cleared while the hosted control is open
			// for editing.
			m_bIsexpanded = true;
            IsValid();
		}

		protected override void OnEnabledChanged(EventArgs e)
		{
			// The base call raises EnabledChanged, which recolours the text box; validity is then
			// checked again.
			base.OnEnabledChanged(e);
			IsValid();
		}

		#region IParameterControl Members

		/// <summary>
		/// Explicit interface member that forwards to Control.Focus.
		/// </summary>
		bool IParameterControl.Focus()
		{
			return this.Focus();
		}

		#endregion
	}
}
