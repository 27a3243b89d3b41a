/*
 * Runs the shared DeviceAccessTests against DeviceAccessDE on port 1 and adds checks of its own.
 * These cover refused writes (out of range, to parameters 1 and 7, or in read-only mode) and logic
 * command and reference round trips through status and feedback.
 */
using CsTests;
using DriveStub;
using RADrvAPIDE;
using Xunit;
using ZenmeTro;

public class DeviceAccessDETests : DeviceAccessTests
{
    /// <summary>
    /// Reuses a drive already present on port 1, or else loads the "test" profile. The last base
    /// argument is the port the inherited tests address.
    /// </summary>
    public DeviceAccessDETests() : base(Drive.ByPort(1) ?? Drive.Load("test"), new DeviceAccessDE(1, eClientApp.OEM), 1) { }

    [Fact]
    public void OutOfRangeReadOnlyAndUnknownWritesAreRefused()
    {
        int raw;
        m_da.SetParameterValue(1, 41, 100);
        // 36001 is one above the top of Accel Time 1's range, so the write is refused and the
        // stored 100 stays.
        Assert.NotEqual(0, m_da.SetParameterValue(1, 41, 36001));
        Assert.NotEqual(0, m_da.SetParameterValue(1, 1, 5));
        Assert.NotEqual(0, m_da.SetParameterValue(1, 7, 5));
        m_da.SetAccessMode(AccessModes.READ_ONLY);
        // After the switch to READ_ONLY, even an in-range value is refused; the read-back below
        // shows it was not applied.
        Assert.NotEqual(0, m_da.SetParameterValue(1, 41, 200));
        m_da.GetParameterValue(1, 41, out raw);
        Assert.Equal(100, raw);
    }

    [Fact]
    public void LogicStatusAndFeedbackFollowCommandAndReference()
    {
        int status, feedback;
        Assert.Equal(0, m_da.SetLogicCommandAndReference(Command_PF70.Start | Command_PF70.Forward, 300));
        Assert.Equal(0, m_da.GetLogicStatusAndFeedBack(out status, out feedback));
        Assert.True(((Status_PF70)status).Running);
        // While running, the feedback follows the reference that was sent: 300 in, 300 out.
        Assert.Equal(300, feedback);
        m_da.SetLogicCommandAndReference(Command_PF70.Stop, 300);
        m_da.GetLogicStatusAndFeedBack(out status, out feedback);
        Assert.False(((Status_PF70)status).Running);
        // After Stop, the feedback falls to 0 even though the reference is still 300.
        Assert.Equal(0, feedback);
    }
}
