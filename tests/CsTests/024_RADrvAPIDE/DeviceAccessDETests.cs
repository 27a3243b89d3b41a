using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using DataEngineering;
using DriveStub;
using RADrvAPIDE;
using Xunit;
using ZenmeTro;

public class DeviceAccessDETests
{
    static readonly Drive s_drive = Drive.ByPort(1) ?? Drive.Load("test");
    readonly DeviceAccessDE m_da = new DeviceAccessDE(1, eClientApp.OEM);

    [Fact]
    public void WrittenValueReadsBackRawAndAsEngineeringString()
    {
        int raw;
        string eng;
        Assert.Equal(0, m_da.SetParameterValue(1, 41, 250));
        Assert.Equal(0, m_da.GetParameterValue(1, 41, out raw));
        Assert.Equal(0, m_da.GetParameterEngineerValueString(1, 41, out eng));
        Assert.Equal(250, raw);
        Assert.Equal(2.5.ToString("F2"), eng);
        Assert.Equal(0, m_da.SetParameterEngineerValueString(1, 41, 3.75.ToString()));
        m_da.GetParameterValue(1, 41, out raw);
        Assert.Equal(375, raw);
    }

    [Fact]
    public void OutOfRangeReadOnlyAndUnknownWritesAreRefused()
    {
        int raw;
        m_da.SetParameterValue(1, 41, 100);
        Assert.NotEqual(0, m_da.SetParameterValue(1, 41, 36001));
        Assert.NotEqual(0, m_da.SetParameterValue(1, 1, 5));
        Assert.NotEqual(0, m_da.SetParameterValue(1, 7, 5));
        m_da.SetAccessMode(AccessModes.READ_ONLY);
        Assert.NotEqual(0, m_da.SetParameterValue(1, 41, 200));
        m_da.GetParameterValue(1, 41, out raw);
        Assert.Equal(100, raw);
    }

    [Fact]
    public void EnumTextNamesTheValue()
    {
        string text;
        Assert.Equal(0, m_da.GetEnumText(1, 90, 2, out text));
        Assert.Equal("Preset Spd 1", text);
    }

    [Fact]
    public void AcquisitionUpdateDeliversValueChangedOnDrive()
    {
        var got = new List<ParameterValue_ID>();
        IRAAcquisitionUpdate au = m_da.GetNewAcquisitionUpdate(null);
        try
        {
            au.ParametersUpdate += (s, e) => got.AddRange(e.ParameterInfo);
            au.Parameters.AddUpdate(new List<ParameterID> { new ParameterID(1, 90, ParameterType.RealParameter) });
            au.Parameters.StartUpdates(100, UpdatePriority.Normal);
            s_drive.Set(s_drive.Find(90), 2);
            var watch = Stopwatch.StartNew();
            while (!got.Exists(v => v.InternalValue == 2) && watch.ElapsedMilliseconds < 5000)
                Application.DoEvents();
            Assert.Contains(got, v => v.InternalValue == 2 && v.ParameterID.Number == 90);
        }
        finally
        {
            au.Dispose();
        }
    }

    [Fact]
    public void LogicStatusAndFeedbackFollowCommandAndReference()
    {
        int status, feedback;
        Assert.Equal(0, m_da.SetLogicCommandAndReference(Command_PF70.Start | Command_PF70.Forward, 300));
        Assert.Equal(0, m_da.GetLogicStatusAndFeedBack(out status, out feedback));
        Assert.True(((Status_PF70)status).Running);
        Assert.Equal(300, feedback);
        m_da.SetLogicCommandAndReference(Command_PF70.Stop, 300);
        m_da.GetLogicStatusAndFeedBack(out status, out feedback);
        Assert.False(((Status_PF70)status).Running);
        Assert.Equal(0, feedback);
    }
}
