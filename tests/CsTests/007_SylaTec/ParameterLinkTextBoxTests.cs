using SylaTec;
using Xunit;
using ZenmeTro;

/// <summary>The text box that holds the source a link parameter takes its value from.</summary>
public class ParameterLinkTextBoxTests
{
    [Fact]
    public void ABoxNotYetOnAFormTakesItsParameterIsInvalidAndReportsAWriteErrorRatherThanThrowing()
    {
        using (ParameterLinkTextBox box = new ParameterLinkTextBox())
        {
            box.ParameterNumber = 5;
            box.PortNumber = 1;
            box.ParameterID = new ParameterID(0, 6, ParameterType.RealParameter);
            Assert.Equal(6, box.ParameterNumber);
            Assert.True(box.WriteToParameter().HasAnyErrors);
            box.LinkValue = 7;
            box.Enabled = false;
            Assert.False(box.IsValid());
        }
    }
}
