using System.Collections.Generic;
using System.Data.Common;
using System.Data;
using System.Collections;

namespace DB
{
    public class cDBNull : iDB
    {
        public cDBNull()
        { 
        
        }

        public cDBNull(string connectionString)
        {
        }
        public void CloseConnection()
        {
        }

        public void OpenConnection()
        {
        }

        public System.Data.DataTable GetSchema()
        {
            return null;
        }

        public List<string> GetTableNames()
        {
            return null;
        }

        /// <summary>
        /// Same as GetTableNames
        /// </summary>
        /// <returns>List of string names</returns>
        public List<string> GetColumnNames(string table)
        {
            return null;
        }

        public int GetLastIdentity()
        {
            return -1;
        }

        /// <summary>
        /// Get the schema of a table
        /// </summary>
        /// <param name="table">table to get shcema info from</param>
        /// <returns>Schema info</returns>
        public System.Data.DataTable GetSchemaTable(string table)
        {
            return null;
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
            return null;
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
            return null;
        }

        /// <summary>
        /// Query the database and 
        /// return datatable
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public System.Data.DataTable MultiRowQueryDT(string queryString)
        {
            return null;           
        }

        /// <summary>
        /// Query the database and
        /// return OleDbDataReader
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public DbDataReader QueryReader(string queryString)
        {
            return null;
        }

        public int ParameterizedQuery(string query, string[] paramNames, object[] values)
        {
            return -1;
        }

        /// <summary>
        /// Individual data query
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public object ScalarQuery(string queryString)
        {
            return null;           
        }

        public int NonQuery(string queryString)
        {
            return -1;
        }

        public void BeginTransaction()
        {

        }

        public void CommitTransaction()
        {

        }

        public void RollbackTransaction()
        {

        }

        public string ConnectionString
        {
            get { return string.Empty; }
            set { }
        }

        public bool ConnectionOpen
        {
            get { return false; }
        }
    }
}
