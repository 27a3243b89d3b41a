using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using AdcAuditorWizard;
using CsTests;
using DriveStub;
using RADrvAPIDT;
using Xunit;
using ZenmeTro;

/// <summary>The ADC auditor over two DT schema instances: a project (a drive loaded offline) and the device it is downloaded to.</summary>
public class AdcAuditorTests : IDisposable
{
    static readonly List<Drive> s_loaded = new List<Drive>();
    readonly Drive m_project = Load(0x82, 36000, "generic: 19 0 3 00");

    /// <summary>The drives loaded here leave port 0 to the other tests' drives.</summary>
    public void Dispose()
    {
        foreach (Drive drive in s_loaded)
            drive.SetRegistered(false);
        s_loaded.Clear();
    }

    /// <summary>A drive at port 0 whose P41 (project value 2.50 s) takes at most maxAccel.</summary>
    static Drive Load(int family, int maxAccel, string extra = "")
    {
        string path = Path.GetTempFileName();
        File.WriteAllText(path, "port: 0\nvendor: 1\nfamily: " + family + "\nrevision: 1.001\nfamilytext: ADC Test Drive\n" + extra +
            "\n41 | Accel Time 1 | Secs | 0 | " + maxAccel + " | 250 | 2 | wu\n");
        Drive drive = Drive.Load(path);
        s_loaded.Add(drive);
        return drive;
    }

    /// <summary>What the settings dialog hands the auditor: port 0 with ADC enabled, the project's cache clone and the device.</summary>
    AdcInfo Info(Drive device)
    {
        AdcInfo info = new AdcInfo { OfflineConnectedPort = 0 };
        info.PortInfo.Add(0, new AdcPortInfo(0) { Usage = AdcUsageSetting.A_AdcEnabled | AdcUsageSetting.B_AdcFailOnError, ExistsOffline = true });
        using (DeviceAccessDT da = new DeviceAccessDT(m_project.Instance, eClientApp.Setup))
            info.OfflineDA = da.CreateCacheClone();
        info.OnlineDA = new DeviceAccessDT(device.Instance, eClientApp.Setup);
        info.FullDA = new DeviceAccessAdcDt(info.OfflineDA, info.OnlineDA);
        return info;
    }

    static void Download(AdcAuditorForm form)
    {
        form.TryStartDownload();
        for (int i = 0; i < 200 && form.CurrentPage == form.DownloadPage; i++)
        {
            Application.DoEvents();
            Thread.Sleep(50);
        }
    }

    static int Read(Drive drive)
    {
        int value;
        drive.Read(41, out value);
        return value;
    }

    [Fact]
    public void ShowAuditorParsesTheSettingsAndWritesThemBackInPortOrderOnOk()
    {
        int result;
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

    [Fact]
    public void ValidateDeviceTellsAMatchingDriveFromAMismatchedOne()
    {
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

    [Fact]
    public void ARefusedWriteIsListedWithAnEditThatFixesItInTheProject()
    {
        Drive device = Load(0x82, 200, "generic: 19 0 3 00");
        AdcInfo info = Info(device);
        using (AdcAuditorForm form = new AdcAuditorForm(info))
        {
            form.Show();
            Download(form);
            Assert.Same(form.WriteErrorPage, form.CurrentPage);
            Assert.Equal((byte)41, info.PortInfo[0].FailedMessages[0].Instance);
            Assert.NotNull(FindEditor(form.WriteErrorPage));
            form.GetCachedParameter(new ParameterID(0, 41, ParameterType.RealParameter)).SetValue(1.5.ToString("F2"));
            Assert.True(form.WriteErrorPage.HasEdits);
            Download(form);
            Assert.True(form.FinishSuccessful);
        }
        Assert.Equal(150, Read(device));
        Assert.Equal(250, Read(m_project));
        using (DeviceAccessDT da = new DeviceAccessDT(m_project.Instance, eClientApp.Setup))
            da.CopyDataFrom(info.OfflineDA);
        Assert.Equal(150, Read(m_project));
    }

    static AdcAuditorWizard.WriteSolutions.EditValue FindEditor(Control parent)
    {
        foreach (Control c in parent.Controls)
        {
            var found = c as AdcAuditorWizard.WriteSolutions.EditValue ?? FindEditor(c);
            if (found != null)
                return found;
        }
        return null;
    }
}
