/*
 * Uses the same bit layout as Status_PF4, but as a separate class in which bit 8 is named
 * AtReference instead of AtSpeed. Status_PF4ME derives from it and adds only its own int
 * conversions. Each class's conversion from int builds an instance of that exact class, so
 * assigning an int to a Status_PF4ME variable yields a Status_PF4ME.
 */
namespace ZenmeTro
{
    /// <summary>
    /// Not derived from Status_PF4, so converting between the two needs an explicit step through
    /// int, for example Status_PF4 a = (int)m.
    /// </summary>
    public class Status_PF4M : IStatus
    {
        /// <summary>
        /// Protected so that Status_PF4ME's conversion can read it directly.
        /// </summary>
        protected int m_nStatus;

        protected Status_PF4M()
        {
        }

        protected Status_PF4M(int nStatus)
        {
            m_nStatus = nStatus;
        }

        public static implicit operator int(Status_PF4M status)
        {
            return status.m_nStatus;
        }

        public static implicit operator Status_PF4M(int nStatus)
        {
            // Converting a null Status_PF4M to int throws, since the field is read without a
            // check.
            return new Status_PF4M(nStatus);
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

        public bool AtReference
        {
            get 
            { 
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

    public class Status_PF4ME : Status_PF4M
    {
        protected Status_PF4ME()
        {
        }

        protected Status_PF4ME(int nStatus) : base(nStatus)
        {
        }

        /// <summary>
        /// Reads the same inherited field as the base conversion to int.
        /// </summary>
        public static implicit operator int(Status_PF4ME status)
        {
            return status.m_nStatus;
        }

        /// <summary>
        /// Re-declared so that an int converts straight to the derived type; the inherited
        /// conversion builds only a Status_PF4M.
        /// </summary>
        public static implicit operator Status_PF4ME(int nStatus)
        {
            return new Status_PF4ME(nStatus);
        }

     }
}
