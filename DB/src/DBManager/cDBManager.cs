using System;
using System.Data;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Reflection;
using System.Globalization;

namespace DBManager
{
    /// <summary>
    /// Database Manager wraps a
    /// Database Connection class and
    /// manages Query strings and results
    /// </summary>
    public class cDBManager : iDBManager
    {
        #region Fields
        private Hashtable m_QueryTable;
        private DB.iDB m_DB;
        private string m_ConnectionStringFilePath;
        private string m_StoredQueryFilePath;
        #endregion //end Fields

        #region Constructors
        public cDBManager()
        {
            m_DB = new DB.cDB();
        }

        public cDBManager(DB.iDB newDB)
        {
            m_DB = newDB;
        }

        /// <summary>
        /// used to create an instance of a cDB class
        /// based on the dbms type passed in
        /// if no match is found a null type is created
        /// </summary>
        /// <param name="dbms">name of the dbms type connecting to</param>
        /// <param name="conStr">connection string</param>
        public cDBManager(string dbms, string conStr)
        {
            object[] constructorArgs = new object[]{conStr};
            object[] activationAttributes = new object[0];
            string access = "Provider=Microsoft.Jet.OLEDB.4.0;";

            switch (dbms)
            {
                case "SqlCe":
                    Assembly dllSqlCe = System.Reflection.Assembly.Load("DB.cDBSQLCE");
                    m_DB = dllSqlCe.CreateInstance("DB.cDBSQLCE",
                        false, BindingFlags.Default, null, constructorArgs, null, activationAttributes) as DB.iDB;
                    break;
                case "Sqlite":
                    Assembly dllSqlite = System.Reflection.Assembly.Load("DB.cDBSQLite");
                    m_DB = dllSqlite.CreateInstance("DB.cDBSQLite",
                        false, BindingFlags.Default, null, constructorArgs, null, activationAttributes) as DB.iDB;
                    break;
                case "MsAccess":
                    access += conStr;
                    m_DB = new DB.cDB(access);
                    break;
                case "Odbc":
                    m_DB = new DB.cDBOdbc(conStr);
                    break;
                default:
                    m_DB = new DB.cDBNull();
                    break;
                } 
        }

        #endregion //end Constructors

        #region Methods
        public virtual DataTable GetSchema()
        {
            return m_DB.GetSchema();
        }

        public virtual List<string> GetTableNames()
        {
            return m_DB.GetTableNames();
        }

        /// <summary>
        /// Returns all column names
        /// </summary>
        /// <returns>List<string></returns>
        public virtual List<string> GetColumnNames(string table)
        {
            return m_DB.GetColumnNames(table);
        }

        /// <summary>
        /// returns the last 
        /// identity from the 
        /// database
        /// </summary>
        /// <returns>Last Identity</returns>
        public virtual int GetLastIdentity()
        {
            return m_DB.GetLastIdentity();
        }

        /// <summary>
        /// Overloaded method
        /// return multiple rows 
        /// in a list of hashtables
        /// </summary>
        /// <param name="queryString">query</param>
        /// <returns>multiple rows</returns>
        public virtual List<Hashtable> MultiRowQueryHT(string queryString)
        {
            return m_DB.MultiRowQueryHT(queryString);
        }

        /// <summary>
        /// Overloaded method
        /// return single row
        /// in a hashtable
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns>single row</returns>
        public virtual Hashtable SingleRowQueryHT(string queryString)
        {
            return m_DB.SingleRowQueryHT(queryString);
        }

        /// <summary>
        /// Query the database and 
        /// return datatable
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public virtual DataTable MultiRowQueryDT(string queryString)
        {
            return m_DB.MultiRowQueryDT(queryString);
        }

        /// <summary>
        /// Get the schema of a table
        /// </summary>
        /// <param name="table">table to get shcema info from</param>
        /// <returns>Schema info</returns>
        public virtual DataTable GetSchemaTable(string table)
        {
            return m_DB.GetSchemaTable(table);
        }

        /// <summary>
        /// Query the database and
        /// return DbDataReader
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public virtual DbDataReader QueryReader(string queryString)
        {
            return m_DB.QueryReader(queryString);
        }

        public virtual int ParameterizedQuery(string query, string[] paramNames, object[] values)
        {
            return m_DB.ParameterizedQuery(query, paramNames, values);
        }

        /// <summary>
        /// Overloaded function
        /// Same as SqlQuery
        /// except it does not
        /// require and adapter
        /// </summary>
        /// <param name="queryString"></param>
        public virtual int NonQuery(string queryString)
        {
            return m_DB.NonQuery(queryString);  
        }


        /// <summary>
        /// Individual data query
        /// Returns a single object of data
        /// from the database
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns></returns>
        public virtual object ScalarQuery(string queryString)
        {
            return m_DB.ScalarQuery(queryString);
        }
        
        /// <summary>
        /// Builds a string from the query 
        /// associated with the storedQueryName
        /// using 0-based indexing for queryParams
        /// e.g. myhashtable[storedQueryName] = "Delete From {0};" 
        /// BuildStoredQuery(storedQueryName, new string[]{"TableName"}) 
        /// would give one: "Delete From TableName;"
        /// </summary>
        /// <param name="storedQueryName"></param>
        /// <param name="queryParams"></param>
        /// <returns></returns>
        public virtual string BuildStoredQuery(string storedQueryName, string[] queryParams)
        {
            return string.Format(CultureInfo.InvariantCulture, 
                m_QueryTable[storedQueryName].ToString(), queryParams);
        }

        /// <summary>
        /// Opens database connection
        /// using connection string
        /// </summary>
        public virtual void Connect()
        {
            if (!m_DB.ConnectionOpen)
            {
                m_DB.OpenConnection();
            }
        }

        /// <summary>
        /// Will close the database connection
        /// if Connect() had been called
        /// </summary>
        public virtual void Disconnect()
        {
            if (m_DB.ConnectionOpen)
            {
                m_DB.CloseConnection();
            }
        }
        #endregion //end methods

        #region Properties
        public virtual string ConnectionStringFilePath
        {
            get { return m_ConnectionStringFilePath; }
            set
            {
                if (!m_DB.ConnectionOpen)
                {
                    m_ConnectionStringFilePath = value;
                    //When updating the connection string propery, 
                    //update the connection string right away
                    retrieveConnectionString();
                }
                else
                {
                    throw new Exception("Cannot change connection string, Database Connection is already Open");
                }
            }
        }

        public virtual string ConnectionString
        {
            get { return m_DB.ConnectionString; }
            set 
            { 
                if (!m_DB.ConnectionOpen)
                {
                    m_DB.ConnectionString = value;
                }
            }
        }

        public virtual string StoredQueryFilePath
        {
            get { return m_StoredQueryFilePath; }
            set
            {
                m_StoredQueryFilePath = value;
                //When updating the stored query filePath 
                //automatically update the Query Table
                BuildQueryTable();
            }
        }

        public virtual bool IsConnected
        {
            get { return m_DB.ConnectionOpen; }
        }
        #endregion //end properties

        #region Private Methods

        /// <summary>
        /// Private method
        /// used to build query table
        /// from external query file
        /// </summary>
        private void BuildQueryTable()
        {   //check for good query table
            if (m_QueryTable == null)
            {
                m_QueryTable = new Hashtable();
            }
            //wipe out old tables 
            else
            {
                m_QueryTable.Clear();
            }

            //open the file and read all names from file
            if (File.Exists(m_StoredQueryFilePath))
            {
                StreamReader sInput = File.OpenText(m_StoredQueryFilePath);

                String key;
                String val;
                while ((key = sInput.ReadLine()) != null)
                {
                    if ((val = sInput.ReadLine()) != null)
                    {
                        m_QueryTable.Add(key, val);
                        
                    }
                }
                sInput.Close();
            }
            else
            {
                throw new Exception("Stored Query File Not found");
            }
        }

        /// <summary>
        /// Private method
        /// used to build connection string
        /// from external file
        /// </summary>
        private void retrieveConnectionString()
        {
            if (File.Exists(m_ConnectionStringFilePath))
            {
                StreamReader sInput = File.OpenText(m_ConnectionStringFilePath);

                //set the connection string of the DB
                if ((m_DB.ConnectionString = sInput.ReadLine()) == null)
                {   //throw exception if nothing was obtained
                    sInput.Close();
                    throw new Exception("Connection String not found in file");
                }
                //Close file
                sInput.Close();
            }
            else
            {
                throw new Exception("Connection String File not found");
            }
        }
        #endregion //end Private Methods

        #region Transaction Methods

        public void BeginTransaction()
        {
            m_DB.BeginTransaction();
        }

        public void CommitTransaction()
        {
            m_DB.CommitTransaction();
        }

        public void RollbackTransaction()
        {
            m_DB.RollbackTransaction();
        }
        #endregion
    }
}
