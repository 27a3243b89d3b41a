/*
 * Specializes the inherited analog output page: InitializeComponent gives the base controls
 * parameter numbers 838 and 840–842, bit 17 and localized resources, and OnLoad sets the DINT and
 * REAL parameter numbers.
 */
using System;
using SylaTec;
using ZenmeTro;

namespace PF700S_StartupWizard
{
    public class PF700S2_AnalogOut2Page : PF700S2_AnalogOutPage
    {       
        /// <summary>
        /// InitializeComponent never assigns this, so it stays null and Dispose skips it.
        /// </summary>
        private System.ComponentModel.IContainer components;

        public PF700S2_AnalogOut2Page()
        {
            this.InitializeComponent();
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PF700S2_AnalogOut2Page));
            ((System.ComponentModel.ISupportInitialize)(this.anInPictureBox)).BeginInit();
            this.SuspendLayout();
            // 
            // PageDescriptionLabel
            // 
            resources.ApplyResources(this.PageDescriptionLabel, "PageDescriptionLabel");
            // 
            // analogOutputComboBox
            // 
            this.analogOutputComboBox.ParameterNumber = ((short)(838));
            // 
            // anInPictureBox
            // 
            resources.ApplyResources(this.anInPictureBox, "anInPictureBox");
            // 
            // analogOutputModeRadioButton
            // 
            this.analogOutputModeRadioButton.BitNumber = ((short)(17));
            // 
            // analogOutputOffsetTextBox
            // 
            this.analogOutputOffsetTextBox.ParameterNumber = ((short)(840));
            resources.ApplyResources(this.analogOutputOffsetTextBox, "analogOutputOffsetTextBox");
            // 
            // analogOutputScaleTextBox
            // 
            this.analogOutputScaleTextBox.ParameterNumber = ((short)(841));
            resources.ApplyResources(this.analogOutputScaleTextBox, "analogOutputScaleTextBox");
            // 
            // analogOutputZeroTextBox
            // 
            this.analogOutputZeroTextBox.ParameterNumber = ((short)(842));
            resources.ApplyResources(this.analogOutputZeroTextBox, "analogOutputZeroTextBox");
            // 
            // PF700S2_AnalogOut2Page
            // 
            this.Name = "PF700S2_AnalogOut2Page";
            resources.ApplyResources(this, "$this");
            ((System.ComponentModel.ISupportInitialize)(this.anInPictureBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        protected override void OnLoad(EventArgs e)
        {
            // Set before base.OnLoad so the base load handling runs with them in place.
            this.analogOutputDINTParameterNumber = 839;
            this.analogOutputREALParameterNumber = 840;
            base.OnLoad(e);
        }

    }
}
