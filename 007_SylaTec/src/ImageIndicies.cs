/*
 * Numbers the images for tree items in blocks of four per item kind, so each kind's base value is
 * a multiple of four and its variants sit at fixed offsets above it.
 */
namespace SylaTec
{
    public enum ImageIndicies
    {
        /// <summary>
        /// Sits below the lowest real index, 0, marking the absence of any image.
        /// </summary>
        None = -1,

        /// <summary>
        /// Within each block, RedX adds 1 and NotEquals adds 2 to the base, and both together add
        /// 3; for example Port_HIM is 8 and Port_HIM_NotEquals_RedX is 8 + 2 + 1 = 11.
        /// </summary>
        Node = 0,
        Node_RedX = 1,
        Node_NotEquals = 2,
        Node_NotEquals_RedX = 3,

        Port_Drive = 4,
        Port_Drive_RedX = 5,
        Port_Drive_NotEquals = 6,
        Port_Drive_NotEquals_RedX = 7,

        Port_HIM = 8,
        Port_HIM_RedX = 9,
        Port_HIM_NotEquals = 10,
        Port_HIM_NotEquals_RedX = 11,

        Port_Unconnected = 12,
        Port_Unconnected_RedX = 13,
        Port_Unconnected_NotEquals = 14,
        Port_Unconnected_NotEquals_RedX = 15,

        Port_Connected = 16,
        Port_Connected_RedX = 17,
        Port_Connected_NotEquals = 18,
        Port_Connected_NotEquals_RedX = 19,

        Diagram = 20,
        Diagram_RedX = 21,
        Diagram_NotEquals = 22,
        Diagram_NotEquals_RedX = 23,

        Parameter_LL = 24,
        Parameter_LL_RedX = 25,
        Parameter_LL_NotEquals = 26,
        Parameter_LL_NotEquals_RedX = 27,

        Parameter_File = 28,
        Parameter_File_RedX = 29,
        Parameter_File_NotEquals = 30,
        Parameter_File_NotEquals_RedX = 31,

        Parameter_Group = 32,
        Parameter_Group_RedX = 33,
        Parameter_Group_NotEquals = 34,
        Parameter_Group_NotEquals_RedX = 35,

        VirtParam_LL = 36,
        VirtParam_LL_RedX = 37,
        VirtParam_LL_NotEquals = 38,
        VirtParam_LL_NotEquals_RedX = 39,

        VirtParam_File = 40,
        VirtParam_File_RedX = 41,
        VirtParam_File_NotEquals = 42,
        VirtParam_File_NotEquals_RedX = 43,

        VirtParam_Group = 44,
        VirtParam_Group_RedX = 45,
        VirtParam_Group_NotEquals = 46,
        VirtParam_Group_NotEquals_RedX = 47,

        /// <summary>
        /// This is the last block, so the highest defined index is 51 and the real indices span 52
        /// values starting from 0.
        /// </summary>
        Diagnostic_LL = 48,
        Diagnostic_LL_RedX = 49,
        Diagnostic_LL_NotEquals = 50,
        Diagnostic_LL_NotEquals_RedX = 51,
    }
}
