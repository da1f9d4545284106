/*
 * Computes child anthropometric z-scores and percentiles from age, sex and measurements, using
 * either MELVADEX reference tables or NCHS piecewise polynomials as chosen by an AnthroMode
 * argument. GetAnthroResult rounds the inputs, adjusts length or height for measuring position,
 * calls one private Compute method per indicator and stores rounded values in an
 * AnthropometricResult. MELVADEX lookups read L, M and S rows through the DAL on each call, or
 * from a static Hashtable cache after InitReferenceTablesCache has run, and CalculateZandP turns
 * them into results. GetReferenceDataArrays builds chart curves from the same sources, and
 * GetFlagUsingDefault classifies out-of-bound z-scores.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using NCHS = VelleRa.BLL.Reference;

namespace VelleRa.BLL.Core
{
    /// <summary>
    /// Anthropometric Computation
    /// </summary>
    public static class AnthroComputation
    {
        public static AnthroMode IACurrentStandards = AnthroMode.MELVADEX;
        public static AnthroMode NSCurrentStandards = AnthroMode.MELVADEX;

        /// <summary>Minimum age for a standing height (731 days)</summary>
        public const int HEIGHT_MINDAYS = 731;
        /// <summary>
        /// Height (cm) under which a record of unknown age is taken as a recumbent length. The
        /// NCHS switch between length and height uses
        /// NCHSLENGTH_LIMIT.
        /// </summary>
        public const int LENGTH_LIMIT = 87;
        /// <summary>
        /// Besides the NCHS length/height switch, 85 is the breakpoint between the first two girls'
        /// NCHS weight-for-height bands in GetNCHSRefData. GetReferenceDataArrays also uses
        /// Weight4Length references up to and including 85 cm and Weight4Height references above
        /// it.
        /// </summary>
        public const int NCHSLENGTH_LIMIT = 85;
        /// <summary>Minimum age supplied (0 day)</summary>
        public const int MINDAYS = 0;
        /// <summary>Maximum age supplied (1856 days)</summary>
        public const int MAXDAYS = 1856;
        /// <summary>Minimum length supplied (45 cm)</summary>
        public const int MINLENGTH = 45;
        /// <summary>Maximum length supplied (110 cm)</summary>
        public const int MAXLENGTH = 110;
        /// <summary>Minimum height supplied (65 cm)</summary>
        public const int MINHEIGHT = 65;
        /// <summary>Maximum height supplied (120 cm)</summary>
        public const int MAXHEIGHT = 120;

        /// <summary>
        /// These values set the NCHS chart range for weight-for-length/height. The maximum values
        /// also close the last boys' and girls' weight-for-height bands in GetNCHSRefData, so an x
        /// above 145 cm for boys or 137 cm for girls gets no NCHS values.
        /// </summary>
        public const int NCHSMINLENGTHORHEIGHT_MALE = 49;
        public const int NCHSMINLENGTHORHEIGHT_FEMALE = 49;
        public const int NCHSMAXLENGTHORHEIGHT_MALE = 145;
        public const int NCHSMAXLENGTHORHEIGHT_FEMALE = 137;
        /// <summary> 0.9kg </summary>
        public static readonly decimal INPUT_MINWEIGHT = 0.9M;
        /// <summary> 58kg </summary>
        public static readonly decimal INPUT_MAXWEIGHT = 58m;
        /// <summary> 38cm </summary>
        public static readonly decimal INPUT_MINLENGTHORHEIGHT = 38m;
        /// <summary> 150cm </summary>
        public static readonly decimal INPUT_MAXLENGTHORHEIGHT = 150m;
        public static readonly decimal INPUT_MAXWEIGHTINGFACTOR = decimal.MaxValue;
        /// <summary> 25cm </summary>
        public static readonly decimal INPUT_MINHC = 25m;
        /// <summary> 64cm </summary>
        public static readonly decimal INPUT_MAXHC = 64m;
        /// <summary> 6cm </summary>
        public static readonly decimal INPUT_MINMUAC = 6m;
        /// <summary> 35cm </summary>
        public static readonly decimal INPUT_MAXMUAC = 35m;
        /// <summary> 1.8cm </summary>
        public static readonly decimal INPUT_MINTSF = 1.8M;
        /// <summary> 40cm </summary>
        public static readonly decimal INPUT_MAXTSF = 40m;
        /// <summary> 1.8cm </summary>
        public static readonly decimal INPUT_MINSSF = 1.8M;
        /// <summary> 40cm </summary>
        public static readonly decimal INPUT_MAXSSF = 40m;
        /// <summary> -5 or 6 for NCHS wtage </summary>
        public static readonly decimal[] MINZSCOREBOUNDS = new decimal[] { -5, -6, -6, -5, -5, -5, -5, -5 };
        public static readonly decimal[] MINZSCOREBOUNDS_NCHS = new decimal[] { -4, -6, -6, -5, -5, -5, -5, -5 };
        /// <summary>
        /// This array is paired index by index with MINZSCOREBOUNDS and read with (int)Indicator,
        /// so both arrays must keep the Indicator enum's order and length. A z-score exactly equal
        /// to a bound is not flagged, because both tests are strict.
        /// </summary>
        public static readonly decimal[] MAXZSCOREBOUNDS = new decimal[] { 5, 5, 6, 5, 5, 5, 5, 5 };
        public static readonly decimal[] MAXZSCOREBOUNDS_NCHS = new decimal[] { 6, 6, 6, 5, 5, 5, 5, 5 };

        /// <summary>
        /// GetAnthroResult rounds every measurement with this precision and every z-score with
        /// DEFAULTPRECISION_ZSCORE, both to 2 decimals. For example, 12.345 kg becomes 12.35 kg.
        /// </summary>
        public const int DEFAULTPRECISION_MEASURE = 2;
        public const int DEFAULTPRECISION_ZSCORE = 2;
        public const int DEFAULTPRECISION_PERCENTILE = 1;
        public const int DEFAULTPRECISION_BMI = 1;

        /// <summary>
        /// Maps each GraphIndicator to a Hashtable of ReferenceData keyed by GetHashKey(sex, x).
        /// Only InitReferenceTablesCache fills it, and lookups read it only while
        /// _useReferenceTablesCache is true.
        /// </summary>
        private static Dictionary<GraphIndicator, Hashtable> _referenceTablesCache;
        /// <summary>
        /// While this is false, each lookup queries the DAL. InitReferenceTablesCache sets it to
        /// true, and nothing here sets it back.
        /// </summary>
        private static bool _useReferenceTablesCache = false;

        /// <summary>
        /// Holds one reference row. X is the age in days or the length/height in cm, Y is the
        /// child's measurement set by the caller, and L, M and S are the parameters CalculateZandP
        /// uses.
        /// </summary>
        private struct ReferenceData
        {
            public decimal X, Y;
            public decimal L;
            public decimal M;
            public decimal S;

            /// <summary>
            /// Marks a row that has no reference data. A Y and M of -1 make CalculateZandP return
            /// an unknown value, and M stays -1 even after a caller overwrites Y. X is kept.
            /// Because this is a struct, the caller receives a copy of the modified instance.
            /// </summary>
            public ReferenceData SetExtreme()
            {
                Y = -1;
                L = -1;
                M = -1;
                S = -1;
                return this;
            }
        }

        #region General methods
        /// <summary>
        /// Basic function that allow the computation of (Weight4Age, LHeight4Age, Weight4LHeight, and BMI4Age)
        /// </summary>
        /// <param name="ageInDays">Age in days as a decimal value, null if unknown</param>
        /// <param name="sex">Gender</param>
        /// <param name="weight">Weight in kg as a decimal value, null if not available</param>
        /// <param name="height">Length/height in cm as a decimal value, null if not measured</param>
        /// <param name="isRecumbent">Whether the length/height has been measured in recumbent position (or standing up)</param>
        /// <param name="hasOedema">Whether the child has bilateral oedema or not</param>
        /// <param name="hc">Head circumference in cm as a decimal value, null if not measured</param>
        /// <param name="muac">Mid-upper arm circumference in cm as a decimal value, null if not measured</param>
        /// <param name="tsf">Triceps skinfold in cm as a decimal value, null if not measured</param>
        /// <param name="ssf">Subscapular skinfold in cm as a decimal value, null if not measured</param>
        /// <returns>An anthropometricResult object that contains anthropometric indicator values and zScores</returns>
        public static AnthropometricResult GetAnthroResult(decimal? ageInDays, Gender sex, decimal? weight, decimal? height, bool isRecumbent,
            bool hasOedema, decimal? hc, decimal? muac, decimal? tsf, decimal? ssf, AnthroMode currentStandards)
        {
            // Set only when the age is known. For an unknown age it stays false, so
            // weight-for-length/height is still computed.
            bool isExtreme = false;
            // Rounding happens first, so every later use sees 2 decimals. For example, 85.456 cm
            // becomes 85.46 cm before any adjustment or lookup.
            if (height != null)
                height = Round(height.Value, DEFAULTPRECISION_MEASURE);
            //create anthropometric result
            AnthropometricResult currentAnthroResult = new AnthropometricResult();
            //set gender
            currentAnthroResult.Sex = sex;
            //nothing can be computed without gender, or without both age and length/height
            if (sex == Gender.Undefined || (ageInDays == null && height == null))
            {
                //set every intermediate array as unknown
                currentAnthroResult.SetAgeUnknown();
                // Both the age-based and the length-based parts are marked unknown. Weight and the
                // other measurements are not stored on this path.
                currentAnthroResult.SetLengthOrHeightUnknown();
                return currentAnthroResult;
            }
            //set weight
            if (weight != null)
                currentAnthroResult.Weight = Round((decimal)weight, DEFAULTPRECISION_MEASURE);
            else
                currentAnthroResult.Weight = -1;
            //set length/height
            currentAnthroResult.LengthOrHeightAdjusted = -1;

            // This is a default. When a height is given it is overwritten: by age when the age is
            // known, and by position or the 85 cm limit when it is not. Weight and
            // LengthOrHeightAdjusted were just set to -1 if absent, and the Compute methods treat
            // -1 as missing.
            currentAnthroResult.IsLength = isRecumbent;

            //time to compute something
            if (ageInDays != null)
            {
                //set AgeInDays
                currentAnthroResult.AgeInDays = (decimal)ageInDays;

                // Ages above MAXDAYS (1856 days) still go through the age-based calls, which
                // return unknown values. Such ages also suppress weight-for-length/height further
                // down.
                isExtreme = ageInDays > MAXDAYS;

                if (height != null)
                {
                    if (currentStandards == AnthroMode.MELVADEX)
                    {
                        bool isLength;
                        // The age is rounded to whole days before choosing length or height, so
                        // 730.4 rounds to 730 and counts as length, while 730.5 rounds to 731 and
                        // counts as height. A standing 80 cm at 400 days becomes 80.7 cm, and a
                        // recumbent 90 cm at 800 days becomes 89.3 cm.
                        currentAnthroResult.LengthOrHeightAdjusted = GetAdjustedLengthOrHeight(Round(currentAnthroResult.AgeInDays, 0), (decimal)height, isRecumbent, out isLength);
                        // IsLength now follows the age rather than the measuring position, and
                        // weight-for-length/height later picks its table from this value.
                        currentAnthroResult.IsLength = isLength;
                    }
                    else // NCHS: no adjustment is needed
                    {
                        // Under NCHS the measured value is used as is, and only the label follows
                        // age: a rounded age below 731 days counts as length.
                        currentAnthroResult.LengthOrHeightAdjusted = (decimal)height;
                        currentAnthroResult.IsLength = Round(currentAnthroResult.AgeInDays, 0) < HEIGHT_MINDAYS;
                    }
                }

                //Perform the calculation for weight4Age
                IndicatorValue indValue = ComputeWeight4Age(currentAnthroResult.AgeInDays, currentAnthroResult.Weight, currentAnthroResult.Sex, hasOedema, currentStandards);
                // Percentiles are rounded to one decimal and z-scores to DEFAULTPRECISION_ZSCORE.
                // Round leaves -1 and Global.DECIMALNaN unchanged, so unknown values pass through.
                currentAnthroResult.PW4A = Round(indValue.P, 1);
                currentAnthroResult.ZW4A = Round(indValue.Z, DEFAULTPRECISION_ZSCORE);

                //Perform the calcul for LengthOrHeight4Age
                indValue = ComputeLengthOrHeight4Age(currentAnthroResult.AgeInDays, currentAnthroResult.LengthOrHeightAdjusted, currentAnthroResult.Sex, currentStandards);
                // LengthOrHeightAdjusted is still -1 when no height was given. Under both
                // standards the called method treats that as no measurement.
                currentAnthroResult.ZLH4A = Round(indValue.Z, DEFAULTPRECISION_ZSCORE);
                currentAnthroResult.PLH4A = Round(indValue.P, 1);
                //Perform calcul for BMI4Age
                indValue = ComputeBMI4Age(currentAnthroResult.AgeInDays, currentAnthroResult.Weight, currentAnthroResult.LengthOrHeightAdjusted, currentAnthroResult.Sex, isRecumbent, hasOedema, currentStandards);
                // BMI is built from the adjusted length/height, not from the raw measurement.
                currentAnthroResult.ZBMI4A = Round(indValue.Z, DEFAULTPRECISION_ZSCORE);
                currentAnthroResult.PBMI4A = Round(indValue.P, 1);
                //Perform the measurment indicators
                //hc
                if (hc != null)
                {
                    // The stored head circumference is the rounded value, and the z-score is
                    // computed from that same rounded value.
                    currentAnthroResult.HC = Round((decimal)hc, DEFAULTPRECISION_MEASURE);
                    indValue = ComputeHC4Age(currentAnthroResult.AgeInDays, currentAnthroResult.HC, currentAnthroResult.Sex, currentStandards);
                    currentAnthroResult.ZHC4A = Round(indValue.Z, DEFAULTPRECISION_ZSCORE);
                    currentAnthroResult.PHC4A = Round(indValue.P, 1);
                }
                else
                {
                    // When the measurement is absent, -1 marks it and Global.DECIMALNaN marks both
                    // its z-score and its percentile. MUAC, TSF and SSF follow the same pattern
                    // below.
                    currentAnthroResult.HC = -1;
                    currentAnthroResult.ZHC4A = Global.DECIMALNaN;
                    currentAnthroResult.PHC4A = Global.DECIMALNaN;
                }
                //muac
                if (muac != null)
                {
                    currentAnthroResult.MUAC = Round((decimal)muac, DEFAULTPRECISION_MEASURE);
                    indValue = ComputeMUAC4Age(currentAnthroResult.AgeInDays, currentAnthroResult.MUAC, currentAnthroResult.Sex, currentStandards);
                    currentAnthroResult.ZMUAC4A = Round(indValue.Z, DEFAULTPRECISION_ZSCORE);
                    currentAnthroResult.PMUAC4A = Round(indValue.P, 1);
                }
                else
                {
                    currentAnthroResult.MUAC = -1;
                    currentAnthroResult.ZMUAC4A = Global.DECIMALNaN;
                    currentAnthroResult.PMUAC4A = Global.DECIMALNaN;
                }
                //tsf
                if (tsf != null)
                {
                    currentAnthroResult.TSF = Round((decimal)tsf, DEFAULTPRECISION_MEASURE);
                    indValue = ComputeTSF4Age(currentAnthroResult.AgeInDays, currentAnthroResult.TSF, currentAnthroResult.Sex, currentStandards);
                    currentAnthroResult.ZTSF4A = Round(indValue.Z, DEFAULTPRECISION_ZSCORE);
                    currentAnthroResult.PTSF4A = Round(indValue.P, 1);
                }
                else
                {
                    currentAnthroResult.TSF = -1;
                    currentAnthroResult.ZTSF4A = Global.DECIMALNaN;
                    currentAnthroResult.PTSF4A = Global.DECIMALNaN;
                }
                //ssf
                if (ssf != null)
                {
                    currentAnthroResult.SSF = Round((decimal)ssf, DEFAULTPRECISION_MEASURE);
                    indValue = ComputeSSF4Age(currentAnthroResult.AgeInDays, currentAnthroResult.SSF, currentAnthroResult.Sex, currentStandards);
                    currentAnthroResult.ZSSF4A = Round(indValue.Z, DEFAULTPRECISION_ZSCORE);
                    currentAnthroResult.PSSF4A = Round(indValue.P, 1);
                }
                else
                {
                    currentAnthroResult.SSF = -1;
                    currentAnthroResult.ZSSF4A = Global.DECIMALNaN;
                    currentAnthroResult.PSSF4A = Global.DECIMALNaN;
                }
            }
            else//age is unknown
            {
                // With no age, only weight-for-length/height can be computed.
                // LengthOrHeightAdjusted stays -1 here, and the block below relies on that to
                // detect this path.
                currentAnthroResult.SetAgeUnknown();
                //set length/height(only if age is unknown)
                if (height != null)
                {
                    // MELVADEX keeps the stated position, while NCHS decides by size alone. Under
                    // NCHS, 84.9 cm counts as length and 85 cm counts as height.
                    if (currentStandards == AnthroMode.MELVADEX)
                        currentAnthroResult.IsLength = isRecumbent;
                    else
                        currentAnthroResult.IsLength = (height < NCHSLENGTH_LIMIT && height != null);
                }
            }

            //the length/height does not depend on the age so it will always be calculated
            if (height != null && !isExtreme)
            {
                // This runs for an unknown age, or for a known age up to MAXDAYS. The rounded raw
                // height is stored as LengthOrHeight, while the adjusted value feeds the z-score.
                currentAnthroResult.LengthOrHeight = (decimal)height;

                // Here -1 can only mean the age was unknown, because with a known age and a height
                // the adjustment above always ran.
                if (currentAnthroResult.LengthOrHeightAdjusted == -1)
                {
                    if (currentStandards == AnthroMode.MELVADEX)
                    {
                        // The substitute age matches IsLength, which equals isRecumbent on this
                        // path, so no correction applies. Recumbent uses 730 days and standing
                        // uses 731, and both return the height unchanged; for example, 78.3 cm
                        // standing stays 78.3 cm.
                        currentAnthroResult.LengthOrHeight = GetAdjustedLengthOrHeight(currentAnthroResult.IsLength ? 730 : HEIGHT_MINDAYS, (decimal)height, isRecumbent);
                        currentAnthroResult.LengthOrHeightAdjusted = currentAnthroResult.LengthOrHeight;
                    }
                    else
                    {
                        // Under NCHS both fields take the rounded raw height.
                        currentAnthroResult.LengthOrHeight = (decimal)height;
                        currentAnthroResult.LengthOrHeightAdjusted = (decimal)height;
                    }
                }
                // Weight-for-length/height uses IsLength as set above. Under MELVADEX with a known age,
                // that comes from age and may differ from the measuring position.
                IndicatorValue indValue = ComputeWeight4LengthOrHeight(currentAnthroResult.Weight, currentAnthroResult.LengthOrHeightAdjusted, currentAnthroResult.Sex, currentAnthroResult.IsLength, hasOedema, currentStandards);
                currentAnthroResult.ZW4LH = Round(indValue.Z, DEFAULTPRECISION_ZSCORE);
                currentAnthroResult.PW4LH = Round(indValue.P, 1);
            }
            else//length/height is unknown
            {
                // This branch covers a missing height, and also ages above MAXDAYS even when a
                // height was given.
                currentAnthroResult.SetLengthOrHeightUnknown();
            }

            return currentAnthroResult;
        }

        /// <summary>
        /// Basic function that allow the computation of (Weight4Age, LHeight4Age, Weight4LHeight, and BMI4Age)
        /// </summary>
        /// <param name="dateOfBirth">Date of birth as a DateTime object, null if unknown</param>
        /// <param name="dateOfVisit">Date of visit as a DateTime object, null if unknown</param>
        /// <param name="sex">Gender</param>
        /// <param name="weight">Weight in kg as a decimal value, null if not available</param>
        /// <param name="height">Length/height in cm as a decimal value, null if not measured</param>
        /// <param name="isRecumbent">whether the length/hei</param>
        /// <param name="hasOedema">Whether the child has bilateral oedema or not</param>
        /// <param name="hc">Head circumference in cm as a decimal value, null if not measured</param>
        /// <param name="muac">Mid-upper arm circumference in cm as a decimal value, null if not measured</param>
        /// <param name="tsf">Triceps skinfold in cm as a decimal value, null if not measured</param>
        /// <param name="ssf">Subscapular skinfold in cm as a decimal value, null if not measured</param>
        /// <returns>An anthropometricResult object that contains anthropometric indicator values and zScores</returns>
        public static AnthropometricResult GetAnthroResult(DateTime? dateOfBirth, DateTime? dateOfVisit, Gender sex, decimal? weight, decimal? height, bool isRecumbent,
            bool hasOedema, decimal? hc, decimal? muac, decimal? tsf, decimal? ssf, AnthroMode currentStandards)
        {
            // An age is computed only when both dates are present; otherwise the age-unknown path
            // runs. GetAgeInDays throws ArithmeticException when the visit precedes the birth, and
            // that exception reaches this method's caller.
            return GetAnthroResult((dateOfBirth != null && dateOfVisit != null) ? (decimal?)GetAgeInDays((DateTime)dateOfBirth, (DateTime)dateOfVisit) : (decimal?)null,
                sex, weight, height, isRecumbent, hasOedema, hc, muac, tsf, ssf, currentStandards);
        }

        /// <summary>
        /// Builds the curve arrays for charting one indicator. These are either z-score lines (−3
        /// to +3 SD plus the median) or percentile lines (3rd, 15th, median, 85th, 97th). MELVADEX
        /// reads prepared curve rows from the DAL, while NCHS generates the curves point by point
        /// from GetNCHSRefData.
        /// </summary>
        public static NCHS.GrowthReferenceData GetReferenceDataArrays(GraphIndicator ind, GraphDisplayType dispType, Gender sex, AnthroMode currentStandards)
        {
            NCHS.GrowthReferenceData referenceData = new NCHS.GrowthReferenceData();

            //compute scale coeeficient
            decimal scaleCoef = DAYSINMONTH;
            // Age-based x values are divided by DAYSINMONTH so they come out in months; for
            // example, 365.25 days becomes 12. Weight-for-length/height x values stay in cm.
            if (ind == GraphIndicator.Weight4Height || ind == GraphIndicator.Weight4Length)
                scaleCoef = 1;

            if (currentStandards == AnthroMode.MELVADEX)
            {

                // The boolean arguments select boys and z-score curves. Any other display type
                // gets the percentile columns.
                System.Data.DataTable curveData = DAL.Reference.AnthroReferenceData.GetIndicatorRefDataCurves(sex == Gender.Boy, (dispType == GraphDisplayType.zScore), (int)ind);

                int counter;
                if (curveData.Rows.Count > 0)
                {
                    // Init sizes the arrays to the row count, and rows are copied in the order the
                    // DataTable returns them.
                    referenceData.Init(dispType, curveData.Rows.Count);
                    counter = 0;
                    if (dispType == GraphDisplayType.zScore)
                    {
                        foreach (System.Data.DataRow r in curveData.Rows)
                        {
                            referenceData.XCoord[counter] = Convert.ToDouble(r["XCoord"]) / (double)scaleCoef;
                            referenceData.SD3Neg[counter] = Convert.ToDouble(r["SD3Neg"]);
                            referenceData.SD2Neg[counter] = Convert.ToDouble(r["SD2Neg"]);
                            referenceData.SD1Neg[counter] = Convert.ToDouble(r["SD1Neg"]);
                            referenceData.M[counter] = Convert.ToDouble(r["M"]);
                            referenceData.SD1[counter] = Convert.ToDouble(r["SD1"]);
                            referenceData.SD2[counter] = Convert.ToDouble(r["SD2"]);
                            referenceData.SD3[counter] = Convert.ToDouble(r["SD3"]);
                            counter++;
                        }
                    }
                    else
                    {
                        foreach (System.Data.DataRow r in curveData.Rows)
                        {
                            referenceData.XCoord[counter] = Convert.ToDouble(r["XCoord"]) / (double)scaleCoef;
                            referenceData.P03[counter] = Convert.ToDouble(r["P03"]);
                            referenceData.P15[counter] = Convert.ToDouble(r["P15"]);
                            referenceData.M[counter] = Convert.ToDouble(r["M"]);
                            referenceData.P85[counter] = Convert.ToDouble(r["P85"]);
                            referenceData.P97[counter] = Convert.ToDouble(r["P97"]);
                            counter++;
                        }
                    }
                }
                else
                {
                    // An empty query result is treated as an error rather than drawn as an empty
                    // chart.
                    throw new ArgumentException("No reference Data can be found, please check the arguments or database.");
                }
            }
            else // NCHS
            {
                float xStep = 0;
                int xmin = 0;
                int xmax = 0;
                // Only weight-for-length/height, weight-for-age and length/height-for-age have
                // NCHS curves here. Any other indicator throws NotSupportedException.
                switch (ind)
                {
                    case GraphIndicator.Weight4Height:
                    case GraphIndicator.Weight4Length:
                        // Weight-for-length/height is sampled every 0.2 cm, from 49 cm up to the
                        // sex-specific maximum.
                        xStep = 0.2f;
                        if (sex == Gender.Girl)
                        {
                            xmin = NCHSMINLENGTHORHEIGHT_FEMALE;
                            xmax = NCHSMAXLENGTHORHEIGHT_FEMALE;
                        }
                        else
                        {
                            xmin = NCHSMINLENGTHORHEIGHT_MALE;
                            xmax = NCHSMAXLENGTHORHEIGHT_MALE;
                        }
                        break;

                    case GraphIndicator.Weight4Age:
                    case GraphIndicator.LengthOrHeight4Age:
                        xmin = 0;
                        // Age is sampled once per day from day 0 to day 1826.
                        xmax = 1826;
                        xStep = 1;
                        break;
                    default:
                        throw new NotSupportedException("This indicator is not supported for NCHS graphs" + ind);
                }

                // The point count is (xmax − xmin) / xStep truncated to int. Both loops stop on
                // this count rather than on c, so the arrays are filled exactly to their size.
                referenceData.Init(dispType, (int)((xmax - xmin) / xStep));

                int cnt = 0;
                NCHS.NCHSRefData refData = new VelleRa.BLL.Reference.NCHSRefData();
                if (dispType == GraphDisplayType.zScore)
                {
                    // c is in cm or in days. For age indicators, GetNCHSRefData converts days to
                    // months itself.
                    for (float c = xmin; cnt < (int)((xmax - xmin) / xStep); c += xStep)
                    {
                        if (ind == GraphIndicator.Weight4Length || ind == GraphIndicator.Weight4Height)
                        {
                            // At 85 cm and below the Weight4Length polynomials are used, and above
                            // it the Weight4Height ones. This joins them into one curve, whichever
                            // of the two indicators was requested.
                            if (c / (double)scaleCoef <= NCHSLENGTH_LIMIT)
                                refData = GetNCHSRefData(sex, (decimal)c, GraphIndicator.Weight4Length);
                            else
                                refData = GetNCHSRefData(sex, (decimal)c, GraphIndicator.Weight4Height);
                        }
                        else
                            refData = GetNCHSRefData(sex, (decimal)c, ind);


                        // The lower half uses the P50–P03 gap divided by 1.88 as one SD step. With
                        // P03 = 8, P50 = 10 and P97 = 13, the lower step is 1.0638, so SD2Neg = 10
                        // − 2.1277 = 7.872.
                        double scaleS = ((double)refData.P50 - (double)refData.P03) / 1.88;

                        referenceData.XCoord[cnt] = (double)c / (double)scaleCoef;
                        referenceData.SD3Neg[cnt] = -3 * scaleS + (double)refData.P50;
                        referenceData.SD2Neg[cnt] = -2 * scaleS + (double)refData.P50;
                        referenceData.SD1Neg[cnt] = -1 * scaleS + (double)refData.P50;
                        referenceData.M[cnt] = (double)refData.P50;

                        // The upper half uses the P97–P50 gap instead, so the curves can be
                        // asymmetric. In the same example the upper step is 1.5957, so SD2 =
                        // 13.191.
                        scaleS = ((double)refData.P97 - (double)refData.P50) / 1.88;

                        referenceData.SD1[cnt] = 1 * scaleS + (double)refData.P50;
                        referenceData.SD2[cnt] = 2 * scaleS + (double)refData.P50;
                        referenceData.SD3[cnt] = 3 * scaleS + (double)refData.P50;

                        cnt += 1;
                    }
                }
                else
                {
                    for (float c = xmin; cnt < (int)((xmax - xmin) / xStep); c += xStep)
                    {
                        if (ind == GraphIndicator.Weight4Length || ind == GraphIndicator.Weight4Height)
                        {
                            if (c / (double)scaleCoef <= NCHSLENGTH_LIMIT)
                                refData = GetNCHSRefData(sex, (decimal)c, GraphIndicator.Weight4Length);
                            else
                                refData = GetNCHSRefData(sex, (decimal)c, GraphIndicator.Weight4Height);
                        }
                        else
                            refData = GetNCHSRefData(sex, (decimal)c, ind);


                        double scaleS = ((double)refData.P50 - (double)refData.P03) / 1.88;

                        referenceData.XCoord[cnt] = (double)c / (double)scaleCoef;
                        referenceData.P03[cnt] = (double)refData.P03;
                        // P03 and P97 come straight from the polynomials. P15 and P85 lie one
                        // lower step below and one upper step above the median, giving 8.936 and
                        // 11.596 when P03 = 8, P50 = 10 and P97 = 13.
                        referenceData.P15[cnt] = -scaleS + (double)refData.P50;
                        referenceData.M[cnt] = (double)refData.P50;

                        scaleS = ((double)refData.P97 - (double)refData.P50) / 1.88;

                        referenceData.P85[cnt] = scaleS + (double)refData.P50;
                        referenceData.P97[cnt] = (double)refData.P97;

                        cnt += 1;
                    }
                }
            }

            return referenceData;
        }

        /// <summary>
        /// return NCHS z-score and percentile values interpolated by linear regression
        /// </summary>
        /// <param name="sex"></param>
        /// <param name="xValue"></param>
        /// <param name="ind">an indicator from GraphIndicator enum</param>
        /// <returns></returns>
        public static NCHS.NCHSRefData GetNCHSRefData(Gender sex, decimal xValue, GraphIndicator ind)
        {
            // Fields the switch does not fill keep the values set by Init. The NCHS callers
            // compare P50 with -1 to detect an x outside every band.
            NCHS.NCHSRefData refData = new VelleRa.BLL.Reference.NCHSRefData();
            refData.Init();

            decimal x, x2;
            // Each case evaluates P03, P50 and P97 as cubic polynomials in x2, the offset from the
            // start of the band that holds x. Bands are half-open except the last, so at most one
            // band matches each x. The weight cases take x in cm; the age cases take days and
            // convert them to months.
            switch (ind)
            {
                case GraphIndicator.Weight4Height:
                    x = xValue;

                    if (sex == Gender.Boy)
                    {
                        if (x >= 55 && x < 80)
                        {
                            x2 = x - 55;
                            // For boys at x = 55 cm, x2 = 0, so each percentile is just its
                            // constant term: P03 = 2.88221, P50 = 4.3126 and P97 = 6.58687.
                            refData.P03 = 2.88221m + 3.11757e-1m * x2 - 3.3999e-3m * x2 * x2 + 3.33e-5m * x2 * x2 * x2;
                            refData.P50 = 4.31260e+0m + 3.71447e-1m * x2 - 6.3312e-3m * x2 * x2 + 8.77e-5m * x2 * x2 * x2;
                            refData.P97 = 6.58687e+0m + 3.52637e-1m * x2 - 3.4583e-3m * x2 * x2 + 2.93e-5m * x2 * x2 * x2;
                        }

                        if (x >= 80 && x < 115)
                        {
                            x2 = x - 80;
                            refData.P03 = 9.07104e+0m + 2.04144e-1m * x2 - 9.046e-4m * x2 * x2 + 4.65e-5m * x2 * x2 * x2;
                            refData.P50 = 1.10122e+1m + 2.19333e-1m * x2 + 2.466e-4m * x2 * x2 + 3.13e-5m * x2 * x2 * x2;
                            refData.P97 = 1.36997e+1m + 2.34726e-1m * x2 - 1.2581e-3m * x2 * x2 + 8.9e-5m * x2 * x2 * x2;
                        }

                        if (x >= 115 && x <= NCHSMAXLENGTHORHEIGHT_MALE)
                        {
                            x2 = x - 115;
                            refData.P03 = 1.71038e+1m + 3.11893e-1m * x2 + 3.9831e-3m * x2 * x2 - 2.77e-5m * x2 * x2 * x2;
                            refData.P50 = 2.03336e+1m + 3.51685e-1m * x2 + 3.5349e-3m * x2 * x2 + 1.044e-4m * x2 * x2 * x2;
                            refData.P97 = 2.41885e+1m + 4.7362e-1m * x2 + 8.0837e-3m * x2 * x2 + 1.033e-4m * x2 * x2 * x2;
                        }
                    }
                    else
                    {
                        // Girls' weight-for-height bands break at 85 and 108 cm, whereas the boys'
                        // bands break at 80 and 115 cm.
                        if (x >= 55 && x < NCHSLENGTH_LIMIT)
                        {
                            x2 = x - 55;
                            refData.P03 = 3.03896e+0m + 2.76098e-1m * x2 - 2.2693e-3m * x2 * x2 + 2.01e-5m * x2 * x2 * x2;
                            refData.P50 = 4.30208e+0m + 3.64667e-1m * x2 - 6.2945e-3m * x2 * x2 + 8.36e-5m * x2 * x2 * x2;
                            refData.P97 = 6.58206e+0m + 3.6397e-1m * x2 - 6.0986e-3m * x2 * x2 + 8.85e-5m * x2 * x2 * x2;
                        }

                        if (x >= NCHSLENGTH_LIMIT && x < 108)
                        {
                            x2 = x - NCHSLENGTH_LIMIT;
                            refData.P03 = 9.82301e+0m + 1.94286e-1m * x2 - 4.578e-4m * x2 * x2 + 5.38e-5m * x2 * x2 * x2;
                            refData.P50 = 1.18341e+1m + 2.12702e-1m * x2 + 1.229e-3m * x2 * x2 + 2.02e-5m * x2 * x2 * x2;
                            refData.P97 = 1.44026e+1m + 2.37072e-1m * x2 + 1.8687e-3m * x2 * x2 + 2.69e-5m * x2 * x2 * x2;
                        }

                        if (x >= 108 && x <= NCHSMAXLENGTHORHEIGHT_FEMALE)
                        {
                            x2 = x - 108;
                            refData.P03 = 1.47037e+1m + 2.58573e-1m * x2 + 3.2529e-3m * x2 * x2 + 1.69e-5m * x2 * x2 * x2;
                            refData.P50 = 1.76216e+1m + 3.01222e-1m * x2 + 2.6197e-3m * x2 * x2 + 1.213e-4m * x2 * x2 * x2;
                            refData.P97 = 2.11715e+1m + 3.65772e-1m * x2 + 3.727e-3m * x2 * x2 + 3.322e-4m * x2 * x2 * x2;
                        }
                    }

                    break;
                case GraphIndicator.Weight4Length:
                    x = xValue;

                    if (sex == Gender.Boy)
                    {
                        // The weight-for-length bands end at 103 cm for boys and 101 cm for girls,
                        // both inclusive.
                        if (x >= 49 && x < 72)
                        {
                            x2 = x - 49;
                            refData.P03 = 2.50836e+0m + 6.81768e-2m * x2 + 1.26871e-2m * x2 * x2 - 2.594e-4m * x2 * x2 * x2;
                            refData.P50 = 3.14986e+0m + 1.48592e-1m * x2 + 9.4768e-3m * x2 * x2 - 2.056e-4m * x2 * x2 * x2;
                            refData.P97 = 4.09354e+0m + 1.88963e-1m * x2 + 8.7391e-3m * x2 * x2 - 1.934e-4m * x2 * x2 * x2;
                        }

                        if (x >= 72 && x < 90)
                        {
                            x2 = x - 72;
                            refData.P03 = 7.6316e+0m + 2.40094e-1m * x2 - 5.2124e-3m * x2 * x2 + 1.5e-4m * x2 * x2 * x2;
                            refData.P50 = 9.07905e+0m + 2.58223e-1m * x2 - 4.7102e-3m * x2 * x2 + 1.33e-4m * x2 * x2 * x2;
                            refData.P97 = 1.0709e+1m + 2.83963e-1m * x2 - 4.6087e-3m * x2 * x2 + 1.132e-4m * x2 * x2 * x2;
                        }

                        if (x >= 90 && x <= 103)
                        {
                            x2 = x - 90;
                            refData.P03 = 1.11393e+1m + 1.98252e-1m * x2 + 2.8879e-3m * x2 * x2 - 2.07e-5m * x2 * x2 * x2;
                            refData.P50 = 1.29763e+1m + 2.17885e-1m * x2 + 2.4692e-3m * x2 * x2 + 1.044e-4m * x2 * x2 * x2;
                            refData.P97 = 1.49874e+1m + 2.28093e-1m * x2 + 1.5048e-3m * x2 * x2 + 1.335e-4m * x2 * x2 * x2;
                        }
                    }
                    else
                    {
                        if (x >= 49 && x < 72)
                        {
                            x2 = x - 49;
                            refData.P03 = 2.60988e+0m + 6.30037e-2m * x2 + 1.15431e-2m * x2 * x2 - 2.316e-4m * x2 * x2 * x2;
                            refData.P50 = 3.29545e+0m + 1.03651e-1m * x2 + 1.19637e-2m * x2 * x2 - 2.558e-4m * x2 * x2 * x2;
                            refData.P97 = 3.93902e+0m + 2.01926e-1m * x2 + 7.4638e-3m * x2 * x2 - 1.782e-4m * x2 * x2 * x2;
                        }

                        if (x >= 72 && x < 90)
                        {
                            x2 = x - 72;
                            refData.P03 = 7.3479e+0m + 2.26503e-1m * x2 - 4.4345e-3m * x2 * x2 + 1.374e-4m * x2 * x2 * x2;
                            refData.P50 = 8.89598e+0m + 2.48036e-1m * x2 - 5.6861e-3m * x2 * x2 + 1.813e-4m * x2 * x2 * x2;
                            refData.P97 = 1.03641e+1m + 2.6253e-1m * x2 - 4.8288e-3m * x2 * x2 + 1.548e-4m * x2 * x2 * x2;
                        }

                        if (x >= 90 && x <= 101)
                        {
                            x2 = x - 90;
                            refData.P03 = 1.07892e+1m + 2.00373e-1m * x2 + 2.9828e-3m * x2 * x2 + 8.91e-5m * x2 * x2 * x2;
                            refData.P50 = 1.25756e+1m + 2.19539e-1m * x2 + 4.1029e-3m * x2 * x2 - 2.04e-5m * x2 * x2 * x2;
                            refData.P97 = 1.44278e+1m + 2.39142e-1m * x2 + 3.5295e-3m * x2 * x2 + 1.393e-4m * x2 * x2 * x2;
                        }
                    }
                    break;
                case GraphIndicator.Weight4Age:
                    // Age in days becomes months with fractions. For example, 182 days is 5.98
                    // months and still uses the under-6 band. Negative months also fall into that
                    // first band.
                    decimal ageInMonths = GetAgeInMonths(xValue);
                    if (sex == Gender.Boy)
                    {
                        if (ageInMonths < 6)
                        {
                            x2 = ageInMonths;
                            refData.P03 = 2.4974e+0m + 4.62056e-1m * x2 + 4.81125e-2m * x2 * x2 - 4.5889e-3m * x2 * x2 * x2;
                            refData.P50 = 3.26804e+0m + 1.08795e+0m * x2 - 6.77657e-2m * x2 * x2 + 2.2657e-3m * x2 * x2 * x2;
                            refData.P97 = 4.20915e+0m + 1.4591e+0m * x2 - 1.24212e-1m * x2 * x2 + 5.467e-3m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 6 && ageInMonths < 18)
                        {
                            x2 = ageInMonths - 6;
                            refData.P03 = 6.01058e+0m + 5.438e-1m * x2 - 3.44885e-2m * x2 * x2 + 9.736e-4m * x2 * x2 * x2;
                            refData.P50 = 7.84554e+0m + 5.1945e-1m * x2 - 2.6984e-2m * x2 * x2 + 7.38e-4m * x2 * x2 * x2;
                            refData.P97 = 9.67299e+0m + 5.58989e-1m * x2 - 2.58067e-2m * x2 * x2 + 6.445e-4m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 18 && ageInMonths < 24)
                        {
                            x2 = ageInMonths - 18;
                            refData.P03 = 9.25227e+0m + 1.36684e-1m * x2 + 5.621e-4m * x2 * x2 - 2.36e-5m * x2 * x2 * x2;
                            refData.P50 = 1.14685e+1m + 1.90655e-1m * x2 - 4.155e-4m * x2 * x2 - 1.34e-5m * x2 * x2 * x2;
                            refData.P97 = 1.37784e+1m + 2.18043e-1m * x2 - 2.6054e-3m * x2 * x2 + 1.068e-4m * x2 * x2 * x2;
                        }

                        // The last age band runs to just under 61 months, which covers ages up to
                        // 1856 days (60.98 months).
                        if (ageInMonths >= 24 && ageInMonths < 61)
                        {
                            x2 = ageInMonths - 24;
                            refData.P03 = 1.02271e+1m + 1.10605e-1m * x2 + 5.027e-4m * x2 * x2 - 3.6e-6m * x2 * x2 * x2;
                            refData.P50 = 1.23424e+1m + 2.02445e-1m * x2 - 1.1641e-3m * x2 * x2 + 1.18e-5m * x2 * x2 * x2;
                            refData.P97 = 1.54874e+1m + 2.19986e-1m * x2 - 8.413e-4m * x2 * x2 + 1.9e-5m * x2 * x2 * x2;
                        }
                    }
                    else //girl
                    {
                        if (ageInMonths < 6)
                        {
                            x2 = ageInMonths;
                            refData.P03 = 2.30235e+0m + 5.45715e-1m * x2 + 1.31161e-2m * x2 * x2 - 2.214e-3m * x2 * x2 * x2;
                            refData.P50 = 3.22751e+0m + 7.68817e-1m * x2 - 1.2413e-2m * x2 * x2 - 8.575e-4m * x2 * x2 * x2;
                            refData.P97 = 3.91945e+0m + 1.15426e+0m * x2 - 6.35733e-2m * x2 * x2 + 1.7658e-3m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 6 && ageInMonths < 18)
                        {
                            x2 = ageInMonths - 6;
                            refData.P03 = 5.57059e+0m + 4.63994e-1m * x2 - 2.67363e-2m * x2 * x2 + 7.73e-4m * x2 * x2 * x2;
                            refData.P50 = 7.20834e+0m + 5.27256e-1m * x2 - 2.78471e-2m * x2 * x2 + 7.522e-4m * x2 * x2 * x2;
                            refData.P97 = 8.93781e+0m + 5.82092e-1m * x2 - 3.17886e-2m * x2 * x2 + 9.303e-4m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 18 && ageInMonths < 24)
                        {
                            x2 = ageInMonths - 18;
                            refData.P03 = 8.62425e+0m + 1.56261e-1m * x2 + 1.0919e-3m * x2 * x2 - 8.98e-5m * x2 * x2 * x2;
                            refData.P50 = 1.08252e+1m + 1.83875e-1m * x2 - 7.68e-4m * x2 * x2 + 7.1e-6m * x2 * x2 * x2;
                            refData.P97 = 1.29529e+1m + 2.21049e-1m * x2 + 1.7017e-3m * x2 * x2 - 9.07e-5m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 24 && ageInMonths < 61)
                        {
                            x2 = ageInMonths - 24;
                            refData.P03 = 9.58878e+0m + 1.62168e-1m * x2 - 1.5879e-3m * x2 * x2 + 1.42e-5m * x2 * x2 * x2;
                            refData.P50 = 1.17963e+1m + 2.19662e-1m * x2 - 2.6279e-3m * x2 * x2 + 2.93e-5m * x2 * x2 * x2;
                            refData.P97 = 1.44385e+1m + 3.22835e-1m * x2 - 4.3837e-3m * x2 * x2 + 5.4e-5m * x2 * x2 * x2;
                        }
                    }
                    break;
                case GraphIndicator.LengthOrHeight4Age:
                    ageInMonths = GetAgeInMonths(xValue);
                    if (sex == Gender.Boy)
                    {
                        if (ageInMonths < 9)
                        {
                            x2 = ageInMonths;
                            refData.P03 = 4.61824e+1m + 4.01257e+0m * x2 - 2.55449e-1m * x2 * x2 + 7.8997e-3m * x2 * x2 * x2;
                            refData.P50 = 5.04849e+1m + 4.38155e+0m * x2 - 3.12088e-1m * x2 * x2 + 1.05514e-2m * x2 * x2 * x2;
                            refData.P97 = 5.47862e+1m + 4.7522e+0m * x2 - 3.68845e-1m * x2 * x2 + 1.32042e-2m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 9 && ageInMonths < 24)
                        {
                            x2 = ageInMonths - 9;
                            refData.P03 = 6.7363e+1m + 1.3341e+0m * x2 - 4.21583e-2m * x2 * x2 + 1.0158e-3m * x2 * x2 * x2;
                            refData.P50 = 7.23318e+1m + 1.32797e+0m * x2 - 2.7199e-2m * x2 * x2 + 4.485e-4m * x2 * x2 * x2;
                            refData.P97 = 7.73055e+1m + 1.32163e+0m * x2 - 1.23304e-2m * x2 * x2 - 1.137e-4m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 24 && ageInMonths < 61)
                        {
                            x2 = ageInMonths - 24;
                            refData.P03 = 7.96017e+1m + 7.25005e-1m * x2 - 3.9456e-3m * x2 * x2 + 1.49e-5m * x2 * x2 * x2;
                            refData.P50 = 8.55931e+1m + 8.37795e-1m * x2 - 5.3379e-3m * x2 * x2 + 2.34e-5m * x2 * x2 * x2;
                            refData.P97 = 9.15767e+1m + 9.50895e-1m * x2 - 6.7335e-3m * x2 * x2 + 3.19e-5m * x2 * x2 * x2;
                        }
                    }
                    else//girl
                    {
                        if (ageInMonths < 9)
                        {
                            x2 = ageInMonths;
                            refData.P03 = 4.57829e+1m + 3.67323e+0m * x2 - 2.37212e-1m * x2 * x2 + 7.7933e-3m * x2 * x2 * x2;
                            refData.P50 = 4.98644e+1m + 3.93746e+0m * x2 - 2.62999e-1m * x2 * x2 + 8.8478e-3m * x2 * x2 * x2;
                            refData.P97 = 5.39292e+1m + 4.21102e+0m * x2 - 2.90055e-1m * x2 * x2 + 9.9537e-3m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 9 && ageInMonths < 24)
                        {
                            x2 = ageInMonths - 9;
                            refData.P03 = 6.53091e+1m + 1.29719e+0m * x2 - 2.67922e-2m * x2 * x2 + 4.66e-4m * x2 * x2 * x2;
                            refData.P50 = 7.04487e+1m + 1.3535e+0m * x2 - 2.41086e-2m * x2 * x2 + 3.396e-4m * x2 * x2 * x2;
                            refData.P97 = 7.55903e+1m + 1.4088e+0m * x2 - 2.13041e-2m * x2 * x2 + 2.101e-4m * x2 * x2 * x2;
                        }

                        // For girls' length/height-for-age, P03 and the P50/P97 pair have
                        // different breakpoints. P03 switches at 60 months, while P50 and P97
                        // switch at 54, so each field is set by its own pair of bands.
                        if (ageInMonths >= 24 && ageInMonths < 60)
                        {
                            x2 = ageInMonths - 24;
                            refData.P03 = 7.84609e+1m + 7.69969e-1m * x2 - 5.7907e-3m * x2 * x2 + 2.99e-5m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 24 && ageInMonths < 54)
                        {
                            x2 = ageInMonths - 24;
                            refData.P50 = 8.44872e+1m + 8.77385e-1m * x2 - 8.5419e-3m * x2 * x2 + 7.27e-5m * x2 * x2 * x2;
                            refData.P97 = 9.05784e+1m + 9.73526e-1m * x2 - 1.08372e-2m * x2 * x2 + 1.1e-4m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 60 && ageInMonths < 61)
                        {
                            x2 = ageInMonths - 60;
                            refData.P03 = 1.00071e+2m + 4.6937e-1m * x2 - 2.5593e-3m * x2 * x2 + 2.98e-5m * x2 * x2 * x2;
                        }

                        if (ageInMonths >= 54 && ageInMonths < 61)
                        {
                            x2 = ageInMonths - 54;
                            refData.P50 = 1.05083e+2m + 5.61061e-1m * x2 - 2.0022e-3m * x2 * x2 + 1.71e-5m * x2 * x2 * x2;
                            refData.P97 = 1.12999e+2m + 6.20169e-1m * x2 - 9.413e-4m * x2 * x2 + 4.6e-6m * x2 * x2 * x2;
                        }
                    }
                    break;
                default:
                    throw new NotSupportedException("Cannot compute NCHS reference data for the selected indicator: " + ind);
            }
            return refData;
        }

        /// <summary>
        /// Calculate age in days between two specified dates.
        /// </summary>
        /// <param name="dateOfBirth"></param>
        /// <param name="dateOfVisit"></param>
        /// <returns>Number of days</returns>
        public static int GetAgeInDays(DateTime dateOfBirth, DateTime dateOfVisit)
        {
            // Equal dates give 0. The int cast truncates partial days, so a 2.5-day span returns
            // 2.
            if (dateOfVisit >= dateOfBirth)
                return (int)dateOfVisit.Subtract(dateOfBirth).TotalDays;
            else
                throw new ArithmeticException("Date of birth cannot be later than date of visit");         
        }

        public static decimal GetAgeInMonths(DateTime dateOfBirth, DateTime dateOfVisit)
        {
            // The age goes through whole days first, so any fraction of a day is lost before
            // dividing.
            return GetAgeInMonths((decimal)GetAgeInDays(dateOfBirth, dateOfVisit));
        }

        public static decimal GetAgeInMonths(decimal ageInDays)
        {
            // For example, 730 days gives 23.98 months, and 730.5 days gives exactly 24.
            return ageInDays / DAYSINMONTH;
        }

        /// <summary>
        /// A new length (or height) is calculated by adding or subtracting 0.7 cm (to the measured value) depending on the postition of the child at the time of measurement (recumbent or standing) and the childs age.
        /// </summary>
        /// <param name="ageInDays">Age in days as a decimal value</param>
        /// <param name="lengthOrHeight">Length or height in cm</param>
        /// <param name="isRecumbent">whether the length/height</param>
        /// <returns>An adjusted length (or height) in decimal</returns>
        public static decimal GetAdjustedLengthOrHeight(decimal ageInDays, decimal lengthOrHeight, bool isRecumbent, out bool isLength)
        {
            // A negative age leaves the value unchanged and reports the stated position.
            if (ageInDays < 0)
            {
                isLength = isRecumbent;
                return lengthOrHeight;
            }
            // Below 731 days the child counts as length, and standing measures gain
            // HEIGHTCORRECTION (0.7 cm). At 731 days and over, recumbent measures lose it. The
            // fractional age is compared as given, so callers that want whole days round it first.
            if (ageInDays < HEIGHT_MINDAYS)
            {//child is an infant (less than 731)
                isLength = true;
                if (isRecumbent)
                    return lengthOrHeight;
                else
                    return lengthOrHeight + HEIGHTCORRECTION;
            }
            else
            {//child is older than 2 years old
                isLength = false;
                if (isRecumbent)
                    return lengthOrHeight - HEIGHTCORRECTION;
                else
                    return lengthOrHeight;
            }
        }

        /// <summary>
        /// see GetAdjustedLengthOrHeight(age in days, length or height in cm, whether the length/height), isRecumbent)
        /// </summary>
        /// <param name="ageInDays">Age in days as a decimal value</param>
        /// <param name="lengthOrHeight">Length or height in cm as a decimal value</param>
        /// <returns>An adjusted length (or height) in decimal</returns>
        public static decimal GetAdjustedLengthOrHeight(decimal ageInDays, decimal lengthOrHeight, bool isRecumbent)
        {
            bool isLength;
            // This overload serves callers that need only the value, so the length/height decision
            // is discarded.
            return GetAdjustedLengthOrHeight(ageInDays, lengthOrHeight, isRecumbent, out isLength);
        }

        /// <summary>
        /// Calculus of the BMI 
        /// BMI = Weight / (Length or Height)²
        /// </summary>
        /// <param name="weight">weight in decimal</param>
        /// <param name="lengthOrHeight">length or height in decimal, not the ajusted one</param>
        /// <returns>The Body Mass Index in decimal value</returns>
        public static decimal ComputeExactBMI(decimal weight, decimal lengthOrHeight)
        {
            // Zero, negative or -1 inputs give -1. Length/height arrives in cm and is converted to
            // metres, so 12 kg at 85 cm gives 12 / 0.7225 = 16.61. Results of 1000 or more also
            // give -1.
            if (weight > 0 && lengthOrHeight > 0)
            {
                decimal lengthOrHeightInM = lengthOrHeight / 100;
                decimal returnValue = weight / (decimal)Math.Pow((double)lengthOrHeightInM, 2);
                if (returnValue < 1000)
                    return returnValue;
                else
                    return -1;
            }
            else
                return -1;
        }

        #endregion

        #region Flag computation

        /// <summary>
        /// A z-score lying exactly on a bound passes the check; only values strictly outside a
        /// bound are flagged.
        /// </summary>
        public static bool IsFlaggedUsingDefault(Indicator ind, decimal zScore)
        {
            // Global.DECIMALNaN marks an uncomputed z-score and is also flagged. The bounds arrays
            // are indexed by the Indicator enum value, so their order has to follow that enum.
            return (zScore == Global.DECIMALNaN || zScore < MINZSCOREBOUNDS[(int)ind] || zScore > MAXZSCOREBOUNDS[(int)ind]);
        }

        /// <summary>
        /// Flag depending on the wether absolut z score values are over 5 
        /// </summary>
        /// <param name="result">AnthropometricResult object that contains the three z scores</param>
        /// <returns></returns>
        public static Flag GetFlagUsingDefault(ref AnthropometricResult result)
        {
            // The checks run from the widest combination down and the first match wins: all three,
            // then each pair, then single indicators. Unknown z-scores count as flagged, so a
            // result whose weight-for-age, length/height-for-age and weight-for-length/height
            // z-scores are all Global.DECIMALNaN returns W4LHZ_LH4AZ_W4AZ.
            if (IsFlaggedUsingDefault(Indicator.Weight4LengthOrHeight, result.ZW4LH)
                && IsFlaggedUsingDefault(Indicator.LengthOrHeight4Age, result.ZLH4A)
                && IsFlaggedUsingDefault(Indicator.Weight4Age, result.ZW4A))
                return Flag.W4LHZ_LH4AZ_W4AZ;

            if (IsFlaggedUsingDefault(Indicator.LengthOrHeight4Age, result.ZLH4A) && IsFlaggedUsingDefault(Indicator.Weight4Age, result.ZW4A))
                return Flag.LH4AZ_W4AZ;

            if (IsFlaggedUsingDefault(Indicator.Weight4LengthOrHeight, result.ZW4LH) && IsFlaggedUsingDefault(Indicator.Weight4Age, result.ZW4A))
                return Flag.W4LHZ_W4AZ;

            if (IsFlaggedUsingDefault(Indicator.Weight4LengthOrHeight, result.ZW4LH) && IsFlaggedUsingDefault(Indicator.LengthOrHeight4Age, result.ZLH4A))
                return Flag.W4LHZ_LH4AZ;

            if (IsFlaggedUsingDefault(Indicator.Weight4Age, result.ZW4A))
                return Flag.W4AZ;

            if (IsFlaggedUsingDefault(Indicator.LengthOrHeight4Age, result.ZLH4A))
                return Flag.LH4AZ;

            if (IsFlaggedUsingDefault(Indicator.Weight4LengthOrHeight, result.ZW4LH))
                return Flag.W4LHZ;

            // BMI-for-age is checked last and only on its own, so it is reported only when none of
            // the other three is flagged.
            if (IsFlaggedUsingDefault(Indicator.BMI4Age, result.ZBMI4A))
                return Flag.BMI4AZ;

            return Flag.None;
        }

        #endregion

        #region ComputationMethods
                
        /// <summary>
        /// Calculus of the BMI4Age z score
        /// </summary>
        /// <param name="ageInDays">Age in days as a decimal value</param>
        /// <param name="weight">Weight in kg as a decimal value</param>
        /// <param name="height">Length or height in cm as a decimal value, this must be the adjusted one</param>
        /// <param name="sex">Gender</param>
        /// <param name="isRecumbent">Whether the length/height has been measured recumbent</param>
        /// <param name="hasOedema">Whether the child has bilateral oedema or not</param>
        /// <returns>IndicatorValue object that contains z score and percentile for the BMI4Age indicator</returns>
        private static IndicatorValue ComputeBMI4Age(decimal ageInDays, decimal weight, decimal height, Gender sex, bool isRecumbent, bool hasOedema, AnthroMode currentStandards)
        {
            // BMI-for-age is produced only under MELVADEX, without oedema, and within 0 to MAXDAYS.
            // Otherwise the value is unknown.
            if (!hasOedema && ageInDays >= 0 && ageInDays <= MAXDAYS && weight > 0 && height > 0 && currentStandards == AnthroMode.MELVADEX)
            {
                // Reference rows exist for whole days only, so an age of 365.6 days looks up day
                // 366.
                ReferenceData refDat = Get4AgeIndicatorReference(GraphIndicator.BMI4Age, sex, (int)Round(ageInDays, 0));
                refDat.Y = ComputeExactBMI(weight, height);
                // Passing true enables the beyond-±3 correction in CalculateZandP for BMI.
                return CalculateZandP(refDat, true);
            }
            return new IndicatorValue(true);
        }

        private static IndicatorValue ComputeWeight4Age(decimal ageInDays, decimal weight, Gender sex, bool hasOedema, AnthroMode currentStandards)
        {
            // The weight threshold is INPUT_MINWEIGHT, and -1 (unknown) fails it.
            // Oedema suppresses weight-based z-scores.
            if (!hasOedema && ageInDays >= 0 && ageInDays <= MAXDAYS && weight >= INPUT_MINWEIGHT)
            {
                if (currentStandards == AnthroMode.MELVADEX)
                {
                    ReferenceData refDat = Get4AgeIndicatorReference(GraphIndicator.Weight4Age, sex, (int)Round(ageInDays, 0));
                    refDat.Y = weight;
                    return CalculateZandP(refDat, true);
                }
                else // NCHS
                {
                    // The age stays in days with fractions and is not rounded as in the MELVADEX path.
                    NCHS.NCHSRefData nchsRef = GetNCHSRefData(sex, ageInDays, GraphIndicator.Weight4Age);
                    // The value starts as unknown and is filled only when the polynomials cover
                    // the age. Weight-for-age has no NCHS band at 61 months or above, so older
                    // ages stay unknown.
                    IndicatorValue ind = new IndicatorValue(true);

                    if (weight!=-1 && nchsRef.P50 != -1)
                    {
                        // Above the median the P97–P50 gap scales the difference; at or below the
                        // median the P50–P03 gap does. With P03 = 8.5, P50 = 10 and P97 = 12, 11
                        // kg gives 1.8807936 / 2 × 1 = 0.94, and 9 kg gives 1.8807936 / 1.5 × −1 =
                        // −1.254.
                        decimal diff = weight - nchsRef.P50;

                        if (diff > 0)
                        {
                            ind.Z = NCHSFACTOR / (nchsRef.P97 - nchsRef.P50) * diff;
                        }
                        else
                        {
                            ind.Z = NCHSFACTOR / (nchsRef.P50 - nchsRef.P03) * diff;
                        }

                        // The percentile comes from Centile, so values beyond ±3 become
                        // Global.DECIMALNaN while Z itself is kept.
                        ind.P = Centile(ind.Z);
                    }

                    return ind;
                }
            }
            return new IndicatorValue(true);
        }

        private static IndicatorValue ComputeLengthOrHeight4Age(decimal ageInDays, decimal lengthOrHeight, Gender sex, AnthroMode currentStandards)
        {
            if (currentStandards == AnthroMode.MELVADEX)
            {
                // The length/height must be at least 1 cm, which excludes the -1 used for a
                // missing measurement.
                if (ageInDays >= 0 && ageInDays <= MAXDAYS && lengthOrHeight >= 1.0M)
                {
                    ReferenceData refDat = Get4AgeIndicatorReference(GraphIndicator.LengthOrHeight4Age, sex, (int)Round(ageInDays, 0));
                    refDat.Y = lengthOrHeight;
                    // Passing false means length/height z-scores keep the raw LMS value, without
                    // the beyond-±3 correction.
                    return CalculateZandP(refDat, false);
                }
            }
            else // NCHS
            {
                // Coverage here depends only on the polynomial bands in GetNCHSRefData, which span
                // ages under 61 months.
                NCHS.NCHSRefData nchsRef = GetNCHSRefData(sex, ageInDays, GraphIndicator.LengthOrHeight4Age);
                IndicatorValue ind = new IndicatorValue(true);

                if (lengthOrHeight != -1 && nchsRef.P50 != -1)
                {
                    decimal diff = lengthOrHeight - nchsRef.P50;

                    if (diff > 0)
                    {
                        ind.Z = NCHSFACTOR / (nchsRef.P97 - nchsRef.P50) * diff;
                    }
                    else
                    {
                        ind.Z = NCHSFACTOR / (nchsRef.P50 - nchsRef.P03) * diff;
                    }

                    ind.P = Centile(ind.Z);
                }

                return ind;
            }
            return new IndicatorValue(true);
        }

        private static IndicatorValue ComputeWeight4LengthOrHeight(decimal weight, decimal lengthOrHeight, Gender sex, bool useLength, bool hasOedema, AnthroMode currentStandards)
        {
            ReferenceData refDat;
            // Oedema, or a weight below INPUT_MINWEIGHT (including the -1 of a missing weight),
            // gives an unknown value under both standards.
            if (!hasOedema && weight >= INPUT_MINWEIGHT)
            {
                if (currentStandards == AnthroMode.MELVADEX)
                {
                    if (useLength)
                    {
                        // The MELVADEX tables cover 45–110 cm for length and 65–120 cm for height.
                        // Outside those ranges the value is unknown rather than extrapolated.
                        if (lengthOrHeight >= MINLENGTH && lengthOrHeight <= MAXLENGTH)
                            refDat = Get4LengthOrHeightIndicatorReference(GraphIndicator.Weight4Length, sex, lengthOrHeight);
                        else
                            return new IndicatorValue(true);
                    }
                    else
                    {
                        if (lengthOrHeight >= MINHEIGHT && lengthOrHeight <= MAXHEIGHT)
                            refDat = Get4LengthOrHeightIndicatorReference(GraphIndicator.Weight4Height, sex, lengthOrHeight);
                        else
                            return new IndicatorValue(true);
                    }
                    refDat.Y = weight;
                    // Passing true applies the SD-spacing correction to weight-for-length/height
                    // z-scores beyond ±3.
                    return CalculateZandP(refDat, true);
                }
                else // NCHS
                {
                    NCHS.NCHSRefData nchsRef;
                    // The NCHS length or height polynomials are chosen by useLength, not by the 85
                    // cm limit. A boy's 100 cm as a length falls in the weight-for-length band
                    // that ends at 103 cm, but 105 cm as a length matches no band and stays
                    // unknown.
                    nchsRef=GetNCHSRefData(sex, lengthOrHeight, useLength ? GraphIndicator.Weight4Length : GraphIndicator.Weight4Height);
                    IndicatorValue ind = new IndicatorValue(true);

                    if (weight != -1 && nchsRef.P50 != -1)
                    {
                        decimal diff = weight - nchsRef.P50;

                        if (diff > 0)
                        {
                            ind.Z = NCHSFACTOR / (nchsRef.P97 - nchsRef.P50) * diff;
                        }
                        else
                        {
                            ind.Z = NCHSFACTOR / (nchsRef.P50 - nchsRef.P03) * diff;
                        }

                        ind.P = Centile(ind.Z);
                    }

                    return ind;
                }
            }
            return new IndicatorValue(true);
        }

        private static IndicatorValue ComputeHC4Age(decimal ageInDays, decimal hc, Gender sex, AnthroMode currentStandards)
        {
            // Head circumference, MUAC and skinfolds exist only under MELVADEX. -1 (not measured) fails
            // the >= 1 check.
            if (ageInDays >= 0 && ageInDays <= MAXDAYS && hc >= 1 && currentStandards == AnthroMode.MELVADEX)
            {
                ReferenceData refDat = Get4AgeIndicatorReference(GraphIndicator.HC4Age, sex, (int)Round(ageInDays, 0));
                refDat.Y = hc;
                // Head circumference passes false here, while MUAC and both skinfolds below pass
                // true.
                return CalculateZandP(refDat, false);
            }
            return new IndicatorValue(true);
        }

        private static IndicatorValue ComputeMUAC4Age(decimal ageInDays, decimal muac, Gender sex, AnthroMode currentStandards)
        {
            // MUAC uses the same age range and ≥ 1 cm test as head circumference, but with the
            // beyond-±3 correction.
            if (ageInDays >= 0 && ageInDays <= MAXDAYS && muac >= 1 && currentStandards == AnthroMode.MELVADEX)
            {
                ReferenceData refDat = Get4AgeIndicatorReference(GraphIndicator.MUAC4Age, sex, (int)Round(ageInDays, 0));
                refDat.Y = muac;
                return CalculateZandP(refDat, true);
            }
            return new IndicatorValue(true);
        }

        private static IndicatorValue ComputeTSF4Age(decimal ageInDays, decimal tsf, Gender sex, AnthroMode currentStandards)
        {
            if (ageInDays >= 0 && ageInDays <= MAXDAYS && tsf >= 1 && currentStandards == AnthroMode.MELVADEX)
            {
                ReferenceData refDat = Get4AgeIndicatorReference(GraphIndicator.TSF4Age, sex, (int)Round(ageInDays, 0));
                refDat.Y = tsf;
                return CalculateZandP(refDat, true);
            }
            return new IndicatorValue(true);
        }

        private static IndicatorValue ComputeSSF4Age(decimal ageInDays, decimal ssf, Gender sex, AnthroMode currentStandards)
        {
            if (ageInDays >= 0 && ageInDays <= MAXDAYS && ssf >= 1 && currentStandards == AnthroMode.MELVADEX)
            {
                ReferenceData refDat = Get4AgeIndicatorReference(GraphIndicator.SSF4Age, sex, (int)Round(ageInDays, 0));
                refDat.Y = ssf;
                return CalculateZandP(refDat, true);
            }
            return new IndicatorValue(true);
        }

        #endregion

        #region Tools
        /// <summary>
        /// Approximates the standard normal cumulative probability with a fifth-order polynomial in
        /// t = 1 / (1 + 0.2316419|z|) and returns the result as a percentage.
        /// </summary>
        private static decimal Centile(decimal zScoreValue)
        {
            // Percentiles beyond ±3 SD are reported as unknown (Global.DECIMALNaN), even though the z-score
            // itself is kept.
            if (zScoreValue > 3)
                return Global.DECIMALNaN;

            if (zScoreValue < -3)
                return Global.DECIMALNaN;

            decimal absZScore = Math.Abs(zScoreValue);

            // Q is the lower cumulative probability at |z|. At z = 0, t = 1, the bracket sums to
            // 1.2533, and Q = 1 − 0.39894 × 1.2533 = 0.5.
            decimal Q = 1 - 1.0M / (decimal)Math.Sqrt(2 * Math.PI) * (decimal)Math.Exp(-Math.Pow((double)absZScore, 2) / 2) *
                        (0.31938M * (1.0M / (1 + 0.2316419M * absZScore)) -
                         0.356563782M * (decimal)Math.Pow((double)(1 / (1 + 0.2316419M * absZScore)), 2) +
                         1.781477937M * (decimal)Math.Pow((double)(1 / (1 + 0.2316419M * absZScore)), 3) -
                         1.82125M * (decimal)Math.Pow((double)(1 / (1 + 0.2316419M * absZScore)), 4) +
                         1.330274429M * (decimal)Math.Pow((double)(1 / (1 + 0.2316419M * absZScore)), 5));

            // A positive z gives Q as a percentage, while zero or a negative z mirrors it. So z =
            // 1 gives about 84.1, z = −1 about 15.9, and z = 0 gives 100 − 50 = 50.
            if (zScoreValue > 0)
                Q *= 100.0M;
            else
                Q = 100.0M - Q * 100;

            // Any result outside 0–100 from the approximation is reported as unknown.
            if (Q >= 0 && Q <= 100)
                return Q;
            return Global.DECIMALNaN;
        }

        /// <summary>
        /// Turns one reference row plus a measurement into a z-score and percentile. When
        /// computeFinalZScore is true, z-scores beyond ±3 are remeasured in units of the spacing
        /// between the 2 and 3 SD curves.
        /// </summary>
        private static IndicatorValue CalculateZandP(ReferenceData refDat, bool computeFinalZScore)
        {
            //No zScore can be calculated (no measurement, or no reference row: M = -1)
            if (refDat.Y == -1 || refDat.M == -1)
                return new IndicatorValue(true);
            else
            {
                IndicatorValue indVal = new IndicatorValue();
                //compute zScore
                try
                {
                    // This is the LMS transform: z = ((Y/M)^L - 1) / (L*S). It is computed in
                    // double and cast back to decimal, and the cast throws OverflowException on
                    // NaN or infinity; the catch below turns that into an unknown value. L = 0
                    // takes the log form, z = ln(Y/M)/S.
                    if (refDat.L != 0)
                        indVal.Z = ((decimal)Math.Pow((double)(refDat.Y / refDat.M), (double)refDat.L) - 1) / (refDat.L * refDat.S);
                    else
                        indVal.Z = (decimal)Math.Log((double)(refDat.Y / refDat.M)) / refDat.S;


                    //Correction if zScore is < -3 or > 3
                    if (computeFinalZScore)
                    {
                        // Below −3, the z-score becomes −3 minus the shortfall from the −3 SD
                        // value, in units of the −2 to −3 SD gap. With L = −1, M = 10, S = 0.1 and
                        // Y = 7, the raw z is −4.29, sdMinus3 = 7.692 and sdMinus2 = 8.333, so Z =
                        // −3 − 0.692 / 0.641 = −4.08.
                        if (indVal.Z < -3)
                        {
                            decimal sdMinus3, sdMinus2;

                            sdMinus3 = refDat.M * (decimal)Math.Pow((double)(1M + refDat.L * refDat.S * -3M), (double)(1M / refDat.L));
                            sdMinus2 = refDat.M * (decimal)Math.Pow((double)(1M + refDat.L * refDat.S * -2M), (double)(1M / refDat.L));

                            indVal.Z = -3 - (sdMinus3 - refDat.Y) / (sdMinus2 - sdMinus3);
                        }
                        // Above +3, the mirror rule uses the +2 to +3 SD gap. A value corrected by
                        // the lower check is still below −3, so at most one of the two corrections
                        // applies.
                        if (indVal.Z > 3)
                        {
                            decimal sdPlus2, sdPlus3;

                            sdPlus2 = refDat.M * (decimal)Math.Pow((double)(1M + refDat.L * refDat.S * 2M), (double)(1M / refDat.L));
                            sdPlus3 = refDat.M * (decimal)Math.Pow((double)(1M + refDat.L * refDat.S * 3M), (double)(1M / refDat.L));

                            indVal.Z = 3 + (refDat.Y - sdPlus3) / (sdPlus3 - sdPlus2);
                        }
                    }
                    // The percentile is taken from the final z, after any correction.
                    indVal.P = Centile(indVal.Z);
                }
                catch (Exception)
                {
                    // Any partial Z is discarded, and an all-unknown value is returned.
                    indVal = new IndicatorValue(true);
                }
                return indVal;
            }
        }

        /// <summary>
        /// Round decimal
        /// </summary>
        /// <param name="value">Value in decimal</param>
        /// <param name="precision">Precision in decimal</param>
        /// <returns>A rounded decimal</returns>
        public static decimal Round(decimal value, int precision)
        {
            //Rounding toward a multiple of 10 power precision
            if (value == -1 || value == Global.DECIMALNaN)
                return value;
            else
            {
                // Rounds half away from zero. For example, 2.345 at precision 2 gives floor(234.5
                // + 0.5) / 100 = 2.35, and −2.345 gives −2.35; -1 and Global.DECIMALNaN are
                // returned unchanged so the sentinels survive rounding.
                return Math.Sign(value) * (decimal.Floor((Math.Abs(value) * (decimal)Math.Pow(10.0, precision)) + 0.5M) / (decimal)Math.Pow(10.0, (double)precision));
            }
        }

        /// <summary>
        /// Crop a decimal symetricaly with precision decimal
        /// </summary>
        /// <param name="value">Value in decimal to crop</param>
        /// <param name="precision">Precision in decimal</param>
        /// <returns>A symetricaly cropped decimal</returns>
        public static decimal SymetricCrop(decimal value, int precision)
        {
            // A value of -1 passes through unchanged.
            if (value == -1)
                return value;
            else
            {
                try
                {
                    // Truncates toward zero, so 65.47 at precision 1 gives 65.4 and −1.27 gives
                    // −1.2.
                    return Math.Truncate(value * (decimal)Math.Pow(10.0, (double)precision)) / (decimal)Math.Pow(10.0, (double)precision);
                }
                catch (OverflowException)
                {
                    // When the scaling overflows decimal, only the integer part is kept.
                    return Math.Truncate(value);
                }
            }
        }

        /// <summary>
        /// Returns L, M and S for a length or height in cm. Cropping to 0.1 cm with SymetricCrop
        /// shows whether the value lies on a table row: 65.4 does, while 65.43 does not and needs
        /// interpolation.
        /// </summary>
        private static ReferenceData Get4LengthOrHeightIndicatorReference(GraphIndicator ind, Gender sex, decimal lengthOrHeight)
        {
            decimal x = SymetricCrop(lengthOrHeight, 1);
            bool needLin = x != lengthOrHeight;
            if (!_useReferenceTablesCache)
            {

                // Without the cache, the DAL receives both the exact value and needLin, and only
                // the first returned row is used.
                System.Data.DataTable data = DAL.Reference.AnthroReferenceData.Get4LengthOrHeightRefData((int)ind, Global.GenderToBool(sex).Value, lengthOrHeight, needLin);

                ReferenceData result = new ReferenceData();
                // Y is left at 0 for the caller to set.
                result.X = lengthOrHeight;

                if (data.Rows.Count == 0)
                    return result.SetExtreme();

                System.Data.DataRow r = data.Rows[0];
                result.L = Convert.ToDecimal(r["L"]);
                result.M = Convert.ToDecimal(r["M"]);
                result.S = Convert.ToDecimal(r["S"]);

                return result;
            }
            else
            {
                if (!needLin)
                {
                    // Values that lie on a row are looked up directly, and a decimal key built
                    // from 65.4 matches the decimal row key 65.4.
                    object key = GetHashKey(sex, lengthOrHeight);

                    if (!_referenceTablesCache[ind].Contains(key))
                        return new ReferenceData().SetExtreme();
                    else
                        return (ReferenceData)_referenceTablesCache[ind][key];
                }
                else
                {
                    // Here lengthOrHeight has more than one decimal place, so the two neighbouring
                    // 0.1 cm rows are found. Round gives the nearer one, and the other is 0.1 away
                    // on the opposite side. For 65.43, Round gives 65.4, so the code sets xLow =
                    // 65.4 and xHigh = 65.5. For 65.47, Round gives 65.5, so xLow = 65.4 and xHigh
                    // stays 65.5.
                    decimal xHigh = Round(lengthOrHeight, 1);
                    decimal xLow;
                    if (xHigh > lengthOrHeight)
                    {
                        xLow = xHigh - 0.1M;
                    }
                    else 
                    {
                        xLow = xHigh;
                        xHigh = xLow + 0.1M;
                    }
                    // For 65.43 the fraction is 0.03 / 0.1 = 0.3, measured from the lower row.
                    decimal fraction = (lengthOrHeight - xLow) / (xHigh - xLow);

                    object keyUp = GetHashKey(sex, xHigh);
                    object keyDown = GetHashKey(sex, xLow);

                    // If either neighbouring row is missing, the result is marked extreme.
                    // CalculateZandP then sees M = -1 and returns an unknown value, even after
                    // the caller sets Y.
                    if (!_referenceTablesCache[ind].Contains(keyUp) || !_referenceTablesCache[ind].Contains(keyDown))
                        return new ReferenceData().SetExtreme();

                    ReferenceData refUp = (ReferenceData)_referenceTablesCache[ind][keyUp];
                    ReferenceData refDown = (ReferenceData)_referenceTablesCache[ind][keyDown];

                    //Result is a manual interpolation between the two cached reference rows
                    return new ReferenceData()
                    {
                        X = VelleRa.DAL.Reference.AnthroReferenceData.GetInterpolatedValue(refDown.X, refUp.X, fraction),
                        L = VelleRa.DAL.Reference.AnthroReferenceData.GetInterpolatedValue(refDown.L, refUp.L, fraction),
                        M = VelleRa.DAL.Reference.AnthroReferenceData.GetInterpolatedValue(refDown.M, refUp.M, fraction),
                        S = VelleRa.DAL.Reference.AnthroReferenceData.GetInterpolatedValue(refDown.S, refUp.S, fraction)
                    };
                }
            }
        }

        /// <summary>
        /// Ages are whole days here; callers round the decimal age first. If there is no row for
        /// that sex and day, the result is marked extreme (all -1). The caller then overwrites Y,
        /// and CalculateZandP returns an unknown value because M stays at -1.
        /// </summary>
        private static ReferenceData Get4AgeIndicatorReference(GraphIndicator ind, Gender sex, int ageInDays)
        {
            // The same data comes from one of two sources: the DAL on each call, or the cache
            // filled by InitReferenceTablesCache.
            if (!_useReferenceTablesCache)
            {
                System.Data.DataTable data = DAL.Reference.AnthroReferenceData.Get4AgeIndicatorRefData((int)ind, Global.GenderToBool(sex).Value, ageInDays);

                ReferenceData result = new ReferenceData();
                result.X = ageInDays;

                if (data.Rows.Count == 0)
                    return result.SetExtreme();

                System.Data.DataRow r = data.Rows[0];
                result.L = Convert.ToDecimal(r["L"]);
                result.M = Convert.ToDecimal(r["M"]);
                result.S = Convert.ToDecimal(r["S"]);

                return result;
            }
            else
            {
                // The int overload of GetHashKey matches the int ages stored by
                // InitReferenceTablesCache. A boxed int key never equals a boxed decimal key in a
                // Hashtable.
                object key = GetHashKey(sex, ageInDays);

                if (!_referenceTablesCache[ind].Contains(key))
                    return new ReferenceData().SetExtreme();
                else
                    return (ReferenceData)(_referenceTablesCache[ind][key]);
            }
        }

        /// <summary>
        /// Loads every GraphIndicator's reference table once, keyed for the lookups above. Each
        /// indicator must have a non-empty table or an Exception is thrown, and a repeated sex and
        /// x pair makes Hashtable.Add throw ArgumentException. Calling it again builds a fresh
        /// dictionary.
        /// </summary>
        public static void InitReferenceTablesCache()
        {
            _useReferenceTablesCache = true;
            _referenceTablesCache = new Dictionary<GraphIndicator, Hashtable>();

            foreach (GraphIndicator ind in Enum.GetValues(typeof(GraphIndicator)))
            {
                System.Data.DataTable db = DAL.Reference.AnthroReferenceData.GetIndicatorRefDataTable((int)ind);
                if (db.Rows.Count == 0)
                    throw new Exception("DB reference table is missing!!!");
                _referenceTablesCache.Add(ind, new Hashtable());
                if (ind == GraphIndicator.Weight4Length || ind == GraphIndicator.Weight4Height)
                {
                    foreach (System.Data.DataRow row in db.Rows)
                    {
                        Gender sex = Global.BoolToGender((bool)row["Sex"]);
                        // Weight-for-length/height rows are keyed by their Length or Height column
                        // as a decimal, which matches the decimal lookups.
                        decimal xValue = Convert.ToDecimal(row[ind == GraphIndicator.Weight4Length ? "Length" : "Height"]);

                        ReferenceData d = new ReferenceData();
                        d.X = xValue;
                        d.L = Convert.ToDecimal(row["L"]);
                        d.M = Convert.ToDecimal(row["M"]);
                        d.S = Convert.ToDecimal(row["S"]);

                        // Girls' rows are stored under the negated key from GetHashKey, so both
                        // sexes share one Hashtable per indicator.
                        _referenceTablesCache[ind].Add(GetHashKey(sex, xValue), d);
                    }
                }
                else
                {
                    foreach (System.Data.DataRow row in db.Rows)
                    {
                        Gender sex = Global.BoolToGender((bool)row["Sex"]);
                        // This unboxing cast requires the Age column to hold an Int32; any other
                        // numeric type throws InvalidCastException.
                        int age = (int)row["Age"];

                        ReferenceData d = new ReferenceData();
                        d.X = age;
                        d.L = Convert.ToDecimal(row["L"]);
                        d.M = Convert.ToDecimal(row["M"]);
                        d.S = Convert.ToDecimal(row["S"]);

                        _referenceTablesCache[ind].Add(GetHashKey(sex, age), d);
                    }
                }


            }
        }

        /// <summary>
        /// Boys keep the age as the key, while girls map to −age − 1. So a girl's day 0 becomes −1,
        /// and no girl key can equal a non-negative boy key.
        /// </summary>
        private static object GetHashKey(Gender sex, int ageInDays)
        {
            return sex == Gender.Girl ? -ageInDays - 1 : ageInDays;
        }

        private static object GetHashKey(Gender sex, decimal lengthOrHeight)
        {
            // Lengths follow the same scheme: a girl's 65.4 cm becomes −66.4, while a boy's stays
            // 65.4.
            return sex == Gender.Girl ? -lengthOrHeight - 1 : lengthOrHeight;
        }
        #endregion

        /// <summary>
        /// Static readonly initializers run in textual order, so these are set after every field
        /// above. No earlier initializer reads them; one that did would see 0. DAYSINMONTH converts
        /// days to months, so 12 months is 365.25 days.
        /// </summary>
        public static readonly decimal DAYSINMONTH = 30.4375M;
        /// <summary>
        /// Equals 1.8807936. The NCHS z-scores multiply it by the reciprocal of a percentile gap.
        /// </summary>
        public static readonly decimal NCHSFACTOR = 18807936M / 10000000;
        /// <summary>
        /// Added to standing heights under 731 days and subtracted from recumbent lengths at 731
        /// days or more.
        /// </summary>
        public static readonly decimal HEIGHTCORRECTION = 0.7M;
    }
}
