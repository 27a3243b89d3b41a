using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DriveStub;
using GalroLia;
using Microsoft.Win32;
using RADrvAPIDE;
using SylaTec;
using ZenmeTro;

namespace CsTests
{
    /// <summary>A wizard test class over a stand-in drive loaded for each test, which takes the drive's ports until the test ends.</summary>
    public abstract class DriveTest : IDisposable
    {
        protected readonly Drive m_drive;

        protected DriveTest(string description) { m_drive = Drive.Load(description); }

        public virtual void Dispose() { m_drive.SetRegistered(false); }

        /// <summary>What the host hands a wizard for the drive at port 0.</summary>
        protected static DeviceAccess Access() { return new DeviceAccessDE(0, eClientApp.OEM); }

        /// <summary>The wizard browser on that drive, as the host opens it (its installer's key and executable in place), and the wizards it lists.</summary>
        protected static BrowserForm Browser(out CompatibleWizard[] listed)
        {
            string dir = Path.Combine(Path.GetTempPath(), "cshost") + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(dir);
            File.Copy(typeof(Microsoft.VisualBasic.Interaction).Assembly.Location, dir + "DriveExplorer Lite.exe", true);
            using (RegistryKey rk = Registry.LocalMachine.CreateSubKey(@"Software\Fenlevio Automation\DriveExplorer Lite"))
                rk.SetValue("InstallPath", dir);
            DeviceAccess da = Access();
            BrowserForm browser = new BrowserForm(ref da);
            browser.SetDeviceAsReadOnly(false);
            browser.SetClientLevel((int)(ClientLevelFlags.SupportsLevel1 | ClientLevelFlags.SupportsLevel2));
            CompatibleWizardCollection list = new CompatibleWizardCollection();
            browser.GetCompatibleWizards(1, ref list);
            listed = list.Cast<CompatibleWizard>().ToArray();
            return browser;
        }

        /// <summary>The browser lists the wizard T and launches it as for the host (past the trust prompt); 'act' runs on the
        /// wizard once it shows. The wizard's dialog result.</summary>
        protected static int Launch<T>(Action<T> act) where T : Form
        {
            CompatibleWizard[] listed;
            BrowserForm browser = Browser(out listed);
            CompatibleWizard cw = listed.Single(x => x.Class == typeof(T).FullName);
            int ret;
            using (new WhenShown<T>(act))
            using (new ModalCloser("Run", typeof(RADrvWizardConfirm)))
                Xunit.Assert.Equal(0, browser.LaunchModalFormHWND(0, cw.Assembly, cw.Class, out ret));
            return ret;
        }

        protected int Read(int number)
        {
            int value;
            m_drive.Read(number, out value);
            return value;
        }

        protected static void Pump(int n = 10)
        {
            for (int i = 0; i < n; i++) { Application.DoEvents(); Thread.Sleep(20); }
        }

        /// <summary>Shows the wizard and lets it load its pages.</summary>
        protected static T Shown<T>(T wizard) where T : Form
        {
            wizard.Show();
            Pump();
            return wizard;
        }

        protected static T Find<T>(Control c, string name) where T : Control
        {
            return (T)c.Controls.Find(name, true).Single();
        }

        protected static void Click(TreeWizardForm w, string button)
        {
            ((Button)typeof(TreeWizardForm).GetField(button, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(w)).PerformClick();
            Pump();
        }
    }
}
