/*
 * Main takes the database path, hands it and the RefData folder beside the executable to Update,
 * and turns the outcome into an exit code. Update creates an empty file if none exists and opens
 * one connection. It then runs create table if not exists for each entry of _tables, and for each
 * row of _refTables it creates the AnthroRef_ table and calls LoadRefTable with the matching .tsv
 * file. LoadRefTable empties that table and inserts the file's rows inside one transaction; each
 * insert is built with DBHelper.ReplaceParams from typed XParam values. Every statement, schema or
 * data, is run by Execute on that same connection.
 */
using System;
using System.Data;
using System.Data.SqlServerCe;
using System.Globalization;
using System.IO;

namespace UpdateDatabase
{
    /// <summary>
    /// Creates VelleRa.sdf with every table the program uses when it is missing, then reloads the
    /// anthropometric reference tables from the .tsv files in the RefData folder beside the exe.
    /// </summary>
    public static class Program
    {
        /// <summary>
        /// Appended to the first eight entries of _tables. LastUpdatedAt is NOT NULL, so every
        /// insert into those tables has to supply it.
        /// </summary>
        private const string _AUDIT = "CreatedBy nvarchar(20) NOT NULL, LastUpdatedBy nvarchar(20) NULL, LastUpdatedAt datetime NOT NULL";
        /// <summary>
        /// Used for optional short name and place columns; COLLATE NOCASE makes comparisons on
        /// these columns ignore letter case.
        /// </summary>
        private const string _TEXT = "nvarchar(50) NULL COLLATE NOCASE";

        /// <summary>
        /// Each entry is the text that Update puts after "create table if not exists ", so it must
        /// begin with the table name and end with the closing bracket of the column list. Tables
        /// come before those whose REFERENCES name them: Surveys before Records, Mothers, Fathers
        /// and Addresses before Children, Children before Visits, Countries before SALBLevel1. The
        /// key (ChildID, Date) allows one visit per child and exact date-time.
        /// </summary>
        private static readonly string[] _tables =
        {
            "Users (UserID INTEGER PRIMARY KEY AUTOINCREMENT, UserName nvarchar(50) NOT NULL COLLATE NOCASE, Password nvarchar(255) NOT NULL, Role tinyint NOT NULL, Notes nvarchar(250) NULL, " + _AUDIT + ")",
            "Surveys (SurveyID INTEGER PRIMARY KEY AUTOINCREMENT, Name nvarchar(50) NOT NULL COLLATE NOCASE, Notes ntext NULL, AdditionalDataDef ntext NULL, Options ntext NULL, IsArchived bit NOT NULL, " + _AUDIT + ")",
            "Records (RecordID INTEGER PRIMARY KEY AUTOINCREMENT, SurveyID int NOT NULL REFERENCES Surveys(SurveyID), Date datetime NULL, Cluster int NULL, Team int NULL, DisplayID int NULL, Household int NULL, "
                + "WeightingFactor numeric(9,4) NOT NULL, FirstName " + _TEXT + ", LastName " + _TEXT + ", DateOfBirth datetime NULL, DateOfBirthIsApprox bit NOT NULL, Age numeric(9,2) NULL, Sex bit NOT NULL, "
                + "Weight numeric(6,3) NULL, Height numeric(5,1) NULL, IsRecumbent bit NOT NULL, HasOedema bit NULL, HC numeric(5,1) NULL, MUAC numeric(5,1) NULL, TSF numeric(5,1) NULL, SSF numeric(5,1) NULL, "
                + "MM1 bit NULL, MM1IsReported bit NOT NULL, MM2 bit NULL, MM2IsReported bit NOT NULL, MM3 bit NULL, MM3IsReported bit NOT NULL, MM4 bit NULL, MM4IsReported bit NOT NULL, "
                + "MM5 bit NULL, MM5IsReported bit NOT NULL, MM6 bit NULL, MM6IsReported bit NOT NULL, Notes ntext NULL, AdditionalData ntext NULL, " + _AUDIT + ", "
                + "District " + _TEXT + ", Province " + _TEXT + ", State " + _TEXT + ", Country " + _TEXT + ", SALBLevel1 " + _TEXT + ", SALBLevel2 " + _TEXT + ")",
            "Mothers (MotherID INTEGER PRIMARY KEY AUTOINCREMENT, FirstName " + _TEXT + ", LastName " + _TEXT + ", Height numeric(5,1) NULL, Weight numeric(6,3) NULL, DateOfBirth datetime NULL, DateOfBirthIsApprox bit NOT NULL, Notes ntext NULL COLLATE NOCASE, " + _AUDIT + ")",
            "Fathers (FatherID INTEGER PRIMARY KEY AUTOINCREMENT, FirstName " + _TEXT + ", LastName " + _TEXT + ", Height numeric(5,1) NULL, Weight numeric(6,3) NULL, DateOfBirth datetime NULL, DateOfBirthIsApprox bit NOT NULL, Notes ntext NULL COLLATE NOCASE, " + _AUDIT + ")",
            "Addresses (AddressID INTEGER PRIMARY KEY AUTOINCREMENT, StreetInfo nvarchar(250) NULL COLLATE NOCASE, Place nvarchar(100) NULL COLLATE NOCASE, ZIP nvarchar(20) NULL COLLATE NOCASE, District " + _TEXT + ", Province " + _TEXT + ", State " + _TEXT + ", Country " + _TEXT + ", "
                + "SALBLevel1 " + _TEXT + ", SALBLevel2 " + _TEXT + ", PhoneNumber " + _TEXT + ", Email nvarchar(100) NULL COLLATE NOCASE, " + _AUDIT + ")",
            "Children (ChildID INTEGER PRIMARY KEY AUTOINCREMENT, DisplayID int NULL, FirstName " + _TEXT + ", LastName " + _TEXT + ", DateOfBirth datetime NULL, DateOfBirthIsApprox bit NOT NULL, Sex bit NOT NULL, "
                + "MotherID int NULL REFERENCES Mothers(MotherID), FatherID int NULL REFERENCES Fathers(FatherID), AddressID int NULL REFERENCES Addresses(AddressID), Notes ntext NULL, "
                + "FollowUpDate datetime NULL, FollowUpInterval int NULL, FollowUpRefTo nvarchar(100) NULL, IsArchived bit NOT NULL, " + _AUDIT + ")",
            "Visits (ChildID int NOT NULL REFERENCES Children(ChildID), Date datetime NOT NULL, Weight numeric(6,3) NULL, Height numeric(5,1) NULL, IsRecumbent bit NOT NULL, HasOedema bit NOT NULL, "
                + "HC numeric(5,1) NULL, MUAC numeric(5,1) NULL, TSF numeric(5,1) NULL, SSF numeric(5,1) NULL, MM1 bit NULL, MM2 bit NULL, MM3 bit NULL, MM4 bit NULL, MM5 bit NULL, MM6 bit NULL, "
                + "Notes ntext NULL, AdditionalData ntext NULL, " + _AUDIT + ", PRIMARY KEY (ChildID, Date))",
            "Countries (CountryID INTEGER PRIMARY KEY AUTOINCREMENT, ISO3Code nchar(3) NOT NULL UNIQUE COLLATE NOCASE, Name nvarchar(50) NOT NULL COLLATE NOCASE)",
            "SALBLevel1 (CountryID int NOT NULL REFERENCES Countries(CountryID), Level1ID nvarchar(3) NOT NULL COLLATE NOCASE, Name nvarchar(50) NOT NULL COLLATE NOCASE, PRIMARY KEY (CountryID, Level1ID))",
            "SALBLevel2 (CountryID int NOT NULL, Level1ID nvarchar(3) NOT NULL COLLATE NOCASE, Level2ID nvarchar(3) NOT NULL COLLATE NOCASE, Name nvarchar(50) NOT NULL COLLATE NOCASE, PRIMARY KEY (CountryID, Level1ID, Level2ID))",
            "Districts (Name nvarchar(50) NOT NULL PRIMARY KEY COLLATE NOCASE)",
            "Provinces (Name nvarchar(50) NOT NULL PRIMARY KEY COLLATE NOCASE)",
            "States (Name nvarchar(50) NOT NULL PRIMARY KEY COLLATE NOCASE)"
        };

        /// <summary>
        /// The reference tables (AnthroRef_ + name) and the column of their x axis.
        /// </summary>
        private static readonly string[,] _refTables =
        {
            { "Weight4Length", "Length" }, { "Weight4Height", "Height" }, { "Weight4Age", "Age" }, { "Length4Age", "Age" }, { "BMI4Age", "Age" },
            { "HC4Age", "Age" }, { "MUAC4Age", "Age" }, { "TSF4Age", "Age" }, { "SSF4Age", "Age" }
        };

        /// <summary>
        /// Exit codes are 2 for a wrong argument count, 1 for any exception thrown by Update (its
        /// message goes to standard error), and 0 on success.
        /// </summary>
        public static int Main(string[] args)
        {
            if (args.Length != 1)
            {
                Console.Error.WriteLine("Usage: UpdateDatabase <path of VelleRa.sdf>");
                return 2;
            }
            try
            {
                // RefData is looked up in the executable's base directory, not the working
                // directory, so the .tsv files must be deployed next to the exe.
                Update(args[0], Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RefData"));
                return 0;
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("UpdateDatabase failed: " + ex.Message);
                return 1;
            }
        }

        /// <summary>
        /// Creates the missing tables of the given database (the file too) and reloads the reference tables.
        /// </summary>
        public static void Update(string dbFileName, string refDataFolder)
        {
            // An empty file is created first because opening the connection fails when the file
            // does not exist; the statements below then give the empty file all its tables.
            if (!File.Exists(dbFileName))
                File.Create(dbFileName).Dispose();
            using (SqlCeConnection con = new SqlCeConnection("Data Source=" + dbFileName))
            {
                con.Open();
                // Because of "if not exists", an existing table is neither changed nor given new
                // columns; only missing tables are created, and their rows are kept.
                foreach (string table in _tables)
                    Execute(con, null, "create table if not exists " + table);
                for (int i = 0; i < _refTables.GetLength(0); i++)
                {
                    // Row i supplies the suffix and the x column. For example, {"Weight4Length",
                    // "Length"} gives table AnthroRef_Weight4Length, column Length and file
                    // RefData/AnthroRef_Weight4Length.tsv.
                    string table = "AnthroRef_" + _refTables[i, 0], x = _refTables[i, 1];
                    // Age is stored as int and any other x as numeric(4,1). The key (Sex, x)
                    // allows one L, M, S row per sex and x value, so a duplicate line in a file
                    // makes its insert throw and ends the run.
                    Execute(con, null, string.Format("create table if not exists {0} (Sex bit NOT NULL, {1} {2} NOT NULL, L float NOT NULL, M float NOT NULL, S float NOT NULL, PRIMARY KEY (Sex, {1})) WITHOUT ROWID",
                        table, x, x == "Age" ? "int" : "numeric(4,1)"));
                    // Tables are loaded in _refTables order. A missing or malformed file throws
                    // here, so the tables after it are not reloaded, while those already committed
                    // keep their new rows.
                    Console.WriteLine("{0}: {1} rows", table, LoadRefTable(con, table, x, Path.Combine(refDataFolder, table + ".tsv")));
                }
            }
        }

        /// <summary>
        /// Replaces the rows of the table with those of the file (header line Sex, x, L, M, S) in one transaction.
        /// </summary>
        private static int LoadRefTable(SqlCeConnection con, string table, string x, string fileName)
        {
            // File.ReadAllLines throws if the file is missing, before any change to the table.
            string[] lines = File.ReadAllLines(fileName);
            // After trimming, the header must match exactly with tab separators and x spelled as
            // in _refTables. For Age that is Sex, Age, L, M, S separated by tabs. An empty file
            // fails this check as well.
            if (lines.Length == 0 || lines[0].Trim() != "Sex\t" + x + "\tL\tM\tS")
                throw new FormatException(fileName + ": the header must be Sex, " + x + ", L, M, S.");
            // The table and column names are formatted into the text because they come from
            // _refTables. The values are placed as @ names that DBHelper.ReplaceParams fills in,
            // and its resulting text is passed to Execute.
            string insert = string.Format("insert into {0} (Sex, {1}, L, M, S) values (@Sex, @X, @L, @M, @S)", table, x);
            int count = 0;
            using (IDbTransaction trx = con.BeginTransaction(IsolationLevel.ReadCommitted))
            {
                // The delete and the inserts share one transaction, and Commit is reached only
                // when every line has parsed and been inserted. Any exception leaves the using
                // block without it.
                Execute(con, trx, "delete from " + table);
                // Starts at 1 to skip the header. The i + 1 in error messages is the 1-based line
                // number in the file.
                for (int i = 1; i < lines.Length; i++)
                {
                    if (lines[i].Trim().Length == 0)
                        continue;
                    // Fields are split on tabs without trimming, so a line ending in a tab has 6
                    // fields and is rejected.
                    string[] f = lines[i].Split('\t');
                    if (f.Length != 5)
                        throw new FormatException(string.Format("{0}, line {1}: 5 fields expected.", fileName, i + 1));
                    // Sex is true only for the exact text "1"; any other text gives false. An Age
                    // x is parsed as an integer, so "365.0" throws, while other x values and L, M
                    // and S go through Number.
                    Execute(con, trx, DBHelper.ReplaceParams(insert,
                        new XParamBool("@Sex", f[0] == "1"),
                        x == "Age" ? (XParam)new XParamInt("@X", int.Parse(f[1], CultureInfo.InvariantCulture)) : new XParamDecimal("@X", Number(f[1])),
                        new XParamDecimal("@L", Number(f[2])), new XParamDecimal("@M", Number(f[3])), new XParamDecimal("@S", Number(f[4]))));
                    count++;
                }
                trx.Commit();
            }
            return count;
        }

        /// <summary>
        /// NumberStyles.Float with the invariant culture accepts surrounding white space, a leading
        /// sign, a point as the decimal separator and an exponent. For example, "-1.5E-2" gives
        /// -0.015. Thousands separators and a comma decimal separator make it throw.
        /// </summary>
        private static decimal Number(string s)
        {
            return decimal.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Runs one statement and discards its result. trx is null for the schema statements and is
        /// LoadRefTable's transaction for the delete and the inserts; it has to be set on the
        /// command for the statement to run inside that transaction.
        /// </summary>
        private static void Execute(SqlCeConnection con, IDbTransaction trx, string commandText)
        {
            using (IDbCommand com = con.CreateCommand())
            {
                com.Transaction = trx;
                com.CommandText = commandText;
                com.ExecuteNonQuery();
            }
        }
    }
}
