/*
 * Class-only attribute that stores the ProtocolFlags passed to its constructor and hands them back
 * from Protocols.
 */
using System;

namespace ZenmeTro
{
	[AttributeUsage(AttributeTargets.Class)]
	public class SupportedProtocolsAttribute : System.Attribute
	{
		protected ProtocolFlags efProtocols;

		public SupportedProtocolsAttribute(ProtocolFlags efProtocols)
		{
			this.efProtocols = efProtocols;
		}

		public ProtocolFlags Protocols
		{
			get
			{
				return efProtocols;
			}
		}

	}
}
