using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace SylaTec
{
    /// <summary>
    /// The wizard's error provider: it keeps the controls that show an error, so the wizard can tell which pages
    /// have errors and how many there are; the wizard's buttons follow each error that comes or goes.
    /// </summary>
    public class TreeWizardErrorProvider : ErrorProvider
    {
        private readonly List<Control> m_ControlsWithError = new List<Control>();

        public TreeWizardErrorProvider() { }
        public TreeWizardErrorProvider(IContainer container) : base(container) { }

        public new void SetError(Control control, string value)
        {
            base.SetError(control, value);
            m_ControlsWithError.Remove(control);
            if (!string.IsNullOrEmpty(value))
                m_ControlsWithError.Add(control);
            TreeWizardForm form = ContainerControl as TreeWizardForm;
            if (form != null)
                form.UpdateNavigation();
        }

        [Browsable(false)]
        public int TotalErrors { get { return m_ControlsWithError.Count; } }

        public bool DoesPageHaveError(WizardPage page)
        {
            foreach (Control control in m_ControlsWithError)
                if (!control.IsDisposed && (control == page || page.Contains(control)))
                    return true;
            return false;
        }
    }
}
