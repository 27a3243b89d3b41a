/*
 * Runs a TreeWizardForm with a ParameterTextBox page for P41, a ParameterComboBox page for P90 and
 * a pending changes page over a stub drive at port 12 built from test.txt. The drive is static and
 * shared, so the constructor resets P41 to 100 and P90 to 1 before building and showing a new
 * wizard, and Dispose closes it. Wizard.Click presses a private button of TreeWizardForm found by
 * field name, then pumps messages so the click's effects show before the next assertion.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using CsTests;
using DriveStub;
using RADrvAPIDE;
using SylaTec;
using Xunit;
using ZenmeTro;

/// <summary>A TreeWizardForm with a text box page, a combo box page and the pending changes page, over a test drive at port 12.</summary>
public class TreeWizardFormTests : IDisposable
{
    class Wizard : TreeWizardForm
    {
        public Wizard(DeviceAccess da) : base(da) { }
        public void Click(string button) { ((Button)typeof(TreeWizardForm).GetField(button, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(this)).PerformClick(); Pump(); }
        public bool FinishEnabled { get { return finishButton.Enabled; } }
    }
    class Page<T> : WizardPage where T : Control
    {
        public readonly T Box;
        public Page(TreeWizardForm f, string text, T box) : base(f) { TreeItemText = text; Box = box; Controls.Add(box); }
    }
    class Changes : PendingChangesPage
    {
        public string Pending { get { return pendingChangesTextBox.Text; } }
    }

    /// <summary>
    /// Reuses a drive already at port 12, otherwise loads the copy made by TestDrive.
    /// </summary>
    static readonly Drive s_drive = Drive.ByPort(12) ?? Drive.Load(TestDrive());
    readonly Wizard m_wizard = new Wizard(new DeviceAccessDE(12, eClientApp.OEM));
    readonly Page<ParameterTextBox> m_text;
    readonly Page<ParameterComboBox> m_combo;
    readonly Changes m_changes = new Changes();

    static string TestDrive()
    {
        // The description is test.txt from Drive.Folder with "port: 1" replaced by "port: 12"; the
        // file has a fixed name and is overwritten on each load.
        string path = Path.Combine(Path.GetTempPath(), "sylatec_test_drive.txt");
        File.WriteAllText(path, File.ReadAllText(Path.Combine(Drive.Folder, "test.txt")).Replace("port: 1", "port: 12"));
        return path;
    }

    static void Pump()
    {
        for (int i = 0; i < 10; i++) { Application.DoEvents(); Thread.Sleep(20); }
    }

    public TreeWizardFormTests()
    {
        s_drive.Write(41, 100);
        s_drive.Write(90, 1);
        m_text = new Page<ParameterTextBox>(m_wizard, "Accel", new ParameterTextBox(41, 12));
        m_combo = new Page<ParameterComboBox>(m_wizard, "Reference", new ParameterComboBox(90, 12));
        m_wizard.AddPage(m_text);
        m_wizard.AddPage(m_combo);
        m_wizard.AddPage(m_changes);
        m_wizard.Show();
        Pump();
    }

    public void Dispose()
    {
        m_wizard.Dispose();
    }

    [Fact]
    public void NextAndBackMoveThroughThePagesInOrder()
    {
        Assert.Same(m_text, m_wizard.CurrentPage);
        m_wizard.Click("nextButton");
        Assert.Same(m_combo, m_wizard.CurrentPage);
        m_wizard.Click("nextButton");
        Assert.Same(m_changes, m_wizard.CurrentPage);
        m_wizard.Click("backButton");
        Assert.Same(m_combo, m_wizard.CurrentPage);
    }

    [Fact]
    public void AnEditIsListedAsPendingAndFinishWritesIt()
    {
        // The box shows two decimals, so 5.00 is written as raw 500; the pending page lists it,
        // but the drive keeps 100 until Finish.
        m_text.Box.Text = 5.ToString("F2");
        m_wizard.Click("nextButton");
        m_wizard.Click("nextButton");
        Assert.Contains("Parameter 41", m_changes.Pending);
        Assert.Contains(5.ToString("F2"), m_changes.Pending);
        int value;
        s_drive.Read(41, out value);
        Assert.Equal(100, value);
        m_wizard.Click("finishButton");
        s_drive.Read(41, out value);
        Assert.Equal(500, value);
        Assert.Equal(DialogResult.OK, m_wizard.DialogResult);
    }

    [Fact]
    public void AnOutOfRangeEntryIsRefusedAndNothingIsWritten()
    {
        // "999" fails IsValid, so Next stays on the text page and Finish raises one message, which
        // the ModalCloser closes, with nothing written.
        m_text.Box.Text = "999";
        Assert.False(m_text.Box.IsValid());
        using (var closer = new ModalCloser())
        {
            m_wizard.Click("nextButton");
            Assert.Same(m_text, m_wizard.CurrentPage);
            m_wizard.Click("finishButton");
            Assert.Equal(1, closer.Closed);
        }
        int value;
        s_drive.Read(41, out value);
        Assert.Equal(100, value);
    }

    [Fact]
    public void FinishFollowsAnErrorThatComesAndGoesOnThePage()
    {
        // IsValid reports the error that turns Finish off; entering a valid value turns it back on
        // without another IsValid call.
        Assert.True(m_wizard.FinishEnabled);
        m_text.Box.Text = "999";
        m_text.Box.IsValid();
        Assert.False(m_wizard.FinishEnabled);
        m_text.Box.Text = 5.ToString("F2");
        Assert.True(m_wizard.FinishEnabled);
    }

    [Fact]
    public void TheComboBoxOffersTheEnumTextsAndWritesTheChosenOne()
    {
        m_wizard.Click("nextButton");
        m_combo.Box.LoadParameterComboBox();
        // Index 2 is "Preset Spd 1", written as raw value 2.
        Assert.Equal(new[] { "Analog In 1", "Analog In 2", "Preset Spd 1" }, m_combo.Box.Items.Cast<object>().Select(o => o.ToString()));
        m_combo.Box.SelectedIndex = 2;
        m_wizard.Click("finishButton");
        int value;
        s_drive.Read(90, out value);
        Assert.Equal(2, value);
    }
}
