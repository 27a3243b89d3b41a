/*
 * Bit masks for a drive's logic command word, defined once as static properties and once as
 * instance properties with a trailing underscore, with equal values. Masks are combined with
 * bitwise OR; for example Start | Forward | Accel_1 is 0x0002 | 0x0010 | 0x0100 = 0x0112.
 */
namespace ZenmeTro
{
    public class Command_PF4 : ICommand
    {
        public static int Stop              { get { return 0x0001; } }
        public static int Start             { get { return 0x0002; } }
        public static int Jog               { get { return 0x0004; } }
        public static int ClearFault        { get { return 0x0008; } }
        public static int Forward           { get { return 0x0010; } }
        public static int Reverse           { get { return 0x0020; } }
        public static int Accel_1           { get { return 0x0100; } }
        public static int Accel_2           { get { return 0x0200; } }
        public static int Decel_1           { get { return 0x0400; } }
        public static int Decel_2           { get { return 0x0800; } }
        public static int SpdRef_ID_0       { get { return 0x1000; } }
        public static int SpdRef_ID_1       { get { return 0x2000; } }
        public static int SpdRef_ID_2       { get { return 0x4000; } }
        /// <summary>
        /// Bits 6, 7 and 15 have no mask here; None is the empty word.
        /// </summary>
        public static int None              { get { return 0x0000; } }

        /// <summary>
        /// Instance copies of the masks above, for code that holds a Command_PF4 object rather than
        /// the type.
        /// </summary>
        public int Stop_              { get { return 0x0001; } }
        public int Start_             { get { return 0x0002; } }
        public int Jog_               { get { return 0x0004; } }
        public int ClearFault_        { get { return 0x0008; } }
        public int Forward_           { get { return 0x0010; } }
        public int Reverse_           { get { return 0x0020; } }
        public int Accel_1_           { get { return 0x0100; } }
        public int Accel_2_           { get { return 0x0200; } }
        public int Decel_1_           { get { return 0x0400; } }
        public int Decel_2_           { get { return 0x0800; } }
        public int SpdRef_ID_0_       { get { return 0x1000; } }
        public int SpdRef_ID_1_       { get { return 0x2000; } }
        public int SpdRef_ID_2_       { get { return 0x4000; } }
        public int None_              { get { return 0x0000; } }
    }

    /// <summary>
    /// Adds nothing, so it shares every mask with its base.
    /// </summary>
    public class Command_PF4M : Command_PF4
    {
    }
}
