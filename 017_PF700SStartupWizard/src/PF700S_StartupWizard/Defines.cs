namespace PF700S_StartupWizard
{
    /// <summary>
    /// Values the motor feedback page compares: the feedback selections of P222/P223 and the
    /// device type held in the low bits of P249.
    /// </summary>
    public class Defines
    {
        public enum MTFB_SOURCE { eEncoder0 = 0, eEncoder1 = 1, eEncoder2 = 2, eEncoder5 = 5 }

        public enum ENCODER_TYPE_MASK { FB_Device_Selection_Mask = 0x7 }

        public enum ENCODER_TYPE { eResolver = 1, eStegmanHiperface = 2, eStegmanHiperfaceLinear = 3, eHeidenhain = 4 }
    }
}
