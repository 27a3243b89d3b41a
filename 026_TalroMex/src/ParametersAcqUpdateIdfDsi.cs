using System;
using System.Collections.Generic;

using RA.IDF.DataModel;
using RA.IDF.StdDrive.DSI.BasicParameters;

using ZenmeTro;
using RA.IDF.StdDrive.DSI;
using RA.IDF.BasicObjects;

namespace TalroMex
{
    /// <summary>
    /// IDF specific Parameters update class
    /// </summary>
    internal class ParametersAcqUpdateIdfDsi : IParametersAcquisition
    {
        #region PROPERTIES

        /// <summary>
        /// This is responsible for polling (timed updates)
        /// </summary>
        protected internal TimedUpdates TimedUpdates { get; private set; }

        /// <summary>
        /// Reference to the corresponding acquisition update (parent)
        /// </summary>
        protected internal AcquisitionUpdateIDFDsi AcqUpdate { get; private set; }

        /// <summary>
        /// Reference to the IDF-specific DeviceAccess object
        /// </summary>
        protected internal DeviceAccessIDFDsi DeviceAccess { get; private set; }

        #endregion

        /// <summary>
        /// IDF Parameters update constructor
        /// </summary>
        protected internal ParametersAcqUpdateIdfDsi(AcquisitionUpdateIDFDsi acqUpdate)
        {
            // AcqUpdate must be set first, since DeviceAccess is read from it.
            AcqUpdate = acqUpdate;
            DeviceAccess = acqUpdate.DeviceAccess;

            // Create TimedUpdates object
            TimedUpdates = new TimedUpdates();

            // Hook up to the callback
            TimedUpdates.Update += TimedUpdates_Update;
        }

        /// <summary>
        /// Do some cleanup;
        /// </summary>
        internal void Dispose()
        {
            // Releases the poller; this family has no disposed flag to block callbacks already in
            // flight.
            TimedUpdates.Dispose();
        }

        /// <summary>
        /// Event handler for timed parameter updates
        /// </summary>
        /// <param name="sender">Sender of the event</param>
        /// <param name="e">Event arguments</param>
        private void TimedUpdates_Update(object sender, TimedUpdateEventArgs e)
        {
            // List of ParameterValue_ID to pass into Parameters_Val_IDEventArgs event
            List<ParameterValue_ID> listParameterValue_ID = new List<ParameterValue_ID>();

            // Go through all updates
            foreach (TimedUpdateInfo update in e.CurrentUpdates)
            {
                // Check that type is correct
                KindredData<DsiInternalValue> dataInternal = update.Data as KindredData<DsiInternalValue>;
                // Only sources with a DsiInternalValue type pass; anything else is skipped.
                IDsiParameterValue<DsiInternalValue> parameterValue = update.DataSource as IDsiParameterValue<DsiInternalValue>;
                ParameterID par;

                // Parameters with no matching ParameterID are dropped.
                if (dataInternal != null && parameterValue != null && DeviceAccess.GetParameter(parameterValue.ParameterItem, out par))
                {
                    // Try to convert internal to scaled value
                    ResultInfo result;
                    KindredData<DsiScaledValue> scaledValue;
                    // A failed conversion drops the parameter from this tick's event.
                    result = parameterValue.ParameterItem.TryConvertInternalToScaled(dataInternal, out scaledValue);

                    if (result.IsSuccess)
                    {
                        // The raw value is passed without the uint cast the Dpi family uses.
                        listParameterValue_ID.Add(new ParameterValue_ID(par, scaledValue.Value_String, dataInternal.Value_Data.Value, new ParameterID()));
                    }
                }
            }

            // Fire Parameters_ValID event
            AcqUpdate.FireParamUpdate(new Parameters_ValIDEventArgs(listParameterValue_ID));
        }

        /// <summary>
        /// Start updates
        /// </summary>
        /// <param name="UpdateRate">Update frequency in ms</param>
        /// <param name="Priority">lowPriority or highPriority</param>
        /// <returns>Return 0 if no errors</returns>
        public int StartUpdates(int UpdateRate, UpdatePriority Priority)
        {
            // Set the update interval
            TimedUpdates.UpdateInterval = new TimeSpan(0, 0, 0, 0, UpdateRate);

            // Choose the callback mode by priority
            if (Priority == UpdatePriority.High)
            {
                // High priority: immediate callbacks on data that may change while read.
                TimedUpdates.CallbackData = CallbackData.SafeToUseButChanging;
                TimedUpdates.CallbackFrequency = CallbackFrequency.Immediate;
            }
            else
            {
                // Low priority: copied, filtered callbacks.
                TimedUpdates.CallbackData = CallbackData.Copy;
                TimedUpdates.CallbackFrequency = CallbackFrequency.Filter;
            }

            // An event is fired every tick, even with an empty list.
            TimedUpdates.StartUpdates();

            return 0;
        }

        /// <summary>
        /// Stop updates
        /// </summary>
        /// <returns>Return 0 if no error</returns>
        public int StopUpdates()
        {
            TimedUpdates.StopUpdates();
            return 0;
        }

        /// <summary>
        /// Add updates
        /// </summary>
        /// <param name="ParameterIDs">List of ParameterID's</param>
        /// <returns>Return 0 if no errors</returns>
        public int AddUpdate(List<ParameterID> ParameterIDs)
        {
            // Returns -1 if any ID fails, but the resolved IDs are still added.
            int nResult = 0;

            foreach (ParameterID par in ParameterIDs)
            {
                IDsiParameterItem parDsi;

                if (!DeviceAccess.GetParDiag(par, out parDsi))
                {
                    nResult = -1;
                }
                else
                {
                    TimedUpdates.ReadUpdates.Add(parDsi.InternalValue);
                }
            }

            return nResult;
        }

        /// <summary>
        /// Remove updates
        /// </summary>
        /// <param name="ParameterIDs">List of ParameterID's</param>
        /// <returns>Return 0 if no errors</returns>
        public int RemoveUpdate(List<ParameterID> ParameterIDs)
        {
            // Failures do not stop the remaining removals.
            int nResult = 0;

            foreach (ParameterID par in ParameterIDs)
            {
                IDsiParameterItem parDsi;

                if (!DeviceAccess.GetParDiag(par, out parDsi))
                {
                    nResult = -1;
                }
                else
                {
                    TimedUpdates.ReadUpdates.Remove(parDsi.InternalValue);
                }
            }

            return nResult;
        }

        /// <summary>
        /// Return list of updates
        /// </summary>
        /// <param name="ParameterIDs">Out parameter - list of ParameterID's</param>
        /// <returns>Return 0 if no errors</returns>
        public int GetUpdate(out List<ParameterID> ParameterIDs)
        {
            // The out list is never null, even on -1.
            ParameterIDs = new List<ParameterID>();
            int nResult = 0;

            ParameterID par;

            // Go through all elements in a list and add it to the outgoing list
            foreach (IDsiParameterValue<DsiInternalValue> parameter in TimedUpdates.ReadUpdates)
            {
                // Unmapped entries are left out and set the result to -1.
                if (!DeviceAccess.GetParameter(parameter.ParameterItem, out par))
                {
                    nResult = -1;
                }
                else
                {
                    ParameterIDs.Add(par);
                }
            }

            return nResult;
        }
    }
}
