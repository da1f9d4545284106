/*
 * Computes weighted prevalence statistics from survey records' z-scores. For one indicator,
 * ComputePrevalences filters the records and, in a single pass, sums weights below -3 and -2 and
 * above +1, +2 and +3. It then derives a weighted mean and SD and confidence intervals, and turns
 * the counts into percentages. The age-group and cluster methods split the records first and call
 * ComputePrevalences once per group; the candle-plot helpers read means, SDs and counts back out
 * of those results. Other methods build plot data (an Epanechnikov density, a normal curve,
 * filtered records and z-scores) and motor milestone prevalences from indices into a survey's
 * record list. Two pieces of static state are shared: ClusterNumbers, rewritten by each by-cluster
 * call, and a lazily built t-value table used by the cluster-based interval.
 */
using System;
using System.Collections.Generic;
using System.Data;
using VelleRa.DAL;

namespace VelleRa.BLL.Core
{
    /// <summary>
    /// Static class for computing prevalences from survey data
    /// </summary>
    public static class AnthroAnalysis
    {
        /// <summary>
        /// Ends of the z-score axis shared by the density and normal-curve plots; both grids start
        /// at -5 and end near 5.
        /// </summary>
        private const int _MINX = -5;
        private const int _MAXX = 5;
        /// <summary>
        /// Cluster numbers, sorted ascending, in the same order as the array last returned by
        /// GetPrevalencesValuesByCluster. Each call to that method replaces this array, so read it
        /// right after the call whose results it labels.
        /// </summary>
        public static int[] ClusterNumbers;
        /// <summary>
        /// t values keyed by degrees of freedom. The table is filled on the first GetTStudentValue
        /// call and kept for the life of the process.
        /// </summary>
        private static Dictionary<int, decimal> _tStudentValues;

        /// <summary>
        /// Filters the records and sums weights per threshold in one pass, then derives the mean,
        /// SD, confidence intervals and percentages. Setting isTotal or byCluster turns off the
        /// age-range filter. Negative weighting factors are overwritten with 1 on the passed
        /// records themselves, so the call changes its input. With improvedClusterAnalysis, each
        /// threshold also keeps per-cluster totals and the intervals come from
        /// ComputeImprovedClusterCI; otherwise ComputeCI is used.
        /// </summary>
        public static AnalysisResult ComputePrevalences(Record[] population, bool isTotal, Indicator curIndicator, SurveyOptions options, NSAnalysisType analysisType, bool byCluster, bool improvedClusterAnalysis)
        {
            // When true (LengthOrHeight4Age and Weight4Age), only the two negative thresholds are
            // counted and given intervals; the positive thresholds and their intervals are
            // skipped.
            bool OnlyNegative = ComputeOnlyNegative(curIndicator);

            decimal mean = new decimal(0);
            decimal? ageInDays;
            List<decimal> zScores = new List<decimal>(), weights = new List<decimal>();
            decimal[] CI;
            // Per-cluster weighted totals keyed by cluster number: the population, and the
            // positives for each threshold. They are filled only when improvedClusterAnalysis is
            // set, and all of them gain a key together, so ComputeImprovedClusterCI sees
            // dictionaries of equal size.
            Dictionary<int, decimal> popPerCluster = new Dictionary<int, decimal>(), posPerCluster_SD3Minus = new Dictionary<int, decimal>(), posPerCluster_SD2Minus = new Dictionary<int, decimal>(), posPerCluster_SD1 = new Dictionary<int, decimal>(), posPerCluster_SD2 = new Dictionary<int, decimal>(), posPerCluster_SD3 = new Dictionary<int, decimal>();
            // Unweighted record count per cluster. Its size is the number of clusters used for the
            // t value and the standard error.
            Dictionary<int, int> nrRecordsPerCluster = new Dictionary<int, int>();
            AnalysisResult res = new AnalysisResult();
            res.Init();

            foreach (Record rec in population)
            {
                // StandardWithFlag0 keeps only records flagged Normal. MELVADEXGlobalDatabase keeps
                // only weights of 0.9–58 and heights of 38–150, bounds included.
                if (analysisType == NSAnalysisType.StandardWithFlag0)
                {
                    if (rec.GetFlag() != Flag.None) continue;
                }
                else if (analysisType == NSAnalysisType.MELVADEXGlobalDatabase)
                {
                    if (rec.Weight < new decimal(0.9) || rec.Weight > new decimal(58) || rec.Height < new decimal(38) ||
                        rec.Height > new decimal(150)) continue;
                }
                // A null age is allowed past this point unless the age-range filter below applies.
                ageInDays = rec.GetAgeInDays();

                // Drops records outside the first and last configured age bounds, comparing whole
                // months. The int cast truncates, so an age just short of a month boundary counts
                // in the lower month. Records with no age are dropped here as well.
                if (!byCluster && !isTotal)
                {
                    if (!ageInDays.HasValue) continue;
                    if ((int)(ageInDays / AnthroComputation.DAYSINMONTH) < options.AgeGroups[0]) continue;
                    if ((int)(ageInDays / AnthroComputation.DAYSINMONTH) > options.AgeGroups[options.AgeGroups.Length - 1]) continue;
                }

                // Applies in every mode, but only to records whose age is known.
                if (ageInDays != null && ageInDays > AnthroComputation.MAXDAYS) continue;

                AnthropometricResult anthroResult = rec.AnthroResult;
                decimal zScore = anthroResult.GetZScore(curIndicator);

                // A weight of exactly 0 stays 0 and adds nothing to any total; only negative
                // weights are reset. The write stays on the Record after this method returns.
                if (rec.WeightingFactor < 0) rec.WeightingFactor = 1;

                // A cluster is registered as soon as one of its records passes the filters above,
                // even if that record's z-score is later out of bounds, so a cluster can enter the
                // interval with zero population. Records without a cluster are left out of the
                // per-cluster totals but still count in the overall totals.
                if (improvedClusterAnalysis)
                {
                    if (rec.Cluster != null)
                    {
                        if (!nrRecordsPerCluster.ContainsKey((int)rec.Cluster))
                        {
                            nrRecordsPerCluster.Add((int)rec.Cluster, 0);
                            popPerCluster.Add((int)rec.Cluster, 0);
                            posPerCluster_SD3Minus.Add((int)rec.Cluster, 0);
                            posPerCluster_SD2Minus.Add((int)rec.Cluster, 0);
                            posPerCluster_SD1.Add((int)rec.Cluster, 0);
                            posPerCluster_SD2.Add((int)rec.Cluster, 0);
                            posPerCluster_SD3.Add((int)rec.Cluster, 0);
                        }
                    }
                }

                if (rec.HasOedema != null && (bool)rec.HasOedema)
                {
                    // For BMI4Age, Weight4Age and the indicator whose enum value is 0, an oedema
                    // case counts as below both -3 and -2 whatever its z-score, and goes into
                    // PopOedemaCount instead of PopCount. For other indicators the record falls
                    // through and is judged by its z-score like any other.
                    if (curIndicator == Indicator.BMI4Age || curIndicator == Indicator.Weight4Age || curIndicator == 0)
                    {
                        res.PopOedemaCount = res.PopOedemaCount + rec.WeightingFactor;
                        res.SD3Neg = res.SD3Neg + rec.WeightingFactor;
                        res.SD2Neg = res.SD2Neg + rec.WeightingFactor;

                        // These continue statements skip the z-score step, so oedema cases never
                        // enter the mean, the SD or PopCount. They only add to the numerators and
                        // denominators of the intervals and percentages.
                        if (!improvedClusterAnalysis) continue;
                        if (rec.Cluster == null) continue;
                        nrRecordsPerCluster[(int)rec.Cluster]++;
                        popPerCluster[(int)rec.Cluster] = popPerCluster[(int)rec.Cluster] + rec.WeightingFactor;
                        posPerCluster_SD3Minus[(int)rec.Cluster] = posPerCluster_SD3Minus[(int)rec.Cluster] + rec.WeightingFactor;
                        posPerCluster_SD2Minus[(int)rec.Cluster] = posPerCluster_SD2Minus[(int)rec.Cluster] + rec.WeightingFactor;
                        continue;
                    }
                }

                // Global.DECIMALNaN is the "not computed" sentinel. Values outside the survey's
                // per-indicator bounds are excluded from every statistic.
                if (zScore != Global.DECIMALNaN && CheckZBounds(curIndicator, zScore, options))
                {
                    // PopCount is a sum of weights, not a record count: three records weighted
                    // 0.5, 1 and 2 give 3.5.
                    res.PopCount = res.PopCount + rec.WeightingFactor;

                    if (improvedClusterAnalysis)
                    {
                        if (rec.Cluster != null)
                        {
                            nrRecordsPerCluster[(int)rec.Cluster]++;
                            popPerCluster[(int)rec.Cluster] = popPerCluster[(int)rec.Cluster] + rec.WeightingFactor;
                        }
                    }

                    // Weighted sum that becomes the weighted mean once PopCount is known after the
                    // loop. The zScores and weights lists keep pairs in the same order for the SD
                    // pass.
                    mean = mean + (zScore * rec.WeightingFactor);

                    zScores.Add(zScore);
                    weights.Add(rec.WeightingFactor);

                    // Thresholds are strict and nested. z = -3.5 counts under both -3 and -2, z =
                    // -3 exactly counts only under -2, and z = -2 counts under neither. The
                    // positive side works the same way for +1, +2 and +3.
                    if (zScore < -3)
                    {
                        res.SD3Neg = res.SD3Neg + rec.WeightingFactor;
                        if (improvedClusterAnalysis)
                        {
                            if (rec.Cluster != null) posPerCluster_SD3Minus[(int)rec.Cluster] = posPerCluster_SD3Minus[(int)rec.Cluster] + rec.WeightingFactor;
                        }
                    }

                    if (zScore < -2)
                    {
                        res.SD2Neg = res.SD2Neg + rec.WeightingFactor;
                        if (improvedClusterAnalysis)
                        {
                            if (rec.Cluster != null) posPerCluster_SD2Minus[(int)rec.Cluster] = posPerCluster_SD2Minus[(int)rec.Cluster] + rec.WeightingFactor;
                        }
                    }

                    if (!OnlyNegative)
                    {
                        if (zScore > 1)
                        {
                            res.SD1 = res.SD1 + rec.WeightingFactor;
                            if (improvedClusterAnalysis)
                            {
                                if (rec.Cluster != null) posPerCluster_SD1[(int)rec.Cluster] = posPerCluster_SD1[(int)rec.Cluster] + rec.WeightingFactor;
                            }
                        }

                        if (zScore > 2)
                        {
                            res.SD2 = res.SD2 + rec.WeightingFactor;
                            if (improvedClusterAnalysis)
                            {
                                if (rec.Cluster != null) posPerCluster_SD2[(int)rec.Cluster] = posPerCluster_SD2[(int)rec.Cluster] + rec.WeightingFactor;
                            }
                        }

                        if (zScore > 3)
                        {
                            res.SD3 = res.SD3 + rec.WeightingFactor;
                            if (improvedClusterAnalysis)
                            {
                                if (rec.Cluster != null) posPerCluster_SD3[(int)rec.Cluster] = posPerCluster_SD3[(int)rec.Cluster] + rec.WeightingFactor;
                            }
                        }
                    }
                }
            }

            if (res.PopCount > 0)
            {
                double stdev = 0;
                res.PopMean = mean / res.PopCount;

                for (int i = 0; i < zScores.Count; i++)
                {
                    stdev += Math.Pow((double)(zScores[i] - res.PopMean), 2) * (double)weights[i];
                }

                // Weighted variance divided by (total weight - 1). With a single record of weight
                // 1 this is 0/0, which gives NaN in double arithmetic and is stored as an SD of 0.
                // A total weight below 1 with any spread in the scores makes the radicand
                // negative, which also ends as 0.
                stdev = Math.Sqrt(stdev / ((double)res.PopCount - 1));

                res.PopSD = double.IsNaN(stdev) ? 0 : (decimal)stdev;
            }
            else
            {
                // With no counted z-scores, including groups made only of oedema cases, the mean
                // and SD are reported as 0.
                res.PopMean = 0;
                res.PopSD = 0;
            }

            // Improved intervals need at least one cluster, so data with no cluster numbers raises
            // an error here instead of falling back to ComputeCI. An empty population passes,
            // because its total is 0 and the interval helper then returns its -1 pair.
            if (improvedClusterAnalysis && (res.PopOedemaCount + res.PopCount) > 0 && nrRecordsPerCluster.Count == 0)
            {
                throw new DataException("Cannot perform improved cluster analysis without cluster data.");
            }

            if (improvedClusterAnalysis)
            {
                CI = ComputeImprovedClusterCI(res.SD3Neg, (res.PopOedemaCount + res.PopCount), posPerCluster_SD3Minus, popPerCluster, nrRecordsPerCluster);
            }
            else
            {
                CI = ComputeCI(res.SD3Neg, (res.PopOedemaCount + res.PopCount));
            }
            // Intervals are computed from the raw weighted counts, before those counts become
            // percentages below, so these blocks must stay above that conversion. Fractions are
            // scaled to percent with one decimal. The -1 no-data pair becomes -100, and the -2
            // from a failed t lookup becomes -200.
            res.SD3NegLowCI = Round1(CI[0] * 100);
            res.SD3NegHighCI = Round1(CI[1] * 100);

            if (improvedClusterAnalysis)
            {
                CI = ComputeImprovedClusterCI(res.SD2Neg, (res.PopOedemaCount + res.PopCount), posPerCluster_SD2Minus, popPerCluster, nrRecordsPerCluster);
            }
            else
            {
                CI = ComputeCI(res.SD2Neg, (res.PopOedemaCount + res.PopCount));
            }
            res.SD2NegLowCI = Round1(CI[0] * 100);
            res.SD2NegHighCI = Round1(CI[1] * 100);

            if (!OnlyNegative)
            {
                if (improvedClusterAnalysis)
                {
                    CI = ComputeImprovedClusterCI(res.SD1, (res.PopOedemaCount + res.PopCount), posPerCluster_SD1, popPerCluster, nrRecordsPerCluster);
                }
                else
                {
                    CI = ComputeCI(res.SD1, (res.PopOedemaCount + res.PopCount));
                }
                res.SD1LowCI = Round1(CI[0] * 100);
                res.SD1HighCI = Round1(CI[1] * 100);

                if (improvedClusterAnalysis)
                {
                    CI = ComputeImprovedClusterCI(res.SD2, (res.PopOedemaCount + res.PopCount), posPerCluster_SD2, popPerCluster, nrRecordsPerCluster);
                }
                else
                {
                    CI = ComputeCI(res.SD2, (res.PopOedemaCount + res.PopCount));
                }
                res.SD2LowCI = Round1(CI[0] * 100);
                res.SD2HighCI = Round1(CI[1] * 100);

                if (improvedClusterAnalysis)
                {
                    CI = ComputeImprovedClusterCI(res.SD3, (res.PopOedemaCount + res.PopCount), posPerCluster_SD3, popPerCluster, nrRecordsPerCluster);
                }
                else
                {
                    CI = ComputeCI(res.SD3, (res.PopOedemaCount + res.PopCount));
                }
                res.SD3LowCI = Round1(CI[0] * 100);
                res.SD3HighCI = Round1(CI[1] * 100);
            }

            // Percentages use PopCount plus PopOedemaCount as the denominator. For example, 12
            // weighted cases with PopCount 95 and 5 oedema cases give 12 / 100 * 100 = 12.0. When
            // PopCount is 0 each value becomes -1, even if oedema cases were counted.
            res.SD3Neg = res.PopCount > 0 ? Round1(res.SD3Neg / (res.PopCount + res.PopOedemaCount) * (decimal)100) : -1;
            res.SD2Neg = res.PopCount > 0 ? Round1(res.SD2Neg / (res.PopCount + res.PopOedemaCount) * (decimal)100) : -1;
            res.SD1 = res.PopCount > 0 ? Round1(res.SD1 / (res.PopCount + res.PopOedemaCount) * (decimal)100) : -1;
            res.SD2 = res.PopCount > 0 ? Round1(res.SD2 / (res.PopCount + res.PopOedemaCount) * (decimal)100) : -1;
            res.SD3 = res.PopCount > 0 ? Round1(res.SD3 / (res.PopCount + res.PopOedemaCount) * (decimal)100) : -1;

            return res;
        }

        /// <summary>
        /// Gives the same results as the sex-specific overload called with Gender.Undefined, which
        /// keeps records of every sex.
        /// </summary>
        public static AnalysisResult[] GetPrevalencesValuesByAgeGroups(SurveyOptions options, Record[] records, Indicator ind, NSAnalysisType nsAnalysis, bool improvedClusterAnalysis)
        {
            return GetPrevalencesValuesByAgeGroups(options, records, ind, nsAnalysis, Gender.Undefined, improvedClusterAnalysis);
        }

        /// <summary>
        /// Returns one result per age range, using only records of the given sex.
        /// </summary>
        public static AnalysisResult[] GetPrevalencesValuesByAgeGroupsAndSex(SurveyOptions options, Record[] records, Indicator ind, NSAnalysisType nsAnalysis, Gender sex, bool improvedClusterAnalysis)
        {
            return GetPrevalencesValuesByAgeGroups(options, records, ind, nsAnalysis, sex, improvedClusterAnalysis);
        }

        /// <summary>
        /// Groups records by cluster number and computes one AnalysisResult per cluster, in
        /// ascending cluster order, with no age-range filter and no improved cluster analysis.
        /// Records without a cluster are ignored. As a side effect, ClusterNumbers is replaced with
        /// the same sorted numbers.
        /// </summary>
        public static AnalysisResult[] GetPrevalencesValuesByCluster(SurveyOptions options, Record[] records, Indicator ind, NSAnalysisType nsAnalysis)
        {
            Dictionary<int, List<Record>> recordsPerCluster = new Dictionary<int, List<Record>>();
            List<AnalysisResult> prevalences = new List<AnalysisResult>();
            List<Record> groupRecords;
            List<int> clusterNumbers = new List<int>();
            int? prevCluster = null;

            foreach (Record rec in records)
            {
                if (rec.Cluster != null)
                {
                    // prevCluster lets consecutive records of the same cluster skip the
                    // ContainsKey check. A cluster that reappears later still gets its records
                    // appended to its existing list, so grouping does not depend on input order.
                    if (prevCluster == null || prevCluster != rec.Cluster)
                    {
                        prevCluster = (int)rec.Cluster;
                        if (!recordsPerCluster.ContainsKey((int)prevCluster))
                        {
                            groupRecords = new List<Record>();
                            groupRecords.Add(rec);
                            recordsPerCluster.Add((int)prevCluster, groupRecords);
                            clusterNumbers.Add((int)prevCluster);
                        }
                        else
                        {
                            groupRecords = recordsPerCluster[(int)prevCluster];
                            groupRecords.Add(rec);
                        }
                    }
                    else
                    {
                        groupRecords = recordsPerCluster[(int)prevCluster];
                        groupRecords.Add(rec);
                    }
                }
            }

            // Sorting happens after grouping, so results follow cluster number, not first
            // appearance: clusters seen as 7, 2, 5 come back as 2, 5, 7.
            clusterNumbers.Sort();
            ClusterNumbers = clusterNumbers.ToArray();
            foreach (int cluster in clusterNumbers)
            {
                // byCluster set to true turns off the age-range filter inside ComputePrevalences;
                // the MAXDAYS cutoff and the analysis-type filters still apply.
                prevalences.Add(AnthroAnalysis.ComputePrevalences(recordsPerCluster[cluster].ToArray(), false, ind, options, nsAnalysis, true, false));
            }

            return prevalences.ToArray();
        }

        /// <summary>
        /// Builds an Epanechnikov kernel density curve of z-scores on a grid starting at -5. It
        /// returns the densities, and the matching x values through abscissa; sampleSize returns
        /// the total weight, where a weight of 0 or less counts as 1. Weights scale each score's
        /// kernel, but the mean and SD used for the bandwidth are unweighted and based on the count
        /// of scores.
        /// </summary>
        public static double[] GetEpanechnikovDensityPoints(decimal[] zScores, decimal[] weights, out double[] abscissa, out decimal sampleSize)
        {
            List<double> abscissaList = new List<double>();
            decimal meanZScore = new decimal(0);
            sampleSize = new decimal(0);
            int i;
            for (i = 0; i < zScores.Length; i++)
            {
                meanZScore += zScores[i];
                sampleSize += (weights[i] > 0 ? weights[i] : 1);
            }
            // With a total weight of 0 or 1, or fewer than two scores, empty arrays are returned.
            // The later sd step divides by (count - 1).
            if (sampleSize == 0 || sampleSize == 1 || zScores.Length < 2)
            {
                abscissa = new double[0];
                return new double[0];
            }
            // Unweighted mean over the number of scores, unlike sampleSize, which sums weights.
            meanZScore /= zScores.Length;

            decimal sd = 0;
            for (i = 0; i < zScores.Length; i++)
            {
                sd += (decimal)Math.Pow((double)(zScores[i] - meanZScore), 2.0);
            }
            // Sample SD with n - 1 in the denominator; n is at least 2 here because of the check
            // above.
            sd = (decimal)Math.Sqrt((double)(sd / (zScores.Length - 1)));

            decimal h = 0;
            // The bandwidth shrinks with the fifth root of the score count. With an sd of 1.0 and
            // 32 scores, 32^0.2 = 2, so h = 0.45.
            h = 0.9M * sd / (decimal)Math.Pow(zScores.Length, 0.2);
            // Scores without spread give no bandwidth, and no curve (t below would divide by 0).
            if (h == 0) { abscissa = new double[0]; return new double[0]; }

            // The grid step is 10 divided by the total weight capped at 50. A total weight of 200
            // gives a step of 0.2, so x runs -5, -4.8, …, 5.0 for 51 points; a total weight of 20
            // gives 0.5 and 21 points.
            decimal step = 10.0M / Math.Min(sampleSize, 50);
            double multiplier;
            decimal sum = 0;
            List<double> ordinateRelativeList = new List<double>();
            for (decimal x = _MINX; x < _MAXX + step; x += step)
            {
                sum = 0;
                for (int j = 0; j < zScores.Length; j++)
                {
                    // t is the distance from the grid point to a score in bandwidth units; the
                    // kernel is nonzero only for |t| < sqrt(5).
                    decimal t = (x - zScores[j]) / h;
                    decimal w = (weights[j] > 0 ? weights[j] : 1);
                    // Kernel value 0.75(1 - t²/5)/sqrt(5) times the score's weight, with
                    // non-positive weights counting as 1. It is computed for every score but added
                    // only inside the support, because outside it the value is negative. At t = 0
                    // it is 0.75/sqrt(5), about 0.335.
                    decimal toAdd = w * (0.75M * ((decimal)1 - 0.2M * (decimal)Math.Pow((double)t, 2.0)) / (decimal)Math.Sqrt(5.0));
                    if (Math.Abs(t) < (decimal)Math.Sqrt(5.0))
                    {
                        sum += toAdd;
                    }
                }
                // Dividing by total weight times h scales the sum so that the curve integrates to
                // about 1 over the real line.
                multiplier = (double)(sum / (sampleSize * h));
                ordinateRelativeList.Add(multiplier);
                abscissaList.Add((double)x);
            }
            abscissa = abscissaList.ToArray();
            return ordinateRelativeList.ToArray();
        }

        /// <summary>
        /// Standard normal density on x from -5 in steps of 10/resolution, stopping before 5. With
        /// a resolution of 100 the step is 0.1, and the peak near x = 0 is about 0.399. resolution
        /// must not be negative for the loop to end. x grows by repeated double addition, so the
        /// points carry rounding error.
        /// </summary>
        public static double[] GetNormalCurvePoints(int resolution, out double[] abscissa)
        {
            List<double> ordinates = new List<double>(), xaxis = new List<double>();
            double step = 10.0 / resolution;
            double x;

            for (x = _MINX; x < _MAXX; x += step)
            {
                // e is written as a literal, so the values can differ slightly from those of
                // Math.Exp.
                ordinates.Add(Math.Pow(2.718281828, -(x * x / 2)) / Math.Sqrt(2 * Math.PI));
                xaxis.Add(x);
            }

            abscissa = xaxis.ToArray();
            return ordinates.ToArray();
        }

        /// <summary>
        /// Returns the means, with SDs and weighted counts through the out arrays, per age range
        /// for all sexes. It uses the standard analysis type and plain intervals. The three arrays
        /// are parallel and ordered like the age ranges.
        /// </summary>
        public static double[] GetValuesForCandlePlotByAge(SurveyOptions options, Record[] records, Indicator ind, out double[] outSD, out int[] outCounts)
        {
            AnalysisResult[] results = GetPrevalencesValuesByAgeGroups(options, records, ind, NSAnalysisType.Standard, false);
            double[] meansRet = new double[results.Length];
            double[] sdRet = new double[results.Length];
            int[] countsRet = new int[results.Length];

            for (int i = 0; i < results.Length; i++)
            {
                meansRet[i] = (double)results[i].PopMean;
                sdRet[i] = (double)results[i].PopSD;
                // Weighted counts are rounded to whole numbers, so 12.6 becomes 13.
                countsRet[i] = (int)AnthroComputation.Round(results[i].PopCount, 0);
            }

            outSD = sdRet;
            outCounts = countsRet;
            return meansRet;
        }

        /// <summary>
        /// Returns the same three parallel arrays per cluster, ordered like ClusterNumbers, which
        /// this call also replaces.
        /// </summary>
        public static double[] GetValuesForCandlePlotByCluster(SurveyOptions options, Record[] records, Indicator ind, out double[] outSD, out int[] outCounts)
        {
            AnalysisResult[] results = GetPrevalencesValuesByCluster(options, records, ind, NSAnalysisType.Standard);
            double[] meansRet = new double[results.Length];
            double[] sdRet = new double[results.Length];
            int[] countsRet = new int[results.Length];

            for (int i = 0; i < results.Length; i++)
            {
                meansRet[i] = (double)results[i].PopMean;
                sdRet[i] = (double)results[i].PopSD;
                // The int cast truncates, so 12.6 becomes 12 here, unlike the age version, which
                // rounds.
                countsRet[i] = (int)results[i].PopCount;
            }

            outSD = sdRet;
            outCounts = countsRet;
            return meansRet;
        }

        /// <summary>
        /// Copies the survey's records in their original order. It drops other sexes unless sex is
        /// Gender.Undefined and, when onlyWithCluster is set, drops records without a cluster
        /// number.
        /// </summary>
        public static List<Record> GetFilteredRecords(Survey survey, Gender sex, bool onlyWithCluster)
        {
            List<Record> toRet = new List<Record>();

            foreach (Record rec in survey.Records)
            {
                if (sex != Gender.Undefined && rec.Sex != sex) continue;
                if (onlyWithCluster)
                {
                    if (rec.Cluster == null) continue;
                }
                toRet.Add(rec);
            }

            return toRet;
        }

        /// <summary>
        /// Collects each record's z-score for one indicator and its weighting factor into parallel
        /// arrays. Not-computed values and values outside the fixed AnthroComputation bounds are
        /// dropped; values equal to a bound are kept. These bounds are not the survey options used
        /// by CheckZBounds, so the kept set can differ from ComputePrevalences. Weights pass
        /// through unchanged, including 0 or negative ones, which GetEpanechnikovDensityPoints then
        /// counts as 1.
        /// </summary>
        public static decimal[] GetZScoresForIndicator(List<Record> recordList, Indicator ind, out decimal[] weights)
        {
            List<decimal> zScores = new List<decimal>();
            List<decimal> zScoresWeights = new List<decimal>();
            decimal curIndValue;
            foreach (Record r in recordList)
            {
                curIndValue = r.AnthroResult.GetZScore(ind);
                if (curIndValue == Global.DECIMALNaN) continue;
                if (curIndValue < AnthroComputation.MINZSCOREBOUNDS[(int)ind]) continue;
                if (curIndValue > AnthroComputation.MAXZSCOREBOUNDS[(int)ind]) continue;
                zScores.Add(curIndValue);
                zScoresWeights.Add(r.WeightingFactor);
            }
            weights = zScoresWeights.ToArray();
            return zScores.ToArray();
        }

        /// <summary>
        /// True only for LengthOrHeight4Age and Weight4Age. For those indicators ComputePrevalences
        /// counts the -3 and -2 thresholds but not +1, +2 or +3.
        /// </summary>
        public static bool ComputeOnlyNegative(Indicator ind)
        {
            if (ind == Indicator.LengthOrHeight4Age || ind == Indicator.Weight4Age) return true;
            return false;
        }

        /// <summary>
        /// Returns, as an unrounded percent, the weighted share of records in the milestone's age
        /// window whose answer for mm is false. A record enters if its age in days lies between
        /// minDays and maxDays, both included, and it has an answer; non-positive weights count as
        /// 1. rowIndexes returns the failing records and recordsInvolved all answered ones, both as
        /// positions in surv.Records. With no answers, the result, the interval and both arrays are
        /// -1 or empty. Example: three answers weighted 1, 1 and 2, where the weight-2 record
        /// failed, give 2 / 4 = 50%.
        /// </summary>
        public static decimal ComputeMotorMilestonesPrevalences(MotorMilestone mm, Survey surv, out decimal[] ci, out int[] rowIndexes, out decimal count, out int[] recordsInvolved)
        {
            // Lower age bound in days, built from column 5 of the milestone's coordinate row
            // multiplied by DAYSINMONTH.
            decimal minDays = (decimal)Motor.MM_COORDINATES[(int)mm][5] * AnthroComputation.DAYSINMONTH;
            // Upper age bound, the same for all milestones and rounded to whole days.
            int maxDays = (int)AnthroComputation.Round(Motor.MM_MAXMONTHS * AnthroComputation.DAYSINMONTH, 0);
            decimal? numDays;
            decimal prev = 0;
            decimal badCount = 0;
            bool anyAnswered = false;
            List<int> notPassed = new List<int>(), answeredIndexes = new List<int>();
            count = 0;

            int i = 0;
            bool? hasMM;
            foreach(Record rec in surv.Records)
            {
                numDays = rec.GetAgeInDays();
                if (numDays != null)
                {
                    if (numDays >= minDays && numDays <= maxDays)
                    {
                        hasMM = rec.GetMMValue(mm);
                        if (hasMM != null)
                        {
                            count = count + (rec.WeightingFactor > 0 ? rec.WeightingFactor : 1);
                            // IndexOf scans the list and returns the first matching position, so
                            // each answered record adds a linear search.
                            answeredIndexes.Add(surv.Records.IndexOf(rec));
                            anyAnswered = true;

                            if (!(bool)hasMM)
                            {
                                // The stored index is the record's position in surv.Records, the
                                // same kind of index kept in answeredIndexes. The second overload reads
                                // both back that way.
                                notPassed.Add(i);
                                badCount += (rec.WeightingFactor > 0 ? rec.WeightingFactor : 1);
                            }
                        }
                    }
                }
                
                i++;
            }

            ci = new decimal[2];

            if (!anyAnswered)
            {
                ci[0] = -1;
                ci[1] = -1;
                rowIndexes = new int[0];
                recordsInvolved = new int[0];
                return -1;
            }

            // count is above 0 here, because each answered record adds its positive weight or 1.
            prev = badCount / count;

            // The interval is on fractions. Below it is turned into percentages with two decimals,
            // while the prevalence itself is returned unrounded.
            ci = ComputeCI(badCount, count);

            rowIndexes = notPassed.ToArray();
            recordsInvolved = answeredIndexes.ToArray();

            ci[0] = AnthroComputation.Round(ci[0] * 100, 2);
            ci[1] = AnthroComputation.Round(ci[1] * 100, 2);
            return prev * 100;
        }

        /// <summary>
        /// population and rowIndexes hold indices into surv.Records. population must not be
        /// empty, because decimal division by zero throws.
        /// </summary>
        public static decimal ComputeMotorMilestonesPrevalences(List<int> rowIndexes, List<int> population, Survey surv, out decimal[] ci)
        {
            decimal badCount = 0;
            decimal total = 0;
            decimal prev = 0;
            ci = new decimal[2];

            Record rec;
            // Each index counts once per appearance in population, so a repeated index counts that
            // record's weight twice. rowIndexes.Contains is a linear search for each record.
            foreach(int ri in population)
            {
                rec = surv.Records[ri];
                total += (rec.WeightingFactor > 0 ? rec.WeightingFactor : 1);

                if (rowIndexes.Contains(ri))
                {
                    badCount += (rec.WeightingFactor > 0 ? rec.WeightingFactor : 1);
                }
            }

            // Fractions become percentages as in the first overload, except that the prevalence is
            // also rounded to two decimals here.
            prev = badCount / total;
            ci = ComputeCI(badCount, total);
            ci[0] = AnthroComputation.Round(ci[0] * 100, 2);
            ci[1] = AnthroComputation.Round(ci[1] * 100, 2);
            return AnthroComputation.Round(prev * 100, 2);
        }

        /// <summary>
        /// Returns an array of AnalysisResult objects containing information about number of NS cases
        /// in each age group specified by the options
        /// </summary>
        /// <param name="options">the study options specified by the user</param>
        /// <returns>array of results</returns>
        private static AnalysisResult[] GetPrevalencesValuesByAgeGroups(SurveyOptions options, Record[] records, Indicator ind, NSAnalysisType nsAnalysis, Gender sex, bool improvedClusterAnalysis)
        {
            // Age bounds are in months, and k bounds give k - 1 ranges. With bounds 0, 6, 12, 24
            // the ranges are [0,6), [6,12) and [12,24], the last one including its upper bound
            // exactly.
            List<Record>[] recsPerAgeGroup = new List<Record>[options.AgeGroups.Length - 1];
            AnalysisResult[] prevalences = new AnalysisResult[options.AgeGroups.Length - 1];

            //length - 1 because we never consider the last one, which contains a single age (not a range)
            for (int i = 0; i < recsPerAgeGroup.Length; i++)
                recsPerAgeGroup[i] = new List<Record>();

            decimal? ageInDays;
            foreach (Record rec in records)
            {
                if (sex != Gender.Undefined && sex != rec.Sex) continue;
                ageInDays = rec.GetAgeInDays();

                if (ageInDays == null) continue;
                // Records younger than the first bound are skipped. This comparison is in days,
                // while the loop below compares whole months.
                if (ageInDays >= ((decimal)options.AgeGroups[0]) * AnthroComputation.DAYSINMONTH)
                {
                    // Scans the bounds from the second one and puts the record in the first range
                    // whose upper bound it has not reached. At the last bound, only an age exactly
                    // equal to it in whole months is kept, and it joins the last range. With
                    // bounds 0, 6, 12, 24: 13 months passes 6 and 12, stops at 24 and joins range
                    // 2; exactly 24 also joins range 2; 25 matches nothing and is dropped.
                    for (int i = 1; i < options.AgeGroups.Length; i++)
                    {
                        if ((int)(ageInDays / AnthroComputation.DAYSINMONTH) >= options.AgeGroups[i])
                        {
                            if (i != options.AgeGroups.Length - 1)
                                continue;
                            else if ((int)(ageInDays / AnthroComputation.DAYSINMONTH) != options.AgeGroups[i])
                                continue;
                        }

                        recsPerAgeGroup[i - 1].Add(rec);
                        break;
                    }
                }
            }

            // Each group goes through ComputePrevalences with its age filter on, which repeats the
            // outer bounds check and also applies MAXDAYS and the analysis-type filters.
            for (int i = 0; i < recsPerAgeGroup.Length; i++)
                prevalences[i] = AnthroAnalysis.ComputePrevalences(recsPerAgeGroup[i].ToArray(), false, ind, options, nsAnalysis, false, improvedClusterAnalysis);

            return prevalences;
        }

        /// <summary>
        /// Normal-approximation interval with continuity correction, p ± (1.96·sqrt(p(1-p)/n) +
        /// 1/(2n)), clipped to [0, 1], where p = portion/total. Example: 10 of 100 gives p = 0.1
        /// and an offset of 1.96 × 0.03 + 0.005 = 0.0638, so the interval is [0.0362, 0.1638]. A
        /// total of 0 returns -1 for both ends.
        /// </summary>
        private static decimal[] ComputeCI(decimal portion, decimal total)
        {
            if (total == 0)
                return new decimal[] { -1, -1 };

            decimal[] toRet = new decimal[2];	//signed two decimals for lower and higher value of CI, respectively
            decimal offset = (decimal)1.96 * (decimal)Math.Sqrt((double)((portion / total) * ((decimal)1 - (portion / total)) / total)) + ((decimal)1 / ((decimal)2 * total));
            decimal result = (portion / total) - offset;
            toRet[0] = (result < 0) ? 0 : result;
            result = (portion / total) + offset;
            toRet[1] = (result > 1) ? 1 : result;

            return toRet;
        }

        /// <summary>
        /// Interval for a clustered sample. It takes a linearized standard error from per-cluster
        /// totals and a t value for (clusters - 1) degrees of freedom, and uses a logit transform
        /// so the bounds stay within (0, 1) and need not be symmetric. It returns a -1 pair for a
        /// zero total or for a prevalence within 0.00005 of 0 or 1, and a -2 pair when fewer than
        /// two clusters are present.
        /// </summary>
        private static decimal[] ComputeImprovedClusterCI(decimal portion, decimal total, Dictionary<int, decimal> clusterRes, Dictionary<int, decimal> clusterTotalPop, Dictionary<int, int> clusterSizes)
        {
            if (total == 0)
                return new decimal[] { -1, -1 };

            // In ComputePrevalences the three dictionaries gain keys together, so this check holds
            // for its calls.
            if (clusterRes.Count != clusterTotalPop.Count || clusterTotalPop.Count != clusterSizes.Count)
                throw new ArgumentException("The per-cluster results, total populations and sizes must have the same length");

            // Degrees of freedom from 1 to 200 use the table; any larger value gets 1.96.
            decimal? tStudentSignificance = GetTStudentValue(clusterSizes.Count - 1);

            if (tStudentSignificance == null)
                return new[] { -2M, -2M };

            // Both totals are divided by the number of clusters, so intRes equals portion / total.
            // For example, 20 of 100 over 5 clusters gives 4 / 20 = 0.2.
            decimal popPerCluster = total / clusterSizes.Count, posPerCluster = portion / clusterSizes.Count, intRes = posPerCluster / popPerCluster;
            // Near 0 or 1, the logit below and the division by intRes(1 - intRes) grow without
            // bound.
            if (intRes <= (decimal)0.00005 || intRes >= (decimal)0.99995)
                return new decimal[] { -1, -1 };

            Dictionary<int, decimal> linearScaleRes = new Dictionary<int, decimal>();
            decimal clusterRes1;

            foreach (int cluster in clusterRes.Keys)
            {
                // Residual of one cluster: its positives over the mean cluster population m, minus
                // its population times the mean positives over m². With m = 20 and mean positives
                // of 4, a cluster with 6 positives out of 25 gives 0.3 - 25·4/400 = 0.05.
                clusterRes1 = (clusterRes[cluster] / popPerCluster) - (clusterTotalPop[cluster] * posPerCluster / (popPerCluster * popPerCluster));
                linearScaleRes.Add(cluster, clusterRes1);
            }

            decimal residual;
            decimal sumOfSquares = 0;

            foreach (int cluster in clusterRes.Keys)
            {
                residual = linearScaleRes[cluster];
                sumOfSquares += residual * residual;
            }

            // With k clusters the standard error is sqrt(Σ residual² / (k(k - 1))); k is at least
            // 2 here, because smaller counts returned -2 above.
            decimal st_err = (decimal)Math.Sqrt((double)(sumOfSquares / (clusterSizes.Count * (clusterSizes.Count - 1))));
            decimal[] toRet = new decimal[2];
            // The error moves to the logit scale by dividing by p(1 - p), after scaling by the t
            // value.
            decimal div = (decimal)tStudentSignificance * st_err / (intRes * (1 - intRes));
            toRet[0] = toRet[1] = (decimal)Math.Log((double)(intRes / (1 - intRes)));
            toRet[0] -= div; toRet[1] += div;
            // Back-transforms with 1/(1 + e^(-x)). Example: p = 0.2, se = 0.02 and t = 2 give a
            // width of 0.04 / 0.16 = 0.25 around logit(0.2) = ln 0.25 ≈ -1.386. The bounds are
            // then about 0.163 and 0.243, not symmetric around 0.2.
            toRet[0] = 1 / (((decimal)Math.Exp((double)-toRet[0])) + 1);
            toRet[1] = 1 / (((decimal)Math.Exp((double)-toRet[1])) + 1);
            return toRet;
        }

        /// <summary>
        /// Both bounds are included; they come from the survey options, indexed by the indicator's
        /// enum value.
        /// </summary>
        private static bool CheckZBounds(Indicator ind, decimal zScore, SurveyOptions options)
        {
            return zScore >= options.MinZScoreBounds[(int)ind] && zScore <= options.MaxZScoreBounds[(int)ind];
        }

        private static decimal Round1(decimal input)
        {
            return AnthroComputation.Round(input, 1);
        }

        /// <summary>
        /// Returns the table value for n degrees of freedom, or 1.96 when n is above the table's
        /// range. An n of 0 or less gives null, which ComputeImprovedClusterCI reports as -2.
        /// </summary>
        private static decimal? GetTStudentValue(int n)
        {
            if (_tStudentValues == null)
            {
                _tStudentValues = InitTStudentValues();
            }

            if (_tStudentValues.ContainsKey(n))
            {
                return _tStudentValues[n];
            }
            if (n > 0) return 1.96M;

            return null;
        }

        /// <summary>
        /// Values for 1 to 200 degrees of freedom, falling from about 12.71 to about 1.97.
        /// </summary>
        private static Dictionary<int, decimal> InitTStudentValues()
        {
            return new Dictionary<int, decimal>
            {
                { 1  ,12.7062047361747M },
                { 2  ,4.30265272974946M },
                { 3  ,3.18244630528371M },
                { 4  ,2.7764451051978M },
                { 5  ,2.57058183563632M },
                { 6  ,2.44691185114497M },
                { 7  ,2.36462425159279M },
                { 8  ,2.30600413520417M },
                { 9  ,2.26215716279821M },
                { 10 ,2.22813885198628M },
                { 11 ,2.20098516009164M },
                { 12 ,2.17881282966723M },
                { 13 ,2.16036865646279M },
                { 14 ,2.1447866879178M },
                { 15 ,2.13144954555978M },
                { 16 ,2.11990529922125M },
                { 17 ,2.10981557783332M },
                { 18 ,2.10092204024104M },
                { 19 ,2.09302405440831M },
                { 20 ,2.08596344726586M },
                { 21 ,2.07961384472768M },
                { 22 ,2.07387306790402M },
                { 23 ,2.06865761041905M },
                { 24 ,2.06389856162803M },
                { 25 ,2.0595385527533M },
                { 26 ,2.05552943864287M },
                { 27 ,2.05183051648029M },
                { 28 ,2.04840714179525M },
                { 29 ,2.04522964213271M },
                { 30 ,2.04227245630124M },
                { 31 ,2.03951344639641M },
                { 32 ,2.0369333434601M },
                { 33 ,2.03451529744934M },
                { 34 ,2.03224450931772M },
                { 35 ,2.03010792825034M },
                { 36 ,2.02809400098045M },
                { 37 ,2.02619246302911M },
                { 38 ,2.02439416391197M },
                { 39 ,2.02269092003676M },
                { 40 ,2.02107539030627M },
                { 41 ,2.01954097044138M },
                { 42 ,2.01808170281844M },
                { 43 ,2.01669219922782M },
                { 44 ,2.01536757444376M },
                { 45 ,2.01410338888085M },
                { 46 ,2.01289559891943M },
                { 47 ,2.01174051372976M },
                { 48 ,2.01063475762424M },
                { 49 ,2.00957523712924M },
                { 50 ,2.00855911210076M },
                { 51 ,2.00758377031583M },
                { 52 ,2.00664680506169M },
                { 53 ,2.00574599531787M },
                { 54 ,2.00487928818807M },
                { 55 ,2.00404478328915M },
                { 56 ,2.00324071884787M },
                { 57 ,2.00246545929101M },
                { 58 ,2.00171748414524M },
                { 59 ,2.00099537808827M },
                { 60 ,2.00029782201426M },
                { 61 ,1.99962358499494M },
                { 62 ,1.99897151703338M },
                { 63 ,1.99834054252074M },
                { 64 ,1.9977296543177M },
                { 65 ,1.99713790839201M },
                { 66 ,1.99656441895231M },
                { 67 ,1.9960083540253M },
                { 68 ,1.99546893142984M },
                { 69 ,1.99494541510725M },
                { 70 ,1.99443711177119M },
                { 71 ,1.99394336784563M },
                { 72 ,1.99346356666187M },
                { 73 ,1.99299712588986M },
                { 74 ,1.99254349518093M },
                { 75 ,1.99210215400225M },
                { 76 ,1.99167260964466M },
                { 77 ,1.99125439538838M },
                { 78 ,1.9908470688117M },
                { 79 ,1.99045021023013M },
                { 80 ,1.99006342125445M },
                { 81 ,1.9896863234569M },
                { 82 ,1.98931855713658M },
                { 83 ,1.98895978017516M },
                { 84 ,1.98860966697572M },
                { 85 ,1.98826790747722M },
                { 86 ,1.98793420623902M },
                { 87 ,1.98760828158909M },
                { 88 ,1.98728986483117M },
                { 89 ,1.98697869950628M },
                { 90 ,1.98667454070376M },
                { 91 ,1.98637715441864M },
                { 92 ,1.98608631695113M },
                { 93 ,1.9858018143458M },
                { 94 ,1.98552344186662M },
                { 95 ,1.98525100350548M },
                { 96 ,1.98498431152247M },
                { 97 ,1.98472318601398M },
                { 98 ,1.98446745450847M },
                { 99 ,1.98421695158643M },
                { 100 ,1.98397151852355M },
                { 101 ,1.9837310029556M },
                { 102 ,1.98349525856288M },
                { 103 ,1.98326414477344M },
                { 104 ,1.98303752648372M },
                { 105 ,1.98281527379505M },
                { 106 ,1.98259726176549M },
                { 107 ,1.98238337017569M },
                { 108 ,1.98217348330773M },
                { 109 ,1.98196748973646M },
                { 110 ,1.98176528213238M },
                { 111 ,1.9815667570749M },
                { 112 ,1.98137181487629M },
                { 113 ,1.98118035941467M },
                { 114 ,1.98099229797584M },
                { 115 ,1.98080754110391M },
                { 116 ,1.98062600245909M },
                { 117 ,1.9804475986834M },
                { 118 ,1.98027224927297M },
                { 119 ,1.98009987645694M },
                { 120 ,1.97993040508244M },
                { 121 ,1.97976376250539M },
                { 122 ,1.97959987848664M },
                { 123 ,1.9794386850933M },
                { 124 ,1.97928011660486M },
                { 125 ,1.97912410942378M },
                { 126 ,1.97897060199061M },
                { 127 ,1.97881953470288M },
                { 128 ,1.97867084983783M },
                { 129 ,1.97852449147925M },
                { 130 ,1.97838040544703M },
                { 131 ,1.97823853923036M },
                { 132 ,1.97809884192414M },
                { 133 ,1.97796126416772M },
                { 134 ,1.97782575808712M },
                { 135 ,1.97769227723925M },
                { 136 ,1.97756077655893M },
                { 137 ,1.97743121230818M },
                { 138 ,1.97730354202767M },
                { 139 ,1.97717772449032M },
                { 140 ,1.97705371965711M },
                { 141 ,1.97693148863424M },
                { 142 ,1.97681099363286M },
                { 143 ,1.97669219792979M },
                { 144 ,1.97657506583044M },
                { 145 ,1.97645956263293M },
                { 146 ,1.9763456545938M },
                { 147 ,1.97623330889534M },
                { 148 ,1.97612249361372M },
                { 149 ,1.97601317768919M },
                { 150 ,1.97590533089663M },
                { 151 ,1.97579892381794M },
                { 152 ,1.97569392781529M },
                { 153 ,1.97559031500523M },
                { 154 ,1.97548805823433M },
                { 155 ,1.97538713105512M },
                { 156 ,1.97528750770345M },
                { 157 ,1.97518916307659M },
                { 158 ,1.97509207271208M },
                { 159 ,1.97499621276747M },
                { 160 ,1.97490156000081M },
                { 161 ,1.97480809175181M },
                { 162 ,1.97471578592377M },
                { 163 ,1.97462462096635M },
                { 164 ,1.97453457585847M },
                { 165 ,1.97444563009241M },
                { 166 ,1.974357763658M },
                { 167 ,1.97427095702806M },
                { 168 ,1.97418519114332M },
                { 169 ,1.97410044739898M },
                { 170 ,1.97401670763096M },
                { 171 ,1.9739339541031M },
                { 172 ,1.97385216949451M },
                { 173 ,1.97377133688751M },
                { 174 ,1.97369143975606M },
                { 175 ,1.97361246195439M },
                { 176 ,1.9735343877061M },
                { 177 ,1.97345720159382M },
                { 178 ,1.97338088854882M },
                { 179 ,1.97330543384146M },
                { 180 ,1.97323082307154M },
                { 181 ,1.97315704215915M },
                { 182 ,1.97308407733588M },
                { 183 ,1.97301191513629M },
                { 184 ,1.97294054238935M },
                { 185 ,1.97286994621089M },
                { 186 ,1.97280011399543M },
                { 187 ,1.9727310334089M },
                { 188 ,1.97266269238131M },
                { 189 ,1.97259507909966M },
                { 190 ,1.97252818200133M },
                { 191 ,1.97246198976719M },
                { 192 ,1.97239649131557M },
                { 193 ,1.97233167579577M },
                { 194 ,1.9722675325821M },
                { 195 ,1.97220405126844M },
                { 196 ,1.97214122166206M },
                { 197 ,1.97207903377848M },
                { 198 ,1.97201747783634M },
                { 199 ,1.97195654425175M },
                { 200 ,1.97189622363389M }
            };
        }
    }
}
