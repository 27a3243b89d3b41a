/*
 * Works out the unit labels, divisors and scale factors used to show velocity, position and
 * acceleration values, from a motor-type value and a display-unit type read from the drive.
 * Construction reads both values and falls back to the Native display type if the stored one is
 * not one of the three known codes. It then loads the user-defined unit strings and scales and
 * computes the current set. Every setter or refresh stores its input, reruns ProcessUnitScale to
 * rebuild all nine derived fields, and then asks the wizard form to re-apply units or scales, so
 * the form reads fresh values through the read-only properties.
 */
using System;

namespace Kinetix3_Configuration_Wizard
{
    public class K3ScaleUnitManager
    {
        /// <summary>
        /// Owning form; supplies DeviceAccessObj for every drive read and receives the
        /// UpdateParamUnit and UpdateParamUnitScale callbacks after changes.
        /// </summary>
        private K3ConfigurationWizard m_wizardForm;

        /// <summary>
        /// Zero selects the rotary table in ProcessUnitScale; any other value selects the linear
        /// table.
        /// </summary>
        private int m_motorType;
        /// <summary>
        /// Holds 0x3000 (Native), 0x3100 (SI) or 0x3200 (User) after construction; the Proc methods
        /// leave all derived fields untouched for any other value.
        /// </summary>
        private int m_displayedUnitType;

        /// <summary>
        /// In the User display type each scale below is computed as its divisor over the matching
        /// user scale, so these must be set before the scales in each case.
        /// </summary>
        private int m_velDiv;
        private int m_aclDiv;
        private int m_posDiv;

        /// <summary>
        /// Labels currently shown; they come from resources for Native and SI and from the user
        /// strings for User.
        /// </summary>
        private string m_velocityUnits;
        private string m_positionUnits;
        private string m_accelerationUnits;

        private double m_velScale;
        private double m_posScale;
        private double m_aclScale;

        /// <summary>
        /// User labels and scales read from the drive; GetUserDefinedUnit and the UpdateUser scale
        /// methods keep the scale doubles above zero, which keeps the User-case divisions finite.
        /// </summary>
        private string m_userVelocityUnits;
        private K3Parameter m_UserVelUnitParam;
        private string m_userPositionUnits;
        private K3Parameter m_UserPosUnitParam;
        private string m_userAccelerationUnits;
        private K3Parameter m_UserAclUnitParam;
        private double m_userVelScale;
        private K3ParameterStringFloat m_UserVelScaleParam;
        private double m_userPosScale;
        private K3ParameterStringFloat m_UserPosScaleParam;
        private double m_userAclScale;
        private K3ParameterStringFloat m_UserAclScaleParam;

        
        //
        //  Constructor
        //
        public K3ScaleUnitManager(K3ConfigurationWizard form)
        {
            m_wizardForm = form;

            InitK3ScaleUnitManger();
        }

        //
        //  Access Members
        //
        public int MotorType
        {
            get
            {
                return m_motorType;
            }
        }

		public int DisplayType
		{
			get
			{
				return m_displayedUnitType;
			}
		}

        public int VelocityDiv
        {
            get
            {
                return m_velDiv;
            }
        }
        public int AccelerationDiv
        {
            get
            {
                return m_aclDiv;
            }
        }
        public int PositionDiv
        {
            get
            {
                return m_posDiv;
            }
        }

        public string VelUnit
        {
            get
            {
                return m_velocityUnits;
            }
        }
        public string PosUnit
        {
            get
            {
                return m_positionUnits;
            }
        }
        public string AclUnit
        {
            get
            {
                return m_accelerationUnits;
            }
        }

        public double VelScale
        {
            get
            {
                return m_velScale;
            }
        }
        public double PosScale
        {
            get
            {
                return m_posScale;
            }
        }
        public double AclScale
        {
            get
            {
                return m_aclScale;
            }
        }

        //
        //  Private methods
        //
        private void ProcRotaryUnitScale()
        {

            // Rotary table: Native and SI give identical values, while User copies the user labels
            // and divides each divisor by its user scale. For example, a user velocity scale of
            // 2.5 gives m_velScale = 100 / 2.5 = 40.
            switch (m_displayedUnitType)
            {
                // Native
                case 0x3000:
                    m_velocityUnits = My.Resources.Resources.RPM;
                    m_positionUnits = My.Resources.Resources.Counts;
                    m_accelerationUnits = My.Resources.Resources.RevsPerSec2;
                    m_aclDiv = 100;
                    m_velDiv = 1;
                    m_posDiv = 1;
                    m_velScale = 1.0F;
                    m_posScale = 1.0F;
                    m_aclScale = 1.0F;
                    break;
                // SI
                case 0x3100:
                    m_velocityUnits = My.Resources.Resources.RPM;
                    m_positionUnits = My.Resources.Resources.Counts;
                    m_accelerationUnits = My.Resources.Resources.RevsPerSec2;
                    m_aclDiv = 100;
                    m_velDiv = 1;
                    m_posDiv = 1;
                    m_velScale = 1.0F;
                    m_posScale = 1.0F;
                    m_aclScale = 1.0F;
                    break;
                // User
                case 0x3200:
                    m_velocityUnits = m_userVelocityUnits;
                    m_positionUnits = m_userPositionUnits;
                    m_accelerationUnits = m_userAccelerationUnits;
                    m_aclDiv = 100;
                    m_velDiv = 100;
                    m_posDiv = 100;
                    m_velScale = (double)((double)m_velDiv / m_userVelScale);
                    m_posScale = (double)((double)m_posDiv / m_userPosScale);
                    m_aclScale = (double)((double)m_aclDiv / m_userAclScale);
                    break;
            }
        }

        private void ProcLinearUnitScale()
        {
            // Linear table: Native and SI use divisors of 1000 for velocity and acceleration and 1
            // for position. SI also sets the velocity and acceleration scales to 39.37 and leaves
            // position at 1. User uses the same formula as the rotary table, so a user position
            // scale of 0.5 gives 100 / 0.5 = 200.
            switch (m_displayedUnitType)
            {
                // Native
                case 0x3000:
                    m_velocityUnits = My.Resources.Resources.MPerSec;
                    m_positionUnits = My.Resources.Resources.Counts;
                    m_accelerationUnits = My.Resources.Resources.MPerSec2;
                    m_posDiv = 1;
                    m_velDiv = 1000;
                    m_aclDiv = 1000;
                    m_velScale = 1.0F;
                    m_posScale = 1.0F;
                    m_aclScale = 1.0F;
                    break;
                // SI
                case 0x3100:
                    m_velocityUnits = My.Resources.Resources.InPerSec;
                    m_positionUnits = My.Resources.Resources.Counts;
                    m_accelerationUnits = My.Resources.Resources.InPerSec2;
                    m_velDiv = 1000;
                    m_aclDiv = 1000;
                    m_posDiv = 1;
                    m_velScale = 39.37;
                    m_posScale = 1.0F;
                    m_aclScale = 39.37;
                    break;
                // User
                case 0x3200:
                    m_velocityUnits = m_userVelocityUnits;
                    m_positionUnits = m_userPositionUnits;
                    m_accelerationUnits = m_userAccelerationUnits;
                    m_aclDiv = 100;
                    m_velDiv = 100;
                    m_posDiv = 100;
                    m_velScale = (double)((double)m_velDiv / m_userVelScale);
                    m_posScale = (double)((double)m_posDiv / m_userPosScale);
                    m_aclScale = (double)((double)m_aclDiv / m_userAclScale);
                    break;
            }
        }

        private void ProcessUnitScale()
        {
            // Callers set m_motorType and m_displayedUnitType first; rerunning the whole table
            // keeps every derived field consistent with both.
            if (m_motorType == 0)
                ProcRotaryUnitScale();
            else
                ProcLinearUnitScale();
        }

        /// <summary>
        /// Reads three user unit strings and three scale values from drive parameters, passing each
        /// parameter number and a length to fresh reader objects that are kept in fields.
        /// </summary>
        private void GetUserDefinedUnit()
        {
            K3ListViewItem listItem;
            string scaleText;

            try
            {
                m_UserVelUnitParam = new K3Parameter(m_wizardForm.DeviceAccessObj);
                m_UserVelUnitParam.ProcessReadStrParam(906, 8, ref m_userVelocityUnits);

                m_UserPosUnitParam = new K3Parameter(m_wizardForm.DeviceAccessObj);
                m_UserPosUnitParam.ProcessReadStrParam(894, 8, ref m_userPositionUnits);

                m_UserAclUnitParam = new K3Parameter(m_wizardForm.DeviceAccessObj);
                m_UserAclUnitParam.ProcessReadStrParam(918, 8, ref m_userAccelerationUnits);

                // Placeholder list item passed by reference to the constructor of each of the
                // three scale readers.
                listItem = new K3ListViewItem(0, "", "", false);

                // Get velocity scale
                m_UserVelScaleParam = new K3ParameterStringFloat(m_wizardForm.DeviceAccessObj, 902, 4, ParamAccessType.Write, ref listItem, ParamUnitType.PositionUnit);
                scaleText = "";
                m_UserVelScaleParam.ProcessReadFloatStr(ref scaleText);
                // float.Parse throws on empty or non-numeric text, which lands in the catch below;
                // results of zero or less are replaced by 1 so later divisions stay finite.
                m_userVelScale = float.Parse(scaleText);
                if (m_userVelScale <= 0.0F)
                {
                    m_userVelScale = 1.0F;
                }

                // Get position scale
                m_UserPosScaleParam = new K3ParameterStringFloat(m_wizardForm.DeviceAccessObj, 890, 4, ParamAccessType.Write, ref listItem, ParamUnitType.PositionUnit);
                m_UserPosScaleParam.ProcessReadFloatStr(ref scaleText);
                m_userPosScale = float.Parse(scaleText);
                if (m_userPosScale <= 0.0F)
                {
                    m_userPosScale = 1.0F;
                }

                // Get acceleration scale
                m_UserAclScaleParam = new K3ParameterStringFloat(m_wizardForm.DeviceAccessObj, 914, 4, ParamAccessType.Write, ref listItem, ParamUnitType.PositionUnit);
                m_UserAclScaleParam.ProcessReadFloatStr(ref scaleText);
                m_userAclScale = float.Parse(scaleText);
                if (m_userAclScale <= 0.0F)
                {
                    m_userAclScale = 1.0F;
                }
            }
            catch
            {
                // Any failure, from a drive read or a parse, resets all three scales to 1 even if
                // some were already read; the unit strings are left as they are.
                m_userVelScale = 1;
                m_userPosScale = 1;
                m_userAclScale = 1;
            }
        }

        private void InitK3ScaleUnitManger()
        {
            // Both values must be in place before ProcessUnitScale runs, since together they pick
            // the table and the case.
            m_wizardForm.DeviceAccessObj.GetParameterValue(0, 801, out m_motorType);
            m_wizardForm.DeviceAccessObj.GetParameterValue(0, 958, out m_displayedUnitType);
            
            // Make sure the value we read from the drive is valid and if not default to the Native display type
            if ((m_displayedUnitType != 0x3200) && (m_displayedUnitType != 0x3100) && (m_displayedUnitType != 0x3000))
                m_displayedUnitType = 0x3000;

            // User units must be loaded before ProcessUnitScale, because the User case copies
            // these strings and divides by these scales.
            GetUserDefinedUnit();

            ProcessUnitScale();
        }

        //
        //  Public methods
        //
        public void RefreshMotorType()
        {
            int newMotorType;

            // Re-reads the motor type and recomputes and notifies the form only when it differs
            // from the stored value.
            m_wizardForm.DeviceAccessObj.GetParameterValue(0, 801, out newMotorType);

            //Check to see if the motor type changed
            if (newMotorType != m_motorType)
            {
                m_motorType = newMotorType;
                ProcessUnitScale();
                m_wizardForm.UpdateParamUnitScale();
            }
        }

        public void UpdateUserVelocityUnits(string unit)
        {
            m_userVelocityUnits = unit;

            // The stored user label always updates. The shown label and the form change only while
            // the User display type is active; otherwise the new label is picked up when
            // ProcessUnitScale next runs with 0x3200.
            if (0x3200 == m_displayedUnitType)
            {
                m_velocityUnits = unit;
                m_wizardForm.UpdateParamUnit(ParamUnitType.VelocityUnit, unit);
            }
        }

        public void UpdateUserVelocityScale(string scale)
        {
            double newScale;

            try
            {
                // Text that does not convert, or a value of zero or less, is ignored silently and
                // leaves the previous scale in place.
                newScale = Convert.ToDouble(scale);
            }
            catch
            {
                return;
            }

            if (newScale <= 0)
            {
                return;
            }

            m_userVelScale = newScale;

            // Recomputes in every display type, but the form is notified only while User is
            // active, since the other types do not use the user scales.
            ProcessUnitScale();

            if (0x3200 == m_displayedUnitType)
            {
                m_wizardForm.UpdateParamUnitScale();
            }
        }
        
        public void UpdateUserPositionUnits(string unit)
        {
            m_userPositionUnits = unit;

            if (0x3200 == m_displayedUnitType)
            {
                m_positionUnits = unit;
                m_wizardForm.UpdateParamUnit(ParamUnitType.PositionUnit, unit);
            }
        }

        public void UpdateUserPosScale(string scale)
        {
            double newScale;

            try
            {
                newScale = Convert.ToDouble(scale);
            }
            catch
            {
                return;
            }

            if (newScale <= 0)
            {
                return;
            }

            m_userPosScale = newScale;

            ProcessUnitScale();

            if (0x3200 == m_displayedUnitType)
            {
                m_wizardForm.UpdateParamUnitScale();
            }
        }

        public void UpdateUserAccelUnits(string unit)
        {
            m_userAccelerationUnits = unit;

            if (0x3200 == m_displayedUnitType)
            {
                m_accelerationUnits = unit;
                m_wizardForm.UpdateParamUnit(ParamUnitType.AccelerationUnit, unit);
            }
        }

        public void UpdateUserAccelScale(string scale)
        {
            double newScale;

            try
            {
                newScale = Convert.ToDouble(scale);
            }
            catch
            {
                return;
            }

            if (newScale <= 0)
            {
                return;
            }

            m_userAclScale = newScale;

            ProcessUnitScale();

            if (0x3200 == m_displayedUnitType)
            {
                m_wizardForm.UpdateParamUnitScale();
            }
        }
        
        public void SetMotorType(int motorType)
        {
            // Unlike RefreshMotorType, this always recomputes and notifies the form, even when the
            // value is unchanged.
            m_motorType = motorType;
            ProcessUnitScale();
            m_wizardForm.UpdateParamUnitScale();
        }

        public void SetDisplayUnitType(int displayType)
        {
            // Stored as given; ProcessUnitScale changes the derived fields only for 0x3000, 0x3100
            // or 0x3200, so any other value keeps the previous set.
            m_displayedUnitType = displayType;
            ProcessUnitScale();
            m_wizardForm.UpdateParamUnitScale();
        }
    }
}
