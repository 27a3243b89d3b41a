using System.Drawing;
using System.Windows.Forms;
using SylaTec;
using Xunit;

/// <summary>The panel that shows a parameter's description on the left and its units on the right of an input control.</summary>
public class ParameterDescUnitsTests
{
    [Fact]
    public void WithNoInputControlTheDescriptionTakesTheLeftHalf()
    {
        using (ParameterDescUnits descUnits = new ParameterDescUnits())
        {
            descUnits.Size = new Size(226, 24);
            descUnits.PerformLayout();
            Assert.Equal(new Rectangle(0, 0, 113, 24), descUnits.Controls[0].Bounds);
        }
    }

    [Fact]
    public void TheDescriptionSitsAtTheVerticalAlignmentTheUnitsUse()
    {
        using (ParameterDescUnits descUnits = new ParameterDescUnits())
        {
            descUnits.VerticalAlignment = StringAlignment.Near;
            Assert.Equal(ContentAlignment.TopRight, ((Label)descUnits.Controls[0]).TextAlign);
            descUnits.VerticalAlignment = StringAlignment.Far;
            Assert.Equal(ContentAlignment.BottomRight, ((Label)descUnits.Controls[0]).TextAlign);
        }
    }
}
