using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.Data.Odbc;
using System.Text.RegularExpressions;


namespace DB
{
    /// <summary>
    /// An ODBC DBMS cDB implementation.
    /// </summary>
    internal class cDBOdbc : iDB
    {
        #region Fields
        private OdbcConnection m_DataCon;
        private OdbcTransaction m_CurrentTransaction;

        //Fields specific to the cDBOdbc class
        private string m_DbmsLastIdSql;

        private static string[] s_IdSqlQueries = new[]
            {                                  
                "SELECT LAST_INSERT_ID();",    // MySql
                "SELECT @@IDENTITY;",          // SQL Server
                "SELECT last_insert_rowid();", // SQLite
                "SELECT LASTVAL();"            // Postgres
            };
        #endregion //Fields

        #region Constructors
        public cDBOdbc()
        {
            m_DataCon = new OdbcConnection();
        }

        public cDBOdbc(string connectionString)
        {
            m_DataCon = new OdbcConnection(connectionString);
        }
        #endregion //Constructors

        #region Methods
        public void CloseConnection()
        {
            if (m_DataCon.State == ConnectionState.Open)
            {
                m_DataCon.Close();
            }
        }

        public void OpenConnection()
        {
            if (m_DataCon.State != ConnectionState.Open)
            {
                m_DataCon.Open();
            }
        }

        public DataTable GetSchema()
        {
            if (ConnectionOpen)
            {
                return m_DataCon.GetSchema(
                    OdbcMetaDataCollectionNames.Tables, 
                    new[] { null, null, null, "TABLE" });
            }
            throw new Exception("Cannot retrieve Schema, Db Connection is not open");
        }


        /// <summary>
        /// Get all table names
        /// </summary>
        /// <returns>List of string names</returns>
        public List<string> GetTableNames()
        {
            List<string> allNames = new List<string>();
            DataTable tableList = GetSchema();

            foreach (DataRow row in tableList.Rows)
            {
                allNames.Add(row["Table_Name"].ToString());
            }

            return allNames;
        }

        /// <summary>
        /// Get all Column names
        /// </summary>
        /// <returns>List of string names</returns>
        public List<string> GetColumnNames(string table)
        {
            List<string> allNames = new List<string>();
            using (OdbcCommand cmd = new OdbcCommand("Select * From " + table + ";", m_DataCon, m_CurrentTransaction))
            {   
                using (OdbcDataReader dr = cmd.ExecuteReader(CommandBehavior.SchemaOnly))
                {
                    for (int i = 0; i < dr.FieldCount; i++)
                    {
                        allNames.Add(dr.GetName(i));
                    }
                }
            }
            return allNames;
        }

        /// <summary>
        /// Get the LastIdentity that has been assigned by the database.
        /// Using a combination of SQL and ODBC calls.
        /// </summary>
        /// <returns></returns>
        public int GetLastIdentity()
        {
            return GetLastId(null);
        }

        /// <summary>
        /// Internal method to attempt to get the last id in an MSSQL, MySql, and Postgres databases.
        /// It does this by attempting to get the last id by sending multiple SQL select statements.
        /// </summary>
        /// <param name="tx">Current transaction if there is one</param>
        /// <returns></returns>
        private int GetLastId(OdbcTransaction tx)
        {
            int lastId = -1;
            if (m_DbmsLastIdSql == null) // Only do this once per cDBOdbc object instance, the first time it is needed.
            {
                for (int i = 0; i < s_IdSqlQueries.Length && !TryGetLastId(out lastId, s_IdSqlQueries[i], tx); ++i)
                {
                }
            }
            else
            {
                TryGetLastId(out lastId, m_DbmsLastIdSql, tx);
            }

            if (lastId < 0)
            {
                return -1;
            }

            return lastId;
        }

        /// <summary>
        /// Internal method to actually send the passed in sql to the database.
        /// </summary>
        /// <param name="lastId">This is the return value</param>
        /// <param name="cmdText">The sql that is to be sent</param>
        /// <param name="tx">The current transaction if there is one</param>
        /// <returns></returns>
        private bool TryGetLastId(out int lastId, string cmdText, OdbcTransaction tx)
        {
            using (OdbcCommand cmd = new OdbcCommand(null, m_DataCon, tx))
            {   // Wrap this in a Using statement which will dispose of the command when finished.
                try
                {
                    cmd.CommandText = cmdText;
                    lastId = Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture);
                    m_DbmsLastIdSql = cmd.CommandText;
                    return true;
                }
                catch
                {
                    if (m_DataCon.State != ConnectionState.Open) // Err, didn't work. Try to reopen Db.
                    {
                        m_DataCon.Open();
                    }
                }
            }
            // Didn't work.
            lastId = -1;
            return false;
        }

        /// <summary>
        /// Overloaded method 
        /// return multiple rows 
        /// in a list of hashtables
        /// </summary>
        /// <param name="queryString">query</param>
        /// <returns>multiple rows</returns>
        public List<Hashtable> MultiRowQueryHT(string queryString)
        {
            EnsureOpenConnection();
            List<Hashtable> returnList = null;
            List<string> colNames = new List<string>();

            using (OdbcCommand cmd = new OdbcCommand(queryString, m_DataCon, m_CurrentTransaction))
            {
                using (OdbcDataReader dr = cmd.ExecuteReader(CommandBehavior.Default))
                {
                    if (dr.HasRows)
                    {
                        while (dr.Read())
                        {
                            if (returnList == null)
                            {
                                returnList = new List<Hashtable>();
                                for (int i = 0; i < dr.FieldCount; i++)
                                {
                                    colNames.Add(dr.GetName(i));
                                }
                            }
                            Hashtable row = new Hashtable();
                            for (int i = 0; i < dr.FieldCount; i++)
                            {
                                row.Add(colNames[i], dr[i]);
                            }
                            returnList.Add(row);
                        }
                    }
                }
            }
            return returnList;
        }

        /// <summary>
        /// Overloaded method
        /// return single row
        /// in a hashtable
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns>single row</returns>
        public Hashtable SingleRowQueryHT(string queryString)
        {
            EnsureOpenConnection();
            Hashtable returnTable = null;
            List<string> colNames = new List<string>();

            using (OdbcCommand cmd = new OdbcCommand(queryString, m_DataCon, m_CurrentTransaction))
            {
                using (OdbcDataReader dr = cmd.ExecuteReader(CommandBehavior.SingleRow))
                {
                    //Use the CommandBehavior.SingleRow
                    // hint that only one table with one row will be returned
                    if (dr.HasRows)
                    {
                        returnTable = new Hashtable();
                        for (int i = 0; i < dr.FieldCount; i++)
                        {
                            colNames.Add(dr.GetName(i));
                        }
                        dr.Read(); //use the first row only
                        for (int i = 0; i < dr.FieldCount; i++)
                        {
                            returnTable.Add(colNames[i], dr[i]);
                        }
                    }
                }
            }
            return returnTable;
        }

        /// <summary>
        /// Query the database and 
        /// return datatable
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public DataTable MultiRowQueryDT(string queryString)
        {
            EnsureOpenConnection();

            DataTable results = null;
            using (OdbcCommand cmd = new OdbcCommand(queryString, m_DataCon, m_CurrentTransaction))
            {
                using (OdbcDataReader dr = cmd.ExecuteReader(CommandBehavior.Default))
                {
                    results = new DataTable();
                    results.Load(dr);
                }
            }
            return results;
        }

        /// <summary>
        /// Query the database and
        /// return OdbcDataReader
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public DbDataReader QueryReader(string queryString)
        {
            EnsureOpenConnection();
            using (OdbcCommand cmd = new OdbcCommand(queryString, m_DataCon, m_CurrentTransaction))
            {
                return cmd.ExecuteReader();
            }
        }

        public int ParameterizedQuery(string query, string[] paramNames, object[] values)
        {
            //make sure the number of param matches the values
            if (paramNames.Length != values.Length)
            {
                throw new ArgumentException("Number of parameters and number of values do not match.");
            }

            EnsureOpenConnection();

            Dictionary<string, object> parameters = new Dictionary<string, object>();
            for (int i = 0; i < paramNames.Length; ++i)
            {
                parameters.Add(paramNames[i], values[i]);
            }

            int numRows = -1;
            using (OdbcCommand cmd = CreateCommandWithNamedParameters(query, parameters))
            {
                numRows = cmd.ExecuteNonQuery();
            }
            return numRows;
        }

        private static readonly Regex NamedParameterPattern = new Regex(@"\@(\w+)");

        /// <summary>
        /// ODBC uses anonymous parameters so we need to convert our named parameters to anonymous parameters.
        /// This will use the names in the dictionary passed in to create named parameters in the sql and then
        /// sets the correct value for each named parameter.
        /// </summary>
        /// <param name="sql"></param>
        /// <param name="parameters"></param>
        /// <returns></returns>
        public OdbcCommand CreateCommandWithNamedParameters(string sql, IDictionary<string, object> parameters)
        {
            OdbcCommand cmd = m_DataCon.CreateCommand();
            cmd.Transaction = m_CurrentTransaction;
            int parameterIndex = 0;

            // This is a fairly straight-forward conversion using our regex. Finds each parameter and gets
            // the corresponding value from our dictionary of params. the named parameters names are
            // ignored when we set the command parameters collection, so all parameters much be added in
            // the same order they are in in the sql.
            cmd.CommandText = NamedParameterPattern.Replace(sql, m =>
            {
                string parameterName = m.Groups[1].Value;
                object value = parameters[parameterName];

                // since we're using named parameters, we want to be able to reuse the
                // same param multiple times in our query. To accommodate, we need to
                // make "normally" parameterName unique. if we didn't, we would get a
                // duplicate name exception when adding the already-used parameter name
                // to the collection
                string uniqueParameterName = String.Format(CultureInfo.InvariantCulture, "{0}_{1}", parameterName, parameterIndex++);

                // enumerable values (other than strings and binary data) are dropped from the sql
                if(!(value is string) && !(value is byte[]) && value is System.Collections.IEnumerable)  
                {
                    return String.Empty;
                }
                else
                {
                    cmd.Parameters.AddWithValue(uniqueParameterName, value ?? DBNull.Value);
                    return "?";
                }
            });

            return cmd;
        }

        /// <summary>
        /// Get the schema of a table
        /// </summary>
        /// <param name="table">table to get shcema info from</param>
        /// <returns>Schema info</returns>
        public DataTable GetSchemaTable(string table)
        {
            EnsureOpenConnection();

            DataTable schemaTable = null;
            using (OdbcCommand cmd = new OdbcCommand("Select * From " + table + ";", m_DataCon, m_CurrentTransaction))
            {
                using (OdbcDataReader dr = cmd.ExecuteReader(CommandBehavior.SchemaOnly))
                {
                    schemaTable = new DataTable();
                    schemaTable.Load(dr);
                }
            }
            return schemaTable;
        }

        /// <summary>
        /// Individual data query
        /// Returns a single object of data
        /// from the database
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public object ScalarQuery(string queryString)
        {
            EnsureOpenConnection();

            object result = null;
            using (OdbcCommand cmd = new OdbcCommand(queryString, m_DataCon, m_CurrentTransaction))
            {
                result = cmd.ExecuteScalar();
            }
            return result;
        }


        /// <summary>
        /// Overloaded function
        /// Same as SqlQuery
        /// except it does not
        /// require and adapter
        /// </summary>
        /// <param name="queryString"></param>
        public int NonQuery(string queryString)
        {
            EnsureOpenConnection();

            int result = -1;

            using (OdbcCommand cmd = new OdbcCommand(queryString, m_DataCon, m_CurrentTransaction))
            {
                result = cmd.ExecuteNonQuery();
            }
            return result;
        }

        #endregion //Methods

        #region Properties
        public string ConnectionString
        {
            get
            {
                return m_DataCon.ConnectionString;
            }
            set
            {
                m_DataCon.ConnectionString = value;
            }
        }

        public bool ConnectionOpen
        {
            get
            {
                if (m_DataCon.State == ConnectionState.Open)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }

        }

        public void BeginTransaction()
        {
            if (m_CurrentTransaction != null)
            {
                throw new InvalidOperationException("Transaction already in progress");
            }
            m_CurrentTransaction = m_DataCon.BeginTransaction();
        }

        public void CommitTransaction()
        {
            m_CurrentTransaction.Commit();
            m_CurrentTransaction.Dispose();
            m_CurrentTransaction = null;
        }

        public void RollbackTransaction()
        {
            m_CurrentTransaction.Rollback();
            m_CurrentTransaction.Dispose();
            m_CurrentTransaction = null;
        }

        #endregion //Properties

        #region Utility Methods
        /// <summary>
        /// Internal method to open a connection if one is not already open.
        /// </summary>
        private void EnsureOpenConnection()
        {
            if (m_DataCon.State == ConnectionState.Closed)
            {
                m_DataCon.Open();
            }
            while (m_DataCon.State != ConnectionState.Open)
            {
                System.Threading.Thread.Sleep(50);
            }
        }
        #endregion //Utility Methods

    }
}
