/*
 * Keeps the simple name lists in the Districts, Provinces and States tables, choosing the table by
 * the name of a DataType member. Reads run without a transaction. AddOrUpdate and DeleteAll run in
 * the caller's IDbTransaction.
 */
using System.Data;

namespace VelleRa.DAL.Reference
{
	/// <summary>
	/// Summary description for GeographicalData.
	/// </summary>
	internal static class GeographicalData
	{
		#region Public

		/// <summary>
		/// Each member name is used verbatim as a table name in the queries below, so renaming a
		/// member changes which table is used.
		/// </summary>
		public enum DataType
		{
			Districts = 0,
			Provinces = 1,
			States = 2
		}
		#endregion Public

		#region Query string constants

		/// <summary>
		/// {0} is filled with the table name through string.Format before the query runs.
		/// </summary>
		private const string _GETLIST =
			@"select Name
from {0}";

		private const string _ADD =
			@"insert into {0} (Name) values (@Name)";

		private const string _ADD_CHECK =
			@"select count(*) from {0} where Name = @Name";

		private const string _DELETEALL =
			@"delete from {0}";

		#endregion Query string constants

		#region Public

		public static DataTable GetList(DataType dataType)
		{
			// For example, DataType.Provinces formats this query as select Name from Provinces.
			return DBHelper.ExecuteDataset(string.Format(_GETLIST, dataType.ToString()), null).Tables[0];
		}

		public static void AddOrUpdate(IDbTransaction trx, DataType dataType, string name)
		{
			XParam[] p = new XParam[]
				{
					new XParamString("@Name", name)
				};
			// A count of zero means the name is missing, so it is inserted. Otherwise nothing
			// changes, and calling this twice with one name still leaves a single row.
			if ((int)DBHelper.ExecuteScalar(trx, string.Format(_ADD_CHECK, dataType.ToString()), p) == 0)
			{
				DBHelper.ExecuteNonQuery(trx, string.Format(_ADD, dataType.ToString()), p);
			}
		}

		public static void DeleteAll(IDbTransaction trx, DataType dataType)
		{
			// Empties the whole table for the chosen type.
			DBHelper.ExecuteNonQuery(trx, string.Format(_DELETEALL, dataType.ToString()), null);
		}

		#endregion Public
	}
}
