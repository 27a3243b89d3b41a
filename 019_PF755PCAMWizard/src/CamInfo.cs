/*
 * Presents one cam, main or aux according to the CamReference given at construction, by routing
 * each property to the matching main or aux member of a shared AllCamInfo. CamInfo objects built
 * on the same AllCamInfo therefore share its caches. LoadPointValues reads point zero and then the
 * cam's X/Y point pairs from the wizard's cached parameters. The constructor listens to the cam's
 * end-point parameter, and a change there clears the shared end-point cache and raises this
 * object's own change event.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using SylaTec;

namespace PF755_PCAMWizard
{
    public class CamInfo
    {

        #region Data Members

        private PF755_PCAMWizard m_Wizard;
        private CamReference m_CamRef;
        private AllCamInfo m_AllCamInfo;

        private CamCalculator m_CamCalculator;

        #endregion Data Members

        #region Construction

        /// <summary>
        /// m_CamRef must be set before the subscription below, because EndPointParam picks the main
        /// or aux parameter number from it.
        /// </summary>
        public CamInfo(CamReference camRef, AllCamInfo info, PF755_PCAMWizard wizard)
        {
            m_CamRef = camRef;
            m_AllCamInfo = info;
            m_Wizard = wizard;

            m_CamCalculator = new CamCalculator();

            m_Wizard.GetCachedParameter(0, EndPointParam).ParameterValueChangeEvent += new ParameterValueEventHandler(CamInfo_EndPointValueChangeEvent);
        }
        #endregion Construction

        #region Properties

        public int CamTypes
        {
            get
            {
                return MainCam ? m_AllCamInfo.MainTypes : m_AllCamInfo.AuxTypes;
            }
            // Writes only the shared cache in AllCamInfo, so any CamInfo for the same cam on that
            // AllCamInfo sees the new value.
            set
            {
                if (MainCam) m_AllCamInfo.MainTypes = value;
                else m_AllCamInfo.AuxTypes = value;
            }
        }

        public bool MainCam
        {
            get { return m_CamRef == CamReference.Main;}
        }

        public int EndPoint
        {
            get
            {
                return MainCam? m_AllCamInfo.MainEndPoint : m_AllCamInfo.AuxEndPoint;
            }
            set
            {
                if (MainCam) m_AllCamInfo.MainEndPoint = value;
                else m_AllCamInfo.AuxEndPoint = value;
            }
        }

        public int FirstPointParam
        {
            get
            {
                return MainCam ? m_AllCamInfo.MainFirstPointParam : m_AllCamInfo.AuxFirstPointParam;
            }
        }

        public int LastPointParam
        {
            get
            {
                return MainCam ? m_AllCamInfo.MainLastPointParam : m_AllCamInfo.AuxLastPointParam;
            }
        }

        public int CamTypeParam
        {
            get
            {
                return MainCam ? m_AllCamInfo.MainTypeParam : m_AllCamInfo.AuxTypeParam;
            }
        }

        public int EndPointParam
        {
            get
            {
                return MainCam ? m_AllCamInfo.MainEndPointParam : m_AllCamInfo.AuxEndPointParam;
            }
        }

        #endregion Properties

        #region Get/Set Buffer

        /// <summary>
        /// All point pairs are read regardless of EndPoint. For the main cam the result is point
        /// zero plus 15 pairs, which makes 16 points.
        /// </summary>
        public List<PointF> LoadPointValues()
        {
            CachedParameter p;

            PointF point = new PointF();

            List<PointF> ptList = new List<PointF>();

            p = m_Wizard.GetCachedParameter(0, m_AllCamInfo.PointZeroXParam);
            // Point zero is read here from DriveEngineeringValue rather than through
            // AllCamInfo.PointZero, and no fallback value is applied, unlike the TryParse reads in
            // AllCamInfo.
            point.X = (float)Convert.ToDouble(p.DriveEngineeringValue);

            p = m_Wizard.GetCachedParameter(0, m_AllCamInfo.PointZeroYParam);
            point.Y = (float)Convert.ToDouble(p.DriveEngineeringValue);
            ptList.Add(point);

            // For the main cam, i runs 1409, 1411, … 1437, so the last pair read is 1437/1438.
            for (int i = FirstPointParam; i < LastPointParam; i += 2)
            {
                p = m_Wizard.GetCachedParameter(0, i);
                point.X = (float)Convert.ToDouble(p.DriveEngineeringValue);

                p = m_Wizard.GetCachedParameter(0, i + 1);
                point.Y = (float)Convert.ToDouble(p.DriveEngineeringValue);

                // PointF is a struct, so reusing point and adding it stores a separate copy each
                // time.
                ptList.Add(point);
            }

            return ptList;
        }

        #endregion Get/Set Buffer

        #region EndPoint Change Event

        /// <summary>
        /// Writing -1 puts the sentinel into the shared AllCamInfo field, so the next EndPoint get
        /// parses the parameter again. After that, this instance's event fires, not AllCamInfo's.
        /// </summary>
        private void CamInfo_EndPointValueChangeEvent(object sender, EventArgs e)
        {
            EndPoint = -1;
            RaiseEndPointValueChangeEvent();
        }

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

    }
}
