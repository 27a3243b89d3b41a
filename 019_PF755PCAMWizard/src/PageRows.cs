/*
 * Sets up the simple pages in two steps: a title label that also names the tree item, then rows
 * that each wrap a parameter control in a description and units strip.
 */
using System.Drawing;
using System.Windows.Forms;
using SylaTec;

namespace PF755_PCAMWizard
{
    /// <summary>Lays out the plain settings pages of the wizard: a title, then one described parameter control a row.</summary>
    internal static class PageRows
    {
        internal static void Title(WizardPage page, string title)
        {
            page.TreeItemText = title;
            page.Size = new Size(500, 380);
            page.Controls.Add(new Label { Text = title, Font = new Font(page.Font.FontFamily, 14.25F), Bounds = new Rectangle(0, 0, 480, 26) });
        }

        internal static void Add(WizardPage page, int row, Control input)
        {
            // Places the input within its row strip, to the right of the description.
            input.SetBounds(250, 2, 150, 20);
            ParameterDescUnits descUnits = new ParameterDescUnits { Width = 470 };
            descUnits.Controls.Add(input);
            // Rows are 30 px apart from y 40; for example, row 0 sits at 40 and row 1 at 70.
            descUnits.Bounds = new Rectangle(10, 40 + 30 * row, 470, 26);
            page.Controls.Add(descUnits);
        }

        internal static ParameterTextBox TextBox(int parameter)
        {
            return new ParameterTextBox { ParameterID = new ParameterID(0, parameter, ParameterType.RealParameter) };
        }
    }
}
