// STAND-IN, not the real library: SQL Server Compact (System.Data.SqlServerCe) has no Linux build
// and no package here. This small replacement hands every call on to System.Data.SQLite, so a
// ".sdf" file is an SQLite database. Only the members the suite calls (cDBSQLCE, ZalleRel and the
// provider factory it asks for by name, the GHS core) exist; the SQL CE spellings that cDBSQLCE
// and ZalleRel's merge send are rewritten to SQLite's. As with SQL CE,
// opening a file that does not exist fails (SqlCeEngine.CreateDatabase makes one).
using System.Collections;
using System.Data.Common;
using System.Data.SQLite;
using System.IO;
using System.Text.RegularExpressions;

namespace System.Data.SqlServerCe
{
    public class SqlCeException : DbException
    {
        internal const int FileNotFound = 25046, DatabaseCorrupted = 25017;

        public SqlCeException(string message, Exception inner, int nativeError) : base(message, inner) { NativeError = nativeError; }

        /// <summary>SQL CE's number for the two errors its callers tell apart, else SQLite's result code.</summary>
        public int NativeError { get; private set; }

        internal static T Run<T>(Func<T> call)
        {
            try { return call(); }
            catch (SQLiteException e)
            {
                int code = e.ResultCode == SQLiteErrorCode.NotADb || e.ResultCode == SQLiteErrorCode.Corrupt ? DatabaseCorrupted
                    : e.ResultCode == SQLiteErrorCode.CantOpen ? FileNotFound : (int)e.ResultCode;
                throw new SqlCeException(e.Message, e, code);
            }
        }
    }

    public class SqlCeEngine : IDisposable
    {
        public SqlCeEngine(string connectionString) { LocalConnectionString = connectionString; }
        public string LocalConnectionString { get; set; }

        public void CreateDatabase()
        {
            string path = new SQLiteConnectionStringBuilder(LocalConnectionString).DataSource;
            if (File.Exists(path))
                throw new SqlCeException("The database file already exists: " + path, null, 0);
            SQLiteConnection.CreateFile(path);
        }

        public void Dispose() { }
    }

    public class SqlCeConnection : DbConnection
    {
        internal readonly SQLiteConnection Inner;
        public SqlCeConnection() : this(string.Empty) { }
        public SqlCeConnection(string connectionString) { Inner = new SQLiteConnection(connectionString); }

        public override string ConnectionString { get { return Inner.ConnectionString; } set { Inner.ConnectionString = value; } }
        public override string Database { get { return Inner.Database; } }
        public override string DataSource { get { return Inner.DataSource; } }
        public override string ServerVersion { get { return Inner.ServerVersion; } }
        public override ConnectionState State { get { return Inner.State; } }
        public override void ChangeDatabase(string databaseName) { Inner.ChangeDatabase(databaseName); }
        public override void Close() { Inner.Close(); }
        public override void Open()
        {
            string path = new SQLiteConnectionStringBuilder(ConnectionString).DataSource;
            if (!File.Exists(path))
                throw new SqlCeException("The database file cannot be found: " + path, null, SqlCeException.FileNotFound);
            SqlCeException.Run(() => { Inner.Open(); return 0; });
        }
        /// <summary>
        /// Without a level this asks SQLite for Serializable, while SQL CE's parameterless
        /// BeginTransaction uses ReadCommitted.
        /// </summary>
        public new SqlCeTransaction BeginTransaction() { return BeginTransaction(IsolationLevel.Serializable); }
        public new SqlCeTransaction BeginTransaction(IsolationLevel level) { return new SqlCeTransaction(this, Inner.BeginTransaction(level)); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel level) { return BeginTransaction(level); }
        protected override DbCommand CreateDbCommand() { return new SqlCeCommand(null, this); }
        protected override void Dispose(bool disposing) { if (disposing) Inner.Dispose(); base.Dispose(disposing); }
    }

    public class SqlCeTransaction : DbTransaction
    {
        internal readonly SQLiteTransaction Inner;
        private readonly SqlCeConnection m_Connection;
        internal SqlCeTransaction(SqlCeConnection connection, SQLiteTransaction inner) { m_Connection = connection; Inner = inner; }

        public override IsolationLevel IsolationLevel { get { return Inner.IsolationLevel; } }
        protected override DbConnection DbConnection { get { return m_Connection; } }
        public override void Commit() { Inner.Commit(); }
        public override void Rollback() { Inner.Rollback(); }
        protected override void Dispose(bool disposing) { if (disposing) Inner.Dispose(); base.Dispose(disposing); }
    }

    /// <summary>
    /// Unlike SQL CE's class, this one is not a DbParameter and exposes only Value.
    /// </summary>
    public class SqlCeParameter
    {
        internal readonly SQLiteParameter Inner;
        public SqlCeParameter(string name, object value) { Inner = new SQLiteParameter(name, value); }
        public object Value { get { return Inner.Value; } set { Inner.Value = value; } }
    }

    public class SqlCeParameterCollection
    {
        private readonly SQLiteParameterCollection m_Inner;
        private readonly Hashtable m_ByName = new Hashtable();
        internal SqlCeParameterCollection(SQLiteParameterCollection inner) { m_Inner = inner; }

        public SqlCeParameter Add(SqlCeParameter parameter)
        {
            m_Inner.Add(parameter.Inner);
            m_ByName[parameter.Inner.ParameterName] = parameter;
            return parameter;
        }

        public SqlCeParameter Add(string name, object value) { return Add(new SqlCeParameter(name, value)); }
        public SqlCeParameter this[string name] { get { return (SqlCeParameter)m_ByName[name]; } }
    }

    public class SqlCeCommand : DbCommand
    {
        private readonly SQLiteCommand m_Inner = new SQLiteCommand();
        private SqlCeConnection m_Connection;
        private SqlCeTransaction m_Transaction;
        private readonly SqlCeParameterCollection m_Parameters;

        public SqlCeCommand() { m_Parameters = new SqlCeParameterCollection(m_Inner.Parameters); }
        public SqlCeCommand(string commandText) : this() { CommandText = commandText; }
        public SqlCeCommand(string commandText, SqlCeConnection connection) : this(commandText) { Connection = connection; }
        public SqlCeCommand(string commandText, SqlCeConnection connection, SqlCeTransaction transaction) : this(commandText, connection) { Transaction = transaction; }

        /// <summary>
        /// SQL CE spellings rewritten to SQLite's: the last identity, the table list, and ZalleRel
        /// merge's identity statements (SQLite takes explicit keys anyway; an identity column is an
        /// AUTOINCREMENT key, whose next key follows sqlite_sequence).
        /// </summary>
        public override string CommandText
        {
            // The getter returns the rewritten text, not the text last set, whereas SQL CE keeps
            // the text as given.
            get { return m_Inner.CommandText; }
            set
            {
                // For example, ALTER TABLE Labels ALTER COLUMN Id IDENTITY(100, 1) becomes UPDATE
                // sqlite_sequence SET seq = 100 - 1 WHERE name = 'Labels', so the next key is 100,
                // but the UPDATE changes nothing if the table has no sqlite_sequence row yet; the
                // ^ and $ anchors let only whole statements match.
                m_Inner.CommandText = value == null ? null : Regex.Replace(Regex.Replace(value
                    .Replace("@@IDENTITY", "last_insert_rowid()")
                    .Replace("INFORMATION_SCHEMA.TABLES", "(SELECT name AS TABLE_NAME, type AS TABLE_TYPE FROM sqlite_master WHERE type = 'table')"),
                    @"^SET IDENTITY_INSERT \w+ (ON|OFF)$", "SELECT 0"),
                    @"^ALTER TABLE (\w+) ALTER COLUMN \w+ IDENTITY\((\d+), 1\)$", "UPDATE sqlite_sequence SET seq = $2 - 1 WHERE name = '$1'");
            }
        }

        public override int CommandTimeout { get { return m_Inner.CommandTimeout; } set { m_Inner.CommandTimeout = value; } }
        public override CommandType CommandType { get { return m_Inner.CommandType; } set { m_Inner.CommandType = value; } }
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get { return m_Inner.UpdatedRowSource; } set { m_Inner.UpdatedRowSource = value; } }
        public new SqlCeParameterCollection Parameters { get { return m_Parameters; } }
        /// <summary>
        /// Parameters added through the base DbCommand go straight into SQLite's collection, so the
        /// by-name lookup in Parameters does not see them, unlike SQL CE's single collection.
        /// </summary>
        protected override DbParameterCollection DbParameterCollection { get { return m_Inner.Parameters; } }

        public new SqlCeConnection Connection
        {
            get { return m_Connection; }
            set { m_Connection = value; m_Inner.Connection = value == null ? null : value.Inner; }
        }

        protected override DbConnection DbConnection { get { return Connection; } set { Connection = (SqlCeConnection)value; } }

        public new SqlCeTransaction Transaction
        {
            get { return m_Transaction; }
            set { m_Transaction = value; m_Inner.Transaction = value == null ? null : value.Inner; }
        }

        protected override DbTransaction DbTransaction { get { return Transaction; } set { Transaction = (SqlCeTransaction)value; } }

        public override void Cancel() { m_Inner.Cancel(); }
        public override void Prepare() { m_Inner.Prepare(); }
        protected override DbParameter CreateDbParameter() { return m_Inner.CreateParameter(); }
        public override int ExecuteNonQuery() { return SqlCeException.Run(() => m_Inner.ExecuteNonQuery()); }
        public override object ExecuteScalar() { return SqlCeException.Run(() => m_Inner.ExecuteScalar()); }
        public new SqlCeDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }
        public new SqlCeDataReader ExecuteReader(CommandBehavior behavior) { return new SqlCeDataReader(SqlCeException.Run(() => m_Inner.ExecuteReader(behavior))); }
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return ExecuteReader(behavior); }
        protected override void Dispose(bool disposing) { if (disposing) m_Inner.Dispose(); base.Dispose(disposing); }
    }

    public class SqlCeDataReader : DbDataReader
    {
        private readonly SQLiteDataReader m_Inner;
        internal SqlCeDataReader(SQLiteDataReader inner) { m_Inner = inner; }

        public override object this[int ordinal] { get { return m_Inner[ordinal]; } }
        public override object this[string name] { get { return m_Inner[name]; } }
        public override int Depth { get { return m_Inner.Depth; } }
        public override int FieldCount { get { return m_Inner.FieldCount; } }
        public override bool HasRows { get { return m_Inner.HasRows; } }
        public override bool IsClosed { get { return m_Inner.IsClosed; } }
        public override int RecordsAffected { get { return m_Inner.RecordsAffected; } }
        public override bool GetBoolean(int ordinal) { return m_Inner.GetBoolean(ordinal); }
        public override byte GetByte(int ordinal) { return m_Inner.GetByte(ordinal); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { return m_Inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override char GetChar(int ordinal) { return m_Inner.GetChar(ordinal); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { return m_Inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override string GetDataTypeName(int ordinal) { return m_Inner.GetDataTypeName(ordinal); }
        public override DateTime GetDateTime(int ordinal) { return m_Inner.GetDateTime(ordinal); }
        public override decimal GetDecimal(int ordinal) { return m_Inner.GetDecimal(ordinal); }
        public override double GetDouble(int ordinal) { return m_Inner.GetDouble(ordinal); }
        public override IEnumerator GetEnumerator() { return m_Inner.GetEnumerator(); }
        public override Type GetFieldType(int ordinal) { return m_Inner.GetFieldType(ordinal); }
        public override float GetFloat(int ordinal) { return m_Inner.GetFloat(ordinal); }
        public override Guid GetGuid(int ordinal) { return m_Inner.GetGuid(ordinal); }
        public override short GetInt16(int ordinal) { return m_Inner.GetInt16(ordinal); }
        public override int GetInt32(int ordinal) { return m_Inner.GetInt32(ordinal); }
        public override long GetInt64(int ordinal) { return m_Inner.GetInt64(ordinal); }
        public override string GetName(int ordinal) { return m_Inner.GetName(ordinal); }
        public override int GetOrdinal(string name) { return m_Inner.GetOrdinal(name); }
        /// <summary>SQLite's schema table, with SQL CE's IsIdentity: an AUTOINCREMENT key.</summary>
        public override DataTable GetSchemaTable()
        {
            DataTable table = m_Inner.GetSchemaTable();
            table.Columns.Add("IsIdentity", typeof(bool), "IsAutoIncrement");
            return table;
        }
        public override string GetString(int ordinal) { return m_Inner.GetString(ordinal); }
        public override object GetValue(int ordinal) { return m_Inner.GetValue(ordinal); }
        public override int GetValues(object[] values) { return m_Inner.GetValues(values); }
        public override bool IsDBNull(int ordinal) { return m_Inner.IsDBNull(ordinal); }
        /// <summary>
        /// A failure in NextResult reaches the caller as SQLiteException rather than the
        /// SqlCeException that SQL CE raises.
        /// </summary>
        public override bool NextResult() { return m_Inner.NextResult(); }
        public override bool Read() { return SqlCeException.Run(() => m_Inner.Read()); }
        public override void Close() { m_Inner.Close(); }
    }

    public class SqlCeDataAdapter : DbDataAdapter
    {
        public SqlCeDataAdapter() { }
        public SqlCeDataAdapter(SqlCeCommand selectCommand) { SelectCommand = selectCommand; }
    }

    /// <summary>The factory ZalleRel asks DbProviderFactories for under "System.Data.SqlServerCe".</summary>
    public sealed class SqlCeProviderFactory : DbProviderFactory
    {
        public static readonly SqlCeProviderFactory Instance = new SqlCeProviderFactory();
        public override DbConnection CreateConnection() { return new SqlCeConnection(); }
        public override DbCommand CreateCommand() { return new SqlCeCommand(); }
        /// <summary>
        /// Gives an SQLiteParameter, where SQL CE's factory gives an SqlCeParameter.
        /// </summary>
        public override DbParameter CreateParameter() { return new SQLiteParameter(); }
        public override DbDataAdapter CreateDataAdapter() { return new SqlCeDataAdapter(); }
    }
}
