/*
 * Enumerates whether a parameter is writable, which unit kind applies to it, and what a write
 * attempt returned.
 */
namespace Kinetix3_Configuration_Wizard
{
    public enum ParamAccessType
    {
        ReadOnly,
        Write
    }

    public enum ParamUnitType
    {
        NoUnit,
        FixUnit,
        PositionUnit,
        VelocityUnit,
        VelocityExtendUnit,
        AccelerationUnit
    }

    public enum ParamWriteResult
    {
        /// <summary>
        /// Success has the value zero, so an unassigned result defaults to Success.
        /// </summary>
        Success,
        Failure,
        ErrorIntFormat,
        ErrorDecimalFormat,
        ErrorStringFormat,
        ErrorRatioFormat,
        ErrorFloatStrFormat,
        MoreThanMax,
        LessThanMin,
    }
}
