/*
 * Holds summary figures for a population of measurements: a count, an oedema count, a mean, a
 * standard deviation, and five values named SD3Neg through SD3, each paired with a low and a high
 * CI bound. Init resets a result before it is filled in.
 */
namespace VelleRa.BLL.Core
{
    public struct AnalysisResult
    {
        public decimal PopCount;
        public decimal PopOedemaCount;
        public decimal PopMean;
        public decimal PopSD;
        public decimal SD3Neg;
        public decimal SD3NegLowCI;
        public decimal SD3NegHighCI;
        public decimal SD2Neg;
        public decimal SD2NegLowCI;
        public decimal SD2NegHighCI;
        public decimal SD1;
        public decimal SD1LowCI;
        public decimal SD1HighCI;
        public decimal SD2;
        public decimal SD2LowCI;
        public decimal SD2HighCI;
        public decimal SD3;
        public decimal SD3LowCI;
        public decimal SD3HighCI;

        /// <summary>
        /// Sets the counts and values to 0 but sets every CI bound to Global.DECIMALNaN
        /// (decimal.MinValue), so a bound that was never computed can be told apart from a real
        /// bound of 0.
        /// </summary>
        public void Init()
        {
            PopCount = 0;
            PopMean = 0;
            PopSD = 0;
            SD3Neg = 0;
            SD3NegLowCI = Global.DECIMALNaN;
            SD3NegHighCI = Global.DECIMALNaN;
            SD2Neg = 0;
            SD2NegLowCI = Global.DECIMALNaN;
            SD2NegHighCI = Global.DECIMALNaN;
            SD1 = 0;
            SD1LowCI = Global.DECIMALNaN;
            SD1HighCI = Global.DECIMALNaN;
            SD2 = 0;
            SD2LowCI = Global.DECIMALNaN;
            SD2HighCI = Global.DECIMALNaN;
            SD3 = 0;
            SD3LowCI = Global.DECIMALNaN;
            SD3HighCI = Global.DECIMALNaN;
        }
    }
}
