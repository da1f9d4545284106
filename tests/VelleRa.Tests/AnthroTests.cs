/*
 * Tests that run against DatabaseFixture's shared database. They sit in the xUnit collection
 * "Database", so they do not run in parallel with other tests of that collection. One test reruns
 * UpdateDatabase.Program.Main on that database and checks that each AnthroRef_ table holds one row
 * per data line of its .tsv and no repeated (Sex, x) key, which shows that reloading replaces rows
 * instead of appending them. The other tests check AnthroComputation z-scores against the LMS
 * formula, cached against uncached lookups, a rounding rule, and a survey's save, reload and
 * prevalence analysis.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using VelleRa.BLL;
using VelleRa.BLL.Core;
using VelleRa.BLL.Core.Data;
using Xunit;
using Record = VelleRa.BLL.Core.Record;

namespace VelleRa.Tests
{
    [Collection("Database")]
    public class AnthroTests
    {
        /// <summary>
        /// 2020 is a leap year of 366 days, so 31 December is 365 days after 1 January, and a visit
        /// on _visit gives an age of 365 days.
        /// </summary>
        private static readonly DateTime _birth = new DateTime(2020, 1, 1), _visit = new DateTime(2020, 12, 31); // 365 days

        [Fact]
        public void RebuildingKeepsOneCopyOfEachReferenceRow()
        {
            Assert.Equal(0, UpdateDatabase.Program.Main(new[] { DatabaseFixture.DbFile }));
            foreach (string file in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RefData"), "AnthroRef_*.tsv"))
            {
                string table = Path.GetFileNameWithoutExtension(file), x = File.ReadLines(file).First().Split('\t')[1];
                // Expected rows are the file's lines minus the header. This matches only if the
                // file has no blank lines, which LoadRefTable skips.
                int rows = File.ReadLines(file).Count() - 1;
                Assert.Equal(rows, DatabaseFixture.Scalar("select count(*) from " + table));
                // A distinct (Sex, x) count equal to the row count shows that no key occurs twice.
                Assert.Equal(rows, DatabaseFixture.Scalar(string.Format("select count(*) from (select distinct Sex, {0} from {1})", x, table)));
            }
        }

        /// <summary>
        /// LMS z-score ((x/M)^L - 1)/(L*S). For example, length 75.0 with L 1.0, M 74.0049 and S
        /// 0.03479 gives (1.013446 - 1)/0.03479 ≈ 0.387.
        /// </summary>
        private static double Z(double x, double l, double m, double s)
        {
            return (Math.Pow(x / m, l) - 1) / (l * s);
        }

        [Fact]
        public void ZScoresOfAGirlAtOneYear()
        {
            // Recumbent length below 731 days is used as measured; the reference rows are those of Sex 0, Age 365 (Length 75.0).
            var expected = new Dictionary<Indicator, double>
            {
                { Indicator.Weight4LengthOrHeight, Z(9.5, -0.3833, 9.1490, 0.09005) }, // AnthroRef_Weight4Length 0, 75.0
                { Indicator.Weight4Age, Z(9.5, -0.2022, 8.9462, 0.12267) },            // AnthroRef_Weight4Age 0, 365
                { Indicator.LengthOrHeight4Age, Z(75.0, 1.0, 74.0049, 0.03479) },      // AnthroRef_Length4Age 0, 365
                { Indicator.BMI4Age, Z(9.5 / (0.75 * 0.75), -0.3665, 16.3578, 0.08797) }, // AnthroRef_BMI4Age 0, 365
                { Indicator.HC4Age, Z(46.0, 1.0, 44.8940, 0.03027) },                  // AnthroRef_HC4Age 0, 365
                { Indicator.MUAC4Age, Z(15.0, -0.1733, 14.2062, 0.0828) },             // AnthroRef_MUAC4Age 0, 365
                { Indicator.TSF4Age, Z(10.0, -0.116, 8.005, 0.20445) },                // AnthroRef_TSF4Age 0, 365
                { Indicator.SSF4Age, Z(7.5, -0.4911, 6.5144, 0.18383) }                // AnthroRef_SSF4Age 0, 365
            };
            // Length 75.0 is in centimetres, so the BMI entry above divides by 0.75 squared: 9.5 /
            // 0.5625 ≈ 16.89.
            Func<AnthropometricResult> compute = () => AnthroComputation.GetAnthroResult((DateTime?)_birth, _visit, Gender.Girl,
                9.5m, 75.0m, true, false, 46.0m, 15.0m, 10.0m, 7.5m, AnthroMode.MELVADEX);
            AnthropometricResult res = compute();
            Assert.Equal(365m, res.AgeInDays);
            foreach (var e in expected)
                Assert.InRange((double)res.GetZScore(e.Key), e.Value - 0.0051, e.Value + 0.0051);

            // The reference tables cache gives the same answers as the database queries.
            AnthroComputation.InitReferenceTablesCache();
            AnthropometricResult cached = compute();
            foreach (Indicator ind in expected.Keys)
                Assert.Equal(res.GetZScore(ind), cached.GetZScore(ind));
        }

        [Fact]
        public void ArmAndSkinfoldZScoresBeforeTheirTablesStartAreUndefined()
        {
            // The MUAC, TSF and SSF tables start at day 91; head circumference starts at day 0.
            AnthropometricResult res = AnthroComputation.GetAnthroResult((DateTime?)_birth, _birth, Gender.Girl,
                3.2m, 49.0m, true, false, 34.0m, 15.8m, 9.6m, 6.8m, AnthroMode.MELVADEX);
            foreach (Indicator ind in new[] { Indicator.MUAC4Age, Indicator.TSF4Age, Indicator.SSF4Age })
                Assert.Equal(Global.DECIMALNaN, res.GetZScore(ind));
            Assert.NotEqual(Global.DECIMALNaN, res.GetZScore(Indicator.HC4Age));
        }

        [Fact]
        public void HalvesRoundAwayFromZero()
        {
            // The expected results are -1.23 and 1.23. Banker's rounding, which is the default of
            // decimal.Round, would give -1.22 and 1.22.
            Assert.Equal(-1.23m, AnthroComputation.Round(-1.225m, 2));
            Assert.Equal(1.23m, AnthroComputation.Round(1.225m, 2));
        }

        [Fact]
        public void SurveyIsSavedReloadedAndAnalysed()
        {
            string name = "Survey " + DatabaseFixture.Unique();
            // The cast selects the constructor overload that takes AdditionalData.
            Survey survey = new Survey((AdditionalData)null) { Name = name };
            // Weight-for-age z (AnthroRef_Weight4Age 0, 365): 6.0 -> -3.39, 6.9 -> -2.17, 7.0 -> -2.05, 9.0 -> 0.05, 11.0 -> 1.65; none without weight.
            decimal?[] weights = { 6.0m, 6.9m, 7.0m, 9.0m, 11.0m, null };
            foreach (decimal? w in weights)
            {
                Record rec = new Record(survey) { Sex = Gender.Girl, DateOfBirth = _birth, Date = _visit, Weight = w, Height = 75.0m, IsRecumbent = true, Cluster = 1 };
                rec.SoftSave();
                survey.Records.Add(rec);
            }
            survey.ApplyDataChanges();

            Survey loaded = Survey.GetAllSurveys(false).Single(s => s.SurveyID == survey.SurveyID);
            Assert.Equal(name, loaded.Name);
            Record[] records = loaded.Records.ToArray();
            // Both sides are sorted because the order of reloaded records is not relied on; the
            // null weight sorts first on each side.
            Assert.Equal(weights.OrderBy(w => w), records.Select(r => r.Weight).OrderBy(w => w));
            Assert.All(records, r => Assert.Equal(365m, r.GetAgeInDays()));

            AnalysisResult res = AnthroAnalysis.ComputePrevalences(records, true, Indicator.Weight4Age, loaded.Options, NSAnalysisType.MELVADEXGlobalDatabase, false, false);
            // There are six records but a count of 5, because the record without a weight has no
            // weight-for-age score.
            Assert.Equal(5m, res.PopCount);
            Assert.Equal(60.0m, res.SD2Neg); // 3 of 5 below -2
            Assert.Equal(20.0m, res.SD3Neg); // 1 of 5 below -3
            // A lone score has no spread, so it draws no density curve, whatever its weight.
            Assert.Empty(AnthroAnalysis.GetEpanechnikovDensityPoints(new[] { 0.5m }, new[] { 2m }, out _, out _));
        }
    }
}
