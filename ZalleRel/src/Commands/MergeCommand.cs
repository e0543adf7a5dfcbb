/*
 * Copies the rows of a fixed list of product tables from a client database into a server database,
 * and then into each further path in m_DbPaths. Execute parses the command line into m_Settings,
 * which holds the shared connections, and calls Merge only when both connections exist. For each
 * server, Merge loads the schema and data of the listed tables from both sides and stops with a
 * message if the schemas differ. Otherwise it renumbers clashing client keys in CheckPrimaryKeys,
 * appends the client rows to the server DataSet in MergeData, and writes just those new rows back
 * through Insert, parents before link tables.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Data.Common;
using System.Data.SqlServerCe;

namespace ZalleRel.Commands
{
    /// <summary>
    /// Command that copies product data from a client database into one or more server databases
    /// whose schemas match the client's.
    /// </summary>
    class MergeCommand : Command, ICommand
    {
        /// <summary>
        /// Further server database paths. After the first server, Merge reopens m_Settings.Server
        /// on each of these in turn and repeats the merge; when null, only the first server is
        /// written.
        /// </summary>
        protected List<string> m_DbPaths;

        #region ICommand Members

        /// <summary>
        /// Always returns true, whether or not the arguments were valid or the merge ran; problems
        /// are only reported on the console.
        /// </summary>
        public bool Execute(string[] args)
        {
            ParseSettings(args);
            // ParseSettings has printed why when either database is missing.
            if (m_Settings.Server != null && m_Settings.Client != null)
                Merge();
            return true;
        }

        #endregion

        /// <summary>
        /// Reads options from args into m_Settings, starting at index 1 so the first argument is
        /// skipped. The options -s, -c and -v each consume the next argument as their value. A
        /// setter returning false ends parsing at once, leaving later options unread. Unknown
        /// arguments are printed and skipped.
        /// </summary>
        private void ParseSettings(string[] args)
        {
            for (int i = 1; i < args.Length; i++)
            {
                if (args[i] == "-s") // server path
                {
                    string path = args[++i];
                    if (!m_Settings.SetServer(path))
                        return;
                }
                else if (args[i] == "-c") // client path
                {
                    string path = args[++i];
                    if (!m_Settings.SetClient(path))
                        return;
                }
                else if (args[i] == "-v") // version
                {
                    string version = args[++i];
                    if (!m_Settings.SetVersion(version))
                        return;
                }
                else if (args[i] == "-e") // smart search
                {
                    // -e takes no value, so i is not advanced here.
                    m_Settings.SearchForDatabase = true;
                }
                else
                {
                    Console.WriteLine(E_FMT_ARGUNKOWN, args[i]);
                }
            }

            // && binds tighter than ||, so this reports a missing server in two cases: when search
            // was asked for and no server connection exists, or when no server path was given at
            // all.
            if (m_Settings.SearchForDatabase && m_Settings.Server == null ||
                string.IsNullOrEmpty(m_Settings.ServerPath))
            {
                Console.WriteLine(E_SERVER_UNSET);
                return;
            }

            // Reached only when the server checks passed, so at most one of the two messages is
            // printed.
            if (m_Settings.Client == null)
            {
                Console.WriteLine(E_CLIENT_UNSET);
                return;
            }
        }

        /// <summary>
        /// Does nothing unless m_Settings.CurrentVersion is exactly this string; any other version
        /// leaves both databases untouched.
        /// </summary>
        private void Merge()
        {
            if (m_Settings.CurrentVersion == "1.5.5.3")
            {
                // Only these tables are loaded and compared, so tables outside the list are
                // neither checked nor copied.
                string[] tables = new string[]
                {
                        "Supplier",
                        "SpecificHazard",
                        "OshaHazard",
                        "TargetOrgan",
                        "Product",
                        "ProductT",
                        "Alias",
                        "Product_Alias",
                        "Product_HazardStatement",
                        "Product_HazardSymbol",
                        "Product_SignalWord",
                        "Product_PrecautionaryStatement",
                        "Product_OshaHazard",
                        "Product_TargetOrgan",
                };

                // The client DataSet is loaded once here and reused for every further server path
                // below.
                m_Settings.Client.Open();
                DataSet clientSchemaData = SchemaComparer.GetDataSet(tables, m_Settings.Client);
                m_Settings.Server.Open();
                DataSet serverSchemaData = SchemaComparer.GetDataSet(tables, m_Settings.Server);

                // On a mismatch nothing is written to this server, but the further paths below are
                // still tried.
                if (!SchemaComparer.CompareSchemas(clientSchemaData, serverSchemaData))
                    Console.WriteLine(E_FMT_SCHEMA_MISMATCH, m_Settings.ServerPath);
                else
                {
                    // Key renumbering has to come before MergeData. It shifts client keys that
                    // collide with server keys, so that adding the client rows to the server
                    // tables does not break their primary key constraint.
                    CheckPrimaryKeys(clientSchemaData, serverSchemaData);
                    MergeData(clientSchemaData, serverSchemaData);

                    // Only the rows added by MergeData are in the Added state, so only they are
                    // sent to the database.
                    WriteDataSet(serverSchemaData, tables, m_Settings.Server);
                    m_Settings.Server.Close();
                }

                if (m_DbPaths != null)
                {
                    foreach (string path in m_DbPaths)
                    {
                        // The previous server connection is disposed before SetServer replaces it
                        // with one for the next path.
                        m_Settings.Server.Dispose();
                        m_Settings.SetServer(path);

                        try
                        {
                            m_Settings.Server.Open();
                            serverSchemaData = SchemaComparer.GetDataSet(tables, m_Settings.Server);

                            if (!SchemaComparer.CompareSchemas(clientSchemaData, serverSchemaData))
                                Console.WriteLine(E_FMT_SCHEMA_MISMATCH, m_Settings.ServerPath);
                            else
                            {
                                // clientSchemaData still carries the keys renumbered against
                                // earlier servers, and is renumbered again against this one.
                                CheckPrimaryKeys(clientSchemaData, serverSchemaData);
                                MergeData(clientSchemaData, serverSchemaData);
                                WriteDataSet(serverSchemaData, tables, m_Settings.Server);
                            }
                            m_Settings.Server.Close();
                        }
                        catch
                        {
                            // Any exception for one path is reported, and the loop moves on to the
                            // next path.
                            Console.WriteLine("Merge failed for: {0}", path);
                        }
                    }
                }
            }

        }

        /// <summary>
        /// The schema table from GetSchemaTable has one row per result column, so this yields the
        /// table's column names in select order.
        /// </summary>
        private static List<string> GetColumnNames(DataTable table)
        {
            List<string> columnNames = new List<string>();
            foreach (DataRow column in table.Rows)
            {
                columnNames.Add(column["ColumnName"].ToString());
            }

            return columnNames;
        }

        /// <summary>
        /// SchemaOnly runs the SELECT for its metadata without fetching rows. The returned table
        /// describes each column with fields such as ColumnName, DataType and IsIdentity, which the
        /// other helpers read.
        /// </summary>
        private static DataTable GetSchemaTable(string tableName, DbConnection connection)
        {
            DataTable schemaTable = null;
            using (DbCommand selectCommand = connection.CreateCommand())
            {
                selectCommand.CommandText = string.Format("SELECT * FROM {0}", tableName);
                using (DbDataReader reader = selectCommand.ExecuteReader(CommandBehavior.SchemaOnly))
                {
                    schemaTable = reader.GetSchemaTable();
                }
            }
            
            return schemaTable;
        }

        /// <summary>
        /// Returns the name of the last column flagged IsIdentity, or an empty string when no
        /// column is flagged.
        /// </summary>
        private static string GetIdentityColumnName(DataTable table)
        {
            string columnName = string.Empty;

            foreach (DataRow column in table.Rows)
            {
                if ((bool)column["IsIdentity"])
                {
                    columnName = column["ColumnName"].ToString();
                }
            }

            return columnName;
        }

        /// <summary>
        /// Writes the Added rows of one DataSet table to the database with their key values kept,
        /// then moves the identity seed past the highest id. If the DataSet lacks the table, it
        /// only prints a message.
        /// </summary>
        private static void Insert(string table, DataSet dataSet, DbConnection connection)
        {
            if (!dataSet.Tables.Contains(table))
            {
                Console.WriteLine("DataSet does not contain table {0}", table);
                return;
            }

            DataTable schemaTable = GetSchemaTable(table, connection);
            List<string> columnnames = GetColumnNames(schemaTable);
            string columns = string.Join(",", columnnames.ToArray());
            // With columns Id and Name this gives "Id,Name" and "Id,@Name". The @ in the format
            // string below supplies the first prefix, giving VALUES (@Id,@Name).
            string paramNames = string.Join(",@", columnnames.ToArray());
            string identityColumn = GetIdentityColumnName(schemaTable);

            // Set IDENTITY_INSERT ON for the database.
            string identityInsertOn = string.Format("SET IDENTITY_INSERT {0} ON", table);
            string identityInsertOff = string.Format("SET IDENTITY_INSERT {0} OFF", table);
            string selectStar = string.Format("SELECT * FROM {0}", table);
            string insertCmd = string.Format("INSERT INTO {0} ({1}) VALUES (@{2})", table, columns, paramNames);
            // For ids 1..41 this returns 42, which becomes the new identity seed. An empty table
            // gives NULL, and its seed stays 1.
            string maxIdCmd = string.Format("SELECT MAX({0}) + 1 FROM {1}", identityColumn, table);

            // IDENTITY_INSERT must be ON while the rows are written, because the INSERT gives the
            // identity column an explicit value; it is switched OFF again once the update is done.
            using (DbCommand insertIdentityOnCmd = connection.CreateCommand())
            {
                insertIdentityOnCmd.CommandText = identityInsertOn;
                insertIdentityOnCmd.ExecuteNonQuery();
            }

            // Create and populate param names
            DbCommand insertWithIdentityCmd = connection.CreateCommand();
            insertWithIdentityCmd.CommandText = insertCmd;

            // The connection's namespace, such as System.Data.SqlServerCe, is used as the provider
            // invariant name to get a matching factory.
            DbProviderFactory factory = DbProviderFactories.GetFactory(connection.GetType().Namespace);
            foreach (DataRow column in schemaTable.Rows)
            {
                DbParameter param = factory.CreateParameter();
                // The DbType is chosen by the name of the column type's TypeCode: Int32 maps to
                // DbType.Int32 and String to DbType.String. A type whose TypeCode name is not a
                // DbType member, such as Char, makes Enum.Parse throw.
                param.DbType = (DbType)Enum.Parse(typeof(DbType), Type.GetTypeCode((Type)column["DataType"]).ToString());
                param.ParameterName = string.Format("@{0}", column["ColumnName"]);
                // SourceColumn lets the adapter fill each parameter from the same-named column of
                // every row it inserts.
                param.SourceColumn = column["ColumnName"].ToString();
                param.Direction = ParameterDirection.Input;
                insertWithIdentityCmd.Parameters.Add(param);
            }

            // Insert rows.
            DbCommand selectCmd = connection.CreateCommand();
            selectCmd.CommandText = selectStar;

            DbDataAdapter adapter = factory.CreateDataAdapter();
            adapter.SelectCommand = selectCmd;
            adapter.InsertCommand = insertWithIdentityCmd;
            // Update runs InsertCommand once per Added row of the table. The rows loaded from the
            // server were accepted, so they are not written again.
            adapter.Update(dataSet, table);

            using (DbCommand insertIdentityOffCmd = connection.CreateCommand())
            {
                insertIdentityOffCmd.CommandText = identityInsertOff;
                insertIdentityOffCmd.ExecuteNonQuery();
            }

            int maxID = 0;
            using (DbCommand maxIdCommand = connection.CreateCommand())
            {
                maxIdCommand.CommandText = maxIdCmd;
                object max = maxIdCommand.ExecuteScalar();
                // A DBNull result means the table has no rows; it cannot be converted to an int,
                // so it maps to seed 1.
                maxID = max is DBNull ? 1 : Convert.ToInt32(max);
            }

            // Update the identity seed.
            string setSeedCmd = string.Format("ALTER TABLE {0} ALTER COLUMN {1} IDENTITY({2}, 1)", table, identityColumn, maxID);
            // The reseed makes database-generated ids start after the explicit ids written above.
            using (DbCommand updateIdentityCmd = connection.CreateCommand())
            {
                updateIdentityCmd.CommandText = setSeedCmd;
                updateIdentityCmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Appends a copy of every client row's values to the server table of the same name, and
        /// each copy enters the Added state that Insert later writes. The values go in by position,
        /// and a key already present in the server table makes Rows.Add throw.
        /// </summary>
        private static void MergeData(DataSet client, DataSet server)
        {
            foreach (DataTable table in client.Tables)
            {
                foreach (DataRow row in table.Rows)
                {
                    server.Tables[table.TableName].Rows.Add(row.ItemArray);
                }
            }
        }

        /// <summary>
        /// Renumbers client primary keys so none collides with a server key. Ids from 0 up to the
        /// server's highest key are scanned. A client row whose id is taken on the server, or
        /// absent from it, waits in a queue. A waiting row takes the next id that neither side
        /// uses. Rows still waiting at the end get ids above the highest key of either side.
        /// </summary>
        private static void CheckPrimaryKeys(DataSet client, DataSet server)
        {
            for ( int i = 0; i < client.Tables.Count; i++ )
            {
                string tableName = client.Tables[i].TableName;

                int curPK = int.MinValue;
                // Each table needs a primary key. Only its first column is used, and its ordinal
                // is taken from the server table.
                int pkOrdinal = server.Tables[tableName].PrimaryKey[0].Ordinal;

                // The client key column is made writable for the renumbering and set back to
                // read-only below.
                client.Tables[tableName].PrimaryKey[0].ReadOnly = false;

                Queue<DataRow> readdRows = new Queue<DataRow>();

                // An empty server table leaves curPK at int.MinValue, so the scan below does not
                // run and no client key changes.
                foreach (DataRow row in server.Tables[tableName].Rows)
                {
                    int pkVal = Convert.ToInt32(row[pkOrdinal]);
                    curPK = Math.Max(curPK, pkVal);
                }

                // Example with server ids 1, 2, 4 and client ids 1, 2: ids 1 and 2 clash and queue
                // client rows 1 and 2. Id 3 is free on both sides and goes to client row 1. The
                // second pass then finds highest key 4, so client row 2 becomes 5.
                for ( int id = 0; id <= curPK; id++ )
                {
                    DataRow serverRow = server.Tables[tableName].Rows.Find(id);
                    DataRow clientRow = client.Tables[tableName].Rows.Find(id);

                    if (serverRow == null)
                    {
                        if (clientRow != null)
                            readdRows.Enqueue(clientRow);
                        else if (readdRows.Count != 0)
                            readdRows.Dequeue()[pkOrdinal] = id;
                    }
                    else if (clientRow != null)
                    {
                        readdRows.Enqueue(clientRow);
                    }
                }

                // The client's own keys, some now renumbered, are included so that the ids handed
                // out next exceed every key on both sides.
                foreach (DataRow row in client.Tables[tableName].Rows)
                {
                    int pkVal = Convert.ToInt32(row[pkOrdinal]);
                    curPK = Math.Max(curPK, pkVal);
                }

                while (readdRows.Count > 0)
                {
                    readdRows.Dequeue()[pkOrdinal] = ++curPK;
                }

                client.Tables[tableName].PrimaryKey[0].ReadOnly = true;
            }

            // Commits the changed keys in the client rows, so those rows no longer count as
            // modified.
            client.AcceptChanges();
        }

        /// <summary>
        /// Parents are inserted before the link tables that reference them. The tables argument is
        /// not used.
        /// </summary>
        private static void WriteDataSet(DataSet dataSet, string[] tables, DbConnection connection)
        {
            Insert("Supplier", dataSet, connection);
            Insert("SpecificHazard", dataSet, connection);
            Insert("OshaHazard", dataSet, connection);
            Insert("TargetOrgan", dataSet, connection);

            Insert("Product", dataSet, connection);
            Insert("ProductT", dataSet, connection);
            Insert("Alias", dataSet, connection);

            Insert("Product_Alias", dataSet, connection);
            Insert("Product_HazardStatement", dataSet, connection);
            Insert("Product_HazardSymbol", dataSet, connection);
            Insert("Product_SignalWord", dataSet, connection);
            Insert("Product_PrecautionaryStatement", dataSet, connection);
            Insert("Product_OshaHazard", dataSet, connection);
            Insert("Product_TargetOrgan", dataSet, connection);

        }

    }
}
