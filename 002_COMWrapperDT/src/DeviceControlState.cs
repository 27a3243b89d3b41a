/*
 * Wraps the host's control bar COM object for one host schema. The constructor initializes it; if
 * that throws a COMException, every method afterwards returns -1 without calling it. The set
 * methods turn the host's failed-write flag into 0 for success or -1 for failure.
 */
using System;
using System.Runtime.InteropServices;
using Interop.RADrvClientDataCallBackLib;

namespace COMWrapperDT
{
    /// <summary>
    /// Control of the host drive through the host's control bar: taking control, writing the logic
    /// command and reference, and reading the logic status and feedback of a port.
    /// </summary>
    public class DeviceControlState
    {
        protected int m_nHostSchema;
        protected IRADriveControlBarInfo m_ControlBar = new RADriveControlBarInfoClass();

        public DeviceControlState(int nHostSchema)
        {
            m_nHostSchema = nHostSchema;
            object tmpVersion;
            ushort nMajor, nMinor;
            try
            {
                m_ControlBar.InitializeSupressMissingFileDlg(m_nHostSchema, out nMajor, out nMinor, out tmpVersion);
            }
            catch (COMException)
            {
                // Null marks the control bar as unusable; each method checks for it first.
                m_ControlBar = null;
            }
        }

        /// <summary>Takes control; the host's own timeout applies, so nTimeOut is only traced.</summary>
        public int SetControlState(int nTimeOut)
        {
            if (m_ControlBar == null)
                return -1;
            int nHostTimeOut, nFailedWrite, nExtraInfo;
            // Success depends only on nFailedWrite; nExtraInfo is read and ignored.
            m_ControlBar.ActivateControlBarTimeOut(out nHostTimeOut, out nFailedWrite, out nExtraInfo);
            System.Diagnostics.Trace.WriteLine("DeviceControlState::SetControlState(" + nTimeOut + "), host timeout " + nHostTimeOut);
            return nFailedWrite == 0 ? 0 : -1;
        }

        public int SetLogicCommandAndReference(int nLogicCommandValue, int nReferenceValue)
        {
            if (m_ControlBar == null)
                return -1;
            int nFailedWrite = 0;
            m_ControlBar.SetProductControlCommand(m_nHostSchema, nLogicCommandValue, nReferenceValue, ref nFailedWrite);
            return nFailedWrite == 0 ? 0 : -1;
        }

        public int GetLogicStatusAndFeedBack(int nSchemaInstanceNumber, out int nLogicStatusValue, out int nFeedBackValue)
        {
            // Outputs are zeroed first, so callers get 0 for status and feedback when the control
            // bar is unusable.
            nLogicStatusValue = nFeedBackValue = 0;
            if (m_ControlBar == null)
                return -1;
            int nExtraInfo;
            m_ControlBar.GetProductStatusAndFeedback(nSchemaInstanceNumber, out nLogicStatusValue, out nFeedBackValue, out nExtraInfo);
            // Returns 0 whenever the control bar exists; no result from the host call is checked.
            return 0;
        }
    }
}
