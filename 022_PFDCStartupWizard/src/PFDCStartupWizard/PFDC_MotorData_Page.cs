/*
 * Builds a page of four parameter-bound text boxes and their labels, ties each box to a drive
 * parameter number, then lets the component resource manager apply text, position and size to
 * every control by its name.
 */
using System.Windows.Forms;
using SylaTec;

namespace PFDCStartupWizard
{
    /// <summary>
    /// Motor nameplate data of the DC motor: rated armature voltage and current, base speed and
    /// rated field current. The speed regulator page names this page by its class name.
    /// </summary>
    public class PFDC_MotorData_Page : PFDC_WizardPage
    {
        private Label PageDescriptionLabel, ArmVoltsLabel, ArmAmpsLabel, BaseSpeedLabel, FieldAmpsLabel;
        private ParameterTextBox ArmVoltsTextBox, ArmAmpsTextBox, BaseSpeedTextBox, FieldAmpsTextBox;

        public PFDC_MotorData_Page()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PFDC_MotorData_Page));
            SuspendLayout();
            Control[] controls = {
                PageDescriptionLabel = new Label(), ArmVoltsLabel = new Label(), ArmVoltsTextBox = new ParameterTextBox(),
                ArmAmpsLabel = new Label(), ArmAmpsTextBox = new ParameterTextBox(), BaseSpeedLabel = new Label(),
                BaseSpeedTextBox = new ParameterTextBox(), FieldAmpsLabel = new Label(), FieldAmpsTextBox = new ParameterTextBox() };
            // The loop pairs names with controls by index, and the names double as the resource
            // keys. Both arrays must keep the same order and length, or controls get the wrong
            // layout and text, or the loop runs past the end of names.
            string[] names = { "PageDescriptionLabel", "ArmVoltsLabel", "ArmVoltsTextBox", "ArmAmpsLabel", "ArmAmpsTextBox",
                "BaseSpeedLabel", "BaseSpeedTextBox", "FieldAmpsLabel", "FieldAmpsTextBox" };
            ArmVoltsTextBox.ParameterNumber = 175;
            ArmAmpsTextBox.ParameterNumber = 179;
            BaseSpeedTextBox.ParameterNumber = 45;
            FieldAmpsTextBox.ParameterNumber = 280;
            for (int i = 0; i < controls.Length; i++)
            {
                controls[i].Name = names[i];
                resources.ApplyResources(controls[i], names[i]);
                Controls.Add(controls[i]);
            }
            Name = "PFDC_MotorData_Page";
            // "$this" is the resource key for the page's own properties, applied after the child
            // controls.
            resources.ApplyResources(this, "$this");
            // Passing false leaves the pending layout to the next natural layout pass instead of
            // forcing one now.
            ResumeLayout(false);
        }
    }
}
