/*
 * Startup-wizard page for choosing the motor's primary and secondary feedback devices; its combo
 * boxes are bound to parameters 222, 223, 365 and 366. From those selections it inserts device
 * configuration pages after itself and removes ones that no longer apply. Three page fields are
 * the shared state: primary, secondary and a port 1 linear page. SetupEncoderPrimarySelections and
 * SetupEncoderSecondarySelections each tear down their own page and rebuild it from cached
 * parameter values, reading the other side's fields so that secondary pages follow primary ones
 * and the linear page is not dropped while the other side still has a Stegmann page. OnLoad and
 * the change handlers of the select boxes and the alternate-device button drive these rebuilds,
 * IsPageLegal flags equal selections, and leaving the page applies changes unless the wizard was
 * cancelled.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using ZenmeTro;
using SylaTec;

namespace PF700S_StartupWizard
{
    public partial class PF700S2_MotorFeedbackConfigPage : WizardPage
    {

        /// <summary>
        /// Only builds the designer controls; no device page exists until OnLoad or a change
        /// handler runs the setup methods.
        /// </summary>
        public PF700S2_MotorFeedbackConfigPage()
        {
            InitializeComponent();
        }

/// <summary>
/// Disposes the designer's component container when called through Dispose(); with disposing false,
/// only the base class runs.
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


        // Page Description: Motor Feedback Configuration
        protected override void OnLoad(EventArgs e)
        {
            // This method will get called when the page is going to be shown. 
            base.OnLoad(e);

            // Fills both select combo boxes before any page setup runs. The setup methods read
            // parameters 222 and 223, the ones these boxes are bound to in the designer, from the
            // wizard's parameter cache.
            motorFeedbackSelectSecondaryComboBox.LoadParameterComboBox();
            motorFeedbackSelectPrimaryComboBox.LoadParameterComboBox();

            // Primary must come first: the secondary setup anchors its page after
            // primaryFeedbackDeviceConfigPage when that field is set. Run in the other order, the
            // secondary page would go right after this page and the primary page would then be
            // inserted in front of it.
            SetupEncoderPrimarySelections();
            SetupEncoderSecondarySelections();

        }

        /// <summary>
        /// Returns false until the page has loaded. It compares the display text of the two
        /// selected items, not their values. With the alternate device on and both boxes showing
        /// the same item, it sets the resource message on both boxes. In any other state it clears
        /// both marks and returns true. The change handlers call it just for these marks and ignore
        /// the result.
        /// </summary>
        public override bool IsPageLegal()
        {
            if (!base.WizardPageLoaded)
                return false;

            // primary and secondary must differ when the alternate device is used
            if (alternateFeedbackDeviceRadioButton.Checked && ((ComboBox)motorFeedbackSelectPrimaryComboBox).SelectedItem.ToString() == ((ComboBox)motorFeedbackSelectSecondaryComboBox).SelectedItem.ToString())
            {
                base.Wizard.WizardErrorProvider.SetError(this.motorFeedbackSelectPrimaryComboBox, My.Resources.PF700S2_MotorFeedbackConfigPage2.PrimAndSecCannotBeSame);
                base.Wizard.WizardErrorProvider.SetError(this.motorFeedbackSelectSecondaryComboBox, My.Resources.PF700S2_MotorFeedbackConfigPage2.PrimAndSecCannotBeSame);
                return false;  //prevent moving forward
            }
            else
            {
                // An empty string removes an ErrorProvider's icon, so correcting the pair or
                // turning the alternate device off clears marks left from an earlier check.
                base.Wizard.WizardErrorProvider.SetError(this.motorFeedbackSelectPrimaryComboBox, string.Empty);
                base.Wizard.WizardErrorProvider.SetError(this.motorFeedbackSelectSecondaryComboBox, string.Empty);
                return true;
            }

        }

        /// <summary>
        /// Sets the wait cursor and restores the default straight away; no work runs between the
        /// two.
        /// </summary>
        public override void OnPageShow()
        {

            Cursor.Current = Cursors.WaitCursor;


            Cursor.Current = Cursors.Default;

            return;
        }

        /// <summary>
        /// Set by OnWizardCancel and read by OnPageUnshow. Nothing in this class clears it, so once
        /// a cancel has happened, every later unshow of this page skips ApplyChanges.
        /// </summary>
        private bool closeClicked = false;
        public override void OnWizardCancel()
        {
            // Set before the base handling runs, so the flag is already true if that handling
            // leads to OnPageUnshow.
            closeClicked = true;
            base.OnWizardCancel();
            return;

        }

        public override void OnPageUnshow()
        {
            // This method will get called when the user clicks the Next, Previous, or Cancel button
            // we want to save out our changes, thus we apply them here
            if (!closeClicked)
                this.ApplyChanges();

            // Cleared in both branches, including after a cancel when nothing was applied.
            this.Dirty = false;
        }

        /// <summary>
        /// Runs when the alternate-device bit changes. It enables or disables both secondary combo
        /// boxes to match the button. It then rebuilds the secondary pages; with the button
        /// cleared, SetupEncoderSecondarySelections removes the existing secondary page and returns
        /// before inserting one.
        /// </summary>
        private void alternateFeedbackDeviceRadioButton_BitStateChanged(object sender, EventArgs e)
        {
            motorFeedbackSelectSecondaryComboBox.Enabled = alternateFeedbackDeviceRadioButton.Checked;
            motorFeedbackLossConfigSecondaryComboBox.Enabled = alternateFeedbackDeviceRadioButton.Checked;
            SetupEncoderSecondarySelections();
            // Called for its error marks only: turning the alternate device off clears any
            // same-selection error left on the select boxes.
            this.IsPageLegal();
            ((Control)alternateFeedbackDeviceRadioButton).Focus();
        }

        /// <summary>
        /// Rebuilds the primary device page for the new selection and rechecks the pair, then
        /// returns focus to the combo box after the wizard's page list has changed.
        /// </summary>
        private void motorFeedbackSelectPrimaryComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            SetupEncoderPrimarySelections();
            IsPageLegal();
            ((Control)motorFeedbackSelectPrimaryComboBox).Focus();
        }

        /// <summary>
        /// Same steps as the primary handler, for the secondary selection and its pages.
        /// </summary>
        private void motorFeedbackSelectSecondaryComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            SetupEncoderSecondarySelections();
            IsPageLegal();
            ((Control)motorFeedbackSelectSecondaryComboBox).Focus();
        }

        /// <summary>
        /// Removes the current primary page and inserts a new one right after this page. The choice
        /// comes from parameter 222 and, in Full mode, from the device bits of parameter 249. In
        /// Simple mode only Encoder0 gets a page and Encoder2 gets none. Any other value is
        /// rewritten in the cache: to Encoder0, or to Encoder2 when parameter 223 already holds
        /// Encoder0.
        /// </summary>
        private void SetupEncoderPrimarySelections()
        {
            int nFullPF700S2, nFeedbackSelect;

            // The controls raise their change events while the page loads; OnLoad sets the pages up once all are read.
            if (!WizardPageLoaded)
                return;

            // A Stegmann primary page may have come with a linear page on port 1, so that page is
            // removed with it, unless the secondary side (a Stegmann page too) still uses it.
            if ((primaryFeedbackDeviceConfigPage != null) && (((object)primaryFeedbackDeviceConfigPage).GetType() == typeof(PF700S2_StegmannConfigPage)) && (((object)port1FeedbackDeviceConfigPage) != null) && !(secondaryFeedbackDeviceConfigPage is PF700S2_StegmannConfigPage))
            {
                Wizard.RemovePage(port1FeedbackDeviceConfigPage);
                port1FeedbackDeviceConfigPage = null;
            }
                

            // Has to run after the port 1 check above, because that check reads the old primary
            // page's type; clearing this field first would leave the linear page in the wizard.
            if (primaryFeedbackDeviceConfigPage != null)
            {
                Wizard.RemovePage(primaryFeedbackDeviceConfigPage);
                primaryFeedbackDeviceConfigPage = null;
            }

            if (!((CheckBox)fullPF700SCheckBox).Checked)
            {
                // Simple
                nFeedbackSelect = base.Wizard.GetCachedParameter(0, 222).InternalValue;
                switch (nFeedbackSelect)
                {
                    case (int)Defines.MTFB_SOURCE.eEncoder0:
                        {
                            primaryFeedbackDeviceConfigPage = new PF700S2_Encoder0ConfigPage();
                            Wizard.InsertPage(primaryFeedbackDeviceConfigPage, this, false);
                            break;
                        }
                    case (int)Defines.MTFB_SOURCE.eEncoder2:
                        break;
                    default:
                        {
                            // Example: in Simple mode, primary holds some value other than
                            // Encoder0 or Encoder2. If parameter 223 holds Encoder0, primary
                            // becomes Encoder2; otherwise primary becomes Encoder0. Either way the
                            // two cached values differ, and no primary page is inserted on this
                            // pass.
                            if (base.Wizard.GetCachedParameter(0, 223).InternalValue == (int)Defines.MTFB_SOURCE.eEncoder0)
                            {   // secondary is Encoder 0
                                base.Wizard.GetCachedParameter(0, 222).SetInternalValue((int)Defines.MTFB_SOURCE.eEncoder2);
                                break;
                            }
                            // moving primary back to E0
                            base.Wizard.GetCachedParameter(0, 222).SetInternalValue((int)Defines.MTFB_SOURCE.eEncoder0);
                            break;
                        }
                }
                return;
            }
            else
            {
                //Full
                nFeedbackSelect = base.Wizard.GetCachedParameter(0, 222).InternalValue;
                // Full mode: Encoder0 and Encoder1 each get their own page, and Encoder5 is split
                // by device type. Any other value of parameter 222 leaves no primary page.
                switch (nFeedbackSelect)
                {
                    case (int)Defines.MTFB_SOURCE.eEncoder0:
                        {
                            primaryFeedbackDeviceConfigPage = new PF700S2_Encoder0ConfigPage();
                            Wizard.InsertPage(primaryFeedbackDeviceConfigPage, this, false);
                            break;
                        }
                    case (int)Defines.MTFB_SOURCE.eEncoder1:
                        {
                            primaryFeedbackDeviceConfigPage = new PF700S2_Encoder1ConfigPage();
                            Wizard.InsertPage(primaryFeedbackDeviceConfigPage, this, false);
                            break;
                        }
                    case (int)Defines.MTFB_SOURCE.eEncoder5:
                        {
                            // Keeps only the FB_Device_Selection_Mask bits of parameter 249's raw
                            // value. This inner switch has no default, so an unmatched device type
                            // leaves the primary page null.
                            nFullPF700S2 = base.Wizard.GetCachedParameter(0, 249).pi.nValue;
                            switch (nFullPF700S2 & (int)Defines.ENCODER_TYPE_MASK.FB_Device_Selection_Mask)
                            {
                                case (int)Defines.ENCODER_TYPE.eResolver:
                                    {
                                        primaryFeedbackDeviceConfigPage = new PF700S2_ResolverConfigPage();
                                        Wizard.InsertPage(primaryFeedbackDeviceConfigPage, this, false); ;
                                        break;
                                    }
                                case (int)Defines.ENCODER_TYPE.eStegmanHiperface:
                                    {
                                        primaryFeedbackDeviceConfigPage = new PF700S2_StegmannConfigPage();
                                        Wizard.InsertPage(primaryFeedbackDeviceConfigPage, this, false);
                                        break;
                                    }
                                // Inserted after this page in order, so the Stegmann page inserted
                                // next comes before the linear page; a linear page the secondary
                                // side added is kept instead.
                                case (int)Defines.ENCODER_TYPE.eStegmanHiperfaceLinear:
                                    {
                                        // Creating the linear page only when the field is null
                                        // keeps a single port 1 page in the wizard when both sides
                                        // select the linear Stegmann device.
                                        if (port1FeedbackDeviceConfigPage == null)
                                        {
                                            port1FeedbackDeviceConfigPage = new PF700S2_LinearConfigPage();
                                            Wizard.InsertPage(port1FeedbackDeviceConfigPage, this, false);
                                        }
                                        primaryFeedbackDeviceConfigPage = new PF700S2_StegmannConfigPage();
                                        Wizard.InsertPage(primaryFeedbackDeviceConfigPage, this, false);
                                        break;
                                    }
                                case (int)Defines.ENCODER_TYPE.eHeidenhain:
                                    {
                                        primaryFeedbackDeviceConfigPage = new PF700S2_HeidenhainConfigPage();
                                        Wizard.InsertPage(primaryFeedbackDeviceConfigPage, this, false);
                                        break;
                                    }
                            }
                            break;
                        }
                }
            }

            
        }

        /// <summary>
        /// Mirrors the primary setup for parameter 223, with two differences. While the
        /// alternate-device button is cleared, it removes the secondary page and returns without
        /// inserting one. New pages are anchored after the primary page when there is one (after
        /// the port 1 page for Encoder0 and Encoder1 in Full mode), so secondary pages follow
        /// primary ones in the wizard.
        /// </summary>
        private void SetupEncoderSecondarySelections()
        {
            int nFullPF700S2, nFeedbackSelect;

            // The controls raise their change events while the page loads; OnLoad sets the pages up once all are read.
            if (!WizardPageLoaded)
                return;

            // The port 1 linear page is shared with the primary side, so it is removed here only
            // when the secondary page is a Stegmann page and the primary page is not.
            if ((secondaryFeedbackDeviceConfigPage != null) && (((object)secondaryFeedbackDeviceConfigPage).GetType() == typeof(PF700S2_StegmannConfigPage)) && (((object)port1FeedbackDeviceConfigPage) != null) && !(primaryFeedbackDeviceConfigPage is PF700S2_StegmannConfigPage))
            {
                Wizard.RemovePage(port1FeedbackDeviceConfigPage);
                port1FeedbackDeviceConfigPage = null;
            }

            // Removal comes before the alternate-device check below, so clearing the button still
            // drops an existing secondary page.
            if (secondaryFeedbackDeviceConfigPage != null)
            {
                Wizard.RemovePage(secondaryFeedbackDeviceConfigPage);
                secondaryFeedbackDeviceConfigPage = null;
            }

            if (!alternateFeedbackDeviceRadioButton.Checked)
                return; // secondary isn't checked then don't perform

            if (!((CheckBox)fullPF700SCheckBox).Checked)
            {
                // Simple
                nFeedbackSelect = base.Wizard.GetCachedParameter(0, 223).InternalValue;   // secondary
                switch (nFeedbackSelect)
                {
                    case (int)Defines.MTFB_SOURCE.eEncoder0:
                        {

                            secondaryFeedbackDeviceConfigPage = new PF700S2_Encoder0ConfigPage();
                            // With no primary page, for example when primary is on Encoder2 in
                            // Simple mode, the secondary page goes right after this one.
                            if (primaryFeedbackDeviceConfigPage == null)
                            {
                                Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, this, false);
                            }
                            else
                            {
                                Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, primaryFeedbackDeviceConfigPage, false);
                            }

                            break;
                        }
                    case (int)Defines.MTFB_SOURCE.eEncoder2:
                        break;
                    // Same rewrite as the primary side with the roles swapped: if parameter 222
                    // holds Encoder0, secondary becomes Encoder2, otherwise Encoder0. No secondary
                    // page is inserted on this pass.
                    default:
                        {
                            if (base.Wizard.GetCachedParameter(0, 222).InternalValue == (int)Defines.MTFB_SOURCE.eEncoder0)
                            {  // Primary is Encoder 0
                                base.Wizard.GetCachedParameter(0, 223).SetInternalValue((int)Defines.MTFB_SOURCE.eEncoder2);
                                break;
                            }
                            // moving secondary back to E0
                            base.Wizard.GetCachedParameter(0, 223).SetInternalValue((int)Defines.MTFB_SOURCE.eEncoder0);
                            break;
                        }
                }
                return;
            }
            else
            {
                //Full
                nFeedbackSelect = base.Wizard.GetCachedParameter(0, 223).InternalValue; //secondary feedback
                switch (nFeedbackSelect)
                {
                    case (int)Defines.MTFB_SOURCE.eEncoder0:
                        {
                            secondaryFeedbackDeviceConfigPage = new PF700S2_Encoder0ConfigPage();
                            if (primaryFeedbackDeviceConfigPage == null)
                            {
                                Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, this, false);
                            }
                            else
                            {
                                // Anchoring after an existing port 1 page puts this page after the
                                // linear page. Example order with a linear Stegmann primary: this
                                // page, primary Stegmann page, linear page, secondary Encoder0
                                // page.
                                if (port1FeedbackDeviceConfigPage == null)
                                {
                                    Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, primaryFeedbackDeviceConfigPage, false);
                                }
                                else
                                {
                                    Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, port1FeedbackDeviceConfigPage, false);
                                }
                            }
                            break;
                        }
                    // Same placement rules as the Encoder0 case just above.
                    case (int)Defines.MTFB_SOURCE.eEncoder1:
                        {
                            secondaryFeedbackDeviceConfigPage = new PF700S2_Encoder1ConfigPage();
                            if (primaryFeedbackDeviceConfigPage == null)
                            {
                                Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, this, false);
                            }
                            else
                            {
                                if (port1FeedbackDeviceConfigPage == null)
                                {
                                    Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, primaryFeedbackDeviceConfigPage, false);
                                }
                                else
                                {
                                    Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, port1FeedbackDeviceConfigPage, false);
                                }
                            }
                            break;
                        }
                    case (int)Defines.MTFB_SOURCE.eEncoder5:
                        {
                            // Same masked read of parameter 249 as the primary side. Both sides
                            // read one cached parameter, so when both select Encoder5 they resolve
                            // to the same device type.
                            nFullPF700S2 = base.Wizard.GetCachedParameter(0, 249).pi.nValue;
                            switch (nFullPF700S2 & (int)Defines.ENCODER_TYPE_MASK.FB_Device_Selection_Mask)
                            {
                                case (int)Defines.ENCODER_TYPE.eResolver:
                                    {
                                        secondaryFeedbackDeviceConfigPage = new PF700S2_ResolverConfigPage();
                                        if (primaryFeedbackDeviceConfigPage == null)
                                        {
                                            Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, this, false);
                                        } else {
                                            Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, primaryFeedbackDeviceConfigPage, false); ;
                                        }
                                        break;
                                    }
                                case (int)Defines.ENCODER_TYPE.eStegmanHiperface:
                                    {
                                        secondaryFeedbackDeviceConfigPage = new PF700S2_StegmannConfigPage();
                                        if (primaryFeedbackDeviceConfigPage == null)
                                        {
                                            Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, this, false);
                                        } else {
                                            Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, primaryFeedbackDeviceConfigPage, false);
                                        }
                                        break;
                                    }
                                // The linear page is inserted first and the Stegmann page is then
                                // inserted at the same anchor, so the Stegmann page comes before
                                // it; a linear page the primary side added is kept instead.
                                case (int)Defines.ENCODER_TYPE.eStegmanHiperfaceLinear:
                                    {
                                        // If the primary side already inserted a linear page, that
                                        // page and its position stay as they are, and only the
                                        // Stegmann page is added.
                                        if (port1FeedbackDeviceConfigPage == null)
                                        {
                                            port1FeedbackDeviceConfigPage = new PF700S2_LinearConfigPage();

                                            if (primaryFeedbackDeviceConfigPage == null)
                                            {
                                                Wizard.InsertPage(port1FeedbackDeviceConfigPage, this, false);
                                            }
                                            else
                                            {
                                                Wizard.InsertPage(port1FeedbackDeviceConfigPage, primaryFeedbackDeviceConfigPage, false);
                                            }
                                        }

                                        secondaryFeedbackDeviceConfigPage = new PF700S2_StegmannConfigPage();
                                        if (primaryFeedbackDeviceConfigPage == null)
                                        {
                                            Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, this, false);
                                        }
                                        else
                                        {
                                            Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, primaryFeedbackDeviceConfigPage, false);
                                        }
                                        break;
                                    }
                                case (int)Defines.ENCODER_TYPE.eHeidenhain:
                                    {
                                        secondaryFeedbackDeviceConfigPage = new PF700S2_HeidenhainConfigPage();
                                        if (primaryFeedbackDeviceConfigPage == null)
                                        {
                                            Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, this, false);
                                        }
                                        else
                                        {
                                            Wizard.InsertPage(secondaryFeedbackDeviceConfigPage, primaryFeedbackDeviceConfigPage, false);
                                        }
                                        break;
                                    }
                                // An unmatched device type leaves no secondary page; the field is
                                // already null from the removal step above.
                                default:
                                    secondaryFeedbackDeviceConfigPage = null;
                                    break;
                            }
                            break;
                        }
                }
            }
        }

        /// <summary>
        /// Removes the primary, secondary and port 1 pages from the wizard without the type checks
        /// the setup methods use. Each field is cleared, so a second call, or a later setup run,
        /// finds nothing left to remove.
        /// </summary>
        public void RemovePages()
        {
            if (primaryFeedbackDeviceConfigPage != null)
            {
                Wizard.RemovePage(primaryFeedbackDeviceConfigPage);
                primaryFeedbackDeviceConfigPage = null;
            }

            if (secondaryFeedbackDeviceConfigPage != null)
            {
                Wizard.RemovePage(secondaryFeedbackDeviceConfigPage);
                secondaryFeedbackDeviceConfigPage = null;
            }

            if (port1FeedbackDeviceConfigPage != null)
            {
                Wizard.RemovePage(port1FeedbackDeviceConfigPage);
                port1FeedbackDeviceConfigPage = null;
            }

        }
    }
}
