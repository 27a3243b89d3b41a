/*
 * Checks the shared device-description types through their public behaviour. It parses
 * compatible-device strings into device records and drops malformed entries after reporting them.
 * It decodes a drive status word, builds a command word, and round-trips a parameter id through
 * its type converter. The last test checks that a handler added and removed while the handler list
 * is being invoked never gets called.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Threading;
using CsTests;
using Xunit;
using ZenmeTro;

public class ZenmeTroTests
{
    [Fact]
    public void CompatibleDevicesParsesFamilyFirmwareConfigurationAndCustomCode()
    {
        // Fields are family:firmware[!]:config:custom. The test expects "!" after the version to
        // make it an exact match (bFWVerIsMinimum false), and fields left out to come back as -1,
        // as in "17:3.5".
        var att = new CompatibleDevicesAttribute(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "6:4.001!:2:7, 17:3.5");
        var devices = att.CompatibleDevices.Cast<Device>().ToArray();
        Assert.Equal(2, devices.Length);
        Assert.Equal(new object[] { 6, 4.001, false, 2, 7 }, new object[] { devices[0].nFamilyCode, devices[0].dFirmWareVersion, devices[0].bFWVerIsMinimum, devices[0].nConfigCode, devices[0].nCustomCode });
        Assert.Equal(new object[] { 17, 3.5, true, -1, -1 }, new object[] { devices[1].nFamilyCode, devices[1].dFirmWareVersion, devices[1].bFWVerIsMinimum, devices[1].nConfigCode, devices[1].nCustomCode });
    }

    [Fact]
    public void MalformedCompatibleDevicesEntryIsReportedAndDropped()
    {
        // ModalCloser dismisses any modal dialog that opens inside the block and counts it in
        // Closed, so parse errors show up as a count instead of blocking the test.
        using (var closer = new ModalCloser())
        {
            var att = new CompatibleDevicesAttribute(BrandCodes.ALL_BRANDS, SupportedConnections.ON_LINE, AccessModes.READ_ONLY, "6:x.1, 1:2:3:4:5, 9");
            // The non-numeric version "6:x.1" and the five-field "1:2:3:4:5" are both dropped, so
            // only family 9 is left.
            Assert.Equal(new[] { 9 }, att.CompatibleDevices.Cast<Device>().Select(d => d.nFamilyCode));
            // Two dialogs, one for each rejected entry.
            Assert.Equal(2, closer.Closed);
        }
    }

    [Fact]
    public void StatusWordIsDecodedAndCommandWordBuilt()
    {
        // The status type converts implicitly from an int. This word sets three bits, so the test
        // expects exactly Ready, Active and Faulted, and not Accelerating.
        Status_PF40P status = 1 | 2 | 0x80;
        Assert.True(status.Ready && status.Active && status.Faulted);
        Assert.False(status.Accelerating);
        // Combining Start and Forward must give the raw command word 0x12.
        Assert.Equal(0x12, Command_PF40P.Start | Command_PF40P.Forward);
    }

    [Fact]
    public void ParameterIdRoundTripsThroughItsTypeConverter()
    {
        var converter = TypeDescriptor.GetConverter(typeof(ParameterID));
        var id = new ParameterID(3, 12, ParameterType.VirtualParameter);
        // The converter must write Port, Number and Type into the text so that ConvertFromString
        // can rebuild all three.
        string text = converter.ConvertToString(id);
        var back = (ParameterID)converter.ConvertFromString(text);
        Assert.Equal(new object[] { 3, 12, ParameterType.VirtualParameter }, new object[] { back.Port, back.Number, back.Type });
    }

    [Fact]
    public void AHandlerAddedAndRemovedWhileTheListIsBusyStaysUnsubscribed()
    {
        var handlers = new WeakEventHandler<EventArgs>();
        int lateCalls = 0;
        bool queued = false;
        EventHandler<EventArgs> late = (s, e) => lateCalls++;
        // While Invoke holds the list, another thread's add and remove are both queued.
        handlers.Add((s, e) =>
        {
            // The flag limits the nested add and remove to the first Invoke; without it the second
            // Invoke would queue them again.
            if (queued) return;
            queued = true;
            var other = new Thread(() => { handlers.Add(late); handlers.Remove(late); });
            other.Start();
            // Join blocks inside the running handler, so Add and Remove have to return while
            // Invoke still holds the list; if they waited for it, the test would hang.
            other.Join();
        });
        handlers.Invoke(null, EventArgs.Empty);
        // The second Invoke runs after the queued add and remove have been applied, so it shows
        // that the pair cancelled out.
        handlers.Invoke(null, EventArgs.Empty);
        Assert.Equal(0, lateCalls);
        // Keeps late reachable to the end, so a zero count cannot come from the delegate having
        // been collected.
        GC.KeepAlive(late);
    }
}
