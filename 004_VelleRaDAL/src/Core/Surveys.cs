/*
 * Stores survey definitions in the Surveys table and lists them by whether they are archived.
 * Reads run outside any transaction and return the first DataTable. Add, Update and Delete run in
 * the caller's IDbTransaction, and Add returns the new SurveyID read through that transaction.
 * Delete first removes the survey's rows in Records, then the survey row itself.
 */
using System;
using System.Data;

namespace VelleRa.DAL.Core
{
	/// <summary>
	/// Summary description for Surveys.
	/// </summary>
	internal static class Surveys
	{
		#region Query string constants

		private const string _GET =
			@"select SurveyID, Name, Notes, AdditionalDataDef, Options, IsArchived, CreatedBy, LastUpdatedBy, LastUpdatedAt
from Surveys
where SurveyID = @SurveyID";

		/// <summary>
		/// Lists either the archived or the active surveys, never both at once, sorted by name with
		/// SurveyID breaking ties.
		/// </summary>
		private const string _GETLIST =
			@"select SurveyID, Name, Notes, AdditionalDataDef, Options, IsArchived, CreatedBy, LastUpdatedBy, LastUpdatedAt
from Surveys
where IsArchived = @IsArchived
order by Name, SurveyID";

		private const string _ADD =
			@"insert into Surveys (Name, Notes, AdditionalDataDef, Options, IsArchived, CreatedBy, LastUpdatedAt)
values (@Name, @Notes, @AdditionalDataDef, @Options, @IsArchived, @CreatedBy, @LastUpdatedAt)";

		private const string _UPDATE =
			@"update Surveys
set Name = @Name, Notes = @Notes, AdditionalDataDef = @AdditionalDataDef, Options = @Options, IsArchived = @IsArchived, LastUpdatedBy = @LastUpdatedBy, LastUpdatedAt = @LastUpdatedAt
where SurveyID = @SurveyID";

		private const string _DELETE =
			@"delete from Surveys
where SurveyID = @SurveyID";

		/// <summary>
		/// Removes every Records row that belongs to the survey, as the first half of Delete.
		/// </summary>
		private const string _DELETECHILDRECORDS =
			@"delete from Records
where SurveyID = @SurveyID";

		#endregion Query string constants

		#region Public

		public static DataTable Get(int surveyID)
		{
			return DBHelper.ExecuteDataset(_GET, new XParamInt("@SurveyID", surveyID)).Tables[0];
		}

		public static DataTable GetList(bool inArchive)
		{
			// Passing true returns the archived surveys, and false returns those not archived.
			return DBHelper.ExecuteDataset(_GETLIST, new XParamBool("@IsArchived", inArchive)).Tables[0];
		}

		public static int Add(
			IDbTransaction trx,
			string name,
			string notes,
			string additionalDataDef,
			string options,
			bool isArchived,
			string createdBy,
			DateTime lastUpdatedAt)
		{
			// Name and CreatedBy are not nullable, so a null passed for either reaches a
			// non-nullable XParamString. Notes, AdditionalDataDef and Options may be null and
			// become NULL.
			XParam[] p = new XParam[]
				{
					new XParamString("@Name", name),
					new XParamString("@Notes", notes, true),
					new XParamString("@AdditionalDataDef", additionalDataDef, true),
					new XParamString("@Options", options, true),
					new XParamBool("@IsArchived", isArchived),
					new XParamString("@CreatedBy", createdBy),
					new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
				};
			DBHelper.ExecuteNonQuery(trx, _ADD, p);
			// The new SurveyID is read on the same transaction right after the insert.
			return DBHelper.GetDBIdentity(trx);
		}

		public static void Update(
			IDbTransaction trx,
			int surveyID,
			string name,
			string notes,
			string additionalDataDef,
			string options,
			bool isArchived,
			string lastUpdatedBy,
			DateTime lastUpdatedAt)
		{
			// Every column except CreatedBy is rewritten, including IsArchived, so this call both
			// archives and restores surveys.
			XParam[] p = new XParam[]
				{
					new XParamInt("@SurveyID", surveyID),
					new XParamString("@Name", name),
					new XParamString("@Notes", notes, true),
					new XParamString("@AdditionalDataDef", additionalDataDef, true),
					new XParamString("@Options", options, true),
					new XParamBool("@IsArchived", isArchived),
					new XParamString("@LastUpdatedBy", lastUpdatedBy, true),
					new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
				};
			DBHelper.ExecuteNonQuery(trx, _UPDATE, p);
		}

		public static void Delete(IDbTransaction trx, int surveyID)
		{
			// This one parameter array serves both statements, since each one filters only on
			// @SurveyID.
			XParam[] p = new XParam[]
				{
					new XParamInt("@SurveyID", surveyID)
				};
			// The Records rows are deleted before the survey row and in the same transaction, so a
			// rollback restores both together.
			DBHelper.ExecuteNonQuery(trx, _DELETECHILDRECORDS, p);
			DBHelper.ExecuteNonQuery(trx, _DELETE, p);
		}

		#endregion Public
	}
}
