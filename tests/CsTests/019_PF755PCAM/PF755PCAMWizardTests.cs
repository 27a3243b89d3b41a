/*
 * Edits the cam table on page 6 of the PF755 position cam wizard and checks what Finish writes. A
 * point's value goes into its own parameter, and each segment's cubic or linear type is one bit of
 * a type parameter.
 */
using System.Windows.Forms;
using Xunit;
using Wizard = PF755_PCAMWizard.PF755_PCAMWizard;

/// <summary>The PF755 position cam wizard's cam page (Cam 1, page 6) over the 755 stand-in drive.</summary>
public class PF755PCAMWizardTests : PF755Drive
{
    static DataGridView CamGrid(Wizard w)
    {
        // The page is made current and pumped so that its grid exists before it is searched.
        w.SetCurrentPage(6);
        Pump();
        return Find<DataGridView>(w.GetPage(6), "dataGridView1");
    }

    [Fact]
    public void ACamPointEditedInTheTableIsWrittenOnFinish()
    {
        using (Wizard w = Shown(new Wizard(Access())))
        {
            DataGridView grid = CamGrid(w);
            // Column 1 of row 2 becomes 250 and lands in P1411, while P1412 keeps 200.
            grid.CurrentCell = grid[1, 2];
            grid.BeginEdit(true);
            grid.EditingControl.Text = "250";
            grid.EndEdit();
            Pump();
            Click(w, "finishButton");
        }
        Assert.Equal(250, Read(1411));
        Assert.Equal(200, Read(1412));
    }

    [Fact]
    public void EachSegmentsTypeIsItsPointsBitOfTheTypeParameter()
    {
        using (Wizard w = Shown(new Wizard(Access())))
        {
            DataGridView grid = CamGrid(w);
            foreach (var (row, button) in new[] { (1, "CubicButton"), (2, "CubicButton"), (1, "LinearButton"), (3, "CubicButton") })
            {
                grid.ClearSelection();
                grid.Rows[row].Selected = true;
                Find<Button>(w.GetPage(6), button).PerformClick();
            }
            Pump();
            Click(w, "finishButton");
        }
        // Rows 2 and 3 end cubic, while row 1, set cubic then linear, ends cleared, so bits 1 << 2
        // and 1 << 3 give 4 | 8 = 12.
        Assert.Equal(4 | 8, Read(1406));
    }
}
