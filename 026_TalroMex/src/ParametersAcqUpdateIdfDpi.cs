using System;
using System.Collections.Generic;

using RA.IDF.DataModel;
using RA.IDF.BasicObjects;
using RA.IDF.StdDrive.DPI.BasicParameters;

using ZenmeTro;

namespace TalroMex
{
    /// <summary>
    /// IDF specific Parameters update class
    /// </summary>
    internal class ParametersAcqUpdateIdfDpi : IParametersAcquisition
    {
        #region PROPERTIES

        /// <summary>
        /// This is responsible for polling (timed updates)
        /// </summary>
        protected internal TimedUpdates TimedUpdates { get; private set; }

        /// <summary>
        /// Reference to the corresponding acquisition update (parent)
        /// </summary>
        protected internal AcquisitionUpdateIDFDpi AcqUpdate { get; private set; }

        /// <summary>
        /// Reference to the IDF-specific DeviceAccess object
        /// </summary>
        protected internal DeviceAccessIDFDpi DeviceAccess { get; private set; }

        #endregion

        /// <summary>
        /// IDF Parameters update constructor
        /// </summary>
        protected internal ParametersAcqUpdateIdfDpi(AcquisitionUpdateIDFDpi acqUpdate)
        {
            // AcqUpdate must be set before DeviceAccess, because DeviceAccess is read through the
            // parent.
            AcqUpdate = acqUpdate;
            DeviceAccess = acqUpdate.DeviceAccess;

            // Create TimedUpdates object
            TimedUpdates = new TimedUpdates();

            // Hook up to the callback
            TimedUpdates.Update += TimedUpdates_Update;
        }

        /// <summary>
        /// Do some cleanup
        /// </summary>
        internal void Dispose()
        {
            // This only releases the poller; the parent's IsDisposed flag is what stops a callback
            // already in flight.
            TimedUpdates.Dispose();
        }

        /// <summary>
        /// Event handler for timed parameter updates
        /// </summary>
        /// <param name="sender">Sender of the event</param>
        /// <param name="e">Event arguments</param>
        private void TimedUpdates_Update(object sender, TimedUpdateEventArgs e)
        {
            // Each tick builds a fresh list, so subscribers only get values from this tick, not a
            // running set.
            if (AcqUpdate.IsDisposed)
            {
                return;
            }

            // List of ParameterValue_ID to pass into Parameters_Val_IDEventArgs event
            List<ParameterValue_ID> listParameterValue_ID = new List<ParameterValue_ID>();

            // Go through all updates
            foreach (TimedUpdateInfo update in e.CurrentUpdates)
            {
                // Check that type is correct
                KindredData<DpiParameterData> dataInternal = update.Data as KindredData<DpiParameterData>;
                // Updates with any other data or source type are skipped without error.
                IDpiBasicParameterValue parameterValue = update.DataSource as IDpiBasicParameterValue;
                ParameterID par;

                // A parameter that DeviceAccess cannot map back to a ParameterID is dropped
                // quietly.
                if (dataInternal != null && parameterValue != null && DeviceAccess.GetParameter(parameterValue.Owner, out par))
                {
                    // Try to convert internal to scaled value
                    ResultInfo result;
                    KindredData<DpiParameterData> scaledValue;
                    // A failed internal-to-scaled conversion drops that parameter from this tick's
                    // event.
                    result = parameterValue.Owner.TryConvertInternalToScaled(dataInternal, false, out scaledValue);

                    if (result.IsSuccess)
                    {
                        // The raw value is cast to int, so an unsigned value above int.MaxValue
                        // comes out negative; for example 0xFFFFFFFF becomes -1.
                        listParameterValue_ID.Add(new ParameterValue_ID(
                            par,
                            scaledValue.Value_String,
                            (int)dataInternal.Value_Data.GetUIntToWrite(),
                            new ParameterID()
                            ));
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
                // High priority: a callback on every change, with data that may change while it is
                // being read.
                TimedUpdates.CallbackData = CallbackData.SafeToUseButChanging;
                TimedUpdates.CallbackFrequency = CallbackFrequency.Immediate;
            }
            else
            {
                // Low priority: copied, filtered callbacks, which are fewer but stable.
                TimedUpdates.CallbackData = CallbackData.Copy;
                TimedUpdates.CallbackFrequency = CallbackFrequency.Filter;
            }

            // The event fires even when every update was skipped, so subscribers can get an empty
            // list.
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
            // Stays 0 only if every ID resolved; one bad ID gives -1, but the good ones are still
            // added.
            int nResult = 0;

            foreach (ParameterID par in ParameterIDs)
            {
                IDpiBasicParameterItem parDpi;

                if (!DeviceAccess.GetParDiag(par, out parDpi))
                {
                    nResult = -1;
                }
                else
                {
                    // The internal value is what gets polled, and GetUpdate maps it back through
                    // its Owner.
                    TimedUpdates.ReadUpdates.Add(parDpi.InternalValue);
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
            // As with AddUpdate, a failure on one ID does not stop the others from being removed.
            int nResult = 0;

            foreach (ParameterID par in ParameterIDs)
            {
                IDpiBasicParameterItem parDpi;

                if (!DeviceAccess.GetParDiag(par, out parDpi))
                {
                    nResult = -1;
                }
                else
                {
                    TimedUpdates.ReadUpdates.Remove(parDpi.InternalValue);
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
            // The out list is always created, even when -1 is returned, so callers never get null.
            ParameterIDs = new List<ParameterID>();
            int nResult = 0;

            ParameterID par;

            // Go through all elements in a list and add it to the outgoing list
            foreach (IDpiBasicParameterValue parameter in TimedUpdates.ReadUpdates)
            {
                // Unresolvable entries are left out of the list and the result is -1.
                if (!DeviceAccess.GetParameter(parameter.Owner, out par))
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
