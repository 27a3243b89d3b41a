/*
 * Contract for a control bound to parameters: it initializes, validates, writes its value back,
 * and reports its pending and applied changes and the parameter IDs it uses.
 */
namespace SylaTec
{
    using System.Collections;
    using System.Collections.Generic;

    using SylaTec;

    public interface IParameterControl
    {
        bool KeepFocusWhenInvalid
        {
            get;
            set;
        }

        string AuxiliaryError
        {
            get;
            set;
        }

        bool Initialize();
        SylaTec.WriteResult WriteToParameter();
        bool IsValid();
        void DeviceContextSet();
        ArrayList GetPendingChanges();
        ArrayList GetAppliedChanges();
        bool Focus();
        List<ParameterID> GetUsedParameterIDs();
    }
}
