/*
 * Stores the measurements taken for a child on a given date in the Visits table. A visit is
 * identified by the pair of ChildID and Date, so Get, Update and Delete all need both values, and
 * Add returns nothing because the caller already supplies the key. Reads run outside any
 * transaction and return the first DataTable. Writes run in the caller's IDbTransaction. Add and
 * Update pass the same twenty values in the same order, except that Add sets CreatedBy and Update
 * sets LastUpdatedBy.
 */
using System;
using System.Data;

namespace VelleRa.DAL.Core
{
	/// <summary>
	/// Summary description for Visits.
	/// </summary>
	internal static class Visits
	{
		#region Query string constants

		/// <summary>
		/// Matches on both ChildID and Date, so the date has to equal the stored value exactly.
		/// </summary>
		private const string _GET =
			@"select ChildID, Date, Weight, Height, IsRecumbent, HasOedema, HC, MUAC, TSF, SSF, MM1, MM2, MM3, MM4, MM5, MM6, Notes, AdditionalData, CreatedBy, LastUpdatedBy, LastUpdatedAt
from Visits
where ChildID = @ChildID and Date = @Date";

		/// <summary>
		/// Returns all of a child's visits, oldest first.
		/// </summary>
		private const string _GETLIST =
			@"select ChildID, Date, Weight, Height, IsRecumbent, HasOedema, HC, MUAC, TSF, SSF, MM1, MM2, MM3, MM4, MM5, MM6, Notes, AdditionalData, CreatedBy, LastUpdatedBy, LastUpdatedAt
from Visits
where ChildID = @ChildID
order by Date asc";

		private const string _ADD =
			@"insert into Visits (ChildID, Date, Weight, Height, IsRecumbent, HasOedema, HC, MUAC, TSF, SSF, MM1, MM2, MM3, MM4, MM5, MM6, Notes, AdditionalData, CreatedBy, LastUpdatedAt)
values (@ChildID, @Date, @Weight, @Height, @IsRecumbent, @HasOedema, @HC, @MUAC, @TSF, @SSF, @MM1, @MM2, @MM3, @MM4, @MM5, @MM6, @Notes, @AdditionalData, @CreatedBy, @LastUpdatedAt)";

		/// <summary>
		/// ChildID and Date appear only in the where clause, so a visit cannot be moved to another
		/// child or date. Doing that takes a Delete followed by an Add.
		/// </summary>
		private const string _UPDATE =
			@"update Visits
set Weight = @Weight, Height = @Height, IsRecumbent = @IsRecumbent, HasOedema = @HasOedema, HC = @HC, MUAC = @MUAC, TSF = @TSF, SSF = @SSF, MM1 = @MM1, MM2 = @MM2, MM3 = @MM3, MM4 = @MM4, MM5 = @MM5, MM6 = @MM6, Notes = @Notes, AdditionalData = @AdditionalData, LastUpdatedBy = @LastUpdatedBy, LastUpdatedAt = @LastUpdatedAt
where ChildID = @ChildID and Date = @Date";

		private const string _DELETE =
			@"delete from Visits
where ChildID = @ChildID and Date = @Date";

		#endregion Query string constants

		#region Public

		public static DataTable Get(int childID, DateTime date)
		{
			// Both key parts are non-nullable parameters.
			XParam[] p = new XParam[]
				{
					new XParamInt("@ChildID", childID),
					new XParamDateTime("@Date", date)
				};
			return DBHelper.ExecuteDataset(_GET, p).Tables[0];
		}

		public static DataTable GetList(int childID)
		{
			return DBHelper.ExecuteDataset(_GETLIST, new XParamInt("@ChildID", childID)).Tables[0];
		}

		/// <summary>
		/// Returns void because the key is the ChildID and Date pair given by the caller, with no
		/// generated identity to read back.
		/// </summary>
		public static void Add(
			IDbTransaction trx,
			int childID,
			DateTime date,
			decimal? weight,
			decimal? height,
			bool isRecumbent,
			bool hasOedema,
			decimal? hc,
			decimal? muac,
			decimal? tsf,
			decimal? ssf,
			bool? mm1,
			bool? mm2,
			bool? mm3,
			bool? mm4,
			bool? mm5,
			bool? mm6,
			string notes,
			string additionalData,
			string createdBy,
			DateTime lastUpdatedAt)
		{
			// IsRecumbent and HasOedema are plain bools and are always written as 0 or 1. The
			// other measurements and MM1 to MM6 are nullable and become NULL when absent.
			XParam[] p = new XParam[]
				{
					new XParamInt("@ChildID", childID),
					new XParamDateTime("@Date", date),
					new XParamDecimal("@Weight", weight, true),
					new XParamDecimal("@Height", height, true),
					new XParamBool("@IsRecumbent", isRecumbent),
					new XParamBool("@HasOedema", hasOedema),
					new XParamDecimal("@HC", hc, true),
					new XParamDecimal("@MUAC", muac, true),
					new XParamDecimal("@TSF", tsf, true),
					new XParamDecimal("@SSF", ssf, true),
					new XParamBool("@MM1", mm1, true),
					new XParamBool("@MM2", mm2, true),
					new XParamBool("@MM3", mm3, true),
					new XParamBool("@MM4", mm4, true),
					new XParamBool("@MM5", mm5, true),
					new XParamBool("@MM6", mm6, true),
					new XParamString("@Notes", notes, true),
					new XParamString("@AdditionalData", additionalData, true),
					new XParamString("@CreatedBy", createdBy),
					new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
				};
			// Adding a second visit for the same child and date is left to the database to accept
			// or reject.
			DBHelper.ExecuteNonQuery(trx, _ADD, p);
		}

		public static void Update(
			IDbTransaction trx,
			int childID,
			DateTime date,
			decimal? weight,
			decimal? height,
			bool isRecumbent,
			bool hasOedema,
			decimal? hc,
			decimal? muac,
			decimal? tsf,
			decimal? ssf,
			bool? mm1,
			bool? mm2,
			bool? mm3,
			bool? mm4,
			bool? mm5,
			bool? mm6,
			string notes,
			string additionalData,
			string lastUpdatedBy,
			DateTime lastUpdatedAt)
		{
			// Every measurement is overwritten, so a null argument clears that column rather than
			// keeping its old value. CreatedBy is not touched.
			XParam[] p = new XParam[]
				{
					new XParamInt("@ChildID", childID),
					new XParamDateTime("@Date", date),
					new XParamDecimal("@Weight", weight, true),
					new XParamDecimal("@Height", height, true),
					new XParamBool("@IsRecumbent", isRecumbent),
					new XParamBool("@HasOedema", hasOedema),
					new XParamDecimal("@HC", hc, true),
					new XParamDecimal("@MUAC", muac, true),
					new XParamDecimal("@TSF", tsf, true),
					new XParamDecimal("@SSF", ssf, true),
					new XParamBool("@MM1", mm1, true),
					new XParamBool("@MM2", mm2, true),
					new XParamBool("@MM3", mm3, true),
					new XParamBool("@MM4", mm4, true),
					new XParamBool("@MM5", mm5, true),
					new XParamBool("@MM6", mm6, true),
					new XParamString("@Notes", notes, true),
					new XParamString("@AdditionalData", additionalData, true),
					new XParamString("@LastUpdatedBy", lastUpdatedBy, true),
					new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
				};
			DBHelper.ExecuteNonQuery(trx, _UPDATE, p);
		}

		public static void Delete(IDbTransaction trx, int childID, DateTime date)
		{
			XParam[] p = new XParam[]
				{
					new XParamInt("@ChildID", childID),
					new XParamDateTime("@Date", date)
				};
			// A date that does not match exactly removes no row.
			DBHelper.ExecuteNonQuery(trx, _DELETE, p);
		}

		#endregion Public
	}
}
