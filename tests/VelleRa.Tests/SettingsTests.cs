/*
 * Writes small UTF-8 files with Write. The log test checks which entries CleanUpLog keeps, that a
 * new entry carries the current user and that a damaged log starts again empty. The other test
 * checks that one bad line in a provinces, SALB or countries file throws and leaves none of that
 * file's entries loaded.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using VelleRa.BLL.Reference;
using VelleRa.BLL.Tools;
using Xunit;

namespace VelleRa.Tests
{
    /// <summary>
    /// The log the program opens at start (Init, then CleanUpLog(8)) and the all-or-nothing loading of
    /// the reference list files behind the Settings dialog.
    /// </summary>
    [Collection("Database")]
    public class SettingsTests
    {
        private static string Write(string text)
        {
            string f = Path.Combine(Path.GetTempPath(), "VelleRa.Tests." + DatabaseFixture.Unique() + ".txt");
            File.WriteAllText(f, text, new UTF8Encoding(false));
            return f;
        }

        [Fact]
        public void LogWritesEntriesAndCleansUpOnlyThoseOlderThanTheWeeksKept()
        {
            // Day-month-year dates with 24-hour time, the format in which the test writes its
            // readable entries.
            Func<DateTime, string> date = d => d.ToString("dd-MM-yyyy HH:mm:ss");
            string log = Write("<Log><Entries>" +
                "<Entry Date=\"" + date(DateTime.Now.AddDays(-57)) + "\" UserName=\"a\" ErrorLevel=\"2\">old</Entry>" +
                "<Entry Date=\"" + date(DateTime.Now.AddDays(-55)) + "\" UserName=\"b\" ErrorLevel=\"1\">recent</Entry>" +
                "<Entry Date=\"2001-02-03T04:05:06\" UserName=\"c\" ErrorLevel=\"0\">old format</Entry>" +
                "<Entry Date=\"yesterday\" UserName=\"d\" ErrorLevel=\"0\">unreadable date</Entry>" +
                "</Entries></Log>");
            XMLLog.Init(log);
            // Keeping 8 weeks (56 days) removes the entry dated 57 days back and the 2001 entry,
            // and keeps the one dated 55 days back. The entry with the unreadable date stays in
            // the file but is not returned by GetEntries.
            XMLLog.CleanUpLog(8);
            // The user name on the new entry comes from the fixture's current user, "tester".
            XMLLog.Log(new DateTime(2026, 12, 15, 18, 30, 5), XMLLog.LogLevel.Error, "a fault");

            // Calling Init again reads the file from disk, so the asserts see what was actually
            // written.
            XMLLog.Init(log);
            Assert.Equal(new[] { "recent", "a fault" }, XMLLog.GetEntries().Select(e => e.Message));
            XMLLog.Entry written = XMLLog.GetEntries().Last();
            Assert.Equal(new DateTime(2026, 12, 15, 18, 30, 5), written.Time);
            Assert.Equal(XMLLog.LogLevel.Error, written.ErrorLevel);
            Assert.Equal("tester", written.UserName);
            Assert.Contains("unreadable date", File.ReadAllText(log));
            // ">old" would match the text of both the "old" entry and the "old format" entry, so
            // neither may remain.
            Assert.DoesNotContain(">old", File.ReadAllText(log));

            // A damaged log, or one without Entries, starts again empty and takes new entries.
            foreach (string text in new[] { "not xml", "<Log/>" })
            {
                // Text that is not XML, and a log without an Entries element.
                File.WriteAllText(log, text);
                XMLLog.Init(log);
                XMLLog.Log(DateTime.Now, XMLLog.LogLevel.Warning, "after damage");
                XMLLog.Init(log);
                Assert.Equal("after damage", XMLLog.GetEntries().Single().Message);
            }
        }

        [Fact]
        public void AFaultyLineRejectsTheWholeFileAndNamesTheFault()
        {
            string tag = DatabaseFixture.Unique().Substring(0, 8);
            // The name line comes first and an empty line after it; the load throws an Exception
            // wrapping a FormatException, and even the good name is not kept.
            Exception ex = Assert.Throws<Exception>(() => GeographicalData.LoadFromFile(GeographicalData.DataType.Provinces, Write("P" + tag + "\n\n")));
            Assert.IsType<FormatException>(ex.InnerException);
            Assert.DoesNotContain("P" + tag, GeographicalData.GetAll(GeographicalData.DataType.Provinces, false));

            // ZQA is loaded correctly first, so the SALB file below has a country to match.
            Country.LoadCountriesFromFile(Write("ZQA\tQ" + tag + "\n"));
            Country zqa = Country.GetCountries(false).Single(c => c.ISO3Code == "ZQA");
            // The second row's level-2 code, ZQA002, has no digits beyond its level-1 code, unlike
            // ZQA001001 in the first row. The error names the level 2 code, and North from the
            // valid first row is not kept either.
            ex = Assert.Throws<Exception>(() => SALB.LoadSALBFromFile(Write("North\tZQA001\tNorth East\tZQA001001\nSouth\tZQA002\tSouth Bay\tZQA002\n"), Country.GetCountries(false)));
            Assert.Contains("level 2 code", ex.Message);
            Assert.Empty(SALB.Level1.GetBoundaries(zqa.CountryID, false));

            // The second country has an empty name; the message says the name is mandatory, and
            // ZQB from the first line is not loaded.
            ex = Assert.Throws<Exception>(() => Country.LoadCountriesFromFile(Write("ZQB\tB" + tag + "\nZQC\t\n")));
            Assert.Contains("name is mandatory", ex.Message);
            Assert.DoesNotContain(Country.GetCountries(false), c => c.ISO3Code == "ZQB");
        }
    }
}
