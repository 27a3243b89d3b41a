using System.Diagnostics;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using SylaTec;
using Xunit;

/// <summary>The always-on-top CancelWaitDialog, which runs its form on a thread of its own.</summary>
public class CancelWaitDialogTests
{
    static T Field<T>(CancelWaitDialog d, string name)
    {
        return (T)typeof(CancelWaitDialog).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(d);
    }

    [Fact]
    public void CloseFormRightAfterShowFormLeavesNoDialogOnScreen()
    {
        using (Form owner = new Form())
        using (CancelWaitDialog dlg = new CancelWaitDialog("Tuning", "Cancel", "Cancelling"))
        {
            dlg.ShowForm(owner);
            dlg.CloseForm();
            Thread.Sleep(500);
            Assert.False(Field<Form>(dlg, "m_Dialog").Visible);
        }
    }

    [Fact]
    public void DisposeAfterCloseFormEndsTheDialogThreadAtOnce()
    {
        using (Form owner = new Form())
        {
            CancelWaitDialog dlg = new CancelWaitDialog("Tuning", "Cancel", "Cancelling");
            dlg.ShowForm(owner);
            Form form = Field<Form>(dlg, "m_Dialog");
            for (int i = 0; i < 100 && !form.Visible; i++) Thread.Sleep(20);
            dlg.CloseForm();
            Stopwatch watch = Stopwatch.StartNew();
            dlg.Dispose();
            Assert.True(watch.ElapsedMilliseconds < 1000, "Dispose took " + watch.ElapsedMilliseconds + " ms");
        }
    }
}
