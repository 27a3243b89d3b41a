/*
 * Builds the homing wizard's welcome page. When it loads at run time, it fills the tip box with
 * rich text from resources and shows the hosting wizard assembly's version in the revision label.
 * The designer's placeholder tip text stays until then.
 */
using System;
using System.Windows.Forms;
using SylaTec;
using System.Reflection;
namespace PF755ProfileWizard.PF755_HomingWelcomePage
{
    /// <summary>
    /// This is a WizardPage that is a user defined control.
    /// </summary>
    public partial class PF755_HomingWelcome_Page : WizardPage
    {
        /// <summary>
        /// Constructor:  Initialize the component.
        /// </summary>
        public PF755_HomingWelcome_Page()
        {
            InitializeComponent();

        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Returning early in the designer skips the resource and Wizard lookups, which need a
            // running wizard.
            if (this.DesignMode)
            {
                return;
            }

            this.welcomeTipRichTextBox.Rtf = My.Resources.PF755_HomingWelcome_Page2.ToolTipMessage;
            // The version comes from the assembly that defines the wizard's own type, which need
            // not be this page's assembly.
            Assembly assembly = Assembly.GetAssembly(this.Wizard.GetType());

            AssemblyName assebmlyName = assembly.GetName();

            Version Ver = assebmlyName.Version;
            this.revLabel.Text = Ver.Major.ToString() + "." + Ver.Minor.ToString() + "." + Ver.Build.ToString();
        }

        #region IDispose Implementations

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

        #endregion
    }   //End of Class
}   //End of NameSpace
