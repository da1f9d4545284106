using System;

namespace VelleRa.BLL.Reference
{
    /// <summary>
    /// Structure to collect all reference arrays of values for one indicator
    /// </summary>
    public struct GrowthReferenceData
    {
        /// <summary>
        /// Initializes the arrays to the speicified type and length
        /// </summary>
        /// <param name="gType">Graph type (percentile or classical)</param>
        /// <param name="length">Array length</param>
        public void Init(GraphDisplayType gType, int length)
        {
            // Always used
            M = new double[length];
            // M and XCoord are allocated for both display types; the other set is nulled so
            // callers can tell the type from which arrays are non-null.
            XCoord = new double[length];
            // specific to computation type
            if (gType == GraphDisplayType.Percentile)
            {
                P03 = new double[length];
                P15 = new double[length];
                P85 = new double[length];
                P97 = new double[length];

                // Nulled explicitly because Init can be called again on a struct that already held
                // arrays of the other type.
                SD3Neg = null;
                SD2Neg = null;
                SD1Neg = null;
                SD1 = null;
                SD2 = null;
                SD3 = null;
            }
            else
            {
                // Any type other than Percentile is treated as classical and gets the six SD
                // curves.
                SD3Neg = new double[length];
                SD2Neg = new double[length];
                SD1Neg = new double[length];
                SD1 = new double[length];
                SD2 = new double[length];
                SD3 = new double[length];
                
                P03 = null;
                P15 = null;
                P85 = null;
                P97 = null;
            }
        }
        /// <summary>
        /// Reference data for specified gender
        /// </summary>
        public double[] XCoord;
        /// <summary>
        /// 3 standard deviations under the median (classical display method)
        /// </summary>
        public double[] SD3Neg;
        /// <summary>
        /// 3rd percentile (percentile display method)
        /// </summary>
        public double[] P03;
        /// <summary>
        /// 2 standard deviations under the median (classical display method)
        /// </summary>
        public double[] SD2Neg;
        /// <summary>
        /// 15th percentile (percentile display method)
        /// </summary>
        public double[] P15;
        /// <summary>
        /// 1 standard deviations under the median (classical display method)
        /// </summary>
        public double[] SD1Neg;
        /// <summary>
        /// Median value (both display methods)
        /// </summary>
        public double[] M;
        /// <summary>
        /// 1 standard deviations over the median (classical display method)
        /// </summary>
        public double[] SD1;
        /// <summary>
        /// 85th percentile (percentile display method)
        /// </summary>
        public double[] P85;
        /// <summary>
        /// 2 standard deviations over the median (classical display method)
        /// </summary>
        public double[] SD2;
        /// <summary>
        /// 97th percentile (percentile display method)
        /// </summary>
        public double[] P97;
        /// <summary>
        /// 3 standard deviations over the median (classical display method)
        /// </summary>
        public double[] SD3;
    }
}
