using System.Collections.Generic;
using System.Data;
using System.Collections;
using System.Data.Common;

namespace DBManager
{
    public interface iDBManager
    {
        #region methods
        /// <summary>
        /// Returns multiple rows
        /// contained in a list of hashtables
        /// to simulate a DataTable
        /// </summary>
        /// <param name="queryString">SQL Query</param>
        /// <returns>results of query</returns>
        List<Hashtable> MultiRowQueryHT(string queryString);

        /// <summary>
        /// Returns a single row
        /// contained in a hashtable
        /// to simulate a DataRow
        /// </summary>
        /// <param name="queryString">SQL Query</param>
        /// <returns>results of query</returns>
        Hashtable SingleRowQueryHT(string queryString);

        /// <summary>
        /// Returns multiple rows
        /// contained in a DataTable
        /// </summary>
        /// <param name="queryString">SQL Query</param>
        /// <returns>results of query</returns>
        DataTable MultiRowQueryDT(string queryString);

        /// <summary>
        /// Returns a data reader instead
        /// of an IDataRecord
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns>DbDataReader</returns>
        DbDataReader QueryReader(string queryString);

        int ParameterizedQuery(string query, string[] paramNames, object[] values);

        /// <summary>
        /// Returns the schema of a Databases
        /// specified table
        /// </summary>
        /// <param name="table">name of table</param>
        /// <returns>table schema</returns>
        DataTable GetSchemaTable(string table);

        /// <summary>
        /// Returns a single 
        /// result of a query
        /// </summary>
        /// <param name="queryString">SQL Query</param>
        /// <returns>result of query</returns>
        object ScalarQuery(string queryString);

        /// <summary>
        /// Returns the last
        /// known identity
        /// from the database
        /// </summary>
        /// <returns>last identity</returns>
        int GetLastIdentity();

        /// <summary>
        /// Returns the schema of the table
        /// being used by the current 
        /// database connection
        /// </summary>
        /// <returns>database schema</returns>
        DataTable GetSchema();

        /// <summary>
        /// Returns all of the table names
        /// that are in the database
        /// being used by
        /// only works on tables
        /// </summary>
        /// <returns></returns>
        List<string> GetTableNames();

        /// <summary>
        /// Returns all of the column names
        /// that are in the table
        /// </summary>
        /// <returns></returns>
        List<string> GetColumnNames(string table);

        /// <summary>
        /// Executes a query to the database
        /// the query does not return results
        /// results are like Added, updated 
        /// or deleted
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns>number of added, deleted, updated</returns>
        int NonQuery(string queryString);

        /// <summary>
        /// Builds a string from the query 
        /// associated with the storedQueryName
        /// using 0-based indexing for queryParams
        /// e.g. myhashtable[storedQueryName] = "Delete From {0};" 
        /// BuildStoredQuery(storedQueryName, new string[]{"TableName"}) 
        /// would give one: "Delete From TableName;"
        /// </summary>
        string BuildStoredQuery(string storedQueryName, string[] queryParams);

        /// <summary>
        /// Opens database connection
        /// using connection string
        /// </summary>
        void Connect();

        /// <summary>
        /// Will close the database connection
        /// if Connect() had been called
        /// </summary>
        void Disconnect();
        #endregion //end methods

        #region properties
        string ConnectionStringFilePath { get; set; }
        string ConnectionString { get; set; }
        string StoredQueryFilePath { get; set; }
        bool IsConnected { get; }
        #endregion //end properties

        #region Transaction Methods

        void BeginTransaction();

        void CommitTransaction();

        void RollbackTransaction();
        #endregion
    }
}
