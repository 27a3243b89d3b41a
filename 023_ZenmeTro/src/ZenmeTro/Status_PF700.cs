/*
 * Status_PF700 keeps every Status_PF70 flag and adds its own int conversions, so an int converts
 * directly to this type.
 */
using System;

namespace ZenmeTro
{
	public class Status_PF700 : Status_PF70
	{
		protected Status_PF700()
		{ }

		protected Status_PF700( Int32 nStatus )
			: base(nStatus)
		{ }

		public static implicit operator int( Status_PF700 status )
		{
			return ( status.m_nStatus );
		}

		public static implicit operator Status_PF700( Int32 nStatus )
		{
			return ( new Status_PF700( nStatus ) );
		}

	}
}
