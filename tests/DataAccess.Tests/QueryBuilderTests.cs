/*
 * Builds INSERT, SELECT, aggregate, UPDATE and DELETE statements with cSQLiteQueryBuilder and runs
 * each one on a fresh SQLite file, so the database itself checks the generated SQL. A second test
 * compares rendered WHERE expressions as strings. The builder loads its symbol and aggregate
 * tables from the cfg files before any use, and it keeps its text between statements, so each new
 * statement starts with Clear.
 */
using System;
using System.IO;
using DBManager;
using Xunit;

namespace DataAccess.Tests
{
    /// <summary>The SQL the query builders make with the shipped cfg files, run against SQLite.</summary>
    public class QueryBuilderTests : IDisposable
    {
        private readonly string m_File = Path.Combine(Path.GetTempPath(), "qb-" + Guid.NewGuid().ToString("N") + ".db");
        private readonly cDBManager m_Db;
        private readonly cSQLiteQueryBuilder m_Builder = new cSQLiteQueryBuilder();

        public QueryBuilderTests()
        {
            // The cfg files are read from the folder the test assembly runs from.
            string folder = AppDomain.CurrentDomain.BaseDirectory;
            m_Builder.BuildSymbolTable(Path.Combine(folder, "sqlSymbols.cfg"));
            m_Builder.BuildAggregateTable(Path.Combine(folder, "sqlAggregateFunctions.cfg"));
            m_Db = new cDBManager("Sqlite", "Data Source=" + m_File);
            m_Db.NonQuery("CREATE TABLE equipment (equipment_id INTEGER PRIMARY KEY, name TEXT, volts INTEGER)");
        }

        public void Dispose()
        {
            m_Db.Disconnect();
            File.Delete(m_File);
        }

        /// <summary>
        /// Builds "column operator value" as an operator node whose left child is the equipment
        /// column and whose right child is a literal; the literal's ExpressionType decides whether
        /// it is quoted.
        /// </summary>
        private static cQueryExpression Compare(string op, string column, string value, ExpressionType type)
        {
            var qx = new cQueryExpression();
            var val = new cQueryExpressionNode();
            val.Symbol.Value = value;
            val.Symbol.Type = type;
            qx.Root = qx.BuildOperatorNode(cQueryBuilder.GetOperator(op), qx.BuildTableNode("equipment", column), val);
            return qx;
        }

        [Fact]
        public void InsertSelectWhereUpdateDeleteRunOnSqlite()
        {
            m_Builder.AddParameterizedInsert("equipment", new[] { "name", "volts" });
            m_Db.ParameterizedQuery(m_Builder.ToString(), new[] { "name", "volts" }, new object[] { "O'Neil panel", 480 });
            m_Builder.Clear();
            m_Builder.AddInsert("equipment", new[] { "name", "volts" }, new object[] { "MCC", 208 });
            m_Db.NonQuery(m_Builder.ToString());

            m_Builder.Clear();
            m_Builder.SelectAllColumns("equipment");
            // The LIKE literal holds an apostrophe, so the statement only runs if it is escaped;
            // with the volts clause joined by and, only the 480 volt row matches.
            m_Builder.AddWhere("and", Compare("like", "name", "O'Neil%", ExpressionType.STRING));
            m_Builder.AddWhere("and", Compare("equals", "volts", "480", ExpressionType.Number));
            Assert.Equal("O'Neil panel", m_Db.SingleRowQueryHT(m_Builder.ToString())["name"]);

            m_Builder.Clear();
            var all = new cQueryExpression();
            all.Root = new cQueryExpressionNode();
            all.Root.Symbol.Value = "*";
            all.Root.Symbol.Type = ExpressionType.Integer;
            m_Builder.AddAggregate("count", all);
            m_Builder.AddTable("equipment");
            // SQLite returns COUNT as a 64-bit integer, hence the long 2L.
            Assert.Equal(2L, m_Db.ScalarQuery(m_Builder.ToString()));

            m_Builder.Clear();
            m_Builder.AddParameterizedUpdate("equipment", new[] { "volts" });
            m_Builder.AddWhere("and", Compare("equals", "name", "MCC", ExpressionType.CONSTANT_STRING));
            Assert.Equal(1, m_Db.ParameterizedQuery(m_Builder.ToString(), new[] { "volts" }, new object[] { 600 }));

            m_Builder.Clear();
            m_Builder.AddDelete("equipment");
            // Only the MCC row was set to 600, so the delete removes one row and one remains.
            m_Builder.AddWhere("and", Compare("equals", "volts", "600", ExpressionType.INT64));
            Assert.Equal(1, m_Db.NonQuery(m_Builder.ToString()));
            Assert.Equal(1L, m_Db.ScalarQuery("SELECT COUNT(*) FROM equipment"));
        }

        [Fact]
        public void ExpressionTypeAliasesQuoteLikeTheirOriginals()
        {
            // A text value is quoted with its apostrophe doubled, while a numeric constant is left
            // bare.
            Assert.Equal("((equipment.name) = 'it''s')", Compare("equals", "name", "it's", ExpressionType.TEXT).ToString());
            Assert.Equal("((equipment.volts) = 5)", Compare("equals", "volts", "5", ExpressionType.CONSTANT_NUMERIC).ToString());
            Assert.Equal(1, (int)ExpressionType.String);
        }
    }
}
