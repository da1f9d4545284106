/*
 * Reads and writes rows of the Children table. Reads run through DBHelper.ExecuteDataset on its
 * shared connection and return the first table of the result. Writes take a caller-owned
 * transaction, so they commit or roll back with the caller's other work. Each query is a constant
 * text with @-named placeholders, which DBHelper replaces in the command text with each XParam's
 * database string before running it. Search builds its query by appending conditions to a fixed
 * active-only select, and Delete removes a child's visits before the child row.
 */
using System;
using System.Data;
using System.Text;
using System.Collections.Generic;

namespace VelleRa.DAL.Core
{
    /// <summary>
    /// Handles interaction between ChildServices and SQL.
    /// </summary>
    internal static class Children
    {
        //queries
        private const string _GET =
@"select ChildID, DisplayID, FirstName, LastName, DateOfBirth, DateOfBirthIsApprox, Sex, MotherID, FatherID, AddressID, Notes, FollowUpDate, FollowUpInterval, FollowUpRefTo, IsArchived, CreatedBy, LastUpdatedBy, LastUpdatedAt
from Children
where ChildID = @ChildID";

        /// <summary>
        /// Returns either archived or active children, never both, in ascending DisplayID order.
        /// </summary>
        private const string _GETLIST =
@"select ChildID, DisplayID, FirstName, LastName, DateOfBirth, DateOfBirthIsApprox, Sex, MotherID, FatherID, AddressID, Notes, FollowUpDate, FollowUpInterval, FollowUpRefTo, IsArchived, CreatedBy, LastUpdatedBy, LastUpdatedAt
from Children
where IsArchived = @IsArchived
order by DisplayID asc";

        /// <summary>
        /// Already ends in a where clause that excludes archived rows, so Search can append " and
        /// ..." fragments and never returns archived children.
        /// </summary>
        private const string _SEARCH =
@"select ChildID, DisplayID, FirstName, LastName, DateOfBirth, DateOfBirthIsApprox, Sex, MotherID, FatherID, AddressID, Notes, FollowUpDate, FollowUpInterval, FollowUpRefTo, IsArchived, CreatedBy, LastUpdatedBy, LastUpdatedAt
from Children
where IsArchived = 0";

        private const string _ADD =
@"insert into Children (DisplayID, FirstName, LastName, DateOfBirth, DateOfBirthIsApprox, Sex, MotherID, FatherID, AddressID, Notes, FollowUpDate, FollowUpInterval, FollowUpRefTo, IsArchived, CreatedBy, LastUpdatedAt)
values (@DisplayID, @FirstName, @LastName, @DateOfBirth, @DateOfBirthIsApprox, @Sex, @MotherID, @FatherID, @AddressID, @Notes, @FollowUpDate, @FollowUpInterval, @FollowUpRefTo, @IsArchived, @CreatedBy, @LastUpdatedAt)";

        /// <summary>
        /// Every column except ChildID and CreatedBy is overwritten, so callers must pass the full
        /// current set of values, not only the changed ones.
        /// </summary>
        private const string _UPDATE =
@"update Children
set DisplayID = @DisplayID, FirstName = @FirstName, LastName = @LastName, DateOfBirth = @DateOfBirth, DateOfBirthIsApprox = @DateOfBirthIsApprox, Sex = @Sex, MotherID = @MotherID, FatherID = @FatherID, AddressID = @AddressID, Notes = @Notes, FollowUpDate = @FollowUpDate, FollowUpInterval = @FollowUpInterval, FollowUpRefTo = @FollowUpRefTo, IsArchived = @IsArchived, LastUpdatedBy = @LastUpdatedBy, LastUpdatedAt = @LastUpdatedAt
where ChildID = @ChildID";

        /// <summary>
        /// Run after _DELETECHILDVISITS, so the child's Visits rows are gone before its own row is
        /// removed.
        /// </summary>
        private const string _DELETE =
@"delete from Children
where ChildID = @ChildID";

        private const string _DELETECHILDVISITS =
@"delete from Visits
where ChildID = @ChildID";


        /// <summary>
        /// Returns the requested child in an SQL result set.
        /// </summary>
        /// <param name="childID">The child's ID.</param>
        public static DataTable Get(int childID)
        {
            // The single select yields one result table, which is why Tables[0] is returned.
            XParam[] parameters = { new XParamInt("@ChildID", childID) };
            return DBHelper.ExecuteDataset(_GET, parameters).Tables[0];
        }

        /// <summary>
        /// Returns a list of children based on the given archive flag in an SQL result set.
        /// </summary>
        /// <param name="inArchive">Flag indicating whether the list should include only archived (true) or active records (false).</param>
        public static DataTable GetList(bool inArchive)
        {
            // True lists archived children only, false lists active ones only.
            XParam[] parameters = { new XParamBool("@IsArchived", inArchive) };
            return DBHelper.ExecuteDataset(_GETLIST, parameters).Tables[0];
        }

        /// <summary>
        /// Returns requested active children according to the given filter information in an SQL result set.
        /// </summary>
        /// <param name="firstName">Filter values for child's first name.</param>
        /// <param name="lastName">Filter value for the child's last name.</param>
        /// <param name="sex">Filter value for the child's sex.</param>
        /// <param name="displayIDFrom">Start value of the child's DisplayID.</param>
        /// <param name="displayIDTo">End value of the child's DisplayID.</param>
        /// <param name="dateOfBirthUnknown">Flag indicating whether to search for no date of birth children.</param>
        /// <param name="dateOfBirthFrom">Start value of the child's date of birth.</param>
        /// <param name="dateOfBirthTo">End value of the child's date of birth.</param>
        public static DataTable Search(string firstName, string lastName, bool? sex, int? displayIDFrom, int? displayIDTo, 
            bool dateOfBirthUnknown, DateTime? dateOfBirthFrom, DateTime? dateOfBirthTo)
        {
            // Conditions and their parameters are collected side by side, so each appended
            // placeholder has a matching XParam.
            StringBuilder query = new StringBuilder();
            List<XParam> parameters = new List<XParam>();

            // Every appended fragment starts with " and", which relies on the where clause in
            // _SEARCH.
            query.Append(_SEARCH);

            // Only null skips a name filter. ReplaceWildcards turns * into % and ? into _, so
            // "An*" becomes "An%" and matches every name starting with An.
            if (firstName != null)
            {
                query.Append(" and FirstName like @FirstName");
                parameters.Add(new XParamString("@FirstName", DBHelper.ReplaceWildcards(firstName)));
            }
            if (lastName != null)
            {
                query.Append(" and LastName like @LastName");
                parameters.Add(new XParamString("@LastName", DBHelper.ReplaceWildcards(lastName)));
            }

            if (sex != null)
            {
                query.Append(" and Sex = @Sex");
                parameters.Add(new XParamBool("@Sex", (bool)sex));
            }
            // DisplayID bounds are inclusive and independent. For example, from 10 with no upper
            // bound adds only "DisplayID >= 10".
            if (displayIDFrom != null)
            {
                query.Append(" and DisplayID >= @DisplayIDFrom");
                parameters.Add(new XParamInt("@DisplayIDFrom", displayIDFrom));
            }
            if (displayIDTo != null)
            {
                query.Append(" and DisplayID <= @DisplayIDTo");
                parameters.Add(new XParamInt("@DisplayIDTo", (int)displayIDTo));
            }

            // An unknown date of birth takes precedence: any given date bounds are ignored and
            // only rows with a NULL DateOfBirth match.
            if (dateOfBirthUnknown)
            {
                query.Append(" and DateOfBirth is NULL");
            }
            else
            {
                // Both date bounds are inclusive, and either may be left out.
                if (dateOfBirthFrom != null)
                {
                    query.Append(" and DateOfBirth >= @DateOfBirthFrom");
                    parameters.Add(new XParamDateTime("@DateOfBirthFrom", dateOfBirthFrom));
                }
                if (dateOfBirthTo != null)
                {
                    query.Append(" and DateOfBirth <= @DateOfBirthTo");
                    parameters.Add(new XParamDateTime("@DateOfBirthTo", (DateTime)dateOfBirthTo));
                }
            }
            // The ordering clause must be appended after all conditions, or the query would place
            // a where condition after order by.
            query.Append(" order by DisplayID");
            // With no filters the parameter array is empty, and DBHelper then leaves the command
            // text unchanged.
            return DBHelper.ExecuteDataset(query.ToString(), parameters.ToArray()).Tables[0];
        }


        /// <summary>
        /// Adds a new child using the given data and returns its ID.
        /// </summary>
        /// <returns>SQL change or identity answer (last inserted ID if IDENTITY column in first position).</returns>
        public static int Add(IDbTransaction trx, int? displayID, string firstName, string lastName, DateTime? dateOfBirth, 
            bool dateOfBirthIsApprox, bool sex, int? motherID, int? fatherID, int? addressID, string notes, DateTime? followUpDate, 
            int? followUpInterval, string followUpRefTo, bool isArchived, string createdBy, DateTime lastUpdatedAt)
        {
            // @DateOfBirth is a prefix of @DateOfBirthIsApprox. DBHelper replaces the shorter name
            // only after the longer one has left the text, so the approx flag's placeholder is not
            // corrupted.
            XParam[] parameters = 
            {
                new XParamInt("@DisplayID", displayID, true),
                new XParamString("@FirstName", firstName, true),
                new XParamString("@LastName", lastName, true),
                new XParamDateTime("@DateOfBirth", dateOfBirth, true),
                new XParamBool("@DateOfBirthIsApprox", dateOfBirthIsApprox),
                new XParamBool("@Sex", sex),
                new XParamInt("@MotherID", motherID, true),
                new XParamInt("@FatherID", fatherID, true),
                new XParamInt("@AddressID", addressID, true),
                new XParamString("@Notes", notes, true),
                new XParamDateTime("@FollowUpDate", followUpDate, true),
                new XParamInt("@FollowUpInterval", followUpInterval, true),
                new XParamString("@FollowUpRefTo", followUpRefTo, true),
                new XParamBool("@IsArchived", isArchived),
                new XParamString("@CreatedBy", createdBy),
                new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
            };

            // The insert and the identity query run on the same transaction one after the other,
            // so @@identity reflects this insert.
            DBHelper.ExecuteNonQuery(trx, _ADD, parameters);
            return DBHelper.GetDBIdentity(trx);
        }

        /// <summary>
        /// Updates a child with the given data.
        /// </summary>
        public static void Update(IDbTransaction trx, int childID, int? displayID, string firstName, string lastName, DateTime? dateOfBirth, 
            bool dateOfBirthIsApprox, bool sex, int? motherID, int? fatherID, int? addressID, string notes, DateTime? followUpDate, 
            int? followUpInterval, string followUpRefTo, bool isArchived, string lastUpdatedBy, DateTime lastUpdatedAt)
        {
            // Unlike Add, this sets @LastUpdatedBy instead of @CreatedBy and adds @ChildID to
            // select the row.
            XParam[] parameters = 
            {
                new XParamInt("@ChildID", childID),
                new XParamInt("@DisplayID", displayID, true),
                new XParamString("@FirstName", firstName, true),
                new XParamString("@LastName", lastName, true),
                new XParamDateTime("@DateOfBirth", dateOfBirth, true),
                new XParamBool("@DateOfBirthIsApprox", dateOfBirthIsApprox),
                new XParamBool("@Sex", sex),
                new XParamInt("@MotherID", motherID, true),
                new XParamInt("@FatherID", fatherID, true),
                new XParamInt("@AddressID", addressID, true),
                new XParamString("@Notes", notes, true),
                new XParamDateTime("@FollowUpDate", followUpDate, true),
                new XParamInt("@FollowUpInterval", followUpInterval, true),
                new XParamString("@FollowUpRefTo", followUpRefTo, true),
                new XParamBool("@IsArchived", isArchived),
                new XParamString("@LastUpdatedBy", lastUpdatedBy, true),
                new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
            };

            DBHelper.ExecuteNonQuery(trx, _UPDATE, parameters);
        }

        /// <summary>
        /// Deletes the child and all its visits within the caller's transaction.
        /// </summary>
        public static void Delete(IDbTransaction trx, int childID)
        {
            // One parameter array serves both commands, because substitution changes only each
            // command's own text.
            XParam[] parameters = { new XParamInt("@ChildID", childID)};

            //delete child's visits first
            DBHelper.ExecuteNonQuery(trx, _DELETECHILDVISITS, parameters);
            // Both deletes share the transaction, so a rollback by the caller restores both the
            // visits and the child.
            DBHelper.ExecuteNonQuery(trx, _DELETE, parameters);
        }
    }
}
