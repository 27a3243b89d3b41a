/*
 * Status_PF40P wraps a 16-bit status word and decodes one flag per bit from bit 0 to bit 15,
 * several bits carrying two names. The constructors are protected, so instances come from the
 * implicit int conversion. The field is private, so a subclass can reach the raw word only through
 * the int conversion.
 */
using System;

namespace ZenmeTro
{
	public class Status_PF40P : IStatus
	{
		private int m_nStatus;
		protected Status_PF40P()
		{ }

		protected Status_PF40P( Int32 nStatus )
		{
			m_nStatus = nStatus;
		}

		/// <summary>
		/// Converting a null reference to int throws, since the field is read without a check.
		/// </summary>
		public static implicit operator int( Status_PF40P status )
		{
			return ( status.m_nStatus );
		}

		public static implicit operator Status_PF40P( Int32 nStatus )
		{
			return ( new Status_PF40P( nStatus ) );
		}

		public bool Ready
		{
			get
			{
				return ( ( m_nStatus & 1 ) != 0 );
			}
		}

		public bool Running
		{
			get
			{
				// Running is an alias of Active (bit 1).
				return Active;
			}
		}

		public bool Active
		{
			get
			{
				return ( ( m_nStatus & 2 ) != 0 );
			}
		}

		public bool CommandedDir
		{
			get
			{
				return ( ( m_nStatus & 4 ) != 0 );
			}
		}

		public bool ActualDir
		{
			get
			{
				return ( ( m_nStatus & 8 ) != 0 );
			}
		}

		public bool Accelerating
		{
			get
			{
				return ( ( m_nStatus & 16 ) != 0 );
			}
		}

		public bool Decelerating
		{
			get
			{
				return ( ( m_nStatus & 32 ) != 0 );
			}
		}

		public bool ForwardTravel
		{
			get
			{
				return ( ( m_nStatus & 64 ) != 0 );
			}
		}

		public bool Faulted
		{
			get
			{
				// Example: a status of 0x83 (131) sets bits 0, 1 and 7, so Ready, Active, Running
				// and Faulted are true.
				return ( ( m_nStatus & 128 ) != 0 );
			}
		}

		public bool AtReference
		{
			get
			{
				return ( ( m_nStatus & 256 ) != 0 );
			}
		}

		public bool AtPosition
		{
			get
			{
				return ( ( m_nStatus & 512 ) != 0 );
			}
		}

		/// <summary>
		/// CommFreqCnt, AtHome, DriveHomed, SyncHold, SyncRamp, TraverseOn and TraverseDecel each
		/// return the flag defined just before them, covering bits 9 to 15.
		/// </summary>
		public bool CommFreqCnt
		{
			get
			{
				return AtPosition;
			}
		}

		public bool CommLogicCnt
		{
			get
			{
				return ( ( m_nStatus & 1024 ) != 0 );
			}
		}

		public bool AtHome
		{
			get
			{
				return CommLogicCnt;
			}
		}

		public bool PLock
		{
			get
			{
				return ( ( m_nStatus & 2048 ) != 0 );
			}
		}

		public bool DriveHomed
		{
			get
			{
				return PLock;
			}
		}

		public bool Dig_In_1
		{
			get
			{
				return ( ( m_nStatus & 4096 ) != 0 );
			}
		}

		public bool SyncHold
		{
			get
			{
				return Dig_In_1;
			}
		}

		public bool Dig_In_2
		{
			get
			{
				return ( ( m_nStatus & 8192 ) != 0 );
			}
		}

		public bool SyncRamp
		{
			get
			{
				return Dig_In_2;
			}
		}

		public bool Dig_In_3
		{
			get
			{
				return ( ( m_nStatus & 16384 ) != 0 );
			}
		}

		public bool TraverseOn
		{
			get
			{
				return Dig_In_3;
			}
		}

		public bool Dig_In_4
		{
			get
			{
				return ( ( m_nStatus & 32768 ) != 0 );
			}
		}

		public bool TraverseDecel
		{
			get
			{
				return Dig_In_4;
			}
		}

	}
}
