using System;
using System.Runtime.InteropServices;
using ZenmeTro;

namespace AdcAuditorWizard
{
    /// <summary>A port's ADC settings: A, ADC enabled; B, the download fails when the port fails.</summary>
    [Flags]
    public enum AdcUsageSetting
    {
        A_AdcDisabled = 0,
        A_AdcEnabled = 1,
        B_AdcFailOnError = 2
    }

    public enum LogType
    {
        Success,
        Error,
        Edit
    }

    /// <summary>What may have made a write fail, each with its remedy on the write errors page.</summary>
    [Flags]
    public enum FailureCases
    {
        Success = 0,
        ChangeValue = 1,
        ChangeLimitParameter_Min = 2,
        ChangeLimitParameter_Max = 4,
        ChangeDriveRating = 8,
        UpdateFirmware = 0x10,
        UpdateDeviceDatabaseFiles = 0x20,
        UnlockSafetyCard = 0x40,
        SafetyCardToProgram = 0x80,
        DisableDeviceLogix = 0x100,
        UnknownWriteFailure = 0x200,
        DidYouRemember = 0x400,
        TechSupportWizard = 0x800
    }

    /// <summary>The bits of a 32-bit value read as an integer or as a float.</summary>
    [StructLayout(LayoutKind.Explicit)]
    public struct Int32Float
    {
        [FieldOffset(0)] public int Int32;
        [FieldOffset(0)] public float Float;
    }

    /// <summary>A control on the write errors page that fixes a refused write.</summary>
    public interface IAdcAuditorSolution
    {
        void Init(WriteFailureItem itemFailure);
    }

    /// <summary>A message the device refused; Parameter is the parameter it wrote, IsEdited set once a solution changed it.</summary>
    public class WriteFailureItem
    {
        public WriteFailureItem(DpiMsg message)
        {
            Message = message;
            Parameter = new ParameterID(message.PortNumber, message.Instance, false, message.VirtualPort);
        }

        public DpiMsg Message { get; private set; }
        public ParameterID Parameter { get; private set; }
        public bool IsEdited { get; set; }
    }
}
