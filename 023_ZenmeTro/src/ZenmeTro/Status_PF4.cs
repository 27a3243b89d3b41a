/*
 * Wraps a drive's logic status word and exposes each of its low 14 bits as a named flag. Implicit
 * conversions run both ways with int, so a raw value can be assigned directly. For example, after
 * Status_PF4 s = 0x0083, Ready, Running and Faulted are true and every other flag is false.
 */
namespace ZenmeTro 
{
    public class Status_PF4 : IStatus
    {
        /// <summary>
        /// Bits 14 and up are kept, but no property reads them.
        /// </summary>
        protected int m_nStatus;

        /// <summary>
        /// The constructors are protected, so code outside the class hierarchy gets instances only
        /// through the int conversion.
        /// </summary>
        protected Status_PF4()
        {
        }

        protected Status_PF4(int nStatus)
        {
            m_nStatus = nStatus;
        }

        /// <summary>
        /// Converting a null reference throws, since the field is read without a check.
        /// </summary>
        public static implicit operator int(Status_PF4 status)
        {
            return status.m_nStatus;
        }

        public static implicit operator Status_PF4(int nStatus)
        {
            return new Status_PF4(nStatus);
        }


        public bool Ready
        {
            get
            {
                return ((this.m_nStatus & 0x0001) != 0);
            }
        }

        public bool Running
        {
            get
            {
                return ((this.m_nStatus & 0x0002) != 0);
            }
        }

        public bool CommandedDir
        {
            get
            {
                return ((this.m_nStatus & 0x0004) != 0);
            }
        }

        public bool ActualDir
        {
            get
            {
                return ((this.m_nStatus & 0x0008) != 0);
            }
        }

        public bool Accelerating
        {
            get 
            { 
                return ((this.m_nStatus & 0x0010) != 0);
            }
        }

        public bool Decelerating
        {
            get 
            { 
                return ((this.m_nStatus & 0x0020) != 0);
            }
        }

        public bool Alarm
        {
            get 
            { 
                return ((this.m_nStatus & 0x0040) != 0);
            }
        }

        public bool Faulted
        {
            get 
            { 
                return ((this.m_nStatus & 0x0080) != 0);
            }
        }

        public bool AtSpeed
        {
            get 
            { 
                // Bit 8; Status_PF4M names the same bit AtReference.
                return ((this.m_nStatus & 0x0100) != 0);
            }
        }

        public bool CommReference
        {
            get 
            { 
                return ((this.m_nStatus & 0x0200) != 0);
            }
        }

        public bool CommControl
        {
            get 
            { 
                return ((this.m_nStatus & 0x0400) != 0);
            }
        }

        public bool ParametersLocked
        {
            get 
            { 
                return ((this.m_nStatus & 0x0800) != 0);
            }
        }

        public bool Dig_In_1_Sts
        {
            get 
            { 
                return ((this.m_nStatus & 0x1000) != 0);
            }
        }

        public bool Dig_In_2_Sts
        {
            get 
            { 
                return ((this.m_nStatus & 0x2000) != 0);
            }
        }
    }
}
