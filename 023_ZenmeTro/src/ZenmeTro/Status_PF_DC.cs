/*
 * Status_PF_DC reuses all Status_PF70 flags, defining only conversions between int and its own
 * type through the inherited field.
 */
using System;

namespace ZenmeTro
{
	public class Status_PF_DC : Status_PF70
	{
		protected Status_PF_DC()
		{ }

		protected Status_PF_DC( Int32 nStatus )
			: base(nStatus)
		{ }

		public static implicit operator int( Status_PF_DC status )
		{
			return ( status.m_nStatus );
		}

		public static implicit operator Status_PF_DC( Int32 nStatus )
		{
			return ( new Status_PF_DC( nStatus ) );
		}
	}
}
