using System.ComponentModel;

namespace oblavia
{
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.Common;

    /// <summary>
    /// Data source for the chemicals database, translating standard terms
    /// into its table and column names
    /// </summary>
    public class SqlChemicalsDataSource : MainControlBase, INfpaDataSource
    {
        #region Members

        private const string DB_ERR = "Database Error";
        private const string DB_NOT_FOUND = "Unable to find NFPA database!\nWould you like to search for it now?";
        private const string DB_CON_FAIL = "Failed to open connection to database";
        protected DBManager.iDBManager m_DBManager = null;
        protected Dictionary<string, string> m_TranslateTable = null;
        private MessageBoxProxy m_MessageBoxProxy;
        protected string m_DBPath = "";

        #endregion

        #region Constructors

        /// <summary>
        /// Name changed due to specifying type constructor which requires a ConfigurationManager.ConnectionStringSettings
        /// Initializes a new instance of the <see cref="SqlChemicalsDataSource"/> class.
        /// </summary>
        /// <param name="conStr">The conn STR.</param>
        /// <remarks>Created 2011/11/06</remarks> 
        public SqlChemicalsDataSource(string conStr)
        {
            // "SqlCe" is the fixed provider type; the two-argument constructor lets the caller
            // name another.
            m_DBManager = new DBManager.cDBManager("SqlCe", conStr);
            m_TranslateTable = new Dictionary<string,string>();
            // Both constructors fill the table, so RetrieveString can be used as soon as
            // construction returns.
            FillDictionary();
        }

        /// <summary>
        /// Added for 'possible' support for multiple database types without changing codebase (besides connectionstring)
        /// Initializes a new instance of the <see cref="SqlChemicalsDataSource"/> class.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="conStr">The conn STR.</param>
        /// <remarks>Created 2011/11/06</remarks> 
        public SqlChemicalsDataSource(string type, string conStr)
        {
            m_DBManager = new DBManager.cDBManager(type, conStr);
            m_TranslateTable = new Dictionary<string, string>();
            FillDictionary();
        }

        /// <summary>
        /// Finalizes an instance of the <see cref="SqlChemicalsDataSource"/> class.
        /// </summary>
        ~SqlChemicalsDataSource()      
        {
            // Disconnect runs only while still connected, so an earlier DisconnectDatabase call is
            // not repeated here.
            if (m_DBManager != null && m_DBManager.IsConnected)
                m_DBManager.Disconnect();
        }

        #endregion

        /// <summary>
        /// Helper method for dealing with different database formats within applications.  
        /// Generally this function filters queries so that the applications don't need to know table and column names
        /// </summary>
        private void FillDictionary()
        {
            // Keys are the standard terms shared with SqlNfpaDataSource, and values are this
            // layout's names. Dictionary.Add throws ArgumentException on a repeated key, so each
            // term may appear only once, although values may repeat.
            m_TranslateTable.Add("ChemName", "ProductName");
            m_TranslateTable.Add("CASNumber", "CASNumber");
            m_TranslateTable.Add("SignalWord", "SignalWord");
            m_TranslateTable.Add("HealthRating", "HealthRating");
            m_TranslateTable.Add("FireRating", "FireRating");
            m_TranslateTable.Add("ReactivityRating", "ReactivityRating");
            m_TranslateTable.Add("Comments", "Comments");
            m_TranslateTable.Add("PPE", "ppe");
            m_TranslateTable.Add("Storage", "storage");

            m_TranslateTable.Add("OrganName", "TargetOrganName");
            m_TranslateTable.Add("SymbolName", "SymbolName");
            m_TranslateTable.Add("FileName", "SymbolFileName");
            m_TranslateTable.Add("OldFileName", "OldSymbolName");
            m_TranslateTable.Add("HealthHazardName", "HazardStatement");
            m_TranslateTable.Add("SpecificRatingExt", "SpecificHazardName");    //'Added'
            m_TranslateTable.Add("SRText", "Symbol");

            m_TranslateTable.Add("ChemicalId", "ProductId");
            m_TranslateTable.Add("SignalWordId", "SignalWordId");
            m_TranslateTable.Add("HealthHazardId", "HazardStatementId");
            m_TranslateTable.Add("SymbolId", "SymbolId");
            m_TranslateTable.Add("SpecificRatingId", "SpecificHazardId");
            m_TranslateTable.Add("OrganId", "TargetOrganId");

            m_TranslateTable.Add("Organs", "TargetOrgan");
            m_TranslateTable.Add("Chemicals", "Product");
            // ProductT and ProductSignalWord exist only in this layout. In SqlNfpaDataSource,
            // RetrieveString returns null for them.
            m_TranslateTable.Add("ProductT", "ProductT");
            m_TranslateTable.Add("SpecificRatings", "SpecificHazard");
            m_TranslateTable.Add("Symbols", "PPESymbols");
            m_TranslateTable.Add("SignalWords", "SignalWordT");
            m_TranslateTable.Add("HealthHazards", "HazardStatementT");

            // This maps to the same SpecificHazard table as SpecificRatings, so in this layout
            // both terms name one table.
            m_TranslateTable.Add("ChemSpecificRatings", "SpecificHazard");    //Adhoc Prefix (for lack of better term)
            m_TranslateTable.Add("ChemSymbols", "Product_Symbols");
            m_TranslateTable.Add("ProductSignalWord", "Product_SignalWord");
            m_TranslateTable.Add("ChemOrgans", "Product_TargetOrgan");
            m_TranslateTable.Add("ChemHealthHazards", "Product_HazardStatement");
        }

        /// <summary>
        /// Retrieves a value based on a key provided.
        /// Attempts to translate the key passed by a standard "dictionary" included in the framework.
        /// The value should be stored in the nfpa-dictionary.  (that is below)
        /// </summary>
        /// <param name="translate">The translate.</param>
        /// <returns>The value associated with the key passed.</returns>
        /// <remarks>Dictionary fill is placed within constructors</remarks>
        public string RetrieveString( string translate )
        {
            string Value = string.Empty;
            try
            {
                 // An unknown term sets Value to null with no message. A null term makes
                 // TryGetValue throw ArgumentNullException before Value is assigned, so the
                 // message is shown and string.Empty is returned.
                 m_TranslateTable.TryGetValue(translate, out Value);
            }
            catch
            {
                // MessageBox is the proxy property of this class, not
                // System.Windows.Forms.MessageBox.
                MessageBox.Show(string.Format(System.Globalization.CultureInfo.CurrentCulture, Localizable.CouldNotTranslateTermFormatted, translate));
            }

            return Value; 
        }

        /// <summary>
        /// Gets a value indicating whether this instance is NFPA database.
        /// </summary>
        /// <value>
        /// 	<c>true</c> if this instance is NFPA database; otherwise, <c>false</c>.
        /// </value>
        public virtual bool IsNfpaDatabase
        {
            get 
            { 
                // False marks this as the chemicals layout; SqlNfpaDataSource returns true.
                return false;   
            }
        }

        /// <summary>
        /// Performs the query, returning a hashtable with the result
        /// </summary>
        /// <param name="query"></param>
        /// <returns></returns>
        public virtual Hashtable PerformSingleRowQuery(string query)
        {
            // The query text is passed through unchanged; no term translation is applied here.
            return m_DBManager.SingleRowQueryHT( query );
        }

        /// <summary>
        /// Gets the last identity.
        /// </summary>
        /// <returns></returns>
        public virtual int GetLastIdentity()
        {
            return m_DBManager.GetLastIdentity();
        }

        /// <summary>
        /// Performs the scalar query.
        /// </summary>
        /// <param name="query">The query.</param>
        /// <returns></returns>
        public virtual object PerformScalarQuery(string query)
        {
            return m_DBManager.ScalarQuery(query);
        }

        /// <summary>
        /// Performs the update query.
        /// </summary>
        /// <param name="query">The query.</param>
        /// <returns></returns>
        public virtual int PerformNonQuery(string query)
        {
            return m_DBManager.NonQuery(query);
        }

        /// <summary>
        /// Performs the multi row query ht.
        /// </summary>
        /// <param name="query">The query.</param>
        /// <returns></returns>
        public virtual List<Hashtable> PerformMultiRowQueryHT(string query)
        {
            return m_DBManager.MultiRowQueryHT(query);
        }

        /// <summary>
        /// Performs the multi row query dt.
        /// </summary>
        /// <param name="query">The query.</param>
        /// <returns></returns>
        public virtual DataTable PerformMultiRowQueryDT(string query)
        {
            return m_DBManager.MultiRowQueryDT(query);
        }

        /// <summary>
        /// Performs the query reading.
        /// </summary>
        /// <param name="qb">The qb.</param>
        /// <returns></returns>
        public virtual DbDataReader PerformQueryReading(string qb)
        {
            // A null qb throws NullReferenceException here, before the manager is reached.
            return m_DBManager.QueryReader(qb.ToString());
        }

        /// <summary>
        /// Checks the connection.
        /// </summary>
        /// <returns></returns>
        public virtual bool CheckConnection()
        {
            return m_DBManager.IsConnected;
        }

        /// <summary>
        /// Disconnects the database.
        /// </summary>
        public virtual void DisconnectDatabase()
        {
            // Unlike the finalizer, this calls Disconnect without checking IsConnected first.
            m_DBManager.Disconnect();
        }

        /// <summary>
        /// Gets the message box proxy, creating it on first use.
        /// </summary>
        protected MessageBoxProxy MessageBox
        {
            get
            {
                // The proxy is created on first use and then reused for the life of this instance.
                if (m_MessageBoxProxy == null)
                {
                    m_MessageBoxProxy = new MessageBoxProxy();
                }
                return m_MessageBoxProxy;
            }
        }
    }
}
