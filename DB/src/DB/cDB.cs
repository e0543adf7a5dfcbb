/*
 * Runs SQL text through one OLE DB connection and returns the results as lists of names,
 * Hashtables, DataTables, a scalar, an affected-row count or an open reader. Most query methods
 * first call ensureOpenConnection, so a closed connection is opened on demand. GetSchema,
 * GetTableNames, GetColumnNames and BeginTransaction do not do this, so the connection must
 * already be open for them. Every command is built with m_CurrentTransaction. After
 * BeginTransaction, all later commands join that transaction until CommitTransaction or
 * RollbackTransaction sets it back to null.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Threading;
using System.Collections.Generic;
using System.Collections;

namespace DB
{
    public class cDB : iDB
    {   
        #region Fields
        /// <summary>
        /// The one connection that every method uses. It is created by a constructor, and its
        /// string can be changed through ConnectionString while it is closed.
        /// </summary>
        private OleDbConnection m_DataCon;
        /// <summary>
        /// Null when no transaction is active. Commands created with a null transaction run outside
        /// any transaction.
        /// </summary>
        private OleDbTransaction m_CurrentTransaction;
        #endregion //end Fields
        #region Constructors
        /// <summary>
        /// Leaves the connection string empty, so ConnectionString must be set before any open
        /// attempt.
        /// </summary>
        public cDB()
        {
            m_DataCon = new OleDbConnection();
        }

        public cDB(string connectionString)
        {
            m_DataCon = new OleDbConnection(connectionString);
        }
        #endregion //end Constructors
        #region Methods
        public void CloseConnection()
        {
            // Closing only from the Open state makes a repeated call on a closed connection do
            // nothing.
            if (m_DataCon.State == ConnectionState.Open)
            {
                m_DataCon.Close();
            }
        }

        public void OpenConnection()
        {
            // Skips the call when the connection is already open, so calling this twice does not
            // fail.
            if (m_DataCon.State != ConnectionState.Open)
            {
                m_DataCon.Open();
            }
        }

        /// <summary>
        /// The restriction array filters on the fourth OLE DB table restriction, the table type.
        /// Because it is "TABLE", views and system tables are left out of the returned rows.
        /// </summary>
        public DataTable GetSchema()
        {
            // Unlike the query methods, this does not open the connection itself; it throws when
            // the connection is closed.
            if (ConnectionOpen)
            {
                // Get the Table
                DataTable schemaTable =
                m_DataCon.GetOleDbSchemaTable(
                OleDbSchemaGuid.Tables,
                new object[] { null, null, null, "TABLE" });
                return schemaTable;
            }
            else
            {
                throw new Exception("Cannot retrieve Schema, Db Connection is not open");
            }
        }

        /// <summary>
        /// Get all table names
        /// </summary>
        /// <returns>List of string names</returns>
        public List<string> GetTableNames()
        {
            List<string> allNames = new List<string>();
            // GetSchema throws on a closed connection, so this method needs an open connection
            // too. Each schema row contributes its Table_Name value.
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

            // The table name is inserted into the SQL verbatim, so it must already be a valid
            // table reference for the provider.
            string query = "Select * From " + table + ";";
            // There is no ensureOpenConnection call here, so executing fails unless the connection
            // was opened earlier.
            OleDbCommand cmd = new OleDbCommand(query, this.m_DataCon, m_CurrentTransaction);
            
            OleDbDataReader dr;
            
            // SchemaOnly returns field names and types without reading any rows. For example, a
            // table with columns Id and Name yields the list {"Id", "Name"}.
            dr = cmd.ExecuteReader(CommandBehavior.SchemaOnly);
        
            for(int i = 0; i < dr.FieldCount ; i++)
            {
                allNames.Add(dr.GetName(i));
            }
            // Closing the reader frees the connection so it can run the next command.
            dr.Close();
            return allNames;
        }

        public int GetLastIdentity()
        {
            // Always returns 0 without querying the database.
            return 0;
        }

        /// <summary>
        /// Get the schema of a table
        /// </summary>
        /// <param name="table">table to get shcema info from</param>
        /// <returns>Schema info</returns>
        public DataTable GetSchemaTable(string table)
        {
            ensureOpenConnection();
            DataTable schemaTable = null;
            OleDbDataReader dr;
            OleDbCommand cmd = new OleDbCommand("Select * From " + table + ";", this.m_DataCon, m_CurrentTransaction);
            dr = cmd.ExecuteReader(CommandBehavior.SchemaOnly);
            
            schemaTable = new DataTable();            
            // Loading a SchemaOnly reader gives a DataTable with the query's columns and no rows.
            schemaTable.Load(dr);
            dr.Close();
            return schemaTable;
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
            ensureOpenConnection();
            // Stays null when the query returns no rows, so callers get null rather than an empty
            // list.
            List<Hashtable> returnList = null;
            List<string> colNames = new List<string>();

            OleDbDataReader dr;
            OleDbCommand cmd = new OleDbCommand(queryString, this.m_DataCon, m_CurrentTransaction);

            try
            {
                dr = cmd.ExecuteReader(CommandBehavior.Default);
                if (dr.HasRows)
                {
                    while (dr.Read())
                    {
                        // Column names are read once, on the first row, and reused as keys for
                        // every later row.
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
                            // Hashtable.Add throws on a duplicate key. A result with two columns
                            // of the same name, as a join can produce, therefore fails on the
                            // first row.
                            row.Add(colNames[i], dr[i]);
                        }
                        returnList.Add(row);
                    }
                }
                dr.Close();
            }
            catch (OleDbException ex)
            {
                throw ex;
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
            ensureOpenConnection();
            Hashtable returnTable = null;
            List<string> colNames = new List<string>();

            OleDbDataReader dr;
            OleDbCommand cmd = new OleDbCommand(queryString, this.m_DataCon, m_CurrentTransaction);
            
            //Use the CommandBehavior.SingleRow
            // hint that only one table with one row will be returned
            dr = cmd.ExecuteReader(CommandBehavior.SingleRow);
            // With no rows the method returns null; otherwise it returns one Hashtable keyed by
            // column name.
            if (dr.HasRows)
            {
                returnTable = new Hashtable();
                for (int i = 0; i < dr.FieldCount; i++)
                {
                    colNames.Add(dr.GetName(i));
                }
                // Read moves to the first row. Any further rows are ignored, and the reader is
                // closed below.
                dr.Read(); //use the first row only
                for (int i = 0; i < dr.FieldCount; i++)
                {
                    // Duplicate column names throw here, the same way as in MultiRowQueryHT.
                    returnTable.Add(colNames[i], dr[i]);
                }
            }
            dr.Close();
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
            ensureOpenConnection();

            DataTable results = null;
            OleDbDataReader dr;
            OleDbCommand cmd = new OleDbCommand(queryString, this.m_DataCon, m_CurrentTransaction);

            dr = cmd.ExecuteReader(CommandBehavior.Default);
            results = new DataTable();
            // Load reads the whole result. An empty result still yields the columns, with zero
            // rows.
            results.Load(dr);
            dr.Close();
            return results;
        }

        /// <summary>
        /// Query the database and
        /// return OleDbDataReader
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public DbDataReader QueryReader(string queryString)
        {
            ensureOpenConnection();
            OleDbCommand cmd = new OleDbCommand(queryString, this.m_DataCon, m_CurrentTransaction);
            // The reader is returned open. The caller must close it before this connection can run
            // another command.
            return cmd.ExecuteReader();;
        }

        public int ParameterizedQuery(string query, string[] paramNames, object[] values)
        {
            ensureOpenConnection();
            // The command is created before the length check, so a mismatch throws before anything
            // runs.
            OleDbCommand cmd = new OleDbCommand(query, this.m_DataCon, m_CurrentTransaction);
            
            //make sure the number of param matches the values
            if (paramNames.Length != values.Length)
            {
                throw new ArgumentException("Number of parameters and number of values do not match.");
            }

            //add all parameters
            for (int i = 0; i < paramNames.Length; i++)
			{   //adding the "@" to exact match field name
                // OLE DB binds text-command parameters by position, so paramNames must follow the
                // order of the placeholders in the query. For example, {"id", "name"} adds "@id"
                // first and then "@name".
                cmd.Parameters.Add(new OleDbParameter("@" + paramNames[i], values[i]));
			}

            // Returns the provider's count of affected rows.
            return cmd.ExecuteNonQuery();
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
            ensureOpenConnection();
            OleDbCommand cmd = new OleDbCommand(queryString, this.m_DataCon, m_CurrentTransaction);
            // ExecuteScalar returns the first column of the first row, or null when there are no
            // rows.
            return cmd.ExecuteScalar();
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
            ensureOpenConnection();
            OleDbCommand cmd = new OleDbCommand(queryString, this.m_DataCon, m_CurrentTransaction);
            return cmd.ExecuteNonQuery();;
        }

        public void BeginTransaction()
        {
            // Only one transaction can be active at a time; a second Begin before Commit or
            // Rollback throws.
            if (m_CurrentTransaction != null)
            {
                throw new InvalidOperationException("Transaction already in progress");
            }
            // Starting a transaction needs an open connection, and this method does not open it.
            m_CurrentTransaction = m_DataCon.BeginTransaction();
        }

        public void CommitTransaction()
        {
            // Must follow BeginTransaction. Otherwise the field is null and this call throws.
            m_CurrentTransaction.Commit();
            m_CurrentTransaction.Dispose();
            // Resetting to null sends later commands outside any transaction and lets
            // BeginTransaction run again.
            m_CurrentTransaction = null;
        }

        public void RollbackTransaction()
        {
            m_CurrentTransaction.Rollback();
            m_CurrentTransaction.Dispose();
            m_CurrentTransaction = null;
        }

        #endregion //end Methods

        #region Properties
        public string ConnectionString
        {
            get { return m_DataCon.ConnectionString; }
            // OleDbConnection refuses a new connection string while it is open, so set this only
            // when closed.
            set { m_DataCon.ConnectionString = value; }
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
        #endregion //end Properties

        #region Private methods
        private void ensureOpenConnection()
        {
            // Only the Closed state triggers Open. Other states, such as Connecting, fall through
            // to the wait below.
            if (m_DataCon.State == ConnectionState.Closed)
            {
                m_DataCon.Open();
            }
            // Polls every 50 milliseconds until the state becomes Open. No time limit is set on
            // the wait.
            while (m_DataCon.State != ConnectionState.Open)
            {
                Thread.Sleep(50);
            }
        }
        #endregion
    }
}
