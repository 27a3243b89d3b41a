/*
 * Exercises the ADC auditor over stub drives that each test writes to a temp description file: the
 * launcher's settings string, device validation, and downloads from a project drive to a device
 * drive. Load records every drive it makes in the static s_loaded list, and Dispose, which xUnit
 * runs after each test, unregisters and forgets them all. The form tests keep one order: Load a
 * device, build its AdcInfo with Info, Show the form, then call Download, which polls until the
 * form leaves its download page. Read gives a drive's raw stored value, so 250 stands for 2.50 s
 * at two decimals.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using AdcAuditorWizard;
using AdcAuditorWizard.WriteSolutions;
using CsTests;
using DriveStub;
using RADrvAPIDT;
using Xunit;
using ZenmeTro;

/// <summary>The ADC auditor over two DT schema instances: a project (a drive loaded offline) and the device it is downloaded to.</summary>
public class AdcAuditorTests : IDisposable
{
    /// <summary>
    /// Static so that drives loaded by the field initializer and by test bodies are all reached by
    /// Dispose, which clears it so the next test starts empty.
    /// </summary>
    static readonly List<Drive> s_loaded = new List<Drive>();
    /// <summary>
    /// A field initializer, so each test gets a fresh project drive of family 0x82 with P41 allowed
    /// up to 36000.
    /// </summary>
    readonly Drive m_project = Load(0x82, 36000, "generic: 19 0 3 00");

    /// <summary>The drives loaded here leave port 0 to the other tests' drives.</summary>
    public void Dispose()
    {
        foreach (Drive drive in s_loaded)
            drive.SetRegistered(false);
        s_loaded.Clear();
    }

    /// <summary>A drive at port 0 whose P41 (project value 2.50 s) takes at most maxAccel; extra lines follow (and replace lines).</summary>
    static Drive Load(int family, int maxAccel, string extra = "")
    {
        // Each call writes a new temp file. The P41 line gives number, name, units, minimum 0,
        // maximum maxAccel, value 250 and two decimals, so maxAccel 200 caps P41 at 2.00 s.
        string path = Path.GetTempFileName();
        File.WriteAllText(path, "port: 0\nvendor: 1\nfamily: " + family + "\nrevision: 1.001\nfamilytext: ADC Test Drive\n" +
            "41 | Accel Time 1 | Secs | 0 | " + maxAccel + " | 250 | 2 | wu\n" + extra + "\n");
        Drive drive = Drive.Load(path);
        s_loaded.Add(drive);
        return drive;
    }

    /// <summary>What the settings dialog hands the auditor: port 0 with ADC enabled, the project's cache clone and the device.</summary>
    AdcInfo Info(Drive device)
    {
        AdcInfo info = new AdcInfo { OfflineConnectedPort = 0 };
        info.PortInfo.Add(0, new AdcPortInfo(0) { Usage = AdcUsageSetting.A_AdcEnabled | AdcUsageSetting.B_AdcFailOnError, ExistsOffline = true });
        // The DeviceAccessDT over the project only makes the cache clone and is disposed right
        // after; later edits go to the clone, not to the project drive, until CopyDataFrom copies
        // them back.
        using (DeviceAccessDT da = new DeviceAccessDT(m_project.Instance, eClientApp.Setup))
            info.OfflineDA = da.CreateCacheClone();
        // OnlineDA reaches the device itself, and FullDA is built from the offline clone and the
        // online access together.
        info.OnlineDA = new DeviceAccessDT(device.Instance, eClientApp.Setup);
        info.FullDA = new DeviceAccessAdcDt(info.OfflineDA, info.OnlineDA);
        return info;
    }

    static void Download(AdcAuditorForm form)
    {
        // Polls at most 200 times at 50 ms, about 10 seconds. Application.DoEvents lets the form's
        // queued UI work run, and the loop ends as soon as CurrentPage is no longer DownloadPage.
        form.TryStartDownload();
        for (int i = 0; i < 200 && form.CurrentPage == form.DownloadPage; i++)
        {
            Application.DoEvents();
            Thread.Sleep(50);
        }
    }

    /// <summary>
    /// The return code of drive.Read is dropped; the default 41 is the accel time parameter that
    /// every drive here defines.
    /// </summary>
    static int Read(Drive drive, int number = 41)
    {
        int value;
        drive.Read(number, out value);
        return value;
    }

    [Fact]
    public void ShowAuditorParsesTheSettingsAndWritesThemBackInPortOrderOnOk()
    {
        int result;
        // The first string holds two entries, for ports 2 and 0; on OK it comes back with result 1
        // and the entries sorted by port. The second, "0,1;", has two fields where four are used,
        // so the call gives result 2 and leaves the string as it was.
        string settings = "2,1,0,5;0,0,1,0;", bad = "0,1;";
        Drive device = Load(0x82, 36000);
        using (new ModalCloser("OK"))
        {
            new CoCOMAdcAuditLauncher().ShowAuditor(0, m_project.Instance, m_project.Instance, device.Instance, ref settings, 0, 0, out result);
            Assert.Equal(1, result);
            Assert.Equal("0,0,1,0;2,1,0,5;", settings);
            new CoCOMAdcAuditLauncher().ShowAuditor(0, m_project.Instance, m_project.Instance, device.Instance, ref bad, 0, 0, out result);
        }
        Assert.Equal(2, result);
        Assert.Equal("0,1;", bad);
    }

    /// <summary>A malformed entry is told to the user; the call still ends with cancel.</summary>
    [Fact]
    public void AMalformedSettingsEntryIsReported()
    {
        int result;
        string bad = "0,1;";
        using (ModalCloser closer = new ModalCloser())
        {
            // The device argument is 0 here; closer.Closed of 1 is the one message about the
            // malformed entry.
            new CoCOMAdcAuditLauncher().ShowAuditor(0, m_project.Instance, m_project.Instance, 0, ref bad, 0, 0, out result);
            Assert.Equal(1, closer.Closed);
        }
        Assert.Equal(2, result);
    }

    [Fact]
    public void ValidateDeviceTellsAMatchingDriveFromAMismatchedOne()
    {
        // The two devices share P41's range and differ only in family, 0x82 as in m_project
        // against 0x83. UpdateToDownload is found by type name and invoked as a static method: an
        // empty string means a match, and AttemptDownload for port 0 follows it.
        AdcInfo match = Info(Load(0x82, 36000)), mismatch = Info(Load(0x83, 36000));
        var validate = typeof(AdcInfo).Assembly.GetType("AdcAuditorWizard.ValidateDevice").GetMethod("UpdateToDownload");
        Assert.Equal("", validate.Invoke(null, new object[] { match }));
        Assert.True(match.PortInfo[0].AttemptDownload);
        Assert.NotEqual("", validate.Invoke(null, new object[] { mismatch }));
        Assert.False(mismatch.PortInfo[0].AttemptDownload);
    }

    [Fact]
    public void DownloadWritesTheProjectsValuesToTheDrive()
    {
        // The device starts at 100 (1.00 s), so the final 250 can only come from the project's
        // value.
        Drive device = Load(0x82, 36000, "generic: 19 0 3 00");
        device.Write(41, 100);
        using (AdcAuditorForm form = new AdcAuditorForm(Info(device)))
        {
            form.Show();
            Download(form);
            Assert.Same(form.SummaryPage, form.CurrentPage);
            Assert.True(form.FinishSuccessful);
        }
        Assert.Equal(250, Read(device));
    }

    /// <summary>The edit is checked against the device's range (2.00 s), not the project's.</summary>
    [Fact]
    public void ARefusedWriteIsListedWithAnEditThatFixesItInTheProject()
    {
        // With a device maximum of 200, the project's 250 is refused, so the form stops on
        // WriteErrorPage with P41 listed as failed.
        Drive device = Load(0x82, 200, "generic: 19 0 3 00");
        AdcInfo info = Info(device);
        using (AdcAuditorForm form = new AdcAuditorForm(info))
        {
            form.Show();
            Download(form);
            Assert.Same(form.WriteErrorPage, form.CurrentPage);
            Assert.Equal((byte)41, info.PortInfo[0].FailedMessages[0].Instance);
            Assert.NotNull(Find<EditValue>(form.WriteErrorPage));
            // 3.00 gives raw 300, above the device's 200, and leaves HasEdits false; 1.50 gives
            // 150, is accepted, and the second download writes it.
            form.GetCachedParameter(new ParameterID(0, 41, ParameterType.RealParameter)).SetValue(3.ToString("F2"));
            Assert.False(form.WriteErrorPage.HasEdits);
            form.GetCachedParameter(new ParameterID(0, 41, ParameterType.RealParameter)).SetValue(1.5.ToString("F2"));
            Assert.True(form.WriteErrorPage.HasEdits);
            Download(form);
            Assert.True(form.FinishSuccessful);
        }
        Assert.Equal(150, Read(device));
        // The project drive still holds 250 because edits went to the offline clone; copying the
        // clone back through a new DeviceAccessDT brings 150 to the project.
        Assert.Equal(250, Read(m_project));
        using (DeviceAccessDT da = new DeviceAccessDT(m_project.Instance, eClientApp.Setup))
            da.CopyDataFrom(info.OfflineDA);
        Assert.Equal(150, Read(m_project));
    }

    /// <summary>P41's minimum is P40's value; the project's P40 (3.00 s) was raised above its P41, so the device refuses P41
    /// after P40 is written. The problems page offers to lower P40 in the project; after that the download passes.</summary>
    [Fact]
    public void ShowAuditorOffersToLowerTheLimitingParameterAndDownloadsAfterIt()
    {
        // The extra lines replace P41 with one whose minimum comes from P40, and add P40 at 300
        // (3.00 s), above P41's 250, on both drives.
        const string limit = "generic: 19 0 3 00\n40 | Min Accel Time | Secs | 0 | 36000 | 300 | 2 | w\n41 | Accel Time 1 | Secs | 0 | 36000 | 250 | 2 | wu | minparam=40";
        Drive project = Load(0x82, 36000, limit), device = Load(0x82, 36000, limit);
        string settings = "0,1,1,0;";
        int result;
        bool offered = false, passed = false;
        // The settings form's handler arms one for the auditor form, clicks "Download to
        // Device...", and afterwards clicks OK so ShowAuditor returns with result 1.
        using (new WhenShown<AdcSettingsForm>(settingsForm =>
        {
            using (new WhenShown<AdcAuditorForm>(form =>
            {
                // The first Download fails on P41; "Change P40" and setting P40 to 2.00 let the
                // second pass. Results are kept in flags so the assertions run after ShowAuditor
                // returns.
                try
                {
                    Download(form);
                    AdjustLimitMin remedy = Find<AdjustLimitMin>(form.WriteErrorPage);
                    offered = remedy != null;
                    Find<Button>(remedy, "Change P40").PerformClick();
                    form.GetCachedParameter(new ParameterID(0, 40, ParameterType.RealParameter)).SetValue(2.ToString("F2"));
                    Download(form);
                    passed = form.FinishSuccessful;
                }
                finally
                {
                    form.WriteErrorPage.HasEdits = false;
                    form.Close();
                }
            }))
                Find<Button>(settingsForm, "Download to Device...").PerformClick();
            Find<Button>(settingsForm, "OK").PerformClick();
        }))
            new CoCOMAdcAuditLauncher().ShowAuditor(0, project.Instance, project.Instance, device.Instance, ref settings, 0, 0, out result);
        Assert.True(offered);
        Assert.True(passed);
        Assert.Equal(1, result);
        // The device ends with P40 200 and P41 250, and the project drive also holds P40 200, so
        // the change reached the project too.
        Assert.Equal(200, Read(device, 40));
        Assert.Equal(250, Read(device));
        Assert.Equal(200, Read(project, 40));
    }

    /// <summary>
    /// Searches depth-first in each parent's Controls order and returns the first control of type T
    /// whose text matches, or null. Ampersands are removed before comparing, so "&amp;OK" matches
    /// "OK"; a null text accepts any control of type T.
    /// </summary>
    static T Find<T>(Control parent, string text = null) where T : Control
    {
        foreach (Control c in parent.Controls)
        {
            T found = c is T && (text == null || c.Text.Replace("&", "") == text) ? (T)c : Find<T>(c, text);
            if (found != null)
                return found;
        }
        return null;
    }
}
