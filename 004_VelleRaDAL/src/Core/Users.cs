/*
 * Reads and writes login accounts: it checks whether a user name is taken, reads one account or
 * all of them, and inserts, updates or deletes accounts inside a caller-supplied transaction.
 * Reads go to DBHelper without a transaction, writes pass the given IDbTransaction along, and Add
 * returns the key read right after its insert.
 */
using System;
using System.Data;

namespace VelleRa.DAL.Core
{
	/// <summary>
	/// Users data access class
	/// </summary>
	internal static class Users
	{

		// *******************************************************************************************
		#region Sql

		// commands
		private
            const string _CHECKUSERNAME = " select count(UserID)"
                            + " from Users"
                            + " where UserName = @UserName";
		private
            const string _GET = " select UserID, UserName, Password, Role, Notes, CreatedBy, LastUpdatedBy, LastUpdatedAt"
                            + " from Users"
                            + " where UserID = @UserID";
        /// <summary>
        /// Lists every account, sorted by UserName, with the same columns as _GET.
        /// </summary>
        private
            const string _GETLIST = " select UserID, UserName, Password, Role, Notes, CreatedBy, LastUpdatedBy, LastUpdatedAt"
                            + " from Users"
                            + " order by UserName";
        private
            const string _ADD = " insert into Users (UserName, Password, Role, Notes, CreatedBy, LastUpdatedAt)"
                            + " values (@UserName, @Password, @Role, @Notes, @CreatedBy, @LastUpdatedAt)";
        /// <summary>
        /// UserName is in the set list, so renaming an account goes through Update. CreatedBy is
        /// not, so the creator stays fixed.
        /// </summary>
        private
            const string _UPDATE    = " update Users"
                                    + " set UserName = @UserName, Password = @Password, Role = @Role, Notes = @Notes, LastUpdatedBy = @LastUpdatedBy, LastUpdatedAt = @LastUpdatedAt"
                                    + " where UserID = @UserID";
		private
            const string _DELETE = " delete from Users"
                            + " where UserID = @UserID";

		#endregion

		// *******************************************************************************************
		#region Methods

        public static bool DoesUserNameExist(string userName)
        {
            XParam[] parameters = {
                new XParamString("@UserName", userName)};
            // Matches UserName exactly with = rather than LIKE. Any count above zero yields true,
            // so a name stored twice still gives true.
            if ((int)DBHelper.ExecuteScalar(_CHECKUSERNAME, parameters) == 0)
                return false;
            else
                return true;
        }

        public static DataTable Get(int userID)
        {
            XParam[] parameters = { new XParamInt("@UserID", userID) };
            return DBHelper.ExecuteDataset(_GET, parameters).Tables[0];
        }

        public static DataTable GetList()
        {
            // The query has no placeholders, so null is passed as the parameter list; an empty
            // Users table gives an empty DataTable.
            return DBHelper.ExecuteDataset(_GETLIST, null).Tables[0];
        }

        public static int Add(
            IDbTransaction trx,
            string userName, string password, int role, string notes, string createdBy, DateTime lastUpdatedAt)
        {
            // Only notes gets the extra true argument; userName, password, role, createdBy and
            // lastUpdatedAt are built without it.
            XParam[] parameters = {
                new XParamString("@UserName", userName),
                new XParamString("@Password", password),
                new XParamInt("@Role", role),
                new XParamString("@Notes", notes, true),
                new XParamString("@CreatedBy", createdBy),
                new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
            };
            DBHelper.ExecuteNonQuery(trx, _ADD, parameters);
            // Reads the key on the same transaction straight after the insert and returns it as
            // the new UserID.
            return DBHelper.GetDBIdentity(trx);
        }

        public static void Update(
            IDbTransaction trx,
            int userID, string userName, string password, int role, string notes, string lastUpdatedBy, DateTime lastUpdatedAt)
        {
            // Password is overwritten with whatever value is passed, so a caller changing only
            // other fields must pass the current stored value back in. lastUpdatedBy gets the true
            // argument here, while userName and password do not.
            XParam[] parameters = {
                new XParamInt("@UserID", userID),
                new XParamString("@UserName", userName),
                new XParamString("@Password", password),
                new XParamInt("@Role", role),
                new XParamString("@Notes", notes, true),
                new XParamString("@LastUpdatedBy", lastUpdatedBy, true),
                new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
            };
            DBHelper.ExecuteNonQuery(trx, _UPDATE, parameters);
        }

		public static void Delete(
            IDbTransaction trx,
			int userID)
		{
			XParam[] parameters = { new XParamInt("@UserID", userID) };
            DBHelper.ExecuteNonQuery(trx, _DELETE, parameters);
		}

		#endregion

	}
}
