/*
 * Exposes the diagram wizard's description and tooltip strings, looked up by name in the embedded
 * resources on each read, in the current UI culture.
 */
using System.Resources;

namespace My.Resources
{
    /// <summary>
    /// The wizard's description and tooltip, from Resources.resx.
    /// </summary>
    internal static class Resources
    {
        private static readonly ResourceManager rm = new ResourceManager("DiagramWizard.Properties.Resources", typeof(Resources).Assembly);

        internal static string WizardDescription { get { return rm.GetString("WizardDescription"); } }
        internal static string WizardToolTips { get { return rm.GetString("WizardToolTips"); } }
    }
}
