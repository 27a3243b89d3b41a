/*
 * Exposes a COM entry point that opens the ADC settings dialog and round-trips the settings
 * through a text string. ShowAuditor parses the "port,enabled,failOnError,password;" entries into
 * an AdcInfo and attaches offline and optional online device access. It then shows AdcSettingsForm
 * modally over the caller's window. On OK it writes the edited offline data back and rebuilds the
 * string. AdcInfo, AdcPortInfo, LogEntry and MisConfigInfo are the shared model that the wizard
 * pages read and update.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using GalroLia;

namespace AdcAuditorWizard
{
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    [ProgId("AdcAuditorWizard.ICOMAdcAuditLauncher")]
    [Guid("7B48CEA9-774C-4CBD-A16D-73A5CA51E2ED")]
    public class CoCOMAdcAuditLauncher : ICOMAdcAuditLauncher
    {
        /// <summary>
        /// adcSettings is both input and output: it is replaced only after an OK result.
        /// parentWindow is a raw window handle used as the dialog owner.
        /// </summary>
        public void ShowAuditor(int parentWindow, int offlineSchema, int offlineDisplaySchema, int onlineSchema, ref string adcSettings, int connectedPort, int isHardRun, out int dialogResult)
        {
            // 2 is the numeric value of DialogResult.Cancel. It is changed only when the dialog
            // returns OK.
            dialogResult = 2;
            AdcInfo adcInfo = new AdcInfo();
            adcInfo.OfflineConnectedPort = connectedPort;
            adcInfo.IsHardRun = isHardRun != 0;
            try
            {
                // Empty entries are dropped, so a trailing ';' is harmless and an empty string
                // yields no ports.
                string[] adcStrings = adcSettings.Split(new char[]{';'}, StringSplitOptions.RemoveEmptyEntries);
                foreach (string item in adcStrings)
                {
                    // Each entry must hold at least four fields; fewer throws inside the try, and
                    // the catch reports it and ends the call with cancel.
                    string[] settings = item.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                    // A port above 255 makes byte.Parse throw. A repeated port number makes
                    // SortedList.Add throw. Either case lands in the catch.
                    byte port = byte.Parse(settings[0]);
                    int adcEnabled = int.Parse(settings[1]);
                    int failOnError = int.Parse(settings[2]);
                    int safetyPassword = int.Parse(settings[3]);
                    // Any nonzero flag counts as set: enabled adds 1 and failOnError adds 2. For
                    // example, "2,1,1,0" gives port 2 with Usage 3 and password 0.
                    adcInfo.PortInfo.Add(port, new AdcPortInfo(port)
                        {
                            Usage = (AdcUsageSetting)((adcEnabled == 0 ? 0:1) | (failOnError == 0 ? 0:2)),
                            SafetyPassword = safetyPassword,
                            ExistsOffline = true,
                        });

                }

                // The wizard works on a cache clone, and the temporary access object is disposed
                // at once. Edits reach the real schema only through the copy-back on OK.
                using (RADrvAPIDT.DeviceAccessDT da = new RADrvAPIDT.DeviceAccessDT(offlineSchema, offlineDisplaySchema, ZenmeTro.eClientApp.Setup))
                {
                    adcInfo.OfflineDA = da.CreateCacheClone();
                }
                // Online access is attached only for a positive schema; otherwise OnlineDA stays
                // null.
                if (onlineSchema > 0)
                {
                    adcInfo.OnlineDA = new RADrvAPIDT.DeviceAccessDT(onlineSchema, onlineSchema, ZenmeTro.eClientApp.Setup);
                }

                WindowWrapper wrapper = new WindowWrapper(parentWindow);
                using (AdcSettingsForm frm = new AdcSettingsForm(wrapper, adcInfo))
                {
                    if(frm.ShowDialog(wrapper) == DialogResult.OK)
                    {
                        dialogResult = (int)DialogResult.OK;
                        StringBuilder sb = new StringBuilder();
                        // Ports without ExistsOffline are left out. Each kept port is written back
                        // in the input format, ascending by port because PortInfo is a SortedList.
                        // For example, port 2 with both flags set and password 0 becomes
                        // "2,1,1,0;".
                        foreach (var item in adcInfo.PortInfo)
                        {
                            if (item.Value.ExistsOffline)
                            {
                                sb.AppendFormat("{0},{1},{2},{3};",
                                    item.Key,
                                    (item.Value.Usage & AdcUsageSetting.A_AdcEnabled) == 0 ? 0 : 1,
                                    (item.Value.Usage & AdcUsageSetting.B_AdcFailOnError) == 0 ? 0 : 1,
                                    item.Value.SafetyPassword);
                            }
                        }
                        // A fresh access object on the offline schemas receives the edited clone's
                        // data.
                        using (RADrvAPIDT.DeviceAccessDT da = new RADrvAPIDT.DeviceAccessDT(offlineSchema, offlineDisplaySchema, ZenmeTro.eClientApp.Setup))
                        {
                            da.CopyDataFrom(adcInfo.OfflineDA);
                        }
                        adcSettings = sb.ToString();
                    }
                }
            }
            catch (Exception ex)
            {
                dialogResult = 2;
                MessageBox.Show(ex.Message, Properties.Resources.SettingsTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                // Runs on success, cancel and error alike, so both access objects are released
                // whenever they were created.
                if (adcInfo.OfflineDA != null)
                {
                    adcInfo.OfflineDA.Dispose();
                }
                if (adcInfo.OnlineDA != null)
                {
                    adcInfo.OnlineDA.Dispose();
                }
            }
        }
    }

    /// <summary>
    /// Holds the per-dialog state shared by the settings form and the wizard pages. PortInfo is
    /// keyed and ordered by port number.
    /// </summary>
    public class AdcInfo
    {
        public int OfflineConnectedPort
        {
            get;
            set;
        }
        public bool IsHardRun
        {
            get;
            set;
        }
        public SortedList<int, AdcPortInfo> PortInfo
        {
            get;
            private set;
        }
        public RADrvAPIDT.DeviceAccessDT OfflineDA
        {
            get;
            set;
        }
        public RADrvAPIDT.DeviceAccessDT OnlineDA
        {
            get;
            set;
        }

        /// <summary>
        /// Combined DA, offline preferred, where offline port not connected get online data
        /// </summary>
        public RADrvAPIDT.DeviceAccessAdcDt FullDA
        {
            get;
            set;
        }
        public List<LogEntry> ActionLog
        {
            get;
            private set;
        }

        public AdcInfo()
        {
            PortInfo = new SortedList<int, AdcPortInfo>();
            ActionLog = new List<LogEntry>();
        }

        /// <summary>
        /// Returns the first safety-card port in ascending order, but only when it is marked
        /// AttemptDownload. A later safety card is never considered. For example, ports 1 and 4
        /// both flagged, with port 1 not attempted, gives -1.
        /// </summary>
        public int GetSafetyCardPort()
        {
            foreach (AdcPortInfo port in PortInfo.Values)
            {
                if (port.IsSafetyCard)
                {
                    return port.AttemptDownload ? port.PortNumber : -1;
                }
            }
            return -1;
        }

        /// <summary>
        /// Same rule as GetSafetyCardPort, applied to the DLX flag.
        /// </summary>
        public int GetDlxPort()
        {
            foreach (AdcPortInfo port in PortInfo.Values)
            {
                if (port.IsDlx)
                {
                    return port.AttemptDownload ? port.PortNumber : -1;
                }
            }
            return -1;
        }

        /// <summary>
        /// Together with HasAtLeastOneConfigProblem, this decides whether the write-error page is
        /// shown after a download.
        /// </summary>
        public bool HasAtLeastOneWriteError()
        {
            foreach (AdcPortInfo info in PortInfo.Values)
            {
                if (info.FailedMessages.Count > 0)
                {
                    return true;
                }
            }
            return false;
        }
        public bool HasAtLeastOneConfigProblem()
        {
            foreach (var info in PortInfo)
            {
                if (info.Value.AdcConfigProblems.Count > 0)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Walks backwards because RemoveAt shifts the later indices. Ports that exist only online
        /// are dropped, and the remaining ports are marked not yet downloaded so the next run
        /// writes them again.
        /// </summary>
        internal void ResetDownload()
        {
            ActionLog.Clear();
            for (int i = PortInfo.Count - 1; i >= 0; i--)
            {
                if (!PortInfo.Values[i].ExistsOffline)
                {
                    PortInfo.RemoveAt(i);
                    continue;
                }
                PortInfo.Values[i].DownloadSucceeded = false;
            }
        }
    }

    public class LogEntry
    {
        public string Description
        {
            get;
            set;
        }
        public LogType LogType
        {
            get;
            set;
        }
    }
    
    /// <summary>
    /// One port's settings and download state. The problem and failure lists are created empty and
    /// can only be cleared or added to, never replaced.
    /// </summary>
    public class AdcPortInfo
    {
        public int PortNumber
        {
            get;
            private set;
        }
        /// <summary>
        /// True if there are DPIMessages offline
        /// </summary>
        public bool ExistsOffline
        {
            get;
            set;
        }
        public bool IsDlx
        {
            get;
            set;
        }
        public bool IsSafetyCard
        {
            get;
            set;
        }
        public AdcUsageSetting Usage
        {
            get;
            set;
        }
        public int SafetyPassword
        {
            get;
            set;
        }

        /// <summary>
        /// True to try to write to this port during the download process
        /// </summary>
        public bool AttemptDownload
        {
            get;
            set;
        }

        /// <summary>
        /// True to indicate the previous attempt succeeded
        /// This should be reset at the start of an download
        /// </summary>
        public bool DownloadSucceeded
        {
            get;
            set;
        }

        /// <summary>
        /// List of discovered ADC configuration problems
        /// </summary>
        public List<MisConfigInfo> AdcConfigProblems
        {
            get;
            private set;
        }

        /// <summary>
        /// List of write errors resulting from attempting to download
        /// </summary>
        public List<DpiMsg> FailedMessages
        {
            get;
            private set;
        }

        public AdcPortInfo(int portNumber)
        {
            PortNumber = portNumber;
            AdcConfigProblems = new List<MisConfigInfo>();
            FailedMessages = new List<DpiMsg>();
        }
    }

    /// <summary>
    /// A config problem with IsError set makes DownloadPage.StartDownload mark the run as not
    /// successful.
    /// </summary>
    public class MisConfigInfo
    {
        public AdcPortInfo Owner
        {
            get;
            set;
        }
        public string Description
        {
            get;
            set;
        }
        public bool IsError
        {
            get;
            set;
        }
        public string FullText
        {
            get;
            set;
        }
        public AdcUsageSetting OptionSetting
        {
            get;
            set;
        }
        public bool IsEdited
        {
            get;
            set;
        }
    }
}
