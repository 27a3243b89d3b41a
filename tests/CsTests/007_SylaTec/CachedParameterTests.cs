using CsTests;
using RADrvAPIDE;
using SylaTec;
using Xunit;
using ZenmeTro;

/// <summary>The cached copy of a drive parameter, on an immediate-commit form over the test drive.</summary>
public class CachedParameterTests : DriveTest
{
    /// <summary>Takes source 41 (and 999, which the drive lacks) as legal links; the test drive marks no parameter as a link source.</summary>
    class Form : RADrvAPIForm
    {
        public Form() : base(new DeviceAccessDE(1, eClientApp.OEM)) { IsImmediateCommit = true; }
        public override LinkLegalReasons IsParameterLinkLegal(int nSource, ParameterID sink)
        {
            return nSource == 41 || nSource == 999 ? LinkLegalReasons.IsValid : base.IsParameterLinkLegal(nSource, sink);
        }
    }

    public CachedParameterTests() : base("test") { }

    [Fact]
    public void ARefusedOrFailedLinkChangeKeepsTheOldSourceHooked()
    {
        m_drive.WriteLink(90, 41);
        using (Form form = new Form())
        {
            Shown(form);
            CachedParameter sink = form.GetCachedParameter(new ParameterID(1, 90, ParameterType.RealParameter));
            CachedParameter source = form.GetCachedParameter(new ParameterID(1, 41, ParameterType.RealParameter));
            Pump();
            Assert.False(sink.SetLinkValue(1));
            source.SetInternalValue(200);
            Assert.Equal(200, sink.InternalValue);
            Assert.False(sink.SetLinkValue(999));
            source.SetInternalValue(300);
            Assert.Equal(300, sink.InternalValue);
            Assert.Equal(41, sink.LinkValue);
        }
    }
}
