/*
 * Attribute recording the PlatformFlags given at construction, returned unchanged by Platforms.
 */
using System;

namespace ZenmeTro
{
	public class SupportedPlatformsAttribute : System.Attribute
	{
		protected PlatformFlags efPlatforms;

		public SupportedPlatformsAttribute(PlatformFlags efPlatforms)
		{
			this.efPlatforms = efPlatforms;
		}

		public PlatformFlags Platforms
		{
			get
			{
				return efPlatforms;
			}
		}
	}
}
