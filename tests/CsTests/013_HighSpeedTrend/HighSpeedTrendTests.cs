/*
 * Runs the high-speed trend wizard end to end against a drive built from a short description file.
 * It configures a trend on one input, downloads and starts it, raises the input past the trigger,
 * then uploads the samples to a CSV file and checks its rows. Other drives registered on port 0
 * are unregistered first and restored in finally, so the wizard's messages reach only the loaded
 * drive. Pump lets queued window messages and background work run between steps.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CsTests;
using DriveStub;
using HighSpeedTrendWizard;
using HighSpeedTrendWizard.Config;
using HighSpeedTrendWizard.TrendForm;
using RADrvAPIDE;
using SylaTec;
using Xunit;
using ZenmeTro;

/// <summary>The high-speed trend wizard over a drive with a trend object at port 0, where the wizard sends its messages.</summary>
public class HighSpeedTrendTests
{
    static void Pump(int n)
    {
        // Each round handles pending messages and sleeps 20 ms, so Pump(10) gives the form roughly
        // 200 ms to react.
        for (int i = 0; i < n; i++) { Application.DoEvents(); Thread.Sleep(20); }
    }

    static T Find<T>(Control c, string name) where T : Control
    {
        // Searches all nested controls. Single throws when the name matches no control or more
        // than one, so a renamed control fails the test at once.
        return (T)c.Controls.Find(name, true).Single();
    }

    static void Choose(ConfigPage page, string holder, int number)
    {
        CollapseParSelector selector = (CollapseParSelector)Find<PopupParameterHolder>(page, holder).CollapsibleControl;
        // Selects the given parameter number on port 0 and applies it, as choosing it in the
        // pop-up would.
        selector.SelectedParameter = new ParameterID(0, number, ParameterType.RealParameter);
        selector.ApplyChanges();
    }

    [Fact]
    public void ATrendConfiguredStartedAndTriggeredIsUploadedToAFile()
    {
        string description = Path.GetTempFileName(), csv = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".csv");
        File.WriteAllText(description, "port: 0\nfamily: 155\ntrendmodes: 4/64/1000000\n3 | Motor Vel Fdbk | Hz | -40000 | 40000 | 0 | 2 |\n");
        // ToArray takes the list before any drive is unregistered, so finally re-registers exactly
        // these drives.
        Drive[] others = Drive.All.Where(d => d.Ports.Contains(0)).ToArray();
        foreach (Drive d in others) d.SetRegistered(false);
        Drive drive = Drive.Load(description);
        try
        {
            using (HighSpeedTrendForm w = new HighSpeedTrendForm(new DeviceAccessDE(0, eClientApp.OEM)))
            // Only Mono's file dialog and message boxes are answered: the upload's progress dialog is left to close itself.
            using (new ModalCloser("Save", typeof(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic)))
            using (new ModalCloser(null, typeof(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)))
            {
                w.Show();
                w.SetCurrentPage(1);
                Pump(10);
                ConfigPage page = (ConfigPage)w.CurrentPage;
                Find<ComboBox>(page, "modeComboBox").SelectedIndex = 0;
                // With a pretrigger of 8 samples, the trigger sample lands at data row 8, which
                // the CSV checks below rely on.
                Find<NumericUpDown>(page, "pretriggerUpDown").Value = 8;
                Choose(page, "inputHolder1", 3);
                Choose(page, "triggerAHolder", 3);
                Find<ComboBox>(page, "conditionComboBox").SelectedIndex = (int)TrendTrigger.GreaterThan;
                Find<NumericUpDown>(page, "valueUpDown").Value = 100;
                Find<PressImageTextButton>(page, "downloadButton").PerformClick();
                Find<PressImageTextButton>(page, "startButton").PerformClick();
                Pump(10);
                // Raising parameter 3 from 0 to 150 passes the greater-than-100 condition set on
                // trigger A.
                drive.Set(drive.Find(3), 150);
                PressImageTextButton upload = Find<PressImageTextButton>(page, "uploadButton");
                // Waits up to 100 rounds of Pump(2), about 4 s of sleeping, for the upload button
                // to become enabled after the trigger.
                for (int i = 0; i < 100 && !upload.Enabled; i++)
                    Pump(2);
                ((SaveFileDialog)typeof(ConfigPage).GetField("saveFileDialog", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(page)).FileName = csv;
                upload.PerformClick();
            }
            string[] lines = File.ReadAllLines(csv);
            Assert.Equal(2 + 64, lines.Length);
            Assert.Equal("Sample,Time from trigger (ms),\"Port 0: P3 Motor Vel Fdbk\"", lines[1]);
            Assert.Equal("-1,-1," + 0.0.ToString("F2"), lines[2 + 7]);
            Assert.Equal("0,0," + 1.5.ToString("F2"), lines[2 + 8]);
        }
        finally
        {
            drive.SetRegistered(false);
            foreach (Drive d in others) d.SetRegistered(true);
        }
    }
}
