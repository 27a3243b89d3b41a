using SylaTec;
using Xunit;

/// <summary>The holder that shows an editor collapsed to one line.</summary>
public class CollapsibleParameterHolderTests
{
    [Fact]
    public void DisablingAHolderWithNoEditorYetDoesNotThrow()
    {
        using (CollapsibleParameterHolder holder = new CollapsibleParameterHolder())
        {
            holder.Enabled = false;
            Assert.True(holder.IsValid());
        }
    }
}
