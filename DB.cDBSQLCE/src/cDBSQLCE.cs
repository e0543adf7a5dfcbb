using System;
using System.Collections.Generic;
using System.Data.SqlServerCe;
using System.Data;
using System.Data.Common;
using System.Collections;
using System.Globalization;
using System.Data.SqlTypes;

namespace DB
{
    /// <summary>
    /// Not really sure why I wrote my own class, all this is available already through the 
    /// System.Data.SqlServerCe.SqlCeEngine object as well as the SqlCeConnection object.  Maybe
    /// I just didn't know how to use it.
    /// </summary>
    public class cDBSQLCE : iDB
    {

        #region Private Members
        /// <summary>
        /// ADO object which manages the database details
        /// </summary>
        private SqlCeConnection m_DataCon;

        /// <summary>
        /// Reference to the Sql Ce transaction object if Begin/Commit/Rollback
        /// functionality is required.
        /// </summary>
        private SqlCeTransaction m_CurrentTransaction;

        #endregion

        #region Constructors
        /// <summary>
        /// Constructor opens a SqlCe connection object for the database referenced
        /// in the connection string.  Trying to open a database which does not exist
        /// results in the creation of a new Database of the given name.
        /// </summary>
        /// <param name="connectionString">The string containing the full path 
        /// to the database.  Under SQL CE 3.5, the length of the path must not exceed 
        /// 128 characters.</param> 
        public cDBSQLCE()
        {
            // With no connection string, ConnectionString must be set before any open.
            m_DataCon = new SqlCeConnection();
        }

        public cDBSQLCE(string connectionString)
        {
            m_DataCon = new SqlCeConnection(connectionString);
        }

        #endregion

        #region Open/Close Connection

        /// <summary>
        /// Force close of connection if is open.  
        /// </summary>
        public void CloseConnection()
        {
            // Checking the state first makes repeated calls harmless.
            if (m_DataCon.State != ConnectionState.Closed)
                m_DataCon.Close();
        }

        /// <summary>
        /// Force Open of connection.  Failure to open will let exception through for
        /// catchment and reporting to users.
        /// </summary>
        public void OpenConnection()
        {
            // Calling this on an already open connection does nothing. An open failure propagates
            // to the caller.
            if (m_DataCon.State != ConnectionState.Open)
                m_DataCon.Open();
        }

        #endregion

        #region Schema Functionality

        /// <summary>
        /// Get tables from the list of tables as a data table
        /// </summary>
        /// <returns>DataTable of the results from the database, blank if no results</returns>
        public DataTable GetSchema()
        {
            DataTable schemaDT = null;
            // Unlike the query methods, this does not open the connection. It throws if the
            // connection is closed, and GetTableNames inherits that rule.
            if (ConnectionOpen)
            {
                SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM INFORMATION_SCHEMA.TABLES",
                                         m_DataCon);
                schemaDT = new DataTable();
                schemaDT.Load(cmd.ExecuteReader());
                
            }
            else
                throw new Exception("Cannot retrieve Schema, Db Connection is not open");
            return schemaDT;
        }

        /// <summary>
        /// Get tables from the list of tables 
        /// </summary>
        /// <returns>List of String containing collection of tables, blank list if none</returns>
        public List<string> GetTableNames()
        {
            List<string> tableList = new List<string>();
            DataTable dt = GetSchema();

            // Add all of the table names into the list
            foreach (DataRow row in dt.Rows)
                tableList.Add(row["Table_Name"].ToString());

            return tableList;
        }

        public List<string> GetColumnNames(string table)
        {
            List<string> columns = new List<string>();
            SqlCeDataReader rdr = null;
            // This method does not call ensureOpenConnection, so the caller must open the
            // connection first.
            SqlCeCommand cmd = new SqlCeCommand("Select * From " + table + ";", m_DataCon);

            // You don't need the results of this query - just the column names
            rdr = cmd.ExecuteReader(CommandBehavior.SchemaOnly);
            for (int i = 0; i < rdr.FieldCount; i++)
            {
                columns.Add(rdr.GetName(i));
            }
            return columns;
        }

        /// <summary>
        /// Get schema table for the given table
        /// </summary>
        /// <param name="table">Name of the table to retrieve schema for</param>
        /// <returns>Datatable of the schema for the given table.</returns>
        public DataTable GetSchemaTable(string table)
        {
            ensureOpenConnection();
            DataTable schemaTable = null;
            SqlCeDataReader rdr = null;
            SqlCeCommand cmd = new SqlCeCommand("Select * From " + table + ";", m_DataCon);

            // You don't need the results of this query - just the column info
            rdr = cmd.ExecuteReader(CommandBehavior.SchemaOnly);
            schemaTable = new DataTable();
            schemaTable.Load(rdr);
            rdr.Close();
            return schemaTable;
        }

        #endregion

        #region General Query Functionality
        /// <summary>
        /// Wrapper for JUST the SELECT IDENTITY from SQL-CE so that the number comes back
        /// as an Int32 correctly
        /// </summary>
        /// <returns></returns>
        public Int32 GetLastIdentity()
        {
            SqlCeCommand cmd = new SqlCeCommand("SELECT @@IDENTITY", m_DataCon);
            // @@IDENTITY is scoped to this connection, so this must run on the same instance that
            // did the insert. If nothing was inserted, the NULL result makes Convert.ToInt32
            // throw. A value above Int32.MaxValue overflows.
            return Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture);
        }

        #region Multi-Row Query

        /// <summary>
        /// Run a multi-row query returning the results in a list of name/value pairs in the form
        /// of a list of HashTables.
        /// </summary>
        /// <param name="queryString">the query to run</param>
        /// <returns></returns>
        public List<Hashtable> MultiRowQueryHT(string queryString)
        {
            ensureOpenConnection();
            List<Hashtable> htList = null;
            List<string> columnNames = new List<string>();
            SqlCeDataReader rdr = null;
            SqlCeCommand cmd = new SqlCeCommand(queryString,
                    m_DataCon);
            try
            {
                rdr = cmd.ExecuteReader();
                while (rdr.Read())
                {
                    // Initialize the List and columnNames only if we have rows
                    if (htList == null)
                    {
                        htList = new List<Hashtable>();
                        for (int i = 0; i < rdr.FieldCount; i++)
                        {
                            // Get the column names
                            columnNames.Add(rdr.GetName(i));
                        }
                    }

                    Hashtable row = new Hashtable();
                    for (int i = 0; i < rdr.FieldCount; i++)
                    {
                        // Hashtable.Add throws on a repeated key, so a query that yields two
                        // columns with the same name fails here. Database nulls are stored as
                        // DBNull.Value, not null.
                        row.Add(columnNames[i], rdr[i]);
                    }
                    htList.Add(row);
                }
                rdr.Close();
            }
            catch (SqlCeException ex)
            {
                throw ex;
            }

            return htList;
        }
        // MultiRowQuery

        /// <summary>
        /// Return a Sql CE data reader based on the query string passed
        /// Note the caller must close the reader AND close this database.
        /// Should really only be used for things which cannot work otherwise.
        /// </summary>
        /// <param name="queryString">query to submit</param>
        /// <returns>SqlCeDataReader for the submitted query</returns>
        public DbDataReader QueryReader(string queryString)
        {
            ensureOpenConnection();
            SqlCeCommand cmd = new SqlCeCommand(queryString, m_DataCon);
            // The reader is handed back open. The caller owns it and must close it before issuing
            // other commands on this connection.
            return cmd.ExecuteReader();
        }

        public int ParameterizedQuery(string query, string[] paramNames, object[] values)
        {
            ensureOpenConnection();
            SqlCeCommand cmd = new SqlCeCommand(query, m_DataCon);
            cmd.Transaction = m_CurrentTransaction;
            
            // Make sure we have enough parameters
            if (paramNames.Length != values.Length)
                throw new ArgumentException("Number of parameters and number of values do not match.");

            for (int i = 0; i < paramNames.Length; i++)
            {
                // The "@" is added here, so callers pass bare names. For example, "id" with value
                // 5 binds to @id in the query text.
                cmd.Parameters.Add(new SqlCeParameter("@" + paramNames[i], values[i]));
            }

            return cmd.ExecuteNonQuery();

        }

        #endregion

        #region Single-Row Query

        /// <summary>
        /// Run a query which returns a single row, and return as a hash table
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public Hashtable SingleRowQueryHT(string queryString)
        {
            ensureOpenConnection();
            Hashtable row = null;
            List<string> columnNames = new List<string>();
            SqlCeDataReader rdr = null;
            SqlCeCommand cmd = new SqlCeCommand(queryString,
                    m_DataCon);

            rdr = cmd.ExecuteReader(CommandBehavior.SingleRow);

            // First, we need the column labels
            if (rdr.Read())
            {
                row = new Hashtable();
                for (int i = 0; i < rdr.FieldCount; i++)
                {
                    // Get the column names
                    columnNames.Add(rdr.GetName(i));
                }
                for (int i = 0; i < rdr.FieldCount; i++)
                {
                    // Keys follow the same rule as the multi-row version: a duplicate column name
                    // throws on Add, and null fields hold DBNull.Value.
                    row.Add(columnNames[i], rdr[i]);
                }
                rdr.Close();
            }

            return row;
        }


        #endregion

        #region Datatable queries

        /// <summary>
        /// Run a query and put all the results in a datatable
        /// </summary>
        /// <param name="queryString">What query we're running</param>
        /// <returns>DataTable of the results from the database, blank if no results</returns>
        public DataTable MultiRowQueryDT(string queryString)
        {
            ensureOpenConnection();
            DataTable resultSet = null;
            SqlCeDataReader rdr = null;
            SqlCeCommand cmd = new SqlCeCommand(queryString,
                                     m_DataCon);

            rdr = cmd.ExecuteReader(CommandBehavior.Default);
            resultSet = new DataTable();
            // An empty result still yields a DataTable with the query's columns and zero rows,
            // never null.
            resultSet.Load(rdr);
            rdr.Close();
            return resultSet;
        }
        #endregion

        #region Scalar queries

        /// <summary>
        /// Run a query which returns a scalar value
        /// </summary>
        /// <param name="queryString">What query we're running</param>
        /// <returns>Scalar, null if nothing</returns>
        public object ScalarQuery(string queryString)
        {
            ensureOpenConnection();
            object result;
            SqlCeCommand cmd = new SqlCeCommand(queryString,
                                     m_DataCon);
            // ExecuteScalar gives the first column of the first row. It returns null when there
            // are no rows and DBNull.Value when that field is NULL.
            result = cmd.ExecuteScalar();
            return result;
        }

        #endregion

        #region Non-query queries
        
        /// <summary>
        /// Run a non-query which does not return any data, but returns 
        /// the number of rows affected
        /// </summary>
        /// <param name="queryString">What query we're running</param>
        /// <returns>Number of rows affected</returns>
        public int NonQuery(string queryString)
        {
            ensureOpenConnection();
            int rowsAffected;
            SqlCeCommand cmd = new SqlCeCommand(queryString,
                                     m_DataCon);
            cmd.CommandType = CommandType.Text;
            cmd.Transaction = m_CurrentTransaction;

            rowsAffected = cmd.ExecuteNonQuery();

            return rowsAffected;
        }

        #endregion

        #endregion

        #region iDB Functionality
        /// <summary>
        /// Retrieve the connection string for this connection
        /// </summary>
        public string ConnectionString
        {
            get
            {
                return m_DataCon.ConnectionString;
            }

            set
            {
                // The connection string can only be changed while the connection is closed, so
                // close it first.
                m_DataCon.ConnectionString = value;
            }
        }

        /// <summary>
        /// Make sure that the connection is open and ready before we have a go at interacting
        /// with it.
        /// </summary>
        private void ensureOpenConnection()
        {
            // Only a Closed connection is opened here. Any other state falls through to the wait
            // below.
            if (m_DataCon.State == ConnectionState.Closed)
            {
                m_DataCon.Open();
            }

            // Open can leave the state short of Open, so this polls every 50 ms until it reports
            // Open. There is no time limit, and the loop only ends when that state is reached.
            while (m_DataCon.State != ConnectionState.Open)
            {
                System.Threading.Thread.Sleep(50);
            }

        }

        #endregion

        #region Transaction Methods
        /// <summary>
        /// Flag indicating whether the database connection is open
        /// </summary>
        public bool ConnectionOpen
        {
            get
            {
                // States such as Connecting or Broken count as not open.
                return m_DataCon.State == ConnectionState.Open;
            }
        }

        /// <summary>
        /// Begin a transaction
        /// </summary>
        public void BeginTransaction()
        {
            // Only one transaction is held at a time. Commit or Rollback clears the field so a new
            // one can begin.
            if (m_CurrentTransaction != null)
                throw new InvalidOperationException("Transaction already in progress");

            // Begin the transaction
            m_CurrentTransaction = m_DataCon.BeginTransaction();
        }

        /// <summary>
        /// Commit the transaction
        /// </summary>
        public void CommitTransaction()
        {
            m_CurrentTransaction.Commit();
            m_CurrentTransaction.Dispose();
            // Clearing the field lets BeginTransaction start a new transaction.
            m_CurrentTransaction = null;
        }


        /// <summary>
        /// Roll Back the Transaction
        /// </summary>
        public void RollbackTransaction()
        {
            m_CurrentTransaction.Rollback();
            m_CurrentTransaction.Dispose();
            // Clearing the field lets BeginTransaction start a new transaction.
            m_CurrentTransaction = null;
        }
        #endregion
    }
}
