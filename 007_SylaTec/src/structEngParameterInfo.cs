/*
 * Holds a parameter's engineering value, minimum, maximum and default, all as strings, plus a
 * nested version marker.
 */
namespace SylaTec
{
    using System;

    using SylaTec;

    public struct structEngParameterInfo
    {
        public string strEngValue;
        public string strEngMinValue;
        public string strEngMaxValue;
        public string strEngDefaultValue;

        public enum Version
        {
            ThisVersion = 1
        }
    }
}
