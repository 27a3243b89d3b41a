/*
 * Shows a small always-on-top tool window whose only content is a borderless rich text box painted
 * in the control background colour. Callers fill it in one of two ways: SetParameterNotFound
 * builds a parameter-not-found message plus support contact lines, and SetMessage sets arbitrary
 * text. Layout and localized properties come from the form's resources in InitializeComponent,
 * which the constructor must run before either setter touches errorText.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;

#endregion

namespace SylaTec
{
    public class ParameterNotFound : System.Windows.Forms.Form
    {
        #region Private members

        private System.Windows.Forms.RichTextBox errorText;
        private System.ComponentModel.Container components;

        #endregion
        #region Public methods

        /// <summary>
        /// InitializeComponent creates errorText, so both setters depend on this constructor having
        /// run first.
        /// </summary>
        public ParameterNotFound ()
        {
            // Required for Win Form Designer support

            InitializeComponent ();

            return;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose (bool disposing)
        {
            // Managed components are released only on an explicit Dispose, when disposing is true,
            // and not from the finalizer path; base.Dispose runs in both cases.
            if (disposing)
            {
                if (!(components == null))
                {
                    components.Dispose ();
                }
            }
            base.Dispose (disposing);

            return;
        }



        #region Windows Form Designer generated code 

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent ()
        {
            // The resource manager reads this form's localized resources, and ApplyResources then
            // sets properties on the text box and on the form from the entries keyed errorText and
            // $this.
            ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ParameterNotFound));
            this.errorText = new System.Windows.Forms.RichTextBox ();
            // Layout is suspended while the properties are set, and ResumeLayout(false) resumes it
            // without forcing an immediate layout pass.
            this.SuspendLayout ();
            // 
            // errorText
            // 
            this.errorText.BackColor = System.Drawing.SystemColors.Control;
            this.errorText.BorderStyle = System.Windows.Forms.BorderStyle.None;
            resources.ApplyResources (this.errorText, "errorText");
            this.errorText.Name = "errorText";
            // 
            // ParameterNotFound
            // 
            resources.ApplyResources ( this, "$this");
            this.Controls.Add (this.errorText);
            // With a fixed tool-window border the user cannot resize the window, and TopMost keeps
            // it above other windows.
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "ParameterNotFound";
            this.TopMost = true;
            this.ResumeLayout (false);

        }

        #endregion
        #endregion
        #region Public methods


        /// <summary>
        /// Replaces any previous text. The number arrives as a string and fills the not-found
        /// template's placeholder. For example, "42" yields that message, a blank line and the
        /// support heading. The first name-and-email pair follows right below the heading, and the
        /// other two pairs each come after a blank line, all joined with Environment.NewLine.
        /// </summary>
        public void SetParameterNotFound (string nParameterNumber)
        {
            errorText.Text = String.Format (My.Resources.WizardControlsResource.param_not_found_in_DB_err, 
                nParameterNumber) + System.Environment.NewLine + System.Environment.NewLine + 
            My.Resources.WizardControlsResource.find_tech_support_at + 
                System.Environment.NewLine + 
                      My.Resources.WizardControlsResource.USAB_tech_support + 
                System.Environment.NewLine + 
                My.Resources.WizardControlsResource.USAB_tech_support_email + 
                System.Environment.NewLine + 
                System.Environment.NewLine +
                My.Resources.WizardControlsResource.UK_tech_support + 
                System.Environment.NewLine + 
                      My.Resources.WizardControlsResource.UK_tech_support_email + 
                System.Environment.NewLine + 
                System.Environment.NewLine +
                My.Resources.WizardControlsResource.GER_tech_support + 
                System.Environment.NewLine + 
                      My.Resources.WizardControlsResource.GER_tech_support_email;

        }

    /// <summary>
    /// Overwrites the whole text with the given message, dropping anything SetParameterNotFound
    /// built.
    /// </summary>
    public void SetMessage (string message)
    {
      errorText.Text = message;
    }

        #endregion

    }
}
