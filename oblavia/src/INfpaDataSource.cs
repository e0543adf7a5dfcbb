using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;

namespace oblavia
{
    /// <summary>
    /// A chemicals database the NFPA family reads and writes. RetrieveString maps the code's
    /// logical table and column names to the names of this schema.
    /// </summary>
    public interface INfpaDataSource
    {
        string RetrieveString(string key);
        bool IsNfpaDatabase { get; }
        Hashtable PerformSingleRowQuery(string query);
        int GetLastIdentity();
        object PerformScalarQuery(string query);
        int PerformNonQuery(string query);
        List<Hashtable> PerformMultiRowQueryHT(string query);
        DataTable PerformMultiRowQueryDT(string query);
        DbDataReader PerformQueryReading(string query);
        bool CheckConnection();
        void DisconnectDatabase();
    }
}
