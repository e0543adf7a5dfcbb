using DBManager;

namespace oblavia
{
    /// <summary>
    /// What frmNfpa and the NFPA family forms use of their module (mcNfpa): the lookup lists, the
    /// data source and query builder, and the symbol cache.
    /// </summary>
    public interface ImcNfpa : IMainControl
    {
        bool DisplaySymbols { get; }
        string[] OrganHazards { get; }
        string[] HealthHazards { get; }
        /// <summary>Adds each item as a new row of the lookup table; duplicates are skipped.</summary>
        void addItems(string table, string column, string[] items);
        Symbol[] Symbols { get; }
        iQueryBuilder QueryBuilder { get; }
        INfpaDataSource NfpaDataSource { get; }
        void AddSymbolToCache(int record, Symbol symbol);
        string SymbolDir { get; }
    }

    /// <summary>
    /// One search of the NFPA modules' search box; returns the names that match.
    /// </summary>
    public delegate string[] SearchDelegate(string srchStr);
}
