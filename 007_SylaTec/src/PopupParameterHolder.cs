/*
 * A user control that shows a collapsible control's display string in a read-only text box and
 * opens that control in a popup form beneath the holder. The text box or the "..." button toggles
 * the popup. The popup closes through Apply (apply changes), Cancel, a cancel request, losing
 * focus, or the holder's visibility or enabled state changing. The error provider and tooltip are
 * fetched lazily from the wizard form located by RADrvAPIForm.GetWizardAPIFormAndPage. While the
 * popup is hidden, the holder shows the collapsible control's error, and hovering starts a timer
 * that shows a tooltip after the wizard's initial delay.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Design.Behavior;

namespace SylaTec
{
	[Designer(typeof(PopupParamHolderDesigner))]
	public class PopupParameterHolder : System.Windows.Forms.UserControl, IParameterFormHolder
	{
		private PopupParameterForm m_PopupForm;
		private ICollapsibleControl m_CollapsibleControl;
		protected RADrvAPIForm apiForm;
		protected WizardPage wizardPage;

		/// <summary>
		/// The top-level control whose Move event is subscribed, kept so the handler can be removed
		/// when the parent changes.
		/// </summary>
		private System.Windows.Forms.Control m_OldTopParent = null;
		private TreeWizardErrorProvider m_ErrorProvider;
		/// <summary>
		/// Text built by UpdateToolTip and shown when the hover timer fires.
		/// </summary>
		private string m_tooltip = "";
		private ToolTipProgress m_ToolTipProgress;
		private DateTime m_LastTipDisplay;
		private System.Windows.Forms.Timer m_ToolTipTimer;
		private Point m_ToolTipLocation;

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		private System.Windows.Forms.TextBox textBox1;
		internal System.Windows.Forms.Button ButtonExpand;

		/// <summary>
		/// The popup and its button and focus handlers are wired before InitializeComponent. The
		/// timer's interval is set on each hover.
		/// </summary>
		public PopupParameterHolder()
		{
			m_PopupForm = new PopupParameterForm(this);
			m_PopupForm.Visible = false;
			m_PopupForm.ButtonApply.Click += new EventHandler(ButtonApply_Click);
			m_PopupForm.ButtonCancel.Click += new EventHandler(ButtonCancel_Click);
			m_PopupForm.Deactivate += new EventHandler(m_PopupForm_Deactivate);
			m_PopupForm.CancelRequested += new EventHandler(m_PopupForm_CancelRequested);
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
			m_ToolTipTimer = new Timer();
			m_ToolTipTimer.Tick += new EventHandler(m_ToolTipTimer_Tick);
		}
		private void m_PopupForm_Deactivate(object sender, EventArgs e) 
		{
			HandleFocusChange();
		}
		protected override void OnLeave(EventArgs e)
		{
			base.OnLeave(e);
			this.HandleFocusChange();
		}

		/// <summary>
		/// Acts only when the popup is open, neither the popup nor the holder has focus, and the
		/// cursor is outside the holder. A click on the holder's own text box or button is
		/// therefore left to ButtonExpand_Click. A valid control is applied; an invalid one is
		/// cancelled, unless KeepFocusWhenInvalid leaves the popup open.
		/// </summary>
		private void HandleFocusChange()
		{
			if (this.DesignMode)
			{
				return;
			}
			Point parentCoordinate = this.PointToClient(Cursor.Position);
			if (this.m_PopupForm.Visible)
			{
				if (((this.m_PopupForm.ContainsFocus == false &&
							this.ClientRectangle.Contains(parentCoordinate) == false)))
				{
					if (this.ContainsFocus == false)
					{
						if (this.CollapsibleControl.IsValid() == true)
						{
							this.ApplyAndHide();
						}
						else
						{
							if (this.CollapsibleControl.KeepFocusWhenInvalid) 
							{
								return;
							}
							this.CancelAndHide();
						}
					}
				}
			}
		}

		private void m_PopupForm_CancelRequested(object sender, EventArgs e) 
		{
			CancelAndHide();
		}

		/// <summary>
		/// Each display string change refreshes the text, the error mirror, the Apply button state
		/// and the tooltip text.
		/// </summary>
		private void CollapsibleControl_DisplayStringChanged(object sender, EventArgs e)
		{
			UpdateTextBoxText();
			UpdateError();
			UpdateApply();
			UpdateToolTip();
		}
		private void UpdateTextBoxText()
		{
			if (CollapsibleControl != null)
			{
				textBox1.Text = CollapsibleControl.DisplayString;
			}
			else
			{
				textBox1.Text = "";
			}
		}

		/// <summary>
		/// Only stores the text; nothing is shown until the hover timer ticks. The text is left
		/// unchanged when no wizard tooltip exists.
		/// </summary>
		private void UpdateToolTip()
		{
			if (SDKForm == null || SDKForm.WizardToolTip == null)
			{
				return;
			}
			string tip = "";
			if (CollapsibleControl != null)
			{
				tip = CollapsibleControl.ToolTip + Environment.NewLine + SylaTec.My.Resources.WizardControlsResource.ClickToEdit;
			}
			m_tooltip = tip;
		}

		private void ButtonCancel_Click(object sender, EventArgs e)
		{
			CancelAndHide();
		}

		private void ButtonApply_Click(object sender, EventArgs e)
		{
			ApplyAndHide();
		}

		/// <summary>
		/// Any change of the holder's visibility, shown or hidden, applies pending edits and closes
		/// the popup.
		/// </summary>
		protected override void OnVisibleChanged(EventArgs e)
		{
			base.OnVisibleChanged(e);
			ApplyAndHide();
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Control ParameterForm
		{
			get 
			{
				return m_PopupForm;
			}
		}
		/// <summary>
		/// The lookup is repeated on each get until it yields a form, then cached.
		/// </summary>
		[Browsable(false)]
		public RADrvAPIForm SDKForm
		{
			get
			{
				if (apiForm == null)
				{
					RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
				}
				return apiForm;
			}
		}
		
		public ICollapsibleControl CollapsibleControl
		{
			get
			{
				return m_CollapsibleControl;
			}
			// A non-null value must also be a Control, or ArgumentException is thrown. Null
			// empties the panel and detaches the old control. The panel is always cleared, and the
			// new control is placed at its origin. The DisplayStringChanged handler is moved so
			// that only the current control drives updates. UseRightPadding is copied only from
			// values implementing ICollapsibleControlSettings; otherwise the previous setting
			// stays.
			set
			{
				ICollapsibleControl collapsibleControl = value;
				Control c = value as Control;
				if (collapsibleControl == null || c == null)
				{
					if (value != null)
					{
						throw new ArgumentException();
					}
                }
                // ShowForm refuses to open while the panel is empty, so clearing it with a null
                // value also disables the popup.
                m_PopupForm.ControlPanel.Controls.Clear();
				if (c != null)
				{
					c.Location = new Point(0, 0);
					m_PopupForm.ControlPanel.Controls.Add(c);
				}
				if (m_CollapsibleControl != null)
				{
					m_CollapsibleControl.DisplayStringChanged -= CollapsibleControl_DisplayStringChanged;
				}
				m_CollapsibleControl = collapsibleControl;
				if (m_CollapsibleControl != null)
				{
					m_CollapsibleControl.DisplayStringChanged += CollapsibleControl_DisplayStringChanged;
				}
				if (value is ICollapsibleControlSettings)
				{
					ICollapsibleControlSettings settings = value as ICollapsibleControlSettings;
					if (settings.UseRightPadding)
					{
						m_PopupForm.UseRightPadding = true;
					}
					else
					{
						m_PopupForm.UseRightPadding = false;
					}
				}
				UpdateTextBoxText();
				UpdateError();
			}
		}
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
				// The timer is not in components, so it is disposed separately.
				if (m_ToolTipTimer != null)
				{
					m_ToolTipTimer.Dispose();
					m_ToolTipTimer = null;
				}
			}
			base.Dispose( disposing );

		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
        this.ButtonExpand = new System.Windows.Forms.Button();
        this.textBox1 = new System.Windows.Forms.TextBox();
        this.SuspendLayout();
        // 
        // ButtonExpand
        // 
        this.ButtonExpand.Location = new System.Drawing.Point(3, 25);
        this.ButtonExpand.Name = "ButtonExpand";
        this.ButtonExpand.Size = new System.Drawing.Size(24, 24);
        this.ButtonExpand.TabIndex = 2;
        this.ButtonExpand.Text = "...";
        this.ButtonExpand.UseVisualStyleBackColor = true;
        this.ButtonExpand.Click += new System.EventHandler(this.ButtonExpand_Click);
        this.ButtonExpand.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
        this.ButtonExpand.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
        this.ButtonExpand.MouseHover += new System.EventHandler(this.Control_MouseHover);
        // 
        // textBox1
        // 
        this.textBox1.BackColor = System.Drawing.SystemColors.Control;
        this.textBox1.Location = new System.Drawing.Point(0, 0);
        this.textBox1.Name = "textBox1";
        this.textBox1.ReadOnly = true;
        this.textBox1.Size = new System.Drawing.Size(453, 14);
        this.textBox1.TabIndex = 0;
        this.textBox1.TabStop = false;
        this.textBox1.WordWrap = false;
        this.textBox1.SizeChanged += new System.EventHandler(this.textBox1_SizeChanged);
        this.textBox1.Click += new System.EventHandler(this.ButtonExpand_Click);
        this.textBox1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
        this.textBox1.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
        this.textBox1.MouseHover += new System.EventHandler(this.Control_MouseHover);
        // 
        // PopupParameterHolder
        // 
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange;
        this.Controls.Add(this.textBox1);
        this.Controls.Add(this.ButtonExpand);
        this.Name = "PopupParameterHolder";
        this.Size = new System.Drawing.Size(453, 71);
        this.FontChanged += new System.EventHandler(this.PopupParameterHolder_FontChanged);
        this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Control_MouseDown);
        this.MouseLeave += new System.EventHandler(this.Control_MouseLeave);
        this.MouseHover += new System.EventHandler(this.Control_MouseHover);
        this.ResumeLayout(false);
        this.PerformLayout();
		}
		#endregion

		/// <summary>
		/// The holder's height follows the text box height.
		/// </summary>
		private void textBox1_SizeChanged(object sender, EventArgs e)
		{
			this.Height = textBox1.Height;
		}
		private void PopupParameterHolder_FontChanged(object sender, EventArgs e)
		{
			this.Height = textBox1.Height;
		}

		/// <summary>
		/// There are three color states: disabled (control colors), popup open (active caption
		/// colors) and popup closed (window colors).
		/// </summary>
		private void UpdateTextBoxColors()
		{
			if (!this.Enabled)
			{
				textBox1.BackColor = SystemColors.Control;
				textBox1.ForeColor = SystemColors.WindowText;
			}
			else if (m_PopupForm.Visible)
			{
				textBox1.BackColor = SystemColors.ActiveCaption;
				textBox1.ForeColor = SystemColors.ActiveCaptionText;
			}
			else
			{
				textBox1.BackColor = SystemColors.Window;
				textBox1.ForeColor = SystemColors.WindowText;
			}
		}
		/// <summary>
		/// Disabling hides the popup without applying or cancelling.
		/// </summary>
		protected override void OnEnabledChanged(System.EventArgs e)
		{
			base.OnEnabledChanged (e);
			if (this.Enabled == false)
			{
				HideForm();
			}
			m_PopupForm.Enabled = this.Enabled;
			UpdateTextBoxColors();
			UpdateError();

		}

		/// <summary>
		/// Moves the Move subscription to the new top-level window so an open popup follows it.
		/// </summary>
		protected override void OnParentChanged(EventArgs e)
		{
			base.OnParentChanged(e);
			if (m_OldTopParent != null)
			{
				m_OldTopParent.Move -= TopLevelControl_Move;
			}
			if (this.TopLevelControl != null)
			{
				this.TopLevelControl.Move += TopLevelControl_Move;
			}
			m_OldTopParent = this.TopLevelControl;
		}

		private void TopLevelControl_Move(object sender, EventArgs e)
		{
			if (m_PopupForm.Visible)
			{
				MovePopupForm();
			}
		}

		/// <summary>
		/// Positions the popup in screen coordinates, left-aligned under the holder. It shifts left
		/// if it would pass the screen's right edge, flips above the holder if it would pass the
		/// bottom, then clamps to the left and top edges. Example: holder at screen y=700, 20 high,
		/// popup 200 high, screen 768 high: below gives y=720 and bottom 920 &gt; 768, so y = 700 -
		/// 200 = 500.
		/// </summary>
		private void MovePopupForm()
		{
			Point destination = new Point(0, 
				this.Bounds.Height);
			
			destination = this.PointToScreen(destination);
			Point bottomRight = new Point(m_PopupForm.Bounds.Width, 
				this.Bounds.Height +
				m_PopupForm.Bounds.Height);
			bottomRight = this.PointToScreen(bottomRight);
			Rectangle fullExpanded = new Rectangle(destination.X,
				destination.Y,
				bottomRight.X - destination.X,
				bottomRight.Y - destination.Y);
			Rectangle screenSize = Screen.FromControl(this).Bounds;
			if (fullExpanded.Right > screenSize.Right)
			{
				// adjust to left.
				fullExpanded.X = screenSize.Right - fullExpanded.Width;
			}
			if (fullExpanded.Bottom > screenSize.Bottom)
			{
				Point topLeft = new Point(0, 0);
				topLeft = this.PointToScreen(topLeft);
				fullExpanded.Y = topLeft.Y - fullExpanded.Height;
			}
			if (fullExpanded.Left < screenSize.Left)
			{
				fullExpanded.X = screenSize.Left;
			}
			if (fullExpanded.Top < screenSize.Top)
			{
				fullExpanded.Y = screenSize.Top;
			}
			m_PopupForm.DesktopLocation = fullExpanded.Location;
		}
		private void ButtonExpand_Click(object sender, EventArgs e)
		{
			if (m_PopupForm.Visible)
			{
				this.ApplyAndHide();
			}
			else
			{
				this.ShowForm();
			}
		}
		/// <summary>
		/// The form is hidden (leaving apply/cancel mode) before the control cancels its changes;
		/// ApplyAndHide uses the same order.
		/// </summary>
		private void CancelAndHide()
		{
			HideForm();
			if (CollapsibleControl != null)
			{
				CollapsibleControl.CancelChanges();
			}
		}

		private void ApplyAndHide()
		{
			HideForm();
			if (CollapsibleControl != null)
			{
				

				CollapsibleControl.ApplyChanges();
			}

		}
		/// <summary>
		/// Hides the popup only; pending edits are neither applied nor cancelled.
		/// </summary>
		internal void HideForm()
		{
			SetSettingsForFormVisibleChange(false);
		}

		/// <summary>
		/// Positioned before becoming visible. The popup will not open when the holder is disabled
		/// or has no content.
		/// </summary>
		private void ShowForm()
		{
			if ((!this.Enabled) ||
				(m_PopupForm.ControlPanel.Controls.Count == 0))
			{
				HideForm();
				return;
			}
			MovePopupForm();
			UpdateApply();
			SetSettingsForFormVisibleChange( true);

		}
		/// <summary>
		/// Apply is enabled only when a control and an error provider exist and the provider
		/// reports no error text for the control.
		/// </summary>
		private void UpdateApply()
		{
			if ((CollapsibleControl != null) && 
				(ErrorProvider != null) &&
				(string.IsNullOrEmpty(ErrorProvider.GetError((Control)CollapsibleControl))))
			{
				this.m_PopupForm.ButtonApply.Enabled = true;
			}
			else
			{
				this.m_PopupForm.ButtonApply.Enabled = false;
			}

		}
		/// <summary>
		/// Visible is set first because UpdateTextBoxColors and UpdateError both read it.
		/// </summary>
		private void SetSettingsForFormVisibleChange(bool bVisible)
		{
			m_PopupForm.Visible = bVisible;
			if (CollapsibleControl != null)
			{
				CollapsibleControl.SetApplyCancelMode(bVisible);
			}

			UpdateTextBoxColors();

			
			UpdateError();
		}
		/// <summary>
		/// Cached once the wizard form supplies a provider; stays null until then.
		/// </summary>
		private TreeWizardErrorProvider ErrorProvider
		{
			get
			{
				if ((m_ErrorProvider == null) &&
					(SDKForm != null))
				{
					m_ErrorProvider = SDKForm.WizardErrorProvider;
				}
				return m_ErrorProvider;
			}
		}

		/// <summary>
		/// The control's error is mirrored onto the holder only while it is enabled and collapsed;
		/// otherwise the holder's error is cleared.
		/// </summary>
		private void UpdateError()
		{
			if (ErrorProvider == null)
			{
				return;
			}
			if ((CollapsibleControl != null) && 
				(this.Enabled) &&
				(this.m_PopupForm.Visible == false))
			{
				ErrorProvider.SetError(this, 
					ErrorProvider.GetError((Control)CollapsibleControl));
			}
			else
			{
				ErrorProvider.SetError(this, "");
			}
		}

		#region ToolTip handling
		enum ToolTipProgress {Unshown, Showing};
		/// <summary>
		/// The timer is one-shot. A mouse leave or mouse down before the tick resets the progress
		/// to Unshown, so nothing is shown.
		/// </summary>
		private void m_ToolTipTimer_Tick(object sender, EventArgs e)
		{
			m_ToolTipTimer.Stop();
			if (m_ToolTipProgress == ToolTipProgress.Showing)
			{
				SDKForm.WizardToolTip.Show(this.m_tooltip, 
					this, 
					m_ToolTipLocation, 
					SDKForm.WizardToolTip.AutoPopDelay);
			}
		}
		/// <summary>
		/// A Showing state expires after the sum of the delays, e.g. 5000 + 100 + 500 = 5600 ms, so
		/// a later hover can start a new tip.
		/// </summary>
		private void Control_MouseHover(object sender, EventArgs e)
		{
			if ((SDKForm != null) && (SDKForm.WizardToolTip != null))
			{
				if (m_ToolTipProgress == ToolTipProgress.Showing)
				{
					DateTime current = DateTime.UtcNow;
					double delta = (current - m_LastTipDisplay).TotalMilliseconds;
					if (delta > (SDKForm.WizardToolTip.AutoPopDelay +
						SDKForm.WizardToolTip.ReshowDelay +
						SDKForm.WizardToolTip.InitialDelay))
					{
						m_ToolTipProgress = ToolTipProgress.Unshown;
					}
				}

				if (m_ToolTipProgress == ToolTipProgress.Unshown)
				{
					m_ToolTipTimer.Interval = SDKForm.WizardToolTip.InitialDelay;
					m_ToolTipLocation = this.PointToClient(Cursor.Position);
					// Places the tip 10 pixels below the cursor.
					m_ToolTipLocation.Y += 10;
					m_ToolTipProgress = ToolTipProgress.Showing;
					m_LastTipDisplay = System.DateTime.UtcNow;
					m_ToolTipTimer.Start();
				}
			}
		}
		/// <summary>
		/// Moving from the text box onto the button keeps the tip. Leaving the text box above or
		/// below while left of the button, or leaving the holder's client area, hides it.
		/// </summary>
		private void Control_MouseLeave(object sender, EventArgs e)
		{
			// if we're in one of our controls, but not 
			// over the button, then we've left the whole inside area.

			bool bLeaveInsideArea = false;
			Point curPos = this.PointToClient(Cursor.Position);
			if (object.ReferenceEquals(sender, textBox1))
			{
				Point ComboPos = textBox1.PointToClient(Cursor.Position);
				if (curPos.X < ButtonExpand.Left)
				{
					if ((ComboPos.Y <= 0) ||
						(ComboPos.Y >= textBox1.ClientRectangle.Height))
					{
						// left Combobox's area but not the button.
						bLeaveInsideArea = true;
					}
				}
			}
			if ((curPos.X <= this.ClientRectangle.Left) ||
				(curPos.X >= this.ClientRectangle.Right ) ||
				(curPos.Y <=  this.ClientRectangle.Top) ||
				(curPos.Y >= this.ClientRectangle.Bottom))
			{
				bLeaveInsideArea = true;
			}
			if (bLeaveInsideArea)
			{
				HideToolTip();
			}
		}
		private void Control_MouseDown(object sender, MouseEventArgs e)
		{
			HideToolTip();
		}
		/// <summary>
		/// Resetting the progress also makes a pending timer tick do nothing.
		/// </summary>
		private void HideToolTip()
		{
			if ((SDKForm != null) && (SDKForm.WizardToolTip != null))
			{
				SDKForm.WizardToolTip.Hide(this);
			}
			m_ToolTipProgress = ToolTipProgress.Unshown;
		}
        #endregion

    }
}
