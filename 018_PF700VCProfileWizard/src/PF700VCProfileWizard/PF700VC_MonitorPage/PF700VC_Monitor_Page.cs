/*
 * Shows live drive status on a wizard page by watching six parameters (700, 701, 25, 210, 211 and
 * 212) on portNumber. OnLoad creates the acquisition object, registers the parameters and
 * handlers, and builds tooltips from cached parameter names and per-bit enum text. OnLoad leaves
 * updates stopped; OnPageShow starts them and OnPageUnshow stops them, so the object must exist
 * before either runs. Each update batch goes to m_AcqUpdate_ParametersUpdate. It turns chosen bits
 * into LimeGreen or Silver indicator boxes and the low five bits of 700 into the active step
 * number. Updates can arrive off the UI thread, so every control write is marshalled through
 * Invoke.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using SylaTec;
using ZenmeTro;

namespace PF700VCProfileWizard.PF700VC_MonitorPage
{
    public class PF700VC_Monitor_Page : WizardPage
    {
        public PF700VC_Monitor_Page()
        {
            //This call is required by the Windows Form Designer.
            InitializeComponent();
        }

		/// <summary>
		/// Sets up monitoring once, when the page loads; the same acquisition object is started and
		/// stopped later each time the page is shown or left.
		/// </summary>
		protected override void OnLoad(EventArgs e)
        {
			base.OnLoad(e);
            // The lost-communication handler is bound here when the update object is created, and
            // it cannot be bound later.
            m_AcqUpdate = DeviceAccessObj.GetNewAcquisitionUpdate(new CommLostEventHandler(LostCommEvent));
            List<ParameterID> paramList = new List<ParameterID>();
            
            //Add Parameters to List
            paramList.Add(new ParameterID(portNumber, 700, ParameterType.RealParameter));
            paramList.Add(new ParameterID(portNumber, 701, ParameterType.RealParameter));
            paramList.Add(new ParameterID(portNumber, 25, ParameterType.RealParameter));
            paramList.Add(new ParameterID(portNumber, 210, ParameterType.RealParameter));
            paramList.Add(new ParameterID(portNumber, 211, ParameterType.RealParameter));
            paramList.Add(new ParameterID(portNumber, 212, ParameterType.RealParameter));

            //Add List of parameters to AcqUpdate
            m_AcqUpdate.Parameters.AddUpdate(paramList);
            // Updates stay stopped after registration, so nothing is polled until OnPageShow calls
            // StartUpdates.
            m_AcqUpdate.Parameters.StopUpdates();

            //Event Handlers
            m_AcqUpdate.ParametersUpdate += new Parameters_ValIDEventHandler(m_AcqUpdate_ParametersUpdate);
            // The same update batches also go to the cached parameter entries for 701 and 25, in
            // addition to this page's handler.
            m_AcqUpdate.ParametersUpdate += Wizard.GetCachedParameter(portNumber, 701).ParameterUpdateDelegate;
            m_AcqUpdate.ParametersUpdate += Wizard.GetCachedParameter(portNumber, 25).ParameterUpdateDelegate;

            // The two arrays are paired by index, so they must keep the same length and order.
            // Each label gets a tooltip built from the parameter its text box is bound to (701 and
            // 25 in the designer).
            IParameterControl[] controlArray = new IParameterControl[] { UnitsTraveledTextBox, SpeedFeedbackTextBox };
            Label[] labelArray = new Label[] { UnitsTraveledLabel, SpeedFeedbackLabel };
            for (int i = 0; i < controlArray.Length; ++i)
            {
                // Only the first parameter ID of each control is used, for example "[P701 -
                // name]".
                int parameterNumber = controlArray[i].GetUsedParameterIDs()[0].Number;
                Wizard.WizardToolTip.SetToolTip(labelArray[i], "[P" + parameterNumber + " - " + Wizard.GetCachedParameter(0, parameterNumber).pi.strName + "]");
            }

            // The active step box is a plain TextBox with no parameter binding, so its number is
            // given here rather than read from the control.
            int parmNumberActiveStep = 700;
            Wizard.WizardToolTip.SetToolTip(ActiveStepLabel, "[P" + parmNumberActiveStep + " - " + Wizard.GetCachedParameter(0, parmNumberActiveStep).pi.strName + "]");
            Wizard.WizardToolTip.SetToolTip(ActiveStepTextBox, "[P" + parmNumberActiveStep + " - " + Wizard.GetCachedParameter(0, parmNumberActiveStep).pi.strName + "]");

            //Label Tool Tips
            int paramNumberStatus = 210;
            // Each status tooltip passes the parameter number, the bit, a newline, the parameter
            // name and that bit's enum text to the bitParam format. The bits chosen here match the
            // masks tested in m_AcqUpdate_ParametersUpdate.
            int bit = 7;
            string paramNameStatus = Wizard.GetCachedParameter(0, paramNumberStatus).pi.strName;
            string paramValueStatus;
            // The out value is overwritten for each bit and used right away in the next SetToolTip
            // call.
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(DBActiveLabel, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));

            bit = 10;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(CurrentLimitLabel, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));

            paramNumberStatus = 211;
            bit = 5;
            paramNameStatus = Wizard.GetCachedParameter(0, paramNumberStatus).pi.strName;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(InternalDBOHLabel, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));

            paramNumberStatus = 212;
            bit = 13;
            paramNameStatus = Wizard.GetCachedParameter(0, paramNumberStatus).pi.strName;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(ProfileStepConflictLabel, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));

            // Bits 8 through 15 of parameter 700 each get their own label, Sts08Label through
            // Sts15Label, matching the masks 0x100 through 0x8000 in the update handler.
            paramNumberStatus = 700;
            bit = 8;
            paramNameStatus = Wizard.GetCachedParameter(0, paramNumberStatus).pi.strName;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(Sts08Label, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));

            bit = 9;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(Sts09Label, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));

            bit = 10;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(Sts10Label, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));
            
            bit = 11;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(Sts11Label, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));

            bit = 12;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(Sts12Label, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));

            bit = 13;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(Sts13Label, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));

            bit = 14;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(Sts14Label, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));
            
            bit = 15;
            DeviceAccessObj.GetEnumText(portNumber, paramNumberStatus, bit, out paramValueStatus);
            Wizard.WizardToolTip.SetToolTip(Sts15Label, string.Format(My.Resources.PF700VC_Monitor_Page2.bitParam, paramNumberStatus, bit, Environment.NewLine, paramNameStatus, paramValueStatus));
        }

        /// <summary>
        /// Runs for each acquisition batch, which may arrive on a worker thread. Parameters this
        /// switch does not handle, such as 701 and 25, fall to default and are ignored here.
        /// </summary>
        private void m_AcqUpdate_ParametersUpdate(object sender, Parameters_ValIDEventArgs e)
        {
            for (int i = 0; i < e.ParameterInfo.Count; ++i)
            {
                switch (e.ParameterInfo[i].ParameterID.Number)
                {
                    case 700:
                        {
                            int internalVal700 = e.ParameterInfo[i].InternalValue;
                            // Example: an internal value of 0x123 gives 0x123 & 0x1F = 3, so the
                            // box shows "3". Bit 8 (0x100) is set, so Sts08Indicator turns
                            // LimeGreen and Sts09 through Sts15 stay Silver.
                            int internalVal01_05 = internalVal700 & 0x1F;
                            if (ActiveStepTextBox.InvokeRequired)
                            {
                                // Invoke needs a window handle, so before the handle exists the
                                // text update is simply dropped.
                                if (IsHandleCreated)
                                    Invoke(new MethodInvoker(delegate { ActiveStepTextBox.Text = internalVal01_05.ToString(); }));
                            }
                            else
                            {
                                ActiveStepTextBox.Text = internalVal01_05.ToString();
                            }
                            // Each mask tests one bit, from 0x100 (bit 8) up to 0x8000 (bit 15),
                            // and each indicator handles its own thread marshalling.
                            SetBackColorPicBox(Sts08Indicator, ((internalVal700 & 0x100) != 0));
                            SetBackColorPicBox(Sts09Indicator, ((internalVal700 & 0x200) != 0));
                            SetBackColorPicBox(Sts10Indicator, ((internalVal700 & 0x400) != 0));
                            SetBackColorPicBox(Sts11Indicator, ((internalVal700 & 0x800) != 0));
                            SetBackColorPicBox(Sts12Indicator, ((internalVal700 & 0x1000) != 0));
                            SetBackColorPicBox(Sts13Indicator, ((internalVal700 & 0x2000) != 0));
                            SetBackColorPicBox(Sts14Indicator, ((internalVal700 & 0x4000) != 0));
                            SetBackColorPicBox(Sts15Indicator, ((internalVal700 & 0x8000) != 0));                            
                        }
                           break;
                    case 210:
                        {
                            int internalVal210 = e.ParameterInfo[i].InternalValue;
                            // 0x80 is bit 7 and 0x400 is bit 10, the same bits used for the
                            // DBActive and CurrentLimit tooltips.
                            SetBackColorPicBox(DBActiveIndicator, ((internalVal210 & 0x80) != 0));
                            SetBackColorPicBox(CurrentLimitIndicator, ((internalVal210 & 0x400) != 0));
                        }
                        break;                   
                    case 211:
                        {
                            int internalVal211 = e.ParameterInfo[i].InternalValue;
                            // 0x20 is bit 5, matching the InternalDBOH tooltip.
                            SetBackColorPicBox(InternalDBOH_Indicator, ((internalVal211 & 0x20) != 0));
                        }
                        break;                    
                    case 212:
                        {
                            int internalVal212 = e.ParameterInfo[i].InternalValue;
                            // 0x2000 is bit 13, matching the ProfileStepConflict tooltip.
                            SetBackColorPicBox(ProfileStepConflictIndicator, ((internalVal212 & 0x2000) != 0));
                        }
                        break;
                    default:
                        break;
                }                        
            }
        }

        /// <summary>
        /// When called from a worker thread, the method re-invokes itself on the UI thread, where
        /// InvokeRequired is false, so the second call reaches the color branch.
        /// </summary>
        private void SetBackColorPicBox(PictureBox pictureBox, bool bEnabled)
        {
            //Test to see if this is a different thread
            if (pictureBox.InvokeRequired)
            {
                // Without a handle the call is skipped, and the indicator keeps its last color.
                if (IsHandleCreated)
                {
                    SetBackColorPicBox_Del SetBackColorPicBoxInvoke = new SetBackColorPicBox_Del(SetBackColorPicBox);                    
                    object[] BackColorParms = new object[] { pictureBox, bEnabled };
                    this.Invoke(SetBackColorPicBoxInvoke, BackColorParms);
                }
            }
            else
            {
                //Assign the appropriate value
                if (bEnabled)
                {
                    pictureBox.BackColor = Color.LimeGreen;                    
                }
                else
                {
                    // Silver is the designer's starting color, so a cleared bit puts the box back
                    // to its initial look.
                    pictureBox.BackColor = Color.Silver;                    
                }
            }
        }

        /// <summary>
        /// Matches the signature of SetBackColorPicBox so the method can be passed to
        /// Control.Invoke with its two arguments boxed in an object array.
        /// </summary>
        private delegate void SetBackColorPicBox_Del(PictureBox pictureBox, bool bEnabled);
        
        /// <summary>
        /// Passed when the acquisition object is created; it has no body, so losing communication
        /// does not change the page.
        /// </summary>
        private void LostCommEvent(object sender, CommLostEventArgs e)
        {
            //This is a event handler that is fired when the Device Access Object looses communication
        }
        
        
        /// <summary>
        /// Runs each time the page becomes current. Without a Wizard it returns before anything is
        /// started.
        /// </summary>
        public override void OnPageShow()
        {
            if (Wizard == null)
                return;
            // A SpeedUnits value of 0 selects the Hz resource text; any other value selects RPM.
            string speedUnits = ((int)((PF700VC_ProfileWizard)Wizard).StepsInformation.SpeedUnits == 0) ? My.Resources.PF700VC_Step_Page2.P721_Hz : My.Resources.PF700VC_Step_Page2.P721_RPM;
            SpeedFeedbackUnitsLabel.Text = speedUnits;

            if (!DeviceAccessObj.ReadOnlyMode)
            {
                // Collects changes still pending on the pages before this one, counted up to the
                // previous page.
                ArrayList controlList = Wizard.GetPendingChangesPriorToPage(Wizard.GetPage(Wizard.Pages.IndexOf(this) - 1), false);
                if (controlList.Count > 0)
                {
                    // With validation errors the user is only told about them, and the page still
                    // goes on to start monitoring.
                    if (WizardErrorProvider.TotalErrors > 0)
                    {
                        MessageBox.Show((IWin32Window)wizardForm, My.Resources.PF700VC_Monitor_Page2.ErrorsExist, string.Empty, MessageBoxButtons.OK);
                    }
                    else
                    {
                        // Cancel is the default button. Choosing No continues without writing
                        // anything.
                        DialogResult result = MessageBox.Show((IWin32Window)Wizard, My.Resources.PF700VC_Monitor_Page2.AskToSaveChanges, "", 
                            MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);
                        if (result == DialogResult.Yes)
                        {
                            WriteResult wResult = Wizard.ApplyChanges();
                            // A write with major errors is handled like Cancel, so the user goes
                            // back to fix it.
                            if (wResult.HasMajorErrors)
                                result = DialogResult.Cancel;
                        }
                        if (result == DialogResult.Cancel)
                        {
                            // Returns to the previous page before updates are started, so a
                            // cancelled visit never begins polling.
                            Wizard.SetCurrentPage(Wizard.Pages.IndexOf(this) - 1);
                            return;
                        }
                    }
                }
            }

            //Grab and send initial values to the text box            
            int paramVal;
            // Fills the active step box at once instead of waiting for the first update. It only
            // does so when the read returns 0, and it applies the same 0x1F mask as the update
            // handler.
            if (DeviceAccessObj.GetParameterValue(portNumber, 700, out paramVal) == 0)
            {
                int internalVal01_05 = paramVal & 0x1F;
                ActiveStepTextBox.Text = internalVal01_05.ToString();
            }            

            //Start AcqUpdate
            m_AcqUpdate.Parameters.StartUpdates(500, UpdatePriority.AtRate);

            //Call base class.
            base.OnPageShow();
        }

        /// <summary>
        /// Stops polling while the page is not visible. The null check covers the case where OnLoad
        /// never ran.
        /// </summary>
        public override void OnPageUnshow()
        {            
            if (m_AcqUpdate != null)
                m_AcqUpdate.Parameters.StopUpdates();
            
            base.OnPageUnshow();
        }

        /// <summary>
        /// Releases designer components, then lets the base class dispose the controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        
        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Created in OnLoad. It owns the parameter list and the polling that drives every
        /// indicator on this page.
        /// </summary>
        private IRAAcquisitionUpdate m_AcqUpdate;
        
        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(PF700VC_Monitor_Page));
            label2 = new Label();
            ActiveStepLabel = new Label();
            UnitsTraveledLabel = new Label();
            UnitsTraveledTextBox = new ParameterTextBox();
            ActiveStepTextBox = new TextBox();
            groupBox1 = new GroupBox();
            UnitsTraveledUnitsLabel = new Label();
            label1 = new Label();
            SpeedFeedbackLabel = new Label();
            SpeedFeedbackTextBox = new ParameterTextBox();
            SpeedFeedbackUnitsLabel = new Label();
            DBActiveLabel = new Label();
            CurrentLimitLabel = new Label();
            InternalDBOHLabel = new Label();
            ProfileStepConflictLabel = new Label();
            DBActiveIndicator = new PictureBox();
            CurrentLimitIndicator = new PictureBox();
            InternalDBOH_Indicator = new PictureBox();
            ProfileStepConflictIndicator = new PictureBox();
            Sts08Label = new Label();
            Sts08Indicator = new PictureBox();
            Sts09Label = new Label();
            Sts09Indicator = new PictureBox();
            Sts10Label = new Label();
            Sts10Indicator = new PictureBox();
            Sts11Label = new Label();
            Sts11Indicator = new PictureBox();
            Sts12Label = new Label();
            Sts13Label = new Label();
            Sts14Label = new Label();
            Sts15Label = new Label();
            Sts12Indicator = new PictureBox();
            Sts13Indicator = new PictureBox();
            Sts14Indicator = new PictureBox();
            Sts15Indicator = new PictureBox();
            ((ISupportInitialize)DBActiveIndicator).BeginInit();
            ((ISupportInitialize)CurrentLimitIndicator).BeginInit();
            ((ISupportInitialize)InternalDBOH_Indicator).BeginInit();
            ((ISupportInitialize)ProfileStepConflictIndicator).BeginInit();
            ((ISupportInitialize)Sts08Indicator).BeginInit();
            ((ISupportInitialize)Sts09Indicator).BeginInit();
            ((ISupportInitialize)Sts10Indicator).BeginInit();
            ((ISupportInitialize)Sts11Indicator).BeginInit();
            ((ISupportInitialize)Sts12Indicator).BeginInit();
            ((ISupportInitialize)Sts13Indicator).BeginInit();
            ((ISupportInitialize)Sts14Indicator).BeginInit();
            ((ISupportInitialize)Sts15Indicator).BeginInit();
            SuspendLayout();
            // 
            // label2
            // 
            resources.ApplyResources(label2, "label2");
            label2.Name = "label2";
            // 
            // ActiveStepLabel
            // 
            resources.ApplyResources(ActiveStepLabel, "ActiveStepLabel");
            ActiveStepLabel.Name = "ActiveStepLabel";
            // 
            // UnitsTraveledLabel
            // 
            resources.ApplyResources(UnitsTraveledLabel, "UnitsTraveledLabel");
            UnitsTraveledLabel.Name = "UnitsTraveledLabel";
            // 
            // UnitsTraveledTextBox
            // 
            UnitsTraveledTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(UnitsTraveledTextBox, "UnitsTraveledTextBox");
            UnitsTraveledTextBox.Name = "UnitsTraveledTextBox";
            UnitsTraveledTextBox.OverrideParameterBounds = false;
            UnitsTraveledTextBox.ParameterID = new ParameterID(0, 701, ParameterType.RealParameter);
            UnitsTraveledTextBox.ParameterNumber = 701;
            UnitsTraveledTextBox.PortNumber = 0;
            UnitsTraveledTextBox.ReadOnly = true;
            UnitsTraveledTextBox.UserEngMaxValue = "0";
            UnitsTraveledTextBox.UserEngMinValue = "0";
            UnitsTraveledTextBox.UserInternalMaxValue = 0;
            UnitsTraveledTextBox.UserInternalMinValue = 0;
            // 
            // ActiveStepTextBox
            // 
            resources.ApplyResources(ActiveStepTextBox, "ActiveStepTextBox");
            ActiveStepTextBox.Name = "ActiveStepTextBox";
            ActiveStepTextBox.ReadOnly = true;
            // 
            // groupBox1
            // 
            resources.ApplyResources(groupBox1, "groupBox1");
            groupBox1.Name = "groupBox1";
            groupBox1.TabStop = false;
            // 
            // UnitsTraveledUnitsLabel
            // 
            resources.ApplyResources(UnitsTraveledUnitsLabel, "UnitsTraveledUnitsLabel");
            UnitsTraveledUnitsLabel.Name = "UnitsTraveledUnitsLabel";
            // 
            // label1
            // 
            resources.ApplyResources(label1, "label1");
            label1.Name = "label1";
            // 
            // SpeedFeedbackLabel
            // 
            resources.ApplyResources(SpeedFeedbackLabel, "SpeedFeedbackLabel");
            SpeedFeedbackLabel.Name = "SpeedFeedbackLabel";
            // 
            // SpeedFeedbackTextBox
            // 
            SpeedFeedbackTextBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(SpeedFeedbackTextBox, "SpeedFeedbackTextBox");
            SpeedFeedbackTextBox.Name = "SpeedFeedbackTextBox";
            SpeedFeedbackTextBox.OverrideParameterBounds = false;
            SpeedFeedbackTextBox.ParameterID = new ParameterID(0, 25, ParameterType.RealParameter);
            SpeedFeedbackTextBox.ParameterNumber = 25;
            SpeedFeedbackTextBox.PortNumber = 0;
            SpeedFeedbackTextBox.ReadOnly = true;
            SpeedFeedbackTextBox.UserEngMaxValue = "0";
            SpeedFeedbackTextBox.UserEngMinValue = "0";
            SpeedFeedbackTextBox.UserInternalMaxValue = 0;
            SpeedFeedbackTextBox.UserInternalMinValue = 0;
            // 
            // SpeedFeedbackUnitsLabel
            // 
            resources.ApplyResources(SpeedFeedbackUnitsLabel, "SpeedFeedbackUnitsLabel");
            SpeedFeedbackUnitsLabel.Name = "SpeedFeedbackUnitsLabel";
            // 
            // DBActiveLabel
            // 
            resources.ApplyResources(DBActiveLabel, "DBActiveLabel");
            DBActiveLabel.Name = "DBActiveLabel";
            // 
            // CurrentLimitLabel
            // 
            resources.ApplyResources(CurrentLimitLabel, "CurrentLimitLabel");
            CurrentLimitLabel.Name = "CurrentLimitLabel";
            // 
            // InternalDBOHLabel
            // 
            resources.ApplyResources(InternalDBOHLabel, "InternalDBOHLabel");
            InternalDBOHLabel.Name = "InternalDBOHLabel";
            // 
            // ProfileStepConflictLabel
            // 
            resources.ApplyResources(ProfileStepConflictLabel, "ProfileStepConflictLabel");
            ProfileStepConflictLabel.Name = "ProfileStepConflictLabel";
            // 
            // DBActiveIndicator
            // 
            DBActiveIndicator.BackColor = Color.Silver;
            resources.ApplyResources(DBActiveIndicator, "DBActiveIndicator");
            DBActiveIndicator.Name = "DBActiveIndicator";
            DBActiveIndicator.TabStop = false;
            // 
            // CurrentLimitIndicator
            // 
            CurrentLimitIndicator.BackColor = Color.Silver;
            resources.ApplyResources(CurrentLimitIndicator, "CurrentLimitIndicator");
            CurrentLimitIndicator.Name = "CurrentLimitIndicator";
            CurrentLimitIndicator.TabStop = false;
            // 
            // InternalDBOH_Indicator
            // 
            InternalDBOH_Indicator.BackColor = Color.Silver;
            resources.ApplyResources(InternalDBOH_Indicator, "InternalDBOH_Indicator");
            InternalDBOH_Indicator.Name = "InternalDBOH_Indicator";
            InternalDBOH_Indicator.TabStop = false;
            // 
            // ProfileStepConflictIndicator
            // 
            ProfileStepConflictIndicator.BackColor = Color.Silver;
            resources.ApplyResources(ProfileStepConflictIndicator, "ProfileStepConflictIndicator");
            ProfileStepConflictIndicator.Name = "ProfileStepConflictIndicator";
            ProfileStepConflictIndicator.TabStop = false;
            // 
            // Sts08Label
            // 
            resources.ApplyResources(Sts08Label, "Sts08Label");
            Sts08Label.Name = "Sts08Label";
            // 
            // Sts08Indicator
            // 
            Sts08Indicator.BackColor = Color.Silver;
            resources.ApplyResources(Sts08Indicator, "Sts08Indicator");
            Sts08Indicator.Name = "Sts08Indicator";
            Sts08Indicator.TabStop = false;
            // 
            // Sts09Label
            // 
            resources.ApplyResources(Sts09Label, "Sts09Label");
            Sts09Label.Name = "Sts09Label";
            // 
            // Sts09Indicator
            // 
            Sts09Indicator.BackColor = Color.Silver;
            resources.ApplyResources(Sts09Indicator, "Sts09Indicator");
            Sts09Indicator.Name = "Sts09Indicator";
            Sts09Indicator.TabStop = false;
            // 
            // Sts10Label
            // 
            resources.ApplyResources(Sts10Label, "Sts10Label");
            Sts10Label.Name = "Sts10Label";
            // 
            // Sts10Indicator
            // 
            Sts10Indicator.BackColor = Color.Silver;
            resources.ApplyResources(Sts10Indicator, "Sts10Indicator");
            Sts10Indicator.Name = "Sts10Indicator";
            Sts10Indicator.TabStop = false;
            // 
            // Sts11Label
            // 
            resources.ApplyResources(Sts11Label, "Sts11Label");
            Sts11Label.Name = "Sts11Label";
            // 
            // Sts11Indicator
            // 
            Sts11Indicator.BackColor = Color.Silver;
            resources.ApplyResources(Sts11Indicator, "Sts11Indicator");
            Sts11Indicator.Name = "Sts11Indicator";
            Sts11Indicator.TabStop = false;
            // 
            // Sts12Label
            // 
            resources.ApplyResources(Sts12Label, "Sts12Label");
            Sts12Label.Name = "Sts12Label";
            // 
            // Sts13Label
            // 
            resources.ApplyResources(Sts13Label, "Sts13Label");
            Sts13Label.Name = "Sts13Label";
            // 
            // Sts14Label
            // 
            resources.ApplyResources(Sts14Label, "Sts14Label");
            Sts14Label.Name = "Sts14Label";
            // 
            // Sts15Label
            // 
            resources.ApplyResources(Sts15Label, "Sts15Label");
            Sts15Label.Name = "Sts15Label";
            // 
            // Sts12Indicator
            // 
            Sts12Indicator.BackColor = Color.Silver;
            resources.ApplyResources(Sts12Indicator, "Sts12Indicator");
            Sts12Indicator.Name = "Sts12Indicator";
            Sts12Indicator.TabStop = false;
            // 
            // Sts13Indicator
            // 
            Sts13Indicator.BackColor = Color.Silver;
            resources.ApplyResources(Sts13Indicator, "Sts13Indicator");
            Sts13Indicator.Name = "Sts13Indicator";
            Sts13Indicator.TabStop = false;
            // 
            // Sts14Indicator
            // 
            Sts14Indicator.BackColor = Color.Silver;
            resources.ApplyResources(Sts14Indicator, "Sts14Indicator");
            Sts14Indicator.Name = "Sts14Indicator";
            Sts14Indicator.TabStop = false;
            // 
            // Sts15Indicator
            // 
            Sts15Indicator.BackColor = Color.Silver;
            resources.ApplyResources(Sts15Indicator, "Sts15Indicator");
            Sts15Indicator.Name = "Sts15Indicator";
            Sts15Indicator.TabStop = false;
            // 
            // PF700VC_Monitor_Page
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(CurrentLimitIndicator);
            Controls.Add(ProfileStepConflictIndicator);
            Controls.Add(InternalDBOH_Indicator);
            Controls.Add(Sts15Indicator);
            Controls.Add(Sts11Indicator);
            Controls.Add(Sts14Indicator);
            Controls.Add(Sts10Indicator);
            Controls.Add(Sts13Indicator);
            Controls.Add(Sts09Indicator);
            Controls.Add(Sts12Indicator);
            Controls.Add(Sts08Indicator);
            Controls.Add(DBActiveIndicator);
            Controls.Add(label1);
            Controls.Add(ProfileStepConflictLabel);
            Controls.Add(CurrentLimitLabel);
            Controls.Add(InternalDBOHLabel);
            Controls.Add(Sts15Label);
            Controls.Add(Sts11Label);
            Controls.Add(Sts14Label);
            Controls.Add(Sts10Label);
            Controls.Add(Sts13Label);
            Controls.Add(Sts09Label);
            Controls.Add(Sts12Label);
            Controls.Add(Sts08Label);
            Controls.Add(DBActiveLabel);
            Controls.Add(SpeedFeedbackUnitsLabel);
            Controls.Add(UnitsTraveledUnitsLabel);
            Controls.Add(groupBox1);
            Controls.Add(ActiveStepTextBox);
            Controls.Add(SpeedFeedbackTextBox);
            Controls.Add(SpeedFeedbackLabel);
            Controls.Add(UnitsTraveledTextBox);
            Controls.Add(UnitsTraveledLabel);
            Controls.Add(ActiveStepLabel);
            Controls.Add(label2);
            Name = "PF700VC_Monitor_Page";
            ((ISupportInitialize)DBActiveIndicator).EndInit();
            ((ISupportInitialize)CurrentLimitIndicator).EndInit();
            ((ISupportInitialize)InternalDBOH_Indicator).EndInit();
            ((ISupportInitialize)ProfileStepConflictIndicator).EndInit();
            ((ISupportInitialize)Sts08Indicator).EndInit();
            ((ISupportInitialize)Sts09Indicator).EndInit();
            ((ISupportInitialize)Sts10Indicator).EndInit();
            ((ISupportInitialize)Sts11Indicator).EndInit();
            ((ISupportInitialize)Sts12Indicator).EndInit();
            ((ISupportInitialize)Sts13Indicator).EndInit();
            ((ISupportInitialize)Sts14Indicator).EndInit();
            ((ISupportInitialize)Sts15Indicator).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        internal Label label2;
        protected Label ActiveStepLabel;
        protected Label UnitsTraveledLabel;
        /// <summary>
        /// Read-only, bound in the designer to parameter 701 on port 0.
        /// </summary>
        private ParameterTextBox UnitsTraveledTextBox;
        /// <summary>
        /// Filled in code from the low five bits of parameter 700, not through a parameter binding.
        /// </summary>
        private TextBox ActiveStepTextBox;
        private GroupBox groupBox1;
        protected Label UnitsTraveledUnitsLabel;
        protected Label label1;
        protected Label SpeedFeedbackLabel;
        /// <summary>
        /// Read-only, bound in the designer to parameter 25 on port 0.
        /// </summary>
        private ParameterTextBox SpeedFeedbackTextBox;
        /// <summary>
        /// Text is set in OnPageShow from the wizard's SpeedUnits setting.
        /// </summary>
        protected Label SpeedFeedbackUnitsLabel;
        
        /// <summary>
        /// Labels and indicators for single bits of parameters 210, 211 and 212.
        /// </summary>
        protected Label DBActiveLabel;
        protected Label CurrentLimitLabel;
        protected Label InternalDBOHLabel;
        protected Label ProfileStepConflictLabel;
        /// <summary>
        /// These indicators start Silver and turn LimeGreen while their bit is set.
        /// </summary>
        internal PictureBox DBActiveIndicator;
        internal PictureBox CurrentLimitIndicator;
        internal PictureBox InternalDBOH_Indicator;
        internal PictureBox ProfileStepConflictIndicator;

        /// <summary>
        /// Label and indicator pairs for bits 8 through 15 of parameter 700. The number in each
        /// name is the bit it shows.
        /// </summary>
        protected Label Sts08Label;
        internal PictureBox Sts08Indicator;
        protected Label Sts09Label;
        internal PictureBox Sts09Indicator;
        protected Label Sts10Label;
        internal PictureBox Sts10Indicator;
        protected Label Sts11Label;
        internal PictureBox Sts11Indicator;
        protected Label Sts12Label;
        protected Label Sts13Label;
        protected Label Sts14Label;
        protected Label Sts15Label;
        internal PictureBox Sts12Indicator;
        internal PictureBox Sts13Indicator;
        internal PictureBox Sts14Indicator;
        internal PictureBox Sts15Indicator;
    }
}
