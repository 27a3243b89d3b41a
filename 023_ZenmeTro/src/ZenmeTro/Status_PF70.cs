/*
 * Status_PF70 wraps a status word and decodes one flag per bit from 0 to 15, no two sharing a bit;
 * for example 0x0103 gives Ready, Running and AtSpeed. Its field is protected so that
 * Status_PF700, Status_PF700H and Status_PF_DC reuse every flag and only add their own int
 * conversions.
 */
using System;

namespace ZenmeTro
{
	public class Status_PF70 : IStatus
	{
		protected int m_nStatus;
		protected Status_PF70()
		{ }

		/// <summary>
		/// Protected constructors leave the implicit conversion below as the public way to build
		/// one.
		/// </summary>
		protected Status_PF70( Int32 nStatus )
		{
			m_nStatus = nStatus;
		}

		public static implicit operator int( Status_PF70 status )
		{
			return ( status.m_nStatus );
		}

		public static implicit operator Status_PF70( Int32 nStatus )
		{
			return ( new Status_PF70( nStatus ) );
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

		public bool Alarm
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
				return ( ( m_nStatus & 128 ) != 0 );
			}
		}

		public bool AtSpeed
		{
			get
			{
				return ( ( m_nStatus & 256 ) != 0 );
			}
		}

		/// <summary>
		/// Local_ID_0 to Local_ID_2 are bits 9 to 11 and SpeedRef_ID_0 to SpeedRef_ID_3 bits 12 to
		/// 15, each read on its own.
		/// </summary>
		public bool Local_ID_0
		{
			get
			{
				return ( ( m_nStatus & 512 ) != 0 );
			}
		}

		public bool Local_ID_1
		{
			get
			{
				return ( ( m_nStatus & 1024 ) != 0 );
			}
		}

		public bool Local_ID_2
		{
			get
			{
				return ( ( m_nStatus & 2048 ) != 0 );
			}
		}

		public bool SpeedRef_ID_0
		{
			get
			{
				return ( ( m_nStatus & 4096 ) != 0 );
			}
		}

		public bool SpeedRef_ID_1
		{
			get
			{
				return ( ( m_nStatus & 8192 ) != 0 );
			}
		}

		public bool SpeedRef_ID_2
		{
			get
			{
				return ( ( m_nStatus & 16384 ) != 0 );
			}
		}

		public bool SpeedRef_ID_3
		{
			get
			{
				return ( ( m_nStatus & 32768 ) != 0 );
			}
		}

	}
}
