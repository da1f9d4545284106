/*
 * Reads and writes survey record rows: one row by RecordID, every row of a survey by SurveyID, and
 * insert, update and delete inside a caller-supplied transaction. Each method binds an XParam
 * array to one constant command and passes it to DBHelper, and the reads return the first table of
 * the resulting dataset. Add and Update take the same long field list in the same order. They
 * differ only in the leading id (surveyID versus recordID) and the audit name (createdBy versus
 * lastUpdatedBy). Location columns from District to SALBLevel2 are stored on the record itself,
 * with no address key.
 */
using System;
using System.Data;

namespace VelleRa.DAL.Core
{
	/// <summary>
	/// Records data access class
	/// </summary>
	internal static class Records
	{

		// *******************************************************************************************
		#region Sql

		// commands
		private
            const string _GET = " select RecordID, SurveyID, Date, Cluster, Team, DisplayID, Household, WeightingFactor, FirstName, LastName, DateOfBirth, DateOfBirthIsApprox, Age, Sex, Weight, Height, IsRecumbent, HasOedema, HC, MUAC, TSF, SSF, MM1, MM1IsReported, MM2, MM2IsReported, MM3, MM3IsReported, MM4, MM4IsReported, MM5, MM5IsReported, MM6, MM6IsReported, Notes, AdditionalData, CreatedBy, LastUpdatedBy, LastUpdatedAt, District, Province, State, Country, SALBLevel1, SALBLevel2"
                            + " from Records"
                            + " where RecordID = @RecordID";
        /// <summary>
        /// Selects the same columns as _GET, so rows from Get and GetList have the same shape. It
        /// sorts by CreatedBy, so records come grouped by creator rather than ordered by Date or
        /// RecordID.
        /// </summary>
        private
            const string _GETLIST = " select RecordID, SurveyID, Date, Cluster, Team, DisplayID, Household, WeightingFactor, FirstName, LastName, DateOfBirth, DateOfBirthIsApprox, Age, Sex, Weight, Height, IsRecumbent, HasOedema, HC, MUAC, TSF, SSF, MM1, MM1IsReported, MM2, MM2IsReported, MM3, MM3IsReported, MM4, MM4IsReported, MM5, MM5IsReported, MM6, MM6IsReported, Notes, AdditionalData, CreatedBy, LastUpdatedBy, LastUpdatedAt, District, Province, State, Country, SALBLevel1, SALBLevel2"
                            + " from Records"
                            + " where SurveyID = @SurveyID"
                            + " order by CreatedBy asc";
        
        /// <summary>
        /// The column list and the values list must stay in the same order. LastUpdatedBy is
        /// absent, so a new record carries only CreatedBy and LastUpdatedAt as audit data.
        /// </summary>
        private 
            const string _ADD = " insert into Records (SurveyID, Date, Cluster, Team, DisplayID, Household, WeightingFactor, FirstName, LastName, DateOfBirth, DateOfBirthIsApprox, Age, Sex, Weight, Height, IsRecumbent, HasOedema, HC, MUAC, TSF, SSF, MM1, MM1IsReported, MM2, MM2IsReported, MM3, MM3IsReported, MM4, MM4IsReported, MM5, MM5IsReported, MM6, MM6IsReported, Notes, AdditionalData, CreatedBy, LastUpdatedAt, District, Province, State, Country, SALBLevel1, SALBLevel2)"
                            + " values (@SurveyID, @Date, @Cluster, @Team, @DisplayID, @Household, @WeightingFactor, @FirstName, @LastName, @DateOfBirth, @DateOfBirthIsApprox, @Age, @Sex, @Weight, @Height, @IsRecumbent, @HasOedema, @HC, @MUAC, @TSF, @SSF, @MM1, @MM1IsReported, @MM2, @MM2IsReported, @MM3, @MM3IsReported, @MM4, @MM4IsReported, @MM5, @MM5IsReported, @MM6, @MM6IsReported, @Notes, @AdditionalData, @CreatedBy, @LastUpdatedAt, @District, @Province, @State, @Country, @SALBLevel1, @SALBLevel2)";
        /// <summary>
        /// SurveyID and CreatedBy are not in the set list, so an update can never move a record to
        /// another survey or change its creator.
        /// </summary>
        private
            const string _UPDATE = " update Records"
                            + " set Date = @Date, Cluster = @Cluster, Team = @Team, DisplayID = @DisplayID, Household = @Household, WeightingFactor = @WeightingFactor, FirstName = @FirstName, LastName = @LastName, DateOfBirth = @DateOfBirth, DateOfBirthIsApprox = @DateOfBirthIsApprox, Age = @Age, Sex = @Sex, Weight = @Weight, Height = @Height, IsRecumbent = @IsRecumbent, HasOedema = @HasOedema, HC = @HC, MUAC = @MUAC, TSF = @TSF, SSF = @SSF, MM1 = @MM1, MM1IsReported = @MM1IsReported, MM2 = @MM2, MM2IsReported = @MM2IsReported, MM3 = @MM3, MM3IsReported = @MM3IsReported, MM4 = @MM4, MM4IsReported = @MM4IsReported, MM5 = @MM5, MM5IsReported = @MM5IsReported, MM6 = @MM6, MM6IsReported = @MM6IsReported, Notes = @Notes, AdditionalData = @AdditionalData, LastUpdatedBy = @LastUpdatedBy, LastUpdatedAt = @LastUpdatedAt, District = @District, Province = @Province, State = @State, Country = @Country, SALBLevel1 = @SALBLevel1, SALBLevel2 = @SALBLevel2"
                            + " where RecordID = @RecordID";
        private
            const string _DELETE = " delete from Records"
                            + " where RecordID = @RecordID";
		#endregion

		// *******************************************************************************************
		#region Methods

        public static DataTable Get(int recordID)
        {
            XParam[] parameters = { new XParamInt("@RecordID", recordID) };
            // Returns the first result table; a RecordID with no row gives an empty table.
            return DBHelper.ExecuteDataset(_GET, parameters).Tables[0];
        }

        public static DataTable GetList(int surveyID)
        {
            XParam[] parameters = { new XParamInt("@SurveyID", surveyID) };
            // Returns all records of the survey in CreatedBy order; a survey with no records, or
            // an unknown SurveyID, gives an empty table.
            return DBHelper.ExecuteDataset(_GETLIST, parameters).Tables[0];
        }

        /// <summary>
        /// The parameters split into two groups. The first is non-nullable: surveyID,
        /// weightingFactor, dateOfBirthIsApprox, sex, isRecumbent, mm1IsReported to mm6IsReported,
        /// createdBy and lastUpdatedAt, all built without the extra true argument. The other group
        /// holds the nullable values plus every other string, all built with it. Each mmN value
        /// travels next to its own mmNIsReported flag.
        /// </summary>
        public static int Add(
            IDbTransaction trx,
            int surveyID, DateTime? date, int? cluster, int? team, int? displayID, int? household,
            decimal weightingFactor, string firstName, string lastName, DateTime? dateOfBirth, Boolean dateOfBirthIsApprox,
            decimal? age, Boolean sex, decimal? weight, decimal? height, Boolean isRecumbent, Boolean? hasOedema,
            decimal? hc, decimal? muac, decimal? tsf, decimal? ssf,
            Boolean? mm1, Boolean mm1IsReported, Boolean? mm2, Boolean mm2IsReported, Boolean? mm3, Boolean mm3IsReported,
            Boolean? mm4, Boolean mm4IsReported, Boolean? mm5, Boolean mm5IsReported, Boolean? mm6, Boolean mm6IsReported, 
            string notes, string additionalData, string createdBy, DateTime lastUpdatedAt, 
            string district, string province, string state, string country, string sALBLevel1, string sALBLevel2)
        {
            // Entries follow the column order of _ADD so that a missing or misplaced field is easy
            // to spot. Every @ placeholder in _ADD needs a matching entry here, or the command
            // cannot be run.
            XParam[] parameters = {
                new XParamInt("@SurveyID", surveyID),
                new XParamDateTime("@Date", date, true),
                new XParamInt("@Cluster", cluster, true),
                new XParamInt("@Team", team, true),
                new XParamInt("@DisplayID", displayID, true),
                new XParamInt("@Household", household, true),
                new XParamDecimal("@WeightingFactor", weightingFactor),
                new XParamString("@FirstName", firstName, true),
                new XParamString("@LastName", lastName, true),
                new XParamDateTime("@DateOfBirth", dateOfBirth, true),
                new XParamBool("@DateOfBirthIsApprox", dateOfBirthIsApprox),
                new XParamDecimal("@Age", age, true),
                new XParamBool("@Sex", sex),
                new XParamDecimal("@Weight", weight, true),
                new XParamDecimal("@Height", height, true),
                new XParamBool("@IsRecumbent", isRecumbent),
                new XParamBool("@HasOedema", hasOedema, true),
                new XParamDecimal("@HC", hc, true),
                new XParamDecimal("@MUAC", muac, true),
                new XParamDecimal("@TSF", tsf, true),
                new XParamDecimal("@SSF", ssf, true),
                new XParamBool("@MM1", mm1, true),
                new XParamBool("@MM1IsReported", mm1IsReported),
                new XParamBool("@MM2", mm2, true),
                new XParamBool("@MM2IsReported", mm2IsReported),
                new XParamBool("@MM3", mm3, true),
                new XParamBool("@MM3IsReported", mm3IsReported),
                new XParamBool("@MM4", mm4, true),
                new XParamBool("@MM4IsReported", mm4IsReported),
                new XParamBool("@MM5", mm5, true),
                new XParamBool("@MM5IsReported", mm5IsReported),
                new XParamBool("@MM6", mm6, true),
                new XParamBool("@MM6IsReported", mm6IsReported),
                new XParamString("@Notes", notes, true),
                new XParamString("@AdditionalData", additionalData, true),
                new XParamString("@CreatedBy", createdBy),
                new XParamDateTime("@LastUpdatedAt", lastUpdatedAt),
                new XParamString("@District", district, true),
                new XParamString("@Province", province, true),
                new XParamString("@State", state, true),
                new XParamString("@Country", country, true),
                new XParamString("@SALBLevel1", sALBLevel1, true),
                new XParamString("@SALBLevel2", sALBLevel2, true)
            };
            DBHelper.ExecuteNonQuery(trx, _ADD, parameters);
            // Reads the generated key on the same transaction straight after the insert and
            // returns it as the new RecordID. Keep the two calls together and on the same trx.
            return DBHelper.GetDBIdentity(trx);
        }

        /// <summary>
        /// recordID only selects the row to change; it is not among the set values. lastUpdatedBy
        /// takes the audit slot that createdBy fills in Add and is built with the true argument.
        /// </summary>
        public static void Update(
            IDbTransaction trx,
            int recordID, DateTime? date, int? cluster, int? team, int? displayID, int? household,
            decimal weightingFactor, string firstName, string lastName, DateTime? dateOfBirth, Boolean dateOfBirthIsApprox,
            decimal? age, Boolean sex, decimal? weight, decimal? height, Boolean isRecumbent, Boolean? hasOedema,
            decimal? hc, decimal? muac, decimal? tsf, decimal? ssf,
            Boolean? mm1, Boolean mm1IsReported, Boolean? mm2, Boolean mm2IsReported, Boolean? mm3, Boolean mm3IsReported,
            Boolean? mm4, Boolean mm4IsReported, Boolean? mm5, Boolean mm5IsReported, Boolean? mm6, Boolean mm6IsReported, 
            string notes, string additionalData, string lastUpdatedBy, DateTime  lastUpdatedAt, 
            string district, string province, string state, string country, string sALBLevel1, string sALBLevel2)
        {
            // Matches the binding in Add apart from the first entry and the audit name. A new
            // column has to be added to _GET, _GETLIST, _ADD and _UPDATE and to the parameter
            // lists of both Add and Update, or the two paths drift apart.
            XParam[] parameters = {
                new XParamInt("@RecordID", recordID),
                new XParamDateTime("@Date", date, true),
                new XParamInt("@Cluster", cluster, true),
                new XParamInt("@Team", team, true),
                new XParamInt("@DisplayID", displayID, true),
                new XParamInt("@Household", household, true),
                new XParamDecimal("@WeightingFactor", weightingFactor),
                new XParamString("@FirstName", firstName, true),
                new XParamString("@LastName", lastName, true),
                new XParamDateTime("@DateOfBirth", dateOfBirth,true),
                new XParamBool("@DateOfBirthIsApprox", dateOfBirthIsApprox),
                new XParamDecimal("@Age", age, true),
                new XParamBool("@Sex", sex),
                new XParamDecimal("@Weight", weight, true),
                new XParamDecimal("@Height", height, true),
                new XParamBool("@IsRecumbent", isRecumbent),
                new XParamBool("@HasOedema", hasOedema, true),
                new XParamDecimal("@HC", hc, true),
                new XParamDecimal("@MUAC", muac, true),
                new XParamDecimal("@TSF", tsf, true),
                new XParamDecimal("@SSF", ssf, true),
                new XParamBool("@MM1", mm1, true),
                new XParamBool("@MM1IsReported", mm1IsReported),
                new XParamBool("@MM2", mm2, true),
                new XParamBool("@MM2IsReported", mm2IsReported),
                new XParamBool("@MM3", mm3, true),
                new XParamBool("@MM3IsReported", mm3IsReported),
                new XParamBool("@MM4", mm4,true),
                new XParamBool("@MM4IsReported", mm4IsReported),
                new XParamBool("@MM5", mm5,true),
                new XParamBool("@MM5IsReported", mm5IsReported),
                new XParamBool("@MM6", mm6,true),
                new XParamBool("@MM6IsReported", mm6IsReported),
                new XParamString("@Notes", notes, true),
                new XParamString("@AdditionalData", additionalData, true),
                new XParamString("@LastUpdatedBy", lastUpdatedBy, true),
                new XParamDateTime("@LastUpdatedAt", lastUpdatedAt),
                new XParamString("@District", district, true),
                new XParamString("@Province", province, true),
                new XParamString("@State", state, true),
                new XParamString("@Country", country, true),
                new XParamString("@SALBLevel1", sALBLevel1, true),
                new XParamString("@SALBLevel2", sALBLevel2, true)
            };
            // No affected-row count is checked, so a RecordID with no row simply updates nothing.
            DBHelper.ExecuteNonQuery(trx, _UPDATE, parameters);
        }

		/// <summary>
		/// Removes only the row with the given RecordID. Whether the delete is kept depends on the
		/// caller committing trx.
		/// </summary>
		public static void Delete(
            IDbTransaction trx,
			int recordID)
		{
			XParam[] parameters = { new XParamInt("@RecordID", recordID) };
            DBHelper.ExecuteNonQuery(trx, _DELETE, parameters);
		}

		#endregion

	}
}
