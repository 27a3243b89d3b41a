/*
 * Tests ValnoZa's diagram loading and display against a drive on port 7, using files made by
 * DdsWriter. Each test points the Diagrams Path registry value at its own temporary folder and
 * puts back the old value on Dispose. Files take their identity from the drive, so the loader
 * finds them by that drive's brand, family and revision. Live checks write drive parameters, then
 * pump messages in WaitFor until link, contact or condition state follows. The rest cover the tree
 * and object layout, damaged files, the viewer and the language folder.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using DriveStub;
using Microsoft.Win32;
using RADrvAPIDE;
using ValnoZa;
using Xunit;
using ZenmeTro;

public class ValnoZaTests : IDisposable
{
    /// <summary>
    /// If no drive is on port 7, loads a copy of the Diagram profile with its port line rewritten
    /// from 0 to 7.
    /// </summary>
    static readonly Drive s_drive = Drive.ByPort(7) ?? Drive.Load(CopyOnPort7());
    readonly DeviceAccessDE m_da = new DeviceAccessDE(7, eClientApp.OEM);
    /// <summary>
    /// Opens a key under HKLM for writing, so the tests need rights to change local-machine
    /// settings.
    /// </summary>
    readonly RegistryKey m_key = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\Fenlevio Automation\Common");
    readonly object m_oldPath;
    readonly string m_dir = Path.Combine(Path.GetTempPath(), "dds" + Guid.NewGuid().ToString("N"));

    public ValnoZaTests()
    {
        // Saves the current value so Dispose can put it back, or remove it if there was none.
        m_oldPath = m_key.GetValue("Diagrams Path");
        m_key.SetValue("Diagrams Path", m_dir);
    }

    public void Dispose()
    {
        // xUnit calls Dispose after each test, so every test's folder and registry change are
        // undone.
        if (m_oldPath != null) m_key.SetValue("Diagrams Path", m_oldPath); else m_key.DeleteValue("Diagrams Path", false);
        if (Directory.Exists(m_dir)) Directory.Delete(m_dir, true);
    }

    static string CopyOnPort7()
    {
        string path = Path.Combine(Path.GetTempPath(), "Diagram7.txt");
        File.WriteAllText(path, File.ReadAllText(Path.Combine(Drive.Folder, "Diagram.txt")).Replace("port: 0", "port: 7"));
        return path;
    }

    string WriteFile(int[][] linkConditions = null)
    {
        using (var bmp = new Bitmap(320, 180))
        using (var ms = new MemoryStream())
        {
            bmp.Save(ms, ImageFormat.Png);
            // A blank 320x180 PNG as the background, with the file named from the drive's identity
            // so the loader matches it to port 7.
            return DdsWriter.Write(m_dir, s_drive.Brand, s_drive.Family, s_drive.Config, s_drive.Custom, s_drive.MajorRev, s_drive.MinorRev, ms.ToArray(), linkConditions);
        }
    }

    DiagramSet LoadSet()
    {
        var set = new DiagramSet(new Container());
        // Add must return true, which means the set accepted the drive at port 7.
        Assert.True(set.DiagramRoots.Add(m_da, 7));
        return set;
    }

    static void WaitFor(Func<bool> condition)
    {
        // Polls up to 100 times 50 ms, about 5 seconds, pumping messages, then asserts the
        // condition once more so a timeout fails.
        for (int i = 0; i < 100 && !condition(); i++) { Application.DoEvents(); Thread.Sleep(50); }
        Assert.True(condition());
    }

    IDiagramDoc SelectSpeedControl(DiagramSet set)
    {
        // Diagram number 1 is Speed Control in the written file.
        IDiagramDoc doc = set.DiagramRoots.FindDiagram(new DiagramID(m_da, 7, 1));
        Assert.True(set.SetSelectedDiagramID(doc.DiagramID));
        return doc;
    }

    [Fact]
    public void LoadedFileGivesDiagramTreeWithObjectsAndTheirParameters()
    {
        WriteFile();
        IDiagramTreeNode top = Assert.Single(LoadSet().DiagramRoots[new DiagramRootID(m_da, 7)]);
        IDiagramDoc doc = top.DiagramDoc;
        Assert.Equal("Speed Control", doc.DiagramName);
        Assert.Equal("Status", Assert.Single(top).DiagramDoc.DiagramName);
        Assert.True(doc.UnscaledBackgroundStream.Length > 0);
        // Only P90 and P209 count as used; the text has no binding and the button's parameter 0 is
        // not listed.
        Assert.Equal(new[] { 90, 209 }, doc.GetUsedParameters(false).Select(p => p.Number));
        // A link's location is the top-left corner of its rectangle, while the contact's below is
        // its centre.
        Assert.Equal(new Point(20, 40), doc.LinkParameterDiagramDocs[0].UnscaledLocation);
        Assert.Equal(new object[] { 0, EnergizedContactMode.BitIsOne, new Point(248, 72) },
            new object[] { doc.ContactDiagramDocs[0].Contact_CompareBit, doc.ContactDiagramDocs[0].Contact_EnergizeMode, doc.ContactDiagramDocs[0].UnscaledLocation });
        Assert.Equal(2, doc.ShowDiagramDocs[0].ShowDiagram_DiagramNumber);
    }

    [Fact]
    public void LinkParameterShowsTheDriveValueAndFollowsAWrite()
    {
        WriteFile();
        s_drive.Write(90, 1);
        var set = LoadSet();
        ILinkParameterDoc link = SelectSpeedControl(set).LinkParameterDiagramDocs[0];
        // The value arrives asynchronously, so the wait also allows for it still being null.
        WaitFor(() => link.Active_ParameterValue != null && link.Active_ParameterValue.InternalValue == 1);
        // A write through the access object must reach the displayed value as well.
        Assert.Equal(0, m_da.SetParameterValue(7, 90, 2));
        WaitFor(() => link.Active_ParameterValue.InternalValue == 2);
        set.SetSelectedDiagramID(null);
    }

    [Fact]
    public void ContactIsEnergizedOnlyWhileItsBitIsSet()
    {
        WriteFile();
        // 2 is binary 10, so bit 0 is clear and the contact is not energized.
        s_drive.Write(209, 2);
        var set = LoadSet();
        IContactDoc contact = SelectSpeedControl(set).ContactDiagramDocs[0];
        WaitFor(() => contact.ParametersUpdated_Handled);
        Assert.False(contact.Contact_IsEnergized);
        // 3 is binary 11, so bit 0 is set and the contact energizes.
        s_drive.Write(209, 3);
        WaitFor(() => contact.Contact_IsEnergized && contact.Contact_IsActive);
        set.SetSelectedDiagramID(null);
    }

    [Fact]
    public void ConditionShowingNoParameterFollowsItsCheck()
    {
        // While bit 0 of P209 is set the link shows no parameter, otherwise P90.
        WriteFile(new[] { new[] { 1, 0, 209, 0, 0, 0, 0, 0, 1, 0, 0 }, new[] { 1, 90, 0, 0, 0, 0, 0, 0, 0, 0, 0 } });
        s_drive.Write(209, 0);
        var set = LoadSet();
        try
        {
            ILinkParameterDoc link = SelectSpeedControl(set).LinkParameterDiagramDocs[0];
            WaitFor(() => link.Active_Parameter.Number == 90);
            s_drive.Write(209, 1);
            WaitFor(() => link.Active_Parameter.Number == 0);
        }
        finally { set.SetSelectedDiagramID(null); }
    }

    [Fact]
    public void MissingOrDamagedFileGivesNoDiagramsAndNoException()
    {
        // With no file in the folder, nothing loads and nothing throws.
        Assert.Equal(0, LoadSet().DiagramRoots.Count);
        string path = WriteFile();
        // Truncates the file to its first 2000 bytes, so it still exists but can no longer be
        // parsed.
        File.WriteAllBytes(path, File.ReadAllBytes(path).Take(2000).ToArray());
        var set = LoadSet();
        // DiagramExists only sees that the file is there; the damaged content still gives zero
        // roots.
        Assert.True(set.DiagramExists(m_da, 7));
        Assert.Equal(0, set.DiagramRoots.Count);
    }

    [Fact]
    public void ViewerTakesTheSameDiagramSetAgain()
    {
        WriteFile();
        var set = LoadSet();
        using (var viewer = new DiagramViewer())
        {
            viewer.DiagramSet = set;
            viewer.DiagramSet = set;
            // Assigning the same set again must not duplicate controls: still one per diagram, two
            // in all.
            Assert.Equal(2, viewer.Controls.OfType<Diagram>().Count());
        }
    }

    [Fact]
    public void ContactMovedFromOutsideGoesBackToItsZoomedPlace()
    {
        WriteFile();
        var set = LoadSet();
        using (var viewer = new DiagramViewer())
        {
            viewer.DiagramSet = set;
            SelectSpeedControl(set);
            viewer.ZoomIn();
            Control contact = viewer.Controls.OfType<Diagram>().SelectMany(d => d.Controls.OfType<Contact>()).Single();
            Point placed = contact.Location;
            // Moving the control from outside is undone, and it keeps the place the zoom gave it.
            contact.Location = new Point(5, 5);
            Point back = contact.Location;
            set.SetSelectedDiagramID(null);
            Assert.Equal(placed, back);
        }
    }

    [Fact]
    public void EnglishUserInterfaceDoesNotTakeTheFrenchFolder()
    {
        string path = WriteFile(), name = Path.GetFileName(path);
        string french = Path.GetDirectoryName(path).Replace("L_0000", "L_0001");
        Directory.CreateDirectory(french);
        // Characters 4 to 7 of the name are the same code as the L_ folder, so both are changed to
        // 0001.
        File.Move(path, Path.Combine(french, name.Substring(0, 4) + "0001" + name.Substring(8)));
        var culture = Thread.CurrentThread.CurrentUICulture;
        Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("en-US");
        // With an en-US UI culture the loader looks only in L_0000, so it does not find the moved
        // file.
        try { Assert.False(new DiagramSet(new Container()).DiagramExists(m_da, 7)); }
        finally { Thread.CurrentThread.CurrentUICulture = culture; }
    }
}
