/*
 * Status_PF700S decodes its own status word independently of Status_PF70, with flags on bits 0 to
 * 14 and bit 15 left unread. Ready is derived rather than read: it needs both Enabled (bit 0) and
 * RunReady (bit 10). So 0x0401 gives Ready true, while 0x0001 alone gives Enabled but not Ready.
 * Alarm sits on bit 8 (256) rather than bit 6 as in Status_PF70; bit 6 here is Jogging.
 */
using System;

namespace ZenmeTro
{
	public class Status_PF700S : IStatus
	{
		/// <summary>
		/// Protected, unlike Status_PF40P's private field, so a subclass can read the raw word.
		/// </summary>
		protected int m_nStatus;
		protected Status_PF700S()
		{ }

		protected Status_PF700S( Int32 nStatus )
		{
			m_nStatus = nStatus;
		}

		public static implicit operator int( Status_PF700S status )
		{
			return ( status.m_nStatus );
		}

		public static implicit operator Status_PF700S( Int32 nStatus )
		{
			return ( new Status_PF700S( nStatus ) );
		}

		public bool Ready
		{
			get
			{
				return Enabled && RunReady;
			}
		}

		public bool Enabled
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

		public bool Jogging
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

		public bool Alarm
		{
			get
			{
				return ( ( m_nStatus & 256 ) != 0 );
			}
		}

		public bool FlashMode
		{
			get
			{
				return ( ( m_nStatus & 512 ) != 0 );
			}
		}

		public bool RunReady
		{
			get
			{
				return ( ( m_nStatus & 1024 ) != 0 );
			}
		}

		public bool AtLimit
		{
			get
			{
				return ( ( m_nStatus & 2048 ) != 0 );
			}
		}

		public bool TachLossSwitch
		{
			get
			{
				return ( ( m_nStatus & 4096 ) != 0 );
			}
		}

		public bool AtZeroSpeed
		{
			get
			{
				return ( ( m_nStatus & 8192 ) != 0 );
			}
		}

		public bool AtSetPointSpeed
		{
			get
			{
				return ( ( m_nStatus & 16384 ) != 0 );
			}
		}

	}
}
