/*
 * Lets the user edit a parameter whose write failed, showing project values beside drive values.
 * Project values come from the offline description and drive values from the wizard's cached
 * parameter. Init binds to the failed parameter's cached copy, fills those labels and puts an
 * editor chosen by data type into paramEditPanel. Changes come back through the cached parameter's
 * change event. The handler writes the new value to the device and, on success, marks the failure
 * edited, refreshes the page and logs the action. Init sets every field the handler reads before
 * it subscribes the handler, and Dispose removes the subscription.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using ZenmeTro;
using RADrvAPIDT;
using AdcAuditorWizard;
using SylaTec;


namespace AdcAuditorWizard.WriteSolutions
{
	[System.Runtime.InteropServices.ComVisible(false)]
	public class EditValue : System.Windows.Forms.UserControl,IAdcAuditorSolution
	{
		public System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
		private System.Windows.Forms.Label mainDesc;
		private System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.Label projectName;
		private System.Windows.Forms.Label driveName;
		private System.Windows.Forms.Label projectUnits;
		private System.Windows.Forms.Label projectDefault;
		private System.Windows.Forms.Label driveDefault;
		private System.Windows.Forms.Label projectMin;
		private System.Windows.Forms.Label projectMax;
		private System.Windows.Forms.Label driveMax;
		private System.Windows.Forms.Label driveMin;
		private System.Windows.Forms.Label driveUnits;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Panel paramEditPanel;
		private System.Windows.Forms.Label label21;
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// The failure being edited; Init sets it, and the change handler flags it once a write
		/// succeeds.
		/// </summary>
		private WriteFailureItem m_itemFailure = null;
		private DeviceAccessAdcDt m_deviceAccess;
		private AdcAuditorForm m_form;
		private WriteErrSolPage m_page;

		/// <summary>
		/// The cached parameter that Init last bound. It is kept so that its change handler can be
		/// removed by the next Init or by Dispose.
		/// </summary>
		SylaTec.CachedParameter m_cp = null;

		public EditValue()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
            if (!DesignMode)
            {
                // The group box title is drawn two points larger and bold. panel1 sits inside the
                // group box through tableLayoutPanel1, so it is set back to the control's own
                // font; otherwise the editors in paramEditPanel would inherit the bold heading
                // font.
                groupBox1.Font = new Font(Font.FontFamily, Font.Size + 2, FontStyle.Bold);
                panel1.Font = Font;
            }
		}

		public void Init(WriteFailureItem itemFailure)
		{
			SylaTec.RADrvAPIForm wizForm;
			SylaTec.WizardPage wizPage;
			SylaTec.RADrvAPIForm.GetWizardAPIFormAndPage(this, out wizForm, out wizPage);
			m_form = (AdcAuditorForm)wizForm;
			m_page = (WriteErrSolPage)wizPage;
			m_deviceAccess = (DeviceAccessAdcDt)wizForm.DeviceAccessObj;
			m_itemFailure = itemFailure;

			ParameterID pid = itemFailure.Parameter;

			if (m_cp != null)
				m_cp.ParameterValue_IDChangeEvent -= new SylaTec.ParameterValue_IDChangeEventHandler(this.ParameterValue_IDChangeEvent);
			m_cp = wizForm.GetCachedParameter(pid);
			// Dispose removes this handler; a later call to Init removes it from the earlier parameter first.
			m_cp.ParameterValue_IDChangeEvent += new SylaTec.ParameterValue_IDChangeEventHandler(this.ParameterValue_IDChangeEvent);

			// The description shows the drive's engineering minimum and maximum, not the
			// project's.
			mainDesc.Text = string.Format(AdcAuditorWizard.Properties.Resources.EditValue_Desc, m_cp.pi.strName.Trim(), m_cp.piEng.strEngMinValue, m_cp.piEng.strEngMaxValue);

			string strEngValue;
			
			// Each project value is turned from its internal form into engineering text by the
			// same conversion call.
			structFullParameterOfflineInfo info;
			m_deviceAccess.OfflineDA.GetFullParameterOfflineDescription(pid, out info);
			projectName.Text = info.strName.Trim();
			projectUnits.Text = info.strUnit;

			m_deviceAccess.OfflineDA.ConvertParameterInternalValueToEngineer(pid, info.nDefaultValue, out strEngValue);
			projectDefault.Text = strEngValue;

			m_deviceAccess.OfflineDA.ConvertParameterInternalValueToEngineer(pid, info.nMinValue, out strEngValue);
			projectMin.Text = strEngValue;

			m_deviceAccess.OfflineDA.ConvertParameterInternalValueToEngineer(pid, info.nMaxValue, out strEngValue);
			projectMax.Text = strEngValue;

			// The drive columns take the cached parameter's strings as they are, with no
			// conversion.
			driveName.Text = m_cp.pi.strName.Trim();
			driveUnits.Text = m_cp.pi.strUnit;

			driveDefault.Text = m_cp.piEng.strEngDefaultValue;
			driveMin.Text = m_cp.piEng.strEngMinValue;
			driveMax.Text = m_cp.piEng.strEngMaxValue;

			// Clearing first leaves one editor in the panel when Init runs again for another
			// parameter.
			paramEditPanel.Controls.Clear();
			// Integer types get a list view in a popup holder, and enums and events get a combo
			// box. Every other type, BitEnum16 and BitEnum32 included, is split further by its
			// extended attributes.
			switch(m_cp.DescriptorAttributes.nParameterDataType)
			{
				case eRADrvDataType.eRADrvInt9:
				case eRADrvDataType.eRADrvInt10:
				case eRADrvDataType.eRADrvInt12:
				case eRADrvDataType.eRADrvInt16:
				case eRADrvDataType.eRADrvInt32:
				case eRADrvDataType.eRADrvInt8:
				{
					ParameterListView plv = new ParameterListView();
					plv.ParameterID = pid;
					plv.BorderStyle = BorderStyle.None;

					PopupParameterHolder pph = new PopupParameterHolder();

					pph.Width = 200;
					pph.CollapsibleControl = plv;

					paramEditPanel.Controls.Add(pph);

					// Initialize runs only after the editor has its ParameterID and has been
					// placed in paramEditPanel. Every branch keeps that order.
					plv.Initialize();
				}
					break;
				case eRADrvDataType.eRADrvParamEnum:
				case eRADrvDataType.eRADrvEvent1:
				case eRADrvDataType.eRADrvEvent2:
				{
					ParameterComboBox pcb = new ParameterComboBox();
					pcb.Width = 150;
					paramEditPanel.Controls.Add(pcb);
					
					pcb.ParameterID = pid;

					pcb.Initialize();
				}
					break;
				case eRADrvDataType.eRADrvBitEnum16:
				case eRADrvDataType.eRADrvBitEnum32:
				default:
				{
					// A parameter reference gets a reference selector. A parameter that lists
					// analog or digital inputs or outputs, or feedbacks, gets an indirect control.
					// Any other parameter gets a plain text box.
					if (m_cp.ExtendedDescriptorAttributes.IsExtendedParameterReference)
					{
						ParameterReferenceSelector prs = new ParameterReferenceSelector();	
						prs.ParameterID = pid;

						SylaTec.PopupParameterHolder pph = new SylaTec.PopupParameterHolder();
						pph.Width = 200;
						pph.CollapsibleControl = prs;

						paramEditPanel.Controls.Add(pph);
						prs.Initialize();
					}
					else if (m_cp.ExtendedDescriptorAttributes.IncludeAnalogInputList
						|| m_cp.ExtendedDescriptorAttributes.IncludeAnalogOutputList
						|| m_cp.ExtendedDescriptorAttributes.IncludeDigitalInputList
						|| m_cp.ExtendedDescriptorAttributes.IncludeDigitalOutputList
						|| m_cp.ExtendedDescriptorAttributes.IncludeFeedbackList)
					{
						ParameterIndirectControl pic = new ParameterIndirectControl();	
						pic.ParameterID = pid;

						SylaTec.PopupParameterHolder pph = new SylaTec.PopupParameterHolder();
						pph.Width = 200;
						pph.CollapsibleControl = pic;

						paramEditPanel.Controls.Add(pph);
						
						pic.Initialize();						
					}
					else
					{
						ParameterTextBox ptb = new ParameterTextBox();
						ptb.Width = 150;
						paramEditPanel.Controls.Add(ptb);
					
						ptb.ParameterID = pid;

						ptb.Initialize();
					}
				}
				break;
			}
		}

		protected override void Dispose( bool disposing )
		{
			// Components are released only when disposing is true. The change handler, however, is
			// removed after base.Dispose on both paths.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
			if (m_cp != null)
				m_cp.ParameterValue_IDChangeEvent -= new SylaTec.ParameterValue_IDChangeEventHandler(this.ParameterValue_IDChangeEvent);

		}
		/// <summary>
		/// Runs when the bound cached parameter reports a new value, and sends its internal value
		/// to the device.
		/// </summary>
		private void ParameterValue_IDChangeEvent(object sender, SylaTec.ParameterValue_IDChangeEventArgs e)
		{
			int ret = m_deviceAccess.SetParameterValue(e.ParameterValue_ID.ParameterID, e.ParameterValue_ID.InternalValue);

			// Only DpiErrors.Okay marks the failure edited, refreshes the page and adds a log
			// entry. The entry holds the event's port and number, the project name shown here and
			// the engineering value. With any other code nothing more happens, so the failure
			// stays unedited.
			if (ret == DpiErrors.Okay)
			{
				m_itemFailure.IsEdited = true;

				m_page.UpdateEdited();

				// Add the current action to the log
				m_form.AdcInfo.ActionLog.Add(
					new LogEntry
					{
						Description = String.Format(AdcAuditorWizard.Properties.Resources.SetPar,
							e.ParameterValue_ID.ParameterID.Port,
							e.ParameterValue_ID.ParameterID.Number,
							projectName.Text,
							e.ParameterValue_ID.EngineeringValue),
						LogType = LogType.Edit
					});
			}
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(EditValue));
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.mainDesc = new System.Windows.Forms.Label();
			this.tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
			this.label5 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.label8 = new System.Windows.Forms.Label();
			this.label9 = new System.Windows.Forms.Label();
			this.label10 = new System.Windows.Forms.Label();
			this.label11 = new System.Windows.Forms.Label();
			this.projectName = new System.Windows.Forms.Label();
			this.projectUnits = new System.Windows.Forms.Label();
			this.projectDefault = new System.Windows.Forms.Label();
			this.driveDefault = new System.Windows.Forms.Label();
			this.projectMin = new System.Windows.Forms.Label();
			this.projectMax = new System.Windows.Forms.Label();
			this.driveMax = new System.Windows.Forms.Label();
			this.driveMin = new System.Windows.Forms.Label();
			this.driveUnits = new System.Windows.Forms.Label();
			this.driveName = new System.Windows.Forms.Label();
			this.panel1 = new System.Windows.Forms.Panel();
			this.paramEditPanel = new System.Windows.Forms.Panel();
			this.label21 = new System.Windows.Forms.Label();
			this.groupBox1.SuspendLayout();
			this.tableLayoutPanel1.SuspendLayout();
			this.tableLayoutPanel2.SuspendLayout();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.tableLayoutPanel1);
			resources.ApplyResources(this.groupBox1, "groupBox1");
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.TabStop = false;
			// 
			// tableLayoutPanel1
			// 
			resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
			this.tableLayoutPanel1.Controls.Add(this.mainDesc, 1, 0);
			this.tableLayoutPanel1.Controls.Add(this.tableLayoutPanel2, 0, 1);
			this.tableLayoutPanel1.Controls.Add(this.panel1, 0, 0);
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			// 
			// mainDesc
			// 
			resources.ApplyResources(this.mainDesc, "mainDesc");
			this.tableLayoutPanel1.SetColumnSpan(this.mainDesc, 2);
			this.mainDesc.Name = "mainDesc";
			this.tableLayoutPanel1.SetRowSpan(this.mainDesc, 3);
			// 
			// tableLayoutPanel2
			// 
			resources.ApplyResources(this.tableLayoutPanel2, "tableLayoutPanel2");
			this.tableLayoutPanel2.Controls.Add(this.label5, 1, 0);
			this.tableLayoutPanel2.Controls.Add(this.label6, 2, 0);
			this.tableLayoutPanel2.Controls.Add(this.label7, 0, 1);
			this.tableLayoutPanel2.Controls.Add(this.label8, 0, 2);
			this.tableLayoutPanel2.Controls.Add(this.label9, 0, 3);
			this.tableLayoutPanel2.Controls.Add(this.label10, 0, 4);
			this.tableLayoutPanel2.Controls.Add(this.label11, 0, 5);
			this.tableLayoutPanel2.Controls.Add(this.projectName, 1, 1);
			this.tableLayoutPanel2.Controls.Add(this.projectUnits, 1, 2);
			this.tableLayoutPanel2.Controls.Add(this.projectDefault, 1, 3);
			this.tableLayoutPanel2.Controls.Add(this.driveDefault, 2, 3);
			this.tableLayoutPanel2.Controls.Add(this.projectMin, 1, 4);
			this.tableLayoutPanel2.Controls.Add(this.projectMax, 1, 5);
			this.tableLayoutPanel2.Controls.Add(this.driveMax, 2, 5);
			this.tableLayoutPanel2.Controls.Add(this.driveMin, 2, 4);
			this.tableLayoutPanel2.Controls.Add(this.driveUnits, 2, 2);
			this.tableLayoutPanel2.Controls.Add(this.driveName, 2, 1);
			this.tableLayoutPanel2.Name = "tableLayoutPanel2";
			// 
			// label5
			// 
			resources.ApplyResources(this.label5, "label5");
			this.label5.Name = "label5";
			// 
			// label6
			// 
			resources.ApplyResources(this.label6, "label6");
			this.label6.Name = "label6";
			// 
			// label7
			// 
			resources.ApplyResources(this.label7, "label7");
			this.label7.Name = "label7";
			// 
			// label8
			// 
			resources.ApplyResources(this.label8, "label8");
			this.label8.Name = "label8";
			// 
			// label9
			// 
			resources.ApplyResources(this.label9, "label9");
			this.label9.Name = "label9";
			// 
			// label10
			// 
			resources.ApplyResources(this.label10, "label10");
			this.label10.Name = "label10";
			// 
			// label11
			// 
			resources.ApplyResources(this.label11, "label11");
			this.label11.Name = "label11";
			// 
			// projectName
			// 
			resources.ApplyResources(this.projectName, "projectName");
			this.projectName.Name = "projectName";
			// 
			// projectUnits
			// 
			resources.ApplyResources(this.projectUnits, "projectUnits");
			this.projectUnits.Name = "projectUnits";
			// 
			// projectDefault
			// 
			resources.ApplyResources(this.projectDefault, "projectDefault");
			this.projectDefault.Name = "projectDefault";
			// 
			// driveDefault
			// 
			resources.ApplyResources(this.driveDefault, "driveDefault");
			this.driveDefault.Name = "driveDefault";
			// 
			// projectMin
			// 
			resources.ApplyResources(this.projectMin, "projectMin");
			this.projectMin.Name = "projectMin";
			// 
			// projectMax
			// 
			resources.ApplyResources(this.projectMax, "projectMax");
			this.projectMax.Name = "projectMax";
			// 
			// driveMax
			// 
			resources.ApplyResources(this.driveMax, "driveMax");
			this.driveMax.Name = "driveMax";
			// 
			// driveMin
			// 
			resources.ApplyResources(this.driveMin, "driveMin");
			this.driveMin.Name = "driveMin";
			// 
			// driveUnits
			// 
			resources.ApplyResources(this.driveUnits, "driveUnits");
			this.driveUnits.Name = "driveUnits";
			// 
			// driveName
			// 
			resources.ApplyResources(this.driveName, "driveName");
			this.driveName.Name = "driveName";
			// 
			// panel1
			// 
			resources.ApplyResources(this.panel1, "panel1");
			this.panel1.Controls.Add(this.paramEditPanel);
			this.panel1.Controls.Add(this.label21);
			this.panel1.Name = "panel1";
			// 
			// paramEditPanel
			// 
			resources.ApplyResources(this.paramEditPanel, "paramEditPanel");
			this.paramEditPanel.Name = "paramEditPanel";
			// 
			// label21
			// 
			resources.ApplyResources(this.label21, "label21");
			this.label21.Name = "label21";
			// 
			// EditValue
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.groupBox1);
			this.Name = "EditValue";
			this.groupBox1.ResumeLayout(false);
			this.tableLayoutPanel1.ResumeLayout(false);
			this.tableLayoutPanel1.PerformLayout();
			this.tableLayoutPanel2.ResumeLayout(false);
			this.tableLayoutPanel2.PerformLayout();
			this.panel1.ResumeLayout(false);
			this.panel1.PerformLayout();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
