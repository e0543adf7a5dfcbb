/*
 * Identifies which known schema version a database matches, and builds DataSets of a database's
 * table structure for comparison. Before any member runs, the static constructor loads every
 * version description from the Versions resources into s_Schemas, grouped by schema name.
 * CompareSchemas(DbConnection) first asks the database itself through a DatabaseSchema table.
 * Failing that, it compares the database's tables with each version's XML schema, optionally
 * confirmed by a content query. GetVersion, TestContent and GetDataSet(DbConnection) open a closed
 * connection and close it again, leaving an already open one open.
 */
using System;
using System.IO;
using System.Data;
using System.Data.SqlClient;
using System.Data.SqlServerCe;
using System.Data.SQLite;
using System.Xml;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Resources;
using System.Collections;
using System.Globalization;

using ZalleRel.Resources;
using System.Data.Common;

namespace ZalleRel
{
    /// <summary>
    /// This class provides the functionality for comparing a database schema
    /// to a the different known schemas. If it matches any known schemas, it
    /// will supply the user with the schema version information.
    /// </summary>
    static class SchemaComparer
    {
        /// <summary>
        /// Known schemas looked up by name, each holding its versions. It is filled once by the
        /// static constructor and only read afterwards.
        /// </summary>
        private static SchemaCollection s_Schemas;

        /// <summary>
        /// Deserializes each resource string of the current UI culture as a SchemaVersion, with
        /// parent cultures as fallback. Every resource value must be an XML string: a non-string
        /// value gives null, and StringReader then throws. Versions with the same Name go into one
        /// Schema, created the first time that name appears, and each version links back to its
        /// Schema.
        /// </summary>
        static SchemaComparer()
        {
            s_Schemas = new SchemaCollection();

            ResourceSet resourceSet = Versions.ResourceManager.GetResourceSet(CultureInfo.CurrentUICulture, true, true);
            foreach (DictionaryEntry kvp in resourceSet)
            {
                string xmlString = kvp.Value as string;
                TextReader reader = new StringReader(xmlString);

                using (reader)
                {
                    XmlReaderSettings readerSettings = new XmlReaderSettings();
                    readerSettings.IgnoreWhitespace = true;

                    XmlReader xmlReader = XmlReader.Create(reader, readerSettings);
                    using (xmlReader)
                    {
                        XmlSerializer serializer = new XmlSerializer(typeof(SchemaVersion));
                        SchemaVersion schemaVersion = (SchemaVersion)serializer.Deserialize(xmlReader);

                        if (s_Schemas[schemaVersion.Name] == null)
                        {
                            s_Schemas.Add(new Schema() { Name = schemaVersion.Name });
                        }

                        s_Schemas[schemaVersion.Name].Versions.Add(schemaVersion);
                        schemaVersion.Schema = s_Schemas[schemaVersion.Name];
                    }
                }
            }

            foreach(Schema schema in s_Schemas)
            {
                // A Schema is only created together with its first version, so Versions[0] always
                // exists; the entry sorted to index 0 supplies LatestVersion.
                schema.Versions.InsertionSort();
                schema.LatestVersion = schema.Versions[0].Version;
            }
        }

        /// <summary>
        /// Reads the version's XSD into an empty DataSet and compares it with the full table
        /// structure of the database.
        /// </summary>
        private static bool CompareSchemas(string xml, DbConnection dataConn)
        {
            DataSet ds = new DataSet();
            ds.ReadXmlSchema(new StringReader(xml));

            return CompareSchemas(ds, GetDataSet(dataConn));
        }

        public static SchemaVersion CompareSchemas(DbConnection server)
        {
            SchemaVersion ver = null;

            // A version recorded in the database itself takes precedence, and the structural
            // comparison runs only when none is found.
            SchemaVersion sv = GetVersion(server);

            if (sv != null)
            {
                foreach(Schema schema in s_Schemas)
                {
                    foreach(SchemaVersion schemaVer in schema.Versions)
                    {
                        if(sv.Name.Equals(schemaVer.Name) && sv.Version.Equals(schemaVer.Version))
                        {
                            ver = schemaVer;
                            // This break leaves only the inner loop, so later schemas are still
                            // scanned and the last match found is returned.
                            break;
                        }
                    }
                }
            }
            else
            {
                foreach (Schema schema in s_Schemas)
                {
                    foreach (SchemaVersion schemaVer in schema.Versions)
                    {
                        if (schemaVer.XmlSchema != null && CompareSchemas(schemaVer.XmlSchema.OuterXml, server))
                        {
                            // A version without a content test is accepted on its schema alone;
                            // otherwise its query must also return a row.
                            if (schemaVer.ContentTest == null || TestContent(server, schemaVer.ContentTest))
                            {
                                ver = schemaVer;
                                break;
                            }
                        }
                    }
                }
            }

            // Null when no known version matches.
            return ver;
        }

        private static SchemaVersion GetVersion(DbConnection server)
        {
            SchemaVersion version = null;
            
            bool wasOpen = false;
            DataSet dbData = new DataSet();

            // wasOpen is true only when the connection was already open, so only a connection
            // opened here is closed again.
            if (server.State == ConnectionState.Closed)
                server.Open();
            else
                wasOpen = true;

            DataTable tables = server.GetSchemaEx("Tables");
            // The version table is read only if a table named DatabaseSchema exists; a database
            // without it gives null.
            if (tables.Select("TABLE_NAME = 'DatabaseSchema'").Length > 0)
            {
                DbProviderFactory fact = DbProviderFactories.GetFactory(server.GetType().Namespace);
                using (DbCommand cmd = fact.CreateCommand())
                {
                    // Rows come in DatabaseSchemaId descending order and only the first is read,
                    // so the entry with the highest id wins. An empty table gives null.
                    cmd.CommandText = "SELECT Name, Version FROM DatabaseSchema ORDER BY DatabaseSchemaId DESC";
                    cmd.Connection = server;

                    using (DbDataReader reader = cmd.ExecuteReader(CommandBehavior.SingleRow))
                    {
                        if (reader.Read())
                            version = new SchemaVersion() { Name = reader[0].ToString(), VersionString = reader[1].ToString() };
                    }
                }
            }

            if ( !wasOpen )
                server.Close();

            return version;
        }

        /// <summary>
        /// Returns true when the query yields at least one row. A query that throws is reported and
        /// counts as a failure instead of propagating.
        /// </summary>
        private static bool TestContent(DbConnection server, string sql)
        {
            bool hasPassed = false;

            // As in GetVersion, only a connection opened here is closed again.
            bool wasOpen = server.State != ConnectionState.Closed;
            if (!wasOpen)
                server.Open();

            using (DbCommand cmd = server.CreateCommand())
            {
                cmd.CommandText = sql;

                try
                {
                    using (DbDataReader reader = cmd.ExecuteReader())
                    {
                        hasPassed = reader.Read();
                    }
                }
                catch (Exception)
                {
                    Console.WriteLine("Content Test failure: Content test query threw exception.");
                }
            }

            if (!wasOpen)
                server.Close();

            return hasPassed;
        }

        /// <summary>
        /// Compares only table names, column names and column types, returning false at the first
        /// difference. Column order, keys and constraints are not checked.
        /// </summary>
        public static bool CompareSchemas(DataSet client, DataSet server)
        {
            if (client.Tables.Count != server.Tables.Count)
                return false;

            foreach (DataTable clientTable in client.Tables)
            {
                if (!server.Tables.Contains(clientTable.TableName))
                    return false;

                DataTable serverTable = server.Tables[clientTable.TableName];
                if (clientTable.Columns.Count != serverTable.Columns.Count)
                    return false;

                foreach (DataColumn column in clientTable.Columns)
                {
                    if (!serverTable.Columns.Contains(column.ColumnName))
                        return false;

                    if (serverTable.Columns[column.ColumnName].DataType != column.DataType)
                        return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Runs the same checks as CompareSchemas, but collects a message for each difference
        /// instead of stopping; an empty list means the schemas match. A missing table adds one
        /// message, and its columns are not checked.
        /// </summary>
        private static List<string> GetSchemaDifferences(DataSet client, DataSet server)
        {
            List<string> differenceList = new List<string>();

            if (client.Tables.Count != server.Tables.Count)
                differenceList.Add("Server schema does not match client: Table count mismatch");

            foreach (DataTable clientTable in client.Tables)
            {
                if (!server.Tables.Contains(clientTable.TableName))
                    differenceList.Add(string.Format("Server schema does not match client: Missing table {0}", clientTable.TableName));
                else
                {
                    DataTable serverTable = server.Tables[clientTable.TableName];
                    if (clientTable.Columns.Count != serverTable.Columns.Count)
                        differenceList.Add(string.Format("Server schema does not match client: Column count mismatch on {0}", clientTable.TableName));

                    foreach (DataColumn column in clientTable.Columns)
                    {
                        if (!serverTable.Columns.Contains(column.ColumnName))
                            differenceList.Add(string.Format("Server schema does not match client: Missing column {0}.{1}", clientTable.TableName, column.ColumnName));
                        else if (serverTable.Columns[column.ColumnName].DataType != column.DataType)
                            differenceList.Add(string.Format("Server schema does not match client: Column type mismatch ... Client = {0}.{1}({2}), Server = {0}.{1}({3})", clientTable.TableName, column.ColumnName, column.DataType.Name, serverTable.Columns[column.ColumnName].DataType.Name));
                    }
                }
            }

            return differenceList;
        }

        /// <summary>
        /// Builds a DataSet with the structure of every table in the database, in table-name order,
        /// without loading any rows.
        /// </summary>
        public static DataSet GetDataSet(DbConnection connection)
        {
            bool wasOpen = false;
            DataSet dataSet = new DataSet();

            if (connection.State == ConnectionState.Closed)
                connection.Open();
            else
                wasOpen = true;

            DataTable tables = connection.GetSchemaEx("Tables");

            DbProviderFactory dbFactory = DbProviderFactories.GetFactory( connection.GetType().Namespace );

            tables.DefaultView.Sort = "TABLE_NAME ASC";

            foreach (DataRowView row in tables.DefaultView)
            {
                switch (row["TABLE_NAME"].ToString())
                {
                    // Ignore sqlite_sequence table.
                    case "sqlite_sequence":
                        // Inside a switch, continue applies to the enclosing foreach, so this
                        // table is skipped entirely.
                        continue;
                }

                using (DbDataAdapter dataAdapter = dbFactory.CreateDataAdapter())
                {
                    using (DbCommand cmd = dbFactory.CreateCommand())
                    {
                        cmd.CommandText = string.Format("SELECT * FROM {0}", row["TABLE_NAME"]);
                        cmd.Connection = connection;

                        dataAdapter.SelectCommand = cmd;
                        // FillSchema with SchemaType.Source adds the table's columns, types and
                        // primary key to dataSet under the table's own name, without reading data.
                        dataAdapter.FillSchema(dataSet, SchemaType.Source, row["TABLE_NAME"].ToString());
                    }
                }
            }

            tables.Dispose();

            if (!wasOpen)
            {
                connection.Close();
            }
            
            return dataSet;
        }

        /// <summary>
        /// Loads both the schema and the rows of each named table into one DataSet, which
        /// MergeCommand compares and edits. FillSchema comes first so that each table gets its
        /// primary key, which Rows.Find in CheckPrimaryKeys relies on. After AcceptChanges every
        /// loaded row is Unchanged, so a later adapter Update writes only rows added afterwards.
        /// </summary>
        public static DataSet GetDataSet(string[] tables, DbConnection connection)
        {
            DataSet dataSet = new DataSet();

            foreach (string table in tables)
            {
                // Create Database Specific tools.
                DbProviderFactory sqlProvider = DbProviderFactories.GetFactory( connection.GetType().Namespace );

                using (DbDataAdapter adapter = sqlProvider.CreateDataAdapter())
                {
                    // Create database specific commands, and execute them.
                    // Fill the data tables with new data buffers to match the respective SELECT statements.
                    using (DbCommand cmd = sqlProvider.CreateCommand())
                    {
                        cmd.CommandText = string.Format("SELECT * FROM {0}", table);
                        cmd.Connection = connection;
                        adapter.SelectCommand = cmd;

                        adapter.FillSchema(dataSet, SchemaType.Source, table);
                        adapter.Fill(dataSet, table);
                    }
                }
            }

            // Accept schema changes to make the following inserts easier.
            dataSet.AcceptChanges();

            return dataSet;
        }
    }
}
