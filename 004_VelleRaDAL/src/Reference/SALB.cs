/*
 * Holds two levels of named areas. Level 1 rows are keyed by CountryID and Level1ID, and level 2
 * rows by those two plus Level2ID. Both getters run without a transaction and return the first
 * DataTable. Both AddOrUpdate methods count the matching key inside the caller's transaction, then
 * insert or update, so the same key can be loaded repeatedly without duplicates. The two DeleteAll
 * methods clear each table completely, with no filter.
 */
using System.Data;

namespace VelleRa.DAL.Reference
{
	/// <summary>
	/// Summary description for SALB.
	/// </summary>
	internal static class SALB
	{
		#region Query string constants

		private const string _GETLEVEL1LIST =
			@"select CountryID, Level1ID, Name
from SALBLevel1
where CountryID = @CountryID";

		/// <summary>
		/// Returns the level 2 areas under one level 1 area of one country. Level1ID is matched as
		/// a string.
		/// </summary>
		private const string _GETLEVEL2LIST =
			@"select CountryID, Level1ID, Level2ID, Name
from SALBLevel2
where CountryID = @CountryID and Level1ID = @Level1ID";

		private const string _ADDLEVEL1 =
			@"insert into SALBLevel1 (CountryID, Level1ID, Name) values (@CountryID, @Level1ID, @Name)";

		/// <summary>
		/// Counts rows with the full level 1 key. The result is 0 or more and decides between
		/// insert and update.
		/// </summary>
		private const string _ADDLEVEL1_CHECK =
			@"select count(*) from SALBLevel1 where CountryID = @CountryID and Level1ID = @Level1ID";

		/// <summary>
		/// Only Name changes, because the key columns identify the row.
		/// </summary>
		private const string _UPDATELEVEL1 =
			@"update SALBLevel1 set Name = @Name where CountryID = @CountryID and Level1ID = @Level1ID";

		private const string _ADDLEVEL2 =
			@"insert into SALBLevel2 (CountryID, Level1ID, Level2ID, Name) values (@CountryID, @Level1ID, @Level2ID, @Name)";

		/// <summary>
		/// Counts rows with the full three-part level 2 key.
		/// </summary>
		private const string _ADDLEVEL2_CHECK =
			@"select count(*) from SALBLevel2 where CountryID = @CountryID and Level1ID = @Level1ID and Level2ID = @Level2ID";

		private const string _UPDATELEVEL2 =
			@"update SALBLevel2 set Name = @Name where CountryID = @CountryID and Level1ID = @Level1ID and Level2ID = @Level2ID";

		private const string _DELETEALLLEVEL1 =
			@"delete from SALBLevel1";

		private const string _DELETEALLLEVEL2 =
			@"delete from SALBLevel2";

		#endregion Query string constants

		#region Public

		public static DataTable GetLevel1List(int countryID)
		{
			// Lists every level 1 area of the country in whatever order the database returns,
			// since the query has no order by.
			return DBHelper.ExecuteDataset(_GETLEVEL1LIST, new XParamInt("@CountryID", countryID)).Tables[0];
		}

		public static DataTable GetLevel2List(int countryID, string level1ID)
		{
			// CountryID is an int and Level1ID is a string, matching the key types in the queries.
			XParam[] p = new XParam[]
				{
					new XParamInt("@CountryID", countryID),
					new XParamString("@Level1ID", level1ID)
				};
			return DBHelper.ExecuteDataset(_GETLEVEL2LIST, p).Tables[0];
		}

		public static void AddOrUpdateLevel1(IDbTransaction trx, int countryID, string level1ID, string name)
		{
			XParam[] p = new XParam[]
				{
					new XParamInt("@CountryID", countryID),
					new XParamString("@Level1ID", level1ID),
					new XParamString("@Name", name)
				};
			// Only the key parameters p[0] and p[1] are passed to the check. The full array,
			// including @Name, goes to the insert or the update.
			if ((int)DBHelper.ExecuteScalar(trx, _ADDLEVEL1_CHECK, p[0], p[1]) == 0)
			{
				DBHelper.ExecuteNonQuery(trx, _ADDLEVEL1, p);
			}
			else
			{
				DBHelper.ExecuteNonQuery(trx, _UPDATELEVEL1, p);
			}
		}

		public static void AddOrUpdateLevel2(IDbTransaction trx, int countryID, string level1ID, string level2ID, string name)
		{
			XParam[] p = new XParam[]
				{
					new XParamInt("@CountryID", countryID),
					new XParamString("@Level1ID", level1ID),
					new XParamString("@Level2ID", level2ID),
					new XParamString("@Name", name)
				};
			// Passes the three key parameters to the check. A count of 0 leads to an insert, and
			// anything else leads to a rename of the existing row.
			if ((int)DBHelper.ExecuteScalar(trx, _ADDLEVEL2_CHECK, p[0], p[1], p[2]) == 0)
			{
				DBHelper.ExecuteNonQuery(trx, _ADDLEVEL2, p);
			}
			else
			{
				DBHelper.ExecuteNonQuery(trx, _UPDATELEVEL2, p);
			}
		}

		public static void DeleteAllLevel1(IDbTransaction trx)
		{
			// No where clause is used, so level 1 rows of every country are removed.
			DBHelper.ExecuteNonQuery(trx, _DELETEALLLEVEL1, null);
		}

		public static void DeleteAllLevel2(IDbTransaction trx)
		{
			// Removes the level 2 rows of every country as well.
			DBHelper.ExecuteNonQuery(trx, _DELETEALLLEVEL2, null);
		}

		#endregion Public
	}
}
