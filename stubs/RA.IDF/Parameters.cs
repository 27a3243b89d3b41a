// Stand-in for the IDF host's parameter objects shared by DPI and DSI (RA.IDF.BasicObjects): a
// module's parameter list and parameter values read and written on the drive (stubs/Drive).
using System;
using System.Collections;
using System.Collections.Generic;
using DriveStub;
using RA.IDF.DataModel;

namespace RA.IDF.BasicObjects
{
    public interface IParameterItem
    {
        ParameterDescriptor Descriptor { get; }
    }

    public interface IParameterList<TItem> : IEnumerable<TItem>
    {
        bool TryGetItem(ParameterKind kind, int number, out TItem item);
    }

    internal class ParameterList<TItem> : ModuleData, IParameterList<TItem> where TItem : IParameterItem
    {
        readonly SortedDictionary<string, TItem> m_items = new SortedDictionary<string, TItem>();

        internal ParameterList(DeviceInfoBase info, Func<DriveParameter, TItem> make)
        {
            foreach (DriveParameter p in info.AllParameters) m_items[Key((ParameterKind)p.Kind, p.Number)] = make(p);
        }

        static string Key(ParameterKind kind, int number) { return (char)kind + number.ToString("D6"); }
        public bool TryGetItem(ParameterKind kind, int number, out TItem item) { return m_items.TryGetValue(Key(kind, number), out item); }
        public IEnumerator<TItem> GetEnumerator() { return m_items.Values.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>The internal value of a parameter on the drive; writes are checked by the drive.</summary>
    internal class ParameterValue<T> : DataValue<T>
    {
        readonly Drive m_drive;
        readonly DriveParameter m_p;
        readonly Func<int, KindredData<T>> m_make;

        internal ParameterValue(Drive drive, DriveParameter p, Func<int, KindredData<T>> make)
            : base(() => { int v = 0; DeviceException.Check(DriveCall.Online(drive, () => drive.Read(p.Number, out v, p.Kind))); return make(v); }, make(p.Default))
        {
            m_drive = drive; m_p = p; m_make = make;
        }

        internal ResponseMessage Write(int raw)
        {
            return Written(ResultInfo.FromCode(DriveCall.Online(m_drive, () => m_drive.Write(m_p.Number, raw, m_p.Kind))), m_make(raw));
        }
    }

    internal static class DriveCall
    {
        /// <summary>Runs a drive call, or answers "offline" (code 1) without it.</summary>
        internal static int Online(Drive drive, Func<int> call) { return drive.Online ? call() : 1; }
    }
}
