/*
 * Edits one step of a drive profile inside the wizard and keeps three graphs in step with that
 * step's StepInfo. Each page instance handles the eight parameters of step n, offset by 10 per
 * step from the base numbers set in InitializeComponent. User edits and graph drags write into
 * StepInfo or the cached parameters. Events from StepInfo and the cached parameters flow back to
 * refresh enablement, limits, labels, error icons and graphs: step type change, value change, new
 * graph points, error updates and positioning allowed. The Value field appears as either a combo
 * box or a text box with sign radio buttons, and is copied to and from the real value parameter by
 * a pair of methods guarded by m_bIsUpdatingValue. OnLoad must run before the other handlers,
 * because nearly all of them read m_StepInfo and m_ProfileWizard, which it sets.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Globalization;
using ZenmeTro;
using SylaTec;
using PF700VCProfileWizard;
namespace PF700VCProfileWizard.PF700VC_StepPage
{
    public partial class PF700VC_Step_Page : WizardPage
    {

        #region Construction

        /// <summary>
        /// Builds the page for step nStep, counted from 1. m_nStep is stored here and read again in
        /// OnLoad to pick this step's StepInfo.
        /// </summary>
        public PF700VC_Step_Page(int nStep)
        {
            m_nStep = nStep;
            InitializeComponent();
            // Step n uses the block of ten parameters that starts at base + 10 * (n - 1). Step 1
            // keeps 720–727; step 3 uses 740 for the type, 741 for speed and so on up to 747 for
            // the next step.
            StepTypeComboBox.ParameterNumber += 10 * (m_nStep - 1);
            StepSpeedTextBox.ParameterNumber += 10 * (m_nStep - 1);
            AccelTimeTextBox.ParameterNumber += 10 * (m_nStep - 1);
            DecelTimeTextBox.ParameterNumber += 10 * (m_nStep - 1);
            ValueParamTextBox.ParameterNumber += 10 * (m_nStep - 1);
            DwellTextBox.ParameterNumber += 10 * (m_nStep - 1);
            NumTimesRepeatTextBox.ParameterNumber += 10 * (m_nStep - 1);
            NextStepTextBox.ParameterNumber += 10 * (m_nStep - 1);
            string strStep = string.Format(My.Resources.PF700VC_Step_Page2.StepNum, m_nStep);
            TreeItemText = strStep;
            TitleLabel.Text = strStep;
        }

        /// <summary>
        /// Sets up the page in a fixed order: text arrays, base load, graph segment titles, then
        /// (outside the designer) binding to this step's StepInfo and event wiring. It then runs
        /// each update handler once, so the controls match the current data before any change event
        /// arrives.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            // Set before the controls load: Mono paints the step type box while they do.
            m_StepTypeMainTexts = new[] { My.Resources.PF700VC_Step_Page2.StepType_VelEnd_MainText, My.Resources.PF700VC_Step_Page2.StepType_VelTime_MainText, My.Resources.PF700VC_Step_Page2.StepType_VelTimeBlend_MainText, My.Resources.PF700VC_Step_Page2.StepType_VelDigIn_MainText, My.Resources.PF700VC_Step_Page2.StepType_PosEncIncr_MainText, My.Resources.PF700VC_Step_Page2.StepType_VelEncIncBlend_MainText, My.Resources.PF700VC_Step_Page2.StepType_PosEncAbs_MainText, My.Resources.PF700VC_Step_Page2.StepType_PosEndHold_MainText, My.Resources.PF700VC_Step_Page2.StepType_VelParam_MainText };
            // Titles get a velocity or a position prefix according to the type. Both arrays hold
            // nine entries in the same order as the rows of the dragability tables, and
            // StepTypeComboBox_DrawItem indexes them directly with the step type enum value.
            m_StepTypeTitles = new[] { string.Format(My.Resources.PF700VC_Step_Page2.StepType_Vel_Pre, My.Resources.PF700VC_Step_Page2.StepType_VelEnd_Title), string.Format(My.Resources.PF700VC_Step_Page2.StepType_Vel_Pre, My.Resources.PF700VC_Step_Page2.StepType_VelTime_Title), string.Format(My.Resources.PF700VC_Step_Page2.StepType_Vel_Pre, My.Resources.PF700VC_Step_Page2.StepType_VelTimeBlend_Title), string.Format(My.Resources.PF700VC_Step_Page2.StepType_Vel_Pre, My.Resources.PF700VC_Step_Page2.StepType_VelDigIn_Title), string.Format(My.Resources.PF700VC_Step_Page2.StepType_Pos_Pre, My.Resources.PF700VC_Step_Page2.StepType_PosEncIncr_Title), string.Format(My.Resources.PF700VC_Step_Page2.StepType_Vel_Pre, My.Resources.PF700VC_Step_Page2.StepType_VelEncIncBlend_Title), string.Format(My.Resources.PF700VC_Step_Page2.StepType_Pos_Pre, My.Resources.PF700VC_Step_Page2.StepType_PosEncAbs_Title), string.Format(My.Resources.PF700VC_Step_Page2.StepType_Pos_Pre, My.Resources.PF700VC_Step_Page2.StepType_PosEndHold_Title), string.Format(My.Resources.PF700VC_Step_Page2.StepType_Vel_Pre, My.Resources.PF700VC_Step_Page2.StepType_VelParam_Title) };
            base.OnLoad(e);
            // Both graphs split a step into six segments: 0 previous step, 1 ramp up, 2 hold until
            // the transition, 3 ramp down, 4 dwell, 5 next step. The step change, time change, Y
            // change and selection handlers below rely on these indices.
            const int m_nNumSteps = 6;
            VelocityGraphControl.NumberOfSteps = m_nNumSteps;
            VelocityGraphControl.SetStepTitle(0, My.Resources.PF700VC_Step_Page2.VelocityGraph_Prev);
            VelocityGraphControl.SetStepTitle(1, My.Resources.PF700VC_Step_Page2.VelocityGraph_RampUp);
            VelocityGraphControl.SetStepTitle(2, My.Resources.PF700VC_Step_Page2.VelocityGraph_HoldToNext);
            VelocityGraphControl.SetStepTitle(3, My.Resources.PF700VC_Step_Page2.VelocityGraph_RampDown);
            VelocityGraphControl.SetStepTitle(4, My.Resources.PF700VC_Step_Page2.VelocityGraph_Dwell);
            VelocityGraphControl.SetStepTitle(5, My.Resources.PF700VC_Step_Page2.VelocityGraph_Next);
            PositionGraphControl.NumberOfSteps = m_nNumSteps;
            PositionGraphControl.SetStepTitle(0, My.Resources.PF700VC_Step_Page2.VelocityGraph_Prev);
            PositionGraphControl.SetStepTitle(1, My.Resources.PF700VC_Step_Page2.VelocityGraph_RampUp);
            PositionGraphControl.SetStepTitle(2, My.Resources.PF700VC_Step_Page2.VelocityGraph_HoldToNext);
            PositionGraphControl.SetStepTitle(3, My.Resources.PF700VC_Step_Page2.VelocityGraph_RampDown);
            PositionGraphControl.SetStepTitle(4, My.Resources.PF700VC_Step_Page2.VelocityGraph_Dwell);
            PositionGraphControl.SetStepTitle(5, My.Resources.PF700VC_Step_Page2.VelocityGraph_Next);
            // In the designer there is no Wizard, so everything that reads the wizard, StepInfo or
            // cached parameters is skipped.
            if (DesignMode)
                return;
            m_ProfileWizard = (PF700VC_ProfileWizard)Wizard;
            // StepsInformation.Steps is zero based while m_nStep counts from 1, hence the minus
            // one; step 1 reads Steps[0].
            m_StepInfo = m_ProfileWizard.StepsInformation.Steps[m_nStep - 1];

            // The combo box and the text box show the value parameter on screen, so their tooltips
            // are built from ValueParamTextBox's parameter number and its existing tooltip.
            Wizard.WizardToolTip.SetToolTip(ValueComboBox, string.Format(My.Resources.PF700VC_Step_Page2.Value_CB_ToolTip, ValueParamTextBox.ParameterNumber, Environment.NewLine));
            Wizard.WizardToolTip.SetToolTip(ValueTextBox, Wizard.WizardToolTip.GetToolTip(ValueParamTextBox));
            // The two arrays pair each parameter control with its label by position, so their
            // order must match. Each label's tooltip names the parameter; on the step 3 page the
            // step type label shows "[P740 - " then the cached parameter's name and "]".
            IParameterControl[] arrControl = { StepTypeComboBox, StepSpeedTextBox, AccelTimeTextBox, DecelTimeTextBox, ValueParamTextBox, DwellTextBox, NumTimesRepeatTextBox, NextStepTextBox };
            Label[] arrLabels = { StepTypeLabel, StepSpeedLabel, AccelTimeLabel, DecelTimeLabel, ValueLabel, DwellLabel, NumTimesRepeatLabel, NextStepLabel };
            for (int i = 0; i <= arrControl.Length - 1; ++i)
            {
                int nParam = arrControl[i].GetUsedParameterIDs()[0].Number;
                Wizard.WizardToolTip.SetToolTip(arrLabels[i], "[P" + nParam + " - " + Wizard.GetCachedParameter(0, nParam).pi.strName + "]");
            }
            // From here on StepInfo pushes error and info strings to this page whenever they
            // change.
            m_StepInfo.ErrorIconUpdateEvent += new System.EventHandler<ErrorIconUpdateEventArgs>(m_CurrentStep_ErrorIconUpdateEvent);

            CachedParameter CurrentStepTypeParameter = Wizard.GetCachedParameter(StepTypeComboBox.PortNumber, StepTypeComboBox.ParameterNumber);
            // The step type and value changes arrive through the cached parameter events, so an
            // edit that reaches the cached parameter by any path refreshes this page.
            CurrentStepTypeParameter.ParameterValueChangeEvent += StepTypeValueChangeEvent;

            CachedParameter CurrentValueTempParameter = Wizard.GetCachedParameter(ValueParamTextBox.PortNumber, ValueParamTextBox.ParameterNumber);
            CurrentValueTempParameter.ParameterValueChangeEvent += Value_ValueChangeEvent;

            // Called directly once with the current step type, so enablement, limits, labels and
            // the position tab match the loaded step; the handler reads neither sender nor its
            // event arguments.
            StepTypeValueChangeEvent(null, new ParameterValueEventArgs("", (int)m_StepInfo.StepType, 0, 0));

            // The value controls and the graphs are filled here, before the StepGraphPointsUpdated
            // subscription below, so the first draw does not depend on that event.
            UpdateValue_ValueToVisible();
            UpdateGraphs();
            m_StepInfo.StepGraphPointsUpdated += new System.EventHandler(m_CurrentStep_StepGraphPointsUpdated);
            m_ProfileWizard.StepsInformation.PositioningAllowed_Change += new System.EventHandler(PositioningAllowed_Changed);
            // Pushes the step's current error strings through the same handler the StepInfo event
            // uses, so icons appear without waiting for a change.
            m_CurrentStep_ErrorIconUpdateEvent(null, new ErrorIconUpdateEventArgs(m_StepInfo.ErrorStrings));
            Wizard.Move += Wizard_Move;
            // Runs last, trimming the step type list to what positioning currently allows.
            PositioningAllowed_Changed(null, null);
        }


        #endregion

        #region Client Error Updates Handling
        /// <summary>
        /// Routes each error or info string from StepInfo to its control. Error keys set the
        /// control's AuxiliaryError. Info keys go through the wizard's info provider. Value errors
        /// are read from m_StepInfo.ErrorStrings by UpdateValue_VisibleError first, because the
        /// value is shown on two alternative controls.
        /// </summary>
        private void m_CurrentStep_ErrorIconUpdateEvent(object sender, ErrorIconUpdateEventArgs e)
        {
            UpdateValue_VisibleError();
            // Only keys present in e.Errors are handled; a control whose key is absent keeps its
            // current error or info.
            foreach (StepInfo.ErrorIconUpdateKey ErrorToUpdate in e.Errors.Keys)
            {
                switch (ErrorToUpdate)
                {
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.StepTypeError:
                        StepTypeComboBox.AuxiliaryError = e.Errors[ErrorToUpdate];
                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.VelocityError:
                        StepSpeedTextBox.AuxiliaryError = e.Errors[ErrorToUpdate];
                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.AccelTimeError:
                        AccelTimeTextBox.AuxiliaryError = e.Errors[ErrorToUpdate];
                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.DecelTimeError:
                        DecelTimeTextBox.AuxiliaryError = e.Errors[ErrorToUpdate];
                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.DwellError:
                        DwellTextBox.AuxiliaryError = e.Errors[ErrorToUpdate];
                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.BatchError:
                        NumTimesRepeatTextBox.AuxiliaryError = e.Errors[ErrorToUpdate];
                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.NextStepError:
                        NextStepTextBox.AuxiliaryError = e.Errors[ErrorToUpdate];
                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.StepTypeInfo:
                        // An info string is shown only if the control has no error, and an empty
                        // info string always clears. With an error present and a non-empty info
                        // string, the info is cleared so the info icon never sits beside an error
                        // icon.
                        if ((string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(StepTypeComboBox)) || string.IsNullOrEmpty(e.Errors[ErrorToUpdate])))
                        {
                            Wizard.WizardInfoProvider.SetError(StepTypeComboBox, e.Errors[ErrorToUpdate]);
                        }
                        else
                        {
                            Wizard.WizardInfoProvider.SetError(StepTypeComboBox, "");
                        }

                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.VelocityInfo:
                        if ((string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(StepSpeedTextBox)) || string.IsNullOrEmpty(e.Errors[ErrorToUpdate])))
                        {
                            Wizard.WizardInfoProvider.SetError(StepSpeedTextBox, e.Errors[ErrorToUpdate]);
                        }
                        else
                        {
                            Wizard.WizardInfoProvider.SetError(StepSpeedTextBox, "");
                        }

                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.AccelTimeInfo:
                        if ((string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(AccelTimeTextBox)) || string.IsNullOrEmpty(e.Errors[ErrorToUpdate])))
                        {
                            Wizard.WizardInfoProvider.SetError(AccelTimeTextBox, e.Errors[ErrorToUpdate]);
                        }
                        else
                        {
                            Wizard.WizardInfoProvider.SetError(AccelTimeTextBox, "");
                        }

                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.DecelTimeInfo:
                        if ((string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(DecelTimeTextBox)) || string.IsNullOrEmpty(e.Errors[ErrorToUpdate])))
                        {
                            Wizard.WizardInfoProvider.SetError(DecelTimeTextBox, e.Errors[ErrorToUpdate]);
                        }
                        else
                        {
                            Wizard.WizardInfoProvider.SetError(DecelTimeTextBox, "");
                        }

                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.ValueInfo:
                        // The error check looks at ValueTextBox, whose error text
                        // UpdateValue_VisibleError mirrors from ValueParamTextBox. Both value
                        // controls get the same info, so it appears on whichever of them is
                        // visible.
                        if ((string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(ValueTextBox)) || string.IsNullOrEmpty(e.Errors[ErrorToUpdate])))
                        {
                            Wizard.WizardInfoProvider.SetError(ValueComboBox, e.Errors[ErrorToUpdate]);
                            Wizard.WizardInfoProvider.SetError(ValueTextBox, e.Errors[ErrorToUpdate]);
                        }
                        else
                        {
                            Wizard.WizardInfoProvider.SetError(ValueComboBox, "");
                            Wizard.WizardInfoProvider.SetError(ValueTextBox, "");
                        }

                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.DwellInfo:
                        if ((string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(DwellTextBox)) || string.IsNullOrEmpty(e.Errors[ErrorToUpdate])))
                        {
                            Wizard.WizardInfoProvider.SetError(DwellTextBox, e.Errors[ErrorToUpdate]);
                        }
                        else
                        {
                            Wizard.WizardInfoProvider.SetError(DwellTextBox, "");
                        }

                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.BatchInfo:
                        if ((string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(NumTimesRepeatTextBox)) || string.IsNullOrEmpty(e.Errors[ErrorToUpdate])))
                        {
                            Wizard.WizardInfoProvider.SetError(NumTimesRepeatTextBox, e.Errors[ErrorToUpdate]);
                        }
                        else
                        {
                            Wizard.WizardInfoProvider.SetError(NumTimesRepeatTextBox, "");
                        }

                        break;
                    case PF700VCProfileWizard.StepInfo.ErrorIconUpdateKey.NextStepInfo:
                        if ((string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(NextStepTextBox)) || string.IsNullOrEmpty(e.Errors[ErrorToUpdate])))
                        {
                            Wizard.WizardInfoProvider.SetError(NextStepTextBox, e.Errors[ErrorToUpdate]);
                        }
                        else
                        {
                            Wizard.WizardInfoProvider.SetError(NextStepTextBox, "");
                        }

                        break;
                    default:
                        break;
                }
            }
        }
        #endregion

        #region Event Handling

        #region Base Class Overrides

        /// <summary>
        /// StepsGraph is one control owned by the wizard and shared by the step pages. Each time a
        /// page shows, the graph is moved into that page's Steps tab and its highlighted column is
        /// set to this step's execution index.
        /// </summary>
        public override void OnPageShow()
        {
            base.OnPageShow();
            m_ProfileWizard.StepsGraph.Parent = StepsTabPage;
            m_ProfileWizard.StepsGraph.CurrentStep = m_ProfileWizard.StepsInformation.GetExecutionIndex(m_StepInfo);
            StepTypeComboBox.Focus();
        }
        /// <summary>
        /// The page is legal only when the base check passes and the wizard's error provider
        /// reports no error on any control of this page.
        /// </summary>
        public override bool IsPageLegal()
        {
            bool bReturnValue = base.IsPageLegal();
            bReturnValue &= !Wizard.WizardErrorProvider.DoesPageHaveError(this);
            return bReturnValue;
        }
        /// <summary>
        /// After the parameters are reread, speed units and speed limits are recomputed, because
        /// both come from StepsInformation values rather than from this page's controls.
        /// </summary>
        public override void RefreshPageParameters()
        {
            base.RefreshPageParameters();
            UpdateStepSpeedUnits();
            UpdateStepSpeedMinMax();
        }
        #endregion
        #region Step Type

        /// <summary>
        /// Runs whenever the step type parameter changes, and once from OnLoad. The position tab is
        /// present only while the step uses positioning: setting Parent re-adds it, and otherwise
        /// it is removed. Each Update call then reapplies enablement, limits and labels for the new
        /// type. For digital input and parameter level types, segment 2 of the velocity graph is
        /// marked time independent; every other type clears the flag on all six segments.
        /// </summary>
        private void StepTypeValueChangeEvent(object sender, SylaTec.ParameterValueEventArgs e)
        {

            // visibility of position tab
            if (m_StepInfo.PositioningUsed)
            {
                PositionTabPage.Parent = GraphsTabControl;
            }
            else if (GraphsTabControl.Controls.Contains(PositionTabPage))
            {
                GraphsTabControl.Controls.Remove(PositionTabPage);
            }

            UpdateNumTimesRepeatEnabled();
            UpdateNextStepEnabled();
            UpdateAccelTimeEnabled();
            UpdateDecelTimeEnabled();
            UpdateStepSpeedEnabled();
            UpdateValueEnabledEtc();
            UpdateDwellEnabled_Name();

            switch (m_StepInfo.StepType)
            {
                case StepTypeEnums.Vel_DigInput:
                case StepTypeEnums.Vel_ParamLevel:
                    VelocityGraphControl.SetStepTimeIndependant(0, false);
                    VelocityGraphControl.SetStepTimeIndependant(1, false);
                    VelocityGraphControl.SetStepTimeIndependant(2, true);
                    VelocityGraphControl.SetStepTimeIndependant(3, false);
                    VelocityGraphControl.SetStepTimeIndependant(4, false);
                    VelocityGraphControl.SetStepTimeIndependant(5, false);

                    break;
                default:
                    for (int i = 0; i <= 5; ++i)
                        VelocityGraphControl.SetStepTimeIndependant(i, false);
                    break;
            }
        }

        /// <summary>
        /// When positioning is allowed, the full enum list is reloaded from the parameter.
        /// Otherwise the absolute, incremental, end-hold and incremental-blend encoder types are
        /// removed from the list.
        /// </summary>
        private void PositioningAllowed_Changed(object sender, EventArgs e)
        {
            if (m_ProfileWizard.StepsInformation.PositioningAllowed)
                StepTypeComboBox.LoadParameterComboBox();
            else
            {
                // Removal of selection key if given option is removed
                StepTypeComboBox.RemoveEnum((int)StepTypeEnums.Pos_EncoderAbs);
                StepTypeComboBox.RemoveEnum((int)StepTypeEnums.Pos_EncoderIncr);
                StepTypeComboBox.RemoveEnum((int)StepTypeEnums.Pos_EndHoldPos);
                StepTypeComboBox.RemoveEnum((int)StepTypeEnums.Vel_EncoderIncrBlend);
            }

            IsPageLegal();
        }

        /// <summary>
        /// Owner-draws the step type box. Index -1 is the closed box with no list item, for which
        /// the cached parameter's display text is drawn. The same pass updates the type title and
        /// the description form. While a list item is highlighted or selected, that item's enum
        /// value is used, so hovering over an item previews its description; otherwise the
        /// parameter's current internal value is used.
        /// </summary>
        private void StepTypeComboBox_DrawItem(object sender, DrawItemEventArgs e)
        {
            e.DrawBackground();
            System.Drawing.Brush brush = new System.Drawing.SolidBrush(e.ForeColor);
            try
            {
                if (e.Index >= 0)
                    e.Graphics.DrawString(StepTypeComboBox.Items[e.Index].ToString(), e.Font, brush, e.Bounds.Location);
                else
                    e.Graphics.DrawString(Wizard.GetCachedParameter(StepTypeComboBox.PortNumber, StepTypeComboBox.ParameterNumber).Value, e.Font, brush, e.Bounds.Location);
            }
            finally
            {
                // The brush is created for each draw call and disposed in finally, so an exception
                // while drawing does not leave it undisposed.
                brush.Dispose();
            }
            e.DrawFocusRectangle();
            int stepType = 0;
            // Only real list items (index 0 or above) carry an EnumeratedParameterItem; index -1
            // falls through to the cached value.
            if ((e.State & (DrawItemState.HotLight | DrawItemState.Selected)) != 0 & e.Index >= 0)
            {
                EnumeratedParameterItem item = StepTypeComboBox.Items[e.Index] as EnumeratedParameterItem;
                stepType = item.EnumValue;
            }
            else
            {
                stepType = Wizard.GetCachedParameter(StepTypeComboBox.PortNumber, StepTypeComboBox.ParameterNumber).InternalValue;
            }

            // Both text arrays have nine entries, so stepType must be an enum value from 0 to 8
            // here.
            StepTypeTitleLabel.Text = m_StepTypeTitles[stepType];
            m_StepTypeDescription.Text = m_StepTypeMainTexts[stepType];
        }

        /// <summary>
        /// Toggles the description form. Before showing it, the form is placed under the button,
        /// and Show(Wizard) makes the wizard its owner.
        /// </summary>
        private void ShowStepTypeDetailButton_Click(object sender, EventArgs e)
        {
            if (m_StepTypeDescription.Visible)
            {
                m_StepTypeDescription.Visible = false;
            }
            else
            {

                MoveShowStepType();
                m_StepTypeDescription.Show(Wizard);
            }
        }

        /// <summary>
        /// The description form is a separate window, so it is hidden whenever the page is hidden;
        /// otherwise it would stay on screen over another page.
        /// </summary>
        public override void OnPageUnshow()
        {
            m_StepTypeDescription.Visible = false;
            base.OnPageUnshow();
        }

        /// <summary>
        /// Also hidden when focus leaves the page.
        /// </summary>
        protected override void OnLeave(EventArgs e)
        {
            m_StepTypeDescription.Visible = false;
            base.OnLeave(e);
        }
        /// <summary>
        /// Keeps an open description form under its button when the wizard window moves.
        /// </summary>
        private void Wizard_Move(object sender, EventArgs e)
        {
            if (m_StepTypeDescription.Visible)
            {
                MoveShowStepType();
            }
        }
        /// <summary>
        /// Computes a point just below ShowStepTypeDetailButton. It starts from the wizard's
        /// non-client offset (outer size minus client size in each direction) plus the button's
        /// height and bottom margin. It then adds the Location of the button and of every parent up
        /// to the top-level form, whose Location is in screen coordinates. Example: button at (10,
        /// 40), panel at (0, 0), page at (200, 50), wizard at (300, 100), 16 px extra width, 39 px
        /// extra height, 23 px button, 3 px margin: X = 16 + 10 + 200 + 300 = 526, Y = 23 + 3 + 39
        /// + 40 + 50 + 100 = 255.
        /// </summary>
        private void MoveShowStepType()
        {
            Control currentControl = ShowStepTypeDetailButton;
            System.Drawing.Point newLocation;
            newLocation = new System.Drawing.Point(Wizard.Bounds.Width - Wizard.ClientRectangle.Width, currentControl.Height + currentControl.Margin.Bottom + Wizard.Bounds.Height - Wizard.ClientRectangle.Height);
            while (currentControl != null)
            {
                newLocation.X += currentControl.Location.X;
                newLocation.Y += currentControl.Location.Y;
                currentControl = currentControl.Parent;
            }
            m_StepTypeDescription.Location = newLocation;
        }
        #endregion

        #region Num Repeat
        /// <summary>
        /// Enables the repeat count box only if the step type uses the batch parameter, then
        /// revalidates so its error state follows the new enabled state.
        /// </summary>
        private void UpdateNumTimesRepeatEnabled()
        {
            NumTimesRepeatTextBox.Enabled = AllStepsInformation.IsParameterUsed(m_StepInfo.StepType, StepParamEnums.Batch);
            NumTimesRepeatTextBox.IsValid();
        }
        #endregion

        #region Next Step
        /// <summary>
        /// Same pattern for the next step number.
        /// </summary>
        private void UpdateNextStepEnabled()
        {
            NextStepTextBox.Enabled = AllStepsInformation.IsParameterUsed(m_StepInfo.StepType, StepParamEnums.Next);
            NextStepTextBox.IsValid();
        }
        #endregion

        #region Accel Time
        /// <summary>
        /// Same pattern for the accel time.
        /// </summary>
        private void UpdateAccelTimeEnabled()
        {
            AccelTimeTextBox.Enabled = AllStepsInformation.IsParameterUsed(m_StepInfo.StepType, StepParamEnums.AccelTime);
            AccelTimeTextBox.IsValid();
        }
        #endregion

        #region Decel Time
        /// <summary>
        /// Same pattern for the decel time.
        /// </summary>
        private void UpdateDecelTimeEnabled()
        {
            DecelTimeTextBox.Enabled = AllStepsInformation.IsParameterUsed(m_StepInfo.StepType, StepParamEnums.DecelTime);
            DecelTimeTextBox.IsValid();
        }
        #endregion

        #region Velocity
        /// <summary>
        /// Limits and units are set before IsValid, so validation checks the speed against the
        /// limits of the new step type.
        /// </summary>
        private void UpdateStepSpeedEnabled()
        {
            StepSpeedTextBox.Enabled = AllStepsInformation.IsParameterUsed(m_StepInfo.StepType, StepParamEnums.Velocity);
            UpdateStepSpeedMinMax();
            UpdateStepSpeedUnits();
            StepSpeedTextBox.IsValid();
        }
        /// <summary>
        /// A SpeedUnits value of 0 selects Hz; any other value selects RPM. UpdateVelocityGraph and
        /// UpdateStepsGraph use the same test for their axis titles.
        /// </summary>
        private void UpdateStepSpeedUnits()
        {
            if ((int)m_ProfileWizard.StepsInformation.SpeedUnits == 0)
                StepSpeedUnitsLabel.Text = My.Resources.PF700VC_Step_Page2.P721_Hz;
            else
                StepSpeedUnitsLabel.Text = My.Resources.PF700VC_Step_Page2.P721_RPM;
        }

        /// <summary>
        /// For the three encoder-based types, the internal minimum is 0; the velocity graph's Y
        /// drag stores an absolute value for the same types. Other types may go below zero, down to
        /// the larger of the reverse speed limit and minus the maximum speed. With MaxSpeed 60, a
        /// ReverseSpeedLimit of -40 gives -40 and one of -100 gives -60. OverrideParameterBounds
        /// makes the box check against these user limits.
        /// </summary>
        private void UpdateStepSpeedMinMax()
        {
            if (m_StepInfo.StepType == StepTypeEnums.Vel_EncoderIncrBlend | m_StepInfo.StepType == StepTypeEnums.Pos_EncoderAbs | m_StepInfo.StepType == StepTypeEnums.Pos_EncoderIncr)
                StepSpeedTextBox.UserInternalMinValue = 0;
            else
                StepSpeedTextBox.UserEngMinValue = Math.Max(m_ProfileWizard.StepsInformation.ReverseSpeedLimit, -m_ProfileWizard.StepsInformation.MaxSpeed).ToString();
            StepSpeedTextBox.UserEngMaxValue = m_ProfileWizard.StepsInformation.MaxSpeed.ToString();
            StepSpeedTextBox.OverrideParameterBounds = true;
        }
        #endregion

        #region Value
        /// <summary>
        /// Configures the value field for the current step type. It decides which of ValueComboBox
        /// and ValueTextBox is shown, whether the sign radio buttons appear, the label and units
        /// (from the static tables indexed by the enum value) and the accepted range on
        /// ValueParamTextBox.
        /// </summary>
        private void UpdateValueEnabledEtc()
        {
            StepTypeEnums stepType = m_StepInfo.StepType;
            bool bValueIsUsed = AllStepsInformation.IsParameterUsed(stepType, StepParamEnums.Value);
            bool bValueLevelParam = stepType == StepTypeEnums.Vel_ParamLevel;
            bool bValueDigInput = stepType == StepTypeEnums.Vel_DigInput;
            ValueParamTextBox.Enabled = bValueIsUsed;
            ValueComboBox.Enabled = bValueIsUsed && bValueDigInput;
            ValueTextBox.Enabled = bValueIsUsed && !bValueDigInput;
            ValueComboBox.Visible = bValueIsUsed && bValueDigInput;
            // The text box is visible in every case except a used digital input value, so exactly
            // one of the two value controls is visible at a time.
            ValueTextBox.Visible = !bValueIsUsed || !bValueDigInput;
            ValueUnitsLabel.Text = m_strValueUnitsLabel[(int)stepType];
            ValueTransitionWhen.Visible = bValueIsUsed && bValueLevelParam;
            ValuePosCompareRadioButton.Visible = bValueIsUsed && bValueLevelParam;
            ValueNegCompareRadioButton.Visible = bValueIsUsed && bValueLevelParam;
            ValueLabel.Text = m_strValueLabel[(int)stepType];
            switch (stepType)
            {
                case StepTypeEnums.Vel_Time:
                case StepTypeEnums.Vel_TimeBlend:
                    ValueParamTextBox.UserEngMinValue = "0";
                    ValueParamTextBox.UserEngMaxValue = m_ProfileWizard.StepsInformation.ValueMax.ToString();
                    ValueParamTextBox.OverrideParameterBounds = true;
                    Wizard.WizardToolTip.SetToolTip(ValueTextBox, Wizard.WizardToolTip.GetToolTip(ValueParamTextBox));
                    break;
                // Six matches the number of entries in ValueComboBox; combo index i stands for
                // value i + 1.
                case StepTypeEnums.Vel_DigInput:
                    ValueParamTextBox.UserEngMinValue = "1";
                    ValueParamTextBox.UserEngMaxValue = "6";
                    ValueParamTextBox.OverrideParameterBounds = true;
                    break;
                case StepTypeEnums.Pos_EncoderIncr:
                case StepTypeEnums.Vel_EncoderIncrBlend:
                case StepTypeEnums.Pos_EncoderAbs:
                    ValueParamTextBox.OverrideParameterBounds = false;
                    // Encoder types keep the parameter's own bounds, and the tooltip lists
                    // StepsInformation's ValueMin and ValueMax with two decimal places.
                    Wizard.WizardToolTip.SetToolTip(ValueTextBox, string.Format(My.Resources.PF700VC_Step_Page2.Value_TB_ToolTip, ValueParamTextBox.ParameterNumber, Environment.NewLine, m_ProfileWizard.StepsInformation.ValueMin.ToString("0" + NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "00"), m_ProfileWizard.StepsInformation.ValueMax.ToString("0" + NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "00")));
                    break;
                // A parameter level value is signed: the range is symmetric, and the sign is
                // chosen with the radio buttons. With LastParameter 900 the box accepts -900 to
                // 900, while the tooltip shows 1 to 900.
                case StepTypeEnums.Vel_ParamLevel:
                    ValueParamTextBox.UserEngMinValue = (-m_ProfileWizard.StepsInformation.LastParameter).ToString();
                    ValueParamTextBox.UserEngMaxValue = m_ProfileWizard.StepsInformation.LastParameter.ToString();
                    ValueParamTextBox.OverrideParameterBounds = true;
                    Wizard.WizardToolTip.SetToolTip(ValueTextBox, string.Format(My.Resources.PF700VC_Step_Page2.Value_TB_ToolTip, ValueParamTextBox.ParameterNumber, Environment.NewLine, 1, m_ProfileWizard.StepsInformation.LastParameter.ToString()));
                    break;
                case StepTypeEnums.Vel_End:
                    break;
            }

            // Revalidation comes before UpdateValue_ValueToVisible, so ValueParamTextBox's error
            // text is current when UpdateValue_VisibleError copies it.
            ValueParamTextBox.IsValid();
            UpdateValue_ValueToVisible();
        }

        /// <summary>
        /// Index -1 is drawn with ValueParamTextBox's text, so a value with no matching item still
        /// shows what the parameter holds.
        /// </summary>
        private void ValueComboBox_DrawItem(object sender, DrawItemEventArgs e)
        {
            e.DrawBackground();
            System.Drawing.Brush brush = new System.Drawing.SolidBrush(e.ForeColor);
            try
            {
                if (e.Index >= 0)
                    e.Graphics.DrawString(ValueComboBox.Items[e.Index].ToString(), e.Font, brush, e.Bounds.Location);
                else
                    e.Graphics.DrawString(ValueParamTextBox.Text, e.Font, brush, e.Bounds.Location);
            }
            finally
            {
                brush.Dispose();
            }
            e.DrawFocusRectangle();
        }

        /// <summary>
        /// Mirrors the value error onto both value controls. StepInfo's ValueError, when present,
        /// is first copied into ValueParamTextBox.AuxiliaryError; when the key is absent,
        /// AuxiliaryError is left as it was. A digital input step with no combo selection and no
        /// auxiliary error gets a dedicated message. Otherwise the error provider text already on
        /// ValueParamTextBox is copied.
        /// </summary>
        private void UpdateValue_VisibleError()
        {
            Dictionary<StepInfo.ErrorIconUpdateKey, string> Errors = m_StepInfo.ErrorStrings;
            int nComboBoxIndex = ValueComboBox.SelectedIndex;
            string strValueError = "";
            if (Errors.ContainsKey(StepInfo.ErrorIconUpdateKey.ValueError))
                ValueParamTextBox.AuxiliaryError = Errors[StepInfo.ErrorIconUpdateKey.ValueError];
            if (string.IsNullOrEmpty(ValueParamTextBox.AuxiliaryError) && m_StepInfo.StepType == StepTypeEnums.Vel_DigInput && nComboBoxIndex < 0)
                strValueError = My.Resources.Resources.Value_DigIn_Error;
            else
                strValueError = Wizard.WizardErrorProvider.GetError(ValueParamTextBox);
            Wizard.WizardErrorProvider.SetError(ValueComboBox, strValueError);
            Wizard.WizardErrorProvider.SetError(ValueTextBox, strValueError);
        }
        /// <summary>
        /// For parameter level steps, the dwell label and units depend on the value, so they are
        /// refreshed with it.
        /// </summary>
        private void Value_ValueChangeEvent(object sender, SylaTec.ParameterValueEventArgs e)
        {
            UpdateValue_ValueToVisible();
            if (m_StepInfo.StepType == StepTypeEnums.Vel_ParamLevel)
            {
                UpdateDwellEnabled_Name();
            }
        }
        /// <summary>
        /// Copies m_StepInfo.Value into whichever control shows it. m_bIsUpdatingValue blocks
        /// reentry: setting SelectedIndex, Text or a radio button's Checked raises events that
        /// reach UpdateValue_VisibleToValue. That method returns at once instead of writing the
        /// value just displayed back to the parameter. The flag is reset in finally, so an
        /// exception cannot leave it set.
        /// </summary>
        private void UpdateValue_ValueToVisible()
        {
            if (m_bIsUpdatingValue)
                return;
            m_bIsUpdatingValue = true;
            try
            {
                double dblValue = m_StepInfo.Value;
                int nValue = (int)dblValue;
                // Cleared first, so a selection left over from an earlier value or step type does
                // not stay on screen.
                ValueComboBox.SelectedIndex = -1;
                switch (m_StepInfo.StepType)
                {
                    case StepTypeEnums.Vel_Time:
                    case StepTypeEnums.Vel_TimeBlend:
                        ValueTextBox.Text = dblValue.ToString("F2");
                        break;
                    case StepTypeEnums.Vel_DigInput:
                        // Value v selects item v - 1, so 3 selects the third item. Value 0 sets
                        // index -1 (no selection). A value above the item count or below 0 leaves
                        // the selection empty and only repaints, which draws the raw parameter
                        // text.
                        if (ValueComboBox.Items.Count >= nValue && nValue >= 0)
                        {
                            ValueComboBox.SelectedIndex = nValue - 1;
                        }
                        else
                        {
                            ValueComboBox.Invalidate();
                        }

                        break;
                    case StepTypeEnums.Pos_EncoderIncr:
                    case StepTypeEnums.Vel_EncoderIncrBlend:
                    case StepTypeEnums.Pos_EncoderAbs:
                        ValueTextBox.Text = dblValue.ToString("F2");
                        break;
                    case StepTypeEnums.Vel_ParamLevel:
                        // The magnitude goes to the text box and the sign to the radio buttons:
                        // -812 shows 812 with the negative button checked. Any value that
                        // truncates to 0 or below checks the negative button.
                        ValueTextBox.Text = Math.Abs(dblValue).ToString();
                        if (nValue > 0)
                            ValuePosCompareRadioButton.Checked = true;
                        else
                            ValueNegCompareRadioButton.Checked = true;
                        break;
                    default:
                        ValueTextBox.Text = "";
                        break;
                }
            }
            finally
            {
                m_bIsUpdatingValue = false;
            }
            UpdateValue_VisibleError();
        }
        /// <summary>
        /// Writes the visible control back through the cached value parameter rather than directly
        /// to m_StepInfo. The same guard stops the write from recursing if the parameter's change
        /// event calls UpdateValue_ValueToVisible during it. For types with no value, the method
        /// returns inside try: finally still clears the flag, but the error mirroring is skipped.
        /// </summary>
        private void UpdateValue_VisibleToValue()
        {
            if (m_bIsUpdatingValue)
                return;
            m_bIsUpdatingValue = true;
            try
            {
                CachedParameter ValueParameterOperation = Wizard.GetCachedParameter(ValueParamTextBox.PortNumber, ValueParamTextBox.ParameterNumber);
                switch (m_StepInfo.StepType)
                {
                    case StepTypeEnums.Vel_Time:
                    case StepTypeEnums.Vel_TimeBlend:
                        ValueParameterOperation.SetValue(ValueTextBox.Text);
                        break;
                    case StepTypeEnums.Vel_DigInput:
                        // Combo index i is written as value i + 1; with nothing selected this
                        // writes 0.
                        ValueParameterOperation.SetValue((ValueComboBox.SelectedIndex + 1).ToString());
                        break;
                    case StepTypeEnums.Pos_EncoderIncr:
                    case StepTypeEnums.Vel_EncoderIncrBlend:
                    case StepTypeEnums.Pos_EncoderAbs:
                        ValueParameterOperation.SetValue(ValueTextBox.Text);
                        break;
                    case StepTypeEnums.Vel_ParamLevel:
                        double dblValueResult = 0;
                        // Text that does not parse writes nothing. The sign comes from the
                        // negative radio button, so 812 with that button checked is written as
                        // -812.
                        if (double.TryParse(ValueTextBox.Text, out dblValueResult))
                        {
                            if (ValueNegCompareRadioButton.Checked)
                                dblValueResult = -1 * dblValueResult;
                            ValueParameterOperation.SetValue(dblValueResult.ToString());
                        }

                        break;
                    default:
                        return;
                }
            }
            finally
            {
                m_bIsUpdatingValue = false;
            }
            UpdateValue_VisibleError();
        }
        /// <summary>
        /// Shared by combo selection changes, the text box's Validated event and the positive radio
        /// button's CheckedChanged. Only the positive button is wired, which covers both buttons,
        /// because checking either one of the pair changes the positive button's state.
        /// </summary>
        private void Value_UserUpdate(object sender, EventArgs e)
        {
            UpdateValue_VisibleToValue();
        }
        /// <summary>
        /// The value is normally committed on Validated. While the text box shows an error, each
        /// keystroke is committed at once, so the error state is re-evaluated as the user types.
        /// </summary>
        private void ValueTextBox_TextChanged(object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(ValueTextBox)))
                UpdateValue_VisibleToValue();
        }
        #endregion

        #region Dwell
        /// <summary>
        /// Sets dwell enablement, limits, label and units. For the listed types, the range runs
        /// from 0 to the parameter's own engineering maximum, and the units copy the accel time
        /// units. For parameter level, the label names the parameter selected by Value and the
        /// units come from m_StepInfo.DwellParameterInfo, but only when Value is a usable parameter
        /// number.
        /// </summary>
        private void UpdateDwellEnabled_Name()
        {
            DwellTextBox.Enabled = AllStepsInformation.IsParameterUsed(m_StepInfo.StepType, StepParamEnums.Dwell);
            switch (m_StepInfo.StepType)
            {
                case StepTypeEnums.Vel_End:
                case StepTypeEnums.Vel_Time:
                case StepTypeEnums.Vel_DigInput:
                case StepTypeEnums.Pos_EncoderIncr:
                case StepTypeEnums.Pos_EncoderAbs:
                case StepTypeEnums.Pos_EndHoldPos:
                    decimal MinValueDecimal = new decimal(0, 0, 0, false, 2); // two zeroes
                    // decimal.ToString uses the current culture, so the minimum text carries the
                    // local decimal separator.
                    string MinValue = MinValueDecimal.ToString();
                    string MaxValue = Wizard.GetCachedParameter(DwellTextBox.ParameterID).piEng.strEngMaxValue;
                    DwellTextBox.UserEngMaxValue = MaxValue;
                    DwellTextBox.UserEngMinValue = MinValue;
                    DwellTextBox.OverrideParameterBounds = true;
                    DwellUnitsLabel.Text = AccelTimeUnitsLabel.Text;
                    DwellLabel.Text = My.Resources.PF700VC_Step_Page2.P725_Dwell;
                    break;
                case StepTypeEnums.Vel_ParamLevel:
                    DwellTextBox.OverrideParameterBounds = false;
                    double dblValue = m_StepInfo.Value;
                    int nValue = (int)dblValue;
                    // Integer test with a 0.001 tolerance: 12.0 gives 12 > 11.999 (true), while
                    // 12.5 gives 12 > 12.499 (false).
                    bool bValueIntegerCheck = Math.Abs((long)nValue) > Math.Abs(dblValue) - 0.001d;
                    // Any error on the value text, a fractional value, or a magnitude outside 1 to
                    // LastParameter marks the parameter as unknown. The box stays enabled and the
                    // method returns before IsValid.
                    if (!string.IsNullOrEmpty(Wizard.WizardErrorProvider.GetError(ValueTextBox)) || !bValueIntegerCheck || nValue < -m_ProfileWizard.StepsInformation.LastParameter || nValue > m_ProfileWizard.StepsInformation.LastParameter || Math.Abs(nValue) < 1)
                    {
                        DwellUnitsLabel.Text = "";
                        DwellTextBox.Enabled = true;
                        DwellLabel.Text = My.Resources.PF700VC_Step_Page2.P725_ParamUnknown;
                        return;
                    }
                    else
                    {
                        DwellLabel.Text = string.Format(My.Resources.PF700VC_Step_Page2.P725_Param, m_StepInfo.DwellParameterInfo.strName.Trim());

                        DwellUnitsLabel.Text = m_StepInfo.DwellParameterInfo.strUnit;
                    }

                    break;
                default:
                    DwellUnitsLabel.Text = AccelTimeUnitsLabel.Text;
                    DwellLabel.Text = My.Resources.PF700VC_Step_Page2.P725_Dwell;
                    break;
            }

            DwellTextBox.IsValid();
        }
        #endregion
        #region Velocity Graph
        /// <summary>
        /// Segments 0 and 5 work as links to the neighbouring steps rather than as selections. 0
        /// opens the page of the previous step in execution order; 5 opens the page of the next
        /// step unless it is null or this same step. The page index is Step1Page + step - 1, so
        /// step 4 is page 5. Any other segment becomes the current one and updates bold labels and
        /// dragging.
        /// </summary>
        private void VelocityGraphControl_StepChangeEvent(object sender, SylaTec.CurrentStepChange e)
        {

            // Have to change wizard pages if on Start or End on graph....
            if (e.NewStep == 0)
            {
                Wizard.SetCurrentPage(Step1Page + m_ProfileWizard.StepsInformation.GetPrevStepInExecuteOrder(m_StepInfo).Step - 1);
                return;
            }

            if (e.NewStep == 5)
            {
                // Don't want to not move at all if next step is same and user presses next....
                if (m_StepInfo.NextStep != m_StepInfo)
                {
                    if ((m_StepInfo.NextStep) != null)
                    {
                        Wizard.SetCurrentPage(Step1Page + m_StepInfo.NextStep.Step - 1);
                    }
                }

                return;
            }

            VelocityGraphControl.CurrentStep = e.NewStep;
            UpdateGraphSelectionInfo((Control)sender);
        }

        /// <summary>
        /// Applies a horizontal drag on the velocity graph. Ramp segments 1 and 3 go to StepInfo to
        /// recompute the accel or decel from the new time, and the dwell segment 4 sets Dwell
        /// directly. Segment 2 shifts Value by the distance the segment's last point moved: with
        /// Value 2.0, a last X of 3.0 and a new time of 3.5, NewValue is 2.5 before rounding.
        /// </summary>
        private void VelocityGraphControl_TimeChangeEvent(object sender, SylaTec.TimeChange e)
        {
            // Save move data -  to get draw to x location for current step - to set the new accel/decel/dwell time.
            List<List<System.Drawing.PointF>> AllPointsPerStep = m_StepInfo.GetVelocityValues();

            switch (e.WhichStep)
            {
                case 0:
                case 5:
                    // End or Next don't have time
                    break;
                case 1: // Accel
                case 3: // Decel
                    m_StepInfo.UpdateAccelDecelRateFromNewVelTime((StepInfo.IntraStepParts)e.WhichStep, e.TimeValue, e.PreDrag_TimeValue);
                    break;
                case 2: // Vel, DigInput
                        // Set value to x difference from current one....

                    double NewValue = m_StepInfo.Value + e.TimeValue - AllPointsPerStep[e.WhichStep][AllPointsPerStep[e.WhichStep].Count - 1].X;


                    // Do sig figs
                    if (e.TimeValue != e.PreDrag_TimeValue)
                    {
                        double SigDigDrag = VelocityGraphControl.X_SigDig_Drag;
                        int decPlacesDrag = VelocityGraphControl.X_DigPostDec_Drag;

                        // Round to significant digit
                        double power = Math.Floor(Math.Log10(Math.Abs(NewValue))) - Math.Floor(SigDigDrag) + 1;
                        double result = 0l;
                        if (!(double.IsInfinity(power) || double.IsNaN(power)))
                        {
                            result = Math.Pow(10, power) * Math.Round(NewValue / Math.Pow(10, power));

                            // If rounding to 2 sf, round to nearest .5 or .1.....
                            if (SigDigDrag - (int)SigDigDrag > 0.49 & SigDigDrag - (int)SigDigDrag < 0.51)
                            {
                                double nearest5 = Math.Pow(10, power) * Math.Round((double)NewValue / Math.Pow(10, (power - 1)));
                                nearest5 = nearest5 - result * 10;
                                if (nearest5 * Math.Pow(10, -power) <= -2.5)
                                    result = result - 5 / Math.Pow(10, (1 - power));
                                else if (nearest5 * Math.Pow(10, -power) >= 2.5)
                                    result = result + 5 / Math.Pow(10, (1 - power));
                            }
                            else if (SigDigDrag - (int)SigDigDrag > 0.19 & SigDigDrag - (int)SigDigDrag < 0.21)
                            {
                                // round to nearest .1
                                double nearest1 = Math.Pow(10, power) * Math.Floor((double)NewValue / Math.Pow(10, power - 1));
                                nearest1 = nearest1 - result * 10;
                                if (nearest1 * Math.Pow(10, -power) <= -3)
                                    result = result - 4 / Math.Pow(10, (1 - power));
                                else if (nearest1 * Math.Pow(10, -power) <= -1)
                                    result = result - 2 / Math.Pow(10, (1 - power));
                                else if (nearest1 * Math.Pow(10, -power) >= 3)
                                    result = result + 4 / Math.Pow(10, (1 - power));
                                else if (nearest1 * Math.Pow(10, -power) >= 1)
                                    result = result + 2 / Math.Pow(10, (1 - power));
                            }
                        }

                        // Final rounding to the graph's drag decimal places. When the time did not
                        // change, all rounding is skipped and the shifted value is stored as
                        // computed.
                        NewValue = Math.Round(result, decPlacesDrag);
                    }

                    m_StepInfo.Value = NewValue;
                    break;
                case 4: // Dwell
                    m_StepInfo.Dwell = e.TimeValue;
                    break;
            }
        }

        /// <summary>
        /// Only the hold segment 2 carries a draggable velocity. The three encoder-based types
        /// store the magnitude, matching the 0 minimum set in UpdateStepSpeedMinMax; other types
        /// keep the signed value.
        /// </summary>
        private void VelocityGraphControl_Y_ChangeEvent(object sender, SylaTec.Y_Change e)
        {
            switch (e.WhichStep)
            {
                case 2: // Vel/Value 
                    if (m_StepInfo.StepType == StepTypeEnums.Pos_EncoderAbs | m_StepInfo.StepType == StepTypeEnums.Pos_EncoderIncr | m_StepInfo.StepType == StepTypeEnums.Vel_EncoderIncrBlend)
                        // Speed 
                        m_StepInfo.Velocity = Math.Abs(e.Y_Value);
                    else
                        m_StepInfo.Velocity = e.Y_Value;
                    break;
            }
        }
        /// <summary>
        /// Expects GetVelocityValues to return at least six point lists, one per segment. The first
        /// point of segment 0 sets the graph's start level, and each list is copied into an
        /// ArrayList for SetStepValues.
        /// </summary>
        private void UpdateVelocityGraph()
        {
            // VELOCITY 
            string units = (int)m_ProfileWizard.StepsInformation.SpeedUnits == 0 ? My.Resources.PF700VC_Step_Page2.P721_Hz : My.Resources.PF700VC_Step_Page2.P721_RPM;
            string strVelAndPosConst = string.Format(My.Resources.PF700VC_Step_Page2.VelocityGraph_YAxis, units);
            VelocityGraphControl.Y_AxisTitle = strVelAndPosConst;
            List<List<System.Drawing.PointF>> allVellPoints = m_StepInfo.GetVelocityValues();
            VelocityGraphControl.Starting_Y_Value = allVellPoints[0][0].Y;
            for (int i = 0; i <= 5; ++i)
            {
                System.Collections.ArrayList arrVal = new System.Collections.ArrayList(allVellPoints[i]);
                VelocityGraphControl.SetStepValues(i, arrVal);
            }
        }

        /// <summary>
        /// Maps the focused field to the graph segment it edits. It runs on focus entry, tab
        /// change, page leave and graph step change. The table for the selected tab is indexed by
        /// step type, segment - 1, and 0 for X (time) or 1 for Y. The chosen segment is made
        /// current on both graphs. Label fonts are then reset, and for segments 1–4 dragging is set
        /// from the table and the matching labels are bolded.
        /// </summary>
        private void UpdateGraphSelectionInfo(Control SelectedControl)
        {
            // Update graph and label fonts based on control that had focus
            StepTypeEnums stepType = m_StepInfo.StepType;
            GraphControl SelectedGraphControl = null;
            bool[,,] currentDragable = null;
            if (GraphsTabControl.SelectedTab == VelocityTabPage)
            {
                SelectedGraphControl = VelocityGraphControl;
                currentDragable = m_VelGraphDragable;
            }
            else if (GraphsTabControl.SelectedTab == PositionTabPage)
            {
                SelectedGraphControl = PositionGraphControl;
                currentDragable = m_PosGraphDragable;
            }

            // With the Steps tab selected no graph is chosen, and an out-of-range step type is
            // treated the same way; both highlights are cleared to -1.
            if (SelectedGraphControl == null || (int)stepType < 0 || (int)stepType >= currentDragable.GetLength(0))
            {
                VelocityGraphControl.CurrentStep = -1;
                PositionGraphControl.CurrentStep = -1;
            }
            else if (SelectedControl == StepSpeedTextBox)
            {
                // On the velocity tab, the speed field selects the first segment whose Y is
                // draggable. For the vel_time row, entry 0,1 is false and 1,1 is true, so segment
                // 2 is chosen. On the position tab the speed selects nothing.
                int selectedStep = -1;
                if (GraphsTabControl.SelectedTab == VelocityTabPage)
                {
                    if (currentDragable[(int)stepType, 0, 1])
                    {
                        selectedStep = 1;
                    }
                    else if (currentDragable[(int)stepType, 1, 1])
                    {
                        selectedStep = 2;
                    }
                    else if (currentDragable[(int)stepType, 2, 1])
                    {
                        selectedStep = 3;
                    }
                    else if (currentDragable[(int)stepType, 3, 1])
                    {
                        selectedStep = 4;
                    }
                }

                VelocityGraphControl.CurrentStep = selectedStep;
                PositionGraphControl.CurrentStep = selectedStep;
            }
            else if (SelectedControl == AccelTimeTextBox)
            {
                // Accel time maps to ramp-up segment 1 when its X is draggable; in the vel_end row
                // it is not, so nothing is selected.
                int selectedStep = -1;
                if (currentDragable[(int)stepType, 0, 0])
                {
                    selectedStep = 1;
                }

                VelocityGraphControl.CurrentStep = selectedStep;
                PositionGraphControl.CurrentStep = selectedStep;
            }
            else if (SelectedControl == DecelTimeTextBox)
            {
                // Decel time maps to ramp-down segment 3 when its X is draggable.
                int selectedStep = -1;
                if (currentDragable[(int)stepType, 2, 0])
                {
                    selectedStep = 3;
                }

                VelocityGraphControl.CurrentStep = selectedStep;
                PositionGraphControl.CurrentStep = selectedStep;
            }
            else if (SelectedControl == ValueTextBox | SelectedControl == ValueComboBox)
            {
                // On the velocity tab, an X drag of segment 2 sets Value, so that segment is
                // chosen when its X is draggable. On the position tab, a Y drag sets Value, so the
                // first segment with a draggable Y is chosen; for the pos_enc_increm row that is
                // segment 3.
                int selectedStep = -1;
                if (GraphsTabControl.SelectedTab == VelocityTabPage)
                {
                    if (currentDragable[(int)stepType, 1, 0])
                    {
                        selectedStep = 2;
                    }
                }
                else
                {
                    if (currentDragable[(int)stepType, 0, 1])
                    {
                        selectedStep = 1;
                    }
                    else if (currentDragable[(int)stepType, 1, 1])
                    {
                        selectedStep = 2;
                    }
                    else if (currentDragable[(int)stepType, 2, 1])
                    {
                        selectedStep = 3;
                    }
                    else if (currentDragable[(int)stepType, 3, 1])
                    {
                        selectedStep = 4;
                    }
                }

                VelocityGraphControl.CurrentStep = selectedStep;
                PositionGraphControl.CurrentStep = selectedStep;
            }
            else if (SelectedControl == DwellTextBox)
            {
                // Dwell maps to segment 4 when its X is draggable.
                int selectedStep = -1;
                if (currentDragable[(int)stepType, 3, 0])
                {
                    selectedStep = 4;
                }

                VelocityGraphControl.CurrentStep = selectedStep;
                PositionGraphControl.CurrentStep = selectedStep;
            }
            else if (SelectedControl != VelocityGraphControl && SelectedControl != PositionGraphControl)
            {
                // Focus on any other control clears the highlight. The graphs themselves are
                // excluded because their step change handlers have already set the segment.
                VelocityGraphControl.CurrentStep = -1;
                PositionGraphControl.CurrentStep = -1;
            }

            // All five editable labels are reset to regular before any are bolded, so only the
            // current selection stays bold.
            System.Drawing.Font regularLabelFont = new System.Drawing.Font(StepTypeLabel.Font.Name, StepTypeLabel.Font.SizeInPoints, System.Drawing.FontStyle.Regular);

            // De-bold all labels....
            StepSpeedLabel.Font = regularLabelFont;
            AccelTimeLabel.Font = regularLabelFont;
            DecelTimeLabel.Font = regularLabelFont;
            ValueLabel.Font = regularLabelFont;
            DwellLabel.Font = regularLabelFont;

            if (SelectedGraphControl == null)
                return;
            // Dragging follows the table only for segments 1–4; segments 0 and 5 are navigation
            // links and never drag.
            if (SelectedGraphControl.CurrentStep > 0 && SelectedGraphControl.CurrentStep < 5)
            {
                SelectedGraphControl.Allow_X_Dragging = currentDragable[(int)stepType, SelectedGraphControl.CurrentStep - 1, 0];
                SelectedGraphControl.Allow_Y_Dragging = currentDragable[(int)stepType, SelectedGraphControl.CurrentStep - 1, 1];
            }
            else
            {
                SelectedGraphControl.Allow_X_Dragging = false;
                SelectedGraphControl.Allow_Y_Dragging = false;
            }

            if (GraphsTabControl.SelectedTab == VelocityTabPage)
                SetBoldFromVelocityGraph();
            else if (GraphsTabControl.SelectedTab == PositionTabPage)
                SetBoldFromPositionGraph();
        }

        /// <summary>
        /// Bolds labels for the current position segment. An X-draggable segment bolds its time
        /// label, and segment 1 bolds both accel and decel. A Y-draggable segment bolds the value
        /// label, since a Y drag there sets Value. The method does nothing when no segment is
        /// current or the type is outside the table.
        /// </summary>
        private void SetBoldFromPositionGraph()
        {
            var boldLabelFont = new System.Drawing.Font(StepTypeLabel.Font.Name, StepTypeLabel.Font.SizeInPoints, System.Drawing.FontStyle.Bold);
            StepTypeEnums stepType = m_StepInfo.StepType;
            if ((int)stepType < 0 || PositionGraphControl.CurrentStep - 1 < 0 || (int)stepType >= m_PosGraphDragable.GetLength(0))
            {
                return;
            }
            // Bold selected label....
            if (m_PosGraphDragable[(int)stepType, PositionGraphControl.CurrentStep - 1, 0])
            {
                switch (PositionGraphControl.CurrentStep)
                {
                    case 1:
                        AccelTimeLabel.Font = boldLabelFont;
                        DecelTimeLabel.Font = boldLabelFont;
                        break;
                    case 3:
                        DecelTimeLabel.Font = boldLabelFont;
                        break;
                    case 4:
                        DwellLabel.Font = boldLabelFont;
                        break;
                }
            }

            if (m_PosGraphDragable[(int)stepType, PositionGraphControl.CurrentStep - 1, 1])
            {
                ValueLabel.Font = boldLabelFont;
            }
        }
        /// <summary>
        /// Same rules for the velocity graph, except that an X-draggable segment 2 bolds the value
        /// label, because its X drag sets Value, and a Y-draggable segment bolds the speed label.
        /// </summary>
        private void SetBoldFromVelocityGraph()
        {
            var boldLabelFont = new System.Drawing.Font(StepTypeLabel.Font.Name, StepTypeLabel.Font.SizeInPoints, System.Drawing.FontStyle.Bold);
            StepTypeEnums stepType = m_StepInfo.StepType;
            if ((int)stepType < 0 || VelocityGraphControl.CurrentStep - 1 < 0 || (int)stepType >= m_PosGraphDragable.GetLength(0))
            {
                return;
            }
            // Bold selected label....
            if (m_VelGraphDragable[(int)stepType, VelocityGraphControl.CurrentStep - 1, 0])
            {
                switch (VelocityGraphControl.CurrentStep)
                {
                    case 1:
                        AccelTimeLabel.Font = boldLabelFont;
                        DecelTimeLabel.Font = boldLabelFont;
                        break;
                    case 2:
                        ValueLabel.Font = boldLabelFont;
                        break;
                    case 3:
                        DecelTimeLabel.Font = boldLabelFont;
                        break;
                    case 4:
                        DwellLabel.Font = boldLabelFont;
                        break;
                }
            }

            if (m_VelGraphDragable[(int)stepType, VelocityGraphControl.CurrentStep - 1, 1])
            {
                StepSpeedLabel.Font = boldLabelFont;
            }
        }
        #endregion
        #region Position Graph
        /// <summary>
        /// Skipped when the step does not use positioning, in step with the position tab being
        /// removed. ShowNon0Y_Values is turned off when the graph starts at a non-zero position.
        /// </summary>
        private void UpdatePositionGraph()
        {
            if (!m_StepInfo.PositioningUsed)
                return;

            List<List<System.Drawing.PointF>> allPosPoints = m_StepInfo.GetPositionValues();
            PositionGraphControl.Starting_Y_Value = allPosPoints[0][0].Y;
            if (PositionGraphControl.Starting_Y_Value != 0)
            {
                PositionGraphControl.ShowNon0Y_Values = false;
            }
            else
            {
                PositionGraphControl.ShowNon0Y_Values = true;
            }

            for (int i = 0; i <= 5; ++i)
            {
                System.Collections.ArrayList arrVal = new System.Collections.ArrayList(allPosPoints[i]);
                PositionGraphControl.SetStepValues(i, arrVal);
            }
        }
        /// <summary>
        /// Same navigation as the velocity graph, except that segment 0 opens m_StepInfo.PrevStep
        /// instead of the previous step in execution order.
        /// </summary>
        private void PositionGraphControl_StepChangeEvent(object sender, SylaTec.CurrentStepChange e)
        {

            // Have to change wizard pages if on Start or End on graph....
            if (e.NewStep == 0)
            {
                Wizard.SetCurrentPage(Step1Page + m_StepInfo.PrevStep.Step - 1);
                return;
            }

            if (e.NewStep == 5)
            {
                // Don't want to not move at all if next step is same and user presses next....
                if (m_StepInfo.NextStep != m_StepInfo)
                {
                    if ((m_StepInfo.NextStep) != null)
                    {
                        Wizard.SetCurrentPage(Step1Page + m_StepInfo.NextStep.Step - 1);
                    }
                }

                return;
            }

            PositionGraphControl.CurrentStep = e.NewStep;
            UpdateGraphSelectionInfo((Control)sender);
        }

        /// <summary>
        /// Ramps and dwell behave as on the velocity graph. The X of segment 2 is ignored here,
        /// since on this graph Value is changed by Y drags.
        /// </summary>
        private void PositionGraphControl_TimeChangeEvent(object sender, SylaTec.TimeChange e)
        {
            switch (e.WhichStep)
            {
                case 0:
                case 5:
                    // End or Next don't have time
                    break;
                case 1: // Accel
                case 3: // Decel
                    m_StepInfo.UpdateAccelDecelRateFromNewVelTime((StepInfo.IntraStepParts)e.WhichStep, e.TimeValue, e.PreDrag_TimeValue);
                    break;
                case 2: // Vel, DigInput
                    break;
                case 4: // Dwell
                    m_StepInfo.Dwell = e.TimeValue;
                    break;
            }
        }

        /// <summary>
        /// A Y drag on any inner segment 1–4 sets Value.
        /// </summary>
        private void PositionGraphControl_Y_ChangeEvent(object sender, SylaTec.Y_Change e)
        {
            switch (e.WhichStep)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                    m_StepInfo.Value = e.Y_Value;
                    break;
            }
        }

        private void PositionGraphControl_MouseDown(object sender, MouseEventArgs e)
        {
            // tab changed will not happen without this
            m_bIgnoreTabFocus = true;
            // Hands the current segment to StepInfo before any drag events for it arrive.
            m_StepInfo.SaveForDragging(PositionGraphControl.CurrentStep);
        }
        #endregion
        #region Steps Graph
        /// <summary>
        /// Updates this step's column in the shared steps graph. It is public and can run before
        /// OnLoad, hence the null check. The column is the execution index; nothing is drawn when
        /// the step is not in the execution order (negative index) or the index is past the graph's
        /// columns. Sub-control 0 of the column gets the step type text, and sub-control 1 a
        /// transition text chosen by type; both are set through EditControl's reflective property
        /// set.
        /// </summary>
        public void UpdateStepsGraph()
        {
            if (m_ProfileWizard == null)
                return;
            string units = (int)m_ProfileWizard.StepsInformation.SpeedUnits == 0 ? My.Resources.PF700VC_Step_Page2.P721_Hz : My.Resources.PF700VC_Step_Page2.P721_RPM;
            string strVelAndPosConst = string.Format(My.Resources.PF700VC_Step_Page2.VelocityGraph_YAxis, units);
            m_ProfileWizard.StepsGraph.Y_AxisTitle = strVelAndPosConst;
            int nStepExecutionIndex = m_ProfileWizard.StepsInformation.GetExecutionIndex(m_StepInfo);
            if (nStepExecutionIndex < 0)
                return;
            GraphControl StepsGraph = m_ProfileWizard.StepsGraph;
            if (StepsGraph.NumberOfSteps <= nStepExecutionIndex)
                return;
            StepsGraph.SetStepTitle(nStepExecutionIndex, m_StepInfo.Step.ToString());
            StepsGraph.SetStepValues(nStepExecutionIndex, m_StepInfo.GetStepValues());
            StepsGraph.EditControl(nStepExecutionIndex, 0, "Text", System.Reflection.BindingFlags.SetProperty, new object[] { m_StepInfo.StepType_string });
            string strStepLabel = "";
            switch (m_StepInfo.StepType)
            {
                case StepTypeEnums.Vel_Time:
                case StepTypeEnums.Vel_TimeBlend:
                    strStepLabel = string.Format(My.Resources.PF700VC_Step_Page2.StepGraphTrans_Time_Blend, m_StepInfo.Value_Graph);
                    break;
                case StepTypeEnums.Pos_EncoderIncr:
                case StepTypeEnums.Vel_EncoderIncrBlend:
                case StepTypeEnums.Pos_EncoderAbs:
                    strStepLabel = string.Format(My.Resources.PF700VC_Step_Page2.StepGraphTrans_EncAbs_IncBlend, m_StepInfo.Value_Graph);
                    break;
                case StepTypeEnums.Pos_EndHoldPos:
                    strStepLabel = My.Resources.PF700VC_Step_Page2.StepGraph_EndHoldPos;
                    break;
                case StepTypeEnums.Vel_DigInput:
                    strStepLabel = string.Format(My.Resources.PF700VC_Step_Page2.StepGraphTrans_DigIn, m_StepInfo.Value_Graph);
                    break;
                case StepTypeEnums.Vel_End:
                    strStepLabel = My.Resources.PF700VC_Step_Page2.StepGraphTrans_End;
                    break;
                case StepTypeEnums.Vel_ParamLevel:
                    // The sign of a parameter level value picks between two texts; both receive
                    // the magnitude and the dwell.
                    if (m_StepInfo.Value_Graph > 0)
                        strStepLabel = string.Format(My.Resources.PF700VC_Step_Page2.StepGraphTrans_ParamLevel, Math.Abs(m_StepInfo.Value_Graph), m_StepInfo.Dwell_Graph);
                    else
                        strStepLabel = string.Format(My.Resources.PF700VC_Step_Page2.StepGraphTrans_ParamLevel1, Math.Abs(m_StepInfo.Value_Graph), m_StepInfo.Dwell_Graph);
                    break;
            }

            StepsGraph.EditControl(nStepExecutionIndex, 1, "Text", System.Reflection.BindingFlags.SetProperty, new object[] { strStepLabel });
        }
        #endregion

        /// <summary>
        /// Any sender that is not a TabControl updates the selection. The TabControl's own Enter
        /// counts only when a graph mouse-down set m_bIgnoreTabFocus just before, and the flag is
        /// cleared after one use.
        /// </summary>
        private void ControlFocusEnter(object sender, EventArgs e)
        {
            if (!(sender is TabControl) | m_bIgnoreTabFocus)
            {
                m_bIgnoreTabFocus = false;
                UpdateGraphSelectionInfo((Control)sender);
            }
        }
        /// <summary>
        /// Passing null clears both graph highlights and all bold labels, since null matches no
        /// field and no graph.
        /// </summary>
        private void GraphsTabControl_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateGraphSelectionInfo(null);
        }

        /// <summary>
        /// Same clearing when focus leaves the page.
        /// </summary>
        private void PageLeaveFocus(object sender, EventArgs e)
        {
            UpdateGraphSelectionInfo(null);
        }

        private void VelocityGraphControl_MouseDown(object sender, MouseEventArgs e)
        {
            // Same as the position graph's mouse-down: lets the following TabControl Enter through
            // and records the segment for dragging.
            m_bIgnoreTabFocus = true;
            m_StepInfo.SaveForDragging(VelocityGraphControl.CurrentStep);
        }
        #region Step Info Changes
        /// <summary>
        /// Redraws all three graphs from m_StepInfo; runs once in OnLoad and again each time
        /// StepInfo reports new graph points.
        /// </summary>
        private void UpdateGraphs()
        {
            UpdateVelocityGraph();
            UpdatePositionGraph();
            UpdateStepsGraph();
        }
        private void m_CurrentStep_StepGraphPointsUpdated(object sender, EventArgs e)
        {
            UpdateGraphs();
        }
        #endregion

        #region StepTypeComboBox Change
        /// <summary>
        /// Only revalidates the combo box; the updates that depend on step type come from the
        /// cached parameter's change event, not from here.
        /// </summary>
        private void StepTypeComboBox_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            StepTypeComboBox.IsValid();
        }
        #endregion
        #endregion
    }
}
