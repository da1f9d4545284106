/*
 * A survey with a one-variable additional-data definition is built in code and exported to a
 * tab-delimited file and to XML, and each is imported back. Another test maps a DataTable onto
 * survey fields with CreateSurveyFromExternalData. The last feeds cut-down REC, DBF, WNS and XML
 * files to the importers and collects their failure types. Files go to the temp folder under
 * unique names from TempFile.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using VelleRa.BLL;
using VelleRa.BLL.Core;
using VelleRa.BLL.Core.Data;
using VelleRa.BLL.Tools;
using Xunit;
using Record = VelleRa.BLL.Core.Record;

namespace VelleRa.Tests
{
    /// <summary>The nutritional survey's data jobs: export read back with its additional data, and broken imports reported.</summary>
    [Collection("Database")]
    public class NSTests
    {
        private static string TempFile(string ext)
        {
            return Path.Combine(Path.GetTempPath(), DatabaseFixture.Unique() + ext);
        }

        private static Survey SurveyWithWater()
        {
            // The definition has one section, S1, holding a text variable WATER; each of the two
            // records, girls with the same measurements, gets WATER "well" or "river" and a
            // matching note.
            Survey s = new Survey(new AdditionalData("<Data><Cat ID=\"S1\" Descr=\"Household\"><Txt ID=\"WATER\" Descr=\"Water source\"></Txt></Cat></Data>")) { Name = "Export " + DatabaseFixture.Unique() };
            foreach (string water in new[] { "well", "river" })
            {
                Record r = new Record(s) { Sex = Gender.Girl, DateOfBirth = new DateTime(2020, 1, 1), Date = new DateTime(2020, 12, 31), Weight = 9m, Height = 75m, IsRecumbent = true, Notes = "from the " + water };
                // Sets the creator that the delimited round trip must bring back as CreatedBy
                // "nurse".
                r.SetCreatedByImport("nurse");
                ((Text)r.AdditionalData.FindSection("S1").FindVariable("WATER")).Value = water;
                s.Records.Add(r);
            }
            return s;
        }

        [Fact]
        public void ExportedSurveyKeepsItsAdditionalDataDefinitionValuesNotesAndCreator()
        {
            Survey s = SurveyWithWater();
            string txt = TempFile(".txt"), xml = TempFile(".xml");
            // The first record's HasOedema is left as it is and is expected to read back as false,
            // while the null on the second comes back null.
            s.Records[1].HasOedema = null; // unknown, written as an empty cell
            Survey.ExportSurveyToDelimitedFile(s, txt, '\t', true);
            // Each variable in the definition gets its own column named by its ID, and the whole
            // definition XML is written in a column named after Survey.Field.AdditionalDataDef.
            DataTable table = ImportExport.Delimited.ParseFile(txt, '\t', true);
            Assert.Equal(new[] { "well", "river" }, table.Rows.Cast<DataRow>().Select(r => (string)r["WATER"]));
            Assert.Equal(s.AdditionalDataDef.GetXML(), (string)table.Rows[0][Survey.Field.AdditionalDataDef.ToString()]);
            Record[] read = Survey.ImportSurveysFromDelimitedFile(txt, '\t').Single().Records.ToArray();
            Assert.Equal(new[] { "from the well", "from the river" }, read.Select(r => r.Notes));
            Assert.All(read, r => Assert.Equal("nurse", r.CreatedBy));
            Assert.Equal(new bool?[] { false, null }, read.Select(r => r.HasOedema));
            s.Records[1].HasOedema = false;

            Survey.ExportSurveysToXML(new BaseDataList<Survey> { s }, xml, false);
            Survey back = Survey.ImportSurveysFromXML(xml).Single();
            // The XML round trip must keep the definition word for word, and each record's WATER
            // value must come back in order.
            Assert.Equal(s.AdditionalDataDef.GetXML(), back.AdditionalDataDef.GetXML());
            Assert.Equal(new[] { "well", "river" }, back.Records.Select(r => ((Text)r.AdditionalData.FindSection("S1").FindVariable("WATER")).Value));
        }

        [Fact]
        public void MappedImportSkipsABadSexWarnsOfABadWeightAndNeedsTheSexColumn()
        {
            // Only Sex and Weight are mapped, so the Note column is unmapped.
            DataTable t = new DataTable();
            foreach (string c in new[] { "Sex", "Weight", "Note" }) t.Columns.Add(c);
            t.Rows.Add("1", "9.5", "a");
            t.Rows.Add("x", "9.5", "b");
            t.Rows.Add("2", "99", "c"); // above the 58 kg limit
            var map = new Dictionary<Survey.Field, string> { { Survey.Field.Sex, "Sex" }, { Survey.Field.Weight, "Weight" } };
            Survey s = Survey.CreateSurveyFromExternalData(t, map, out ImportExport.ImportFieldError[] errors, out bool warning);
            Assert.Equal(new[] { 9.5m, (decimal?)null }, s.Records.Select(r => r.Weight));
            Assert.Equal("2 Sex", string.Join(",", errors.Select(e => e.LineIndex + " " + e.FieldName)));
            Assert.True(warning);
            // The unmapped Note column is stored in each record's additional data as variable Note
            // in section Imported; only the two kept rows, a and c, are left.
            Assert.Equal(new[] { "a", "c" }, s.Records.Select(r => r.AdditionalData.GetVariableValueAsString(new VariableDescriptor("Imported", "Note"))));

            // With no mapping for Sex the import fails as a whole with MissingField.
            var ex = Assert.Throws<ImportExport.ImportException>(() => Survey.CreateSurveyFromExternalData(t, new Dictionary<Survey.Field, string>(), out errors, out warning));
            Assert.Equal(ImportExport.ImportFailureType.MissingField, ex.FailureType);
        }

        [Fact]
        public void BrokenImportFilesAreReportedAsInvalid()
        {
            string rec = TempFile(".rec"), dbf = TempFile(".dbf"), wns = TempFile(".wns"), xml = TempFile(".xml");
            File.WriteAllText(rec, "2 fields\nSex 0 0\n");                     // field line with fewer than 8 parts
            File.WriteAllBytes(dbf, new byte[] { 3, 1, 1, 1, 5, 0, 0, 0, 97, 0 }); // header cut short
            File.WriteAllText(wns, "title\ncolumns\n");                      // no settings marker
            File.WriteAllText(xml, "<Surveys><Survey Name=\"x\"><Records><Record Date=\"soon\" /></Records></Survey>");
            var failures = new List<ImportExport.ImportFailureType>
            {
                Assert.Throws<ImportExport.ImportException>(() => ImportExport.External.ParseRECFile(rec)).FailureType,
                Assert.Throws<ImportExport.ImportException>(() => ImportExport.External.ParseDBFFile(dbf)).FailureType,
                Assert.Throws<ImportExport.ImportException>(() => Survey.ImportSurveyFromPhaseIWNS(wns, out _, out _)).FailureType,
                Assert.Throws<ImportExport.ImportException>(() => Survey.ImportSurveysFromXML(xml)).FailureType
            };
            // All four importers must report their broken input as InvalidStructure.
            Assert.All(failures, f => Assert.Equal(ImportExport.ImportFailureType.InvalidStructure, f));
        }
    }
}
