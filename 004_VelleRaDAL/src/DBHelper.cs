using System;
using System.Globalization;
using System.Collections;
using System.Data;
using System.Data.SqlServerCe;

namespace VelleRa.DAL
{
    ///<summary>
    ///Is the central class for all operations on the database.
    ///</summary>
    internal static class DBHelper
    {
        ///<summary>
        ///Use in queries when a parameter is NULL.
        ///</summary>
        public const string DBNULL = "NULL";

        //parameter formats
        public static readonly System.Globalization.NumberFormatInfo DBNUMBERFORMAT = System.Globalization.NumberFormatInfo.InvariantInfo;
        public static readonly System.Globalization.DateTimeFormatInfo DBDATETIMEFORMAT = System.Globalization.DateTimeFormatInfo.InvariantInfo;

        //connection and file management
        private static string _dbFileName; //full file name containing path
        private static string _dbConnectionString;

        /// <summary>
        /// Current connection used for executing commands.
        /// </summary>
        private static IDbConnection _currentConnection;

        #region publics

        ///<summary>
        ///Sets the microsoft database and its password
        ///</summary>
        public static void Init(string dbFileName, string password, int dbMaxSize)
        {
            _dbFileName = dbFileName;
            _dbConnectionString = string.Format(CultureInfo.InvariantCulture,
                "Data Source={0};Password={1};Max Database Size={2};Persist Security Info=False;", _dbFileName, password, dbMaxSize);
            GetNewConnection();
        }

        /// <summary>
        /// Determines a new transaction and open the connection.
        /// </summary>
        public static IDbTransaction GetNewTransaction(out IDbConnection con)
        {
            con = GetNewConnection();
            return con.BeginTransaction(IsolationLevel.ReadCommitted);
        }

        ///<summary>
        ///Gets the current connection (creating it if needed), opens it and returns it.
        ///</summary>
        public static IDbConnection GetNewConnection()
        {
            if (_currentConnection == null)
            {
                _currentConnection = new SqlCeConnection(_dbConnectionString);
            }
            if (_currentConnection.State == ConnectionState.Closed)
            {
                if (_currentConnection.ConnectionString.Length==0)
                    _currentConnection.ConnectionString = _dbConnectionString;
                _currentConnection.Open();
            }

            return _currentConnection;
        }

        /// <summary>
        /// Closes and disposes the current database connection.
        /// </summary>
        public static void DisposeConnection()
        {
            if (_currentConnection != null)
            {
                _currentConnection.Close();
                _currentConnection.Dispose();
                _currentConnection = null;
            }
        }

        #endregion

        #region Command execution

        ///<summary>
        ///Gets a new Dataadapter for this database
        ///</summary>
        public static IDbDataAdapter GetNewDataAdapter()
        {
            return new SqlCeDataAdapter();
        }

        /// <summary>
        /// Executes the given query (single result requested) replacing the given parameters, and returns 
        /// the dataset with the resulting records.
        /// </summary>
        public static DataSet ExecuteDataset(string commandText, params XParam[] parameters)
        {
            DataSet ds = new DataSet();
            IDbConnection con = GetNewConnection();

            using (IDbCommand com = con.CreateCommand())
            {
                IDbDataAdapter da = DBHelper.GetNewDataAdapter();
                com.CommandText = commandText;
                AddParamToCommand(com, parameters);
                da.SelectCommand = com;
                da.Fill(ds);
            }
            return ds;
        }

        /// <summary>
        /// Executes the given query (single result requested) replacing the given parameters, and returns 
        /// the first column/first row value as an object.
        /// </summary>
        public static object ExecuteScalar(string commandText, params XParam[] parameters)
        {
            IDbConnection con = GetNewConnection();

            using (IDbCommand com = con.CreateCommand())
            {
                com.CommandText = commandText;
                AddParamToCommand(com, parameters);
                return com.ExecuteScalar();
            }
        }

        /// <summary>
        /// Executes the given query (single result requested) replacing the given parameters, and returns 
        /// the first column/first row value as an object.
        /// </summary>
        public static object ExecuteScalar(IDbTransaction trx, string commandText, params XParam[] parameters)
        {
            IDbConnection con = trx.Connection;

            using (IDbCommand com = con.CreateCommand())
            {
                com.Transaction = trx;
                com.CommandText = commandText;
                AddParamToCommand(com, parameters);
                return com.ExecuteScalar();
            }
        }

        /// <summary>
        /// Executes the given command within the given transaction replacing the given parameters.
        /// </summary>
        public static void ExecuteNonQuery(IDbTransaction trx, string commandText, XParam[] parameters)
        {
            IDbConnection con = trx.Connection;

            using (IDbCommand com = con.CreateCommand())
            {
                com.Transaction = trx;

                com.CommandText = commandText;
                AddParamToCommand(com, parameters);
                com.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Returns the last DB identiy.
        /// </summary>
        public static int GetDBIdentity(IDbTransaction trx)
        {
            object o = DBHelper.ExecuteScalar(trx, "select @@identity", null);
            try
            {
                return Decimal.ToInt32((Decimal)o);
            }
            catch (InvalidCastException)
            {
                return (int)((System.Data.SqlTypes.SqlDecimal)o).Value;
            }
        }

        /// <summary>
        /// Adds the given parameter values to the command query text.
        /// </summary>
        private static void AddParamToCommand(IDbCommand com, XParam[] parameters)
        {
            if (parameters != null && parameters.Length > 0)
            {
                //repeat matching of params until all are replaced
                int index = parameters.GetUpperBound(0);
                ArrayList usedParamIndexes = new ArrayList(parameters.Length);
                do
                {
                    // wait while a longer parameter name that starts with this one is still in the text
                    if (Array.Exists(parameters, p => p.Name.Length > parameters[index].Name.Length && p.Name.StartsWith(parameters[index].Name) && com.CommandText.Contains(p.Name))
                        || usedParamIndexes.Contains(index))
                    {
                        if (index == parameters.GetLowerBound(0))
                            index = parameters.GetUpperBound(0);
                        else
                            index--;
                        continue;
                    }

                    com.CommandText = com.CommandText.Replace(parameters[index].Name, parameters[index].ValueToDBString());
                    usedParamIndexes.Add(index);

                    if (index == parameters.GetLowerBound(0))
                        index = parameters.GetUpperBound(0);
                    else
                        index--;
                } while (usedParamIndexes.Count < parameters.Length);
            }
        }

        #endregion

        #region Query helpers

        /// <summary>
        /// Converts the given DB string to a .NET bool value (or NULL).
        /// </summary>
        /// <param name="value">SQL bool value as object.</param>
        /// <returns>NULL or .NET bool value.</returns>
        public static bool? GetNullableBool(object value)
        {
            if (value != DBNull.Value)
                //convert to any value type which is implemented by IConvertible interface
                return Convert.ToBoolean(value, CultureInfo.InvariantCulture);
            else
                return null;
        }

        /// <summary>
        /// Converts the given DB string to a .NET Int32 value (or NULL).
        /// </summary>
        /// <param name="value">SQL Int32 value as object.</param>
        /// <returns>NULL or .NET Int32 value.</returns>
        public static int? GetNullableInt(object value)
        {
            if (value != DBNull.Value)
                //convert to any value type which is implemented by IConvertible interface
                return Convert.ToInt32(value, CultureInfo.InvariantCulture);
            else
                return null;
        }

        /// <summary>
        /// Converts the given DB string to a .NET decimal value (or NULL).
        /// </summary>
        /// <param name="value">SQL decimal value as object.</param>
        /// <returns>NULL or .NET decimal value.</returns>
        public static decimal? GetNullableDecimal(object value)
        {
            if (value != DBNull.Value)
                //convert to any value type which is implemented by IConvertible interface
                return Convert.ToDecimal(value, CultureInfo.InvariantCulture);
            else
                return null;
        }

        /// <summary>
        /// Converts the given DB string to a .NET datetime value (or NULL).
        /// </summary>
        /// <param name="value">SQL datetime value as object.</param>
        /// <returns>NULL or .NET datetime value.</returns>
        public static DateTime? GetNullableDateTime(object value)
        {
            if (value != DBNull.Value)
                return Convert.ToDateTime(value, CultureInfo.InvariantCulture);
            else
                return null;
        }

        /// <summary>
        /// Converts the given DB string to a .NET string value (or NULL).
        /// </summary>
        /// <param name="value">SQL string value as object.</param>
        /// <returns>NULL or .NET string value.</returns>
        public static string GetNullableString(object value)
        {
            if (value != DBNull.Value)
                return Convert.ToString(value, CultureInfo.InvariantCulture);
            else
                return null;
        }

        /// <summary>
        /// Replaces * with % and ? with _ for a LIKE clause.
        /// </summary>
        public static string ReplaceWildcards(string s)
        {
            if (s != null)
                return s.Replace('*', '%').Replace('?', '_');
            else
                return null;
        }

        #endregion
    }
}
