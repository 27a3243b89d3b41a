using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DriveStub;
using RADrvAPIDE;
using SylaTec;
using ZenmeTro;

/// <summary>The PowerFlex 755 stand-in drive (pf755.txt) takes port 0 for each test of the 755 wizards.</summary>
public abstract class PF755Drive : IDisposable
{
    readonly Drive[] m_others = Drive.All.Where(d => d.Ports.Contains(0)).ToArray();
    protected readonly Drive m_drive;

    protected PF755Drive()
    {
        foreach (Drive d in m_others) d.SetRegistered(false);
        m_drive = Drive.Load("pf755");
    }

    public void Dispose()
    {
        m_drive.SetRegistered(false);
        foreach (Drive d in m_others) d.SetRegistered(true);
    }

    protected static DeviceAccess Access() { return new DeviceAccessDE(0, eClientApp.OEM); }

    protected static void Pump()
    {
        for (int i = 0; i < 10; i++) { Application.DoEvents(); Thread.Sleep(20); }
    }

    protected static T Find<T>(Control c, string name) where T : Control
    {
        return c.Controls.Find(name, true).OfType<T>().First();
    }

    protected static void Click(TreeWizardForm w, string button)
    {
        ((Button)typeof(TreeWizardForm).GetField(button, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(w)).PerformClick();
        Pump();
    }

    protected int Read(int number)
    {
        int value;
        m_drive.Read(number, out value);
        return value;
    }
}
