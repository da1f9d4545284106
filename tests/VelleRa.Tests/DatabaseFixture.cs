/*
 * xUnit creates a single DatabaseFixture for every test class marked [Collection("Database")] and
 * runs those classes one after another, so they all share the database path and the static Global
 * state this constructor sets up. Tests reach the file directly through Scalar and make their data
 * distinct with Unique; Dispose closes Global and then deletes the file.
 */
using System;
using System.Data.SqlServerCe;
using System.IO;
using VelleRa.BLL;
using VelleRa.BLL.Core;
using Xunit;

namespace VelleRa.Tests
{
    /// <summary>
    /// One database for the whole assembly (Global is static): built by UpdateDatabase into a temp
    /// file and opened with Global.Init as the program does.
    /// </summary>
    public class DatabaseFixture : IDisposable
    {
        /// <summary>
        /// Static, so tests and Scalar can use the path without the fixture instance; the GUID
        /// gives each run its own file.
        /// </summary>
        public static readonly string DbFile = Path.Combine(Path.GetTempPath(), "VelleRa.Tests." + Guid.NewGuid().ToString("N") + ".sdf");

        public DatabaseFixture()
        {
            // The test setup treats a return value of 0 from UpdateDatabase as success; any other
            // value fails the setup of the whole collection.
            Assert.Equal(0, UpdateDatabase.Program.Main(new[] { DbFile }));
            Global.Init(DbFile, 4091, "n/a", false);
            // Tests that check the user name on log entries expect this "tester" user.
            Global.CurrentUser = User.CreateDummyUser("tester", UserRole.Administrator);
        }

        public static object Scalar(string sql)
        {
            // Opens a separate connection for each call, apart from the one Global uses, and
            // closes it once the single value has been read.
            using (SqlCeConnection con = new SqlCeConnection("Data Source=" + DbFile))
            {
                con.Open();
                using (var com = con.CreateCommand())
                {
                    com.CommandText = sql;
                    return com.ExecuteScalar();
                }
            }
        }

        public static string Unique()
        {
            // Takes the first 10 hex digits of a new GUID, short enough to add to names and codes.
            return Guid.NewGuid().ToString("N").Substring(0, 10);
        }

        public void Dispose()
        {
            Global.Exit();
            File.Delete(DbFile);
        }
    }

    [CollectionDefinition("Database")]
    public class DatabaseCollection : ICollectionFixture<DatabaseFixture>
    {
    }
}
