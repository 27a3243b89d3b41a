/*
 * Holds the cam settings shared by the main and aux cams, reading each from the wizard's cached
 * drive parameters on first use and keeping it in a field. Every cached value except PointZero
 * uses a sentinel meaning "not yet read". The sentinel is -1, or +1 for the values expected to be
 * negative, and a getter reads again only while its field is still on the sentinel side. The
 * constructor hooks handlers that clear the slope caches when a slope parameter changes, while
 * CamInfo clears the end-point caches by writing -1. Change events let listeners react to slope,
 * point-zero, aux-cam and end-point changes.
 */
using System;
using System.Drawing;
using SylaTec;

namespace PF755_PCAMWizard
{
    public class AllCamInfo
    {
        #region PCAM Parameter Numbers

        /// <summary>
        /// Point zero has its own X and Y parameters rather than being part of the point tables.
        /// </summary>
        private const int PCAM_PointZeroXParam = 1407;
        private const int PCAM_PointZeroYParam = 1408;

        private const int PCAM_StartSlopeParam = 1403;
        private const int PCAM_EndSlopeParam = 1404;

        /// <summary>
        /// The main cam block has a type parameter, an end-point parameter, and point parameters
        /// 1409 to 1438. The points are read as X/Y pairs, from 1409/1410 up to 1437/1438, which
        /// gives 15 pairs.
        /// </summary>
        private const int PCAM_MainTypesParam = 1406;        
        private const int PCAM_MainFirstPointParam = 1409;
        private const int PCAM_MainLastPointParam = 1438;
        private const int PCAM_MainEndPointParam = 1405;

        /// <summary>
        /// The aux block is laid out like the main one: parameters 1441 to 1470 give the same 15
        /// X/Y pairs.
        /// </summary>
        private const int PCAM_AuxTypesParam = 1440;
        private const int PCAM_AuxFirstPointParam = 1441;
        private const int PCAM_AuxLastPointParam = 1470;
        private const int PCAM_AuxEndPointParam = 1439;

        private const int PCAM_MaxFwdSpeedParam = 520;
        private const int PCAM_MaxRevSpeedParam = 521;
        
        #endregion PCAM Parameter Numbers

        #region Data Members

        /// <summary>
        /// Every parameter read in this class goes through GetCachedParameter with 0 as the first
        /// argument.
        /// </summary>
        protected PF755_PCAMWizard m_Wizard;

        private CamCalculator m_CamCalculator;
        
        private       PointF m_PointZero;
        
        /// <summary>
        /// A separate flag is needed because any float, negatives included, can be a valid point
        /// zero, so no sentinel value is free.
        /// </summary>
        private       bool m_PointZeroInitialized;

        /// <summary>
        /// Not backed by a drive parameter; it changes only through UseAuxCam.
        /// </summary>
        private bool m_useAuxCam;

        // Caches for often read values
        private double m_StartSlope     = -1;
        /// <summary>
        /// -1 marks an unread slope; the slope-change handler puts the field back to -1 to force a
        /// fresh parse.
        /// </summary>
        private double m_EndSlope       = -1;

        /// <summary>
        /// -1 marks unread; the end points are set back to -1 through CamInfo's EndPoint property
        /// to force a re-read.
        /// </summary>
        private int m_PCAM_MainTypes    = -1;
        private int m_MainEndPoint      = -1;
        private int m_PCAM_AuxTypes     = -1;
        private int m_AuxEndPoint       = -1;

        /// <summary>
        /// The sentinels point the other way for the minimum and the reverse speed: they start at
        /// +1 and count as read once they are zero or below.
        /// </summary>
        private double m_MinPointValue    =  1;
        private double m_MaxPointValue    = -1;
        private double m_MaxFwdSpeed      = -1;
        private double m_MaxRevSpeed      =  1;
        
        #endregion Data Members

        #region Construction

        /// <summary>
        /// One handler serves both slope parameters, so a change on either one clears the matching
        /// cache and notifies listeners.
        /// </summary>
        public AllCamInfo(PF755_PCAMWizard wizard)
        {
            m_Wizard = wizard;

            m_CamCalculator = new CamCalculator();

            m_Wizard.GetCachedParameter(0, PCAM_StartSlopeParam).ParameterValueChangeEvent += new ParameterValueEventHandler(AllCamInfo_SlopeChangeEvent);
            m_Wizard.GetCachedParameter(0, PCAM_EndSlopeParam).ParameterValueChangeEvent += new ParameterValueEventHandler(AllCamInfo_SlopeChangeEvent);
        }

        #endregion Construction

        #region Properties

        public double StartSlope
        {
            get
            {
                // While the field is negative, the parameter text is parsed, and a failed parse
                // stores 0, which then counts as cached. A text that parses to a negative number
                // keeps the field below zero, so it is parsed again on every get.
                if (m_StartSlope < 0 && !double.TryParse(m_Wizard.GetCachedParameter(0, PCAM_StartSlopeParam).Value, out m_StartSlope))
                {
                    m_StartSlope = 0;
                }

                return m_StartSlope;
            }
        }

        public double EndSlope
        {
            get
            {
                if (m_EndSlope < 0 && !double.TryParse(m_Wizard.GetCachedParameter(0, PCAM_EndSlopeParam).Value, out m_EndSlope))
                {
                    m_EndSlope = 0;
                }

                return m_EndSlope;
            }
        }

        public PointF PointZero
        {
            get
            {
                // Read once from the X and Y parameters, and each half falls back to 0
                // independently. For example, X "12.5" with an unparsable Y gives (12.5, 0).
                if (!m_PointZeroInitialized)
                {
                    // read point zero the first time it is requested
                    float ptZeroX;
                    if (!float.TryParse(m_Wizard.GetCachedParameter(0, PCAM_PointZeroXParam).Value, out ptZeroX))
                    {
                        ptZeroX = 0;
                    }

                    float ptZeroY;
                    if (!float.TryParse(m_Wizard.GetCachedParameter(0, PCAM_PointZeroYParam).Value, out ptZeroY))
                    {
                        ptZeroY = 0;
                    }

                    m_PointZero = new PointF(ptZeroX, ptZeroY);
                    m_PointZeroInitialized = true;
                }

                return m_PointZero;
            }
            // Stores the point in memory and notifies listeners; no drive parameter is written
            // here.
            set
            {
                m_PointZero = value;
                RaisePointZeroValueChangeEvent();
            }
        }

        public int PointZeroXParam
        {
            get { return PCAM_PointZeroXParam; }
        }

        public int PointZeroYParam
        {
            get { return PCAM_PointZeroYParam; }
        }

        public int MainTypes
        {
            get
            {
                if (m_PCAM_MainTypes < 0)
                {
                    // Takes the parameter's InternalValue directly instead of parsing its text, so
                    // no parse fallback is involved.
                    m_PCAM_MainTypes = m_Wizard.GetCachedParameter(0, PCAM_MainTypesParam).InternalValue;
                }

                return m_PCAM_MainTypes;
            }
            // Only the cache is updated; the drive parameter is not written from here.
            set
            {
                m_PCAM_MainTypes = value;
            }
        }

        public int MainTypeParam
        {
            get { return PCAM_MainTypesParam; }
        }

        public int MainFirstPointParam
        {
            get { return PCAM_MainFirstPointParam; }
        }

        public int MainLastPointParam
        {
            get { return PCAM_MainLastPointParam; }
        }

        public int MainEndPoint
        {
            get
            {
                // Parsed as an integer, with unparsable text becoming 0. When CamInfo writes -1
                // here, the next get re-reads the parameter.
                if (m_MainEndPoint < 0 && !int.TryParse(m_Wizard.GetCachedParameter(0, PCAM_MainEndPointParam).Value, out m_MainEndPoint))
                {
                    m_MainEndPoint = 0;
                }

                return m_MainEndPoint;
            }
            set
            {
                m_MainEndPoint = value;
            }
        }

        public int MainEndPointParam
        {
            get { return PCAM_MainEndPointParam; }
        }

        public int AuxTypes
        {
            get
            {
                if (m_PCAM_AuxTypes < 0)
                {
                    m_PCAM_AuxTypes = m_Wizard.GetCachedParameter(0, PCAM_AuxTypesParam).InternalValue;
                }

                return m_PCAM_AuxTypes;
            }
            set
            {
                m_PCAM_AuxTypes = value;
            }
        }

        public int AuxTypeParam
        {
            get { return PCAM_AuxTypesParam; }
        }

        public int AuxFirstPointParam
        {
            get { return PCAM_AuxFirstPointParam; }
        }

        public int AuxLastPointParam
        {
            get { return PCAM_AuxLastPointParam; }
        }

        public int AuxEndPoint
        {
            get
            {
                if (m_AuxEndPoint < 0 && !int.TryParse(m_Wizard.GetCachedParameter(0, PCAM_AuxEndPointParam).Value, out m_AuxEndPoint))
                {
                    m_AuxEndPoint = 0;
                }

                return m_AuxEndPoint;
            }
            set
            {
                m_AuxEndPoint = value;
            }
        }

        public int AuxEndPointParam
        {
            get { return PCAM_AuxEndPointParam; }
        }

        public double MinPointValue
        {
            get
            {
                // There is a single limit, taken from the engineering minimum of the first main
                // point parameter rather than one per cam. The read happens while the field is
                // still above zero, and a failed parse falls back to -2.2E+8.
                if (m_MinPointValue > 0 && !double.TryParse(m_Wizard.GetCachedParameter(0, PCAM_MainFirstPointParam).piEng.strEngMinValue, out m_MinPointValue))
                {
                    m_MinPointValue = -2.2E+8;
                }

                return m_MinPointValue;
            }
        }

        public double MaxPointValue
        {
            get
            {
                // Mirrors MinPointValue: it uses sentinel -1, the same parameter's engineering
                // maximum, and a fallback of 2.2E+8.
                if (m_MaxPointValue < 0 && !double.TryParse(m_Wizard.GetCachedParameter(0, PCAM_MainFirstPointParam).piEng.strEngMaxValue, out m_MaxPointValue))
                {
                    m_MaxPointValue = 2.2E+8;
                }

                return m_MaxPointValue;
            }
        }

        public double MaxFwdSpeed
        {
            get
            {
                // Uses the current engineering value of the forward speed parameter and falls back
                // to 39000 when its text does not parse.
                if (m_MaxFwdSpeed < 0 && !double.TryParse(m_Wizard.GetCachedParameter(0, PCAM_MaxFwdSpeedParam).piEng.strEngValue, out m_MaxFwdSpeed))
                {
                    m_MaxFwdSpeed = 39000;
                }

                return m_MaxFwdSpeed;
            }
        }

        public double MaxRevSpeed
        {
            get
            {
                // Uses the +1 sentinel like MinPointValue, so it stays cached once zero or
                // negative; its fallback is -39000.
                if (m_MaxRevSpeed > 0 && !double.TryParse(m_Wizard.GetCachedParameter(0, PCAM_MaxRevSpeedParam).piEng.strEngValue, out m_MaxRevSpeed))
                {
                    m_MaxRevSpeed = -39000;
                }

                return m_MaxRevSpeed;
            }
        }

        public bool UseAuxCam
        {
            get { return m_useAuxCam; }
            // Each assignment raises the change event, even when the value is unchanged.
            set
            {
                m_useAuxCam = value;
                RaiseUseAuxCamChangeEvent();
            }
        }

        #endregion Properties

        #region Slope Value Changed

        /// <summary>
        /// Matches on the parameter number in the event args and resets whichever slope changed to
        /// -1 so its getter parses again. Listeners are notified in every case, even for a number
        /// matching neither slope.
        /// </summary>
        private void AllCamInfo_SlopeChangeEvent(object sender, ParameterValueEventArgs e)
        {
            if (e.Parameter == PCAM_StartSlopeParam)
            {
                m_StartSlope = -1;
            }
            else if (e.Parameter == PCAM_EndSlopeParam)
            {
                m_EndSlope = -1;
            }

            RaiseSlopeValueChangeEvent();
        }

        #endregion Slope Value Changed

        #region UseAuxCam Value Changed

        public delegate void UseAuxCamChangeEventHandler(object obj, EventArgs e);
        public event UseAuxCamChangeEventHandler OnUseAuxCamChangeEvent;

        /// <summary>
        /// Raises the event with a new empty EventArgs and does nothing when no handler is
        /// attached; the Raise methods below follow the same pattern.
        /// </summary>
        public void RaiseUseAuxCamChangeEvent()
        {
            UseAuxCamChangeEventHandler handler = OnUseAuxCamChangeEvent;
            EventArgs e = new EventArgs();

            if (handler != null)
            {
                OnUseAuxCamChangeEvent(this, e);
            }
        }

        #endregion UseAuxCam Value Changed

        #region Slope Value Changed

        public delegate void SlopeValueChangeEventHandler(object obj, EventArgs e);
        public event SlopeValueChangeEventHandler OnSlopeValueChangeEvent;

        public void RaiseSlopeValueChangeEvent()
        {
            SlopeValueChangeEventHandler handler = OnSlopeValueChangeEvent;
            EventArgs e = new EventArgs();

            if (handler != null)
            {
                OnSlopeValueChangeEvent(this, e);
            }
        }

        #endregion Slope Value Changed

        #region EndPoint Change Event

        public delegate void EndPointValueChangeEventHandler(object obj, EventArgs e);
        public event EndPointValueChangeEventHandler OnEndPointValueChangeEvent;

        public void RaiseEndPointValueChangeEvent()
        {
            EndPointValueChangeEventHandler handler = OnEndPointValueChangeEvent;
            EventArgs e = new EventArgs();

            if (handler != null)
            {
                OnEndPointValueChangeEvent(this, e);
            }
        }

        #endregion EndPoint Change Event

        #region PointZero Change Event

        public delegate void PointZeroValueChangeEventHandler(object obj, EventArgs e);
        public event PointZeroValueChangeEventHandler OnPointZeroValueChangeEvent;

        /// <summary>
        /// Called from the PointZero setter.
        /// </summary>
        public void RaisePointZeroValueChangeEvent()
        {
            PointZeroValueChangeEventHandler handler = OnPointZeroValueChangeEvent;
            EventArgs e = new EventArgs();

            if (handler != null)
            {
                OnPointZeroValueChangeEvent(this, e);
            }
        }

        #endregion PointZero Change Event
    }
}
