/*
 * Stores and reads hazard-labelling data (products, suppliers, hazard classes, categories,
 * statements, signal words, symbols and competent authorities) in a SQL Server Compact file.
 * Setting DatabasePath opens the connection that all instance queries share. If that open fails
 * because the file does not exist, a new file is created and seeded from embedded SQL scripts.
 * Setting the path also empties the cached languages, symbols and authorities. Many reads filter
 * by m_CompetentAuthority.Id, so CompetentAuthority must be set to an authority from
 * GetCompetentAuthorities before they run. SaveLabel and SaveSupplier write inside a serializable
 * transaction, report failure as -1, and Dispose releases the connection.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlServerCe;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace oblavia.Ghs.Core
{
    /// <summary>
    /// Every instance query goes through m_Connection, which exists only after DatabasePath has
    /// been set, either through the path constructor or the property. Disposal follows the usual
    /// pattern: Dispose() releases the connection and suppresses the finalizer. The finalizer only
    /// marks the object as disposed.
    /// </summary>
    public class SqlCeGhsDatabase : IGhsDatabase, IDisposable
    {
        /// <summary>
        /// Starts empty, so the first assignment of any non-empty path counts as a change and
        /// builds the connection. Assigning the current path again does nothing: the connection is
        /// not reopened and the caches are not cleared.
        /// </summary>
        private string m_DatabasePath = string.Empty;
        /// <summary>
        /// Compared against SqlCeException.NativeError in OpenConnection. Only the file-not-found
        /// code can lead to a new database file being created. The other code selects a debug
        /// message.
        /// </summary>
        private const int SSCE_M_DATABASECORRUPTED = 25017;
        private const int SSCE_M_FILENOTFOUND = 25046;
        /// <summary>
        /// Shared by every instance query and command. It is replaced on each DatabasePath change,
        /// is null before the first path is set, and is set back to null by Dispose.
        /// </summary>
        private SqlCeConnection m_Connection;
        /// <summary>
        /// Filled on the first GetHazardSymbols call with the symbols linked to the authority
        /// current at that moment. Changing CompetentAuthority later does not reset it; only a
        /// DatabasePath change does.
        /// </summary>
        private GhsHazardSymbolCollection m_HazardSymbols;
        /// <summary>
        /// Lazy cache for GetLanguages. GetCompetentAuthorities fills m_CompetentAuthorities the
        /// same way, and both are set to null when the path changes so the next call reloads them
        /// from the new file.
        /// </summary>
        private GhsLanguageCollection m_Languages;
        private GhsCompetentAuthorityCollection m_CompetentAuthorities;
        /// <summary>
        /// The authority whose Id filters most hazard queries. It is null until assigned and is
        /// reset to null on a path change. Any query that reads m_CompetentAuthority.Id or
        /// CompetentAuthority.Id while it is null throws NullReferenceException.
        /// </summary>
        private GhsCompetentAuthority m_CompetentAuthority;
        /// <summary>
        /// Makes Dispose(bool) do its work only once, however many times Dispose or the finalizer
        /// call it.
        /// </summary>
        private bool m_Disposed = false;

        public string DatabasePath
        {
            get { return m_DatabasePath; }
            // A path change builds a new connection, opens it (creating the file when needed), and
            // then discards everything cached from the previous file. The cached objects belong to
            // the old database, and their ids may not match the new one.
            set
            {
                if (m_DatabasePath != value)
                {
                    m_DatabasePath = value;
                    // Builds a connection string of the form "Data Source=<path>", formatted with
                    // the invariant culture.
                    string connString = string.Format(CultureInfo.InvariantCulture, "Data Source={0}", m_DatabasePath);

                    // Dispose old connection, if any
                    if (m_Connection != null && m_Connection.State == System.Data.ConnectionState.Open)
                    {
                        m_Connection.Dispose();
                    }

                    // The old connection object is replaced here whether or not it was disposed
                    // above. OpenConnection may create and seed the file before opening it.
                    m_Connection = new SqlCeConnection(connString);
                    OpenConnection();

                    // Each collection is cleared before the field is nulled, so any caller still
                    // holding the old collection sees it emptied rather than keeping stale rows
                    // from the previous file.
                    if (m_Languages != null)
                    {
                        m_Languages.Clear();
                    }
                    m_Languages = null;
                    if (m_HazardSymbols != null)
                    {
                        m_HazardSymbols.Clear();
                    }
                    m_HazardSymbols = null;
                    if (m_CompetentAuthorities != null)
                    {
                        m_CompetentAuthorities.Clear();
                    }
                    m_CompetentAuthorities = null;
                    // After a path change the caller must choose the authority again, from the new
                    // file's GetCompetentAuthorities, before calling any authority-filtered read.
                    m_CompetentAuthority = null;
                }
            }
        }

        public GhsCompetentAuthority CompetentAuthority 
        {
            get { return m_CompetentAuthority; }
            // The check runs against the cached collection from GetCompetentAuthorities, loading
            // it on first use, so values taken from that collection are the ones expected to pass.
            // A value the collection does not contain throws ArgumentException and leaves the
            // current authority unchanged.
            set 
            {
                if (!GetCompetentAuthorities().Contains(value))
                {
                    throw new ArgumentException("The value used to set CompetentAuthority must be a Competent Authority defined in the database");
                }
                m_CompetentAuthority = value;
            }
        }

        /// <summary>
        /// Leaves m_Connection null; DatabasePath must be assigned before any query or save.
        /// </summary>
        public SqlCeGhsDatabase()
        { }

        /// <summary>
        /// Assigns through the property, so construction opens the file immediately and creates it
        /// if it does not exist.
        /// </summary>
        public SqlCeGhsDatabase(string dbPath)
        {
            DatabasePath = dbPath;
        }

        /// <summary>
        /// GDI metafile functions used by GetBytesFromEmfOrWmf. Both "get bits" functions are
        /// called twice: first with a zero size and a null buffer to learn the byte count, then
        /// with a buffer of that size to copy the data.
        /// </summary>
        [DllImport("gdi32")]
        private static extern uint GetEnhMetaFileBits(IntPtr hemf, uint cbBuffer, byte[] lpbBuffer);

        [DllImport("gdi32")]
        private static extern uint GetMetaFileBitsEx(IntPtr hemf, uint cbBuffer, byte[] lpbBuffer);

        [DllImport("gdi32")]
        private static extern IntPtr SetEnhMetaFileBits(uint cbBuffer, byte[] lpBuffer);

        [DllImport("gdi32")]
        private static extern bool DeleteEnhMetaFile(IntPtr hemf);

        /// <summary>
        /// Opens m_Connection. Only a SqlCeException from the first Open is handled here; any other
        /// exception leaves through the DatabasePath setter.
        /// </summary>
        private void OpenConnection()
        {
            try
            {
                m_Connection.Open();
            }
            catch (SqlCeException sqlEx)
            {
                // The file is created only when SQL Server Compact reports file-not-found and the
                // path really is absent on disk. The result of CreateGhsDatabase is not checked,
                // and an exception from the second Open is not caught here.
                if (sqlEx.NativeError == SSCE_M_FILENOTFOUND && !File.Exists(m_DatabasePath))
                {
                    // Create the database so it can be opened.
                    CreateGhsDatabase(m_DatabasePath);
                    m_Connection.Open();
                }
                else
                {
                    // Other native errors are only written through Debug.WriteLine, which appears
                    // only in debug builds. The connection stays closed, so later commands on it
                    // throw.
                    int leg = sqlEx.NativeError;
                    switch (leg)
                    {
                        case SSCE_M_FILENOTFOUND:
                            Debug.WriteLine("The specified .sdf file did not exist");
                            break;
                        case SSCE_M_DATABASECORRUPTED:
                            Debug.WriteLine("The specified .sdf file is corrupted");
                            break;
                        default:
                            Debug.WriteLine("There was an unknown error opening the database");
                            Debug.WriteLine("Native Error : " + sqlEx.NativeError.ToString()+ " Message: " + sqlEx.Message);
                            
                            break;
                    }
                }


            }
        }

        /// <summary>
        /// Runs a multi-statement script on the instance's shared connection through the static
        /// overload.
        /// </summary>
        private void ExecuteSQL(string sql)
        {
            ExecuteSQL(sql, m_Connection);
        }

        /// <summary>
        /// Splits a script into statements and runs them one at a time, with no transaction. Whole
        /// lines that start with "--" are dropped, and statements are separated by a ";" at the end
        /// of a line. Trace: "-- c", "CREATE A;", "INSERT B;" becomes "CREATE A" and "INSERT B;",
        /// so the last statement keeps its final semicolon. A "--" after leading spaces or after
        /// code on the same line is not removed.
        /// </summary>
        private static void ExecuteSQL(string sql, SqlCeConnection connection)
        {
            // remove comments
            List<string> list = new List<string>(sql.Split(new string[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries));
            // Walks backwards so RemoveAt does not shift the items that have not been checked yet.
            for (int i = list.Count - 1; i >= 0; i--)
            {
                if (list[i].StartsWith("--", StringComparison.OrdinalIgnoreCase))
                {
                    list.RemoveAt(i);
                }
            }
            // The remaining lines are joined back with Environment.NewLine so multi-line
            // statements keep their line breaks.
            string noCommentSql = String.Join(Environment.NewLine, list.ToArray());
            // Break into distinct statements
            string[] statements = noCommentSql.Split(new string[] { ";" + Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);

            // One command object is reused for every statement. If a statement throws, the
            // exception propagates, and the statements already run stay applied because no
            // transaction wraps them.
            SqlCeCommand cmd = new SqlCeCommand();
            cmd.Connection = connection;

            // Execute each of the statements
            foreach (string statement in statements)
            {
                // Pieces made only of whitespace, such as the gap after a final separator, are
                // skipped rather than sent as empty commands.
                if (Regex.IsMatch(statement, @"\S+"))
                {
                    cmd.CommandText = statement;
                    cmd.ExecuteNonQuery();
                }
            }

            cmd.Dispose();
        }

        /// <summary>
        /// Reads all rows of INFORMATION_SCHEMA.TABLES once, then uses DefaultView.RowFilter to
        /// require exactly one row for each of 42 expected table names, returning false at the
        /// first that is missing. Extra tables are ignored, and columns are not checked.
        /// </summary>
        public bool VerifySchema()
        {
            SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM INFORMATION_SCHEMA.TABLES", m_Connection);
            DataTable table = new DataTable();

            SqlCeDataAdapter adapter = new SqlCeDataAdapter(cmd);
            adapter.Fill(table);

            // RowFilter uses DataView expression syntax. Because a new DataTable has CaseSensitive
            // set to false, the name comparison ignores case.
            table.DefaultView.RowFilter = "TABLE_NAME = 'Language'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'String'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'StringT'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'HazardClass'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'HazardClassT'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'HazardStatement'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'HazardStatementT'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'SignalWord'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'SignalWordT'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'HazardSymbol'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'HazardCategory'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'HazardCategory_HazardSymbol'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'HazardCategoryT'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'PrecautionaryStatement'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'PrecautionaryStatementT'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Supplier'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'SpecificHazard'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'ProductT'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_HazardCategory'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_HazardCategory_T'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_SignalWord'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_HazardStatement'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_HazardStatement_T'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_HazardSymbol'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_PrecautionaryStatement'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Alias'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_Alias'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'TargetOrgan'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_TargetOrgan'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'OshaHazard'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'Product_OshaHazard'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority_HazardClass'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority_HazardCategory'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority_HazardStatement'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority_HazardStatementT'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority_PrecautionaryStatement'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority_PrecautionaryStatementT'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority_HazardSymbol'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority_SignalWord'";
            if (table.DefaultView.Count != 1)
                return false;

            table.DefaultView.RowFilter = "TABLE_NAME = 'CompetentAuthority_SignalWordT'";
            if (table.DefaultView.Count != 1)
                return false;

            adapter.Dispose();
            table.Dispose();
            cmd.Dispose();
            return true;
        }

        /// <summary>
        /// Static factory for a new seeded database file. It throws ArgumentException with a
        /// localized message if the path already exists. It returns false when a SqlCeException
        /// occurs during creation or seeding, and true otherwise. Exceptions of other types
        /// propagate to the caller.
        /// </summary>
        public static bool CreateGhsDatabase(string path)
        {
            if (File.Exists(path))
            {
                string msg = string.Format(CultureInfo.CurrentCulture, Localizable.GhsDatabaseAlreadyExists, path);
                throw new ArgumentException(msg);
            }

            // Both locals are declared outside the try block so that the catch can dispose the
            // connection.
            SqlCeEngine engine = null;
            SqlCeConnection con = null;
            try
            {

                // SqlCeEngine.CreateDatabase writes an empty database file at the path. From that
                // point the file exists, so a failure later in seeding leaves it on disk, and a
                // retry with the same path throws ArgumentException.
                engine = new SqlCeEngine(string.Format(CultureInfo.InvariantCulture, "Data Source={0}", path));
                engine.CreateDatabase();

                // LocalConnectionString connects to the file the engine just created.
                con = new SqlCeConnection(engine.LocalConnectionString);
                con.Open();

                // The tables must exist before any seeding step. The other steps run in this order
                // without a transaction, so reordering them changes which rows already exist when
                // each script runs.
                CreateTables(con);
                CreateDefaultCompetentAuthorities(con);
                CreateDefaultLanguages(con);
                CreateHazardSymbols(con);
                CreateHazardData(con);
                CreatePrecautionaryStatements(con);
                CreateEuRelationships(con);
                CreateOshaRelationships(con);

                con.Close();
                con.Dispose();
            }
            catch (SqlCeException)
            {
                if (con != null)
                {
                    con.Dispose();
                }
                return false;

            }

            engine.Dispose();
            return true;
        }

        /// <summary>
        /// Each of these wrappers passes one embedded SQL script to ExecuteSQL on the connection it
        /// is given, so the script must follow ExecuteSQL's rules: comment lines start with "--"
        /// and each statement ends with ";" at the end of a line.
        /// </summary>
        private static void CreateTables(SqlCeConnection connection)
        {
            ExecuteSQL(global::oblavia.Ghs.Core.Properties.Resources.CreateTables, connection);
        }

        private static void CreateDefaultLanguages(SqlCeConnection connection)
        {
            ExecuteSQL(global::oblavia.Ghs.Core.Properties.Resources.CreateDefaultLanguages, connection);
        }

        private static void CreateDefaultCompetentAuthorities(SqlCeConnection connection)
        {
            ExecuteSQL(global::oblavia.Ghs.Core.Properties.Resources.CreateDefaultCompetentAuthorities, connection);
        }

        private static void CreateHazardData(SqlCeConnection connection)
        {
            ExecuteSQL(global::oblavia.Ghs.Core.Properties.Resources.CreateHazardData, connection);
        }

        private static void CreatePrecautionaryStatements(SqlCeConnection connection)
        {
            ExecuteSQL(global::oblavia.Ghs.Core.Properties.Resources.CreatePrecautionStatements, connection);
        }

        /// <summary>
        /// Inserts eleven HazardSymbol rows through one reused parameterized command. Each row gets
        /// a name, a view image and a print image from embedded resources. The values added with
        /// the parameters are replaced before the first ExecuteNonQuery, and each execution inserts
        /// one row.
        /// </summary>
        private static void CreateHazardSymbols(SqlCeConnection connection) 
        {
            SqlCeCommand cmd = new SqlCeCommand("INSERT INTO HazardSymbol (HazardSymbolName, ViewImage, PrintImage) VALUES (@HazardSymbolName, @ViewImage, @PrintImage)", connection);
            cmd.Parameters.Add("@HazardSymbolName", typeof(string));
            cmd.Parameters.Add("@ViewImage", typeof(string));
            cmd.Parameters.Add("@PrintImage", typeof(string));

            cmd.Parameters["@HazardSymbolName"].Value = "Compressed";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Compressed;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pCompressed;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Corrosive";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Corrosive;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pCorrosive;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Environment";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Environment;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pEnvironment;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Exclamation";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Exclamation;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pExclamation;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Explosive";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Explosive;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pExplosive;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Explosive5";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Explosive5;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pExplosive5;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Explosive6";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Explosive6;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pExplosive6;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Flammable";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Flammable;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pFlammable;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Health";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Health;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pHealth;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Oxidizing";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Oxidizing;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pOxidizing;
            cmd.ExecuteNonQuery();

            cmd.Parameters["@HazardSymbolName"].Value = "Skull";
            cmd.Parameters["@ViewImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.Skull;
            cmd.Parameters["@PrintImage"].Value = global::oblavia.Ghs.Core.Properties.Resources.pSkull;
            cmd.ExecuteNonQuery();

            cmd.Dispose();
        }

        private static void CreateEuRelationships(SqlCeConnection connection)
        {
            ExecuteSQL(global::oblavia.Ghs.Core.Properties.Resources.CreateEuRelationships, connection);
        }

        private static void CreateOshaRelationships(SqlCeConnection connection)
        {
            ExecuteSQL(global::oblavia.Ghs.Core.Properties.Resources.CreateOshaRelationships, connection);
        }

        /// <summary>
        /// Writes a whole label in one serializable transaction. A ProductId of -1 inserts a new
        /// product, which sets label.ProductId; any other id updates the product and deletes its
        /// link rows. Fresh link rows are then inserted, either for an advanced label (signal word,
        /// hazard statements, symbols) or a basic one (hazard categories). On success it returns
        /// label.ProductId.
        /// </summary>
        public int SaveLabel(GhsLabel label)
        {
            using (SqlCeTransaction tx = m_Connection.BeginTransaction(IsolationLevel.Serializable))
            {
                // Captured before InsertLabel overwrites label.ProductId, so that a failed save
                // can put the original value back.
                int originalProductId = label.ProductId;
                try
                {
                    if (label.ProductId == -1)
                    {
                        InsertLabel(label, tx);
                    }
                    else
                    {
                        UpdateLabel(label, tx);
                    }
                    if (label.Advanced)
                    {
                        // A signal word row is written only for a non-null SignalWord whose Id is
                        // not -1; otherwise the product gets no signal word link.
                        if (label.SignalWord != null && label.SignalWord.Id != -1)
                        {
                            SqlCeCommand cmd1 = new SqlCeCommand("INSERT INTO Product_SignalWord (ProductId, SignalWordId) VALUES (@ProductId, @SignalWordId)", m_Connection, tx);
                            cmd1.Parameters.Add("@ProductId", label.ProductId);
                            cmd1.Parameters.Add("@SignalWordId", label.SignalWord.Id);
                            cmd1.ExecuteNonQuery();
                            cmd1.Dispose();
                        }
                        SqlCeCommand cmd2 = new SqlCeCommand("INSERT INTO Product_HazardStatement (ProductId, HazardStatementId) VALUES (@ProductId, @HazardStatementId)", m_Connection, tx);
                        cmd2.Parameters.Add("@ProductId", label.ProductId);
                        cmd2.Parameters.Add("@HazardStatementId", typeof(string));

                        // Finds the Product_HazardStatement row that cmd2 has just inserted, by
                        // ProductId and HazardStatementId, and attaches the translated statement
                        // data to it, so cmd2 must run before cmd2b in each iteration. With a
                        // duplicate statement id, the second cmd2b matches two link rows and
                        // inserts a translation row for each of them.
                        SqlCeCommand cmd2b = new SqlCeCommand("INSERT INTO Product_HazardStatement_T (Product_HazardStatementId, LanguageId, StatementData) " +
                                                             "SELECT Product_HazardStatementId, CAST(@LanguageId AS int), CAST(@StatementData AS nvarchar) " +
                                                             "FROM Product_HazardStatement WHERE ProductId = @ProductId AND HazardStatementId = @HazardStatementId;", m_Connection, tx);
                        cmd2b.Parameters.Add("@ProductId", label.ProductId);
                        // label.Language must not be null: its Id is used for every translation
                        // row in both branches.
                        cmd2b.Parameters.Add("@LanguageId", label.Language.Id);
                        cmd2b.Parameters.Add("@HazardStatementId", typeof(int));
                        cmd2b.Parameters.Add("@StatementData", typeof(string));

                        SqlCeCommand cmd3 = new SqlCeCommand("INSERT INTO Product_HazardSymbol (ProductId, HazardSymbolId) VALUES (@ProductId, @HazardSymbolId)", m_Connection, tx);
                        cmd3.Parameters.Add("@ProductId", label.ProductId);
                        cmd3.Parameters.Add("@HazardSymbolId", typeof(int));
                        // In the advanced branch, null HazardStatements or HazardSymbols
                        // collections simply write no rows.
                        if (label.HazardStatements != null)
                        {
                            foreach (GhsHazardStatement hState in label.HazardStatements)
                            {
                                cmd2.Parameters["@HazardStatementId"].Value = hState.Id;
                                cmd2b.Parameters["@HazardStatementId"].Value = hState.Id;
                                // A null StatementData is stored as an empty string rather than as
                                // NULL.
                                cmd2b.Parameters["@StatementData"].Value = hState.StatementData == null ? string.Empty : hState.StatementData;
                                cmd2.ExecuteNonQuery();
                                cmd2b.ExecuteNonQuery();
                            }
                        }
                        if (label.HazardSymbols != null)
                        {
                            foreach (GhsHazardSymbol hSymbol in label.HazardSymbols)
                            {
                                cmd3.Parameters["@HazardSymbolId"].Value = hSymbol.Id;
                                cmd3.ExecuteNonQuery();
                            }
                        }

                        cmd2.Dispose();
                        cmd2b.Dispose();
                        cmd3.Dispose();
                    }
                    else
                    {
                        // The basic branch inserts, for each hazard category, a link row from the
                        // embedded InsertProduct_HazardCategory script and then a translation row
                        // from InsertProduct_HazardCategory_T, which receives the same ProductId
                        // and HazardCategoryId. label.HazardCategories is enumerated without a
                        // null check, so it must be non-null.
                        SqlCeCommand cmd1 = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.InsertProduct_HazardCategory, m_Connection, tx);
                        cmd1.Parameters.Add("@ProductId", label.ProductId);
                        cmd1.Parameters.Add("@HazardCategoryId", typeof(int));

                        SqlCeCommand cmd1b = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.InsertProduct_HazardCategory_T, m_Connection, tx);
                        cmd1b.Parameters.Add("@ProductId", label.ProductId);
                        cmd1b.Parameters.Add("@LanguageId", label.Language.Id);
                        cmd1b.Parameters.Add("@HazardCategoryId", typeof(int));
                        cmd1b.Parameters.Add("@StatementData", typeof(string));

                        foreach (GhsHazardCategory hCat in label.HazardCategories)
                        {
                            cmd1.Parameters["@HazardCategoryId"].Value = hCat.Id;
                            cmd1b.Parameters["@HazardCategoryId"].Value = hCat.Id;
                            // The statement data comes from the category's own HazardStatement. It
                            // falls back to an empty string when either the statement or its data
                            // is null.
                            if (hCat.HazardStatement != null && hCat.HazardStatement.StatementData != null)
                            {
                                cmd1b.Parameters["@StatementData"].Value = hCat.HazardStatement.StatementData;
                            }
                            else
                            {
                                cmd1b.Parameters["@StatementData"].Value = String.Empty;
                            }
                            cmd1.ExecuteNonQuery();
                            cmd1b.ExecuteNonQuery();
                        }

                        cmd1.Dispose();
                        cmd1b.Dispose();
                    }

                    // The commit is reached only after the product row and all link and
                    // translation rows were written, so either all of them persist or, on a
                    // SqlCeException, none do.
                    tx.Commit();
                }

                catch (SqlCeException sqlEx)
                {
                    // Only SqlCeException is caught. It is written to the console, the transaction
                    // is rolled back and the method returns -1, the failed save. Any other
                    // exception leaves through the using block, which disposes the uncommitted
                    // transaction.
                    Console.WriteLine(sqlEx.Message);
                    Console.WriteLine(sqlEx.StackTrace);

                    tx.Rollback();
                    // Restoring the id matters for new labels: it returns to -1, so a retry
                    // inserts the product again instead of updating a product row that the
                    // rollback removed.
                    label.ProductId = originalProductId;
                    return -1;
                }
            }
            return label.ProductId;
        }

        //INSERT stuff
        private int InsertLabel(GhsLabel label, SqlCeTransaction tx)
        {
            // Inserts the Product row, reads its identity with SELECT @@IDENTITY on the same
            // connection and transaction, and stores it in label.ProductId. It then inserts the
            // ProductT row for label.Language with that id. The identity read must come right
            // after the product insert, because @@IDENTITY reports the last identity value
            // generated on the connection.
            SqlCeCommand productCommand = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.InsertProduct, m_Connection, tx);
            // label.Supplier must not be null. @PrecautionSymbols is always stored as an empty
            // string. Null UN, CAS and EC numbers are sent as DBNull; the other text values are
            // passed as they are.
            productCommand.Parameters.Add("@SupplierId", label.Supplier.Id);
            productCommand.Parameters.Add("@Advanced", label.Advanced);
            productCommand.Parameters.Add("@ProductName", label.ProductName);
            productCommand.Parameters.Add("@PrecautionSymbols", String.Empty);
            productCommand.Parameters.Add("@UNNumber", label.UNNumber != null ? (object)label.UNNumber : DBNull.Value);
            productCommand.Parameters.Add("@CASNumber", label.CASNumber != null ? (object)label.CASNumber : DBNull.Value);
            productCommand.Parameters.Add("@ECNumber", label.ECNumber != null ? (object)label.ECNumber : DBNull.Value);

            SqlCeCommand identityCommand = new SqlCeCommand("SELECT @@IDENTITY", m_Connection, tx);

            SqlCeCommand productTCommand = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.InsertProductT, m_Connection, tx);
            productTCommand.Parameters.Add("@LanguageId", label.Language.Id);
            productTCommand.Parameters.Add("@PrecautionStatement", label.PrecautionaryMeasures);
            productTCommand.Parameters.Add("@SupplementalInformation", label.SupplementalInformation);
            productTCommand.Parameters.Add("@FirstAidText", label.FirstAidMeasures);
            productTCommand.Parameters.Add("@FireFightText", label.FireFightingMeasures);

            productCommand.ExecuteNonQuery();
            label.ProductId = Convert.ToInt32(identityCommand.ExecuteScalar(), CultureInfo.InvariantCulture);

            // Added only now because the product id exists only after the product insert and the
            // identity read.
            productTCommand.Parameters.Add("@ProductId", label.ProductId);
            productTCommand.ExecuteNonQuery();

            productTCommand.Dispose();
            identityCommand.Dispose();
            productCommand.Dispose();

            return label.ProductId;
        }

        //update stuff in each table
        private int UpdateLabel(GhsLabel label, SqlCeTransaction tx)
        {
            // Updates the Product row, stamping ModifyDate with local DateTime.Now, and the
            // ProductT row for label.Language. It then deletes all of the product's signal word,
            // symbol, hazard statement and hazard category links so SaveLabel can insert them
            // again. Links of both label kinds are deleted, so switching between advanced and
            // basic leaves no old links of the other kind in these four tables.
            SqlCeCommand cmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.UpdateProduct, m_Connection, tx);
            cmd.Parameters.Add("@SupplierId", label.Supplier.Id);
            cmd.Parameters.Add("@Advanced", label.Advanced);
            cmd.Parameters.Add("@ProductName", label.ProductName);
            cmd.Parameters.Add("@PrecautionSymbols", String.Empty);
            cmd.Parameters.Add("@ProductId", label.ProductId);
            cmd.Parameters.Add("@UNNumber", label.UNNumber != null ? (object)label.UNNumber : DBNull.Value);
            cmd.Parameters.Add("@CASNumber", label.CASNumber != null ? (object)label.CASNumber : DBNull.Value);
            cmd.Parameters.Add("@ECNumber", label.ECNumber != null ? (object)label.ECNumber : DBNull.Value);
            cmd.Parameters.Add("@ModifyDate", DateTime.Now);

            SqlCeCommand cmdT = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.UpdateProductT, m_Connection, tx);
            cmdT.Parameters.Add("@PrecautionStatement", label.PrecautionaryMeasures);
            cmdT.Parameters.Add("@SupplementalInformation", label.SupplementalInformation);
            cmdT.Parameters.Add("@FirstAidText", label.FirstAidMeasures);
            cmdT.Parameters.Add("@FireFightText", label.FireFightingMeasures);
            cmdT.Parameters.Add("@ProductId", label.ProductId);
            cmdT.Parameters.Add("@LanguageId", label.Language.Id);

            SqlCeCommand cmdSW = new SqlCeCommand(@"DELETE FROM Product_SignalWord WHERE ProductId = @ProductId", m_Connection, tx);
            cmdSW.Parameters.Add("@ProductId", label.ProductId);

            SqlCeCommand cmdHS = new SqlCeCommand(@"DELETE FROM Product_HazardSymbol WHERE ProductId = @ProductId", m_Connection, tx);
            cmdHS.Parameters.Add("@ProductId", label.ProductId);

            SqlCeCommand cmdHSt = new SqlCeCommand(@"DELETE FROM Product_HazardStatement WHERE ProductId = @ProductId", m_Connection, tx);
            cmdHSt.Parameters.Add("@ProductId", label.ProductId);

            SqlCeCommand cmdHCat = new SqlCeCommand(@"DELETE FROM Product_HazardCategory WHERE ProductId = @ProductId", m_Connection, tx);
            cmdHCat.Parameters.Add("@ProductId", label.ProductId);


            cmd.ExecuteNonQuery();

            // When the product has no ProductT row in this language yet, the update affects 0 rows
            // and one is inserted instead. This creates each language's text the first time a
            // label is saved in that language.
            if (cmdT.ExecuteNonQuery() == 0)
            {
                SqlCeCommand cmdIns = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.InsertProductT, m_Connection, tx);
                cmdIns.Parameters.Add("@ProductId", label.ProductId);
                cmdIns.Parameters.Add("@LanguageId", label.Language.Id);
                cmdIns.Parameters.Add("@PrecautionStatement", label.PrecautionaryMeasures);
                cmdIns.Parameters.Add("@SupplementalInformation", label.SupplementalInformation);
                cmdIns.Parameters.Add("@FirstAidText", label.FirstAidMeasures);
                cmdIns.Parameters.Add("@FireFightText", label.FireFightingMeasures);
                cmdIns.ExecuteNonQuery();
                cmdIns.Dispose();
            }

            // The deletes run after the updates and inside the same transaction, so a rollback in
            // SaveLabel restores the old links together with the old product text.
            cmdSW.ExecuteNonQuery();
            cmdHS.ExecuteNonQuery();
            cmdHSt.ExecuteNonQuery();
            cmdHCat.ExecuteNonQuery();

            cmd.Dispose();
            cmdT.Dispose();
            cmdSW.Dispose();
            cmdHS.Dispose();
            cmdHSt.Dispose();
            cmdHCat.Dispose();

            return label.ProductId;
        }

        //insert stuff
        public int SaveSupplier(GhsSupplier supplier)
        {
            // Inserts when Id is -1, otherwise updates. Returns the supplier's id, or -1 when the
            // update matched no row, as for an id no longer in the table. After a SqlCeException
            // the transaction is rolled back, the Id restored and -1 returned.
            int originalSupplierId = supplier.Id;
            using (SqlCeTransaction tx = m_Connection.BeginTransaction(IsolationLevel.Serializable))
            {
                try
                {
                    // Insert path. If ExecuteNonQuery does not report exactly one row, supplier.Id
                    // stays -1, the transaction still commits, and -1 is returned.
                    if (supplier.Id == -1)
                    {

                        SqlCeCommand cmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.InsertSupplier, m_Connection, tx);
                        cmd.Parameters.Add("@SupplierName", supplier.Name);
                        cmd.Parameters.Add("@Address1", supplier.Address1);
                        cmd.Parameters.Add("@Address2", supplier.Address2);
                        cmd.Parameters.Add("@City", supplier.City);
                        cmd.Parameters.Add("@State", supplier.State);
                        cmd.Parameters.Add("@PostalCode", supplier.PostalCode);
                        cmd.Parameters.Add("@Country", supplier.Country);
                        cmd.Parameters.Add("@Telephone", supplier.Telephone);
                        cmd.Parameters.Add("@Fax", supplier.Fax);
                        cmd.Parameters.Add("@EmergencyPhone", supplier.EmergencyPhone);

                        // @@IDENTITY is read on the same connection and transaction directly after
                        // the insert, so it yields the new SupplierId.
                        SqlCeCommand idCommand = new SqlCeCommand("SELECT @@IDENTITY", m_Connection, tx);

                        if (cmd.ExecuteNonQuery() == 1)
                        {
                            supplier.Id = Convert.ToInt32(idCommand.ExecuteScalar(), CultureInfo.InvariantCulture);
                        }

                        cmd.Dispose();
                        idCommand.Dispose();
                    }
                    else
                    {
                        // Update path. Every column is overwritten, matched by @SupplierId.
                        SqlCeCommand cmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.UpdateSupplier, m_Connection, tx);
                        cmd.Parameters.Add("@SupplierName", supplier.Name);
                        cmd.Parameters.Add("@Address1", supplier.Address1);
                        cmd.Parameters.Add("@Address2", supplier.Address2);
                        cmd.Parameters.Add("@City", supplier.City);
                        cmd.Parameters.Add("@State", supplier.State);
                        cmd.Parameters.Add("@PostalCode", supplier.PostalCode);
                        cmd.Parameters.Add("@Country", supplier.Country);
                        cmd.Parameters.Add("@Telephone", supplier.Telephone);
                        cmd.Parameters.Add("@Fax", supplier.Fax);
                        cmd.Parameters.Add("@EmergencyPhone", supplier.EmergencyPhone);
                        cmd.Parameters.Add("@SupplierId", supplier.Id);

                        int retVal = cmd.ExecuteNonQuery();

                        if (retVal != 1)
                        {
                            // The rollback happens before returning, so nothing from this call
                            // persists; supplier.Id is left at its original value.
                            tx.Rollback();
                            return -1;
                        }

                        cmd.Dispose();
                    }

                    tx.Commit();
                }
                catch (SqlCeException sqlEx)
                {
                    Console.WriteLine(sqlEx.Message);
                    Console.WriteLine(sqlEx.StackTrace);

                    tx.Rollback();
                    supplier.Id = originalSupplierId;
                    return -1;
                }
                return supplier.Id;
            }
        }

        /// <summary>
        /// Returns a new DataTable named "Products" with five columns for every product, read
        /// through a data adapter. No authority or language filter applies.
        /// </summary>
        public DataTable GetProducts()
        {
            DataTable ret = new DataTable("Products");
            SqlCeCommand cmd = new SqlCeCommand("SELECT ProductId, ProductName, UNNumber, CASNumber, ECNumber FROM Product", m_Connection);
            SqlCeDataAdapter da = new SqlCeDataAdapter(cmd);

            da.Fill(ret);
            cmd.Dispose();
            da.Dispose();

            return ret;
        }

        /// <summary>
        /// The inner join drops every string that has no StringT row in the given language, so a
        /// partly translated language yields fewer rows. The table has StringName and Text columns.
        /// </summary>
        public DataTable GetStrings(GhsLanguage language)
        {

            DataTable ret = new DataTable("StringsT");
            SqlCeCommand cmd = new SqlCeCommand("SELECT StringName, Text FROM String JOIN StringT ON StringT.StringId = String.StringId AND StringT.LanguageId = @LanguageId", m_Connection);
            cmd.Parameters.Add("@LanguageId", language.Id);
            SqlCeDataAdapter da = new SqlCeDataAdapter(cmd);

            da.Fill(ret);
            da.Dispose();
            cmd.Dispose();

            return ret;
        }

        /// <summary>
        /// Returns one translated precautionary statement, preferring the translation row linked to
        /// the current authority. The first half of the UNION yields linked rows, and the second
        /// half yields translation rows with no link to this authority, whose CompetentAuthorityId
        /// is NULL. Under ORDER BY ... DESC, NULLs sort after non-null ids. Example: an English row
        /// A linked to authority 2 and an unlinked row B; with authority 2, A comes first. It
        /// returns null when no translation exists in the language.
        /// </summary>
        public GhsPrecautionaryStatement GetPrecautionaryStatement(int precautionaryStatementId, GhsLanguage language)
        {
            GhsPrecautionaryStatement state = null;

            SqlCeCommand cmd = new SqlCeCommand();
            cmd.CommandText = @"SELECT TOP(1) * FROM 
                                    (
                                    SELECT * FROM PrecautionaryStatement AS PS 
                                    JOIN PrecautionaryStatementT AS PST ON PST.PrecautionaryStatementId = PS.PrecautionaryStatementId AND PST.LanguageId = @LanguageId
                                    JOIN CompetentAuthority_PrecautionaryStatementT AS CA_PST ON CA_PST.PrecautionaryStatementTid = PST.PrecautionaryStatementTId AND CA_PST.CompetentAuthorityId = @CompetentAuthorityId
                                    WHERE PS.PrecautionaryStatementId = @PrecautionaryStatementId
                                    UNION ALL
                                    SELECT * FROM PrecautionaryStatement AS PS 
                                    JOIN PrecautionaryStatementT AS PST ON PST.PrecautionaryStatementId = PS.PrecautionaryStatementId AND PST.LanguageId = @LanguageId
                                    LEFT JOIN CompetentAuthority_PrecautionaryStatementT AS CA_PST ON CA_PST.PrecautionaryStatementTid = PST.PrecautionaryStatementTId AND CA_PST.CompetentAuthorityId = @CompetentAuthorityId
                                    WHERE PS.PrecautionaryStatementId = @PrecautionaryStatementId AND CA_PST.CompetentAuthorityId IS NULL
                                    ) AS Q  ORDER BY CompetentAuthorityId DESC ";
            cmd.Connection = m_Connection;
            cmd.Parameters.Add("@LanguageId", language.Id);
            cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
            cmd.Parameters.Add("@PrecautionaryStatementId", precautionaryStatementId);
            
            SqlCeDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                state = new GhsPrecautionaryStatement();
                state.Id = (int)reader["PrecautionaryStatementId"];
                state.Code = reader["PrecautionaryStatementCode"].ToString();
                state.Statement = reader["PrecautionaryStatement"].ToString();

                // Loads every authority linked to the statement, not only the current one.
                AddCompetentAuthorities(state);
            }
            reader.Dispose();
            cmd.Dispose();

            return state;
        }

        /// <summary>
        /// Unlike the single-item fallback above, these inner joins require both the statement and
        /// its translation to be linked to the current authority. A statement whose translation has
        /// no authority link is left out of the list.
        /// </summary>
        public GhsPrecautionaryStatementCollection GetPrecautionaryStatements(GhsLanguage language)
        {
            GhsPrecautionaryStatementCollection pStatements = new GhsPrecautionaryStatementCollection();

            SqlCeCommand cmd = new SqlCeCommand();
            cmd.CommandText = @"SELECT * FROM PrecautionaryStatement AS PS 
                                JOIN CompetentAuthority_PrecautionaryStatement AS CA_PS ON CA_PS.PrecautionaryStatementId = PS.PrecautionaryStatementId AND CA_PS.CompetentAuthorityId = @CompetentAuthorityId
                                JOIN PrecautionaryStatementT AS PST ON PST.PrecautionaryStatementId = PS.PrecautionaryStatementId AND PST.LanguageId = @LanguageId
                                JOIN CompetentAuthority_PrecautionaryStatementT AS CA_PST ON CA_PST.PrecautionaryStatementTId = PST.PrecautionaryStatementTId AND CA_PST.CompetentAuthorityId = @CompetentAuthorityId";
            cmd.Connection = m_Connection;
            cmd.Parameters.Add("@LanguageId", language.Id);
            cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);

            SqlCeDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                GhsPrecautionaryStatement state = new GhsPrecautionaryStatement();
                state.Id = (int)reader["PrecautionaryStatementId"];
                state.Code = reader["PrecautionaryStatementCode"].ToString();
                state.Statement = reader["PrecautionaryStatement"].ToString();

                AddCompetentAuthorities(state);
                pStatements.Add(state);
            }
            reader.Dispose();
            cmd.Dispose();

            return pStatements;
        }

        /// <summary>
        /// A null id returns null without querying. Otherwise the query uses the same preference as
        /// GetPrecautionaryStatement: an authority-linked translation comes before an unlinked one.
        /// The result is null when the statement has no translation in the language.
        /// </summary>
        public GhsHazardStatement GetHazardStatement(long? hazardStatementId, GhsLanguage language)
        {
            GhsHazardStatement state = null;

            if (hazardStatementId.HasValue)
            {
                SqlCeCommand cmd = new SqlCeCommand();
                //run the query 2x, one time where there is a ca relationship, the second time ignoring the CA, unsetting it if there is a relationship, and selecting it if there is not one
                cmd.CommandText = @"SELECT TOP(1) * FROM
                                        (
                                        SELECT * FROM HazardStatement AS HS 
                                        JOIN HazardStatementT AS HST ON HST.HazardStatementId = HS.HazardStatementId AND HST.LanguageId = @LanguageId
                                        JOIN CompetentAuthority_HazardStatementT AS CA_HST ON CA_HST.HazardStatementTid = HST.HazardStatementTId AND CA_HST.CompetentAuthorityId = @CompetentAuthorityId
                                        WHERE HS.HazardStatementId = @HazardStatementId
                                        UNION ALL
                                        SELECT * FROM HazardStatement AS HS 
                                        JOIN HazardStatementT AS HST ON HST.HazardStatementId = HS.HazardStatementId AND HST.LanguageId = @LanguageId
                                        LEFT JOIN CompetentAuthority_HazardStatementT AS CA_HST ON CA_HST.HazardStatementTid = HST.HazardStatementTId AND CA_HST.CompetentAuthorityId = @CompetentAuthorityId
                                        WHERE HS.HazardStatementId = @HazardStatementId AND CA_HST.CompetentAuthorityId IS NULL
                                        ) AS Q  ORDER BY CompetentAuthorityId DESC ";

                cmd.Connection = m_Connection;
                cmd.Parameters.Add("@LanguageId", language.Id);
                cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
                cmd.Parameters.Add("@HazardStatementId", hazardStatementId);

                SqlCeDataReader reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    // Language is set to the requested language, and statement data is not loaded
                    // here; GetAdvancedLabelData fills StatementData where it needs it.
                    state = new GhsHazardStatement();
                    state.Id = (int)reader["HazardStatementId"];
                    state.Language = language;
                    state.Code = reader["HazardStatementCode"].ToString();
                    state.Statement = reader["HazardStatement"].ToString();

                    AddCompetentAuthorities(state);
                }
                reader.Dispose();
                cmd.Dispose();
            }

            return state;
        }

        /// <summary>
        /// Runs the embedded query for the current authority and language. Each row then costs one
        /// extra query in AddCompetentAuthorities.
        /// </summary>
        public GhsHazardStatementCollection GetHazardStatements(GhsLanguage language)
        {
            GhsHazardStatementCollection hazardStatements = new GhsHazardStatementCollection();

            SqlCeCommand getHazardStatements = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectHazardStatementsByCompetentAuthorityAndLanguage, m_Connection);
            getHazardStatements.Parameters.Add("@LanguageId", language.Id);
            getHazardStatements.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);

            SqlCeDataReader reader = getHazardStatements.ExecuteReader();
            while (reader.Read())
            {
                GhsHazardStatement state = new GhsHazardStatement();
                state.Id = (int)reader["HazardStatementId"];
                state.Language = language;
                state.Code = reader["HazardStatementCode"].ToString();
                state.Statement = reader["HazardStatement"].ToString();

                AddCompetentAuthorities(state);
                hazardStatements.Add(state);
            }
            reader.Dispose();
            getHazardStatements.Dispose();

            return hazardStatements;
        }

        /// <summary>
        /// Always returns a GhsLabel. When the embedded query yields no row, the label keeps its
        /// default values. Columns that hold NULL come back as empty strings through ToString. For
        /// example, a product saved with no UN number reads back with UNNumber as "", and a later
        /// save then stores "" rather than DBNull.
        /// </summary>
        public GhsLabel GetGhsLabel(int productId, GhsLanguage language)
        {
            GhsLabel label = new GhsLabel();
            SqlCeCommand cmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectProductProductT, m_Connection);
            cmd.Parameters.Add("@ProductId", productId);
            cmd.Parameters.Add("@LanguageId", language.Id);

            SqlCeDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                // SetAdvanced receives this database, and label.Advanced then chooses which link
                // data is loaded.
                label.SetAdvanced((bool)reader["Advanced"], this);
                label.ProductId = (int)reader["ProductId"];
                label.ProductName = reader["ProductName"].ToString();
                label.UNNumber = reader["UNNumber"].ToString();
                label.CASNumber = reader["CASNumber"].ToString();
                label.ECNumber = reader["ECNumber"].ToString();
                label.Supplier = new GhsSupplier();
                label.Supplier.Id = (int)reader["SupplierId"];
                label.Supplier.Name = reader["SupplierName"].ToString();
                label.Supplier.Address1 = reader["Address1"].ToString();
                label.Supplier.Address2 = reader["Address2"].ToString();
                label.Supplier.City = reader["City"].ToString();
                label.Supplier.State = reader["State"].ToString();
                label.Supplier.PostalCode = reader["PostalCode"].ToString();
                label.Supplier.Country = reader["Country"].ToString();
                label.Supplier.Telephone = reader["Telephone"].ToString();
                label.Supplier.Fax = reader["Fax"].ToString();
                label.Supplier.EmergencyPhone = reader["EmergencyPhone"].ToString();
                label.PrecautionaryMeasures = reader["PrecautionStatement"].ToString();
                label.SupplementalInformation = reader["SupplementalInformation"].ToString();
                label.FirstAidMeasures = reader["FirstAidText"].ToString();
                label.FireFightingMeasures = reader["FireFightText"].ToString();
                label.Language = language;

                if (label.Advanced)
                {
                    // The helpers add to the label's collections while this reader is still open,
                    // using further readers on the same connection.
                    GetAdvancedLabelData(ref label);
                }
                else
                {
                    GetBasicLabelData(ref label);
                }
            }
            reader.Dispose();
            cmd.Dispose();
            return label;
        }

        /// <summary>
        /// Two-stage lookup for basic labels. Categories from the first embedded query are added;
        /// the second, authority-and-language query runs only when the first added none, so results
        /// from the two are never mixed. Each id is fully loaded through GetHazardCategory.
        /// Categories are appended to label.HazardCategories, which must be non-null and is not
        /// cleared first.
        /// </summary>
        private void GetBasicLabelData(ref GhsLabel label)
        {
            using (SqlCeCommand invalidProductHazardCategoryCmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectInvalidProduct_HazardCategory, m_Connection))
            {
                invalidProductHazardCategoryCmd.Parameters.Add("@CompetentAuthorityId", CompetentAuthority.Id);
                invalidProductHazardCategoryCmd.Parameters.Add("@ProductId", label.ProductId);
                using (SqlCeDataReader hClassReader = invalidProductHazardCategoryCmd.ExecuteReader())
                {
                    while (hClassReader.Read())
                    {
                        GhsHazardCategory hCat = GetHazardCategory((int)hClassReader["HazardCategoryId"], label.Language);
                        label.HazardCategories.Add(hCat);
                    }
                }
            }

            //If nothing is returned from the Invalid CAs we then try the CA specific query, to get CA Specific Hazards
            if (label.HazardCategories.Count == 0)
            {
                using (SqlCeCommand validProductHazardCategoryCmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectProduct_HazardCategory, m_Connection))
                {
                    validProductHazardCategoryCmd.Parameters.Add("@CompetentAuthorityId", CompetentAuthority.Id);
                    validProductHazardCategoryCmd.Parameters.Add("@ProductId", label.ProductId);
                    validProductHazardCategoryCmd.Parameters.Add("@LanguageId", label.Language.Id);

                    using (SqlCeDataReader hClassReader = validProductHazardCategoryCmd.ExecuteReader())
                    {
                        while (hClassReader.Read())
                        {
                            GhsHazardCategory hCat = GetHazardCategory((int)hClassReader["HazardCategoryId"], label.Language);
                            label.HazardCategories.Add(hCat);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// First stage for advanced labels: three embedded queries, each filtered by product and
        /// the current authority, fill SignalWord, HazardStatements and HazardSymbols. When more
        /// than one signal word row comes back, the last one wins. A hazard statement with no
        /// translation in the label's language is added as null.
        /// </summary>
        private void GetAdvancedLabelData(ref GhsLabel label)
        {
            using (SqlCeCommand invalidProductSignalWordCmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectInvalidProduct_SignalWord, m_Connection))
            {
                invalidProductSignalWordCmd.Parameters.Add("@CompetentAuthorityId", this.CompetentAuthority.Id);
                invalidProductSignalWordCmd.Parameters.Add("@ProductId", label.ProductId);
                using (SqlCeDataReader swReader = invalidProductSignalWordCmd.ExecuteReader())
                {
                    while (swReader.Read())
                    {
                        label.SignalWord = GetSignalWord((int)swReader["SignalWordId"], label.Language);
                    }
                }
            }

            using (SqlCeCommand invalidProductHazardStatementCmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectInvalidProduct_HazardStatements, m_Connection))
            {
                invalidProductHazardStatementCmd.Parameters.Add("@CompetentAuthorityId", this.CompetentAuthority.Id);
                invalidProductHazardStatementCmd.Parameters.Add("@ProductId", label.ProductId);
                using (SqlCeDataReader hsReader = invalidProductHazardStatementCmd.ExecuteReader())
                {
                    while (hsReader.Read())
                    {
                        GhsHazardStatement hs = GetHazardStatement((int)hsReader["HazardStatementId"], label.Language);
                        label.HazardStatements.Add(hs);
                    }
                }
            }

            using (SqlCeCommand invalidProductHSymbolCmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectInvalidProduct_HazardSymbol, m_Connection))
            {
                invalidProductHSymbolCmd.Parameters.Add("@CompetentAuthorityId", this.CompetentAuthority.Id);
                invalidProductHSymbolCmd.Parameters.Add("@ProductId", label.ProductId);
                using (SqlCeDataReader hsReader = invalidProductHSymbolCmd.ExecuteReader())
                {
                    while (hsReader.Read())
                    {
                        GhsHazardSymbol hs = GetHazardSymbol((int)hsReader["HazardSymbolId"]);
                        label.HazardSymbols.Add(hs);
                    }
                }
            }

            // If not invalid Signal Word, HazardStatement or HazardIcon is found then run the CA specific query
            if (label.SignalWord != null && label.HazardStatements.Count == 0 && label.HazardSymbols.Count == 0)
            {
                using (SqlCeCommand validProductSignalWordCmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectProduct_SignalWord, m_Connection))
                {
                    validProductSignalWordCmd.Parameters.Add("@ProductId", label.ProductId);
                    validProductSignalWordCmd.Parameters.Add("@LanguageId", label.Language.Id);

                    using (SqlCeDataReader swReader = validProductSignalWordCmd.ExecuteReader())
                    {
                        while (swReader.Read())
                        {
                            label.SignalWord = GetSignalWord((int)swReader["SignalWordId"], label.Language);
                        }
                    }
                }

                using (SqlCeCommand validProductHazardStatementCmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectValidProduct_HazardStatements, m_Connection))
                {
                    validProductHazardStatementCmd.Parameters.Add("@ProductId", label.ProductId);
                    validProductHazardStatementCmd.Parameters.Add("@LanguageId", label.Language.Id);
                    validProductHazardStatementCmd.Parameters.Add("@CompetentAuthorityId", this.CompetentAuthority.Id);

                    using (SqlCeDataReader hsReader = validProductHazardStatementCmd.ExecuteReader())
                    {
                        while (hsReader.Read())
                        {
                            GhsHazardStatement hs = GetHazardStatement((int)hsReader["HazardStatementId"], label.Language);
                            // Only statements from the second stage get their product-specific
                            // StatementData; a NULL value becomes an empty string.
                            hs.StatementData = hsReader["StatementData"] is System.DBNull ? string.Empty : hsReader["StatementData"].ToString();
                            label.HazardStatements.Add(hs);
                        }
                    }
                }

                // This symbol query filters by product only, not by authority.
                using (SqlCeCommand validProductHazardSymbolCmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectProduct_HazardSymbol, m_Connection))
                {
                    validProductHazardSymbolCmd.Parameters.Add("@ProductId", label.ProductId);

                    using (SqlCeDataReader hsReader = validProductHazardSymbolCmd.ExecuteReader())
                    {
                        while (hsReader.Read())
                        {
                            GhsHazardSymbol hs = GetHazardSymbol((int)hsReader["HazardSymbolId"]);
                            label.HazardSymbols.Add(hs);

                        }
                    }
                }

                // Precautionary text is composed only when the label has no stored text. Each
                // statement is appended with a trailing space, so statements "A" and "B" give "A B
                // ". Statements that GetPrecautionaryStatement cannot translate are skipped.
                if (string.IsNullOrEmpty(label.PrecautionaryMeasures))
                {
                    using (SqlCeCommand validProductPrecautionaryStatementCmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectProduct_PrecautionaryStatement, m_Connection))
                    {
                        validProductPrecautionaryStatementCmd.Parameters.Add("@ProductId", label.ProductId);
                        validProductPrecautionaryStatementCmd.Parameters.Add("@CompetentAuthorityId", this.m_CompetentAuthority.Id);

                        using (SqlCeDataReader psReader = validProductPrecautionaryStatementCmd.ExecuteReader())
                        {
                            while (psReader.Read())
                            {
                                GhsPrecautionaryStatement ps = GetPrecautionaryStatement((int)psReader["PrecautionaryStatementId"], label.Language);
                                if (ps != null)
                                {
                                    label.PrecautionaryMeasures += ps.Statement + " ";
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Loads the language list once per database path. The returned collection is the cache
        /// itself, so a caller that changes it changes what later calls see.
        /// </summary>
        public GhsLanguageCollection GetLanguages()
        {
            if (m_Languages == null)
            {
                m_Languages = new GhsLanguageCollection();

                SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM Language", m_Connection);
                SqlCeDataReader reader = cmd.ExecuteReader();

                while (reader.Read())
                {
                    m_Languages.Add(new GhsLanguage { Name = reader["LanguageName"].ToString(), Id = (int)reader["LanguageId"] });
                }

                reader.Dispose();
                cmd.Dispose();
            }

            return m_Languages;
        }

        /// <summary>
        /// Cached the same way as the languages. The CompetentAuthority setter checks its values
        /// against this collection.
        /// </summary>
        public GhsCompetentAuthorityCollection GetCompetentAuthorities()
        {
            if (m_CompetentAuthorities == null)
            {
                m_CompetentAuthorities = new GhsCompetentAuthorityCollection();

                SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM CompetentAuthority", m_Connection);
                SqlCeDataReader reader = cmd.ExecuteReader();

                while (reader.Read())
                {
                    m_CompetentAuthorities.Add(new GhsCompetentAuthority
                    {
                        Id = (int)reader["CompetentAuthorityId"],
                        Name = reader["CompetentAuthorityName"].ToString(),
                        RegulationName = reader["RegulationName"].ToString(),
                        RegulationAbbreviation = reader["RegulationAbbreviation"].ToString()
                    });
                }

                reader.Dispose();
                cmd.Dispose();
            }

            return m_CompetentAuthorities;
        }

        /// <summary>
        /// Looks the authority up by name on every call and returns a new object that is not taken
        /// from the cache. It returns null when no row matches and throws ArgumentException as soon
        /// as a second row is read.
        /// </summary>
        public GhsCompetentAuthority GetCompetentAuthority(string name)
        {
            GhsCompetentAuthority ret = null;

            SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM CompetentAuthority WHERE CompetentAuthorityName = @CompetentAuthorityName", m_Connection);
            cmd.Parameters.Add("@CompetentAuthorityName", name);
            SqlCeDataReader reader = cmd.ExecuteReader();

            while (reader.Read())
            {
                 if(ret != null) { throw new ArgumentException("name should be unique, but returned multiple CA results."); }

               ret = new GhsCompetentAuthority
                {
                    Id = (int)reader["CompetentAuthorityId"],
                    Name = reader["CompetentAuthorityName"].ToString(),
                    RegulationName = reader["RegulationName"].ToString(),
                    RegulationAbbreviation = reader["RegulationAbbreviation"].ToString()
                };
            }

            reader.Dispose();
            cmd.Dispose();

            return ret;
        }

        /// <summary>
        /// The LEFT JOIN keeps a class even when it has no link to the current authority. The inner
        /// join on HazardClassT still requires a translation in the language, so the method returns
        /// null when that translation is missing.
        /// </summary>
        public GhsHazardClass GetHazardClass(int hazardClassId, GhsLanguage language)
        {
            GhsHazardClass hc = null;
            SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM HazardClass " +
                                                "LEFT JOIN CompetentAuthority_HazardClass " +
                                                "ON CompetentAuthority_HazardClass.HazardClassId = HazardClass.HazardClassId " +
                                                "AND CompetentAuthority_HazardClass.CompetentAuthorityId = @CompetentAuthorityId " +
                                                "JOIN HazardClassT " +
                                                "ON HazardClassT.HazardClassId = HazardClass.HazardClassId " +
                                                "AND HazardClassT.LanguageId = @LanguageId " +
                                                "WHERE HazardClass.HazardClassId = @HazardClassId", m_Connection);

            cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
            cmd.Parameters.Add("@LanguageId", language.Id);
            cmd.Parameters.Add("@HazardClassId", hazardClassId);

            SqlCeDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                hc = new GhsHazardClass();
                hc.Name = reader["HazardClassName"].ToString();
                hc.Code = reader["HazardClassCode"].ToString();
                hc.Id = (int)reader["HazardClassId"];
                hc.Language = language;

                AddCompetentAuthorities(hc);
            }
            reader.Dispose();
            cmd.Dispose();

            return hc;
        }

        /// <summary>
        /// Runs the embedded class query for the current authority and language. Each class found
        /// adds one AddCompetentAuthorities query.
        /// </summary>
        public GhsHazardClassCollection GetHazardClasses(GhsLanguage language)
        {
            GhsHazardClassCollection classes = new GhsHazardClassCollection();

            SqlCeCommand cmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectHazardClassHazardClassT, m_Connection);
            cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
            cmd.Parameters.Add("@LanguageId", language.Id);

            SqlCeDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                GhsHazardClass hc = new GhsHazardClass();
                hc.Name = reader["HazardClassName"].ToString();
                hc.Code = reader["HazardClassCode"].ToString();
                hc.Id = (int)reader["HazardClassId"];
                hc.Language = language;

                AddCompetentAuthorities(hc);
                classes.Add(hc);
            }
            reader.Dispose();
            cmd.Dispose();

            return classes;
        }

        /// <summary>
        /// Selects the category ids of the class by HazardClassId alone and loads each one fully
        /// through GetHazardCategory in hClass.Language, which must be non-null. A category that
        /// GetHazardCategory cannot load is added as null.
        /// </summary>
        public GhsHazardCategoryCollection GetHazardCategories(GhsHazardClass hClass)
        {
            GhsHazardCategoryCollection categories = new GhsHazardCategoryCollection();
            SqlCeCommand cmd = new SqlCeCommand(@"SELECT * FROM HazardCategory WHERE HazardClassId = @HazardClassId", m_Connection);
            cmd.Parameters.Add("@HazardClassId", hClass.Id);
            cmd.Parameters.Add("@LanguageId", hClass.Language.Id);
            cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);

            SqlCeDataReader reader = cmd.ExecuteReader();

            SqlCeCommand cmdSymbol = new SqlCeCommand("SELECT * FROM HazardCategory_HazardSymbol JOIN HazardSymbol ON HazardSymbol.HazardSymbolId = HazardCategory_HazardSymbol.HazardSymbolId WHERE HazardCategoryId = @HazardCategoryId", m_Connection);
            cmdSymbol.Parameters.Add("@HazardCategoryId", typeof(int));

            while (reader.Read())
            {
                categories.Add(GetHazardCategory((int)reader["HazardCategoryId"], hClass.Language));
            }

            cmdSymbol.Dispose();
            reader.Dispose();
            cmd.Dispose();
            return categories;
        }

        /// <summary>
        /// Loads one category in full: its class, hazard statement, signal word, symbols and linked
        /// authorities, each through further queries while this reader stays open. It returns null
        /// when the embedded query yields no row.
        /// </summary>
        public GhsHazardCategory GetHazardCategory(int hazardCategoryId, GhsLanguage language)
        {
            GhsHazardCategory hcat = null;

            SqlCeCommand cmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectHazardClassCategory_T, m_Connection);
            cmd.Parameters.Add("@LanguageId", language.Id);
            cmd.Parameters.Add("@HazardCategoryId", hazardCategoryId);
            cmd.Parameters.Add("@CompetentAuthorityId", this.CompetentAuthority.Id);

            SqlCeDataReader reader = cmd.ExecuteReader();

            SqlCeCommand cmdSymbol = new SqlCeCommand("SELECT * FROM HazardCategory_HazardSymbol JOIN HazardSymbol ON HazardSymbol.HazardSymbolId = HazardCategory_HazardSymbol.HazardSymbolId WHERE HazardCategoryId = @HazardCategoryId", m_Connection);
            cmdSymbol.Parameters.Add("@HazardCategoryId", typeof(int));

            while (reader.Read())
            {
                hcat = new GhsHazardCategory();
                hcat.Id = (int)reader["HazardCategoryId"];
                hcat.Name = reader["HazardCategoryName"].ToString();
                hcat.Language = language;
                hcat.Class = GetHazardClass((int)reader["HazardClassId"], language);
                // NULL ids are passed as null. GetHazardStatement then returns null, but
                // GetSignalWord returns an empty GhsSignalWord, so SignalWord is never null here.
                hcat.HazardStatement = GetHazardStatement(reader["HazardStatementId"] is DBNull ? (int?)null : (int)reader["HazardStatementId"], language);
                hcat.SignalWord = GetSignalWord(reader["SignalWordId"] is DBNull ? (int?)null : (int)reader["SignalWordId"], language);
                cmdSymbol.Parameters["@HazardCategoryId"].Value = hcat.Id;

                using (SqlCeDataReader symbols = cmdSymbol.ExecuteReader())
                {
                    while (symbols.Read())
                    {
                        // Bad implementation, but largely dictated by the Ghs Component.
                        // Until it is modified, the full hazard symbol will be hydrated, and the correct symbol object
                        // found in the local cache.
                        foreach (GhsHazardSymbol sym in GetHazardSymbols())
                        {
                            // Adds the cached instance with the matching id. A linked symbol that
                            // is missing from the authority-filtered cache is not added at all,
                            // and categories that share a symbol share the same object.
                            if (sym.Id == Convert.ToInt32(symbols["HazardSymbolId"], CultureInfo.InvariantCulture))
                            {
                                hcat.Symbols.Add(sym);
                            }
                        }
                    }
                }

                AddCompetentAuthorities(hcat);
            }

            cmdSymbol.Dispose();
            reader.Dispose();
            cmd.Dispose();
            return hcat;
        }

        /// <summary>
        /// Reads every supplier on each call, with no cache; NULL columns come back as empty
        /// strings.
        /// </summary>
        public GhsSupplierCollection GetSuppliers()
        {
            GhsSupplierCollection suppliers = new GhsSupplierCollection();
            SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM Supplier", m_Connection);
            SqlCeDataReader reader = cmd.ExecuteReader();

            while (reader.Read())
            {
                suppliers.Add(new GhsSupplier
                {
                    Id = (int)reader["SupplierId"],
                    Name = reader["SupplierName"].ToString(),
                    Address1 = reader["Address1"].ToString(),
                    Address2 = reader["Address2"].ToString(),
                    City = reader["City"].ToString(),
                    State = reader["State"].ToString(),
                    PostalCode = reader["PostalCode"].ToString(),
                    Country = reader["Country"].ToString(),
                    Telephone = reader["Telephone"].ToString(),
                    Fax = reader["Fax"].ToString(),
                    EmergencyPhone = reader["EmergencyPhone"].ToString()
                });
            }

            reader.Dispose();
            cmd.Dispose();
            return suppliers;
        }

        /// <summary>
        /// Never returns null. A null id, or an id with no translation in the language, returns the
        /// empty GhsSignalWord created first. When a row exists, the same authority-first UNION
        /// preference as the statement lookups decides which translation is used.
        /// </summary>
        public GhsSignalWord GetSignalWord(long? signalWordId, GhsLanguage language)
        {
            GhsSignalWord swrd = new GhsSignalWord();
            if (signalWordId.HasValue)
            {
                // Check the CA customization, if there isn't one participating in the translation, use the default
                SqlCeCommand cmd = new SqlCeCommand();
                cmd.CommandText = @"SELECT TOP(1) * FROM 
                                        (
                                        SELECT * FROM SignalWord AS SW
                                        JOIN SignalWordT AS SWT ON SWT.SignalWordId = SW.SignalWordId AND SWT.LanguageId = @LanguageId
                                        JOIN CompetentAuthority_SignalWordT AS CA_SWT ON CA_SWT.SignalWordTId = SWT.SignalWordTId AND CA_SWT.CompetentAuthorityId = @CompetentAuthorityId
                                        WHERE SW.SignalWordId = @SignalWordId
                                        UNION ALL
                                        SELECT * FROM SignalWord AS SW
                                        JOIN SignalWordT AS SWT ON SWT.SignalWordId = SW.SignalWordId AND SWT.LanguageId = @LanguageId
                                        LEFT JOIN CompetentAuthority_SignalWordT AS CA_SWT ON CA_SWT.SignalWordTId = SWT.SignalWordTId AND CA_SWT.CompetentAuthorityId = @CompetentAuthorityId
                                        WHERE SW.SignalWordId = @SignalWordId AND CA_SWT.CompetentAuthorityId IS NULL 
                                        ) AS Q  ORDER BY CompetentAuthorityId DESC";
                cmd.Connection = m_Connection;
                cmd.Parameters.Add("@LanguageId", language.Id);
                cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
                cmd.Parameters.Add("@SignalWordId", signalWordId);

                SqlCeDataReader reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    swrd = new GhsSignalWord();
                    swrd.Id = (int)reader["SignalWordId"];
                    swrd.Language = language;
                    swrd.Precedence = (int)reader["Precedence"];
                    swrd.SignalWord = reader["SignalWord"].ToString();

                    AddCompetentAuthorities(swrd);
                }

                reader.Dispose();
                cmd.Dispose();
            }
            return swrd;
        }

        public GhsSignalWordCollection GetSignalWords(GhsLanguage language)
        {
            GhsSignalWordCollection sWords = new GhsSignalWordCollection();
            SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM SignalWord AS SW JOIN CompetentAuthority_SignalWord CA_SW ON CA_SW.SignalWordId = SW.SignalWordId AND CA_SW.CompetentAuthorityId = @CompetentAuthorityId JOIN SignalWordT AS SWT ON SWT.SignalWordId = SW.SignalWordId AND SWT.LanguageId = @LanguageId", m_Connection);
            cmd.Parameters.Add("@LanguageId", language.Id);
            cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
            
            SqlCeDataReader reader = cmd.ExecuteReader();

            // The empty signal word is always at index 0, so the collection holds one more item
            // than the signal words linked to the authority. Each linked id is then loaded again
            // through GetSignalWord with its translation preference.
            sWords.Add(new GhsSignalWord());
            while (reader.Read())
            {
                sWords.Add(GetSignalWord((int)reader["SignalWordId"], language));
            }
            reader.Dispose();
            cmd.Dispose();

            return sWords;
        }

        /// <summary>
        /// Counts the hazard categories linked to the current authority whose hazard statement has
        /// the same Code as the given statement. The match is by code, not by Id, so statements
        /// that share a code count together.
        /// </summary>
        public int GetHazardCategoryCount(GhsHazardStatement statement)
        {
            SqlCeCommand cmd = new SqlCeCommand("SELECT COUNT(*) FROM HazardStatement " +
                                                "JOIN HazardCategory ON HazardCategory.HazardStatementId = HazardStatement.HazardStatementId " +
                                                "JOIN CompetentAuthority_HazardCategory ON CompetentAuthority_HazardCategory.HazardCategoryId = HazardCategory.HazardCategoryId " +
                                                "AND CompetentAuthority_HazardCategory.CompetentAuthorityId = @CompetentAuthorityId " +
                                                "WHERE HazardStatement.HazardStatementCode = @HazardStatementCode", m_Connection);
            cmd.Parameters.Add("@CompetentAuthorityId", this.CompetentAuthority.Id);
            cmd.Parameters.Add("@HazardStatementCode", statement.Code);
            int retVal = (int)cmd.ExecuteScalar();
            cmd.Dispose();
            return retVal;
        }

        /// <summary>
        /// Reads one symbol by id with no authority filter and no caching, so each call returns a
        /// new object that is separate from the instances cached by GetHazardSymbols. It returns
        /// null when the id does not exist.
        /// </summary>
        public GhsHazardSymbol GetHazardSymbol(int hazardSymbolId)
        {
            GhsHazardSymbol symbol = null;

            SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM HazardSymbol WHERE HazardSymbolId = @HazardSymbolId", m_Connection);
            cmd.Parameters.Add("@HazardSymbolId", hazardSymbolId);
            SqlCeDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                symbol = new GhsHazardSymbol();
                symbol.Id = (int)reader["HazardSymbolId"];
                symbol.Name = reader["HazardSymbolName"].ToString();
                // The stored image bytes are wrapped in a MemoryStream and handed to SvgImage.
                symbol.ViewSymbol = new SvgImage(new MemoryStream((byte[])reader["ViewImage"]));
                symbol.PrintSymbol = new SvgImage(new MemoryStream((byte[])reader["PrintImage"]));

                AddCompetentAuthorities(symbol);
            }

            return symbol;
        }

        /// <summary>
        /// On first use it needs a non-null m_CompetentAuthority, and it keeps only the symbols
        /// linked to that authority until the database path changes.
        /// </summary>
        public GhsHazardSymbolCollection GetHazardSymbols()
        {
            if (m_HazardSymbols == null)
            {
                m_HazardSymbols = new GhsHazardSymbolCollection();
                SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM HazardSymbol JOIN CompetentAuthority_HazardSymbol ON CompetentAuthority_HazardSymbol.HazardSymbolId = HazardSymbol.HazardSymbolId AND CompetentAuthority_HazardSymbol.CompetentAuthorityId = @CompetentAuthorityId", m_Connection);
                cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
                SqlCeDataReader reader = cmd.ExecuteReader();

                while (reader.Read())
                {
                    GhsHazardSymbol symbol = new GhsHazardSymbol();
                    symbol.Id = (int)reader["HazardSymbolId"];
                    symbol.Name = reader["HazardSymbolName"].ToString();
                    symbol.ViewSymbol = new SvgImage(new MemoryStream((byte[])reader["ViewImage"]));
                    symbol.PrintSymbol = new SvgImage(new MemoryStream((byte[])reader["PrintImage"]));

                    AddCompetentAuthorities(symbol);
                    m_HazardSymbols.Add(symbol);
                }

                reader.Dispose();
                cmd.Dispose();
            }

            return m_HazardSymbols;
        }

        /// <summary>
        /// Finds, through the embedded query, the category that uses the given statement under the
        /// current authority, then loads it fully. If several rows match, the last one read is
        /// returned; if none match, the result is null. statement.Language must not be null.
        /// </summary>
        public GhsHazardCategory GetHazardCategory(GhsHazardStatement statement)
        {
            GhsHazardCategory hcat = null;

            SqlCeCommand cmd = new SqlCeCommand(global::oblavia.Ghs.Core.Properties.Resources.SelectHazardCategoryFromStatement, m_Connection);
            cmd.Parameters.Add("@HazardStatementId", statement.Id);
            cmd.Parameters.Add("@LanguageId", statement.Language.Id);
            cmd.Parameters.Add("@CompetentAuthorityId", this.CompetentAuthority.Id);

            SqlCeCommand cmdSymbol = new SqlCeCommand("SELECT * FROM HazardCategory_HazardSymbol JOIN HazardSymbol ON HazardSymbol.HazardSymbolId = HazardCategory_HazardSymbol.HazardSymbolId WHERE HazardCategoryId = @HazardCategoryId", m_Connection);
            cmdSymbol.Parameters.Add("@HazardCategoryId", typeof(int));

            SqlCeDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                hcat = GetHazardCategory((int)reader["HazardCategoryId"], statement.Language);
            }
            reader.Dispose();

            cmdSymbol.Dispose();
            cmd.Dispose();
            return hcat;
        }

        /// <summary>
        /// Lists the names of the languages in which the product has precautionary text. The cross
        /// join with Language gives one row per language, and the left join leaves text NULL where
        /// no ProductT row exists, which ToString turns into "". Example: only English has "Keep
        /// dry", German has no row, and French has spaces; the result is ["English"].
        /// </summary>
        public List<string> IsPrecautionaryStatementDefined(GhsLabel label)
        {
            List<String> definedLocalizations = new List<string>();

            SqlCeCommand cmd = new SqlCeCommand(@"SELECT * FROM Product CROSS JOIN Language 
                                                  LEFT JOIN ProductT ON ProductT.ProductId = Product.ProductId 
                                                  AND ProductT.LanguageId = Language.LanguageId WHERE Product.ProductId = @ProductId", m_Connection);

            cmd.Parameters.Add("@ProductId", label.ProductId);

            SqlCeDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                if (reader["PrecautionStatement"].ToString() != "" && !Regex.IsMatch(reader["PrecautionStatement"].ToString(), "^\\s+$", RegexOptions.None))
                    definedLocalizations.Add(reader["LanguageName"].ToString());
            }

            reader.Dispose();
            cmd.Dispose();

            return definedLocalizations;
        }

        /// <summary>
        /// Same per-language check as IsPrecautionaryStatementDefined, applied to
        /// SupplementalInformation; empty and whitespace-only text count as undefined.
        /// </summary>
        public List<string> IsSupplementalInformationDefined(GhsLabel label)
        {
            List<String> definedLocalizations = new List<string>();

            SqlCeCommand cmd = new SqlCeCommand(@"SELECT * FROM Product CROSS JOIN Language 
                                                  LEFT JOIN ProductT ON ProductT.ProductId = Product.ProductId 
                                                  AND ProductT.LanguageId = Language.LanguageId WHERE Product.ProductId = @ProductId", m_Connection);

            cmd.Parameters.Add("@ProductId", label.ProductId);

            SqlCeDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                if (reader["SupplementalInformation"].ToString() != "" && !Regex.IsMatch(reader["SupplementalInformation"].ToString(), "^\\s+$", RegexOptions.None))
                    definedLocalizations.Add(reader["LanguageName"].ToString());
            }

            reader.Dispose();
            cmd.Dispose();

            return definedLocalizations;
        }

        /// <summary>
        /// Deletes the Product row without a transaction and returns true only when exactly one row
        /// was removed.
        /// </summary>
        public bool DeleteProduct(int productId)
        {
            SqlCeCommand deleteCmd = new SqlCeCommand("DELETE FROM Product WHERE ProductId = @ProductId", m_Connection);
            deleteCmd.Parameters.Add("@ProductId", productId);

            int val = deleteCmd.ExecuteNonQuery();
            deleteCmd.Dispose();

            return val == 1;
        }

        /// <summary>
        /// The supplier is deleted only when no product refers to it; otherwise retVal stays -1 and
        /// the method returns false. With no referring products, retVal is the deleted row count, 0
        /// or 1, so an id that matches no supplier still returns true.
        /// </summary>
        public bool DeleteSupplier(int supplierId)
        {
            int retVal = -1;
            SqlCeCommand existanceCmd = new SqlCeCommand("SELECT COUNT(ProductId) FROM Product WHERE SupplierId = @SupplierId", m_Connection);
            SqlCeCommand deleteCmd = new SqlCeCommand("DELETE FROM Supplier WHERE SupplierId = @SupplierId", m_Connection);
            existanceCmd.Parameters.Add("@SupplierId", supplierId);
            deleteCmd.Parameters.Add("@SupplierId", supplierId);

            if ((int)existanceCmd.ExecuteScalar() == 0)
            {
                retVal = deleteCmd.ExecuteNonQuery();
            }

            existanceCmd.Dispose();
            deleteCmd.Dispose();

            return retVal != -1;
        }

        /// <summary>
        /// Each AddCompetentAuthorities overload appends every authority linked to the item, not
        /// only the current one. A null item is ignored. Nothing is cleared first, so calling an
        /// overload twice on the same object adds the same authorities twice.
        /// </summary>
        private void AddCompetentAuthorities(GhsHazardClass hClass)
        {
            if (hClass != null)
            {
                SqlCeCommand caCmd = new SqlCeCommand("SELECT * FROM CompetentAuthority_HazardClass AS CA_HC " +
                                                      "JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_HC.CompetentAuthorityId " +
                                                      "AND CA_HC.HazardClassId = @HazardClassId", m_Connection);
                caCmd.Parameters.Add("@HazardClassId", hClass.Id);

                SqlCeDataReader caReader = caCmd.ExecuteReader();
                while (caReader.Read())
                {
                    hClass.CompetentAuthorities.Add(new GhsCompetentAuthority
                    {
                        Id = (int)caReader["CompetentAuthorityId"],
                        Name = caReader["CompetentAuthorityName"].ToString(),
                        RegulationAbbreviation = caReader["RegulationAbbreviation"].ToString(),
                        RegulationName = caReader["RegulationName"].ToString()
                    });
                }
            }
        }

        private void AddCompetentAuthorities(GhsHazardCategory hCat)
        {
            if (hCat != null)
            {
                SqlCeCommand caCmd = new SqlCeCommand("SELECT * FROM CompetentAuthority_HazardCategory AS CA_HC " +
                                                      "JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_HC.CompetentAuthorityId " +
                                                      "AND CA_HC.HazardCategoryId = @HazardCategoryId", m_Connection);
                caCmd.Parameters.Add("@HazardCategoryId", hCat.Id);

                SqlCeDataReader caReader = caCmd.ExecuteReader();
                while (caReader.Read())
                {
                    hCat.CompetentAuthorities.Add(new GhsCompetentAuthority
                    {
                        Id = (int)caReader["CompetentAuthorityId"],
                        Name = caReader["CompetentAuthorityName"].ToString(),
                        RegulationAbbreviation = caReader["RegulationAbbreviation"].ToString(),
                        RegulationName = caReader["RegulationName"].ToString()
                    });
                }
            }
        }

        private void AddCompetentAuthorities(GhsHazardStatement hState)
        {
            if (hState != null)
            {
                SqlCeCommand caCmd = new SqlCeCommand("SELECT * FROM CompetentAuthority_HazardStatement AS CA_HS " +
                                                      "JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_HS.CompetentAuthorityId " +
                                                      "AND CA_HS.HazardStatementId = @HazardStatementId", m_Connection);
                caCmd.Parameters.Add("@HazardStatementId", hState.Id);

                SqlCeDataReader caReader = caCmd.ExecuteReader();
                while (caReader.Read())
                {
                    hState.CompetentAuthorities.Add(new GhsCompetentAuthority
                    {
                        Id = (int)caReader["CompetentAuthorityId"],
                        Name = caReader["CompetentAuthorityName"].ToString(),
                        RegulationAbbreviation = caReader["RegulationAbbreviation"].ToString(),
                        RegulationName = caReader["RegulationName"].ToString()
                    });
                }
            }
        }

        private void AddCompetentAuthorities(GhsPrecautionaryStatement pState)
        {
            if (pState != null)
            {
                SqlCeCommand caCmd = new SqlCeCommand("SELECT * FROM CompetentAuthority_PrecautionaryStatement AS CA_PS " +
                                                      "JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_PS.CompetentAuthorityId " +
                                                      "AND CA_PS.PrecautionaryStatementId = @PrecautionaryStatementId", m_Connection);
                caCmd.Parameters.Add("@PrecautionaryStatementId", pState.Id);

                SqlCeDataReader caReader = caCmd.ExecuteReader();
                while (caReader.Read())
                {
                    pState.CompetentAuthorities.Add(new GhsCompetentAuthority
                    {
                        Id = (int)caReader["CompetentAuthorityId"],
                        Name = caReader["CompetentAuthorityName"].ToString(),
                        RegulationAbbreviation = caReader["RegulationAbbreviation"].ToString(),
                        RegulationName = caReader["RegulationName"].ToString()
                    });
                }
            }
        }

        /// <summary>
        /// Filters the symbol in the WHERE clause instead of the join condition; for this inner
        /// join the rows returned are the same.
        /// </summary>
        private void AddCompetentAuthorities(GhsHazardSymbol symbol)
        {
            if (symbol != null)
            {
                SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM CompetentAuthority_HazardSymbol AS CA_Symbol " +
                                                    "JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_Symbol.CompetentAuthorityId " +
                                                    "WHERE CA_Symbol.HazardSymbolId = @HazardSymbolId", m_Connection);

                cmd.Parameters.Add("@HazardSymbolId", symbol.Id);

                SqlCeDataReader reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    symbol.CompetentAuthorities.Add(new GhsCompetentAuthority
                    {
                        Id = (int)reader["CompetentAuthorityId"],
                        Name = reader["CompetentAuthorityName"].ToString(),
                        RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
                        RegulationName = reader["RegulationName"].ToString()
                    });
                }
            }
        }

        private void AddCompetentAuthorities(GhsSignalWord signalWord)
        {
            if (signalWord != null)
            {
                SqlCeCommand cmd = new SqlCeCommand("SELECT * FROM CompetentAuthority_SignalWord AS CA_SW " +
                                                    "JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_SW.CompetentAuthorityId " +
                                                    "AND SignalWordId = @SignalWordId", m_Connection);

                cmd.Parameters.Add("@SignalWordId", signalWord.Id);

                SqlCeDataReader reader = cmd.ExecuteReader();
                while (reader.Read())
                {
                    signalWord.CompetentAuthorities.Add(new GhsCompetentAuthority
                    {
                        Id = (int)reader["CompetentAuthorityId"],
                        Name = reader["CompetentAuthorityName"].ToString(),
                        RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
                        RegulationName = reader["RegulationName"].ToString()
                    });
                }
            }
        }

        /// <summary>
        /// A null image gives an empty array. EMF or WMF images are returned as raw metafile bits,
        /// and anything else is re-encoded as PNG. In the PNG path the passed image is disposed, so
        /// callers must not use it afterwards; the metafile path leaves it alive.
        /// </summary>
        private byte[] ImageToBytes(Image image)
        {
            if (image == null)
                return new byte[0];

            //if the image format is .emf or .wmf then create a new memory buffer in windows format and get the raw bits
            if (image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Emf) || image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Wmf))
            {
                return GetBytesFromEmfOrWmf(image);
            }

            MemoryStream stream = new MemoryStream();

            image.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
            image.Dispose();
            byte[] buffer = stream.ToArray();
            stream.Dispose();
            return buffer;
        }

        /// <summary>
        /// Returns null for a null or empty array; otherwise builds an Image from the bytes through
        /// a MemoryStream.
        /// </summary>
        private Image BytesToImage(byte[] bytes)
        {
            Image ret = null;

            if (bytes != null && bytes.Length > 0)
            {
                MemoryStream ms = new MemoryStream(bytes);
                ret = Image.FromStream(ms);
                ms.Dispose();
            }

            return ret;
        }

        /// <summary>
        /// Works on a clone because Metafile.GetHenhmetafile leaves its Metafile object unusable,
        /// which keeps the caller's image valid. The handle is read once, sized with a zero-length
        /// call, copied into a buffer of that size, and then released with DeleteEnhMetaFile. The
        /// method returns null when no handle is obtained.
        /// </summary>
        private byte[] GetBytesFromEmfOrWmf(Image image)
        {

            Image im = (Image)image.Clone();
            uint cBytes = 0;
            byte[] buffer = null;

            Metafile mf = (Metafile)im;
            IntPtr hEmf = mf.GetHenhmetafile();

            
            if (hEmf != IntPtr.Zero)
            {
                if (image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Emf))
                {
                    cBytes = GetEnhMetaFileBits(hEmf, 0, null);
                    buffer = new byte[(int)cBytes];
                    GetEnhMetaFileBits(hEmf, cBytes, buffer);
                }
                else if (image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Wmf))
                {
                    // Use GetMetaFileBitsEx to get all the bits in the metafile and save them to the buffer
                    cBytes = GetMetaFileBitsEx(hEmf, 0, null);
                    buffer = new byte[(int)cBytes];
                    GetMetaFileBitsEx(hEmf, cBytes, buffer);
                }

                DeleteEnhMetaFile(hEmf);
            }
            else
            {
                return null;
            }

            return buffer;
        }

        /// <summary>
        /// Runs only if Dispose() was never called. It passes false, so the connection, which is a
        /// managed object, is not touched from the finalizer.
        /// </summary>
        ~SqlCeGhsDatabase()
        {
            Dispose(false);
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// With disposing true the connection is disposed and the field set to null, so any query
        /// after Dispose fails. Either path sets m_Disposed, which makes later calls do nothing.
        /// </summary>
        protected void Dispose(bool disposing)
        {
            if (! m_Disposed)
            {
                if (disposing)
                {
                    if (m_Connection != null)
                    {
                        m_Connection.Dispose();
                        m_Connection = null;
                    }
                }

                m_Disposed = true;
            }
        }
    }
}
