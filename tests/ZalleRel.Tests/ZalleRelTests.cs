/*
 * Runs the ZalleRel command-line tool as a child process through the start-zallerel script in the
 * repository root, then checks its combined console output and the databases it changes. Each test
 * builds SQLite files with the sqlite3 program in a temporary folder of its own, from the
 * repository's SQL scripts plus extra SQL. It reads results back with sqlite3 too. The repository
 * root is found once by walking up from the test binaries to the folder holding oblavia.sln. Files
 * named .sdf here are SQLite files created or copied under that name.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Text;
using Xunit;

namespace ZalleRel.Tests
{
    /// <summary>
    /// Each command through Program.Main's dispatch, as a user starts it (start-zallerel), with the
    /// console read back; the databases come from nfpa.sql, lanlador.sql and the GHS core's scripts.
    /// </summary>
    public class ZalleRelTests : IDisposable
    {
        /// <summary>
        /// Static, so the upward search runs once per test run rather than once per test.
        /// </summary>
        private static readonly string Repo = FindRepo();
        private static readonly string GhsSql = Path.Combine(Repo, "oblavia.Ghs.Core", "src", "Resources", "SQL");
        /// <summary>
        /// xUnit builds one instance per test, so each test gets its own folder, which Dispose
        /// removes with its contents.
        /// </summary>
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "zr-" + Guid.NewGuid().ToString("N"));

        public ZalleRelTests() { Directory.CreateDirectory(m_Dir); }
        public void Dispose() { Directory.Delete(m_Dir, true); }

        private static string FindRepo()
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "oblavia.sln")))
                dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar));
            return dir;
        }

        private static string Run(string file, string args, string input = null)
        {
            var psi = new ProcessStartInfo(file, args)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                RedirectStandardInput = input != null,
            };
            using (Process p = Process.Start(psi))
            {
                if (input != null)
                {
                    p.StandardInput.Write(input);
                    // Closing stdin ends the script, which lets sqlite3 finish and exit.
                    p.StandardInput.Close();
                }
                // Standard output is read to its end first and standard error after it, so error
                // text always follows all normal output in the returned string.
                string output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
                p.WaitForExit();
                return output;
            }
        }

        private static string ZalleRel(params string[] args)
        {
            var quoted = new StringBuilder();
            // Each argument is wrapped in double quotes so paths stay single arguments. For
            // example, ("id", "/tmp/a.db") becomes ' "id" "/tmp/a.db"', and no arguments give an
            // empty string.
            foreach (string a in args)
                quoted.Append(" \"").Append(a).Append('"');
            return Run(Path.Combine(Repo, "start-zallerel"), quoted.ToString());
        }

        /// <summary>
        /// The result is trimmed, so a statement that prints nothing compares equal to "".
        /// </summary>
        private static string Sqlite(string db, string sql) { return Run("sqlite3", "\"" + db + "\"", sql).Trim(); }

        /// <summary>A database made with sqlite3 from the given scripts, then the extra SQL.</summary>
        private string Db(string name, string extra, params string[] scripts)
        {
            string db = Path.Combine(m_Dir, name);
            var sql = new StringBuilder();
            // The scripts run in the given order, with the extra SQL last, all as one sqlite3
            // input.
            foreach (string s in scripts)
                sql.AppendLine(File.ReadAllText(s));
            // Errors come back in the same text as output, so any sqlite3 message fails this
            // check.
            Assert.Equal("", Sqlite(db, sql.AppendLine(extra).ToString()));
            return db;
        }

        private string Nfpa(string name = "nfpa.db", string extra = "") { return Db(name, extra, Path.Combine(Repo, "oblavia", "src", "nfpa.sql")); }

        private string Lanlador(string extra = "") { return Db("lanlador.db", extra, Path.Combine(Repo, "oblavia", "src", "lanlador.sql")); }

        private string Ghs(string name = "chemicals.db", string extra = "")
        {
            // The table script runs first so that the three default-data scripts have tables to
            // fill.
            return Db(name, extra, Path.Combine(GhsSql, "CreateTablesSQLite.sql"), Path.Combine(GhsSql, "CreateDefaultLanguages.sql"),
                Path.Combine(GhsSql, "CreateDefaultCompetentAuthorities.sql"), Path.Combine(GhsSql, "CreateHazardData.sql"));
        }

        /// <summary>nfpa.db in the layout before symbols.old_symbol_name, which the NFPA reader also takes.</summary>
        private string OldNfpa(string name = "old.db")
        {
            string db = Nfpa(name);
            // symbols is rebuilt with only three columns, keeping each symbol_id, which drops
            // old_symbol_name.
            Sqlite(db, "CREATE TABLE s2 (symbol_id INTEGER PRIMARY KEY AUTOINCREMENT, symbol_name TEXT NOT NULL, symbol_filename TEXT NOT NULL);" +
                "INSERT INTO s2 SELECT symbol_id, symbol_name, symbol_filename FROM symbols; DROP TABLE symbols; ALTER TABLE s2 RENAME TO symbols;");
            return db;
        }

        [Fact]
        public void HelpPrintsUsageAndVersion()
        {
            string version = "ZalleRel " + System.Reflection.AssemblyName.GetAssemblyName(Path.Combine(Repo, "bin", "ZalleRel.exe")).Version;
            Assert.NotEqual("ZalleRel 0.0.0.0", version);
            foreach (string output in new[] { ZalleRel(), ZalleRel("help") })
            {
                // With no arguments and with help, the output begins with the name and version on
                // a line of its own.
                Assert.StartsWith(version + "\n", output);
                Assert.Contains("update   : Updates a database", output);
                Assert.DoesNotContain("Unknown operation", output);
            }
            // An unknown operation is named in the error, and the version header is still printed.
            string unknown = ZalleRel("frob");
            Assert.Contains("Unknown operation - frob", unknown);
            Assert.Contains(version, unknown);
        }

        [Fact]
        public void IdentifyNamesEachShippedDatabase()
        {
            // id and identify are both accepted, and each shipped script is recognised as version
            // 1.6.3.0.
            Assert.Equal("File is an nfpa database, version 1.6.3.0", ZalleRel("id", Nfpa()).Trim());
            Assert.Equal("File is an lanlador database, version 1.6.3.0", ZalleRel("identify", Lanlador()).Trim());
            Assert.Equal("File is an ghs database, version 1.6.3.0", ZalleRel("id", Ghs()).Trim());
            // An .sdf file goes through the SQL CE stand-in.
            string sdf = Path.Combine(m_Dir, "nfpa.sdf");
            File.Copy(Nfpa("n2.db"), sdf);
            // A SQLite file named .sdf is identified the same way as the .db it was copied from.
            Assert.Equal("File is an nfpa database, version 1.6.3.0", ZalleRel("id", sdf).Trim());
        }

        [Fact]
        public void IdentifyWithoutAFileSaysSo()
        {
            // Without a path, id reports that none was given; with a missing file, it reports that
            // the file does not exist.
            Assert.Equal("Error: No server or base-path specified.", ZalleRel("id").Trim());
            Assert.Equal("Error: Server database file does not exist.", ZalleRel("id", Path.Combine(m_Dir, "none.db")).Trim());
        }

        /// <summary>Schema-compare rules: table set, column set and types, the content test, and a recorded version first.</summary>
        [Fact]
        public void IdentifyComparesStructureAndContent()
        {
            const string unknown = "ERROR: File is not a recognized DuraSuite database";
            // Each case changes one thing from a known layout: an added table, an added column, a
            // changed column type (AliasName as INTEGER) and emptied content in signal_words. Each
            // one is enough to fail recognition.
            Assert.Equal(unknown, ZalleRel("id", Nfpa("table.db", "CREATE TABLE extra (id INTEGER);")).Trim());
            Assert.Equal(unknown, ZalleRel("id", Nfpa("column.db", "ALTER TABLE organs ADD extra TEXT;")).Trim());
            Assert.Equal(unknown, ZalleRel("id", Ghs("type.db", "DROP TABLE Alias; CREATE TABLE Alias (AliasId INTEGER PRIMARY KEY, AliasName INTEGER);")).Trim());
            Assert.Equal(unknown, ZalleRel("id", Nfpa("content.db", "DELETE FROM signal_words;")).Trim());
            // The layout without old_symbol_name is still recognised, as the earlier version
            // 1.6.2.2.
            Assert.Equal("File is an nfpa database, version 1.6.2.2", ZalleRel("id", OldNfpa()).Trim());
            string recorded = Nfpa("recorded.db", "CREATE TABLE DatabaseSchema (DatabaseSchemaId INTEGER PRIMARY KEY, Name TEXT, Version TEXT);" +
                "INSERT INTO DatabaseSchema (Name, Version) VALUES ('nfpa', '1.6.1.12'), ('lanlador', '1.6.1.12');");
            Assert.Equal("File is an lanlador database, version 1.6.1.12", ZalleRel("id", recorded).Trim());
        }

        [Fact]
        public void UpdateRunsTheUpgradePath()
        {
            string db = OldNfpa();
            // -v gives the from:to versions. Here that is a single step, reported as (1/1).
            string output = ZalleRel("update", "-v", "1.6.2.2:1.6.3.0", db);
            Assert.Contains("File is an nfpa database, version 1.6.2.2", output);
            Assert.Contains("Upgrading nfpa 1.6.2.2 schema, step (1/1)... Success!", output);
            Assert.Contains("nfpa database upgraded to version 1.6.3.0", output);
            // After the upgrade, old_symbol_name exists, and row 1 holds the same name in both
            // columns.
            Assert.Equal("Flame|Flame", Sqlite(db, "SELECT symbol_name, old_symbol_name FROM symbols WHERE symbol_id = 1;"));
            Assert.Equal("File is an nfpa database, version 1.6.3.0", ZalleRel("id", db).Trim());
            // The short form up, given an upgraded file, reports it as current.
            Assert.Contains("Database is up to date", ZalleRel("up", "-e", "-s", db));
        }

        /// <summary>A version with no upgrade into the latest one is left as it is.</summary>
        [Fact]
        public void UpdateWithoutAPathLeavesTheDatabase()
        {
            string db = Lanlador("CREATE TABLE DatabaseSchema (DatabaseSchemaId INTEGER PRIMARY KEY, Name TEXT, Version TEXT);" +
                "INSERT INTO DatabaseSchema (Name, Version) VALUES ('lanlador', '1.5.0.5');");
            string output = ZalleRel("update", db);
            Assert.Contains("File is an lanlador database, version 1.5.0.5", output);
            Assert.Contains("Cannot upgrade this database schema.", output);
            // A file with an unknown structure is refused before any upgrade is tried.
            Assert.Contains("ERROR: File is not a recognized", ZalleRel("update", Db("empty.db", "CREATE TABLE t (a TEXT);")));
        }

        [Fact]
        public void XmlWritesTheSchema()
        {
            string db = Lanlador();
            string output = Path.Combine(m_Dir, "out.xml");
            Assert.Contains("Xml schema written to " + output + ".", ZalleRel("xml", "-out", output, db));
            var set = new DataSet();
            set.ReadXmlSchema(output);
            // Tables are compared by position, so the schema must list them in exactly this order.
            Assert.Equal(new[] { "equipment", "equipment_ppe", "languages", "ppe", "string_names", "strings" },
                new[] { set.Tables[0].TableName, set.Tables[1].TableName, set.Tables[2].TableName, set.Tables[3].TableName, set.Tables[4].TableName, set.Tables[5].TableName });
            // date_of_assessment must come out typed as DateTime, not as text.
            Assert.Equal(typeof(DateTime), set.Tables["equipment"].Columns["date_of_assessment"].DataType);
            // Without -out: beside the database, never over an earlier file.
            ZalleRel("schema", db);
            // The first run wrote lanlador.xml beside the database, so this second run, given -s,
            // writes "lanlador (1).xml".
            Assert.Contains("lanlador (1).xml", ZalleRel("xmlschema", "-s", db));
            Assert.True(File.Exists(Path.Combine(m_Dir, "lanlador.xml")));
        }

        /// <summary>merge reads both databases through the SQL CE stand-in and compares their schemas.</summary>
        [Fact]
        public void MergeChecksBothDatabases()
        {
            string server = Path.Combine(m_Dir, "server.sdf"), client = Path.Combine(m_Dir, "client.sdf");
            File.Copy(Ghs(), server);
            // The client differs from the server by one added column, Product.Extra.
            File.Copy(Ghs("c.db", "ALTER TABLE Product ADD Extra TEXT;"), client);
            Assert.Equal("Error: Client and Server database schemas do not match. " + server,
                ZalleRel("merge", "-v", "1.5.5.3", "-c", client, "-s", server).Trim());
            // Without -c, merge stops before comparing anything.
            Assert.Equal("Error: No client specified.", ZalleRel("merge", "-v", "1.5.5.3", "-s", server).Trim());
        }

        /// <summary>merge on two .sdf files of the product tables, each with an identity key first: the server ends with both sets of rows.</summary>
        [Fact]
        public void MergeAddsTheClientsRowsToTheServer()
        {
            var layout = new StringBuilder();
            foreach (string t in new[] { "Supplier", "SpecificHazard", "OshaHazard", "TargetOrgan", "Product", "ProductT", "Alias", "Product_Alias",
                "Product_HazardStatement", "Product_HazardSymbol", "Product_SignalWord", "Product_PrecautionaryStatement", "Product_OshaHazard", "Product_TargetOrgan" })
                layout.AppendFormat("CREATE TABLE {0} ({0}Id INTEGER PRIMARY KEY AUTOINCREMENT, Name nvarchar(255)); INSERT INTO {0} (Name) VALUES ('client {0}');", t);
            // Alias is empty on both sides.
            layout.Append("DELETE FROM Alias;");
            string client = Db("client.sdf", layout.ToString());
            // Replace changes the builder in place and returns it, so the server gets the same
            // layout with "server" rows plus one extra Product row.
            string server = Db("server.sdf", layout.Replace("client", "server") + "INSERT INTO Product (Name) VALUES ('Benzene');");
            // A successful merge prints nothing.
            Assert.Equal("", ZalleRel("merge", "-v", "1.5.5.3", "-c", client, "-s", server).Trim());
            // Client rows are appended with new ids after the server's. The server's Product table
            // had ids 1 and 2, so the client's row becomes 3.
            Assert.Equal("1 server Product, 2 Benzene, 3 client Product", Sqlite(server, "SELECT group_concat(ProductId || ' ' || Name, ', ') FROM Product;"));
            // TargetOrgan had only the server's row 1, so the client's row becomes 2.
            Assert.Equal("1 server TargetOrgan, 2 client TargetOrgan", Sqlite(server, "SELECT group_concat(TargetOrganId || ' ' || Name, ', ') FROM TargetOrgan;"));
        }

        [Fact]
        public void SqlAppliesScriptsToTheDatabasesInAFolder()
        {
            File.Copy(Nfpa(), Path.Combine(m_Dir, "nfpa.sdf"));
            File.Copy(Lanlador(), Path.Combine(m_Dir, "lanlador.sdf"));
            File.WriteAllText(Path.Combine(m_Dir, "nfpa_organs.sql"),
                "INSERT INTO organs (organ_name) VALUES ('Blood')\r\nGO\r\nINSERT INTO organs (organ_name) VALUES ('Bone marrow')\r\nGO\r\n", Encoding.Unicode);
            File.WriteAllText(Path.Combine(m_Dir, "other.sql"), "INSERT INTO languages (language_name) VALUES ('German')", Encoding.Unicode);
            Assert.Equal("", ZalleRel("sql", m_Dir).Trim());
            // After the run, nfpa.sdf holds the two new organs as the ids above 6, and
            // lanlador.sdf holds 3 languages.
            Assert.Equal("Blood|Bone marrow", Sqlite(Path.Combine(m_Dir, "nfpa.sdf"), "SELECT group_concat(organ_name, '|') FROM organs WHERE organ_id > 6;"));
            Assert.Equal("3", Sqlite(Path.Combine(m_Dir, "lanlador.sdf"), "SELECT COUNT(*) FROM languages;"));
            ZalleRel("applysql", m_Dir);
            // applysql runs the scripts a second time and adds both organs again: 6 shipped, plus
            // 2, plus 2, gives 10.
            Assert.Equal("10", Sqlite(Path.Combine(m_Dir, "nfpa.sdf"), "SELECT COUNT(*) FROM organs;"));
        }
    }
}
