/*
 * Hosts a single input control beside a description and a units text: the description is shown by
 * a child label, while the units are painted directly in OnPaint. Unless overridden with non-null
 * strings, both texts come from the drive's cached parameter data, fetched through the form that
 * SDKForm locates. Initialize does that fetch, either from DeviceContextSet or from setting
 * ParameterID once the wizard page has loaded. Size and position changes of the panel or the child
 * go through PerformLayout to OnLayout and DoResizeAndMove, which place the child and the label.
 * OnPaint then derives the units area from the same edges.
 */
namespace SylaTec
{
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.Drawing;
	using System.Windows.Forms;
	using System.ComponentModel;
	
	/// <summary>
	/// This Control is basically a label who puts its description text on the left, and its units text on the right, and whose size you can change.
	/// </summary>
	[DefaultProperty("ParameterID")]
	[Designer(typeof(SingleDesigner))]
	[ToolboxBitmap(typeof(ParameterDescUnits), "ParameterDescUnits.bmp")]
	public class ParameterDescUnits : Panel, IParameterControl
	{
		/// <summary>
		/// Current description text, mirrored into m_DescriptionLabel; m_Units, by contrast, is
		/// never put in a control and is only painted.
		/// </summary>
		private string m_Description;
		private Label m_DescriptionLabel;
		private string m_Units;
		/// <summary>
		/// The single hosted input control, set by OnControlAdded and cleared by OnControlRemoved;
		/// without it, layout and painting split the client area in half.
		/// </summary>
		private Control m_control;
		private System.ComponentModel.Container components;
		private string m_AuxError;

		/// <summary>
		/// The description format holds the values exposed by VerticalAlignment and
		/// DescriptionAlignment, which are copied into the label's TextAlign; the units format is
		/// the one OnPaint draws with.
		/// </summary>
		private StringFormat m_stringFormat_Desc = new StringFormat(StringFormatFlags.DisplayFormatControl);
		private StringFormat m_stringFormat_Units = new StringFormat(StringFormatFlags.DisplayFormatControl);

		private Color m_UnitsColor = SystemColors.ControlText;

		private Font m_UnitsFont = Control.DefaultFont;


		/// <summary>
		/// Set when Description or Units gets a non-null value; while set, Initialize leaves that
		/// text untouched instead of replacing it with the drive's name or unit.
		/// </summary>
		protected bool m_Override_Desc;
		protected bool m_Override_Units;
		protected bool keepFocusWhenInvalid = false;
		protected bool checkingIfValid = false;

		/// <summary>
		/// Both are filled together by one GetWizardAPIFormAndPage call from either the SDKForm or
		/// the WizardPage property.
		/// </summary>
		protected RADrvAPIForm apiForm;
		protected WizardPage wizardPage;

		///<summary>the vertical alignment of the description and units</summary>
		[Browsable(true), Category("Text"), Description("the vertical alignment of the description and units"),
		DefaultValue(typeof(StringAlignment), "Center"), Localizable(true), MergableProperty(true)]
		public StringAlignment VerticalAlignment
		{
			get { return m_stringFormat_Desc.LineAlignment; }
			set 
			{
				// Both formats share one line alignment so description and units sit on the same
				// band; TextAlign is rebuilt because the label does not read the StringFormat.
				m_stringFormat_Desc.LineAlignment = value;
				m_stringFormat_Units.LineAlignment = value;
				m_DescriptionLabel.TextAlign = GetFullAlignment(VerticalAlignment,DescriptionAlignment);
				Invalidate();
			}
		}
		///<summary>the alignment of the description</summary>
		[Browsable(true), Category("Text"), Description("the alignment of the description"),
		DefaultValue(typeof(StringAlignment), "Far"), Localizable(true), MergableProperty(true)]
		public StringAlignment DescriptionAlignment
		{
			get { return m_stringFormat_Desc.Alignment; }
			set
			{
				m_stringFormat_Desc.Alignment = value;
				m_DescriptionLabel.TextAlign = GetFullAlignment(VerticalAlignment,DescriptionAlignment);
				Invalidate();
			}
		}

		public enum DescPosition
		{
			Left,
			Top
		}

		private DescPosition m_DescPosition = DescPosition.Left;

		[Browsable(true), Description("whether the Description is to the left, or on top of the control"), Category("Text"),
		DefaultValue(typeof(DescPosition), "Left"), MergableProperty(true)]
		public DescPosition DescriptionPosition
		{
			get{return m_DescPosition;}
			set
			{
				if(m_DescPosition == value){return;}
				m_DescPosition = value;
				if(m_control != null)
				{
					// In Top mode DoResizeAndMove moves the control to the left edge, so its Left
					// is saved when leaving Left mode and restored when returning to it.
					if(value == DescPosition.Left)
					{
						m_control.Left = m_ControlOldHorizPosition;
					}
					else
					{
						m_ControlOldHorizPosition = m_control.Left;
					}
				}
				PerformLayout();
			}
		}

		private int m_ControlOldHorizPosition;


		///<summary>the description for the control.  It can be overridden, or returned to automatic by setting this to null.</summary>
		[Browsable(true), Category("Text"), Description("the description for the control.  It can be overridden, or returned to automatic by setting this to null."),
		DefaultValue(null), Localizable(true), MergableProperty(true)]
		public string Description
		{
			get { return m_Description; }
			set
			{
				// A non-null value pins the description; null hands it back to the drive at run
				// time, but in the designer only clears it.
				if(value != null)
				{
					m_Description = value;
					m_Override_Desc = true;
				}
				else
				{
					if(DesignMode)
					{
						m_Description = null;
					}
					else
					{
						m_Override_Desc = false;
						CachedParameter cachedparameter = null;
						// The drive is queried only for a plausible ID (positive number,
						// non-negative port, defined type); otherwise the description becomes
						// empty.
						if(SDKForm != null && ParameterID.Number > 0 && ParameterID.Port >= 0 && ParameterID.Type != ParameterType.Undefined)
						{
							cachedparameter = SDKForm.GetCachedParameter(ParameterID);
						}
						if(cachedparameter != null)
						{
							SetDescriptionFromDrive(cachedparameter.pi.strName.Trim() + ":");
						}
						else
						{
							m_Description = "";
						}
					}
				}
				m_DescriptionLabel.Text = m_Description;
				// The designer shows a placeholder so an automatic description is still visible on
				// the form.
				if(DesignMode && m_Description == null)
				{
					m_DescriptionLabel.Text = "Description:";
				}
				this.Invalidate();
			}
		}
		///<summary>the units for the control.  It can be overridden, or returned to automatic by setting this to null.</summary>
		[Browsable(true), Category("Text"), Description("the units for the control.  It can be overridden, or returned to automatic by setting this to null."),
		DefaultValue(null), Localizable(true), MergableProperty(true)]
		public string Units
		{
			get { return m_Units; }
			set
			{
				// Same rules as Description, but the unit is used trimmed and without a colon, and
				// no label is updated because units are only painted.
				if(value != null)
				{
					m_Units = value;
					m_Override_Units = true;
				}
				else
				{
					if(DesignMode)
					{
						m_Units = null;
					}
					else
					{
						m_Override_Units = false;
						CachedParameter cachedparameter = null;
						if(SDKForm != null && ParameterID.Number > 0 && ParameterID.Port >= 0 && ParameterID.Type != ParameterType.Undefined)
						{
							cachedparameter = SDKForm.GetCachedParameter(ParameterID);
						}
						if(cachedparameter != null)
						{
							m_Units = cachedparameter.pi.strUnit.Trim();
						}
						else
						{
							m_Units = "";
						}
					}
				}
				this.Invalidate();
			}
		}

		[Browsable(true), Category("Text"), Description("the color of the description label"),
		DefaultValue(typeof(Color), "ControlText"), MergableProperty(true)]
		public Color DescriptionColor
		{
			get{return m_DescriptionLabel.ForeColor;}
			set{m_DescriptionLabel.ForeColor = value;}
		}

		[Browsable(true), Category("Text"), Description("the color of the units label"),
		DefaultValue(typeof(Color), "ControlText"), MergableProperty(true)]
		public Color UnitsColor
		{
			get{return m_UnitsColor;}
			set
			{
				m_UnitsColor = value;
				Invalidate();
			}
		}

		[Browsable(true), Category("Text"), Description("the font of the description label"), MergableProperty(true)]
		public Font DescriptionFont
		{
			get{return m_DescriptionLabel.Font;}
			set
			{
				m_DescriptionLabel.Font = value;
				Invalidate();
			}
		}
		
		private bool ShouldSerializeDescriptionFont()
		{
			// Serialized only when it differs from the panel's Font; ResetDescriptionFont makes
			// them equal again, which also stops serialization.
			return !DescriptionFont.Equals(Font);
		}

		private void ResetDescriptionFont()
		{
			DescriptionFont = Font;
		}

		[Browsable(true), Category("Text"), Description("the font of the units label"), MergableProperty(true)]
		public Font UnitsFont
		{
			get{return m_UnitsFont;}
			set
			{
				m_UnitsFont = value;
				Invalidate();
			}
		}

		private bool ShouldSerializeUnitsFont()
		{
			return !UnitsFont.Equals(Font);
		}

		private void ResetUnitsFont()
		{
			UnitsFont = Font;
		}

		public ParameterDescUnits() : base()
		{
			// The label is assigned before Controls.Add so OnControlAdded can recognize it by
			// reference and does not adopt it as the input control.
			m_DescriptionLabel = new Label();
			m_DescriptionLabel.AutoSize = false;
			m_DescriptionLabel.AutoEllipsis = true;
			Controls.Add(m_DescriptionLabel);
			
			InitializeComponent();
			
			// ResizeRedraw repaints the whole panel on each resize, since the painted units area
			// depends on the panel size.
			SetStyle(ControlStyles.ResizeRedraw|ControlStyles.UserPaint, true);

			// These defaults match the DefaultValue attributes: description right-aligned, both
			// texts vertically centred.
			m_stringFormat_Desc.Alignment = StringAlignment.Far;
			m_stringFormat_Desc.LineAlignment = StringAlignment.Center;
			m_stringFormat_Units.LineAlignment = StringAlignment.Center;
			// Units that do not fit are cut with an ellipsis, and LineLimit drops any line that
			// would only partly show.
			m_stringFormat_Units.Trimming = StringTrimming.EllipsisCharacter;
			m_stringFormat_Units.FormatFlags = m_stringFormat_Units.FormatFlags | StringFormatFlags.LineLimit;

			m_DescriptionLabel.TextAlign = GetFullAlignment(VerticalAlignment,DescriptionAlignment);
		}

		[System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Window = System.Security.Permissions.UIPermissionWindow.AllWindows)]
		protected override bool ProcessMnemonic(char charCode)
		{
			// A mnemonic in the label text moves focus to the hosted control; drive descriptions
			// have their ampersands doubled, so only an overridden description can carry one.
			if(m_control != null && m_control.CanSelect && !string.IsNullOrEmpty(m_DescriptionLabel.Text) && Control.IsMnemonic(charCode, m_DescriptionLabel.Text))
			{
				m_control.Focus();
				return true;
			}
			return false;
		}

		/// <summary>
		/// add the vertical (lineAlignment) and horizontal (alignment) alignment for a Label.
		/// </summary>
		protected ContentAlignment GetFullAlignment(StringAlignment lineAlignment, StringAlignment alignment)
		{
			// As in StringFormat, StringAlignment.Near is the top row and Far the bottom row.
			if(lineAlignment == StringAlignment.Far)
			{
				if(alignment == StringAlignment.Near)
				{
					return ContentAlignment.BottomLeft;
				}
				else if(alignment == StringAlignment.Center)
				{
					return ContentAlignment.BottomCenter;
				}
				else
				{
					return ContentAlignment.BottomRight;
				}
			}
			else if(lineAlignment == StringAlignment.Center)
			{
				// Example: the constructor's defaults, Center and Far, land in this branch and
				// give MiddleRight.
				if(alignment == StringAlignment.Near)
				{
					return ContentAlignment.MiddleLeft;
				}
				else if(alignment == StringAlignment.Center)
				{
					return ContentAlignment.MiddleCenter;
				}
				else
				{
					return ContentAlignment.MiddleRight;
				}
			}
			else
			{
				// Near line alignment, the top row, falls through to here.
				if(alignment == StringAlignment.Near)
				{
					return ContentAlignment.TopLeft;
				}
				else if(alignment == StringAlignment.Center)
				{
					return ContentAlignment.TopCenter;
				}
				else
				{
					return ContentAlignment.TopRight;
				}
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			// Only the units are drawn here; the description is painted by the child label, whose
			// bounds DoResizeAndMove sets from the same edges.
			e.Graphics.Clear(BackColor);

			using(SolidBrush UnitsBrush = new SolidBrush(m_UnitsColor))
			{
				RectangleF textRectangle = ClientRectangle;

				using(StringFormat DescriptionFormat = new StringFormat(m_stringFormat_Desc))
				{
					if(m_DescPosition == DescPosition.Top)
					{
						DescriptionFormat.LineAlignment = DescriptionFormat.Alignment;
						DescriptionFormat.Alignment = StringAlignment.Near;
					}

					if(m_control != null)
					{
						if(m_DescPosition == DescPosition.Left)
						{
							textRectangle.Width = m_control.Left - m_control.Margin.Left;
						}
						else
						{
							textRectangle.Height = ClientRectangle.Height - m_control.Height - m_control.Margin.Top;
						}

						// The units start right of the control and its right margin and run to the
						// panel's right edge; for example a 225-wide panel with the control's
						// Right at 200 and Margin.Right 3 gives X 203 and width 22.
						textRectangle.X = m_control.Right + m_control.Margin.Right;
						textRectangle.Width = ClientRectangle.Right - textRectangle.X;
						if(m_DescPosition == DescPosition.Left)
						{
							textRectangle.Height = ClientRectangle.Height;
						}
						else
						{
							// In Top mode Height still holds the description band's height here,
							// so Bottom marks where the units band begins; the units then fill
							// from there to the panel's bottom.
							textRectangle.Y = textRectangle.Bottom;
							textRectangle.Height = ClientRectangle.Height - textRectangle.Height;
						}
					}
					else
					{
						// Without a control the units take the right half, and in Top mode only
						// the lower right quarter: a 225 by 24 panel gives X 112 (integer
						// division), width 113 and, in Top mode, Y 12.
						if(m_DescPosition == DescPosition.Left)
						{
							textRectangle.Width = ClientRectangle.Width / 2;
						}
						else
						{
							textRectangle.Height = ClientRectangle.Height/2;
						}

						textRectangle.X = ClientRectangle.Width / 2;
						textRectangle.Width = ClientRectangle.Right - textRectangle.Left;
						if(m_DescPosition == DescPosition.Top)
						{
							textRectangle.Y = textRectangle.Bottom;
						}
					}
					UnitsBrush.Color = m_UnitsColor;

					string Units = m_Units;
					// In the designer an automatic (null) unit is shown as a placeholder.
					if(DesignMode && m_Units == null)
					{
						Units = "Units";
					}

					e.Graphics.DrawString(Units, m_UnitsFont, UnitsBrush, textRectangle, m_stringFormat_Units);
				}
			}
		}

		protected void SetDescriptionFromDrive(string DriveDescription)
		{
			m_Description = DriveDescription;
			// Each ampersand is doubled so the label shows it literally instead of as a mnemonic
			// prefix; the search resumes two characters on to skip the pair just made. Example:
			// "A&B:" finds index 1, becomes "A&&B:", and the search from 3 finds nothing.
			int startIndex = 0;
			startIndex = m_Description.IndexOf("&",startIndex);
			while(startIndex != -1)
			{
				m_Description = m_Description.Insert(startIndex,"&");
				startIndex = m_Description.IndexOf("&",startIndex+2);
			}
			m_DescriptionLabel.Text = m_Description;
		}
		#region IParameterControl Members

		/// <summary>
		/// The panel writes no values itself, so these members return empty collections and,
		/// further down, a default WriteResult.
		/// </summary>
		public ParametersCollection GetUsedParameters()
		{
			return new ParametersCollection();
		}

		public List<ParameterID> GetUsedParameterIDs()
		{
			return new List<ParameterID>();
		}

		public void DeviceContextSet()
		{
			Initialize();
		}

		public System.Collections.ArrayList GetPendingChanges()
		{
			return new System.Collections.ArrayList();
		}

		public System.Collections.ArrayList GetAppliedChanges()
		{
			return new System.Collections.ArrayList();
		}


		public bool Initialize()
		{
			// Returns false without changes in the designer or when no form is found.
			if(DesignMode)
			{
				return false;
			}

			if(SDKForm == null)
			{
				return false;
			}
			// Port -1 stands for the form's own port, so the ID is rebuilt with SDKForm.PortNumber
			// before the lookup.
			if(m_ParameterID.Port == -1)
			{
				m_ParameterID = new ParameterID(SDKForm.PortNumber, m_ParameterID.Number, m_ParameterID.Type);
			}

			bool Initialized = true;
			if(SDKForm != null)
			{
				if(Initialized)
				{
					CachedParameter cachedparameter = null;
					if(ParameterID.IsValid)
					{
						cachedparameter = SDKForm.GetCachedParameter(ParameterID);
					}

					if(cachedparameter != null)
					{
						if(!m_Override_Units)
						{
							m_Units = cachedparameter.pi.strUnit.Trim();
						}
						if(!m_Override_Desc)
						{
							SetDescriptionFromDrive(cachedparameter.pi.strName.Trim() + ":");
						}
					}
					else
					{
						// Without cached data only the texts that are not overridden are cleared;
						// overridden ones stay.
						if(!m_Override_Units)
						{
							m_Units = null;
						}
						if(!m_Override_Desc)
						{
							m_DescriptionLabel.Text = null;
						}
					}
					// The tooltip always shows the ID, followed by the drive's trimmed name when a
					// cached parameter was found.
					string tooltip = "[" + ParameterID + (cachedparameter == null ? "" : " - " + cachedparameter.pi.strName.Trim()) + "]";
					SDKForm.WizardToolTip.SetToolTip(m_DescriptionLabel, tooltip);
				}
			}
			return Initialized;
		}


		public bool IsValid()
		{
			// Only checks that the panel sits on a form; it has no value of its own to validate.
			if(SDKForm == null)
			{
				Trace.WriteLine("Called IsValid() on ParameterTextBox that was not associated with a RADrvAPIForm!");
				return false;
			}

			return true;
		}
		#endregion
		#region WritableInterface Members

		/// <summary>
		/// hides the Control.Padding property in the Designer because it is an invalid property.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new Padding Padding
		{
			// The setter discards values and the getter returns an empty Padding; spacing comes
			// from the hosted control's Margin instead.
			get{return m_padding;}
			set{}
		}

		private Padding m_padding = new Padding();

		[Obsolete]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue(0), Description("The parameter number this ParameterTextBox is for.")]
		[Browsable(false)]
		public int ParameterNumber
		{
			get{return ParameterID.Number;}
			// Both legacy properties rebuild ParameterID through its setter with one part
			// replaced, so the rules there still apply.
			set{ParameterID = new ParameterID(m_ParameterID.Port, value, m_ParameterID.Type);}
		}

		[Obsolete]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue(0), Description("The port number the parameter number this ParameterTextBox is for.")]
		[Browsable(false)]
		public int PortNumber
		{
			get{return ParameterID.Port;}
			set{ParameterID = new ParameterID(value, m_ParameterID.Number, m_ParameterID.Type);}
		}

		protected ParameterID m_ParameterID = new ParameterID();
		[Description("The parameter that this ParameterDescUnits is for.")]
		public ParameterID ParameterID
		{
			get{return m_ParameterID;}
			set
			{
				// A null value, or one equal by ==, is ignored. When the hosted control is an
				// IParameterControl, its first used ID replaces the assigned value, or a new
				// default ID does if it uses none.
				if(value == null || value == m_ParameterID){return;}
				if(m_control is IParameterControl)
				{
					List<ParameterID> UsedIDs = (m_control as IParameterControl).GetUsedParameterIDs();
					if(UsedIDs.Count > 0)
					{
						m_ParameterID = UsedIDs[0];
					}
					else
					{
						m_ParameterID = new ParameterID();
					}
				}
				else
				{
					m_ParameterID = value;
				}
				// Texts are refreshed at once only after the wizard page reports it has loaded.
				if(wizardPage != null && wizardPage.WizardPageLoaded)
				{
					Initialize();
				}
			}
		}
		
		private bool ShouldSerializeParameterID()
		{
			if(m_control is IParameterControl)
			{
				return false;
			}
			// Not serialized when derived from the hosted control, or when it is number 0 on port
			// 0 of type RealParameter.
			if(m_ParameterID.Number == 0 && m_ParameterID.Port == 0 && m_ParameterID.Type == ParameterType.RealParameter)
			{
				return false;
			}
			return true;
		}
		private void ResetParameterID()
		{
			// Reset follows the setter's rule for a hosted IParameterControl, but does not call
			// Initialize.
			if(m_control is IParameterControl)
			{
				List<ParameterID> UsedIDs = (m_control as IParameterControl).GetUsedParameterIDs();
				if(UsedIDs.Count > 0)
				{
					m_ParameterID = UsedIDs[0];
				}
				else
				{
					m_ParameterID = new ParameterID();
				}
			}
			else
			{
				m_ParameterID = new ParameterID();
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("extra error for this control")]
		public string AuxiliaryError
		{
			get{return m_AuxError;}
			set
			{
				// Null is stored as an empty string, and the error provider, when present, shows
				// the text against the panel, not against the hosted control.
				if(value == null)
				{
					m_AuxError = "";
				}
				else
				{
					m_AuxError = value;
				}
				if(SDKForm != null && SDKForm.WizardErrorProvider != null)
				{
					SDKForm.WizardErrorProvider.SetError(this, m_AuxError);
				}
			}
		}

		/// <summary>
		/// when this is set to true then this control will prevent failed input errors from leaving the control.
		/// </summary>
		[Description("When true prevents the ParameterTextBox from loosing focus if its value is invalid for the parameter it represents."), DefaultValue(false)]
		public bool KeepFocusWhenInvalid
		{
			get{return keepFocusWhenInvalid;}
			set{keepFocusWhenInvalid = value;}
		}

		[Browsable(false)]
		private RADrvAPIForm SDKForm
		{
			get
			{
				// One call fills both cached fields, so whichever property is read first serves
				// the other; a null result is looked up again on the next read.
				if(apiForm == null)
				{
					RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
				}
				return apiForm;
			}
		}

		[Browsable(false)]
		private WizardPage WizardPage
		{
			get
			{
				if(wizardPage == null)
				{
					RADrvAPIForm.GetWizardAPIFormAndPage(this, out apiForm, out wizardPage);
				}
				return wizardPage;
			}
		}

		public WriteResult WriteToParameter()
		{
			return new WriteResult();
		}
		#endregion

		/// <summary>
		/// Dispose of the resources being used by this object
		///
		/// </summary>
		protected override void Dispose( bool disposing )
		{

			if( disposing )
			{
				// Both formats are nulled together, so checking one is enough, and a second
				// disposing call skips this block.
				if(m_stringFormat_Units != null)
				{
					m_stringFormat_Desc.Dispose();
					m_stringFormat_Units.Dispose();
					m_stringFormat_Desc = null;
					m_stringFormat_Units = null;
				}
			}
			if(disposing && components != null) 
			{
				components.Dispose();
			}
			base.Dispose( disposing);
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			Size = new Size(225, 24);
			EnabledChanged += new EventHandler(ParameterDescUnits_EnabledChanged);
			Resize += new EventHandler(ParameterLabel_Resize);
		}
		#endregion

		protected override void OnControlAdded(ControlEventArgs e)
		{
			// With the label and one input control already present, a third child is removed at
			// once, so the panel holds at most one input control. A copy of the list is iterated
			// because Controls cannot change during its own enumeration.
			// Mono's error provider puts its icon beside the control in this panel; the icon stays.
			// The description label the constructor adds is never taken as the input control.
			if(e.Control != null && (e.Control.GetType().DeclaringType == typeof(ErrorProvider) || ReferenceEquals(e.Control, m_DescriptionLabel)))
			{
				base.OnControlAdded(e);
			}
			else if(Controls.Count > 2)
			{
				List<Control> NewControlsOrder = new List<Control>(Controls.Count);
				foreach(Control control in Controls)
				{
					NewControlsOrder.Add(control);
				}

				foreach(Control control in NewControlsOrder)
				{
					if(!ReferenceEquals(control, m_DescriptionLabel) && !ReferenceEquals(control, m_control) && control.GetType().DeclaringType != typeof(ErrorProvider))
					{
						Controls.Remove(control);
					}
				}
			}
			else
			{
				// This is the first input control: it is adopted, its size and position changes
				// re-run layout, its Enabled state is mirrored, its Left is saved for
				// DescriptionPosition, and an IParameterControl supplies its first used ID.
				m_control = e.Control;
				if(m_control != null)
				{
					m_control.Resize += new EventHandler(m_control_Resize);
					m_control.Move += new EventHandler(m_control_Move);
					m_control.EnabledChanged += new EventHandler(m_control_EnabledChanged);

					m_ControlOldHorizPosition = m_control.Left;


					if(m_control is IParameterControl)
					{
						List<ParameterID> UsedIDs = (m_control as IParameterControl).GetUsedParameterIDs();
						if(UsedIDs.Count > 0)
						{
							this.ParameterID = UsedIDs[0];
						}
						else
						{
							this.ParameterID = new ParameterID();
						}
					}
				}
				base.OnControlAdded(e);
				// Layout runs at once so the label shrinks to make room for the new control.
				PerformLayout();
			}
		}
		protected override void OnControlRemoved(ControlEventArgs e)
		{
			if(ReferenceEquals(e.Control, m_control)&& m_control != null)
			{
				// New delegate instances unsubscribe the handlers because delegate equality
				// compares target and method.
				m_control.Resize -= new EventHandler(m_control_Resize);
				m_control.Move -= new EventHandler(m_control_Move);
				m_control.EnabledChanged -= new EventHandler(m_control_EnabledChanged);
				if(m_control is IParameterControl)
				{
					List<ParameterID> UsedIDs = (m_control as IParameterControl).GetUsedParameterIDs();
					// The ID is reset only while it still equals the one the removed control
					// supplied.
					if(UsedIDs.Count > 0 && this.ParameterID == UsedIDs[0])
					{
						this.ParameterID = new ParameterID();
					}
				}
				m_control = null;
				Invalidate();
			}
			base.OnControlRemoved(e);
		}
		
		private void m_control_EnabledChanged(object sender, EventArgs e)
		{
			// The panel follows the control's Enabled state; the comparison avoids setting a value
			// that has not changed.
			if(Enabled != m_control.Enabled)
			{
				Enabled = m_control.Enabled;
			}
		}
		private void ParameterDescUnits_EnabledChanged(object sender, EventArgs e)
		{
			Invalidate();
		}
		
		private void m_control_Resize(object sender, EventArgs e)
		{
			// A move or resize of the control, and a resize of the panel itself, all re-run layout
			// so label and control are fitted again.
			PerformLayout();
		}
		
		private void m_control_Move(object sender, EventArgs e)
		{
			PerformLayout();
		}

		private void ParameterLabel_Resize(object sender, EventArgs e)
		{
			PerformLayout();
		}

		protected override void OnLayout(LayoutEventArgs levent)
		{
			base.OnLayout(levent);

			// On each layout pass the ID is taken from the hosted control again, so a change in
			// the IDs it uses reaches this panel.
			if(m_control != null && m_control is IParameterControl)
			{
				List<ParameterID> ids = (m_control as IParameterControl).GetUsedParameterIDs();
				if(ids.Count > 0)
				{
					ParameterID = ids[0];
				}
			}

			DoResizeAndMove();
		}

		protected bool m_self_resize = false;

		protected void DoResizeAndMove()
		{
			// Reentry guard: setting Height, Width, Top or Left raises Resize or Move, whose
			// handlers call PerformLayout and would lead back here; the flag is cleared in finally
			// so an exception cannot leave layout blocked.
			if(m_self_resize){return;}
			m_self_resize = true;
			try
			{
				SuspendLayout();
				if(m_control != null)
				{
					m_control.SuspendLayout();
					// The panel only grows, never shrinks, to fit the control: height here, width
					// below.
					if(ClientRectangle.Height < m_control.Height)
					{
						Height = m_control.Height;
					}
					if(m_DescPosition == DescPosition.Left)
					{
						// Left mode centres the control vertically: a 24-high client and a 20-high
						// control give Top 2. Top mode puts it at the bottom left, under the
						// description.
						m_control.Top = (ClientRectangle.Height - m_control.Height) / 2;
					}
					else
					{
						m_control.Top = ClientRectangle.Height - m_control.Height;
						m_control.Left = ClientRectangle.Left;
					}
					if(m_control.Width > ClientRectangle.Width)
					{
						Width = m_control.Width;
					}
					if(m_control.Left < ClientRectangle.Left)
					{
						m_control.Left = ClientRectangle.Left;
					}
					// A control past the right edge is moved left until its Right equals the
					// client width.
					if(m_control.Right > ClientRectangle.Width)
					{
						m_control.Left = ClientRectangle.Width - m_control.Width;
					}
					m_control.ResumeLayout();
				}
				Rectangle NewDescriptionBounds = ClientRectangle;
				if(m_control != null)
				{
					// The label fills what the control leaves: in Left mode up to the control's
					// Left minus its left margin (Left 120 and Margin.Left 3 give width 117), in
					// Top mode the band above the control and its top margin.
					if(m_DescPosition == DescPosition.Left)
					{
						NewDescriptionBounds.Width = m_control.Left - m_control.Margin.Left;
					}
					else
					{
						NewDescriptionBounds.Height = ClientRectangle.Height - m_control.Height - m_control.Margin.Top;
					}
				}
				else
				{
					if(m_DescPosition == DescPosition.Left)
					{
						NewDescriptionBounds.Width = ClientRectangle.Width/2;
					}
					else
					{
						NewDescriptionBounds.Height = ClientRectangle.Height/2;
					}
				}
				m_DescriptionLabel.Bounds = NewDescriptionBounds;
			}
			finally
			{
				ResumeLayout();
				// Repaint so OnPaint draws the units in the new geometry.
				Invalidate();
				m_self_resize = false;
			}
		}

		protected override void OnFontChanged(EventArgs e)
		{
			base.OnFontChanged(e);
			// Each sub-font keeps its family and style but takes the panel's new size.
			DescriptionFont = new Font(DescriptionFont.FontFamily, Font.Size, DescriptionFont.Style);
			UnitsFont = new Font(UnitsFont.FontFamily, Font.Size, UnitsFont.Style);
			Invalidate();
		}

		#region IParameterControl Members

		/// <summary>
		/// Required for IParameterControl.  Simply call Control.Focus();
		/// </summary>
		/// <returns>the value returned by Control.Focus()</returns>
		bool IParameterControl.Focus()
		{
			return Focus();
		}

		#endregion
	}
}
