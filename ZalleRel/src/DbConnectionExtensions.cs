/*
 * Fetches a schema collection from a connection. When GetSchema throws NotSupportedException, it
 * falls back to querying INFORMATION_SCHEMA.TABLES, and only the tables collection has that
 * fallback.
 */
namespace ZalleRel
{
  using System;
  using System.Data;
  using System.Data.Common;

  public static class DbConnectionExtensions
  {
    /// <see cref="http://stackoverflow.com/questions/18291145/adonet-connections-to-compact-edition-and-schema-extraction"/>
    public static DataTable GetSchemaEx(this DbConnection connection, string collectionName)
    {
      DataTable result = null;
      try
      {
        result = connection.GetSchema(collectionName);
      }
      catch (NotSupportedException)
      {
        result = new DataTable();
        // The name is lowercased, so "Tables" also takes the fallback. Any other name throws
        // NotImplementedException.
        if (collectionName.ToLower() == "tables")
        {
          using (DbCommand cmd = connection.CreateCommand())
          {
            // The adapter always comes from the SQL Server Compact factory, whatever the
            // connection's provider.
            DbProviderFactory factory = DbProviderFactories.GetFactory("System.Data.SqlServerCe");
            DbDataAdapter da = factory.CreateDataAdapter();
            cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES";
            da.SelectCommand = cmd;
            da.Fill(result);
          }
        }
        else
        {
          throw new NotImplementedException("GetSchemaEx for SqlCeConnections only works with the 'tables' collectionName.");
        }
      }
      return result;
    }
  }
}
