/*
 * Exercises the K3 configuration wizard through its parameter list the way a user would: a value
 * cell is clicked to open its editor, text is typed, Enter is pressed, and the result is read from
 * the drive at port 0. The constructor creates and shows one wizard per test, and Dispose releases
 * it before the base cleanup runs. Click, Enter and Expand each find a page by its tree text and a
 * row by its name column. The tests check both drive values and what the rows display.
 */
using System.Linq;
using System.Windows.Forms;
using CsTests;
using Kinetix3_Configuration_Wizard;
using Xunit;

/// <summary>The Kinetix 3 configuration wizard (014) over its stand-in drive (kinetix3.txt), which takes port 0 for each test.</summary>
public class K3ConfigurationWizardTests : DriveTest
{
    readonly K3ConfigurationWizard m_wizard;

    public K3ConfigurationWizardTests() : base("kinetix3")
    {
        m_wizard = new K3ConfigurationWizard(Access());
        m_wizard.Show();
        // DoEvents lets the shown wizard finish loading before a test touches its pages.
        Application.DoEvents();
    }

    public override void Dispose()
    {
        m_wizard.Dispose();
        base.Dispose();
    }

    /// <summary>Shows the page and clicks the value cell of the named row, as a user opens its editor.</summary>
    K3ListViewItem Click(string page, string row)
    {
        K3Page p = m_wizard.Pages.OfType<K3Page>().Single(x => x.TreeItemText == page);
        m_wizard.SetCurrentPage(p);
        Application.DoEvents();
        // Column 1 holds the row name, column 2 the value and column 3 the units. Single requires
        // exactly one row with that trimmed name on the page.
        K3ListViewItem item = p.ParamList.Items.Cast<K3ListViewItem>().Single(x => x.SubItems[1].Text.Trim() == row);
        System.Drawing.Rectangle cell = item.SubItems[2].Bounds;
        // Calls the list's mouse-down handler directly with a point 5 px inside the value cell,
        // which opens that cell's editor.
        p.ParamList.K3ListView_MouseDown(p.ParamList, new MouseEventArgs(MouseButtons.Left, 1, cell.X + 5, cell.Y + 5, 0));
        return item;
    }

    /// <summary>Types the text into the open editor and presses Enter.</summary>
    void Enter(string page, string row, string text)
    {
        K3ListViewItem item = Click(page, row);
        // The open editor is the one visible K3TextBox among the list's sibling controls.
        K3TextBox box = item.ListView.Parent.Controls.OfType<K3TextBox>().Single(x => x.Visible);
        box.Text = text;
        ((K3ListView)item.ListView).m_textBox_KeyDown(box, new KeyEventArgs(Keys.Return));
    }

    void Expand(string page, string group)
    {
        K3Page p = m_wizard.Pages.OfType<K3Page>().Single(x => x.TreeItemText == page);
        m_wizard.SetCurrentPage(p);
        // Unlike Click, this compares the group name untrimmed and does not pump messages after
        // switching the page.
        K3ListViewItem item = p.ParamList.Items.Cast<K3ListViewItem>().Single(x => x.SubItems[1].Text == group);
        K3ListView list = p.ParamList;
        ((K3ParameterGroup)item.K3Param).ProcessExpandCollapse(ref list);
    }

    [Fact]
    public void AValueEnteredInTheListIsWrittenToTheDrive()
    {
        Enter("Motion", "Velocity Limit", "1234");
        Assert.Equal(1234, Read(960));
    }

    [Fact]
    public void UserUnitsShowTheUserUnitNameAndScaleOnEveryPage()
    {
        K3ListViewItem type = Click("Units", "Display Unit Type");
        // Index 2 in the visible editor combo box sets the display unit type, which the drive then
        // holds as 0x3200 in P958.
        type.ListView.Parent.Controls.OfType<ComboBox>().Single(x => x.Visible).SelectedIndex = 2;
        Expand("Units", "User Units");
        Enter("Units", "User Velocity Unit", "in/min");
        Enter("Units", "User Velocity Scale", "2");
        K3ListViewItem limit = Click("Motion", "Velocity Limit");
        Assert.Equal(0x3200, Read(958));
        // Velocity Limit shows 1500.00, formatted to two places, with the user unit name in the
        // units column.
        Assert.Equal(new[] { (1500.0).ToString("F2"), "in/min" }, new[] { limit.SubItems[2].Text, limit.SubItems[3].Text });
    }

    [Fact]
    public void AValueAboveTheMaximumAndAScaleOfZeroAreRefused()
    {
        Expand("Units", "User Units");
        // The closer counts dismissed message boxes: one for 301 above the current limit's maximum
        // and one for the zero scale. Both parameters stay at 250 in P964 and 0x3100 in P890.
        using (ModalCloser closer = new ModalCloser())
        {
            Enter("Motion", "Current Limit", "301");
            Enter("Units", "User Position Scale", "0");
            Application.DoEvents();
            Assert.Equal(2, closer.Closed);
        }
        Assert.Equal(250, Read(964));
        Assert.Equal(0x3100, Read(890));
    }
}
