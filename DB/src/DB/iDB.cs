using System.Data;
using System.Collections.Generic;
using System.Data.Common;
using System.Collections;


namespace DB
{
    public interface iDB
    {
        #region Methods 
        void CloseConnection();


        void OpenConnection();

        /// <summary>
        /// Get the entire schema
        /// of the database
        /// </summary>
        /// <returns></returns>
        DataTable GetSchema();

        /// <summary>
        /// Get all the
        /// table names
        /// </summary>
        /// <returns>List<string></returns>
        List<string> GetTableNames();
        
        /// <summary>
        /// Returns all column names
        /// </summary>
        /// <returns>List<string></returns>
        List<string> GetColumnNames(string table);

        /// <summary>
        /// Returns the last known identity
        /// assigned by the dbms
        /// </summary>
        /// <returns>int</returns>
        int GetLastIdentity();

        /// <summary>
        /// Return a number of rows
        /// that could be used like a DataTable
        /// or IDataReader
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        List<Hashtable> MultiRowQueryHT(string queryString);

        /// <summary>
        /// Returns a single row 
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        Hashtable SingleRowQueryHT(string queryString);

        /// <summary>
        /// Returns a DataTable of Results
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        DataTable MultiRowQueryDT(string queryString);

        /// <summary>
        /// Returns a DbDataReader to get results
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        DbDataReader QueryReader(string queryString);

        int ParameterizedQuery(string query, string[] paramNames, object[] values);

        /// <summary>
        /// Get the schema for a particular table
        /// </summary>
        /// <param name="table">name of table</param>
        /// <returns></returns>
        DataTable GetSchemaTable(string table);

        /// <summary>
        /// Runs a Query
        /// in the database and returns a single
        /// value from the results
        /// </summary>
        /// <param name="queryString">Database query</param>
        /// <returns>first value of the results</returns>
        object ScalarQuery(string queryString);

        /// <summary>
        /// Runs insert, update, delete Query to the database
        /// that does not require the
        /// SqlDataAdapter Field/Update Process
        /// </summary>
        /// <param name="queryString">Database query</param>
        /// <returns>number of records or error code</returns>
        int NonQuery(string queryString);

        #endregion //end Methods

        #region Properties
        string ConnectionString { get; set; }
        bool ConnectionOpen { get; }
        #endregion //end Properties

        #region Transaction Methods

        void BeginTransaction();

        void CommitTransaction();

        void RollbackTransaction();
        #endregion
    }
}
