// Stand-in for SQL Server Compact (System.Data.SqlServerCe): hands the work to SQLite through Mono.Data.Sqlite.
using System;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public class SqlCeConnection : DbConnection
    {
        private string _connectionString;
        internal readonly SqliteConnection Inner = new SqliteConnection();

        public SqlCeConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public override string ConnectionString
        {
            get { return _connectionString; }
            set { _connectionString = value ?? string.Empty; }
        }

        public override string Database { get { return string.Empty; } }
        public override string DataSource { get { return new DbConnectionStringBuilder { ConnectionString = _connectionString }["Data Source"] as string; } }
        public override string ServerVersion { get { return Inner.ServerVersion; } }
        public override ConnectionState State { get { return Inner.State; } }

        public override void Open()
        {
            // SQLite would create a missing file; SQL Server Compact refuses to open one.
            if (!File.Exists(DataSource))
                throw new FileNotFoundException("The database file cannot be found.", DataSource);
            Inner.ConnectionString = "Data Source=" + DataSource;
            Inner.Open();
        }

        public override void Close() { Inner.Close(); }
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }
        /// <summary>
        /// The requested isolation level is ignored, and the transaction always reports
        /// ReadCommitted. SQL Server Compact honours the level passed to BeginTransaction.
        /// </summary>
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { return new SqlCeTransaction(this, Inner.BeginTransaction()); }
        protected override DbCommand CreateDbCommand() { return new SqlCeCommand(this); }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                Inner.Dispose();
            base.Dispose(disposing);
        }
    }

    public class SqlCeTransaction : DbTransaction
    {
        private readonly SqlCeConnection _connection;
        internal readonly SqliteTransaction Inner;

        internal SqlCeTransaction(SqlCeConnection connection, SqliteTransaction inner)
        {
            _connection = connection;
            Inner = inner;
        }

        protected override DbConnection DbConnection { get { return _connection; } }
        public override IsolationLevel IsolationLevel { get { return IsolationLevel.ReadCommitted; } }
        public override void Commit() { Inner.Commit(); }
        public override void Rollback() { Inner.Rollback(); }
    }

    public class SqlCeCommand : DbCommand
    {
        // The DAL writes dates as 'yyyyMMdd HH:mm:ss'; SQLite can only read them back as 'yyyy-MM-dd HH:mm:ss'.
        private static readonly Regex _dateLiteral = new Regex(@"'(\d{4})(\d{2})(\d{2}) (\d{2}:\d{2}:\d{2})'");
        private SqlCeConnection _connection;
        private SqlCeTransaction _transaction;
        internal readonly SqliteCommand Inner = new SqliteCommand();

        internal SqlCeCommand(SqlCeConnection connection)
        {
            _connection = connection;
        }

        public override string CommandText { get; set; }
        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; }
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        protected override DbParameterCollection DbParameterCollection { get { return Inner.Parameters; } }

        protected override DbConnection DbConnection
        {
            get { return _connection; }
            set { _connection = (SqlCeConnection)value; }
        }

        protected override DbTransaction DbTransaction
        {
            get { return _transaction; }
            set { _transaction = (SqlCeTransaction)value; }
        }

        internal SqliteCommand Prepared()
        {
            Inner.Connection = _connection.Inner;
            Inner.Transaction = _transaction == null ? null : _transaction.Inner;
            // Apart from the date literals, the text reaches SQLite unchanged, so this stub
            // accepts SQLite-only syntax such as WITHOUT ROWID, which SQL Server Compact does not
            // parse.
            Inner.CommandText = _dateLiteral.Replace(CommandText, "'$1-$2-$3 $4'");
            return Inner;
        }

        public override object ExecuteScalar()
        {
            // SQLite knows no @@identity; the caller unboxes the answer as a Decimal.
            if (CommandText.Trim().Equals("select @@identity", StringComparison.OrdinalIgnoreCase))
            {
                Prepared().CommandText = "select last_insert_rowid()";
                return Convert.ToDecimal(Inner.ExecuteScalar(), CultureInfo.InvariantCulture);
            }
            object o = Prepared().ExecuteScalar();
            // SQL Server Compact answers count(*) with an Int32.
            if (o is long && (long)o >= int.MinValue && (long)o <= int.MaxValue)
                return (int)(long)o;
            return o;
        }

        public override int ExecuteNonQuery() { return Prepared().ExecuteNonQuery(); }
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return Prepared().ExecuteReader(behavior); }
        public override void Cancel() { Inner.Cancel(); }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() { return Inner.CreateParameter(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                Inner.Dispose();
            base.Dispose(disposing);
        }
    }

    public class SqlCeDataAdapter : DbDataAdapter
    {
        public override int Fill(DataSet dataSet)
        {
            DataSet filled = new DataSet();
            int count;
            using (SqliteDataAdapter da = new SqliteDataAdapter(((SqlCeCommand)SelectCommand).Prepared()))
                count = da.Fill(filled);
            // SQLite gives integer columns as Int64, SQL Server Compact as Int32, which the callers unbox.
            foreach (DataTable source in filled.Tables)
            {
                DataTable table = source.Clone();
                foreach (DataColumn column in table.Columns)
                    if (column.DataType == typeof(long))
                        column.DataType = typeof(int);
                foreach (DataRow row in source.Rows)
                    table.ImportRow(row);
                dataSet.Tables.Add(table);
            }
            return count;
        }
    }
}
