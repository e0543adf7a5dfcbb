/*
 * Stores and reads GHS label data in a SQLite file through one long-lived connection. It creates
 * and seeds a new database from embedded SQL scripts and symbol images, and checks that an
 * existing file holds the expected tables. It saves labels and suppliers inside transactions and
 * rebuilds labels, statements, categories, classes, signal words and symbols for a chosen
 * language. Most reads filter or rank rows by the current competent authority, so after setting
 * DatabasePath the caller must set CompetentAuthority before calling them. Languages, competent
 * authorities and hazard symbols are cached in fields and dropped whenever DatabasePath changes.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Resources;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using oblavia.Ghs.Core.Properties;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// Implements IGhsDatabase over the single SQLiteConnection held in m_Connection. Every command
	/// in the class runs on that connection, so one instance works against one file at a time, and
	/// changing DatabasePath moves all later calls to the new file.
	/// </summary>
	public class SqliteGhsDatabase : IGhsDatabase, IDisposable
	{
		#region Gdi32 Methods
		/// <summary>
		/// GetEnhMetaFileBits, GetMetaFileBitsEx and DeleteEnhMetaFile are called by
		/// GetBytesFromEmfOrWmf to copy a metafile's raw bytes and then free its native handle.
		/// </summary>
		[DllImport("gdi32", EntryPoint="GetEnhMetaFileBits")]
		private static extern UInt32 GetEnhMetaFileBits(IntPtr hemf, UInt32 cbBuffer, byte[] lpbBuffer);

		[DllImport("gdi32", EntryPoint="GetMetaFileBitsEx")]
		private static extern UInt32 GetMetaFileBitsEx(IntPtr hemf, UInt32 cbBuffer, byte[] lpbBuffer);

		[DllImport("gdi32", EntryPoint="SetEnhMetaFileBits")]
		private static extern IntPtr SetEnhMetaFileBits(UInt32 cbBuffer, byte[] lpBuffer);

		[DllImport("gdi32", EntryPoint="DeleteEnhMetaFile")]
		private static extern Boolean DeleteEnhMetaFile(IntPtr hemf);
		#endregion

		#region Member Variables
		/// <summary>
		/// The one connection every command uses. It is replaced by the DatabasePath setter and set
		/// to null by Dispose(true); after that, any query throws.
		/// </summary>
		private SQLiteConnection m_Connection = null;
		/// <summary>
		/// Cache filled on the first GetHazardSymbols call, holding only the symbols linked to the
		/// competent authority current at that moment. It is reset when DatabasePath changes but
		/// not when CompetentAuthority changes.
		/// </summary>
		private GhsHazardSymbolCollection m_HazardSymbols = null;
		/// <summary>
		/// Compared in the setter, so assigning the same path again keeps the open connection and
		/// all caches.
		/// </summary>
		private string m_DatabasePath = string.Empty;
		/// <summary>
		/// Lazy cache for GetLanguages; null means not loaded yet.
		/// </summary>
		private GhsLanguageCollection m_Languages = null;
		/// <summary>
		/// Lazy cache for GetCompetentAuthorities, which the CompetentAuthority setter also uses to
		/// validate new values.
		/// </summary>
		private GhsCompetentAuthorityCollection m_CompetentAuthorities = null;
		private GhsCompetentAuthority m_CompetentAuthority = null;
		/// <summary>
		/// Makes Dispose(bool) act only once.
		/// </summary>
		private Boolean m_Disposed = false;
		#endregion

		#region Instance Properties
		public String DatabasePath
		{
			get
			{
				return m_DatabasePath;
			}
			set
			{
				// Assigning the current path does nothing. A new path always builds a fresh
				// connection with FailIfMissing=True, so a nonexistent file is not created here.
				// Because OpenConnection swallows the open error, the connection is then left
				// closed and the first later query throws instead.
				if (m_DatabasePath != value)
				{
					m_DatabasePath = value;
					string connectionString = string.Format(CultureInfo.InvariantCulture, "Data Source={0};FailIfMissing=True", m_DatabasePath);

					// Only an open connection is disposed here; a closed one left by an earlier
					// failed open is simply replaced.
					if(m_Connection != null && m_Connection.State == ConnectionState.Open)
					{
						m_Connection.Dispose();
					}

					m_Connection = new SQLiteConnection(connectionString);
					OpenConnection();

					//Invalidate cached values.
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
					// The authority is cleared too, since its Id belongs to the previous file;
					// callers must set CompetentAuthority again before any authority-filtered
					// read.
					m_CompetentAuthority = null;
				}
			}
		}

		public GhsCompetentAuthority CompetentAuthority
		{
			get
			{
				return m_CompetentAuthority;
			}
			set
			{
				// Validates against the cached list through the collection's Contains, so an
				// object taken from GetCompetentAuthorities passes. A value the list does not
				// contain throws ArgumentException and leaves the current authority unchanged.
				// Loading the list needs an open connection.
				if (!this.GetCompetentAuthorities().Contains(value))
				{
					throw new ArgumentException("The value used to set CompetentAuthority must be a Competent Authority defined in the database");
				}

				m_CompetentAuthority = value;
			}
		}
		#endregion

		#region Constructors
		/// <summary>
		/// Leaves m_Connection null; DatabasePath must be assigned before any other member is used.
		/// </summary>
		public SqliteGhsDatabase()
		{
		}

		/// <summary>
		/// Goes through the DatabasePath setter, so the file must already exist; CreateGhsDatabase
		/// makes a new one.
		/// </summary>
		public SqliteGhsDatabase(String dbPath)
		{
			this.DatabasePath = dbPath;
		}
		#endregion

		#region Utility Methods
		/// <summary>
		/// Opens m_Connection. An SQLiteException, such as a missing file under FailIfMissing,
		/// leaves the connection closed without telling the caller, so methods such as VerifySchema
		/// then throw on their first command.
		/// </summary>
		private void OpenConnection()
		{
			try
			{
				m_Connection.Open();
			}
			catch (SQLiteException)
			{
				//Eat errors when opening.
			}
		}

		/// <summary>
		/// Runs a multi-statement script on this instance's connection, with the splitting rules of
		/// the static overload.
		/// </summary>
		private void ExecuteSQL(string sql)
		{
			ExecuteSQL(sql, m_Connection);
		}

		/// <summary>
		/// Splits a script into statements and runs each on the given connection. Lines split on
		/// Environment.NewLine, so the script must use that line break. Lines starting with -- are
		/// dropped, but an indented comment or one after code stays in. Statements are cut only
		/// where ';' ends a line. Example: with \n as newline, "CREATE TABLE A (x INT);\n--
		/// note\nINSERT INTO A VALUES (1);" becomes "CREATE TABLE A (x INT)" and "INSERT INTO A
		/// VALUES (1);".
		/// </summary>
		private static void ExecuteSQL(string sql, SQLiteConnection connection)
		{
			IList<String> sbCommand = new List<String>(sql.Split(new String[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries));
			// Walks backwards so RemoveAt never shifts the indexes still to be visited.
			for (Int32 i = sbCommand.Count - 1; i >= 0; i--)
			{
				if (sbCommand[i].StartsWith("--", StringComparison.OrdinalIgnoreCase))
				{
					sbCommand.RemoveAt(i);
				}
			}
			// Rejoins the kept lines so a statement spread over several lines stays whole, then
			// cuts at ';' plus newline. The separator is consumed, so every fragment but the last
			// loses its ';'. A ';' that ends a line inside a string literal is treated as a
			// statement end too.
			String[] fullCommand = String.Join(Environment.NewLine, sbCommand.ToArray()).Split(new String[] { ";" + Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);

			SQLiteCommand command = new SQLiteCommand();
			command.Connection = connection;
			foreach (String sqlFragment in fullCommand)
			{
				// Skips fragments holding only whitespace, such as blank space left between
				// statements.
				if (Regex.IsMatch(sqlFragment, @"\S+"))
				{
					command.CommandText = sqlFragment;
					// A failing statement throws out of the loop: earlier statements stay applied,
					// later ones never run, and no transaction wraps them here.
					command.ExecuteNonQuery();
				}
			}
			command.Dispose();
		}

		/// <summary>
		/// Reports whether all the tables named below exist in the open database. It loads the
		/// table rows of sqlite_master once, then points the DataView's RowFilter at each expected
		/// name in turn and requires exactly one matching row, returning false at the first miss.
		/// Only table names are checked: columns are not compared, and extra tables do not matter.
		/// With a closed connection the Fill call throws rather than returning false.
		/// </summary>
		public Boolean VerifySchema()
		{
			SQLiteCommand command = new SQLiteCommand("SELECT * FROM sqlite_master WHERE type = 'table'", m_Connection);
			DataTable schemaTable = new DataTable();
			SQLiteDataAdapter adapter = new SQLiteDataAdapter(command);
			adapter.Fill(schemaTable);

			// Each assignment replaces the previous filter, so Count always reflects just the one
			// name being tested.
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Language'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'String'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'StringT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}

			schemaTable.DefaultView.RowFilter = "tbl_name = 'HazardClass'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'HazardClassT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'HazardStatement'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'HazardStatementT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'SignalWord'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'SignalWordT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'HazardSymbol'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'HazardCategory'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'HazardCategory_HazardSymbol'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'HazardCategoryT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'PrecautionaryStatement'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'PrecautionaryStatementT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Supplier'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'SpecificHazard'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}

			schemaTable.DefaultView.RowFilter = "tbl_name = 'ProductT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_HazardCategory'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_HazardCategory_T'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_SignalWord'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_HazardStatement'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_HazardStatement_T'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_HazardSymbol'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_PrecautionaryStatement'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Alias'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_Alias'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}

			schemaTable.DefaultView.RowFilter = "tbl_name = 'TargetOrgan'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_TargetOrgan'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'OshaHazard'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'Product_OshaHazard'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}

			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority_HazardClass'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority_HazardCategory'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority_HazardStatement'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority_HazardStatementT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority_PrecautionaryStatement'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority_PrecautionaryStatementT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority_HazardSymbol'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority_SignalWord'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}
			schemaTable.DefaultView.RowFilter = "tbl_name = 'CompetentAuthority_SignalWordT'";
			if (schemaTable.DefaultView.Count != 1)
			{
				return(false);
			}

			// Reached only after every name matched exactly once.
			adapter.Dispose();
			schemaTable.Dispose();
			command.Dispose();

			return(true);
		}
		#endregion

		#region Database Creation Methods
		/// <summary>
		/// Creates a new database file at path and fills it with the schema and seed data,
		/// returning true on success. An existing file raises ArgumentException with a localized
		/// message. The connection string has no FailIfMissing, so opening creates the file.
		/// </summary>
		public static Boolean CreateGhsDatabase(String path)
		{
			if (File.Exists(path))
			{
				string exMessage = string.Format(CultureInfo.CurrentCulture, Localizable.GhsDatabaseAlreadyExists, path);
				throw new ArgumentException(exMessage);
			}

			Boolean wasSuccessful = false;

			string connectionString = string.Format(CultureInfo.InvariantCulture, "Data Source={0}", path);
			SQLiteConnection connection = new SQLiteConnection(connectionString);

			try
			{
				connection.Open();

				// Tables come first because every later step inserts into them. The steps run in
				// this fixed order without a transaction around them, so each completed step stays
				// in the file if a later one fails.
				CreateTables(connection);
				CreateDefaultCompetentAuthorities(connection);
				CreateDefaultLanguages(connection);
				CreateHazardSymbols(connection);
				CreateHazardData(connection);
				CreatePrecautionaryStatements(connection);
				CreateEuRelationships(connection);
				CreateOshaRelationships(connection);

				wasSuccessful = true;
			}
			catch (SQLiteException)
			{
				//Eat errors of creating a new database.
			}

			// Reached both after success and after a swallowed SQLiteException. On failure the
			// partly filled file stays on disk, so calling again with the same path throws
			// ArgumentException until that file is removed.
			connection.Close();
			connection.Dispose();

			return wasSuccessful;
		}

		/// <summary>
		/// These wrappers each hand one embedded SQL script to ExecuteSQL on the new connection; a
		/// failure inside a script surfaces as the SQLiteException that CreateGhsDatabase catches.
		/// </summary>
		private static void CreateTables(SQLiteConnection connection)
		{
			ExecuteSQL(Resources.CreateTablesSQLite, connection);
		}

		private static void CreateDefaultLanguages(SQLiteConnection connection)
		{
			ExecuteSQL(Resources.CreateDefaultLanguages, connection);
		}

		private static void CreateDefaultCompetentAuthorities(SQLiteConnection connection)
		{
			ExecuteSQL(Resources.CreateDefaultCompetentAuthorities, connection);
		}

		private static void CreateHazardData(SQLiteConnection connection)
		{
			ExecuteSQL(Resources.CreateHazardData, connection);
		}

		private static void CreatePrecautionaryStatements(SQLiteConnection connection)
		{
			ExecuteSQL(Resources.CreatePrecautionStatements, connection);
		}

		/// <summary>
		/// Inserts the eleven built-in symbols with one prepared command whose three parameters are
		/// reassigned per row. Each row stores two binary images from the embedded resources: a
		/// view image and a print image from the resource prefixed with p. GetHazardSymbol and
		/// GetHazardSymbols read them back as byte arrays and wrap them in SvgImage, so the
		/// resources must hold data SvgImage can load.
		/// </summary>
		private static void CreateHazardSymbols(SQLiteConnection connection)
		{
			SQLiteCommand command = new SQLiteCommand("INSERT INTO HazardSymbol (HazardSymbolName, ViewImage, PrintImage) VALUES (@HazardSymbolName, @ViewImage, @PrintImage)", connection);
			command.Parameters.Add("@HazardSymbolName", DbType.String);
			command.Parameters.Add("@ViewImage", DbType.Binary);
			command.Parameters.Add("@PrintImage", DbType.Binary);

			command.Parameters["@HazardSymbolName"].Value = "Compressed";
			command.Parameters["@ViewImage"].Value = Resources.Compressed;
			command.Parameters["@PrintImage"].Value = Resources.pCompressed;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Corrosive";
			command.Parameters["@ViewImage"].Value = Resources.Corrosive;
			command.Parameters["@PrintImage"].Value = Resources.pCorrosive;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Environment";
			command.Parameters["@ViewImage"].Value = Resources.Environment;
			command.Parameters["@PrintImage"].Value = Resources.pEnvironment;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Exclamation";
			command.Parameters["@ViewImage"].Value = Resources.Exclamation;
			command.Parameters["@PrintImage"].Value = Resources.pExclamation;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Explosive";
			command.Parameters["@ViewImage"].Value = Resources.Explosive;
			command.Parameters["@PrintImage"].Value = Resources.pExplosive;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Explosive5";
			command.Parameters["@ViewImage"].Value = Resources.Explosive5;
			command.Parameters["@PrintImage"].Value = Resources.pExplosive5;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Explosive6";
			command.Parameters["@ViewImage"].Value = Resources.Explosive6;
			command.Parameters["@PrintImage"].Value = Resources.pExplosive6;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Flammable";
			command.Parameters["@ViewImage"].Value = Resources.Flammable;
			command.Parameters["@PrintImage"].Value = Resources.pFlammable;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Health";
			command.Parameters["@ViewImage"].Value = Resources.Health;
			command.Parameters["@PrintImage"].Value = Resources.pHealth;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Oxidizing";
			command.Parameters["@ViewImage"].Value = Resources.Oxidizing;
			command.Parameters["@PrintImage"].Value = Resources.pOxidizing;
			command.ExecuteNonQuery();

			command.Parameters["@HazardSymbolName"].Value = "Skull";
			command.Parameters["@ViewImage"].Value = Resources.Skull;
			command.Parameters["@PrintImage"].Value = Resources.pSkull;
			command.ExecuteNonQuery();

			command.Dispose();
		}

		private static void CreateEuRelationships(SQLiteConnection connection)
		{
			ExecuteSQL(Resources.CreateEuRelationships, connection);
		}

		private static void CreateOshaRelationships(SQLiteConnection connection)
		{
			ExecuteSQL(Resources.CreateOshaRelationships, connection);
		}
		#endregion

		#region IGhsDatabase Members
		/// <summary>
		/// Saves a label and returns its product id, or -1. A ProductId of -1 marks a new product;
		/// any other value updates that product and first clears its old link rows, so the inserts
		/// below rebuild them from the label's current lists. label.Language and label.Supplier
		/// must be set, and the Language id is written on every translation row.
		/// </summary>
		public int SaveLabel(GhsLabel label)
		{
			// Runs the product row, its translation and every link row in one transaction. An
			// SQLiteException rolls all of them back, the message is written to the console, and
			// -1 is returned instead of the exception.
			int originalProductId = label.ProductId;
			using (SQLiteTransaction transaction = m_Connection.BeginTransaction(IsolationLevel.Serializable))
			{
				try
				{
					// Must run before the commands below are built. Those commands copy
					// label.ProductId into their @ProductId parameters when created, so for a new
					// label they need the id InsertLabel has just assigned.
					if (label.ProductId == -1)
					{
						InsertLabel(label, transaction);
					}
					else
					{
						UpdateLabel(label, transaction);
					}

					// Advanced labels store a signal word, hazard statements with their filler
					// text, and symbols; basic labels store only hazard categories with their
					// filler text.
					if (label.Advanced)
					{
						// A null word or a word whose Id is -1 writes no signal-word row.
						if (label.SignalWord != null && label.SignalWord.Id != -1)
						{
							SQLiteCommand command = new SQLiteCommand("INSERT INTO Product_SignalWord (ProductId, SignalWordId) VALUES (@ProductId, @SignalWordId)", m_Connection, transaction);
							command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
							command.Parameters.Add(new SQLiteParameter("@SignalWordId", label.SignalWord.Id));
							command.ExecuteNonQuery();
							command.Dispose();
						}

						SQLiteCommand insertHazardStatementCommand = new SQLiteCommand("INSERT INTO Product_HazardStatement (ProductId, HazardStatementId) VALUES (@ProductId, @HazardStatementId)", m_Connection, transaction);
						insertHazardStatementCommand.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
						insertHazardStatementCommand.Parameters.Add("@HazardStatementId", DbType.String);

						// Pulls the new link row's id into the translation table through INSERT
						// ... SELECT, so it must run after the matching Product_HazardStatement
						// insert. The SELECT matches on product and statement id, so it picks up
						// every link row present for that pair.
						SQLiteCommand insertHazardStatementTCommand = new SQLiteCommand("INSERT INTO Product_HazardStatement_T (Product_HazardStatementId, LanguageId, StatementData) SELECT Product_HazardStatementId, CAST(@LanguageId AS int), CAST(@StatementData AS nvarchar) FROM Product_HazardStatement WHERE ProductId = @ProductId AND HazardStatementId = @HazardStatementId;", m_Connection, transaction);
						insertHazardStatementTCommand.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
						insertHazardStatementTCommand.Parameters.Add(new SQLiteParameter("@LanguageId", label.Language.Id));
						insertHazardStatementTCommand.Parameters.Add("@HazardStatementId", DbType.Int32);
						insertHazardStatementTCommand.Parameters.Add("@StatementData", DbType.String);

						SQLiteCommand insertHazardSymbolCommand = new SQLiteCommand("INSERT INTO Product_HazardSymbol (ProductId, HazardSymbolId) VALUES (@ProductId, @HazardSymbolId)", m_Connection, transaction);
						insertHazardSymbolCommand.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
						insertHazardSymbolCommand.Parameters.Add("@HazardSymbolId", DbType.Int32);

						if (label.HazardStatements != null)
						{
							foreach (GhsHazardStatement hazardStatement in label.HazardStatements)
							{
								insertHazardStatementCommand.Parameters["@HazardStatementId"].Value = hazardStatement.Id;
								insertHazardStatementTCommand.Parameters["@HazardStatementId"].Value = hazardStatement.Id;
								// Null filler text is stored as an empty string.
								insertHazardStatementTCommand.Parameters["@StatementData"].Value = hazardStatement.StatementData == null ? string.Empty : hazardStatement.StatementData;
								insertHazardStatementCommand.ExecuteNonQuery();
								insertHazardStatementTCommand.ExecuteNonQuery();
							}
						}

						if (label.HazardSymbols != null)
						{
							foreach (GhsHazardSymbol hazardSymbol in label.HazardSymbols)
							{
								insertHazardSymbolCommand.Parameters["@HazardSymbolId"].Value = hazardSymbol.Id;
								insertHazardSymbolCommand.ExecuteNonQuery();
							}
						}

						insertHazardStatementCommand.Dispose();
						insertHazardStatementTCommand.Dispose();
						insertHazardSymbolCommand.Dispose();
					}
					else
					{
						// Basic mode: each category gets a link row and then a per-language text
						// row, both from resource SQL and executed in that order inside the loop.
						SQLiteCommand insertCategoryCommand = new SQLiteCommand(Resources.InsertProduct_HazardCategory, m_Connection, transaction);
						insertCategoryCommand.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
						insertCategoryCommand.Parameters.Add("@HazardCategoryId", DbType.Int32);

						SQLiteCommand insertCategoryTCommand = new SQLiteCommand(Resources.InsertProduct_HazardCategory_T, m_Connection, transaction);
						insertCategoryTCommand.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
						insertCategoryTCommand.Parameters.Add(new SQLiteParameter("@LanguageId", label.Language.Id));
						insertCategoryTCommand.Parameters.Add("@HazardCategoryId", DbType.Int32);
						insertCategoryTCommand.Parameters.Add("@StatementData", DbType.String);

						// Iterated without a null check, so HazardCategories must be non-null; an
						// empty collection saves a product with no category rows.
						foreach (GhsHazardCategory category in label.HazardCategories)
						{
							insertCategoryCommand.Parameters["@HazardCategoryId"].Value = category.Id;
							insertCategoryTCommand.Parameters["@HazardCategoryId"].Value = category.Id;

							// Filler text falls back to an empty string when the category has no
							// statement or its statement has no data.
							if (category.HazardStatement != null && category.HazardStatement.StatementData != null)
							{
								insertCategoryTCommand.Parameters["@StatementData"].Value = category.HazardStatement.StatementData;
							}
							else
							{
								insertCategoryTCommand.Parameters["@StatementData"].Value = string.Empty;
							}

							insertCategoryCommand.ExecuteNonQuery();
							insertCategoryTCommand.ExecuteNonQuery();
						}

						insertCategoryCommand.Dispose();
						insertCategoryTCommand.Dispose();
					}

					// Commits only after every insert above succeeded.
					transaction.Commit();
				}
				catch (SQLiteException ex)
				{
					Console.WriteLine(ex.Message);
					Console.WriteLine(ex.StackTrace);
					transaction.Rollback();
					// Restores the id from before the call, so a failed first save leaves the
					// label marked new (-1) and a retry inserts again instead of updating a
					// product that was rolled back.
					label.ProductId = originalProductId;
					return -1;
				}

				return label.ProductId;
			}
		}

		private int InsertLabel(GhsLabel label, SQLiteTransaction tx)
		{
			SQLiteCommand insertProduct = new SQLiteCommand(Resources.InsertProduct, m_Connection, tx);
			insertProduct.Parameters.Add(new SQLiteParameter("@SupplierId", label.Supplier.Id));
			insertProduct.Parameters.Add(new SQLiteParameter("@Advanced", label.Advanced));
			insertProduct.Parameters.Add(new SQLiteParameter("@ProductName", label.ProductName));
			insertProduct.Parameters.Add(new SQLiteParameter("@PrecautionSymbols", string.Empty));
			// Null UN, CAS and EC numbers are bound as DBNull and so stored as NULL; GetGhsLabel
			// later reads them back as empty strings.
			insertProduct.Parameters.Add(new SQLiteParameter("@UNNumber", (label.UNNumber == null) ? (object)DBNull.Value : (object)label.UNNumber));
			insertProduct.Parameters.Add(new SQLiteParameter("@CASNumber", (label.CASNumber == null) ? (object)DBNull.Value : (object)label.CASNumber));
			insertProduct.Parameters.Add(new SQLiteParameter("@ECNumber", (label.ECNumber == null) ? (object)DBNull.Value : (object)label.ECNumber));

			SQLiteCommand query = new SQLiteCommand("SELECT last_insert_rowid()", m_Connection, tx);

			SQLiteCommand insertProductT = new SQLiteCommand(Resources.InsertProductT, m_Connection, tx);
			insertProductT.Parameters.Add(new SQLiteParameter("@LanguageId", label.Language.Id));
			insertProductT.Parameters.Add(new SQLiteParameter("@PrecautionStatement", label.PrecautionaryMeasures));
			insertProductT.Parameters.Add(new SQLiteParameter("@SupplementalInformation", label.SupplementalInformation));
			insertProductT.Parameters.Add(new SQLiteParameter("@FirstAidText", label.FirstAidMeasures));
			insertProductT.Parameters.Add(new SQLiteParameter("@FireFightText", label.FireFightingMeasures));

			insertProduct.ExecuteNonQuery();
			label.ProductId = Convert.ToInt32(query.ExecuteScalar(), CultureInfo.InvariantCulture);
			insertProductT.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
			insertProductT.ExecuteNonQuery();

			insertProductT.Dispose();
			query.Dispose();
			insertProduct.Dispose();

			return label.ProductId;
		}

		/// <summary>
		/// Rewrites an existing product. It updates Product, stamping ModifyDate with local time,
		/// and the ProductT row for the label's language. It then deletes every signal-word,
		/// symbol, statement and category link of the product whatever the label's mode, so
		/// SaveLabel can re-insert the current set and switching between advanced and basic drops
		/// the other mode's links.
		/// </summary>
		private int UpdateLabel(GhsLabel label, SQLiteTransaction tx)
		{
			SQLiteCommand updateProduct = new SQLiteCommand(Resources.UpdateProduct, m_Connection, tx);
			updateProduct.Parameters.Add(new SQLiteParameter("@SupplierId", label.Supplier.Id));
			updateProduct.Parameters.Add(new SQLiteParameter("@Advanced", label.Advanced));
			updateProduct.Parameters.Add(new SQLiteParameter("@ProductName", label.ProductName));
			updateProduct.Parameters.Add(new SQLiteParameter("@PrecautionSymbols", string.Empty));
			updateProduct.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
			updateProduct.Parameters.Add(new SQLiteParameter("@UNNumber", (label.UNNumber == null) ? (object)DBNull.Value : (object)label.UNNumber));
			updateProduct.Parameters.Add(new SQLiteParameter("@CASNumber", (label.CASNumber == null) ? (object)DBNull.Value : (object)label.CASNumber));
			updateProduct.Parameters.Add(new SQLiteParameter("@ECNumber", (label.ECNumber == null) ? (object)DBNull.Value : (object)label.ECNumber));
			updateProduct.Parameters.Add(new SQLiteParameter("@ModifyDate", DateTime.Now));

			SQLiteCommand updateProductT = new SQLiteCommand(Resources.UpdateProductT, m_Connection, tx);
			updateProductT.Parameters.Add(new SQLiteParameter("@PrecautionStatement", label.PrecautionaryMeasures));
			updateProductT.Parameters.Add(new SQLiteParameter("@SupplementalInformation", label.SupplementalInformation));
			updateProductT.Parameters.Add(new SQLiteParameter("@FirstAidText", label.FirstAidMeasures));
			updateProductT.Parameters.Add(new SQLiteParameter("@FireFightText", label.FireFightingMeasures));
			updateProductT.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
			updateProductT.Parameters.Add(new SQLiteParameter("@LanguageId", label.Language.Id));

			SQLiteCommand deleteFullCommand = new SQLiteCommand("DELETE FROM Product_SignalWord WHERE ProductId = @ProductId", m_Connection, tx);
			deleteFullCommand.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));

			SQLiteCommand deleteFullSymbols = new SQLiteCommand("DELETE FROM Product_HazardSymbol WHERE ProductId = @ProductId", m_Connection, tx);
			deleteFullSymbols.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));

			SQLiteCommand deleteFullStatements = new SQLiteCommand("DELETE FROM Product_HazardStatement WHERE ProductId = @ProductId", m_Connection, tx);
			deleteFullStatements.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));

			SQLiteCommand deleteBasicStatements = new SQLiteCommand("DELETE FROM Product_HazardCategory WHERE ProductId = @ProductId", m_Connection, tx);
			deleteBasicStatements.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));

			updateProduct.ExecuteNonQuery();
			// Zero rows updated means the product has no text in this language yet, so one is
			// inserted; saving in a new language therefore adds a translation.
			if (updateProductT.ExecuteNonQuery() == 0)
			{
				SQLiteCommand insertProductT = new SQLiteCommand(Resources.InsertProductT, m_Connection, tx);
				insertProductT.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
				insertProductT.Parameters.Add(new SQLiteParameter("@LanguageId", label.Language.Id));
				insertProductT.Parameters.Add(new SQLiteParameter("@PrecautionStatement", label.PrecautionaryMeasures));
				insertProductT.Parameters.Add(new SQLiteParameter("@SupplementalInformation", label.SupplementalInformation));
				insertProductT.Parameters.Add(new SQLiteParameter("@FirstAidText", label.FirstAidMeasures));
				insertProductT.Parameters.Add(new SQLiteParameter("@FireFightText", label.FireFightingMeasures));
				insertProductT.ExecuteNonQuery();
				insertProductT.Dispose();
			}
			// Only link tables are cleared here; ProductT rows for other languages are not
			// touched.
			deleteFullCommand.ExecuteNonQuery();
			deleteFullSymbols.ExecuteNonQuery();
			deleteFullStatements.ExecuteNonQuery();
			deleteBasicStatements.ExecuteNonQuery();

			updateProduct.Dispose();
			updateProductT.Dispose();
			deleteFullCommand.Dispose();
			deleteFullSymbols.Dispose();
			deleteFullStatements.Dispose();
			deleteBasicStatements.Dispose();

			return label.ProductId;
		}

		/// <summary>
		/// Inserts the supplier when Id is -1, else updates it, and returns the resulting id or -1.
		/// An insert writes the new rowid into supplier.Id only when exactly one row was added;
		/// otherwise Id stays -1, the transaction still commits, and -1 is returned. An update that
		/// does not change exactly one row, for example because no supplier has that id, rolls back
		/// and returns -1.
		/// </summary>
		public Int32 SaveSupplier(GhsSupplier supplier)
		{
			int originalSupplierId = supplier.Id;
			using (SQLiteTransaction transaction = m_Connection.BeginTransaction(IsolationLevel.Serializable))
			{
				try
				{
					if (supplier.Id == -1)
					{
						SQLiteCommand insertCommand = new SQLiteCommand(Resources.InsertSupplier, m_Connection, transaction);
						insertCommand.Parameters.Add(new SQLiteParameter("@SupplierName", supplier.Name));
						insertCommand.Parameters.Add(new SQLiteParameter("@Address1", supplier.Address1));
						insertCommand.Parameters.Add(new SQLiteParameter("@Address2", supplier.Address2));
						insertCommand.Parameters.Add(new SQLiteParameter("@City", supplier.City));
						insertCommand.Parameters.Add(new SQLiteParameter("@State", supplier.State));
						insertCommand.Parameters.Add(new SQLiteParameter("@PostalCode", supplier.PostalCode));
						insertCommand.Parameters.Add(new SQLiteParameter("@Country", supplier.Country));
						insertCommand.Parameters.Add(new SQLiteParameter("@Telephone", supplier.Telephone));
						insertCommand.Parameters.Add(new SQLiteParameter("@Fax", supplier.Fax));
						insertCommand.Parameters.Add(new SQLiteParameter("@EmergencyPhone", supplier.EmergencyPhone));

						SQLiteCommand query = new SQLiteCommand("SELECT last_insert_rowid()", m_Connection, transaction);

						int result = insertCommand.ExecuteNonQuery();
						if (result == 1)
						{
							supplier.Id = Convert.ToInt32(query.ExecuteScalar(), CultureInfo.InvariantCulture);
						}

						insertCommand.Dispose();
						query.Dispose();
					}
					else
					{
						SQLiteCommand updateCommand = new SQLiteCommand(Resources.UpdateSupplier, m_Connection, transaction);
						updateCommand.Parameters.Add(new SQLiteParameter("@SupplierName", supplier.Name));
						updateCommand.Parameters.Add(new SQLiteParameter("@Address1", supplier.Address1));
						updateCommand.Parameters.Add(new SQLiteParameter("@Address2", supplier.Address2));
						updateCommand.Parameters.Add(new SQLiteParameter("@City", supplier.City));
						updateCommand.Parameters.Add(new SQLiteParameter("@State", supplier.State));
						updateCommand.Parameters.Add(new SQLiteParameter("@PostalCode", supplier.PostalCode));
						updateCommand.Parameters.Add(new SQLiteParameter("@Country", supplier.Country));
						updateCommand.Parameters.Add(new SQLiteParameter("@Telephone", supplier.Telephone));
						updateCommand.Parameters.Add(new SQLiteParameter("@Fax", supplier.Fax));
						updateCommand.Parameters.Add(new SQLiteParameter("@EmergencyPhone", supplier.EmergencyPhone));
						updateCommand.Parameters.Add(new SQLiteParameter("@SupplierId", supplier.Id));

						int result = updateCommand.ExecuteNonQuery();
						if (result != 1)
						{
							transaction.Rollback();
							return -1;
						}

						updateCommand.Dispose();
					}

					transaction.Commit();
				}
				catch (SQLiteException ex)
				{
					Console.WriteLine(ex.Message);
					Console.WriteLine(ex.StackTrace);
					transaction.Rollback();
					// Nothing was saved: the id of a rolled-back insert is dropped and -1 reports
					// the failure.
					supplier.Id = originalSupplierId;
					return -1;
				}

				return supplier.Id;
			}
		}

		/// <summary>
		/// Returns every product as a DataTable named Products with five columns. No authority or
		/// language filter applies, so it works before CompetentAuthority is set.
		/// </summary>
		public DataTable GetProducts()
		{
			DataTable dt = new DataTable("Products");

			SQLiteCommand command = new SQLiteCommand("SELECT ProductId, ProductName, UNNumber, CASNumber, ECNumber FROM Product", m_Connection);
			SQLiteDataAdapter adapter = new SQLiteDataAdapter(command);
			adapter.Fill(dt);
			command.Dispose();
			adapter.Dispose();

			return dt;
		}

		/// <summary>
		/// Returns StringName/Text pairs for one language. The language test sits in the inner
		/// join, so strings without a translation in that language are left out rather than
		/// returned empty.
		/// </summary>
		public DataTable GetStrings(GhsLanguage language)
		{
			DataTable dt = new DataTable("StringsT");

			SQLiteCommand command = new SQLiteCommand("SELECT StringName, Text FROM String JOIN StringT ON StringT.StringId = String.StringId AND StringT.LanguageId = @LanguageId", m_Connection);
			command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
			SQLiteDataAdapter adapter = new SQLiteDataAdapter(command);
			adapter.Fill(dt);
			adapter.Dispose();
			command.Dispose();

			return dt;
		}

		/// <summary>
		/// Picks one translation of the statement in the language. The first branch returns
		/// translations linked to the current authority; the second returns the others, whose
		/// left-joined CompetentAuthorityId is NULL. SQLite puts NULLs last in DESC order, so LIMIT
		/// 1 prefers a linked translation. Example: variant T1 linked to authority 2 and T2
		/// unlinked: with authority 2 current, T1 wins; with authority 3 current, either may
		/// return, since nothing orders the unlinked ones.
		/// </summary>
		public GhsPrecautionaryStatement GetPrecautionaryStatement(int precautionaryStatementId, GhsLanguage language)
		{
			GhsPrecautionaryStatement result = null;
			SQLiteCommand command = new SQLiteCommand();
			command.CommandText = "SELECT *" +
				" FROM (" +
				"    SELECT *" +
				"    FROM                PrecautionaryStatement AS PS" +
				"    JOIN                PrecautionaryStatementT AS PST            ON  PST.PrecautionaryStatementId = PS.PrecautionaryStatementId" +
				"                                                                  AND PST.LanguageId               = @LanguageId" +
				"    JOIN                CompetentAuthority_PrecautionaryStatementT AS CA_PST" +
				"                                                                  ON  CA_PST.PrecautionaryStatementTid = PST.PrecautionaryStatementTId" +
				"                                                                  AND CA_PST.CompetentAuthorityId = @CompetentAuthorityId" +
				"    WHERE               PS.PrecautionaryStatementId = @PrecautionaryStatementId" +

				"    UNION ALL" +

				"    SELECT *" +
				"    FROM                PrecautionaryStatement AS PS" +
				"    JOIN                PrecautionaryStatementT AS PST            ON PST.PrecautionaryStatementId = PS.PrecautionaryStatementId" +
				"                                                                 AND PST.LanguageId               = @LanguageId" +
				"    LEFT JOIN           CompetentAuthority_PrecautionaryStatementT AS CA_PST" +
				"                                                                  ON  CA_PST.PrecautionaryStatementTid = PST.PrecautionaryStatementTId" +
				"                                                                  AND CA_PST.CompetentAuthorityId = @CompetentAuthorityId" +
				"    WHERE               PS.PrecautionaryStatementId = @PrecautionaryStatementId" +
				"    AND                 CA_PST.CompetentAuthorityId IS NULL" +
				") AS Q" +
				" ORDER BY         CompetentAuthorityId DESC" +
				" LIMIT            1";
			command.Connection = m_Connection;
			command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
			command.Parameters.Add(new SQLiteParameter("@PrecautionaryStatementId", precautionaryStatementId));
			// LIMIT 1 makes the loop run at most once; null is returned when the statement has no
			// translation in the language.
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				result = new GhsPrecautionaryStatement();
				result.Id = Convert.ToInt32(reader["PrecautionaryStatementId"], CultureInfo.InvariantCulture);
				result.Code = reader["PrecautionaryStatementCode"].ToString();
				result.Statement = reader["PrecautionaryStatement"].ToString();
				// Adds every authority linked to the statement itself, not only the current one.
				AddCompetentAuthorities(result);
			}
			reader.Dispose();
			command.Dispose();
			return result;
		}

		/// <summary>
		/// Lists statements linked to the current authority whose translation in the language is
		/// also linked to it. A statement whose translations are all unlinked is left out, and one
		/// with several linked translations appears once per translation. Requires
		/// CompetentAuthority to be set.
		/// </summary>
		public GhsPrecautionaryStatementCollection GetPrecautionaryStatements(GhsLanguage language)
		{
			GhsPrecautionaryStatementCollection statements = new GhsPrecautionaryStatementCollection();
			SQLiteCommand command = new SQLiteCommand();
			command.CommandText = "SELECT *" + 
				" FROM              PrecautionaryStatement AS PS" +
				" JOIN              CompetentAuthority_PrecautionaryStatement AS CA_PS" +
				"                                                                 ON CA_PS.PrecautionaryStatementId = PS.PrecautionaryStatementId" +
				"                                                                 AND CA_PS.CompetentAuthorityId = @CompetentAuthorityId" +
				" JOIN              PrecautionaryStatementT AS PST" +
				"                                                                 ON PST.PrecautionaryStatementId = PS.PrecautionaryStatementId" +
				"                                                                 AND PST.LanguageId = @LanguageId" +
				" JOIN              CompetentAuthority_PrecautionaryStatementT AS CA_PST" +
                "                                                                 ON CA_PST.PrecautionaryStatementTId = PST.PrecautionaryStatementTId" +
				"                                                                 AND CA_PST.CompetentAuthorityId = @CompetentAuthorityId";
			command.Connection = m_Connection;
			command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				GhsPrecautionaryStatement statement = new GhsPrecautionaryStatement();
				statement.Id = Convert.ToInt32(reader["PrecautionaryStatementId"], CultureInfo.InvariantCulture);
				statement.Code = reader["PrecautionaryStatementCode"].ToString();
				statement.Statement = reader["PrecautionaryStatement"].ToString();
				AddCompetentAuthorities(statement);
				statements.Add(statement);
			}
			reader.Dispose();
			command.Dispose();
			return statements;
		}

		/// <summary>
		/// Ranks translations as GetPrecautionaryStatement does and returns null for a null id or a
		/// statement with no translation in the language. It takes long? because GetHazardCategory
		/// passes the raw column through 'as long?', where a NULL column arrives as null.
		/// </summary>
		public GhsHazardStatement GetHazardStatement(long? hazardStatementId, GhsLanguage language)
		{
			GhsHazardStatement result = null;
			if (hazardStatementId != null)
			{
				SQLiteCommand command = new SQLiteCommand();
				command.CommandText = "SELECT *" +
					" FROM (" +
					"    SELECT *" +
					"    FROM           HazardStatement             AS HS" +
					"    JOIN           HazardStatementT            AS HST            ON HST.HazardStatementId = HS.HazardStatementId" +
					"                                                                 AND HST.LanguageId = @LanguageId" +
					"    JOIN           CompetentAuthority_HazardStatementT AS CA_HST" +
					"                                                                 ON CA_HST.HazardStatementTId = HST.HazardStatementTId" +
					"                                                                 AND CA_HST.CompetentAuthorityId = @CompetentAuthorityId" +
					"    WHERE          HS.HazardStatementId = @HazardStatementId" +

					"    UNION ALL" +

					"    SELECT *" +
					"    FROM           HazardStatement             AS HS" +
					"    JOIN           HazardStatementT            AS HST" +
					"                                                                 ON HST.HazardStatementId = HS.HazardStatementId" +
					"                                                                 AND HST.LanguageId = @LanguageId" +
					"    LEFT JOIN      CompetentAuthority_HazardStatementT AS CA_HST" +
					"                                                                 ON CA_HST.HazardStatementTId = HST.HazardStatementTId" +
					"                                                                 AND CA_HST.CompetentAuthorityId = @CompetentAuthorityId" +
					"    WHERE          HS.HazardStatementId = @HazardStatementId" +
					"    AND            CA_HST.CompetentAuthorityId IS NULL" +
					") AS Q" +
					" ORDER BY         CompetentAuthorityId DESC" +
					" LIMIT            1";

				command.Connection = m_Connection;
				command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
				command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
				command.Parameters.Add(new SQLiteParameter("@HazardStatementId", hazardStatementId));
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					result = new GhsHazardStatement();
					result.Id = Convert.ToInt32(reader["HazardStatementId"], CultureInfo.InvariantCulture);
					// The caller's language object is attached as is, so statements built for one
					// language share that instance.
					result.Language = language;
					result.Code = reader["HazardStatementCode"].ToString();
					result.Statement = reader["HazardStatement"].ToString();
					AddCompetentAuthorities(result);
				}
				reader.Dispose();
				command.Dispose();
			}
			return result;
		}

		/// <summary>
		/// The query text is an embedded resource bound with the language and the current
		/// authority; each row becomes a statement carrying the caller's language and its linked
		/// authorities.
		/// </summary>
		public GhsHazardStatementCollection GetHazardStatements(GhsLanguage language)
		{
			GhsHazardStatementCollection statements = new GhsHazardStatementCollection();
			SQLiteCommand command = new SQLiteCommand(Resources.SelectHazardStatementsByCompetentAuthorityAndLanguage, m_Connection);
			command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				GhsHazardStatement statement = new GhsHazardStatement();
				statement.Id = Convert.ToInt32(reader["HazardStatementId"], CultureInfo.InvariantCulture);
				statement.Language = language;
				statement.Code = reader["HazardStatementCode"].ToString();
				statement.Statement = reader["HazardStatement"].ToString();
				AddCompetentAuthorities(statement);
				statements.Add(statement);
			}
			reader.Dispose();
			command.Dispose();
			return statements;
		}

		/// <summary>
		/// Builds a label from the product row joined with its text in the given language, then
		/// loads the advanced or basic parts. When no row matches, the freshly made GhsLabel comes
		/// back unfilled, never null. The nested loaders bind the current authority, so
		/// CompetentAuthority must be set.
		/// </summary>
		public GhsLabel GetGhsLabel(Int32 productId, GhsLanguage language)
		{
			GhsLabel label = new GhsLabel();
			SQLiteCommand command = new SQLiteCommand(Resources.SelectProductProductT, m_Connection);
			command.Parameters.Add(new SQLiteParameter("@ProductId", productId));
			command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				// Set first, with this database passed along, before the other fields are filled
				// and before label.Advanced picks the loader below.
				label.SetAdvanced((Boolean)reader["Advanced"], this);

				label.ProductId = Convert.ToInt32(reader["ProductId"], CultureInfo.InvariantCulture);
				label.ProductName = reader["ProductName"].ToString();
				// DBNull columns become empty strings through ToString, so a NULL number loads as
				// "" and a later save stores "" rather than NULL.
				label.UNNumber = reader["UNNumber"].ToString();
				label.CASNumber = reader["CASNumber"].ToString();
				label.ECNumber = reader["ECNumber"].ToString();
				label.Supplier = new GhsSupplier()
				{
					Id = Convert.ToInt32(reader["SupplierId"], CultureInfo.InvariantCulture),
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
				};

				//Language specific
				label.PrecautionaryMeasures = reader["PrecautionStatement"].ToString();
				label.SupplementalInformation = reader["SupplementalInformation"].ToString();
				label.FirstAidMeasures = reader["FirstAidText"].ToString();
				label.FireFightingMeasures = reader["FireFightText"].ToString();
				// Set before the mode loaders, which pass label.Language to every nested lookup.
				label.Language = language;

				if (label.Advanced)
				{
					GetAdvancedLabelData(ref label);
				}
				else
				{
					GetBasicLabelData(ref label);
				}
			}
			reader.Dispose();
			command.Dispose();
			return label;
		}

		/// <summary>
		/// Loads a basic label's categories in two tiers. Categories returned by the
		/// SelectInvalidProduct_HazardCategory query come first; only when it returns none does the
		/// SelectProduct_HazardCategory query run, and only that one supplies saved filler text.
		/// The two sets are never mixed. Each id is expanded through GetHazardCategory, so a
		/// category brings its class, statement, signal word and cached symbols.
		/// </summary>
		private void GetBasicLabelData(ref GhsLabel label)
		{
			using (SQLiteCommand command = new SQLiteCommand(Resources.SelectInvalidProduct_HazardCategory, m_Connection))
			{
				command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", this.CompetentAuthority.Id));
				command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
				using (SQLiteDataReader reader = command.ExecuteReader())
				{
					while (reader.Read())
					{
						GhsHazardCategory category = GetHazardCategory(Convert.ToInt32(reader["HazardCategoryId"], CultureInfo.InvariantCulture), label.Language);
						label.HazardCategories.Add(category);
					}
				}
			}

			if (label.HazardCategories.Count == 0)
			{
				using (SQLiteCommand command = new SQLiteCommand(Resources.SelectProduct_HazardCategory, m_Connection))
				{
					command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", this.CompetentAuthority.Id));
					command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
					command.Parameters.Add(new SQLiteParameter("@LanguageId", label.Language.Id));
					using (SQLiteDataReader reader = command.ExecuteReader())
					{
						while (reader.Read())
						{
							GhsHazardCategory category = GetHazardCategory(Convert.ToInt32(reader["HazardCategoryId"], CultureInfo.InvariantCulture), label.Language);
							// The filler text saved with the category, set before Add builds the label's text.
							if (category.HazardStatement != null && !(reader["StatementData"] is DBNull))
								category.HazardStatement.StatementData = reader["StatementData"].ToString();
							label.HazardCategories.Add(category);
						}
					}
				}
			}
		}

		/// <summary>
		/// Loads an advanced label in the same two-tier way. The three SelectInvalidProduct queries
		/// fill signal word, statements and symbols first. The second set, which also restores
		/// saved filler text and may build precautionary text, runs only when a signal word is set
		/// and the first statement and symbol queries added nothing.
		/// </summary>
		private void GetAdvancedLabelData(ref GhsLabel label)
		{
			using (SQLiteCommand command = new SQLiteCommand(Resources.SelectInvalidProduct_SignalWord, m_Connection))
			{
				command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", this.CompetentAuthority.Id));
				command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
				using (SQLiteDataReader reader = command.ExecuteReader())
				{
					while (reader.Read())
					{
						// Each row overwrites the signal word, so with several rows the last one
						// wins.
						label.SignalWord = GetSignalWord(Convert.ToInt32(reader["SignalWordId"], CultureInfo.InvariantCulture), label.Language);
					}
				}
			}

			using (SQLiteCommand command = new SQLiteCommand(Resources.SelectInvalidProduct_HazardStatements, m_Connection))
			{
				command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", this.CompetentAuthority.Id));
				command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
				using (SQLiteDataReader reader = command.ExecuteReader())
				{
					while (reader.Read())
					{
						GhsHazardStatement state = GetHazardStatement(Convert.ToInt32(reader["HazardStatementId"], CultureInfo.InvariantCulture), label.Language);
						label.HazardStatements.Add(state);
					}
				}
			}

			using (SQLiteCommand command = new SQLiteCommand(Resources.SelectInvalidProduct_HazardSymbol, m_Connection))
			{
				command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", this.CompetentAuthority.Id));
				command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
				using (SQLiteDataReader reader = command.ExecuteReader())
				{
					while (reader.Read())
					{
						GhsHazardSymbol symbol = GetHazardSymbol(Convert.ToInt32(reader["HazardSymbolId"], CultureInfo.InvariantCulture));
						label.HazardSymbols.Add(symbol);
					}
				}
			}

			if (label.SignalWord != null && label.HazardStatements.Count == 0 && label.HazardSymbols.Count == 0)
			{
				using (SQLiteCommand command = new SQLiteCommand(Resources.SelectProduct_SignalWord, m_Connection))
				{
					command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
					command.Parameters.Add(new SQLiteParameter("@LanguageId", label.Language.Id));
					using (SQLiteDataReader reader = command.ExecuteReader())
					{
						while (reader.Read())
						{
							label.SignalWord = GetSignalWord(Convert.ToInt32(reader["SignalWordId"], CultureInfo.InvariantCulture), label.Language);
						}
					}
				}

				using (SQLiteCommand command = new SQLiteCommand(Resources.SelectValidProduct_HazardStatements, m_Connection))
				{
					command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
					command.Parameters.Add(new SQLiteParameter("@LanguageId", label.Language.Id));
					command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", this.CompetentAuthority.Id));
					using (SQLiteDataReader reader = command.ExecuteReader())
					{
						while (reader.Read())
						{
							GhsHazardStatement state = GetHazardStatement(Convert.ToInt32(reader["HazardStatementId"], CultureInfo.InvariantCulture), label.Language);
							// Saved filler text replaces whatever the statement carried; a NULL
							// column gives an empty string.
							state.StatementData = reader["StatementData"] is DBNull ? string.Empty : reader["StatementData"].ToString();
							label.HazardStatements.Add(state);
						}
					}
				}

				using (SQLiteCommand command = new SQLiteCommand(Resources.SelectProduct_HazardSymbol, m_Connection))
				{
					command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
					using (SQLiteDataReader reader = command.ExecuteReader())
					{
						while (reader.Read())
						{
							GhsHazardSymbol symbol = GetHazardSymbol(Convert.ToInt32(reader["HazardSymbolId"], CultureInfo.InvariantCulture));
							label.HazardSymbols.Add(symbol);
						}
					}
				}

				// Runs only when the product has no precautionary text in this language, so stored
				// text is never mixed with statement text.
				if (string.IsNullOrEmpty(label.PrecautionaryMeasures))
				{
					using (SQLiteCommand command = new SQLiteCommand(Resources.SelectProduct_PrecautionaryStatement, m_Connection))
					{
						command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
						command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
						using (SQLiteDataReader reader = command.ExecuteReader())
						{
							while (reader.Read())
							{
								GhsPrecautionaryStatement ps = GetPrecautionaryStatement(Convert.ToInt32(reader["PrecautionaryStatementId"], CultureInfo.InvariantCulture), label.Language);
								if (ps != null)
								{
									// Appends each statement followed by a space. Example: "Keep
									// cool." and "Wear gloves." give "Keep cool. Wear gloves. ",
									// trailing space included; a statement with no translation
									// comes back null and is skipped.
									label.PrecautionaryMeasures += ps.Statement + " ";
								}
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Loads all languages once and returns the same cached collection on later calls; a
		/// DatabasePath change clears and drops it, and the next call reloads.
		/// </summary>
		public GhsLanguageCollection GetLanguages()
		{
			if (m_Languages == null)
			{
				m_Languages = new GhsLanguageCollection();
				SQLiteCommand command = new SQLiteCommand("SELECT * FROM Language", m_Connection);
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					m_Languages.Add(new GhsLanguage()
					{
						Name = reader["LanguageName"].ToString(),
						Id = Convert.ToInt32(reader["LanguageId"], CultureInfo.InvariantCulture)
					});
				}
				reader.Dispose();
				command.Dispose();
			}

			return m_Languages;
		}

		/// <summary>
		/// Loads all authorities once, unfiltered, and returns the same cached collection on later
		/// calls; the CompetentAuthority setter checks values against this instance.
		/// </summary>
		public GhsCompetentAuthorityCollection GetCompetentAuthorities()
		{
			if (m_CompetentAuthorities == null)
			{
				m_CompetentAuthorities = new GhsCompetentAuthorityCollection();
				SQLiteCommand command = new SQLiteCommand("SELECT * FROM CompetentAuthority", m_Connection);
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					m_CompetentAuthorities.Add(new GhsCompetentAuthority()
					{
						Id = Convert.ToInt32(reader["CompetentAuthorityId"], CultureInfo.InvariantCulture),
						Name = reader["CompetentAuthorityName"].ToString(),
						RegulationName = reader["RegulationName"].ToString(),
						RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
					});
				}
				reader.Dispose();
				command.Dispose();
			}

			return m_CompetentAuthorities;
		}

		/// <summary>
		/// Looks an authority up by name with a fresh query that bypasses the cache, so it returns
		/// a new object on each call. Null means no match, and a second matching row throws
		/// ArgumentException.
		/// </summary>
		public GhsCompetentAuthority GetCompetentAuthority(string name)
		{
			GhsCompetentAuthority result = null;
			SQLiteCommand command = new SQLiteCommand("SELECT * FROM CompetentAuthority WHERE CompetentAuthorityName = @CompetentAuthorityName", m_Connection);
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityName", name));
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				if (result != null)
				{
					throw new ArgumentException("name should be unique, but returned multiple CA results.");
				}
				result = new GhsCompetentAuthority()
				{
					Id = Convert.ToInt32(reader["CompetentAuthorityId"], CultureInfo.InvariantCulture),
					Name = reader["CompetentAuthorityName"].ToString(),
					RegulationName = reader["RegulationName"].ToString(),
					RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
				};
			}
			reader.Dispose();
			command.Dispose();
			return result;
		}

		/// <summary>
		/// Loads one class with its name in the language. The authority link is a LEFT JOIN, so a
		/// class not linked to the current authority is still returned; a class with no translation
		/// in the language gives null. Reads m_CompetentAuthority.Id, so an authority must be set.
		/// </summary>
		public GhsHazardClass GetHazardClass(int hazardClassId, GhsLanguage language)
		{
			GhsHazardClass hClass = null;
			SQLiteCommand command = new SQLiteCommand("SELECT * FROM HazardClass LEFT JOIN CompetentAuthority_HazardClass ON CompetentAuthority_HazardClass.HazardClassId = HazardClass.HazardClassId AND CompetentAuthority_HazardClass.CompetentAuthorityId = @CompetentAuthorityId JOIN HazardClassT ON HazardClassT.HazardClassId = HazardClass.HazardClassId AND HazardClassT.LanguageId = @LanguageId WHERE HazardClass.HazardClassId = @HazardClassId", m_Connection);
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
			command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
			command.Parameters.Add(new SQLiteParameter("@HazardClassId", hazardClassId));
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				hClass = new GhsHazardClass();
				hClass.Name = reader["HazardClassName"].ToString();
				hClass.Code = reader["HazardClassCode"].ToString();
				hClass.Id = Convert.ToInt32(reader["HazardClassId"], CultureInfo.InvariantCulture);
				hClass.Language = language;
				AddCompetentAuthorities(hClass);
			}
			reader.Dispose();
			command.Dispose();
			return hClass;
		}

		/// <summary>
		/// The query is an embedded resource bound with the current authority and language; each
		/// row becomes a class carrying the caller's language and its linked authorities.
		/// </summary>
		public GhsHazardClassCollection GetHazardClasses(GhsLanguage language)
		{
			GhsHazardClassCollection hazardClasses = new GhsHazardClassCollection();
			SQLiteCommand command = new SQLiteCommand(Resources.SelectHazardClassHazardClassT, m_Connection);
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
			command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				GhsHazardClass hClass = new GhsHazardClass();
				hClass.Name = reader["HazardClassName"].ToString();
				hClass.Code = reader["HazardClassCode"].ToString();
				hClass.Id = Convert.ToInt32(reader["HazardClassId"], CultureInfo.InvariantCulture);
				hClass.Language = language;
				AddCompetentAuthorities(hClass);
				hazardClasses.Add(hClass);
			}
			reader.Dispose();
			command.Dispose();
			return hazardClasses;
		}

		/// <summary>
		/// Expands every category of the class through GetHazardCategory using the class's
		/// Language. That costs one query per category plus its nested lookups. The category query
		/// itself filters only by class id.
		/// </summary>
		public GhsHazardCategoryCollection GetHazardCategories(GhsHazardClass hClass)
		{
			GhsHazardCategoryCollection categories = new GhsHazardCategoryCollection();
			SQLiteCommand command = new SQLiteCommand("SELECT * FROM HazardCategory WHERE HazardClassId = @HazardClassId", m_Connection);
			command.Parameters.Add(new SQLiteParameter("@HazardClassId", hClass.Id));
			command.Parameters.Add(new SQLiteParameter("@LanguageId", hClass.Language.Id));
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
			SQLiteDataReader reader = command.ExecuteReader();
			SQLiteCommand symbolCommand = new SQLiteCommand("SELECT * FROM HazardCategory_HazardSymbol JOIN HazardSymbol ON HazardSymbol.HazardSymbolId = HazardCategory_HazardSymbol.HazardSymbolId WHERE HazardCategoryId = @HazardCategoryId", m_Connection);
			symbolCommand.Parameters.Add("@HazardCategoryId", DbType.Int32);
			while (reader.Read())
			{
				GhsHazardCategory category = GetHazardCategory(Convert.ToInt32(reader["HazardCategoryId"], CultureInfo.InvariantCulture), hClass.Language);
				categories.Add(category);
			}
			symbolCommand.Dispose();
			reader.Dispose();
			command.Dispose();
			return categories;
		}

		/// <summary>
		/// Builds one category from the SelectHazardClassCategory_T resource query, then fills its
		/// class, statement and signal word through nested lookups on the same connection while
		/// this reader is still open. A NULL statement id gives a null HazardStatement, but a NULL
		/// signal word id gives an empty GhsSignalWord. Returns null when the query yields no row.
		/// </summary>
		public GhsHazardCategory GetHazardCategory(int hazardCategoryId, GhsLanguage language)
		{
			GhsHazardCategory category = null;
			SQLiteCommand command = new SQLiteCommand(Resources.SelectHazardClassCategory_T, m_Connection);
			command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
			command.Parameters.Add(new SQLiteParameter("@HazardCategoryId", hazardCategoryId));
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", this.CompetentAuthority.Id));
			SQLiteDataReader reader = command.ExecuteReader();
			SQLiteCommand symbolCommand = new SQLiteCommand("SELECT * FROM HazardCategory_HazardSymbol JOIN HazardSymbol ON HazardSymbol.HazardSymbolId = HazardCategory_HazardSymbol.HazardSymbolId WHERE HazardCategoryId = @HazardCategoryId", m_Connection);
			symbolCommand.Parameters.Add("@HazardCategoryId", DbType.Int32);
			while(reader.Read())
			{
				category = new GhsHazardCategory();
				category.Id = Convert.ToInt32(reader["HazardCategoryId"], CultureInfo.InvariantCulture);
				category.Name = reader["HazardCategoryName"].ToString();
				category.Language = language;
				category.Class = GetHazardClass(Convert.ToInt32(reader["HazardClassId"], CultureInfo.InvariantCulture), language);
				category.HazardStatement = GetHazardStatement(reader["HazardStatementId"] as long?, language);
				category.SignalWord = GetSignalWord(reader["SignalWordId"] as long?, language);

				symbolCommand.Parameters["@HazardCategoryId"].Value = category.Id;
				SQLiteDataReader symbolReader = symbolCommand.ExecuteReader();
				while (symbolReader.Read())
				{
					// Matches link rows against the cached, authority-filtered GetHazardSymbols
					// list, so the category shares those instances and drops symbols absent from
					// the cache. Example: link rows for symbol ids 3 and 7 with a cache holding
					// ids 1 to 5 add only symbol 3.
					foreach (GhsHazardSymbol symbol in this.GetHazardSymbols())
					{
						if (symbol.Id == Convert.ToInt32(symbolReader["HazardSymbolId"], CultureInfo.InvariantCulture))
						{
							category.Symbols.Add(symbol);
						}
					}
				}

				// Adds every authority linked to the category, independent of the current one.
				AddCompetentAuthorities(category);
			}
			symbolCommand.Dispose();
			reader.Dispose();
			command.Dispose();
			return category;
		}

		/// <summary>
		/// Reads every supplier fresh on each call; there is no cache and no authority filter.
		/// </summary>
		public GhsSupplierCollection GetSuppliers()
		{
			GhsSupplierCollection suppliers = new GhsSupplierCollection();
			SQLiteCommand command = new SQLiteCommand("SELECT * FROM Supplier", m_Connection);
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				suppliers.Add(new GhsSupplier()
				{
					Id = Convert.ToInt32(reader["SupplierId"], CultureInfo.InvariantCulture),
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
			command.Dispose();
			return suppliers;
		}

		/// <summary>
		/// Returns the word's text in the language, preferring the translation linked to the
		/// current authority as GetPrecautionaryStatement does. It never returns null: a null id or
		/// a missing translation yields a new, empty GhsSignalWord.
		/// </summary>
		public GhsSignalWord GetSignalWord(long? signalWordId, GhsLanguage language)
		{
			GhsSignalWord word = new GhsSignalWord();
			if (signalWordId != null)
			{
				SQLiteCommand command = new SQLiteCommand();
				command.CommandText = "SELECT *" +
					" FROM (" +
					"    SELECT *" +
					"    FROM           SignalWord SW" +
					"    JOIN           SignalWordT SWT                   ON SWT.SignalWordId = SW.SignalWordId" +
					"                                                      AND SWT.LanguageId = @LanguageId" +
					"    JOIN           CompetentAuthority_SignalWordT CA_SWT ON CA_SWT.SignalWordTId = SWT.SignalWordTId" +
					"                                                      AND CA_SWT.CompetentAuthorityId = @CompetentAuthorityId" +
					"    WHERE          SW.SignalWordId = @SignalWordId" +
					"    UNION ALL" +
					"    SELECT *" +
					"    FROM           SignalWord SW" +
					"    JOIN           SignalWordT SWT                   ON SWT.SignalWordId = SW.SignalWordId" +
					"                                                      AND SWT.LanguageId = @LanguageId" +
					"    LEFT JOIN      CompetentAuthority_SignalWordT CA_SWT ON CA_SWT.SignalWordTId = SWT.SignalWordTId" +
					"                                                      AND CA_SWT.CompetentAuthorityId = @CompetentAuthorityId" +
					"    WHERE          SW.SignalWordId = @SignalWordId" +
					"    AND            CA_SWT.CompetentAuthorityId IS NULL" +
					"	 ) AS Q" +
					" ORDER BY         CompetentAuthorityId DESC" +
					" LIMIT            1";
				command.Connection = m_Connection;
				command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
				command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
				command.Parameters.Add(new SQLiteParameter("@SignalWordId", signalWordId));
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					word = new GhsSignalWord();
					word.Id = Convert.ToInt32(reader["SignalWordId"], CultureInfo.InvariantCulture);
					word.Language = language;
					word.Precedence = Convert.ToInt32(reader["Precedence"], CultureInfo.InvariantCulture);
					word.SignalWord = reader["SignalWord"].ToString();
					AddCompetentAuthorities(word);
				}
				reader.Dispose();
				command.Dispose();
			}
			return word;
		}

		/// <summary>
		/// The collection always starts with one empty GhsSignalWord, followed by each word linked
		/// to the current authority and translated into the language. Each word is reloaded through
		/// GetSignalWord. Example: two linked words give three entries, the empty one first.
		/// </summary>
		public GhsSignalWordCollection GetSignalWords(GhsLanguage language)
		{
			GhsSignalWordCollection words = new GhsSignalWordCollection();
			SQLiteCommand command = new SQLiteCommand("SELECT * FROM SignalWord AS SW JOIN CompetentAuthority_SignalWord CA_SW ON CA_SW.SignalWordId = SW.SignalWordId AND CA_SW.CompetentAuthorityId = @CompetentAuthorityId JOIN SignalWordT AS SWT ON SWT.SignalWordId = SW.SignalWordId AND SWT.LanguageId = @LanguageId", m_Connection);
			command.Parameters.Add(new SQLiteParameter("@LanguageId", language.Id));
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
			SQLiteDataReader reader = command.ExecuteReader();
			words.Add(new GhsSignalWord());
			while (reader.Read())
			{
				words.Add(GetSignalWord(Convert.ToInt32(reader["SignalWordId"], CultureInfo.InvariantCulture), language));
			}
			reader.Dispose();
			command.Dispose();
			return words;
		}

		/// <summary>
		/// Counts categories linked to the current authority whose hazard statement has the same
		/// code as the given statement. It matches by Code, not Id, so all statements sharing that
		/// code are counted together.
		/// </summary>
		public int GetHazardCategoryCount(GhsHazardStatement statement)
		{
			SQLiteCommand command = new SQLiteCommand("SELECT COUNT(*) FROM HazardStatement JOIN HazardCategory ON HazardCategory.HazardStatementId = HazardStatement.HazardStatementId JOIN CompetentAuthority_HazardCategory ON CompetentAuthority_HazardCategory.HazardCategoryId = HazardCategory.HazardCategoryId AND CompetentAuthority_HazardCategory.CompetentAuthorityId = @CompetentAuthorityId WHERE HazardStatement.HazardStatementCode = @HazardStatementCode", m_Connection);
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", this.CompetentAuthority.Id));
			command.Parameters.Add(new SQLiteParameter("@HazardStatementCode", statement.Code));
			int result = Convert.ToInt32(command.ExecuteScalar(), CultureInfo.InvariantCulture);
			command.Dispose();
			return result;
		}

		/// <summary>
		/// Reads one symbol directly, bypassing both the cache and the authority filter, so each
		/// call builds new SvgImage objects; null when the id is unknown. The blob columns are cast
		/// to byte[], so a NULL image column throws InvalidCastException.
		/// </summary>
		public GhsHazardSymbol GetHazardSymbol(Int32 hazardSymbolId)
		{
			GhsHazardSymbol hazardSymbol = null;
			SQLiteCommand command = new SQLiteCommand("SELECT * FROM HazardSymbol WHERE HazardSymbolId = @HazardSymbolId", m_Connection);
			command.Parameters.Add(new SQLiteParameter("@HazardSymbolId", hazardSymbolId));
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				hazardSymbol = new GhsHazardSymbol();
				hazardSymbol.Id = Convert.ToInt32(reader["HazardSymbolId"], CultureInfo.InvariantCulture);
				hazardSymbol.Name = reader["HazardSymbolName"].ToString();
				hazardSymbol.ViewSymbol = new SvgImage(new MemoryStream((byte[])reader["ViewImage"]));
				hazardSymbol.PrintSymbol = new SvgImage(new MemoryStream((byte[])reader["PrintImage"]));
				AddCompetentAuthorities(hazardSymbol);
			}
			return hazardSymbol;
		}

		/// <summary>
		/// Loads once the symbols linked to the authority current at that first call, with both
		/// images decoded. Later calls return the same cached collection even after
		/// CompetentAuthority changes, until DatabasePath is set again.
		/// </summary>
		public GhsHazardSymbolCollection GetHazardSymbols()
		{
			if (m_HazardSymbols == null)
			{
				m_HazardSymbols = new GhsHazardSymbolCollection();
				SQLiteCommand command = new SQLiteCommand("SELECT * FROM HazardSymbol JOIN CompetentAuthority_HazardSymbol ON CompetentAuthority_HazardSymbol.HazardSymbolId = HazardSymbol.HazardSymbolId AND CompetentAuthority_HazardSymbol.CompetentAuthorityId = @CompetentAuthorityId", m_Connection);
				command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					GhsHazardSymbol hazardSymbol = new GhsHazardSymbol();
					hazardSymbol.Id = Convert.ToInt32(reader["HazardSymbolId"], CultureInfo.InvariantCulture);
					hazardSymbol.Name = reader["HazardSymbolName"].ToString();
					hazardSymbol.ViewSymbol = new SvgImage(new MemoryStream((byte[])reader["ViewImage"]));
					hazardSymbol.PrintSymbol = new SvgImage(new MemoryStream((byte[])reader["PrintImage"]));
					AddCompetentAuthorities(hazardSymbol);
					m_HazardSymbols.Add(hazardSymbol);
				}
				reader.Dispose();
				command.Dispose();
			}

			return m_HazardSymbols;
		}

		/// <summary>
		/// Finds the category tied to a statement, using the statement's own Language, which must
		/// be set. When the query returns several rows the last one wins; null means none.
		/// </summary>
		public GhsHazardCategory GetHazardCategory(GhsHazardStatement statement)
		{
			GhsHazardCategory category = null;
			SQLiteCommand command = new SQLiteCommand(Resources.SelectHazardCategoryFromStatement, m_Connection);
			command.Parameters.Add(new SQLiteParameter("@HazardStatementId", statement.Id));
			command.Parameters.Add(new SQLiteParameter("@LanguageId", statement.Language.Id));
			command.Parameters.Add(new SQLiteParameter("@CompetentAuthorityId", m_CompetentAuthority.Id));
			SQLiteCommand symbolCommand = new SQLiteCommand("SELECT * FROM HazardCategory_HazardSymbol JOIN HazardSymbol ON HazardSymbol.HazardSymbolId = HazardCategory_HazardSymbol.HazardSymbolId WHERE HazardCategoryId = @HazardCategoryId", m_Connection);
			symbolCommand.Parameters.Add("@HazardCategoryId", DbType.Int32);
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				category = GetHazardCategory(Convert.ToInt32(reader["HazardCategoryId"], CultureInfo.InvariantCulture), statement.Language);
			}
			reader.Dispose();
			symbolCommand.Dispose();
			command.Dispose();
			return category;
		}

		/// <summary>
		/// Returns names of languages in which the product has non-blank precautionary text. The
		/// CROSS JOIN gives one row per language, and the LEFT JOIN leaves the text NULL where no
		/// translation exists. NULL reads as an empty string, and the regex rejects whitespace-only
		/// text. Example: with two languages and text only in the first, the list holds just that
		/// name. An unknown product id gives an empty list.
		/// </summary>
		public List<String> IsPrecautionaryStatementDefined(GhsLabel label)
		{
			List<String> languages = new List<string>();
			SQLiteCommand command = new SQLiteCommand("SELECT * FROM Product CROSS JOIN Language LEFT JOIN ProductT ON ProductT.ProductId = Product.ProductId AND ProductT.LanguageId = Language.LanguageId WHERE Product.ProductId = @ProductId", m_Connection);
			command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				if (!String.IsNullOrEmpty(reader["PrecautionStatement"].ToString()) && !Regex.IsMatch(reader["PrecautionStatement"].ToString(), @"^\s+$"))
				{
					languages.Add(reader["LanguageName"].ToString());
				}
			}
			reader.Dispose();
			command.Dispose();
			return languages;
		}

		/// <summary>
		/// Same per-language check as IsPrecautionaryStatementDefined, applied to the
		/// SupplementalInformation column.
		/// </summary>
		public List<String> IsSupplementalInformationDefined(GhsLabel label)
		{
			List<String> languages = new List<string>();
			SQLiteCommand command = new SQLiteCommand("SELECT * FROM Product CROSS JOIN Language LEFT JOIN ProductT ON ProductT.ProductId = Product.ProductId AND ProductT.LanguageId = Language.LanguageId WHERE Product.ProductId = @ProductId", m_Connection);
			command.Parameters.Add(new SQLiteParameter("@ProductId", label.ProductId));
			SQLiteDataReader reader = command.ExecuteReader();
			while (reader.Read())
			{
				if (!String.IsNullOrEmpty(reader["SupplementalInformation"].ToString()) && !Regex.IsMatch(reader["SupplementalInformation"].ToString(), @"^\s+$"))
				{
					languages.Add(reader["LanguageName"].ToString());
				}
			}
			reader.Dispose();
			command.Dispose();
			return languages;
		}

		/// <summary>
		/// Deletes only the Product row and reports true when exactly one row went. This method
		/// issues no deletes for link or translation tables.
		/// </summary>
		public Boolean DeleteProduct(Int32 productId)
		{
			SQLiteCommand productCommand = new SQLiteCommand("DELETE FROM Product WHERE ProductId = @ProductId", m_Connection);
			productCommand.Parameters.Add(new SQLiteParameter("@ProductId", productId));
			Int32 result = productCommand.ExecuteNonQuery();
			productCommand.Dispose();

			return result == 1;
		}

		/// <summary>
		/// Deletes a supplier only when no product refers to it. Returns false when products still
		/// reference the supplier, in which case nothing is deleted.
		/// </summary>
		public Boolean DeleteSupplier(Int32 supplierId)
		{
			Int32 result = -1;
			SQLiteCommand productUsageCommand = new SQLiteCommand("SELECT COUNT(ProductId) FROM Product WHERE SupplierId = @SupplierId", m_Connection);
			SQLiteCommand supplierCommand = new SQLiteCommand("DELETE FROM Supplier WHERE SupplierId = @SupplierId", m_Connection);
			productUsageCommand.Parameters.Add(new SQLiteParameter("@SupplierId", supplierId));
			supplierCommand.Parameters.Add(new SQLiteParameter("@SupplierId", supplierId));
			if (Convert.ToInt32(productUsageCommand.ExecuteScalar(), CultureInfo.InvariantCulture) == 0)
			{
				result = supplierCommand.ExecuteNonQuery();
			}
			productUsageCommand.Dispose();
			supplierCommand.Dispose();
			return result != -1;
		}
		#endregion

		#region Utility Methods
		/// <summary>
		/// Each overload appends every authority linked to the item in the matching link table, not
		/// only the current one, and skips null items. Calling it twice on the same object adds
		/// each authority twice.
		/// </summary>
		private void AddCompetentAuthorities(GhsHazardClass hClass)
		{
			if (hClass != null)
			{
				SQLiteCommand command = new SQLiteCommand("SELECT * FROM CompetentAuthority_HazardClass AS CA_HC JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_HC.CompetentAuthorityId AND CA_HC.HazardClassId = @HazardClassId", m_Connection);
				command.Parameters.Add(new SQLiteParameter("@HazardClassId", hClass.Id));
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					hClass.CompetentAuthorities.Add(new GhsCompetentAuthority()
					{
						Id = Convert.ToInt32(reader["CompetentAuthorityId"], CultureInfo.InvariantCulture),
						Name = reader["CompetentAuthorityName"].ToString(),
						RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
						RegulationName = reader["RegulationName"].ToString()
					});
				}
			}
		}

		private void AddCompetentAuthorities(GhsHazardCategory hCat)
		{
			if (hCat != null)
			{
				SQLiteCommand command = new SQLiteCommand("SELECT * FROM CompetentAuthority_HazardCategory AS CA_HC JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_HC.CompetentAuthorityId AND CA_HC.HazardCategoryId = @HazardCategoryId", m_Connection);
				command.Parameters.Add(new SQLiteParameter("@HazardCategoryId", hCat.Id));
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					hCat.CompetentAuthorities.Add(new GhsCompetentAuthority()
					{
						Id = Convert.ToInt32(reader["CompetentAuthorityId"], CultureInfo.InvariantCulture),
						Name = reader["CompetentAuthorityName"].ToString(),
						RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
						RegulationName = reader["RegulationName"].ToString()
					});
				}
			}
		}

		private void AddCompetentAuthorities(GhsHazardStatement hState)
		{
			if (hState != null)
			{
				SQLiteCommand command = new SQLiteCommand("SELECT * FROM CompetentAuthority_HazardStatement AS CA_HS JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_HS.CompetentAuthorityId AND CA_HS.HazardStatementId = @HazardStatementId", m_Connection);
				command.Parameters.Add(new SQLiteParameter("@HazardStatementId", hState.Id));
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					hState.CompetentAuthorities.Add(new GhsCompetentAuthority()
					{
						Id = Convert.ToInt32(reader["CompetentAuthorityId"], CultureInfo.InvariantCulture),
						Name = reader["CompetentAuthorityName"].ToString(),
						RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
						RegulationName = reader["RegulationName"].ToString()
					});
				}
			}
		}

		private void AddCompetentAuthorities(GhsPrecautionaryStatement pState)
		{
			if (pState != null)
			{
				SQLiteCommand command = new SQLiteCommand("SELECT * FROM CompetentAuthority_PrecautionaryStatement AS CA_PS JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_PS.CompetentAuthorityId AND CA_PS.PrecautionaryStatementId = @PrecautionaryStatementId", m_Connection);
				command.Parameters.Add(new SQLiteParameter("@PrecautionaryStatementId", pState.Id));
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					pState.CompetentAuthorities.Add(new GhsCompetentAuthority()
					{
						Id = Convert.ToInt32(reader["CompetentAuthorityId"], CultureInfo.InvariantCulture),
						Name = reader["CompetentAuthorityName"].ToString(),
						RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
						RegulationName = reader["RegulationName"].ToString()
					});
				}
			}
		}

		private void AddCompetentAuthorities(GhsHazardSymbol symbol)
		{
			if (symbol != null)
			{
				// The symbol id filter sits in WHERE rather than in the join condition, which
				// gives the same rows for an inner join.
				SQLiteCommand command = new SQLiteCommand("SELECT * FROM CompetentAuthority_HazardSymbol AS CA_Symbol JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_Symbol.CompetentAuthorityId WHERE CA_Symbol.HazardSymbolId = @HazardSymbolId", m_Connection);
				command.Parameters.Add(new SQLiteParameter("@HazardSymbolId", symbol.Id));
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					symbol.CompetentAuthorities.Add(new GhsCompetentAuthority()
					{
						Id = Convert.ToInt32(reader["CompetentAuthorityId"], CultureInfo.InvariantCulture),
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
				SQLiteCommand command = new SQLiteCommand("SELECT * FROM CompetentAuthority_SignalWord AS CA_SW JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_SW.CompetentAuthorityId AND SignalWordId = @SignalWordId", m_Connection);
				command.Parameters.Add(new SQLiteParameter("@SignalWordId", signalWord.Id));
				SQLiteDataReader reader = command.ExecuteReader();
				while (reader.Read())
				{
					signalWord.CompetentAuthorities.Add(new GhsCompetentAuthority()
					{
						Id = Convert.ToInt32(reader["CompetentAuthorityId"], CultureInfo.InvariantCulture),
						Name = reader["CompetentAuthorityName"].ToString(),
						RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
						RegulationName = reader["RegulationName"].ToString()
					});
				}
			}
		}

		/// <summary>
		/// Turns an image into bytes. Null gives an empty array, EMF and WMF images are copied as
		/// native metafile bytes, and anything else is re-encoded as PNG. On the PNG path the input
		/// image is disposed, so the caller must not use it afterwards; on the metafile path it
		/// stays undisposed.
		/// </summary>
		private Byte[] ImageToBytes(Image image)
		{
			if (image == null)
			{
				return new Byte[0];
			}
			else if (image.RawFormat.Equals(ImageFormat.Emf) || image.RawFormat.Equals(ImageFormat.Wmf))
			{
				return GetBytesFromEmfOrWmf(image);
			}
			else
			{
				MemoryStream pngStream = new MemoryStream();
				image.Save(pngStream, ImageFormat.Png);
				image.Dispose();
				Byte[] result = pngStream.ToArray();
				pngStream.Dispose();
				return result;
			}
		}

		/// <summary>
		/// Reverses ImageToBytes: null or empty bytes give null, so the empty array made for a null
		/// image round-trips back to null; other bytes are decoded by GDI+.
		/// </summary>
		private Image BytesToImage(Byte[] bytes)
		{
			Image resultImage = null;
			if ((bytes != null) && (bytes.Length > 0))
			{
				MemoryStream picStream = new MemoryStream(bytes);
				resultImage = Image.FromStream(picStream);
				picStream.Dispose();
			}
			return resultImage;
		}

		/// <summary>
		/// Copies a metafile's raw bytes with a two-call pattern: the first call with a null buffer
		/// returns the size, and the second fills a buffer of that size. The handle comes from a
		/// clone so the caller's image stays usable, and DeleteEnhMetaFile then frees it. Returns
		/// null when no handle is obtained or the format is neither EMF nor WMF.
		/// </summary>
		private Byte[] GetBytesFromEmfOrWmf(Image image)
		{
			Image clone = (Image)image.Clone();
			uint dataSize = 0;
			Byte[] returnBytes = null;
			Metafile metafile = (Metafile)clone;
			IntPtr mfHandle = metafile.GetHenhmetafile();
			if (mfHandle != IntPtr.Zero)
			{
				if (image.RawFormat.Equals(ImageFormat.Emf))
				{
					dataSize = GetEnhMetaFileBits(mfHandle, 0, null);
					returnBytes = new Byte[dataSize];
					GetEnhMetaFileBits(mfHandle, dataSize, returnBytes);
				}
				else if (image.RawFormat.Equals(ImageFormat.Wmf))
				{
					//16-bit Windows Metafile (wmf) uses GetMetaFileBitsEx instead.
					dataSize = GetMetaFileBitsEx(mfHandle, 0, null);
					returnBytes = new Byte[dataSize];
					GetMetaFileBitsEx(mfHandle, dataSize, returnBytes);
				}
				DeleteEnhMetaFile(mfHandle);
			}
			else
			{
				return null;
			}
			return returnBytes;
		}
		#endregion

		#region Destructors
		~SqliteGhsDatabase ()
		{
			/* Unless the explicit finalizer has been suppressed, 
             * this method executes when the object is finalized.
             * That occurs during garbage collection. */

			Dispose(false);//call the explicit one
		}

		public void Dispose()
		{
			Dispose(true);

			/* Tell the garbage collector not to call the finalizer 
			* because all the cleanup will already have been done. */
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Acts once; later calls do nothing. Only the Dispose() path (disposing true) disposes the
		/// connection and sets it to null, after which every query on this instance throws. The
		/// finalizer path just marks the object disposed.
		/// </summary>
		protected void Dispose(Boolean disposing)
		{
			if (!m_Disposed)
			{
				if (disposing && m_Connection != null)
				{
					m_Connection.Dispose();
					m_Connection = null;
				}

				m_Disposed = true;
			}
		}
		#endregion
	}
}
