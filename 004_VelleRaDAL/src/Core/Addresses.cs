/*
 * Runs the SQL behind address rows: reading one address by AddressID, counting and listing
 * substring matches across its text columns, and inserting, updating and deleting rows, including
 * addresses that no Children row points to. Each method builds an XParam array whose names match
 * the @ placeholders of one constant command and hands both to DBHelper. The read methods take no
 * transaction. Every write takes an IDbTransaction and passes it through, so the caller decides
 * when the change is committed.
 */
using System;
using System.Data;

namespace VelleRa.DAL.Core
{
	/// <summary>
	/// Addresses data access class
	/// </summary>
	internal static class Addresses
	{

		// *******************************************************************************************
		#region Sql

		// commands
		private
            const string _GET = " select AddressID, StreetInfo, Place, ZIP, District, Province, State, Country, SALBLevel1, SALBLevel2, PhoneNumber, Email, CreatedBy, LastUpdatedBy, LastUpdatedAt"
                            + " from Addresses"
                            + " where AddressID = @AddressID";
        /// <summary>
        /// Uses the same LIKE conditions as _SEARCH but not its '%%' clause. So for empty search
        /// text, rows whose listed text columns are all null are returned by Search yet not counted
        /// here.
        /// </summary>
        private 
            const string _COUNTSEARCHRESULTS    = " select count(AddressID)"
                                                + " from Addresses"
                                                + " where StreetInfo like @Search or Place like @Search or ZIP like @Search"
                                                + "       or District like @Search or Province like @Search or State like @Search or Country like @Search"
                                                + "       or PhoneNumber like @Search or Email like @Search";
        /// <summary>
        /// The final clause applies only when the pattern is exactly '%%', that is for empty or
        /// null search text. A null column never matches LIKE, so without this clause addresses
        /// holding no text would drop out of the full list. SALBLevel1 and SALBLevel2 are never
        /// searched, but they take part in the sort, which ends on AddressID to order rows that are
        /// otherwise equal.
        /// </summary>
        private
            const string _SEARCH    = " select AddressID, StreetInfo, Place, ZIP, District, Province, State, Country, SALBLevel1, SALBLevel2, PhoneNumber, Email, CreatedBy, LastUpdatedBy, LastUpdatedAt"
                                    + " from Addresses"
                                    + " where StreetInfo like @Search or Place like @Search or ZIP like @Search"
                                    + "       or District like @Search or Province like @Search or State like @Search or Country like @Search"
                                    + "       or PhoneNumber like @Search or Email like @Search "
                                    + "       or (@Search = '%%' and StreetInfo is null and Place is null and District is null and province is null and State is null and country is null and PhoneNumber is null and Email is null)"
                                    + " order by Country, State, Province, District, SALBLevel1, SALBLevel2, ZIP, Place, StreetInfo, AddressID asc";
        /// <summary>
        /// LastUpdatedBy is not among the inserted columns, so a new address records only CreatedBy
        /// and LastUpdatedAt.
        /// </summary>
        private
            const string _ADD   = " insert into Addresses (StreetInfo, Place, ZIP, District, Province, State, Country, SALBLevel1, SALBLevel2, PhoneNumber, Email, CreatedBy, LastUpdatedAt)"
                                + " values (@StreetInfo, @Place, @ZIP, @District, @Province, @State, @Country, @SALBLevel1, @SALBLevel2, @PhoneNumber, @Email, @CreatedBy, @LastUpdatedAt)";
        private
            const string _UPDATE    = " update Addresses"
                                    + " set StreetInfo = @StreetInfo, Place = @Place, ZIP = @ZIP, District = @District, Province = @Province, State = @State, Country = @Country, SALBLevel1 = @SALBLevel1, SALBLevel2 = @SALBLevel2, PhoneNumber = @PhoneNumber, Email = @Email, LastUpdatedBy = @LastUpdatedBy, LastUpdatedAt = @LastUpdatedAt"
                                    + " where AddressID = @AddressID";
        private
            const string _DELETE    = " delete from Addresses"
                                    + " where AddressID = @AddressID";
        /// <summary>
        /// Removes each address that no Children row references through AddressID. For example,
        /// address 7 is kept while any child row has AddressID 7, and is deleted once none does.
        /// </summary>
        private
            const string _DELETEORPHANS = " delete from Addresses"
                                        + " where not exists (select Children.AddressID from Children where Children.AddressID = Addresses.AddressID)";
		#endregion

		// *******************************************************************************************
		#region Methods

        public static DataTable Get(int addressID)
        {
            XParam[] parameters = { new XParamInt("@AddressID", addressID) };
            // Returns the first result table; an AddressID with no row gives a table with no rows.
            return DBHelper.ExecuteDataset(_GET, parameters).Tables[0];
        }

        public static int CountSearchResults(string searchText)
        {
            // Wraps the text for a contains-match: "Main" becomes "%Main%". Null or empty text
            // gives "%%" through C# string concatenation, and that matches every non-null value.
            XParam[] parameters = { new XParamString("@Search", "%" + searchText + "%") };
            return (int)DBHelper.ExecuteScalar(_COUNTSEARCHRESULTS, parameters);
        }

        public static DataTable Search(string searchText)
        {
            // Builds the pattern the same way as CountSearchResults. Keep the two in step so the
            // count agrees with the rows returned, apart from the '%%' case.
            XParam[] parameters = { new XParamString("@Search", "%" + searchText + "%") };
            return DBHelper.ExecuteDataset(_SEARCH, parameters).Tables[0];
        }

        public static int Add(
            IDbTransaction trx,
            string streetInfo, string place, string zip, string district, string province, string state, string country, string salbLevel1, string salbLevel2,
            string phoneNumber, string email, string createdBy, DateTime lastUpdatedAt)
        {
            // All address and contact fields are built with the extra true argument; CreatedBy and
            // LastUpdatedAt are built without it.
            XParam[] parameters = {
                new XParamString("@StreetInfo", streetInfo, true),
                new XParamString("@Place", place, true),
                new XParamString("@ZIP", zip, true),
                new XParamString("@District", district, true),
                new XParamString("@Province", province, true),
                new XParamString("@State", state, true),
                new XParamString("@Country", country, true),
                new XParamString("@SALBLevel1", salbLevel1, true),
                new XParamString("@SALBLevel2", salbLevel2, true),
                new XParamString("@PhoneNumber", phoneNumber, true),
                new XParamString("@Email", email, true),
                new XParamString("@CreatedBy", createdBy),
                new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
            };
            DBHelper.ExecuteNonQuery(trx, _ADD, parameters);
            // Reads the generated key on the same transaction directly after the insert and
            // returns it as the new address id. Keep the two calls together and on the same trx.
            return DBHelper.GetDBIdentity(trx);
        }

        public static void Update(
            IDbTransaction trx,
            int addressID, 
            string streetInfo, string place, string zip, string district, string province, string state, string country, string salbLevel1, string salbLevel2,
            string phoneNumber, string email, string lastUpdatedBy, DateTime  lastUpdatedAt)
        {
            // CreatedBy is not part of the update, so the original creator stays. LastUpdatedBy is
            // built with the true argument, unlike CreatedBy in Add.
            XParam[] parameters = {
                new XParamInt("@AddressID", addressID),
                new XParamString("@StreetInfo", streetInfo, true),
                new XParamString("@Place", place, true),
                new XParamString("@ZIP", zip, true),
                new XParamString("@District", district, true),
                new XParamString("@Province", province, true),
                new XParamString("@State", state, true),
                new XParamString("@Country", country, true),
                new XParamString("@SALBLevel1", salbLevel1, true),
                new XParamString("@SALBLevel2", salbLevel2, true),
                new XParamString("@PhoneNumber", phoneNumber, true),
                new XParamString("@Email", email, true),
                new XParamString("@LastUpdatedBy", lastUpdatedBy, true),
                new XParamDateTime("@LastUpdatedAt", lastUpdatedAt)
            };
            // No affected-row count is checked, so an AddressID with no row updates nothing
            // without any signal here.
            DBHelper.ExecuteNonQuery(trx, _UPDATE, parameters);
        }

        public static void Delete(
            IDbTransaction trx,
			int addressID)
		{
			XParam[] parameters = { new XParamInt("@AddressID", addressID) };
            // Only the address row is removed; Children rows that still hold this AddressID are
            // not touched by this command.
            DBHelper.ExecuteNonQuery(trx, _DELETE, parameters);
		}

        public static void DeleteOrphans(IDbTransaction trx)
        {
            // The command has no placeholders, so null is passed for the parameter list.
            DBHelper.ExecuteNonQuery(trx, _DELETEORPHANS, null);
        }

		#endregion

	}
}
