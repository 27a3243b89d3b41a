/*
 * Status_PF700H reuses all Status_PF70 flags, defining only conversions between int and its own
 * type through the inherited field.
 */
using System;

namespace ZenmeTro
{
	public class Status_PF700H : Status_PF70
	{
		protected Status_PF700H()
		{ }

		protected Status_PF700H( Int32 nStatus )
			: base(nStatus)
		{ }

		public static implicit operator int( Status_PF700H status )
		{
			return ( status.m_nStatus );
		}

		public static implicit operator Status_PF700H( Int32 nStatus )
		{
			return ( new Status_PF700H( nStatus ) );
		}
	}
}
