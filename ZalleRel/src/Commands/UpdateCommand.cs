/*
 * Upgrades a database's schema to the newest version its schema definition knows. Execute first
 * parses arguments into the shared m_Settings (server connection and path, version, search flag),
 * and only then upgrades, because the upgrade reads the connection set during parsing.
 * UpdateSchema identifies the current schema and version, asks the schema for an ordered upgrade
 * path, and applies each step's plain SQL or junction-table key rewrite over one connection opened
 * for the run.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Data;
using System.Data.Common;

namespace ZalleRel.Commands {
    internal class UpdateCommand : Command, ICommand {
        protected List<String> m_DbPaths;

        #region ICommand Members

        /// <summary>
        /// UpdateSchema runs only if parsing succeeded, so a bad argument never reaches the
        /// database.
        /// </summary>
        public bool Execute(String[] args) {
            if (ParseOptions(args) && UpdateSchema()) {
                return true;
            }

            return false;
        }

        #endregion

        /// <summary>
        /// Scanning starts at index 1, so index 0 is never read. A bare argument in the final
        /// position becomes the server path: for "update -e db.sdf", i=1 sets the search flag and
        /// i=2 sets the server. A bare argument anywhere else only prints a warning, and parsing
        /// continues.
        /// </summary>
        public Boolean ParseOptions(String[] args) {
            for (Int32 i = 1; i < args.Length; i++) {
                if (args[i] == "-v") {
                    // -v and -s take the next argument through ++i, so either flag in last
                    // position has no operand and fails here.
                    if (i + 1 >= args.Length) {
                        Console.WriteLine("Error: -v requires an operand in the form [<current>][:<new>].");
                        return false;
                    }
                    if (!m_Settings.SetVersion(args[++i])) {
                        return false;
                    }
                }
                else if (args[i] == "-s") {
                    if (i + 1 >= args.Length) {
                        Console.WriteLine("Error: -s requires path to server database file.");
                        return false;
                    }
                    if (!m_Settings.SetServer(args[++i])) {
                        return false;
                    }
                }
                else if (args[i] == "-e") {
                    m_Settings.SearchForDatabase = true;
                }
                else if (i == args.Length - 1) {
                    if (!m_Settings.SetServer(args[i])) {
                        return false;
                    }
                }
                else {
                    Console.WriteLine(E_FMT_ARGUNKOWN, args[i]);
                }
            }

            if (m_Settings.Server == null || String.IsNullOrEmpty(m_Settings.ServerPath)) {
                Console.WriteLine(E_SERVER_UNSET);

                return false;
            }

            // Search runs only once the server path is known, and receives it resolved to an
            // absolute path.
            if (m_Settings.SearchForDatabase) {
                Search(Path.GetFullPath(m_Settings.ServerPath));
            }

            return true;
        }

        /// <summary>
        /// Runs the steps in list order against the shared server connection. Step types other than
        /// Sql and ChangeJunctionTableFkCol are passed over, and the method returns true once the
        /// loop ends.
        /// </summary>
        private bool DoUpgrade(SchemaUpgrade schemaUpgrade) {
            foreach (var step in schemaUpgrade.Steps) {
                if (step is Sql) {
                    var sql = step as Sql;

                    ExecuteSQL(sql.Statement, m_Settings.Server);
                }
                else if(step is ChangeJunctionTableFkCol) {
                    var chg = step as ChangeJunctionTableFkCol;

                    ChangeJunctionTableFkCol(chg.Table1, chg.Table2, chg.OldFkCol, chg.NewFkCol, m_Settings.Server);
                }
            }

            return true;
        }

        /// <summary>
        /// Returns false only when the database can't be identified or a step reports failure. An
        /// up-to-date database, or one with no upgrade path, still returns true after a message.
        /// </summary>
        private Boolean UpdateSchema() {
            var schemaVersion = IdentifyCommand.IdentifyDatabase(m_Settings);
            if (schemaVersion == null) {
                return false;
            }

            var oSchema = schemaVersion.Schema;
            if (schemaVersion.Version.CompareTo(oSchema.LatestVersion) >= 0) {
                Console.WriteLine("Database is up to date");
                return true;
            }

            Console.WriteLine("Determining upgrade path...");
            // The target version is passed first and the current version second; the returned
            // steps are applied in list order.
            var upgradePath = oSchema.FindUpgradePath(oSchema.LatestVersion, schemaVersion.Version);
            if (upgradePath.Count > 0) {
                Console.WriteLine("Upgrade path determined...");
                // Opened once and kept open across all steps, because DoUpgrade and
                // ChangeJunctionTableFkCol reuse this connection without opening it themselves.
                m_Settings.Server.Open();

                for (int i = 0; i < upgradePath.Count; i++) {
                    Console.Write("Upgrading {0} {1} schema, step ({2}/{3})... ", schemaVersion.Name, upgradePath[i].VersionString, i + 1, upgradePath.Count);
                    if (!DoUpgrade(upgradePath[i])) {
                        Console.WriteLine();
                        Console.WriteLine("ERROR: Upgrade failed to complete step!");
                        Console.WriteLine();
                        Console.WriteLine("Schema: {0}", schemaVersion.Schema.Name);
                        Console.WriteLine("Current Version: {0}", schemaVersion.Version);
                        Console.WriteLine("Target Version: {0}", oSchema.LatestVersion);
                        Console.WriteLine("Step Version: {0}", upgradePath[i].VersionString);
                        return false;
                    }
                    Console.WriteLine("Success!");
                }

                m_Settings.Server.Close();

                Console.WriteLine("{0} database upgraded to version {1}", oSchema.Name, oSchema.LatestVersion);
            }
            else {
                Console.WriteLine("Cannot upgrade this database schema.");
            }

            return true;
        }

        private void ChangeJunctionTableFkCol(String table1, String table2, String oldFkCol, String newFkCol, DbConnection connection) {
            var readCommTxt = String.Format("SELECT {1}.{2}, {1}.{3} FROM {0} LEFT JOIN {1} ON {1}.{2} = {0}.{2}", table1, table2, oldFkCol, newFkCol);
            var writeCommTxt = String.Format("UPDATE {0} SET {1} = @{1} WHERE {2} = @{2}", table1, newFkCol, oldFkCol);
            var newFkColParam = String.Format("@{0}", newFkCol);
            var oldFkColParam = String.Format("@{0}", oldFkCol);

            var readCommand = connection.CreateCommand();
            readCommand.CommandText = readCommTxt;
            var writeCommand = connection.CreateCommand();
            writeCommand.CommandText = writeCommTxt;

            // The connection class's namespace is used as the provider invariant name, so the
            // parameters come from the same provider as the connection.
            var factory = DbProviderFactories.GetFactory(connection.GetType().Namespace);
            var newFkParam = factory.CreateParameter();
            newFkParam.Direction = ParameterDirection.Input;
            newFkParam.DbType = DbType.Int32;
            newFkParam.ParameterName = newFkColParam;
            var oldFkParam = factory.CreateParameter();
            oldFkParam.Direction = ParameterDirection.Input;
            oldFkParam.DbType = DbType.String;
            // One of the tables we're updating is called lang.  Since it uses nvarchar for its id but is
            // referred to as a varchar, our update statement doesn't match anything.  This explicitly
            // sets the master table's fk col as nvarchar as a way to fix this.
            oldFkParam.ParameterName = oldFkColParam;

            writeCommand.Parameters.Add(newFkParam);
            writeCommand.Parameters.Add(oldFkParam);

            // Writes execute on the same connection while this reader is still open.
            var reader = readCommand.ExecuteReader();


            while (reader.Read()) {
                // Both values come from the table2 side of the join. Null references become
                // DBNull.Value, and values already read as DBNull pass through unchanged.
                writeCommand.Parameters[newFkColParam].Value = reader[newFkCol] != null ? reader[newFkCol] : DBNull.Value;
                writeCommand.Parameters[oldFkColParam].Value = reader[oldFkCol] != null ? reader[oldFkCol] : DBNull.Value;
                writeCommand.ExecuteNonQuery();
            }
            reader.Dispose();
            readCommand.Dispose();
            writeCommand.Dispose();
        }
    }
}
