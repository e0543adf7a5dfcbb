/*
 * Runs one sequence of cDBManager calls against SQLite directly, through an ODBC SQLite driver and
 * through SqlCe, each test in its own temporary folder that the constructor makes and Dispose
 * removes with everything in it. RunChain needs a manager that is not yet connected and has no
 * equipment table, because it connects and creates that table itself. Each test then checks
 * provider-specific calls on the same manager before disconnecting.
 */
using System;
using System.Collections;
using System.IO;
using System.Data.SqlServerCe;
using DBManager;
using Xunit;

namespace DataAccess.Tests
{
    /// <summary>The cDBManager chain as the label modules use it, on each provider that runs here.</summary>
    public class DbManagerTests : IDisposable
    {
        /// <summary>
        /// A GUID-named folder for each test instance, so the database files of different tests
        /// never meet.
        /// </summary>
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "dbm-" + Guid.NewGuid().ToString("N"));

        public DbManagerTests() { Directory.CreateDirectory(m_Dir); }
        public void Dispose() { Directory.Delete(m_Dir, true); }

        private string File(string name) { return Path.Combine(m_Dir, name); }

        /// <summary>Connect, create, parameterised insert, the query helpers and a committed transaction.</summary>
        private static void RunChain(cDBManager db, string identityColumn)
        {
            db.Connect();
            Assert.True(db.IsConnected);
            // The identity clause is passed in so a provider can get the syntax it accepts; all
            // three callers pass AUTOINCREMENT.
            db.NonQuery("CREATE TABLE equipment (equipment_id INTEGER PRIMARY KEY " + identityColumn + ", name TEXT, volts INTEGER)");
            // The apostrophe in the name checks that a bound value reaches the database as it is,
            // with no quoting by the caller; one affected row is expected.
            Assert.Equal(1, db.ParameterizedQuery("INSERT INTO equipment (name, volts) VALUES (@name, @volts)",
                new[] { "name", "volts" }, new object[] { "Panel 'A'", 480 }));
            // Read straight after each insert, so the second insert must give the first identity
            // plus one.
            int first = db.GetLastIdentity();
            db.ParameterizedQuery("INSERT INTO equipment (name, volts) VALUES (@name, @volts)", new[] { "name", "volts" }, new object[] { "MCC 2", 208 });
            Assert.Equal(first + 1, db.GetLastIdentity());

            Assert.Equal(2, Convert.ToInt32(db.ScalarQuery("SELECT COUNT(*) FROM equipment")));
            Hashtable row = db.SingleRowQueryHT("SELECT name, volts FROM equipment WHERE equipment_id = " + first);
            Assert.Equal("Panel 'A'", row["name"]);
            Assert.Equal(480, Convert.ToInt32(row["volts"]));
            Assert.Equal(2, db.MultiRowQueryHT("SELECT * FROM equipment").Count);
            // Ordered by volts, 208 comes before 480, so the first row is MCC 2.
            Assert.Equal("MCC 2", db.MultiRowQueryDT("SELECT name FROM equipment ORDER BY volts").Rows[0]["name"]);
            using (var reader = db.QueryReader("SELECT name FROM equipment ORDER BY equipment_id"))
            {
                Assert.True(reader.Read());
                Assert.Equal("Panel 'A'", reader.GetString(0));
            }
            // A query that matches no rows gives null from MultiRowQueryHT, not an empty list.
            Assert.Null(db.MultiRowQueryHT("SELECT * FROM equipment WHERE volts = 1"));

            // Both changes commit together: the update sets every row to 600 and the delete
            // removes MCC 2. That leaves one row, which the scalar volts query then reads.
            db.BeginTransaction();
            db.NonQuery("UPDATE equipment SET volts = 600");
            db.ParameterizedQuery("DELETE FROM equipment WHERE name = @name", new[] { "name" }, new object[] { "MCC 2" });
            db.CommitTransaction();
            Assert.Equal(600, Convert.ToInt32(db.ScalarQuery("SELECT volts FROM equipment")));
            Assert.Equal(1, Convert.ToInt32(db.ScalarQuery("SELECT COUNT(*) FROM equipment")));
        }

        [Fact]
        public void SqliteChainAndDisconnect()
        {
            var db = new cDBManager("Sqlite", "Data Source=" + File("lanlador.db"));
            RunChain(db, "AUTOINCREMENT");
            Assert.Equal(new[] { "equipment_id", "name", "volts" }, db.GetColumnNames("equipment"));
            // Schema rows follow the declaration order of the columns, so row 2 is the third
            // column.
            Assert.Equal("volts", db.GetSchemaTable("equipment").Rows[2]["name"]);
            db.Disconnect();
            Assert.False(db.IsConnected);
        }

        [Fact]
        public void OdbcChainThroughSqliteDriver()
        {
            var db = new cDBManager("Odbc", "Driver=SQLite3;Database=" + File("odbc.db"));
            RunChain(db, "AUTOINCREMENT");
            // Binary data is bound as one value.
            db.NonQuery("CREATE TABLE images (data BLOB)");
            Assert.Equal(1, db.ParameterizedQuery("INSERT INTO images (data) VALUES (@data)", new[] { "data" }, new object[] { new byte[] { 1, 2, 3 } }));
            Assert.Equal(3, Convert.ToInt32(db.ScalarQuery("SELECT length(data) FROM images")));
            db.Disconnect();
        }

        [Fact]
        public void SqlCeChainThroughStandIn()
        {
            string conStr = "Data Source=" + File("lanlador.sdf");
            var db = new cDBManager("SqlCe", conStr);
            // Before the database file exists, Connect throws with this native error; the test
            // then creates the file with the engine and runs the chain on the same manager.
            var missing = Assert.Throws<SqlCeException>(() => db.Connect());
            Assert.Equal(25046, missing.NativeError);
            new SqlCeEngine(conStr).CreateDatabase();
            RunChain(db, "AUTOINCREMENT");
            Assert.Contains("equipment", db.GetTableNames());
            db.Disconnect();
        }
    }
}
