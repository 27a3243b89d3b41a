/*
 * Class-only attribute that records the ClientLevelFlags passed to its constructor and returns
 * that value unchanged from ClientLevels.
 */
using System;

namespace ZenmeTro
{
	[AttributeUsage(AttributeTargets.Class)]
	public class SupportedClientLevelsAttribute : System.Attribute
	{
		protected ClientLevelFlags efClientLevels;
		
		public SupportedClientLevelsAttribute(ClientLevelFlags efClientLevels)
		{
			this.efClientLevels = efClientLevels;
		}

		public ClientLevelFlags ClientLevels
		{
			get
			{
				return efClientLevels;
			}
		}

	}
}
