using System;
using System.Data;
using System.Data.Common;
using System.Collections.Generic;
using System.Collections;
using System.Data.SQLite;
using System.Globalization;

namespace DB {
    /// <summary>
    /// SQLite implementation of iDB that keeps one connection per instance; most query methods open
    /// it on demand and it stays open until CloseConnection.
    /// </summary>
    public class cDBSQLite : iDB {
        private SQLiteConnection m_DataCon;
        private SQLiteTransaction m_CurrentTransaction;

        private void EnsureOpenConnection()
        {
            if (m_DataCon.State == ConnectionState.Closed)
            {
                m_DataCon.Open();
            }
            // Open() may leave the state short of Open, so this polls every 50 ms until it is;
            // there is no timeout, so a connection that never reaches Open blocks the calling
            // thread forever.
            while (m_DataCon.State != ConnectionState.Open)
            {
                System.Threading.Thread.Sleep(50);
            }
        }

        /// <summary>
        /// With no connection string, ConnectionString must be set before any method opens the
        /// connection.
        /// </summary>
        public cDBSQLite()
        {
            m_DataCon = new SQLiteConnection();
        }
        public cDBSQLite(string connectionString)
        {
            m_DataCon = new SQLiteConnection(connectionString);
        }

        public void CloseConnection()
        {
            m_DataCon.Close();
        }
        public void OpenConnection()
        {
            if (m_DataCon.State != ConnectionState.Open)
            {
                m_DataCon.Open();
            }
        }

        public System.Data.DataTable GetSchema()
        {
            // Unlike the query methods, this does not open the connection itself; OpenConnection
            // must have been called first or this throws.
            if (this.ConnectionOpen == true)
            {
                SQLiteCommand command = new SQLiteCommand("SELECT * FROM sqlite_master", m_DataCon);
                DataTable dataTable = new DataTable();
                dataTable.Load(command.ExecuteReader());
                return dataTable;
            }
            else
            {
                throw new Exception("Database connection is not open, cannot retrieve schema.");
            }
        }
        public List<string> GetTableNames()
        {
            List<string> result = new List<string>();
            // Does not open the connection, so it fails unless the connection was opened earlier.
            SQLiteCommand command = new SQLiteCommand("SELECT tbl_name FROM sqlite_master WHERE type = 'table'", m_DataCon);
            SQLiteDataReader r = command.ExecuteReader();
            while (r.Read())
            {
                result.Add(r["tbl_name"].ToString());
            }
            return result;
        }
        public List<string> GetColumnNames(string table)
        {
            List<string> result = new List<string>();
            SQLiteCommand command = new SQLiteCommand("PRAGMA table_info('" + table.Replace("'", "''") + "')", m_DataCon);
            // One row per column of the table.
            SQLiteDataReader r = command.ExecuteReader();
            while (r.Read())
            {
                result.Add(r["name"].ToString());
            }
            return result;
        }
        public DataTable GetSchemaTable(string table)
        {
            EnsureOpenConnection();
            DataTable dt = new DataTable();
            SQLiteCommand command = new SQLiteCommand("PRAGMA table_info('" + table.Replace("'", "''") + "')", m_DataCon);
            SQLiteDataReader r = command.ExecuteReader();

            dt.Load(r);
            return dt;
        }
        
        // Get the last auto-incremented identity value
        public int GetLastIdentity()
        {
            // last_insert_rowid() is per connection, so this only sees inserts made through this
            // instance's connection.
            SQLiteCommand command = new SQLiteCommand("SELECT last_insert_rowid()", m_DataCon);
            // Convert.ToInt32 throws OverflowException if the 64-bit rowid exceeds Int32.MaxValue.
            return Convert.ToInt32(command.ExecuteScalar(), CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Run a query and return the results as a List of Hashtables
        /// </summary>
        /// <param name="queryString">Query to run</param>
        /// <returns>List of Hashtables containing query results</returns>
        /// <exception cref="SQLiteException">Database connection problem or query problem</exception>
        public List<Hashtable> MultiRowQueryHT(string queryString)
        {
            EnsureOpenConnection();
            List<System.Collections.Hashtable> dbList = null;
            List<string> cols = new List<string>();
            SQLiteCommand dataCommand = new SQLiteCommand(queryString, m_DataCon);
                
            try
            {
                SQLiteDataReader dataReader = dataCommand.ExecuteReader(System.Data.CommandBehavior.Default);

                while (dataReader.Read())
                {
                    // Column names are read once, on the first row, because every row of one
                    // result set has the same columns; an empty result never creates the list, so
                    // null is returned rather than an empty list.
                    if (dbList == null)
                    {
                        dbList = new List<System.Collections.Hashtable>();
                        for (int i = 0; i < dataReader.FieldCount; i++)
                        {
                            cols.Add(dataReader.GetName(i));
                        }
                    }
                    System.Collections.Hashtable currentEntry = new Hashtable();
                    for (int i = 0; i < dataReader.FieldCount; i++)
                    {
                        // Hashtable.Add throws on a duplicate key, so a query returning two
                        // columns with the same name (such as an unaliased join) fails here; give
                        // such columns distinct aliases.
                        currentEntry.Add(cols[i], dataReader[i]);
                    }
                    dbList.Add(currentEntry);

                }
                dataReader.Close();
            }
            catch (SQLiteException e)
            {
                throw e;
            }
            return dbList;
        }

        /// <summary>
        /// Perform a database query and returns the results as a Hashtable.
        /// Should only be used for one-row return values.
        /// </summary>
        /// <param name="queryString">Query string to inject into SQL query</param>
        /// <returns>Hashtable representing row returned by query</returns>
        public Hashtable SingleRowQueryHT(string queryString)
        {
            EnsureOpenConnection();
            Hashtable currentEntry = null;
            List<string> cols = new List<string>();

            SQLiteCommand dataCommand = new SQLiteCommand(queryString, m_DataCon);
            SQLiteDataReader dataReader = dataCommand.ExecuteReader(CommandBehavior.SingleRow);

            // When no row matches, null is returned and the reader is left unclosed; callers must
            // check for null.
            if (dataReader.Read())
            {
                currentEntry = new Hashtable();
                for (int i = 0; i < dataReader.FieldCount; i++)
                {
                    cols.Add(dataReader.GetName(i));
                }
                // Only the first row is read; any further rows the query yields are ignored.
                for (int i = 0; i < dataReader.FieldCount; i++)
                {
                    currentEntry.Add(cols[i], dataReader[i]);
                }
                dataReader.Close();
            }
            return currentEntry;
        }

        /// <summary>
        /// Perform a query that returns a DataTable
        /// </summary>
        /// <param name="queryString">Query string to inject into SQL query</param>
        /// <returns>DataTable</returns>
        public System.Data.DataTable MultiRowQueryDT(string queryString)
        {
            EnsureOpenConnection();
            DataTable table = new DataTable();

            SQLiteCommand dataCommand = new SQLiteCommand(queryString, m_DataCon);
            SQLiteDataReader dataReader = dataCommand.ExecuteReader(CommandBehavior.Default);

            // No error handling!  Letting caller handle all error conditions
            table.Load(dataReader);

            return table;
        }

        public DbDataReader QueryReader(string queryString)
        {
            EnsureOpenConnection();
            SQLiteCommand command = new SQLiteCommand(queryString, m_DataCon);
            // The caller owns the returned reader and must close it; an open reader keeps the
            // connection busy.
            return command.ExecuteReader();
        }

        /// <summary>
        /// Execute parameterized query.  Should use single quotes ' in 
        /// paramaterized query for text fields.
        /// </summary>
        /// <param name="query">query with '@' designating where to put paramters</param>
        /// <param name="paramNames">Parameter names</param>
        /// <param name="values">Parameter values</param>
        /// <returns>Result row count</returns>
        public int ParameterizedQuery(string query, string[] paramNames, object[] values)
        {
            EnsureOpenConnection();

            SQLiteCommand command = new SQLiteCommand(query, m_DataCon);
            // Make sure number of paramter names and values match
            if (paramNames.Length != values.Length)
            {
                throw new ArgumentException("Number of parameters and number of values do not match.");
            }
            // Add paramerters and values
            for (int ic = 0; ic < paramNames.Length; ic++)
            {
                // The "@" prefix is added here, so names are passed without it; a name given as
                // "@id" would become "@@id" and not match the query.
                command.Parameters.Add(new SQLiteParameter("@" + paramNames[ic], values[ic]));
            }

            // For statements other than INSERT, UPDATE or DELETE the returned count is not
            // meaningful.
            return command.ExecuteNonQuery();
        }

        public object ScalarQuery(string queryString)
        {
            EnsureOpenConnection();

            SQLiteCommand command = new SQLiteCommand(queryString, m_DataCon);
            return command.ExecuteScalar();
        }

        public int NonQuery(string queryString)
        {
            EnsureOpenConnection();
            
            SQLiteCommand command = new SQLiteCommand(queryString, m_DataCon);
            command.CommandType = CommandType.Text;
            return command.ExecuteNonQuery();
        }
        
        public string ConnectionString
        {
            get { return m_DataCon.ConnectionString; }
            set { m_DataCon.ConnectionString = value; }
        }

        public bool ConnectionOpen
        {
            get
            {
                // The finalizers of the data sources and modules ask this at exit, when the
                // connection may have been finalized already; it is then closed.
                try
                {
                    return (m_DataCon.State == ConnectionState.Open);
                }
                catch (ObjectDisposedException)
                {
                    return false;
                }
            }
        }
        /// <summary>
        /// Only one transaction at a time per instance; a second call before Commit or Rollback
        /// throws.
        /// </summary>
        public void BeginTransaction()
        {
            if (this.m_CurrentTransaction != null)
            {
                throw new InvalidOperationException("Transaction already in progress");
            }
            // This does not open the connection, so it must already be open.
            this.m_CurrentTransaction = m_DataCon.BeginTransaction();
        }
        public void CommitTransaction()
        {
            // Throws NullReferenceException if no transaction was begun; the field is cleared
            // afterwards so a new one can start.
            m_CurrentTransaction.Commit();
            m_CurrentTransaction.Dispose();
            m_CurrentTransaction = null;
        }
        public void RollbackTransaction()
        {
            // Like CommitTransaction, this needs a prior BeginTransaction and clears the field so
            // another transaction can begin.
            m_CurrentTransaction.Rollback();
            m_CurrentTransaction.Dispose();
            m_CurrentTransaction = null;
        }

    }
}
