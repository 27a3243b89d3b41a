namespace SylaTec
{
    /// <summary>
    /// Points from low to high; LowMid is a quarter of the way, HighMid three quarters. With low 0
    /// and high 100 these are 0, 25, 75, 100.
    /// </summary>
    public enum ZoomMargin
    {
        /// <summary>
        /// low
        /// </summary>
        Low,

        /// <summary>
        /// 1/4 between low and high
        /// </summary>
        LowMid,
        
        /// <summary>
        /// 3/4 between low and high
        /// </summary>
        HighMid,

       /// <summary>
       /// high
       /// </summary>
        High
    }

}
