using System;
using System.Data;
using System.Collections;
using System.Collections.Generic;

using VelleRa.DAL.Reference;
using VelleRa.DAL;
using static VelleRa.BLL.Tools.ImportExport;


namespace VelleRa.BLL.Reference
{
	/// <summary>
	/// Provides the methods to manage the SALB.
	/// </summary>
	public static class SALB
	{

        #region --- Public methods ---

        // ==============================================================
        /// <summary>
        /// Loads SALB data from a tab-delimited file and appends the values to the current data.
        /// </summary>
        /// <param name="fileName">Full pathname of the file.</param>
        /// <param name="countriesRef">The list of countries. This list containing the ISO3 code and CountryID for each country 
        /// must be retrieve prior to calling this function.</param>
        /// <exception cref="System.FormatException">If the file format is not valid.</exception>
        /// <exception cref="Exception">If an unrecoverable error occurs in the DB.</exception>
        // --------------------------------------------------------------
        public static void LoadSALBFromFile(string fileName, List<Country> countriesRef)
        {
            // *--- Initializations ---*
            IDbConnection connection;
            IDbTransaction transaction = DBHelper.GetNewTransaction(out connection);

            // *--- Treatments ---*
            try
            {
                // Parse the file and loads the data into a datatable
                DataTable  data =  VelleRa.BLL.Tools.ImportExport.Delimited.ParseFile(fileName, '\t', false);
                // The file must have exactly four tab-separated columns: level 1 name, level 1
                // code, level 2 name, level 2 code.
                if (data.Columns.Count != 4)
                {
                    throw new FormatException("Invalid file format: each line must the name and code for both levels (4 fields).");
                }

                // Keeps track of the saved codes to avoid duplications
                ArrayList level1Codes = new ArrayList();
                ArrayList level2Codes = new ArrayList();

                // Append data to the existing data (this might overwrite entries)
                string level1Name;
                string level1Code;
                string level2Name;
                string level2Code;
                string countryISO3;
                string level1CodeStart;
                string level2Id;
                Country country = null;

                foreach (DataRow Row in data.Rows)
                {
                    // Names longer than 50 characters are cut to 50 rather than rejected. The
                    // casts assume that no cell is DBNull.
                    level1Name = ((string)Row[0]).Substring(0, Math.Min(50, ((string)Row[0]).Length));
                    level1Code = (string)Row[1];
                    level2Name = ((string)Row[2]).Substring(0, Math.Min(50, ((string)Row[2]).Length));
                    level2Code = (string)Row[3];

                    // Check the format
                    if (level1Code.Length != 6)
                    {
                        throw new FormatException("The level 1 code is mandatory and must be 6 characters long.");
                    }
                    if (level2Code.Length != 9)
                    {
                        throw new FormatException("The level 2 code is mandatory and must be 9 characters long.");
                    }
                    // The names are checked after truncation. Truncation never empties a non-empty
                    // name, so this check only catches empty fields.
                    if (level1Name.Length == 0 || level2Name.Length == 0)
                    {
                        throw new FormatException("The level 1 and 2 names are mandatory.");
                    }

                    // Read the code pieces
                    countryISO3 = level1Code.Substring(0, 3);
                    // Only the part after the country prefix is stored as the level 1 ID, because
                    // the country is stored separately as CountryID. For example, "XYZ001" is
                    // stored as "001".
                    level1CodeStart = level1Code.Substring(3, 3);
                    // The last three characters of the level 2 code identify the level 2 entry
                    // within its level 1 parent. For example, "XYZ001004" gives the Level2ID
                    // "004".
                    level2Id = level2Code.Substring(6, 3);

                    // Get the country ID from the country ISO3
                    if (country == null || country.ISO3Code != countryISO3)
                    {
                        // The country is looked up again whenever the row's ISO3 prefix differs
                        // from the previous one, so each row is saved under its own CountryID.
                        country = countriesRef.Find(delegate(Country c) { if (c.ISO3Code == countryISO3) return true; else return false; });
                        if (country == null)
                        {
                            throw new FormatException("The country ISO-3 code does not correspond to any existing country in the system.");
                        }
                    }

                    // Verify that the codes match
                    if ((level1Code.Substring(0, 3) != level2Code.Substring(0, 3)) || (level1CodeStart != level2Code.Substring(3, 3)))
                    {
                        throw new FormatException("The level 1 and 2 codes do not match.");
                    }
                    
                    // Insert the entries
                    if (!level1Codes.Contains(level1Code))
                    {
                        // All writes go through the shared transaction, so a format error on any
                        // later line also undoes the rows already written from this file.
                        DAL.Reference.SALB.AddOrUpdateLevel1(transaction, country.CountryID, level1CodeStart, level1Name);
                        level1Codes.Add(level1Code);
                    }
                    if (!level2Codes.Contains(level2Code))
                    {
                        DAL.Reference.SALB.AddOrUpdateLevel2(transaction, country.CountryID, level1CodeStart, level2Id, level2Name);
                        level2Codes.Add(level2Code);
                    }
                }

                // Everything went Ok
                transaction.Commit();
            }
            catch (Exception e)
            {
                // Every failure, including a FormatException, is rolled back and rethrown as a
                // plain Exception. The original exception is kept as InnerException, so callers
                // that want the specific type must look there.
                transaction.Rollback();
                throw new Exception("Error loading SALB data from file: " + e.Message, e);
            }
            finally
            {
                // The connection is closed whether the commit or the rollback ran, and only if it
                // is still open.
                if (connection != null)
                    if ((connection.State == System.Data.ConnectionState.Open))
                        connection.Close();
            }      
        }

        // ==============================================================
        /// <summary>
        /// Delete all the existing SALB data.
        /// </summary>
        // --------------------------------------------------------------
        public static void ClearAll()
        {
            // *--- Initializations ---*
            IDbConnection connection;
            IDbTransaction transaction = DBHelper.GetNewTransaction(out connection);

            // *--- Treatments ---*
            try
            {
                // Perform the required deletes
                DAL.Reference.SALB.DeleteAllLevel2(transaction);
                DAL.Reference.SALB.DeleteAllLevel1(transaction);
                // Everything went Ok
                transaction.Commit();
            }
            catch (Exception e)
            {
                // The rollback undoes a partial delete, so level 2 data is never removed on its
                // own.
                transaction.Rollback();
                throw new Exception("Error deleting SALB data: " + e.Message, e);
            }
            finally
            {
                // The connection is closed on both success and failure.
                if (connection != null)
                    if ((connection.State == System.Data.ConnectionState.Open))
                        connection.Close();
            }
        }
        #endregion "Public methods"


        #region --- Level1 class ---
        // ##########################################################################
        // ======================================================================
        /// <summary>
        /// Gets one administrative level of SALB.
        /// </summary>
        public class Level1
        {
            #region --- Constructors ---
            // ==============================================================
            /// <summary>
            /// Constructor.
            /// </summary>
            // --------------------------------------------------------------
            internal Level1(int countryID, string level1ID, string name)
            {
                _countryID = countryID;
                _level1ID = level1ID;
                _name = name;
            }
            #endregion "Constructor"


            #region --- Public properties ---
            public int CountryID { get { return _countryID; } }
            public string Level1ID { get { return _level1ID; } }
            public string Name { get { return _name;  } }
            #endregion "Public properties"


            #region --- Private variables ---
            private int _countryID;
            private string _level1ID;
            private string _name;
            #endregion "Private variables"

            #region --- Public methods ---

            // ==============================================================
            /// <summary>
            /// Gets all the boundaries.
            /// </summary>
            /// <param name="countryID">The ID of the country for which to retrieve the boundaries or <c>Int.MinValue</c> to retrieve all level-1 boundaries.</param>
            /// <param name="withNull">Set to <c>True</c> to include a first <c>null</c> entry in the list.</param>
            /// <returns>An initialized list (possibly empty).</returns>
            // --------------------------------------------------------------
            public static List<Level1> GetBoundaries(int countryID, bool withNull)
            {
                List<Level1> list = new List<Level1>();

                // Include the null entry
                if (withNull)
                {
                    // The placeholder entry has CountryID int.MinValue and empty strings, and it
                    // always comes first so a selection list can show "no choice". Callers must
                    // skip it when they need a real region.
                    list.Add(new Level1(int.MinValue, string.Empty, string.Empty));
                }

                // Retrieve all the boundaries from the database and added to the list
                DataTable data = DAL.Reference.SALB.GetLevel1List(countryID);
                foreach (DataRow Row in data.Rows)
                {
                    // The column casts assume that CountryID, Level1ID and Name are never DBNull
                    // in the returned table.
                    list.Add(new Level1((int)Row["CountryID"], (string)Row["Level1ID"], (string)Row["Name"]));
                }

                return list;
            }

            #endregion "Public methods"
        }
        #endregion "Level1 class"


        #region --- Level2 class ---
        // ##########################################################################
        // ======================================================================
        /// <summary>
        /// Gets one administrative level of SALB.
        /// </summary>
        public class Level2
        {
            #region --- Constructors ---
            // ==============================================================
            /// <summary>
            /// Constructor.
            /// </summary>
            // --------------------------------------------------------------
            internal Level2(int countryID, string level1ID, string level2ID, string name)
            {
                _countryID = countryID;
                _level1ID = level1ID;
                _level2ID = level2ID;
                _name = name;
            }
            #endregion "Constructor"


            #region --- Public properties ---
            public int CountryID { get { return _countryID; } }
            public string Level1ID { get { return _level1ID; } }
            /// <summary>
            /// Level2ID is the only settable property on either class. Every other value is fixed
            /// by the constructor.
            /// </summary>
            public string Level2ID { get { return _level2ID; } set { _level2ID = value; } }
            public string Name { get { return _name; } }
            #endregion "Public properties"

            #region --- Public methods ---

            // ==============================================================
            /// <summary>
            /// Gets all the boundaries.
            /// </summary>
            /// <param name="countryID">The ID of the country for which to retrieve the boundaries or <c>Int.MinValue</c> to retrieve all level-1 boundaries.</param>
            /// <param name="level1ID">The ID of the level-1 item or <c>null</c> to retrieve all level-1 boundaries.</param>
            /// <param name="withNull">Set to <c>True</c> to include a first <c>null</c> entry in the list.</param>
            /// <returns>An initialized list (possibly empty).</returns>
            // --------------------------------------------------------------
            public static List<Level2> GetBoundaries(int countryID, string level1ID, bool withNull)
            {
                List<Level2> list = new List<Level2>();

                // Include the null entry
                if (withNull)
                {
                    // The placeholder entry matches the one in Level1: int.MinValue and empty
                    // strings, placed first.
                    list.Add(new Level2(int.MinValue, string.Empty, string.Empty, string.Empty));
                }

                // Retrieve all the boundaries from the database and added to the list
                DataTable data = DAL.Reference.SALB.GetLevel2List(countryID, level1ID);
                foreach (DataRow Row in data.Rows)
                {
                    // The column casts assume that none of these four columns is DBNull.
                    list.Add(new Level2((int)Row["CountryID"], (string)Row["Level1ID"], (string)Row["Level2ID"], (string)Row["Name"]));
                }

                return list;
            }

            #endregion "Public methods"


            #region --- Private variables ---
            private int _countryID;
            private string _level1ID;
            private string _level2ID;
            private string _name;
            #endregion "Private variables"
        }
        #endregion "Level2 class"

    }
}
