/*
 * Builds analog output 1's page, binding each control to its drive parameter. On load it points
 * the offset box at the integer (834) or the real (835) offset parameter, according to bit 16 of
 * parameter 832. It switches again whenever the radio button's bit state changes. All numbers sit
 * in protected fields or control properties, where a derived page can replace them.
 */
using System;
using System.Windows.Forms;
using SylaTec;
using ZenmeTro;

namespace PF700S_StartupWizard
{
    /// <summary>
    /// Analog output 1: the output select, the data-type bit that picks the integer (DINT) or the
    /// real offset parameter, then scale and zero. Later outputs derive and change only the numbers.
    /// </summary>
    public class PF700S2_AnalogOutPage : WizardPage
    {
        protected Label PageDescriptionLabel, analogOutputLabel, analogOutputOffsetLabel, analogOutputScaleLabel, analogOutputZeroLabel;
        protected PictureBox anInPictureBox;
        protected ParameterComboBox analogOutputComboBox;
        protected ParameterRadioButton analogOutputModeRadioButton;
        protected ParameterTextBox analogOutputOffsetTextBox, analogOutputScaleTextBox, analogOutputZeroTextBox;
        /// <summary>
        /// The designer binds the offset box to 835 first; OnLoad then replaces that with one of
        /// these two numbers.
        /// </summary>
        protected int analogOutputDINTParameterNumber = 834;
        protected int analogOutputREALParameterNumber = 835;

        public PF700S2_AnalogOutPage()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_AnalogOutPage));
            SuspendLayout();
            Add(resources, PageDescriptionLabel = new Label(), "PageDescriptionLabel");
            Add(resources, anInPictureBox = new PictureBox(), "anInPictureBox");
            Add(resources, analogOutputLabel = new Label(), "analogOutputLabel");
            Add(resources, analogOutputComboBox = new ParameterComboBox(), "analogOutputComboBox");
            Add(resources, analogOutputModeRadioButton = new ParameterRadioButton(), "analogOutputModeRadioButton");
            Add(resources, analogOutputOffsetLabel = new Label(), "analogOutputOffsetLabel");
            Add(resources, analogOutputOffsetTextBox = new ParameterTextBox(), "analogOutputOffsetTextBox");
            Add(resources, analogOutputScaleLabel = new Label(), "analogOutputScaleLabel");
            Add(resources, analogOutputScaleTextBox = new ParameterTextBox(), "analogOutputScaleTextBox");
            Add(resources, analogOutputZeroLabel = new Label(), "analogOutputZeroLabel");
            Add(resources, analogOutputZeroTextBox = new ParameterTextBox(), "analogOutputZeroTextBox");
            analogOutputComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            analogOutputComboBox.ParameterNumber = 833;
            analogOutputModeRadioButton.ParameterNumber = 832;
            analogOutputModeRadioButton.BitNumber = 16;
            analogOutputOffsetTextBox.ParameterNumber = 835;
            analogOutputScaleTextBox.ParameterNumber = 836;
            analogOutputZeroTextBox.ParameterNumber = 837;
            Name = "PF700S2_AnalogOutPage";
            resources.ApplyResources(this, "$this");
            ResumeLayout(false);
        }

        /// <summary>
        /// The name is set first because ApplyResources uses it as the key prefix for the control's
        /// entries.
        /// </summary>
        private void Add(System.ComponentModel.ComponentResourceManager resources, Control c, string name)
        {
            c.Name = name;
            resources.ApplyResources(c, name);
            Controls.Add(c);
        }

        protected override void OnLoad(EventArgs e)
        {
            // The data-type bit chooses whether the offset is the integer (DINT) or the real parameter.
            if (!DesignMode)
            {
                // The mode is read from the wizard's cache on this page's port. For example,
                // 0x10000 shifted right by 16 gives 1, which selects 835; a mode of 0 selects 834.
                int mode = Wizard.GetCachedParameter(portNumber, analogOutputModeRadioButton.ParameterNumber).InternalValue;
                SelectOffsetParameter((mode >> analogOutputModeRadioButton.BitNumber & 1) != 0);
                // From here on the radio button's Checked state drives the choice, rather than
                // another read of the cached parameter.
                analogOutputModeRadioButton.BitStateChanged += (s, a) => SelectOffsetParameter(analogOutputModeRadioButton.Checked);
            }
            // The offset parameter is already switched by the time the base load runs.
            base.OnLoad(e);
        }

        private void SelectOffsetParameter(bool real)
        {
            analogOutputOffsetTextBox.ParameterNumber = real ? analogOutputREALParameterNumber : analogOutputDINTParameterNumber;
        }
    }
}
