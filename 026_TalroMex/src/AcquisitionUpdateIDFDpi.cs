using System.Collections.Generic;

using RA.IDF.DataModel;
using RA.IDF.BasicObjects;
using RA.IDF.StdDrive.DPI;
using RA.IDF.StdDrive.DPI.Node;
using RA.IDF.StdDrive.DPI.NetworkIo;
using RA.IDF.StdDrive.DPI.BasicParameters;
using RA.IDF.StdDrive.DPI.DeviceInfo;

using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// IDF specific implementation of the AcquisitionUpdate class
    /// </summary>
    internal class AcquisitionUpdateIDFDpi : AcquisitionUpdate
    {
        /// <summary>
        /// IDF specific Parameters update class
        /// </summary>
        private ParametersAcqUpdateIdfDpi m_parametersUpdate;

        /// <summary>
        /// IDF specific Status update class
        /// </summary>
        private StatusAcqCollectionIdfDpi m_statusUpdate;

        /// <summary>
        /// IDF specific Control update class
        /// </summary>
        private ControlAcqCollectionIdfDpi m_controlUpdate;

        /// <summary>
        /// Property for accessing the IDF-specific DeviceAccess object
        /// </summary>
        protected internal DeviceAccessIDFDpi DeviceAccess
        {
            // The cast yields null rather than throwing when the base holds some other
            // DeviceAccess type, so callers see null instead of an exception.
            get { return DeviceAccessObj as DeviceAccessIDFDpi; }
        }

        /// <summary>
        /// IDFDriver acquisition update constructor 
        /// </summary>
        /// <param name="deviceAccess">Reference to the corresponding DeviceAccess object</param>
        /// <param name="commLostHandler">Communication lost handler</param>
        protected internal AcquisitionUpdateIDFDpi(DeviceAccessIDFDpi deviceAccess, CommLostEventHandler commLostHandler)
            : base(deviceAccess, commLostHandler)
        {
            // Create Parameters Update object
            m_parametersUpdate = new ParametersAcqUpdateIdfDpi(this);

            // Update status and control acquisition list
            List<StatusAcquisition> listStatus = new List<StatusAcquisition>();
            List<ControlAcquisition> listControl = new List<ControlAcquisition>();

            // Go through all of the devices
            foreach (RealVirtData<IDpiDeviceInfoClass> devInfoRealVirtData in deviceAccess.m_portDeviceInfo.Values)
            {
                // The real device info wins over the virtual one; a port with only virtual info is
                // still listed.
                IDpiDeviceInfoClass devInfo = devInfoRealVirtData.Real ?? devInfoRealVirtData.Virtual;

                // Add to status only if one of DPI extensions are supported 
                IDpiNetworkIo iDpiNetworkIo;
                // A device without the network IO extension gets neither a status nor a control
                // object, so the list position of a status need not equal its port number.
                if (devInfo.Owner.Data_TryGetValue<IDpiNetworkIo>(out iDpiNetworkIo))
                {
                    // Status update object
                    StatusAcqIdfDpi iStatus = new StatusAcqIdfDpi(this, devInfo);
                    listStatus.Add(iStatus);

                    // Control update object
                    bool readOnly = DeviceAccessObj.ReadOnlyMode;
                    bool isDeviceOnline = false;
                    // The return value of IsDeviceOnline is ignored; if it leaves the flag false,
                    // the device is treated as offline and gets no control object.
                    DeviceAccessObj.IsDeviceOnline(out isDeviceOnline);
                    // Offline counts as read-only, so control objects are only made for devices
                    // online when this constructor runs; a device that comes online later gets
                    // none until this object is rebuilt.
                    readOnly |= !isDeviceOnline;

                    // Status is kept even for unsupported or read-only devices; only control is
                    // dropped, so the control list can be shorter than the status list.
                    if (iDpiNetworkIo.IsSupported && !readOnly)
                    {
                        // The control object gets the matching status object so it can start and
                        // stop that status's polling when control is taken or released.
                        listControl.Add(new ControlAcqIdfDpi(this, devInfo, iStatus));
                    }
                }
            }

            // Create acquisition collections
            m_statusUpdate = new StatusAcqCollectionIdfDpi(listStatus);
            // Both collections are fixed here; no device is added or removed after construction.
            m_controlUpdate = new ControlAcqCollectionIdfDpi(listControl);
        }

        /// <summary>
        /// Reference to the parameters acquisition object
        /// </summary>
        public override ZenmeTro.IParametersAcquisition Parameters
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get { return m_parametersUpdate; }
        }

        /// <summary>
        /// Status update access
        /// </summary>
        public override ZenmeTro.StatusAcquisitionCollection Status
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get { return m_statusUpdate; }
        }

        /// <summary>
        /// Control update access
        /// </summary>
        public override ControlAcquisitionCollection Control
        {
            [System.Diagnostics.DebuggerStepThrough()]
            get { return m_controlUpdate; }
        }

        /// <summary>
        /// Fire communication lost event
        /// </summary>
        /// <param name="e">Event arguments</param>
        internal void FireCommLost(CommLostEventArgs e)
        {
            // Fire event 
            OnCommLost(e);
        }

        /// <summary>
        /// Fire lost control event
        /// </summary>
        /// <param name="e">Event arguments</param>
        internal void FireLostControl(LostControlEventArgs e)
        {
            // Fire event
            OnLostControl(e);
        }

        /// <summary>
        /// Fire parameter update event
        /// </summary>
        /// <param name="e">Event arguments</param>
        internal void FireParamUpdate(Parameters_ValIDEventArgs e)
        {
            // Polling callbacks can still arrive after Dispose, so this check stops late events
            // reaching subscribers.
            if (IsDisposed)
            {
                return;
            }

            OnParametersUpdate(e);
        }

        /// <summary>
        /// Fire status feedback event
        /// </summary>
        /// <param name="e">Event arguments</param>
        internal void FireStatusFeedbackUpdate(StatusFeedbackEventArgs e)
        {
            if (IsDisposed)
            {
                return;
            }

            // Same guard as for parameter updates: status and feedback events stop once IsDisposed
            // is set.
            OnStatusFeedbackUpdate(e);
        }

        /// <summary>
        /// Returns true if object is disposed
        /// </summary>
        public bool IsDisposed { get; private set; }

        /// <summary>
        /// Disposing object
        /// </summary>
        public override void Dispose()
        {
            // Do some cleanup
            base.Dispose();

            // The flag is set before the child pollers are disposed, so callbacks racing with
            // disposal return early instead of firing events.
            IsDisposed = true;

            // Dispose parameters updates
            m_parametersUpdate.Dispose();
          
            // Dispose of all status updates
            foreach (StatusAcqIdfDpi iStatus in m_statusUpdate)
            {
                // Control objects are not disposed here; only the status pollers own TimedUpdates
                // objects.
                iStatus.Dispose();
            }
        }
    }
}
