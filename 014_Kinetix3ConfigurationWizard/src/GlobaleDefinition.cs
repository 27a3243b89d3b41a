namespace Kinetix3_Configuration_Wizard
{
	/// <summary>
	/// This class contains constant values representing some of the global enumerated types
    /// that are used to describe Kinetix3 configuration objects.
	/// </summary>
	internal abstract class GlobaleDefinition
	{
        /// <summary>
        /// Summary description for MetricType.
        /// </summary>
        public const int m_metric = 12288;

        /// <summary>
        /// Summary description for EnglishType.
        /// </summary>
        public const int m_english = 12544;

        /// <summary>
        /// Summary description for UserUnitsType.
        /// </summary>
        public const int m_userUnits = 12800;

        /// <summary>
        /// Summary description for JogDisable
        /// </summary>
        public const int m_jogDisable = 0;

        /// <summary>
        /// Summary description for JogEnable
        /// </summary>
        public const int m_jogEnable = 1;

        /// <summary>
        /// Summary description for Jog
        /// </summary>
        public const int m_jog = 2;

        /// <summary>
        /// Summary description for ClearFaults
        /// </summary>
        public const int m_clearFaults = 3;

        /// <summary>
        /// Summary description for JogForward
        /// </summary>
        public const int m_jogForward = 2;

        /// <summary>
        /// Summary description for JogReverse
        /// </summary>
        public const int m_jogReverse = 6;

        /// <summary>
        /// Summary description for RotaryType
        /// </summary>
        public const int m_rotaryType = 0;

        /// <summary>
        /// Summary description for LinearType
        /// </summary>
        public const int m_linearType = 1;
    }
}
