/*
 * Reads and writes rows of the Mothers table through DBHelper, using SQL text fixed in constants.
 * Lookups and searches run outside any transaction and return the first DataTable or a count. Add,
 * Update, Delete and DeleteOrphans all run inside the caller's IDbTransaction, so they can be
 * combined into one atomic change. Add hands back the key it reads right after its insert through
 * that transaction. DeleteOrphans clears mothers that no longer have a Children row referring to
 * them.
 */
using System;
using System.Data;

namespace VelleRa.DAL.Core
{
	/// <summary>
	/// Summary description for Mothers.
	/// </summary>
	internal static class Mothers
	{
		#region Query string constants

		/// <summary>
		/// Returns one mother's row by key. An ID that does not exist yields an empty table.
		/// </summary>
		private const string _GET =
			@"select MotherID, FirstName, LastName, Height, Weight, DateOfBirth, DateOfBirthIsApprox, Notes, CreatedBy, LastUpdatedBy, LastUpdatedAt
from Mothers
where MotherID = @MotherID";

		private const string _COUNTSEARCHRESULTS =
			@"select count(MotherID)
from Mothers
where FirstName like @Search or LastName like @Search or Notes like @Search";

		private const string _SEARCH =
			@"select MotherID, FirstName, LastName, Height, Weight, DateOfBirth, DateOfBirthIsApprox, Notes, CreatedBy, LastUpdatedBy, LastUpdatedAt
from Mothers
where FirstName like @Search or LastName like @Search or Notes like @Search or (FirstName is null and LastName is null and @Search = '%%')
order by LastName, FirstName, MotherID asc";

		private const string _ADD =
			@"insert into Mothers (FirstName, LastName, Height, Weight, DateOfBirth, DateOfBirthIsApprox, Notes, CreatedBy, LastUpdatedAt)
values (@FirstName, @LastName, @Height, @Weight, @DateOfBirth, @DateOfBirthIsApprox, @Notes, @CreatedBy, @LastUpdatedAt)";

		private const string _UPDATE =
			@"update Mothers
set FirstName = @FirstName, LastName = @LastName, Height = @Height, Weight = @Weight, DateOfBirth = @DateOfBirth, DateOfBirthIsApprox = @DateOfBirthIsApprox, Notes = @Notes, LastUpdatedBy = @LastUpdatedBy, LastUpdatedAt = @LastUpdatedAt
where MotherID = @MotherID";

		private const string _DELETE =
			@"delete from Mothers
where MotherID = @MotherID";

		/// <summary>
		/// Matches each mother whose MotherID appears in no Children row.
		/// </summary>
		private const string _DELETEORPHANS =
			@"delete from Mothers
where not exists (select Children.MotherID from Children where Children.MotherID = Mothers.MotherID)";

		#endregion Query string constants

		#region Public

		public static DataTable Get(int motherId)
		{
			return DBHelper.ExecuteDataset(_GET, new XParamInt("@MotherID", motherId)).Tables[0];
		}

		public static int CountSearchResults(string searchText)
		{
			// The search text becomes a quoted SQL literal inside % wildcards, with each '
			// doubled: for example, an input of D'Souza gives '%D''Souza%'. Null or empty input
			// gives '%%'.
			string search = new XParamString("@Search", "%" + searchText + "%").ValueToDBString();
			// Each @Search occurrence is replaced by that literal, so no parameters are passed.
			// The count is unboxed straight to int.
			return (int)DBHelper.ExecuteScalar(_COUNTSEARCHRESULTS.Replace("@Search", search), (XParam[])null);
		}

		public static DataTable Search(string searchText)
		{
			string search = new XParamString("@Search", "%" + searchText + "%").ValueToDBString();
			// This is built the same way as the count, and the rows come back sorted by last name,
			// then first name.
			return DBHelper.ExecuteDataset(_SEARCH.Replace("@Search", search), null).Tables[0];
		}

		public static int Add(
			IDbTransaction trx,
			string firstName,
			string lastName,
			decimal? height,
			decimal? weight,
			DateTime? dateOfBirth,
			bool dateOfBirthIsApprox,
			string notes,
			string createdBy,
			DateTime lastUpdatedAt)
		{
			// A null name, measurement, date of birth or note is written as NULL. CreatedBy and
			// LastUpdatedAt are required, and LastUpdatedBy is not set on insert.
			XParam[] p = new XParam[]
				{
					new XParamString("@FirstName", firstName, true),
					new XParamString("@LastName", lastName, true),
					new XParamDecimal("@Height", height, true),
					new XParamDecimal("@Weight", weight, true),
					new XParamDateTime("@DateOfBirth", dateOfBirth, true),
					new XParamBool("@DateOfBirthIsApprox", dateOfBirthIsApprox),
					new XParamString("@Notes", notes, true),
					new XParamString("@CreatedBy", createdBy),
					new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
				};
			DBHelper.ExecuteNonQuery(trx, _ADD, p);
			// The generated MotherID is read on the same transaction immediately after the insert.
			return DBHelper.GetDBIdentity(trx);
		}

		public static void Update(
			IDbTransaction trx,
			int motherID,
			string firstName,
			string lastName,
			decimal? height,
			decimal? weight,
			DateTime? dateOfBirth,
			bool dateOfBirthIsApprox,
			string notes,
			string lastUpdatedBy,
			DateTime lastUpdatedAt)
		{
			// Every editable column is overwritten, including with NULL where a nullable argument
			// is null. CreatedBy is left untouched.
			XParam[] p = new XParam[]
				{
					new XParamInt("@MotherID", motherID),
					new XParamString("@FirstName", firstName, true),
					new XParamString("@LastName", lastName, true),
					new XParamDecimal("@Height", height, true),
					new XParamDecimal("@Weight", weight, true),
					new XParamDateTime("@DateOfBirth", dateOfBirth, true),
					new XParamBool("@DateOfBirthIsApprox", dateOfBirthIsApprox),
					new XParamString("@Notes", notes, true),
					new XParamString("@LastUpdatedBy", lastUpdatedBy, true),
					new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
				};
			DBHelper.ExecuteNonQuery(trx, _UPDATE, p);
		}

		public static void Delete(IDbTransaction trx, int motherID)
		{
			XParam[] p = new XParam[]
				{
					new XParamInt("@MotherID", motherID)
				};
			DBHelper.ExecuteNonQuery(trx, _DELETE, p);
		}

		public static void DeleteOrphans(IDbTransaction trx)
		{
			// The whole condition sits in _DELETEORPHANS, so no parameters are needed.
			DBHelper.ExecuteNonQuery(trx, _DELETEORPHANS, null);
		}

		#endregion Public
	}
}
