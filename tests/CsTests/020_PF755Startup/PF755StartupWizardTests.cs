/*
 * Tests the PF755 start-up wizard's date and time page, which reads the drive's clock object on a
 * page thread, plus the browser's list of PF755 wizards. PressAndAnswer waits for the first clock
 * read, clicks a page button, answers the dialog it opens and pumps until the page has reread the
 * drive. The tests then query the clock object directly with SendGeneric and compare it with the
 * page's two text boxes.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalroLia;
using PF755_StartupWizard;
using Xunit;
using Wizard = PF755_StartupWizard.PF755_StartupWizard;

/// <summary>The PF755 start-up wizard's date and time page over the drive's clock object (class 24).</summary>
public class PF755StartupWizardTests : PF755Drive
{
    /// <summary>Shows the wizard, presses a button of the date/time page, answers its dialog, then waits for the page to read the drive again.</summary>
    static string PressAndAnswer(Wizard w, string button, Action<Form> answer)
    {
        WaitForTheClock(w);
        // The handler runs when the modal dialog appears, fills it in and presses its accept
        // button, so the button click returns only after the dialog is answered.
        using (new CsTests.WhenShown<Form>(dlg => { answer(dlg); dlg.AcceptButton.PerformClick(); }))
            Find<Button>(w, button).PerformClick();
        for (int i = 0; i < 20; i++) Pump();
        // Returns the current time and time zone texts joined by '|', which the tests match with
        // StartsWith and EndsWith.
        return Find<TextBox>(w, "CurrentTimeTB").Text + "|" + Find<TextBox>(w, "textBox2").Text;
    }

    /// <summary>Lets the date/time page load (a little later at times) and read the drive's clock once.</summary>
    static void WaitForTheClock(Wizard w)
    {
        // Pumps up to 50 times while every textBox2 is still empty. If none exists yet, All is
        // true, so the loop also waits for the page to load.
        for (int i = 0; i < 50 && w.Controls.Find("textBox2", true).All(t => t.Text == ""); i++) Pump();
    }

    [Fact]
    public void TheDeviceTimeIsSetThroughThePageAndReadBack()
    {
        using (Wizard w = Shown(new Wizard(Access())))
        {
            string shown = PressAndAnswer(w, "b3SetDeviceTime", dlg => dlg.Controls.OfType<DateTimePicker>().Single().Value = new DateTime(2031, 5, 6, 7, 8, 9));
            byte[] data = new byte[32];
            int size = 0;
            // Reads the clock object; bytes 20 to 23 hold the device time as seconds since 1970.
            m_drive.SendGeneric(0, 24, 1, 0, ref data, ref size);
            DateTime drive = new DateTime(1970, 1, 1).AddSeconds(BitConverter.ToUInt32(data, 20));
            // The drive clock keeps running after it is set, so up to 5 s past the set time is
            // accepted.
            Assert.InRange((drive - new DateTime(2031, 5, 6, 7, 8, 9)).TotalSeconds, 0, 5);
            Assert.StartsWith("2031-05-06 07:08", shown);
        }
    }

    [Fact]
    public void AChosenTimeZoneBecomesTheDrivesActiveZone()
    {
        using (Wizard w = Shown(new Wizard(Access())))
        {
            string shown = PressAndAnswer(w, "b1SetTimeZoneButton", dlg => dlg.Controls.OfType<ComboBox>().Single().SelectedIndex = 2);
            byte[] data = new byte[4];
            int size = 0;
            // Attribute 10 returns the active zone index, which is 2, matching the combo box index
            // chosen.
            m_drive.SendGeneric(0, 24, 0, 10, ref data, ref size);
            Assert.Equal(2, BitConverter.ToInt16(data, 0));
            Assert.EndsWith("|UTC+01:00 Central Europe", shown);
        }
    }

    [Fact]
    public void TheTimeZoneDialogAlsoOpensWhenTheFirstZoneIsActive()
    {
        byte[] id = new byte[2];
        int size = 2;
        // Writes two zero bytes to attribute 7 of the clock object before the wizard opens, which
        // sets up the case this test is about.
        m_drive.SendGeneric(1, 24, 0, 7, ref id, ref size);
        using (Wizard w = Shown(new Wizard(Access())))
            Assert.EndsWith("|UTC+01:00 Central Europe", PressAndAnswer(w, "b1SetTimeZoneButton", dlg => dlg.Controls.OfType<ComboBox>().Single().SelectedIndex = 2));
    }

    [Fact]
    public void CancelEndsTheClockThreadWithoutAbortingIt()
    {
        System.Threading.Thread clock = null;
        int ret = Launch<Wizard>(w =>
        {
            WaitForTheClock(w); // the clock read once, its thread sleeps
            // The page's private update thread is captured before Cancel, so its state can be
            // checked after the wizard closes.
            clock = (System.Threading.Thread)typeof(PF755_DateTime).GetField("DriveUpdateThread", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(w.Pages[0]);
            Click(w, "cancelBtn");
        });
        Assert.Equal((int)DialogResult.Cancel, ret);
        // Stopped shows that the thread has ended by the time Launch returns.
        Assert.Equal(System.Threading.ThreadState.Stopped, clock.ThreadState);
    }

    [Fact]
    public void TheBrowserOffersTheThree755WizardsOnTheDrive()
    {
        CompatibleWizard[] listed;
        // Browser fills the list of wizards that the drive tools offer for this drive.
        Browser(out listed);
        string[] classes = listed.Select(x => x.Class).ToArray();
        Assert.Contains(typeof(Wizard).FullName, classes);
        Assert.Contains(typeof(PF755ProfileWizard.PF755_ProfileWizard).FullName, classes);
        Assert.Contains(typeof(PF755_PCAMWizard.PF755_PCAMWizard).FullName, classes);
    }
}
