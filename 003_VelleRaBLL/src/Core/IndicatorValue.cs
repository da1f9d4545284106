namespace VelleRa.BLL.Core
{
    /// <summary>
    /// A structure containing an indicator value in standard percentile + Z-score formats
    /// </summary>
    /// <remarks>Indicators (percentile and Z-) are always kept as is by the application
    /// because of the extreme sensitivity of the Z-score and the precision required to preserve
    /// it across computations.</remarks>
    public struct IndicatorValue
    {
        /// <summary>
        /// Creates a new IndicatorValue with values initialized to Global.DECIMALNaN, not applicable.
        /// </summary>
        /// <param name="undefined">Set to true to create an undefined IndicatorValue</param>
        public IndicatorValue(bool undefined)
        {
            // Global.DECIMALNaN marks "not applicable" for both fields; the undefined argument is
            // not read, so the result is the same whatever is passed.
            P = Global.DECIMALNaN;
            Z = Global.DECIMALNaN;
        }
        /// <summary>
        /// Percentile
        /// </summary>
        public decimal P;
        /// <summary>
        /// Z-Score
        /// </summary>
        public decimal Z;
    }
}
