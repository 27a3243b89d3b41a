/*
 * Drives the data logging wizard's parameter page against a stub drive at port 3 with three
 * parameters: choosing parameters and bits, logging to CSV, cancelling the save dialog, the
 * parameter list, and saving and reopening a .dlw choice file. Each test gets a fresh temp folder
 * and a wizard opened on page 1; Dispose closes the wizard and deletes the folder. The drive is
 * static and shared, so values set with s_drive.Set carry over between tests. Private controls are
 * reached by field name through Field, and Pump lets the wizard's UI work run between steps.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization.Formatters.Binary;
using System.Threading;
using System.Windows.Forms;
using CsTests;
using DataLoggingWizard;
using DriveStub;
using RADrvAPIDE;
using SylaTec;
using Xunit;
using ZenmeTro;

/// <summary>The data logging wizard over a small drive at port 3.</summary>
public class DataLoggingTests : IDisposable
{
    /// <summary>
    /// Reuses a drive already registered at port 3 and loads the description only if there is none.
    /// </summary>
    static readonly Drive s_drive = Drive.ByPort(3) ?? Drive.Load(Description());
    readonly string m_dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dlw" + Guid.NewGuid().ToString("N"))).FullName;
    readonly DataLogging_Wizard m_wizard = Open();

    static string Description()
    {
        string path = Path.GetTempFileName();
        // Parameter 3 is signed with two decimals, so raw 1234 shows as 12.34; 125 and 220 have no
        // decimals.
        File.WriteAllText(path, "port: 3\nfamily: 155\n3 | Motor Vel Fdbk | Hz | -40000 | 40000 | 0 | 2 |\n125 | Pri Vel Fdbk Sel | | 0 | 65535 | 0 | 0 | u\n220 | Digital In Sts | | 0 | 63 | 0 | 0 | ub\n");
        return path;
    }

    static DataLogging_Wizard Open()
    {
        DataLogging_Wizard w = new DataLogging_Wizard(new DeviceAccessDE(3, eClientApp.OEM));
        w.Show();
        // Page 1 is the ParamChoice page that Choice returns; Pump(10) lets it fill before a test
        // starts.
        w.SetCurrentPage(1);
        Pump(10);
        return w;
    }

    public void Dispose()
    {
        m_wizard.Dispose();
        Directory.Delete(m_dir, true);
    }

    static void Pump(int n)
    {
        for (int i = 0; i < n; i++) { Application.DoEvents(); Thread.Sleep(20); }
    }

    /// <summary>
    /// A wrong name makes GetField return null, and the call then throws.
    /// </summary>
    static T Field<T>(object o, string name)
    {
        return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
    }

    static ParamChoice Choice(DataLogging_Wizard w)
    {
        return (ParamChoice)w.Pages[1];
    }

    /// <summary>Adds a parameter as the user does: select it in the list and press the arrow; a bit is then picked in the grid.</summary>
    void Choose(int number, int bit = -1)
    {
        ParamChoice choice = Choice(m_wizard);
        Field<ParameterSelector>(choice, "parameterSelector1").SelectedParameter = new ParameterID(3, number, ParameterType.RealParameter);
        Field<Button>(choice, "CopyToChoiceListButton").PerformClick();
        if (bit < 0) return;
        // Column 2 of the row just added, the last one, holds the bit choice. Item bit + 1 is used
        // because index 1 is bit 0, as BitEnumValues shows, so bit 2 picks item 3.
        DataGridViewComboBoxCell cell = (DataGridViewComboBoxCell)Field<DataGridView>(choice, "m_ChoiceGrid")[2, m_wizard.m_AllParametersToRead.Count - 1];
        cell.Value = cell.Items[bit + 1];
        choice.UpdateBits();
    }

    void SetTimes(string interval, string capture)
    {
        Field<MaskedTextBox>(Choice(m_wizard), "m_ScanInterval").Text = interval;
        Field<MaskedTextBox>(Choice(m_wizard), "m_ScanTime").Text = capture;
    }

    static void OpenFile(DataLogging_Wizard w, string file)
    {
        Field<OpenFileDialog>(Choice(w), "openFileDialog1").FileName = file;
        Field<ToolStripMenuItem>(Choice(w), "openToolStripMenuItem").PerformClick();
        Pump(5);
    }

    [Fact]
    public void ChosenParametersAreLoggedToACsvFileAtThePeriod()
    {
        // Raw 1234 reads as 12.34, and 220 at 4 has only bit 2 set, which the first CSV row shows
        // as "1".
        s_drive.Set(s_drive.Find(3), 1234);
        s_drive.Set(s_drive.Find(220), 4);
        Choose(3);
        Choose(220, 2);
        // A one-second scan interval over a three-second capture, which gives the header line plus
        // two data rows.
        SetTimes("0000001", "0000003");
        string csv = Path.Combine(m_dir, "log.csv");
        Field<SaveFileDialog>(m_wizard.Pages[2], "saveFileDialog1").FileName = csv;
        using (new ModalCloser("Save"))
        {
            Field<Button>(m_wizard, "nextButton").PerformClick();
            // About 1.5 s of pumping lets the first sample be taken before P3 becomes 5678, shown
            // in the second row as 56.78; the loop then waits up to 300 pumps for m_DoneLabel.
            Pump(75);
            s_drive.Set(s_drive.Find(3), 5678);
            for (int i = 0; i < 300 && !Field<Label>(m_wizard.Pages[2], "m_DoneLabel").Visible; i++)
                Pump(1);
        }
        string[] lines = File.ReadAllLines(csv);
        Assert.Equal("Date,Time,Milliseconds,Elapsed ms,Time of day,3: Motor Vel Fdbk,220: Digital In Sts - 2: Bit 2,", lines[0]);
        Assert.Equal(3, lines.Length);
        Assert.EndsWith("\"" + 12.34.ToString("F2") + "\",\"1\",", lines[1]);
        Assert.EndsWith("\"" + 56.78.ToString("F2") + "\",\"\",", lines[2]);
        // Column 3 is elapsed ms, so the two rows must lie 900 to 3100 ms apart for the one-second
        // period.
        Assert.InRange(int.Parse(lines[2].Split(',')[3]) - int.Parse(lines[1].Split(',')[3]), 900, 3100);
    }

    [Fact]
    public void CancellingTheFileDialogLeavesTheParametersPageFreeToGoOn()
    {
        Choose(3);
        SetTimes("0000001", "0000003");
        // Cancelling the save dialog must leave the wizard on the parameters page with Back and
        // Next still enabled.
        using (new ModalCloser("Cancel"))
        {
            Field<Button>(m_wizard, "nextButton").PerformClick();
            Pump(10);
        }
        Assert.Same(Choice(m_wizard), m_wizard.CurrentPage);
        Assert.True(Field<Button>(m_wizard, "backButton").Enabled);
        Assert.True(Field<Button>(m_wizard, "nextButton").Enabled);
    }

    [Fact]
    public void TheDriveListNamesTheDriveParametersAndNoOthers()
    {
        ListView list = Field<ListView>(Field<ParameterSelector>(Choice(m_wizard), "parameterSelector1"), "ParameterList");
        // Waits up to 500 pumps while the list still holds more than the drive's three parameters.
        for (int i = 0; i < 500 && list.Items.Count > 3; i++)
            Pump(1);
        Assert.Equal(new[] { "3 Motor Vel Fdbk", "125 Pri Vel Fdbk Sel", "220 Digital In Sts" }, list.Items.Cast<ListViewItem>().Select(x => x.Text + " " + x.SubItems[1].Text));
    }

    [Fact]
    public void AnUnsignedParameterIsChosenWithItsBits()
    {
        Choose(125);
        Assert.Equal(new[] { 125 }, m_wizard.m_AllParametersToRead.Select(p => p.ParameterInformation.ParameterID.Number));
        Assert.Equal("0: Bit 0", m_wizard.m_AllParametersToRead[0].ParameterInformation.BitEnumValues[1]);
    }

    [Fact]
    public void ASavedChoiceOpensBack()
    {
        Choose(3);
        Choose(220, 2);
        // Times of 2 s and 10 s come back as ReadPeriod and ReadTime; parameter 3, chosen without
        // a bit, comes back with BitToRead -2, and 220 with bit 2.
        SetTimes("0000002", "0000010");
        string dlw = Path.Combine(m_dir, "choice.dlw");
        Field<SaveFileDialog>(Choice(m_wizard), "saveFileDialog1").FileName = dlw;
        using (new ModalCloser("Save"))
            Field<ToolStripMenuItem>(Choice(m_wizard), "saveToolStripMenuItem").PerformClick();
        using (DataLogging_Wizard other = Open())
        using (new ModalCloser("Open"))
        {
            OpenFile(other, dlw);
            Assert.Equal(new[] { "3:-2", "220:2" }, other.m_AllParametersToRead.Select(p => p.ParameterInformation.ParameterID.Number + ":" + p.BitToRead));
            Assert.Equal(TimeSpan.FromSeconds(2), other.ReadPeriod);
            Assert.Equal(TimeSpan.FromSeconds(10), other.ReadTime);
        }
    }

    [Fact]
    public void AFileNamingAMissingParameterOpensWithoutIt()
    {
        string dlw = Path.Combine(m_dir, "missing.dlw");
        // Writes a .dlw file directly with BinaryFormatter: two entries at port 3, numbers 9999,
        // which the drive lacks, and 3, each with bit -1.
        using (FileStream stream = File.Create(dlw))
            new BinaryFormatter().Serialize(stream, new SavingData(new List<SavingInstanceData> {
                new SavingInstanceData(ParameterType.RealParameter, 3, 9999, -1), new SavingInstanceData(ParameterType.RealParameter, 3, 3, -1) },
                TimeSpan.FromSeconds(1), TimeSpan.FromSeconds(5), false));
        using (ModalCloser closer = new ModalCloser("Open"))
        {
            OpenFile(m_wizard, dlw);
            // Two modal windows are closed, the last naming port 3 and parameter 9999; the opened
            // choice keeps only parameter 3.
            Assert.Equal(2, closer.Closed);
            Assert.EndsWith("Port number 3, Parameter number 9999", closer.LastText);
        }
        Assert.Equal(new[] { 3 }, m_wizard.m_AllParametersToRead.Select(p => p.ParameterInformation.ParameterID.Number));
    }
}
