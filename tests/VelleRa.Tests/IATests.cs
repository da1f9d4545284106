/*
 * Children are saved through Save with DisplayIDs in the 9000s and unique last names, then found
 * again through SearchChildren with a trailing wildcard. One test makes a list save fail partway
 * and retries it; one exports to tab, semicolon and XML files and reads the XML back; one builds a
 * Phase I .dat file line by line and checks which children, visits and errors come out of it.
 * Temporary files are named with DatabaseFixture.Unique().
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using VelleRa.BLL;
using VelleRa.BLL.Core;
using VelleRa.BLL.Core.Data;
using VelleRa.BLL.Tools;
using Xunit;

namespace VelleRa.Tests
{
    /// <summary>
    /// The data behind the individual-assessment jobs: the children search, the
    /// export formats and the .dat and XML imports, through the BLL calls IAMain makes.
    /// </summary>
    [Collection("Database")]
    public class IATests
    {
        /// <summary>
        /// Saves a boy born on 2024-01-10; unless withVisit is false he gets one visit a year later
        /// (9.1 kg, 74 cm, lying). The returned child has been saved, so its ChildID and its visit
        /// can be used at once.
        /// </summary>
        private static Child Save(string last, int? id, bool withVisit = true)
        {
            Child c = new Child { FirstName = "Ida", LastName = last, DisplayID = id, Sex = Gender.Boy, DateOfBirth = new DateTime(2024, 1, 10) };
            if (withVisit)
                c.Visits.Add(new Visit(c) { Date = new DateTime(2025, 1, 10), Weight = 9.1m, Height = 74m, IsRecumbent = true });
            c.ApplyDataChanges();
            return c;
        }

        [Fact]
        public void SearchFindsByWildcardNameAndByIDRangeAndSex()
        {
            string tag = DatabaseFixture.Unique();
            Save(tag + "a", 9001); Save(tag + "b", 9002); Save("x" + tag, 9003);
            // "tag*" matches the two names that start with the tag, not "x" + tag, giving 2;
            // Gender.Undefined applies no sex filter here.
            Assert.Equal(2, Child.SearchChildren(null, tag + "*", Gender.Undefined, null, null, false, null, null).Count);
            // The ID range 9002 to 9003 includes both ends, so it returns exactly those two
            // children whatever their names.
            Assert.Equal(new[] { 9002, 9003 }, Child.SearchChildren(null, null, Gender.Undefined, 9002, 9003, false, null, null).Select(c => c.DisplayID.Value).OrderBy(i => i).ToArray());
            // Every saved child is a boy, so a Girl filter finds none; with the sixth argument
            // true, none of the three is expected either.
            Assert.Empty(Child.SearchChildren(null, tag + "*", Gender.Girl, null, null, false, null, null));
            Assert.Empty(Child.SearchChildren(null, tag + "*", Gender.Undefined, null, null, true, null, null));
        }

        /// <summary>
        /// The first save removes 9101 and adds 9103, then throws on the child whose sex is
        /// Undefined. The second save, after the sex is fixed, must still carry out that deletion
        /// and addition once each, leaving exactly 9102 and 9103.
        /// </summary>
        [Fact]
        public void ListSaveThatFailsOnALaterChildKeepsItsDeletionAndAdditionForTheNextTry()
        {
            string tag = DatabaseFixture.Unique();
            Child gone = Save(tag, 9101, false), broken = Save(tag, 9102, false);
            BaseDataList<Child> list = new BaseDataList<Child> { gone, new Child { LastName = tag, DisplayID = 9103, Sex = Gender.Girl }, broken };
            list.RemoveWithDelete(gone);
            broken.Sex = Gender.Undefined; // its update throws
            Assert.ThrowsAny<Exception>(() => list.ApplyDataChanges());
            broken.Sex = Gender.Boy;
            list.ApplyDataChanges();
            Assert.Equal(new[] { 9102, 9103 }, Child.SearchChildren(null, tag + "*", Gender.Undefined, null, null, false, null, null).Select(c => c.DisplayID.Value).OrderBy(i => i).ToArray());
        }

        [Fact]
        public void ExportWritesEachFormatAndTheXmlImportsBack()
        {
            string tag = DatabaseFixture.Unique();
            Child c = Save(tag, 9100);
            // Gives the visit one numeric variable, Meals in section S, with the value 3.
            c.Visits[0].AdditionalData = new AdditionalData("<Data><Cat ID=\"S\" Descr=\"s\"><Num Min=\"0\" Max=\"10\" ID=\"Meals\" Descr=\"m\">3</Num></Cat></Data>");
            c.ApplyDataChanges();
            // The first child is reloaded from the database; the second, with the last name tag +
            // "nv", has no visits.
            BaseDataList<Child> list = new BaseDataList<Child> { new Child(c.ChildID), Save(tag + "nv", 9101, false) };
            // The template defines the same Meals variable without a value and is passed to the
            // delimited exports, which add a Meals column.
            AdditionalData template = new AdditionalData("<Data><Cat ID=\"S\" Descr=\"s\"><Num Min=\"0\" Max=\"10\" ID=\"Meals\" Descr=\"m\" /></Cat></Data>");
            string dir = Path.GetTempPath(), tab = Path.Combine(dir, tag + ".txt"), semi = Path.Combine(dir, tag + ".csv"), xml = Path.Combine(dir, tag + ".xml");
            // Tab export with the fourth argument true and semicolon export with it false; the
            // asserts show that only the first file has the WHZ column.
            Child.ExportChildrenToDelimitedFile(list, tab, '\t', true, template);
            Child.ExportChildrenToDelimitedFile(list, semi, ';', false, template);
            Child.ExportChildrenToXML(list, xml, true);

            string[] t = File.ReadAllLines(tab), s = File.ReadAllLines(semi);
            // One header line plus one row per child: the child without visits still has a row.
            Assert.Equal(3, t.Length); // a child without visits still has its row
            string[] head = t[0].Split('\t'), row = t[1].Split('\t');
            Assert.Equal("Meals", head.Last());
            Assert.Equal("3", row.Last());
            // The weight is written with a dot as the decimal separator.
            Assert.Equal("9.1", row[Array.IndexOf(head, "Weight")]);
            Assert.NotEqual("", row[Array.IndexOf(head, "WHZ")]);
            Assert.Equal("", row[Array.IndexOf(head, "HCZ")]); // no head circumference, no z-score
            Assert.DoesNotContain("WHZ", s[0].Split(';'));
            // In the semicolon file the third column holds the last name.
            Assert.Equal(tag, s[1].Split(';')[2]);

            // The XML import keeps the export order, and the child without visits comes back
            // without visits.
            BaseDataList<Child> back = Child.ImportChildrenFromXML(xml);
            Assert.Equal(new[] { tag, tag + "nv" }, back.Select(x => x.LastName).ToArray());
            Assert.Equal(74m, back[0].Visits.Single().Height);
            Assert.Contains(">3</Num>", back[0].Visits[0].AdditionalData.GetXML());
        }

        /// <summary>A bad sex drops that child and a bad visit date drops that visit; both are reported by 0-based line. End of file ends the last child's visits.</summary>
        [Fact]
        public void DatImportReportsBrokenLinesReadsToTheEndAndABrokenStructureFails()
        {
            // m marks the start of each child, and t is filler that several fixed lines repeat.
            // The visit fields are tab-separated and give weight "9,5" with a comma, which is read
            // as 9.5.
            string m = "\u00a5", t = "   \t", visit = "\t\t9,5\t0\tl\t74" + new string('\t', 26);
            // Index 0 starts Ida, 1 and 2 are her header and sex, and 3 to 7 are fixed lines.
            // Index 8 is a good visit and 9 a visit with the date "bad". Index 10 starts a second
            // child whose sex at 12 is "x", and 13 is empty.
            string[] lines = { m, "Dat\tIda\t1", "m", "01/10/2024\t0\t0", "   n", t + t + t + t, t + t + t + t + t + t, t + t + t + t + t + t + t + t + t,
                "2025-01-10" + visit, "bad" + visit, m, "Dat\tBad\t2", "x", "" };
            string file = Path.Combine(Path.GetTempPath(), DatabaseFixture.Unique() + ".dat");
            File.WriteAllText(file, string.Join("\r\n", lines) + "\r\n", Encoding.GetEncoding("ISO-8859-1"));
            ImportExport.ImportFieldError[] errors;
            bool warning;
            BaseDataList<Child> read = Child.ImportChildrenFromPhaseIDAT(file, out errors, out warning);
            Assert.Equal("Ida", read.Single().FirstName);
            Assert.Equal(9.5m, read[0].Visits.Single().Weight);
            // The trace gives two errors: index 9 for the visit date and index 12 for the sex. Ida
            // keeps only her good visit, and the second child is dropped.
            Assert.Equal(new[] { "9 Date", "12 Sex" }, errors.Select(e => e.LineIndex + " " + e.FieldName).ToArray());

            // A file that ends on a visit line, with no blank line after it, imports every child and visit.
            string[] ida = lines.Take(9).ToArray();
            // The first nine lines are Ida with one good visit; written twice with no line break
            // at the end, the file yields two children with one 9.5 kg visit each.
            File.WriteAllText(file, string.Join("\r\n", ida.Concat(ida)), Encoding.GetEncoding("ISO-8859-1"));
            Assert.Equal(new decimal?[] { 9.5m, 9.5m }, Child.ImportChildrenFromPhaseIDAT(file, out errors, out warning).SelectMany(c => c.Visits).Select(v => v.Weight));

            // A child cut off right after its sex line is not a field error: the whole import
            // fails with InvalidStructure.
            File.WriteAllText(file, m + "\r\nDat\tIda\t1\r\nm\r\n", Encoding.GetEncoding("ISO-8859-1"));
            Assert.Equal(ImportExport.ImportFailureType.InvalidStructure, Assert.Throws<ImportExport.ImportException>(() => Child.ImportChildrenFromPhaseIDAT(file, out errors, out warning)).FailureType);
            // An invalid Sex value in the XML import also fails the whole file with
            // InvalidStructure, rather than being reported as a field error.
            File.WriteAllText(file, "<Children><Child Sex=\"x\"/></Children>");
            Assert.Equal(ImportExport.ImportFailureType.InvalidStructure, Assert.Throws<ImportExport.ImportException>(() => Child.ImportChildrenFromXML(file)).FailureType);
        }
    }
}
