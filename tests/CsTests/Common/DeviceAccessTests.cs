/*
 * Shared tests check a DeviceAccess against a stub drive, and concrete subclasses run them by
 * supplying the drive, the access and a port. The value and enum tests go only through the access
 * at that port. The acquisition test instead changes the drive directly and waits for the update
 * event to report the change.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using DataEngineering;
using DriveStub;
using Xunit;
using ZenmeTro;

namespace CsTests
{
    /// <summary>What each DeviceAccess does over its stand-in drive (P41 a 0.01 s time, P90 an enum of three): values read back, enums name them, acquisitions follow the drive.</summary>
    public abstract class DeviceAccessTests
    {
        readonly Drive m_drive;
        protected readonly DeviceAccess m_da;
        readonly int m_port;

        /// <summary>
        /// The access must reach this same drive on this port, or the acquisition test waits out
        /// its timeout and fails.
        /// </summary>
        protected DeviceAccessTests(Drive drive, DeviceAccess da, int port) { m_drive = drive; m_da = da; m_port = port; }

        [Fact]
        public void WrittenValueReadsBackRawAndAsEngineeringString()
        {
            int raw;
            string eng;
            Assert.Equal(0, m_da.SetParameterValue(m_port, 41, 250));
            Assert.Equal(0, m_da.GetParameterValue(m_port, 41, out raw));
            Assert.Equal(0, m_da.GetParameterEngineerValueString(m_port, 41, out eng));
            Assert.Equal(250, raw);
            // Raw 250 at the 0.01 scale is 2.5, formatted with two decimals in the current
            // culture.
            Assert.Equal(2.5.ToString("F2"), eng);
            // The string goes back through the same scale: 3.75 / 0.01 gives raw 375.
            Assert.Equal(0, m_da.SetParameterEngineerValueString(m_port, 41, 3.75.ToString()));
            m_da.GetParameterValue(m_port, 41, out raw);
            Assert.Equal(375, raw);
        }

        [Fact]
        public void EnumTextNamesTheValue()
        {
            string text;
            Assert.Equal(0, m_da.GetEnumText(m_port, 90, 2, out text));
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
                au.Parameters.AddUpdate(new List<ParameterID> { new ParameterID(m_port, 90, ParameterType.RealParameter) });
                au.Parameters.StartUpdates(100, UpdatePriority.Normal);
                // The change is written to the drive itself, not through m_da, so only the
                // subscription can report it.
                m_drive.Set(m_drive.Find(90), 2);
                var watch = Stopwatch.StartNew();
                // Updates arrive through the message loop, so this pumps until value 2 shows or
                // 5000 ms pass.
                while (!got.Exists(v => v.InternalValue == 2) && watch.ElapsedMilliseconds < 5000)
                    Application.DoEvents();
                Assert.Contains(got, v => v.InternalValue == 2 && v.ParameterID.Number == 90);
            }
            finally
            {
                // The subscription is disposed in finally, so it is released even when the
                // assertion fails.
                au.Dispose();
            }
        }
    }
}
