using System.Runtime.InteropServices;

namespace AdcAuditorWizard
{
    /// <summary>What the host calls to audit and download a project's ADC settings (see CoCOMAdcAuditLauncher).</summary>
    [ComVisible(true)]
    public interface ICOMAdcAuditLauncher
    {
        void ShowAuditor(int parentWindow, int offlineSchema, int offlineDisplaySchema, int onlineSchema, ref string adcSettings, int connectedPort, int isHardRun, out int dialogResult);
    }
}
