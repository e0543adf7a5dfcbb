using System.Collections;
using System.Collections.Generic;
using System.Data;
using DBManager;

namespace oblavia
{
    /// <summary>
    /// The arc-flash label database behind mcLanlador: the label database proper
    /// (LanladorDatabaseManager) or a read-only EasyPower export (LanladorEasyDatabaseManager).
    /// The table and column names differ between the two, so callers read them from here.
    /// </summary>
    public interface iLanladorDatabaseManager
    {
        string equipment { get; }
        string equipmentid { get; }
        string equipment_id { get; }
        string project { get; }
        bool IsConnected { get; }
        bool IsEasy { get; }
        void Disconnect();
        int getDBCount();
        void InsertPPE(lanlador lanladorRecord);
        void CreateCategories();
        List<string> GetPPEItems();
        List<string> GetPPEItemsByCategory(int category = 0);
        void BeginTransaction();
        void CommitTransaction();
        void RollbackTransaction();
        int GetLastIdentity { get; }
        Hashtable SingleRowQueryHT(string table, string column, string op, object value);
        DataTable MultiRowQueryDT(string query);
        List<Hashtable> MultiRowQueryHT(string query);
        object ScalarQuery(string query);
        int NonQuery(string query);
        int ParameterizedQuery(QueryType type, string eqid, lanlador lbl, string[] columns, object[] values);
        int ParameterizedQuery(string query, string[] columns, object[] values);
        string makeQuery(QueryType queryType, string criteria, lanlador a);
        void indexData(ref DataTable EquipmentIds);
        void fillLabelData(lanlador a, Hashtable record);
        string[] getLanguageNames();
        int GetLanguageID(string languageName);
        void LoadLanguage(string languageName, Hashtable HTStringTable);
        string[] getProjectNames();
        void CreateInsertArrays(lanlador a, ref List<string> columnList, ref List<object> valueList);
        Hashtable GetFunctionalityList();
    }

    /// <summary>
    /// A label database that can store label languages; the read-only managers leave it out.
    /// </summary>
    public interface IWriteLanladorLanguages
    {
        /// <summary>1 when the language was written, 0 when its id could not be read back.</summary>
        int SaveLanguage(string languageName, Hashtable LangTable, Hashtable HTStringTable);
        bool DeleteLanguage(string languageName);
    }

    /// <summary>
    /// A source of rows to import labels from (CSV, XLS, XLSX, Access, ODBC).
    /// </summary>
    public interface iDataSource
    {
    }
}
