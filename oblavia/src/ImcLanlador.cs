using System.Collections;
using System.Collections.Generic;

namespace oblavia
{
    /// <summary>
    /// What frmLanlador, frmPickDataSource and frmAddPPE use of their arc-flash module
    /// (mcLanlador): the label language, the PPE lists, the project filter and the data manager.
    /// </summary>
    public interface ImcLanlador : IMainControl
    {
        /// <summary>The label strings of the loaded language, by string name.</summary>
        Hashtable StringTable { get; }
        iLanladorDatabaseManager LanladorDataManager { get; }
        string[] Languages { get; }
        string[] Projects { get; }
        string DefaultLanguage { get; }
        List<string> GetPPEItems();
        List<string> GetPPEItemsByCategory(int category = 0);
        int GetLanguageID(string languageName);
        void LoadLanguage(string languageName);
        string NewLanguage();
        string ChangeLanguage(string languageName, Hashtable currentStringTable);
        bool DeleteLanguage(string languageName);
        bool AddNewPPE();
        void ReIndexDB();
        void ClearProjectSearchResults();
        void SearchProject(string srchStr);
        void SetStatus(string status);
    }
}
