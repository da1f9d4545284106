using System.Data;
using System.Data.SqlTypes;

namespace VelleRa.DAL.Reference
{
    /// <summary>
    /// Manages the world's admin level 0 level (countries).
    /// </summary>
    internal static class Countries
    {
        //queries
        private const string _GETLIST =
@"select CountryID, ISO3Code, Name
from Countries
order by Name asc";

        private const string _ADD =
@"insert into Countries (ISO3Code, Name) values (@ISO3Code, @Name)";

        private const string _ADD_CHECK =
@"select count(*) from Countries where ISO3Code = @ISO3Code";

        private const string _UPDATE =
@"update Countries set Name = @Name where ISO3Code = @ISO3Code";

        private const string _GETID =
@"select CountryID from Countries where ISO3Code = @ISO3Code";

        private const string _DELETEALL =
@"delete from Countries
where CountryID not in (select CountryID from SALBLevel1)";


        /// <summary>
        /// Returns a list of all countries in the database.
        /// </summary>
        /// <returns>An untyped DataTable populated with the data according to the procedure.</returns>
        public static DataTable GetList()
        {
            return DBHelper.ExecuteDataset(_GETLIST, null).Tables[0];
        }

        /// <summary>
        /// Adds the given country to the database. If the given ISO3 code already exists, the country will be updated.
        /// </summary>
        /// <param name="trx">Underlying transaction.</param>
        /// <param name="iso3Code">ISO 3166-1 alpha-3 country code.</param>
        /// <param name="name">The country's (English) name.</param>
        /// <returns>The country's ID (SQL identity answer when inserted).</returns>
        public static int AddOrUpdate(IDbTransaction trx, string iso3Code, string name)
        {
            XParam[] parameters = { new XParamString("@ISO3Code", iso3Code), new XParamString("@Name", name) };

            if ((int)DBHelper.ExecuteScalar(trx, _ADD_CHECK, new XParam[] { parameters[0] }) == 0)
                DBHelper.ExecuteNonQuery(trx, _ADD, parameters);
            else
            {
                DBHelper.ExecuteNonQuery(trx, _UPDATE, parameters);
                return (int)DBHelper.ExecuteScalar(trx, _GETID, new XParam[] { parameters[0] });
            }

            return DBHelper.GetDBIdentity(trx);
        }

        /// <summary>
        /// Deletes all countries which are not in use.
        /// </summary>
        /// <param name="trx">Underlying transaction.</param>
        public static void DeleteAll(IDbTransaction trx)
        {
            DBHelper.ExecuteNonQuery(trx, _DELETEALL, null);
        }
    }
}
