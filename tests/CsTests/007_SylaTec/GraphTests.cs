/*
 * Checks that Graph's Redo restores a point that Undo removed from the point list named "p".
 */
using System.Drawing;
using SylaTec;
using Xunit;

/// <summary>The graph's point lists and their undo and redo.</summary>
public class GraphTests
{
    [Fact]
    public void RedoPutsBackAnUndonePoint()
    {
        using (Graph g = new Graph())
        {
            g.AddPointList(new Graph.PointList("p", Color.Red, true));
            // AddPoint is the step Undo reverses, leaving the list empty.
            g.AddPoint("p", new PointF(1, 2));
            g.Undo();
            Assert.Empty(g.GetPointList("p").Points);
            g.Redo();
            Assert.Equal(new[] { new PointF(1, 2) }, g.GetPointList("p").Points);
        }
    }
}
