using System.Collections.Generic;
using SylaTec;

namespace PFDCStartupWizard
{
    /// <summary>The drive's own port, as the pages read their parameters.</summary>
    public enum PortType
    {
        LOCAL_PORT = 0
    }

    /// <summary>The switches on the drive's circuit board that a page's settings may ask the user to change.</summary>
    public enum CircuitBoardChanges
    {
        AnalogIn1Switch,
        AnalogIn2Switch,
        AnalogIn3Switch
    }

    /// <summary>
    /// Base of the PowerFlex DC wizard pages: a page whose settings need a circuit board switch
    /// changed adds the hint for that switch to Wirings.
    /// </summary>
    public class PFDC_WizardPage : WizardPage
    {
        public virtual void GetCircuitBoardWiring(ref Dictionary<CircuitBoardChanges, string> Wirings)
        {
        }
    }
}
