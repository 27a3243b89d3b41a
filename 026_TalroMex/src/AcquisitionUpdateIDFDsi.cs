using System.Collections.Generic;

using RA.IDF.DataModel;
using RA.IDF.StdDrive.DSI.DeviceInfo;
using RA.IDF.BasicObjects;
using RA.IDF.StdDrive.DSI.BasicParameters;

using ZenmeTro;
using RA.IDF.StdDrive.DSI;

namespace TalroMex
{
    /// <summary>
    /// IDF specific implementation of the AcquisitionUpdate class
    /// </summary>
    public class AcquisitionUpdateIDFDsi : AcquisitionUpdate
    {
        /// <summary>
        /// IDF specific Parameters update class
        /// </summary>
        private ParametersAcqUpdateIdfDsi m_parametersUpdate;

        /// <summary>
        /// IDF specific Status update class
        /// </summary>
        private StatusAcqCollectionIdfDsi m_statusUpdate;

        /// <summary>
        /// IDF specific Control update class
        /// </summary>
        private ControlAcqCollectionIdfDsi m_controlUpdate;
        

        /// <summary>
        /// Property for accessing the IDF-specific DeviceAccess object
        /// </summary>
        protected internal DeviceAccessIDFDsi DeviceAccess
        {
            // Yields null when the base holds a DeviceAccess of a different type.
            get { return DeviceAccessObj as DeviceAccessIDFDsi; }
        }

        /// <summary>
        /// IDFDriver acquisition update constructor 
        /// </summary>
        /// <param name="deviceAccess">Reference to the corresponding DeviceAccess object</param>
        /// <param name="commLostHandler">Communication lost handler</param>
        protected internal AcquisitionUpdateIDFDsi(DeviceAccessIDFDsi deviceAccess, CommLostEventHandler commLostHandler)
            :base(deviceAccess, commLostHandler)
        {
            // Create Parameters Update object
            m_parametersUpdate = new ParametersAcqUpdateIdfDsi(this);

            // Update status and control acquisition list
            List<StatusAcquisition> listStatus = new List<StatusAcquisition>();
            List<ControlAcquisition> listControl = new List<ControlAcquisition>();

            // Go through all of the devices
            foreach (IDsiDeviceInfo devInfo in deviceAccess.m_PortDeviceInfo.Values)
            {
                // Add to status only if one of DSI extensions are supported 
                IDsiDriveNetworkIo iDsiDriveNetworkIo;
                // Devices without the drive network IO extension get neither status nor control.
                if (devInfo.Owner.Data_TryGetValue<IDsiDriveNetworkIo>(out iDsiDriveNetworkIo))
                {
                    // Status update object
                    StatusAcqIdfDsi iStatus = new StatusAcqIdfDsi(this, devInfo);
                    listStatus.Add(iStatus);
                    
                    // Control update object
                    if (iDsiDriveNetworkIo.Supported)
                    {                        
                        // Unlike the Dpi family, read-only mode and online state are not checked
                        // here, so control is offered for any supported device.
                        listControl.Add(new ControlAcqIdfDsi(this, devInfo, iStatus));
                    }
                }
            }

            // Create acquisition collections
            m_statusUpdate = new StatusAcqCollectionIdfDsi(listStatus);
            // The collections are fixed once built.
            m_controlUpdate = new ControlAcqCollectionIdfDsi(listControl);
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
            // There is no disposed guard here, so a late poll callback can still raise events
            // after Dispose.
            OnParametersUpdate(e);
        }

        /// <summary>
        /// Fire status feedback event
        /// </summary>
        /// <param name="e">Event arguments</param>
        internal void FireStatusFeedbackUpdate(StatusFeedbackEventArgs e)
        {
            OnStatusFeedbackUpdate(e);
        }

        /// <summary>
        /// Disposing object
        /// </summary>
        public override void Dispose()
        {
            // Do some cleanup
            base.Dispose();

            // Dispose parameters updates
            m_parametersUpdate.Dispose();

            // Dispose of all status updates
            foreach (StatusAcqIdfDsi iStatus in m_statusUpdate)
            {
                // Control objects are not disposed; only the status pollers own a TimedUpdates
                // object.
                iStatus.Dispose();
            }
        }
    }
}
