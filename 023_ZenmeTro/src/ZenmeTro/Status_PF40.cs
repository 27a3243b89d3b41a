/*
 * Status_PF40 reads the status word held in Status_PF4's m_nStatus and adds Dig_In_3_Sts and
 * Dig_In_4_Sts, read from bits 14 (0x4000) and 15 (0x8000).
 */
using System;

namespace ZenmeTro
{
	public class Status_PF40 : Status_PF4
	{
		protected Status_PF40()
		{ }

		protected Status_PF40( Int32 nStatus )
			: base(nStatus)
		{ }

		public static implicit operator int( Status_PF40 status )
		{
			return ( status.m_nStatus );
		}

		/// <summary>
		/// Constructors are protected, so an int converts implicitly into a new wrapper.
		/// </summary>
		public static implicit operator Status_PF40( Int32 nStatus )
		{
			return ( new Status_PF40( nStatus ) );
		}

		
		public bool Dig_In_3_Sts
		{
			get
			{
				return ( 0 != ( m_nStatus & 0x4000 ) );
			}
		}

		public bool Dig_In_4_Sts
		{
			get
			{
				return ( 0 != ( m_nStatus & 0x8000 ) );
			}
		}
	}
}
