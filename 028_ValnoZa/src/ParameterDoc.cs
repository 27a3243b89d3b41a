using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using ZenmeTro;

namespace ValnoZa
{
    /// <summary>
    ///     Represents a parameter and all of its displayable data (subject to a parameter
    ///     condition or a disable condition).
    /// </summary>
    [SuppressMessage(
        "Microsoft.Design",
        "CA1063:ImplementIDisposableCorrectly"
        )]
    public class ParameterDoc : DisableConditionalDoc
    {
        /// <summary>
        /// Null is ignored, so once set the active parameter never goes back to null. The cached
        /// value is cleared before UpdateActiveValue runs, so any non-null value for the new
        /// parameter counts as a change.
        /// </summary>
        private ParameterID m_ActiveParameter
        {
            get { return m_InternalActiveParameter; }
            set
            {
                lock ( this )
                {
                    if ( m_InternalActiveParameter == value || value == null )
                        return;

                    m_InternalActiveParameter = value;

                    m_ActiveParameterValue = null;
                }

                // The parameter event is raised before the value event, so handlers see the new
                // parameter while its value may still be null.
                OnActive_ParameterChanged( new EventArgs() );
                UpdateActiveValue();
            }
        }

        /// <summary>
        /// The read-once event is raised only on a real change of the flag.
        /// </summary>
        private bool m_bReadOnce
        {
            get { return m_bInternalReadOnce; }
            set
            {
                lock ( this )
                {
                    if ( m_bInternalReadOnce == value )
                        return;

                    m_bInternalReadOnce = value;
                }

                OnParametersRead_HandledChanged( new EventArgs() );
            }
        }

        #region Constructors

        protected internal ParameterDoc( DiagramDoc diagramDocOwner, int nDrawObjID )
            : base( diagramDocOwner, nDrawObjID )
        {
        }

        #endregion

        #region Properties

        /// <summary>
        ///     Whether this parameter has been updated since the last connection.
        /// </summary>
        public override bool ParametersUpdated_Handled
        {
            // Both this object's read-once flag and the base state must be true.
            get { return m_bReadOnce && base.ParametersUpdated_Handled; }
        }

        /// <summary>
        ///     The parameter used by this object when the condition is not satisfied.
        /// </summary>
        public ParameterID DefaultParameter
        {
            get { return m_DefaultParameter; }
            set
            {
                // OnUpdatingParametersChanged is raised only when a non-null default is replaced,
                // not on the first assignment.
                bool bDefaultParamChanged = false;

                ParameterID PreviousDefaultParameter;

                lock ( this )
                {
                    // Null and the same instance are ignored, so the reset below runs only for a
                    // new parameter.
                    if ( m_DefaultParameter == value || value == null )
                        return;

                    PreviousDefaultParameter = m_DefaultParameter;

                    m_DefaultParameter = value;

                    // The value of the old parameter is invalid for the new one, so handling and
                    // the read flag start over.
                    HandleUpdates = false;

                    m_bReadOnce = false;

                    m_DefaultParamValue = null;

                    m_DefaultParamValue = null;

                    if ( PreviousDefaultParameter != null )
                        bDefaultParamChanged = true;
                }

                if ( bDefaultParamChanged )
                    OnUpdatingParametersChanged( new EventArgs() );

                // The default may now be the shown parameter, so the choice is redone after the
                // reset.
                UpdateActiveParameter();
            }
        }

        /// <summary>
        ///     The parameter this object is currently using.
        /// </summary>
        /// <remarks>
        ///     This may vary, as the current display parameter is calculated by the
        ///     condition block.
        /// </remarks>
        public ParameterID Active_Parameter
        {
            get { return m_ActiveParameter; }
        }

        /// <summary>
        ///     The value of the parameter the object is currently using.
        /// </summary>
        /// <remarks>
        ///     As for the property <see cref="Active_Parameter" />, this may vary.
        /// </remarks>
        public ParameterValue_ID Active_ParameterValue
        {
            get { return m_ActiveParameterValue; }
        }

        /// <summary>
        ///     Whether the current updating of acquisition parameters is being handled by this object.
        /// </summary>
        public override bool HandleUpdates
        {
            get { return base.HandleUpdates; }
            set
            {
                // lock(this) is re-entrant on the same thread, so nested setters called under this
                // lock do not deadlock.
                lock ( this )
                {
                    base.HandleUpdates = value;

                    // A parameter number of zero or less is treated as no parameter and is never
                    // queued. Setting false leaves queued requests in place.
                    if ( value && DefaultParameter.Number > 0 )
                    {
                        List<ParameterID> ParamUpdate = new List<ParameterID>();

                        ParamUpdate.Add( DefaultParameter );

                        if ( DiagramDocOwner.AcquisitionUpdate != null )
                            DiagramDocOwner.AcquisitionUpdate.Parameters.AddUpdate( ParamUpdate );
                    }
                }
            }
        }

        #endregion

        #region Methods

        public override List<ParameterID> GetUsedParameters( bool IncludeSubObjects )
        {
            lock ( this )
            {
                List<ParameterID> Params = new List<ParameterID>();

                // The default is listed first, and only when its number is positive. Sub-object
                // parameters follow it.
                if ( DefaultParameter.Number > 0 )
                    Params.Add( DefaultParameter );

                if ( IncludeSubObjects )
                    Params.AddRange( base.GetUsedParameters( IncludeSubObjects ) );

                return Params;
            }
        }

        #endregion

        #region Event Handling

        /// <summary>
        ///     Occurs when an acquisition has finished, and the document has an acquired
        ///     parameter value.
        /// </summary>
        protected override void AcquisitionUpdate_ParametersUpdate(
            object sender,
            Parameters_ValIDEventArgs e
            )
        {
            lock ( this )
            {
                // The base always sees the update, even when this object does not handle updates.
                base.AcquisitionUpdate_ParametersUpdate( sender, e );

                if ( !HandleUpdates )
                    return;

                // If the same parameter appears more than once, the last matching entry is kept.
                foreach ( ParameterValue_ID _ParamValIDCur in e.ParameterInfo )
                {
                    if ( _ParamValIDCur.ParameterID == DefaultParameter )
                    {
                        m_DefaultParamValue = _ParamValIDCur;

                        UpdateActiveValue();
                    }
                }

                // Runs after the value loop, so a change of condition brought by this update can
                // switch the shown parameter.
                UpdateActiveParameter();
            }
        }

        [field: NonSerialized]
        public event EventHandler<EventArgs> Active_ParameterChanged;

        protected virtual void OnActive_ParameterChanged( EventArgs e )
        {
            ThreadInvoker.InvokeEvent( Active_ParameterChanged, this, e );
        }

        [field: NonSerialized]
        public event EventHandler<EventArgs> Active_ParameterValueChanged;

        protected virtual void OnActive_ParameterValueChanged( EventArgs e )
        {
            ThreadInvoker.InvokeEvent( Active_ParameterValueChanged, this, e );
        }

        protected override void OnDisplayParameterChanged( DisplayParameterChangeEventArgs e )
        {
            base.OnDisplayParameterChanged( e );

            UpdateActiveParameter();
        }

        protected override void OnCondition_UsedChanged( EventArgs e )
        {
            base.OnCondition_UsedChanged( e );

            UpdateActiveParameter();
        }

        #endregion

        #region Private helper methods

        /// <summary>
        ///     Sets the active parameter value to either the default or a valid
        ///     condition parameter, raising the active parameter value changed event accordingly.
        /// </summary>
        private void UpdateActiveValue()
        {
            bool bValueChanged = false;

            ParameterValue_ID PreviousParameter;

            lock ( this )
            {
                PreviousParameter = m_ActiveParameterValue;

                // The default value takes precedence whenever the active parameter is the default,
                // even when a condition is in use.
                if ( Active_Parameter == DefaultParameter )
                    m_ActiveParameterValue = m_DefaultParamValue;
                else if ( Condition_Used )
                    m_ActiveParameterValue = Condition_DisplayParameterValue;
                else
                    m_ActiveParameterValue = null;

                // When the value is null both before and after, no event is raised and the
                // read-once flag keeps its state.
                if ( PreviousParameter == null && m_ActiveParameterValue == null )
                    return;

                // A change means a switch to or from null, or a different raw value or parameter
                // link. A new instance with equal content raises no event.
                if ( m_ActiveParameterValue == null ||
                     PreviousParameter == null ||
                     PreviousParameter.InternalValue != m_ActiveParameterValue.InternalValue ||
                     PreviousParameter.ParameterLink != m_ActiveParameterValue.ParameterLink
                    )
                    bValueChanged = true;

                m_bReadOnce = true;
            }

            if ( bValueChanged )
                OnActive_ParameterValueChanged( new EventArgs() );
        }

        private void UpdateActiveParameter()
        {
            lock ( this )
            {
                // Called whenever the condition or its display parameter changes, so the active
                // parameter follows the current condition.
                if ( Condition_Used )
                    m_ActiveParameter = Condition_DisplayParameter;
                else
                    m_ActiveParameter = m_DefaultParameter;
            }
        }

        #endregion

        #region Private data fields

        /// <summary>
        ///     The current active parameter.
        /// </summary>
        private ParameterID m_InternalActiveParameter;

        /// <summary>
        ///     The parameter used by this object when the conditions are not satisfied.
        /// </summary>
        private ParameterID m_DefaultParameter;

        /// <summary>
        ///     The acquired value of the <see cref="DefaultParameter" />.
        /// </summary>
        private ParameterValue_ID m_DefaultParamValue;

        /// <summary>
        ///     Whether the underlying parameter value has been read at least once (used to control updating).
        /// </summary>
        private bool m_bInternalReadOnce;

        /// <summary>
        ///     The parameter value for the active parameter.
        /// </summary>
        private ParameterValue_ID m_ActiveParameterValue;

        #endregion
    }
}
