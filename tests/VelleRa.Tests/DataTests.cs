/*
 * Integration tests that save business objects with ApplyDataChanges and read them back through
 * their loading constructors or static queries on the shared test database. Each test adds a
 * DatabaseFixture.Unique() tag to the names and codes it checks, so rows left by other tests in
 * the same database cannot match its assertions. The reference-list test writes its input as
 * temporary tab-separated files, loads them, checks the lists and then clears them. The other
 * tests cover a child with parents, address and visits, a user's stored password, and searches by
 * address and parent name.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using VelleRa.BLL;
using VelleRa.BLL.Core;
using VelleRa.BLL.Reference;
using VelleRa.BLL.Tools;
using Xunit;

namespace VelleRa.Tests
{
    [Collection("Database")]
    public class DataTests
    {
        /// <summary>
        /// Saves a child together with its mother, father, address and two visits, reloads it by
        /// ID, then changes one visit and saves again to check that the update reaches the
        /// database.
        /// </summary>
        [Fact]
        public void ChildWithParentsAddressAndVisitsIsSavedAndLoaded()
        {
            string tag = DatabaseFixture.Unique();
            Mother mother = new Mother { FirstName = "Ann", LastName = "M" + tag, Height = 162.5m };
            // Each related record is saved before the child is built, because the child takes its
            // MotherID, FatherID and AddressID from the saved objects.
            mother.ApplyDataChanges();
            Father father = new Father { FirstName = "Bob", LastName = "F" + tag };
            father.ApplyDataChanges();
            Address address = new Address { StreetInfo = "1 Main Street", Place = "P" + tag, Country = "Testland" };
            address.ApplyDataChanges();
            Child child = new Child { FirstName = "Cleo", LastName = tag, Sex = Gender.Girl, DateOfBirth = new DateTime(2020, 1, 1),
                MotherID = mother.MotherID, FatherID = father.FatherID, AddressID = address.AddressID };
            // The two visits fall half a year and one year after the birth date, weighing 7.5 and
            // 9.5; the assertions below expect them back in this order.
            foreach (var v in new[] { new { Date = new DateTime(2020, 7, 1), Weight = 7.5m }, new { Date = new DateTime(2020, 12, 31), Weight = 9.5m } })
            {
                Visit visit = new Visit(child) { Date = v.Date, Weight = v.Weight, Height = 70.0m, IsRecumbent = true };
                visit.SoftSave();
                child.Visits.Add(visit);
            }
            child.ApplyDataChanges();

            // A new Child loaded by ID is used instead of the in-memory object, so the asserts see
            // what was stored, including the mother's height, the father's name and the address
            // place.
            Child loaded = new Child(child.ChildID);
            Assert.Equal(tag, loaded.LastName);
            Assert.Equal(Gender.Girl, loaded.Sex);
            Assert.Equal(new DateTime(2020, 1, 1), loaded.DateOfBirth);
            Assert.Equal(162.5m, loaded.ChildMother.Height);
            Assert.Equal("F" + tag, loaded.ChildFather.LastName);
            Assert.Equal("P" + tag, loaded.ChildAddress.Place);
            Assert.Equal(new[] { new DateTime(2020, 7, 1), new DateTime(2020, 12, 31) }, loaded.Visits.Select(v => v.Date));
            Assert.Equal(new decimal?[] { 7.5m, 9.5m }, loaded.Visits.Select(v => v.Weight));
            // No additional data was set on the visits, so the first one is expected to load with
            // AdditionalData null.
            Assert.Null(loaded.Visits[0].AdditionalData);

            // Only the second visit changes, from 9.5 to 9.8; saving through the child and loading
            // it again by ID shows that the visit's new weight was stored.
            loaded.Visits[1].Weight = 9.8m;
            loaded.ApplyDataChanges();
            Assert.Equal(9.8m, new Child(child.ChildID).Visits[1].Weight);
        }

        /// <summary>
        /// Loads countries, SALB boundaries and districts from files, checks how each is listed,
        /// then checks that the clear calls remove them.
        /// </summary>
        [Fact]
        public void CountriesSalbAndDistrictsAreLoadedListedAndCleared()
        {
            string dir = Path.Combine(Path.GetTempPath(), "VelleRa.Tests." + DatabaseFixture.Unique());
            Directory.CreateDirectory(dir);
            // Writes a file into the test folder as UTF-8 without a byte-order mark and returns
            // its path; the non-ASCII country name is expected to come back unchanged.
            Func<string, string, string> write = (name, text) => { string f = Path.Combine(dir, name); File.WriteAllText(f, text, new UTF8Encoding(false)); return f; };
            // Each country line is an ISO3 code, a tab and a name; QQA and QQB are codes the test
            // uses only as its own test values.
            Country.LoadCountriesFromFile(write("countries.txt", "QQA\tQuebeland\nQQB\tÅland Test\n"));
            Country qqa = Country.GetCountries(false).Single(c => c.ISO3Code == "QQA");
            Assert.Contains(Country.GetCountries(false), c => c.Name == "Åland Test");

            // Each SALB line holds a level-1 name, a level-1 code, a level-2 name and a level-2
            // code, and every code starts with a country's ISO3 code. The asserts expect the two
            // North rows to become one level-1 boundary under QQA, and Isles to go under QQB.
            SALB.LoadSALBFromFile(write("salb.txt", "North\tQQA001\tNorth East\tQQA001001\nNorth\tQQA001\tNorth West\tQQA001002\nSouth\tQQA002\tSouth Bay\tQQA002001\nIsles\tQQB001\tMain Isle\tQQB001001\n"), Country.GetCountries(false));
            Assert.Equal(new[] { "North", "South" }, SALB.Level1.GetBoundaries(qqa.CountryID, false).Select(l => l.Name).OrderBy(n => n));
            Assert.Equal(new[] { "Isles" }, SALB.Level1.GetBoundaries(Country.GetCountries(false).Single(c => c.ISO3Code == "QQB").CountryID, false).Select(l => l.Name));
            // Level 2 is queried with the level-1 code without its country prefix: "001" picks
            // North East and North West, but not South Bay, which belongs to 002.
            Assert.Equal(new[] { "North East", "North West" }, SALB.Level2.GetBoundaries(qqa.CountryID, "001", false).Select(l => l.Name).OrderBy(n => n));

            // The file also holds "alpha"; the expected list has only Alpha and Beta, so a name
            // that differs from an earlier one only by case is expected to be dropped.
            GeographicalData.LoadFromFile(GeographicalData.DataType.Districts, write("districts.txt", "Alpha\nBeta\nalpha\n"));
            Assert.Equal(new[] { "Alpha", "Beta" }, GeographicalData.GetAll(GeographicalData.DataType.Districts, false).OrderBy(n => n));

            SALB.ClearAll();
            Country.ClearCountries();
            GeographicalData.ClearAll(GeographicalData.DataType.Districts);
            Assert.Empty(SALB.Level1.GetBoundaries(qqa.CountryID, false));
            Assert.DoesNotContain(Country.GetCountries(false), c => c.ISO3Code == "QQA");
            Assert.Empty(GeographicalData.GetAll(GeographicalData.DataType.Districts, false));
            Directory.Delete(dir, true);
        }

        /// <summary>
        /// Saves a user whose password holds a quote and a space, then checks the lookups, the
        /// loaded fields and the raw stored column.
        /// </summary>
        [Fact]
        public void UserIsSavedWithCypheredPasswordAndFound()
        {
            string name = "u" + DatabaseFixture.Unique();
            User user = new User { UserName = name, Password = "pa'ss word", Role = UserRole.PowerUser };
            user.ApplyDataChanges();

            Assert.True(User.DoesUserNameExist(name));
            Assert.False(User.DoesUserNameExist(name + "x"));
            User found = User.GetAllUsers().Single(u => u.UserID == user.UserID);
            Assert.Equal(name, found.UserName);
            Assert.Equal("pa'ss word", found.Password);
            Assert.Equal(UserRole.PowerUser, found.Role);
            // Reads the column directly through the fixture's own connection, bypassing User, to
            // see the value as it sits in the table.
            string stored = (string)DatabaseFixture.Scalar("select Password from Users where UserID = " + user.UserID);
            Assert.NotEqual("pa'ss word", stored);
            // The stored text differs from the password, but Cypher.Decrypt gives the original
            // password back.
            Assert.Equal("pa'ss word", Cypher.Decrypt(stored));
        }

        /// <summary>
        /// Two addresses carry the tag, one in the street text and one in the e-mail address; the
        /// third address is not meant to match.
        /// </summary>
        [Fact]
        public void AddressSearchReturnsMatches()
        {
            string tag = DatabaseFixture.Unique();
            new Address { StreetInfo = "12 " + tag + " Road", Place = "Springfield" }.ApplyDataChanges();
            new Address { Place = "Shelbyville", Email = tag + "@example.org" }.ApplyDataChanges();
            new Address { Place = "Elsewhere " + DatabaseFixture.Unique() }.ApplyDataChanges();

            // Searching with the tag in upper case still counts both addresses, so the count is
            // expected to ignore case.
            Assert.Equal(2, Address.CountSearchResults(tag.ToUpperInvariant()));
            Assert.Equal(new[] { "Shelbyville", "Springfield" }, Address.SearchAddresses(tag).Select(a => a.Place).OrderBy(p => p));
            Assert.Equal(0, Address.CountSearchResults("no such " + tag));
        }

        /// <summary>
        /// Names with apostrophes are searched both in their own case and, for the father, in lower
        /// case, and each search finds exactly one parent.
        /// </summary>
        [Fact]
        public void ParentSearchFindsNamesWithApostrophes()
        {
            string tag = DatabaseFixture.Unique();
            new Mother { FirstName = "Siobhan", LastName = "O'Brien" + tag }.ApplyDataChanges();
            new Father { FirstName = "Liam", LastName = "D'Arcy" + tag }.ApplyDataChanges();

            Assert.Equal(1, Mother.CountSearchResults("O'Brien" + tag));
            Assert.Equal("O'Brien" + tag, Mother.SearchMothers("O'Brien" + tag).Single().LastName);
            Assert.Equal(1, Father.CountSearchResults("d'arcy" + tag));
            Assert.Equal("D'Arcy" + tag, Father.SearchFathers("D'Arcy" + tag).Single().LastName);
        }
    }
}
