/*
 * Declares a callback signature that takes one K3Parameter, and enums of numbered function codes
 * and text-box kinds.
 */
namespace Kinetix3_Configuration_Wizard
{
    public delegate void OperationHandler(K3Parameter K3Param);

    /// <summary>
    /// Numbers are fixed and skip 5 and 6, so raw integers do not map onto a contiguous range.
    /// </summary>
    public enum TATNumber
    {
        AutoTuning = 1,
        MoveToMarker = 2,
        AutoAdjustVelCmdOffset = 3,
        AutoAdjustCurCmdOffset = 4,
        AutoAdjustCurFedOffset = 7,
    }

    public enum K3TextBoxType
    {
        FloatType,
        StringType,
        RatioType,
    }

    /// <summary>
    /// Codes start at 9 rather than 0.
    /// </summary>
    public enum OtherFunctionNumber
    {
        ClearFaultHistory = 9,
        ResetAbsoluteEncoder = 10,
        Store2GroupGain = 11,
        ResettoFactorySettings = 12,
        TestRun = 13,
        UpgradeFirmware = 14,
        ErasesManufacturingInf = 15,
    }
}
