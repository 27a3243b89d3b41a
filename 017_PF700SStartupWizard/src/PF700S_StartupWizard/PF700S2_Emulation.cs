/*
 * Wizard page that ties a combo box bound to parameter 146 to bit 11 of parameter 147, which is
 * shown as a radio button. OnLoad initializes both controls and records the combo's starting
 * index. Toggling the bit either restores that index or forces index 0. Any such change is written
 * out, then followed by a device reset and a bounded wait for the device to answer again.
 * OnPageUnshow applies pending changes unless the wizard was cancelled, and the advanced button
 * shows or hides the group that holds the combo box.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using ZenmeTro;
using SylaTec;

namespace PF700S_StartupWizard
{
    public class PF700S2_Emulation : WizardPage
    {
        private Label EmulationLabel;
        private System.ComponentModel.IContainer components = null;
        protected Label PageDescriptionLabel;
        protected ParameterComboBox p146ComboBox;
        protected ParameterRadioButton p147Bit11RadioButton;
        private Label taskLabel;
        private Label taskIntervalLabel;
        private Button advancedButton;
        protected GroupBox advancedGroupBox;
        /// <summary>
        /// Combo index read right after initialization in OnLoad; the bit handler restores it
        /// whenever bit 11 becomes checked again.
        /// </summary>
        private int p146_OriginalSelection;

        public PF700S2_Emulation()
        {
            //This call is required by the Windows Form Designer.
            InitializeComponent();
        }

        //Form overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_Emulation));
            EmulationLabel = new Label();
            p146ComboBox = new ParameterComboBox();
            PageDescriptionLabel = new Label();
            p147Bit11RadioButton = new ParameterRadioButton();
            taskIntervalLabel = new Label();
            taskLabel = new Label();
            advancedGroupBox = new GroupBox();
            advancedButton = new Button();
            advancedGroupBox.SuspendLayout();
            SuspendLayout();
            //
            //EmulationLabel
            //
            resources.ApplyResources(EmulationLabel, "EmulationLabel");
            EmulationLabel.Name = "EmulationLabel";
            //
            //p146ComboBox
            //
            p146ComboBox.AllowReserved = false;
            p146ComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            p146ComboBox.HideReserved = true;
            p146ComboBox.KeepFocusWhenInvalid = false;
            resources.ApplyResources(p146ComboBox, "p146ComboBox");
            p146ComboBox.Name = "p146ComboBox";
            p146ComboBox.ParameterNumber = 146;
            p146ComboBox.PortNumber = 0;
            p146ComboBox.SelectedEnum = -1;
            //
            //PageDescriptionLabel
            //
            resources.ApplyResources(PageDescriptionLabel, "PageDescriptionLabel");
            PageDescriptionLabel.Name = "PageDescriptionLabel";
            //
            //p147Bit11RadioButton
            //
            p147Bit11RadioButton.BitNumber = 11;
            resources.ApplyResources(p147Bit11RadioButton, "p147Bit11RadioButton");
            p147Bit11RadioButton.KeepFocusWhenInvalid = false;
            p147Bit11RadioButton.Name = "p147Bit11RadioButton";
            p147Bit11RadioButton.ParameterNumber = 147;
            p147Bit11RadioButton.BitStateChanged += p147Bit11RadioButton_BitStateChanged;
            //
            //taskIntervalLabel
            //
            resources.ApplyResources(taskIntervalLabel, "taskIntervalLabel");
            taskIntervalLabel.Name = "taskIntervalLabel";
            //
            //taskLabel
            //
            resources.ApplyResources(taskLabel, "taskLabel");
            taskLabel.Name = "taskLabel";
            //
            //advancedGroupBox
            //
            resources.ApplyResources(advancedGroupBox, "advancedGroupBox");
            advancedGroupBox.Controls.Add(taskLabel);
            advancedGroupBox.Controls.Add(taskIntervalLabel);
            advancedGroupBox.Controls.Add(p146ComboBox);
            advancedGroupBox.Name = "advancedGroupBox";
            advancedGroupBox.TabStop = false;
            //
            //advancedButton
            //
            resources.ApplyResources(advancedButton, "advancedButton");
            advancedButton.Name = "advancedButton";
            advancedButton.Click += advancedButton_Click;
            //
            //PF700S2_Emulation
            //
            Controls.Add(advancedButton);
            Controls.Add(advancedGroupBox);
            Controls.Add(p147Bit11RadioButton);
            Controls.Add(PageDescriptionLabel);
            Controls.Add(EmulationLabel);
            Name = "PF700S2_Emulation";
            resources.ApplyResources(this, "$this");
            advancedGroupBox.ResumeLayout(false);
            ResumeLayout(false);
        }

        protected override void OnLoad(EventArgs e)
        {
            // In the designer there is no device to read, so control initialization is skipped.
            if (DesignMode)
            {
                base.OnLoad(e);
                return;
            }

            p146ComboBox.Initialize();
            // Captured after Initialize so it holds the index that initialization produced, not
            // the designer's starting state.
            p146_OriginalSelection = p146ComboBox.SelectedIndex;

            p147Bit11RadioButton.Initialize();

            base.OnLoad(e);
        }


        public override void OnPageShow()
        {
            Cursor.Current = Cursors.WaitCursor;

            RefreshPageParameters();
            p146ComboBox.LoadParameterComboBox();

            p146ComboBox.Focus();

            Cursor.Current = Cursors.Default;
        }

        /// <summary>
        /// Set by cancel and never cleared, so after a cancel OnPageUnshow skips ApplyChanges but
        /// still clears Dirty.
        /// </summary>
        private bool closeClicked = false;

        public override void OnWizardCancel()
        {
            closeClicked = true;

            base.OnWizardCancel();
        }

        public override void OnPageUnshow()
        {
            if (!closeClicked)
            {
                ApplyChanges();
            }

            Dirty = false;
        }


        private void p147Bit11RadioButton_BitStateChanged(object sender, System.EventArgs e)
        {
            if (p147Bit11RadioButton.Checked)
            {
                // Writing and resetting only on an actual change avoids a device reset when the
                // combo already shows the wanted index.
                if (p146ComboBox.SelectedIndex != p146_OriginalSelection)
                {
                    p146ComboBox.SelectedIndex = p146_OriginalSelection;
                    WriteParametersAndResetDrive();
                }
            }
            else
            {
                if (p146ComboBox.SelectedIndex != 0)
                {
                    p146ComboBox.SelectedIndex = 0;
                    WriteParametersAndResetDrive();
                }
            }
        }


        private void WriteParametersAndResetDrive()
        {
            var writeResult = ApplyChanges();

            // Returning here means no reset follows a write that reported major errors.
            if (writeResult.HasMajorErrors)
            {
                return;
            }

            MessageBox.Show(My.Resources.PF700S2_Emulation2.DriveResetting);

            Cursor.Current = Cursors.WaitCursor;

            DeviceAccessObj.ResetDevice(0);

            //Wait for the drive to restart.
            var i = 0;
            int GetParamResult;
            int ParamValue;

            // Reads parameter 1 every 100 ms until the read returns 0 or 100 tries have passed, so
            // the wait is bounded at roughly ten seconds.
            do
            {
                GetParamResult = DeviceAccessObj.GetParameterValue(portNumber, 1, out ParamValue);
                i++;
                Thread.Sleep(100);
            } while (!(i >= 100 || GetParamResult == 0));

            // Pages are refreshed only after the wait, once the device may answer reads again.
            Wizard.RefreshPages();

            Cursor.Current = Cursors.Default;
        }

        private void advancedButton_Click(object sender, System.EventArgs e)
        {
            // The button text names the mode that a further click would switch to.
            if (advancedGroupBox.Visible == true)
            {
                advancedGroupBox.Visible = false;
                advancedButton.Text = My.Resources.PF700S2_Emulation2.Advanced;
            }
            else
            {
                advancedGroupBox.Visible = true;
                advancedButton.Text = My.Resources.PF700S2_Emulation2.Standard;
            }
        }
    }
}
