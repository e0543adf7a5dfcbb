/*
 * Reads and writes hazard-labelling data in a relational database reached through ODBC: products
 * with their per-language texts, suppliers, hazard classes, categories, statements, signal words,
 * precautionary statements and symbols. Single-item getters choose a translation in the requested
 * language, prefer the one linked to the current competent authority, and then attach every
 * authority linked to the item through the AddCompetentAuthorities overloads. Composite reads such
 * as GetGhsLabel and GetHazardCategory first collect ids from one query and then call the per-item
 * getters, each on a fresh connection, so loading one label takes many round trips. SaveLabel and
 * SaveSupplier wrap their writes in a serializable transaction. New rows get their id from
 * GetLastId, which probes SQL dialects once and remembers the first one that works.
 */
using System;
using System.IO;
using System.Data;
using System.Data.Odbc;
using System.Globalization;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using System.Drawing;
using System.Runtime.InteropServices;
using oblavia.Ghs.Core.Properties;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// Data access over ODBC. DatabasePath serves as the ODBC connection string, and each call
	/// opens and closes its own connection. Languages, competent authorities and hazard symbols are
	/// cached until DatabasePath changes, the symbols also until CompetentAuthority changes. Most
	/// lookups read m_CompetentAuthority.Id, so CompetentAuthority must be set before calling them.
	/// </summary>
	internal class OdbcGhsDatabase : IGhsDatabase, IDisposable
	{
		private const int SSCE_M_DATABASECORRUPTED = 25017;
		private const int SSCE_M_FILENOTFOUND = 25046;
		
		/// <summary>
		/// Each statement reads the last generated id in a different SQL dialect. GetLastId tries
		/// them in this order. PostgreSQL's comes first: a failed statement aborts its transaction,
		/// so no later one could run there.
		/// </summary>
		private static string[] s_IdSqlQueries = { "SELECT LASTVAL();", "SELECT LAST_INSERT_ID();", "SELECT @@IDENTITY;", "SELECT last_insert_rowid();" };
		
		[DllImport("gdi32")]
		private static extern uint GetEnhMetaFileBits(IntPtr hemf, uint cbBuffer, [MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.U1, SizeParamIndex=1), In, Out] byte[] lpbBuffer);

		[DllImport("gdi32")]
		private static extern uint GetMetaFileBitsEx(IntPtr hemf, uint cbBuffer, [MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.U1, SizeParamIndex=1), In, Out] byte[] lpbBuffer);

		[DllImport("gdi32")]
		private static extern IntPtr SetEnhMetaFileBits(uint cbBuffer, [MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.U1, SizeParamIndex=0), In, Out] byte[] lpBuffer);

		[DllImport("gdi32")]
		private static extern bool DeleteEnhMetaFile(IntPtr hemf);
		
		
		/// <summary>
		/// Setting a different path drops the three collection caches and the current authority, so
		/// data cached from the old database is not served for the new one. Setting the same value
		/// keeps all of them. The stored string is handed unchanged to every OdbcConnection this
		/// class opens.
		/// </summary>
		public string DatabasePath
		{
			set
			{
				if(m_DatabasePath != value)
				{
					m_DatabasePath = value;
					
					// Clear empties the collection object itself, not just the field.
					// GetLanguages, GetHazardSymbols and GetCompetentAuthorities hand out the
					// cached instance, so a caller still holding one sees it become empty after
					// the path changes.
					if (m_Languages != null)
						m_Languages.Clear();
					
					m_Languages = null;
					
					if (m_HazardSymbols != null)
						m_HazardSymbols.Clear();
					
					m_HazardSymbols = null;
					
					if (m_CompetentAuthorities != null)
						m_CompetentAuthorities.Clear();
					
					m_CompetentAuthorities = null;
					
					// Lookups that read m_CompetentAuthority.Id throw NullReferenceException until
					// CompetentAuthority is set again for the new database.
					m_CompetentAuthority = null;
				}
			}
			
			get { return m_DatabasePath; }
		}
		
		/// <summary>
		/// The setter accepts only a value that the collection from GetCompetentAuthorities reports
		/// as contained, and the first use may load that collection from the database. The getter
		/// returns null until a value is set, and again after DatabasePath changes.
		/// </summary>
		public GhsCompetentAuthority CompetentAuthority
		{
			set
			{
				// An instance taken from GetCompetentAuthorities is the cached object itself.
				// Whether one built elsewhere, such as by GetCompetentAuthority, passes this check
				// depends on how the collection's Contains compares entries.
				if (!GetCompetentAuthorities().Contains(value))
					throw new ArgumentException("The value used to set CompetentAuthority must be a " +
				                            	"Competent Authority defined in the database");
				
				m_CompetentAuthority = value;
				// The symbol cache holds the old authority's symbols.
				m_HazardSymbols = null;
			}
			
			get { return m_CompetentAuthority; }
		}
		
		private string m_DatabasePath = string.Empty;
		private GhsHazardSymbolCollection m_HazardSymbols = null;
		private GhsLanguageCollection m_Languages = null;
		private GhsCompetentAuthorityCollection m_CompetentAuthorities = null;
		private GhsCompetentAuthority m_CompetentAuthority = null;
		/// <summary>
		/// Holds the SQL text for reading the last generated id, set by TryGetLastId after the
		/// first statement that succeeds. While it is null, GetLastId probes the dialects in
		/// s_IdSqlQueries. DatabasePath does not reset it, so it stays for the life of the
		/// instance.
		/// </summary>
		private string m_DbmsLastIdSql = null;
		private bool m_Disposed;
		
		
		
		
		public OdbcGhsDatabase()
		{
		}
		
		public OdbcGhsDatabase(string dbPath)
		{
			DatabasePath = dbPath;
		}
		
		
		private void ExecuteSQL(string sql)
		{
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			{
				connection.Open();
				ExecuteSQL(sql, connection);
			}
		}
		
		/// <summary>
		/// Runs a multi-statement script over an open connection, each statement through
		/// ExecuteNonQuery with no transaction set on the command. A statement that throws stops
		/// the rest, and the earlier ones are not undone here. Example with NewLine as \r\n:
		/// "CREATE TABLE A (x INT);\r\n-- note\r\nCREATE TABLE B (y INT);" loses its comment line
		/// and splits into "CREATE TABLE A (x INT)" and "CREATE TABLE B (y INT);". The last
		/// statement keeps its semicolon because no line break follows it.
		/// </summary>
		private static void ExecuteSQL(string sql, OdbcConnection connection)
		{
			//Split the script up into SQL statements
			// Lines are split on Environment.NewLine, and empty lines are dropped. A script using
			// a different line ending stays a single line.
			List<string> list = new List<string>(sql.Split(new string[] { System.Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries));
			// Walks from the end so that RemoveAt does not shift the indexes still to be visited.
			// Only lines whose first two characters are -- are removed; an indented comment, or a
			// comment after code on the same line, stays in the SQL.
			for (int i = list.Count - 1; i >= 0; i--)
			{
				if (list[i].StartsWith("--", StringComparison.OrdinalIgnoreCase))
				{
					list.RemoveAt(i);
				}
			}
			
			string noCommentSql = string.Join(Environment.NewLine, list.ToArray());
			// A statement ends only where a semicolon is followed directly by a line break.
			// Several statements on one line, or a semicolon followed by spaces, stay in one
			// command.
			string[] stmts = noCommentSql.Split(new string[] { ";" + Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
			
			
			using (OdbcCommand cmd = new OdbcCommand())
			{
				cmd.Connection = connection;
				
				foreach(string sqlStmt in stmts)
				{
					// Skips chunks that are empty or only whitespace, such as a blank tail after
					// the final terminator.
					if (Regex.IsMatch(sqlStmt, @"\S+"))
					{
						cmd.CommandText = sqlStmt;
						cmd.ExecuteNonQuery();
					}
				}
			}
		}
		
		
		
		
		/// <summary>
		/// Lists the tables whose presence VerifySchema checks, filled once from s_raSchemaTables
		/// by the static constructor. Only table names are tested, not their columns.
		/// </summary>
		private static StringCollection s_SchemaTables = new StringCollection();
		private static string[] s_raSchemaTables = new string[] { "Language", "String", "StringT",	"HazardClass", "HazardClassT", 
																	"HazardStatement", "HazardStatementT", "SignalWord", "SignalWordT", "HazardSymbol", 
																	"HazardCategory", "HazardCategory_HazardSymbol", "HazardCategoryT", "PrecautionaryStatement", 
																	"PrecautionaryStatementT", "Supplier", "SpecificHazard", "Product", "ProductT",
																	 "Product_HazardCategory", "Product_HazardCategory_T", "Product_SignalWord", 
																	"Product_HazardStatement", "Product_HazardStatement_T", "Product_HazardSymbol", 
																	"Product_PrecautionaryStatement", "Alias", "Product_Alias", "TargetOrgan", 
																	"Product_TargetOrgan", "OshaHazard", "Product_OshaHazard", "CompetentAuthority", 
																	 "CompetentAuthority_HazardClass", "CompetentAuthority_HazardCategory", 
																	"CompetentAuthority_HazardStatement", "CompetentAuthority_HazardStatementT", "CompetentAuthority_PrecautionaryStatement",
																	 "CompetentAuthority_PrecautionaryStatementT", "CompetentAuthority_HazardSymbol",
																	"CompetentAuthority_SignalWord", "CompetentAuthority_SignalWordT" };
		
		static OdbcGhsDatabase()
		{
			s_SchemaTables.AddRange(s_raSchemaTables);
		}
		
		/// <summary>
		/// Returns false at the first table on the list that a SELECT cannot query, and true when
		/// every table answers. A table with the right name but different columns still passes.
		/// </summary>
		public bool VerifySchema()
		{
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			{
				// Open sits outside the try, so a bad connection string or an unreachable server
				// throws instead of returning false.
				connection.Open();
				foreach(string tableName in s_SchemaTables)
				{
					string sql = string.Format(CultureInfo.InvariantCulture, "SELECT * FROM {0}", tableName);
					
					using (OdbcCommand cmd = new OdbcCommand(sql, connection))
					{
						try
						{
							// The reader is opened and disposed without reading any rows; running
							// the query is enough to show that the table exists.
							using (OdbcDataReader reader = cmd.ExecuteReader())
							{
								
							}
						}
						catch(OdbcException)
						{
							return false;
						}
					}
				}
			}
			return true;
		}
		
		public static bool CreateGhsDatabase(string path)
		{
			return false;
		}
		
		private static void CreateTables(OdbcConnection connection)
		{
			ExecuteSQL(Properties.Resources.CreateTables, connection);
		}
		
		private static void CreateDefaultLanguages(OdbcConnection connection)
		{
			ExecuteSQL(Properties.Resources.CreateDefaultLanguages, connection);
		}
		
		private static void CreateDefaultCompetentAuthorities(OdbcConnection connection)
		{
			ExecuteSQL(Properties.Resources.CreateDefaultCompetentAuthorities, connection);
		}
		
		private static void CreateHazardData(OdbcConnection connection)
		{
			ExecuteSQL(Properties.Resources.CreateHazardData, connection);
		}
		
		private static void CreatePrecautionaryStatements(OdbcConnection connection)
		{
			ExecuteSQL(Properties.Resources.CreatePrecautionStatements, connection);
		}
		
		private static void CreateHazardSymbols(OdbcConnection connection)
		{
			using (OdbcCommand cmd = new OdbcCommand("INSERT INTO HazardSymbol (HazardSymbolName, ViewImage, PrintImage) VALUES (?, ?, ?)", connection))
			{
				cmd.Parameters.Add(@"@HazardSymbolName", typeof(string));
				cmd.Parameters.Add(@"@ViewImage", typeof(string));
				cmd.Parameters.Add(@"@PrintImage", typeof(string));
				
				cmd.Parameters["@HazardSymbolName"].Value = "Compressed";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Compressed;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pCompressed;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Corrosive";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Corrosive;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pCorrosive;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Environment";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Environment;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pEnvironment;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Exclamation";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Exclamation;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pExclamation;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Explosive";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Explosive;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pExplosive;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Explosive5";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Explosive5;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pExplosive5;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Explosive6";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Explosive6;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pExplosive6;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Flammable";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Flammable;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pFlammable;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Health";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Health;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pHealth;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Oxidizing";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Oxidizing;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pOxidizing;
				cmd.ExecuteNonQuery();
				
				cmd.Parameters["@HazardSymbolName"].Value = "Skull";
				cmd.Parameters["@ViewImage"].Value = Properties.Resources.Skull;
				cmd.Parameters["@PrintImage"].Value = Properties.Resources.pSkull;
				cmd.ExecuteNonQuery();
			}
		}
		
		private static void CreateEuRelationships(OdbcConnection connection)
		{
			ExecuteSQL(Properties.Resources.CreateEuRelationships, connection);
		}
		
		private static void CreateOshaRelationships(OdbcConnection connection)
		{
			ExecuteSQL(Properties.Resources.CreateOshaRelationships, connection);
		}
		
		
		#region Saving
		/// <summary>
		/// Writes a label and its links inside one serializable transaction and returns the product
		/// id, or -1 when an OdbcException rolls everything back. ProductId -1 marks a new label,
		/// which InsertLabel creates and gives an id; any other value is updated in place. Which
		/// link rows follow depends on Advanced: signal word, hazard statements and symbols for
		/// advanced labels, hazard categories otherwise. Because UpdateLabel first deletes the old
		/// links, a save replaces the product's links rather than merging them.
		/// </summary>
		public int SaveLabel(GhsLabel label)
		{
			using (OdbcConnection connection = new OdbcConnection(DatabasePath))
			{
				connection.Open();
				
				// Kept so a failed save can restore -1 on a label whose insert was rolled back.
				// Without that, the label would carry an id that no row has, and the next save
				// would attempt an update instead of an insert.
				int originalProductId = label.ProductId;
				// Serializable keeps the insert, the following last-id read and the
				// delete-then-reinsert of links from interleaving with other writers, on servers
				// that honour this level.
				using (OdbcTransaction tx = connection.BeginTransaction(IsolationLevel.Serializable))
				{
					try
					{
						if (label.ProductId == -1)
							InsertLabel(label, connection, tx);
						else
							UpdateLabel(label, connection, tx);
						
						
						
						// Advanced was also written into the Product row by the insert or update.
						// GetGhsLabel later uses that stored flag to decide which link tables to
						// read back.
						if (label.Advanced)
						{
							//Save the signal word
							if (label.SignalWord != null && label.SignalWord.Id != -1)
							{								
								// A missing signal word, or one with Id -1, writes no row.
								// UpdateLabel has already removed the old row, so the product then
								// has no saved signal word.
								using (OdbcCommand cmd = new OdbcCommand("INSERT INTO Product_SignalWord (ProductId, SignalWordId) VALUES (?, ?)",
								                                         connection, tx))
								{
									cmd.Parameters.Add("@ProductId", label.ProductId);
									cmd.Parameters.Add("@SignalWordId", label.SignalWord.Id);
									
									cmd.ExecuteNonQuery();
								}
							}
							
							//Save the hazard statements
							using (OdbcCommand cmd = new OdbcCommand("INSERT INTO Product_HazardStatement (ProductId, HazardStatementId) " +
																	" VALUES (?, ?)", connection, tx))
							using (OdbcCommand language_cmd = new OdbcCommand("INSERT INTO Product_HazardStatement_T (Product_HazardStatementId, " +
																				" LanguageId, StatementData) " +
																				" SELECT Product_HazardStatementId, ?, ? FROM Product_HazardStatement " +
																				" WHERE ProductId = ? AND HazardStatementId = ?;", connection, tx))
							using (OdbcCommand symbol_cmd = new OdbcCommand("INSERT INTO Product_HazardSymbol (ProductId, HazardSymbolId) VALUES (?, ?)",
							                                        		connection, tx))
							{
								// ODBC binds ? placeholders by position, not by name, so each Add
								// must follow the order of the ? marks in its SQL; the names only
								// label the parameters. ProductId and the label's language stay
								// fixed for both loops, while the per-item values are set inside
								// them.
								cmd.Parameters.Add("@ProductId", label.ProductId);
								// typeof(string) becomes the parameter's value here, a placeholder
								// object that the loop replaces before any execution. With an
								// empty collection, the command never runs.
								cmd.Parameters.Add("@HazardStatementId", typeof(string));
								language_cmd.Parameters.Add("@LanguageId", label.Language.Id);
								language_cmd.Parameters.Add("@StatementData", typeof(string));
								language_cmd.Parameters.Add("@ProductId", label.ProductId);
								language_cmd.Parameters.Add("@HazardStatementId", typeof(int));
								symbol_cmd.Parameters.Add("@ProductId", label.ProductId);
								symbol_cmd.Parameters.Add("@HazardSymbolId", typeof(int));
								
								// A null collection skips the statements but not the symbols
								// below. A statement whose StatementData is null is saved with an
								// empty string rather than NULL.
								if (label.HazardStatements != null) //Hazard Statements
								{
									foreach (GhsHazardStatement statement in label.HazardStatements)
									{
										cmd.Parameters["@HazardStatementId"].Value = statement.Id;
										language_cmd.Parameters["@HazardStatementId"].Value = statement.Id;
										language_cmd.Parameters["@StatementData"].Value = (statement.StatementData == null ? string.Empty : statement.StatementData);
										
										// The link row goes in first because language_cmd copies
										// its key with INSERT … SELECT on product and statement;
										// in the reverse order the SELECT would find nothing and
										// no translation row would be written. If a statement
										// appears twice in the list, the second SELECT matches
										// both link rows and writes a translation for each.
										cmd.ExecuteNonQuery();
										language_cmd.ExecuteNonQuery();
									}
								}
								
								if (label.HazardSymbols != null) //Hazard Symbol's
								{
									// Each symbol in the list adds one Product_HazardSymbol row,
									// so a symbol listed twice adds two.
									foreach (GhsHazardSymbol symbol in label.HazardSymbols)
									{
										symbol_cmd.Parameters["@HazardSymbolId"].Value = symbol.Id;
										symbol_cmd.ExecuteNonQuery();
									}
								}
							}
						}
						else
						{
							// Basic labels store hazard categories instead. Both SQL texts come
							// from resources and receive their ? values in the order added below:
							// the category link first, then its per-language text.
							using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.InsertProduct_HazardCategory, connection, tx))
							using (OdbcCommand lang_cmd = new OdbcCommand(Resources.SQL.Odbc.InsertProduct_HazardCategory_T, connection, tx))
							{
								cmd.Parameters.Add("@ProductId", label.ProductId);
								cmd.Parameters.Add("@HazardCategoryId", typeof(int));
								lang_cmd.Parameters.Add("@LanguageId", label.Language.Id);
								lang_cmd.Parameters.Add("@StatementData", typeof(string));
								lang_cmd.Parameters.Add("@ProductId", label.ProductId);
								lang_cmd.Parameters.Add("@HazardCategoryId", typeof(int));
								
								// An empty collection leaves the product with no category links,
								// since UpdateLabel has already deleted the old ones.
								foreach (GhsHazardCategory cat in label.HazardCategories)
								{
									cmd.Parameters["@HazardCategoryId"].Value = cat.Id;
									lang_cmd.Parameters["@HazardCategoryId"].Value = cat.Id;
									// The category's own hazard statement carries the text to
									// store. With no statement or no data, an empty string is
									// stored, so the per-language row is still written.
									if (cat.HazardStatement != null && cat.HazardStatement.StatementData != null)
										lang_cmd.Parameters["@StatementData"].Value = cat.HazardStatement.StatementData;
									else
										lang_cmd.Parameters["@StatementData"].Value = string.Empty;
									
									cmd.ExecuteNonQuery();
									lang_cmd.ExecuteNonQuery();
								}
							}
						}
						
						tx.Commit();
					}
					catch(OdbcException ex)
					{
						Console.WriteLine(ex.Message);
						Console.WriteLine(ex.StackTrace);
						// The rollback also undoes the product insert, so the id read by GetLastId
						// is discarded. Only OdbcException lands here: the plain Exception that
						// GetLastId throws when no dialect works leaves SaveLabel instead of
						// producing -1.
						tx.Rollback();
						label.ProductId = originalProductId;
						return -1;
					}
				}
			}
			// Reached after Commit. For a new label this is the id that InsertLabel set from
			// GetLastId.
			return label.ProductId;
		}
		
		private int InsertLabel(GhsLabel label, OdbcConnection connection, OdbcTransaction tx)
		{
			// Inserts the Product row and then its translation for label.Language, setting
			// label.ProductId between the two because ProductT needs it. SaveLabel ignores the
			// returned value and reads label.ProductId instead. The Add order below must match the
			// ? order in Resources.SQL.Odbc.InsertProduct and InsertProductT.
			using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.InsertProduct, connection, tx))
			using (OdbcCommand cmdT = new OdbcCommand(Resources.SQL.Odbc.InsertProductT, connection, tx))
			{
				//Insert Product
				cmd.Parameters.Add(@"@SupplierId", label.Supplier.Id);
				cmd.Parameters.Add(@"@Advanced", label.Advanced);
				cmd.Parameters.Add(@"@ProductName", label.ProductName);
				cmd.Parameters.Add(@"@PrecautionSymbols", string.Empty);
				// Null UN, CAS and EC numbers are stored as SQL NULL, while empty strings are
				// stored as they are. GetGhsLabel reads both back as an empty string, so a label
				// that is loaded and saved again writes empty strings instead of NULL.
				cmd.Parameters.Add(@"@UNNumber", label.UNNumber != null ? label.UNNumber : (object)DBNull.Value);
				cmd.Parameters.Add(@"@CASNumber", label.CASNumber != null ? label.CASNumber : (object)DBNull.Value);
				cmd.Parameters.Add(@"@ECNumber", label.ECNumber != null ? label.ECNumber : (object)DBNull.Value);
				
				cmd.ExecuteNonQuery();
				// Must run straight after the insert, on the same connection and transaction,
				// because the dialects in s_IdSqlQueries report the last id generated in the
				// current session.
				label.ProductId = GetLastId(connection, tx);
				
				//Insert ProductT
				cmdT.Parameters.Add("@ProductId", label.ProductId);
				cmdT.Parameters.Add("@LanguageId", label.Language.Id);
				cmdT.Parameters.Add("@PrecautionStatement", label.PrecautionaryMeasures);
				cmdT.Parameters.Add("@SupplementalInformation", label.SupplementalInformation);
				cmdT.Parameters.Add("@FirstAidText", label.FirstAidMeasures);
				cmdT.Parameters.Add("@FireFightText", label.FireFightingMeasures);
				
				cmdT.ExecuteNonQuery();
			}
			
			return label.ProductId;
		}
		
		/// <summary>
		/// Updates the Product row and the translation for label.Language, then deletes the
		/// product's link rows so that SaveLabel can write the current set. Commands are built
		/// first and run further down: product update, translation update or insert, then the four
		/// deletes.
		/// </summary>
		private int UpdateLabel(GhsLabel label, OdbcConnection connection, OdbcTransaction tx)
		{
			//Update Product
			OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.UpdateProduct, connection, tx);
			cmd.Parameters.Add(@"@SupplierId", label.Supplier.Id);
			cmd.Parameters.Add(@"@Advanced", label.Advanced);
			cmd.Parameters.Add(@"@ProductName", label.ProductName);
			cmd.Parameters.Add(@"@PrecautionSymbols", string.Empty);
			cmd.Parameters.Add(@"@UNNumber", label.UNNumber != null ? label.UNNumber : (object)DBNull.Value);
			cmd.Parameters.Add(@"@CASNumber", label.CASNumber != null ? label.CASNumber : (object)DBNull.Value);
			cmd.Parameters.Add(@"@ECNumber", label.ECNumber != null ? label.ECNumber : (object)DBNull.Value);
			// ModifyDate takes the local clock of the client machine, not the server's.
			cmd.Parameters.Add(@"@ModifyDate", DateTime.Now);
			cmd.Parameters.Add(@"@ProductId", label.ProductId);
			
			//Update ProductT
			OdbcCommand cmdT = new OdbcCommand(Resources.SQL.Odbc.UpdateProductT, connection, tx);
			cmdT.Parameters.Add("@PrecautionStatement", label.PrecautionaryMeasures);
			cmdT.Parameters.Add("@SupplementalInformation", label.SupplementalInformation);
			cmdT.Parameters.Add("@FirstAidText", label.FirstAidMeasures);
			cmdT.Parameters.Add("@FireFightText", label.FireFightingMeasures);
			cmdT.Parameters.Add("@ProductId", label.ProductId);
			cmdT.Parameters.Add("@LanguageId", label.Language.Id);
			
			
			//Delete supplemental tables
			OdbcCommand del_cmd = new OdbcCommand("DELETE FROM Product_SignalWord WHERE ProductId = ?", connection, tx);
			// The four deletes clear every link table this class writes for a product, covering
			// links of both label modes. A label switched from advanced to basic therefore loses
			// its signal word, statements and symbols and keeps only the categories SaveLabel
			// writes next.
			del_cmd.Parameters.Add("@ProductId", label.ProductId);
			
			OdbcCommand del_symbol_cmd = new OdbcCommand("DELETE FROM Product_HazardSymbol WHERE ProductId = ?", connection, tx);
			del_symbol_cmd.Parameters.Add("@ProductId", label.ProductId);
			
			OdbcCommand del_statement_cmd = new OdbcCommand("DELETE FROM Product_HazardStatement WHERE ProductId = ?", connection, tx);
			del_statement_cmd.Parameters.Add("@ProductId", label.ProductId);
			
			OdbcCommand del_category_cmd = new OdbcCommand("DELETE FROM Product_HazardCategory WHERE ProductId = ?", connection, tx);													
			del_category_cmd.Parameters.Add("@ProductId", label.ProductId);
			
			
			
			//Execute commands
			cmd.ExecuteNonQuery();
			// When the translation update reports 0 rows, a ProductT row is inserted for
			// label.Language with the same values. This is how a product gets its text in a
			// language it was not yet saved in; rows in other languages are left untouched.
			if (cmdT.ExecuteNonQuery() == 0)
			{
				//No existing ProductT row, so insert a new one.
				OdbcCommand insert_cmdT = new OdbcCommand(Resources.SQL.Odbc.InsertProductT, connection, tx);
				insert_cmdT.Parameters.Add("@ProductId", label.ProductId);
				insert_cmdT.Parameters.Add("@LanguageId", label.Language.Id);
				insert_cmdT.Parameters.Add("@PrecautionStatement", label.PrecautionaryMeasures);
				insert_cmdT.Parameters.Add("@SupplementalInformation", label.SupplementalInformation);
				insert_cmdT.Parameters.Add("@FirstAidText", label.FirstAidMeasures);
				insert_cmdT.Parameters.Add("@FireFightText", label.FireFightingMeasures);
				
				insert_cmdT.ExecuteNonQuery();
				insert_cmdT.Dispose();
			}
			
			//Supplemental tables
			del_cmd.ExecuteNonQuery();
			del_symbol_cmd.ExecuteNonQuery();
			del_statement_cmd.ExecuteNonQuery();
			del_category_cmd.ExecuteNonQuery();
			
			
			//Dispose of commands
			cmd.Dispose();
			cmdT.Dispose();
			
			del_cmd.Dispose();
			del_symbol_cmd.Dispose();
			del_statement_cmd.Dispose();
			del_category_cmd.Dispose();
			
			return label.ProductId;
		}
		
		
		/// <summary>
		/// Inserts a supplier whose Id is -1, or updates the row matching its Id, inside a
		/// serializable transaction, and returns the supplier's id or -1. An insert that affects a
		/// number of rows other than one leaves Id at -1 but still commits. An update that matches
		/// no row rolls back and returns -1.
		/// </summary>
		public int SaveSupplier(GhsSupplier supplier)
		{
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			{
				connection.Open();
				int originalSupplierId = supplier.Id;
				
				using (OdbcTransaction tx = connection.BeginTransaction(IsolationLevel.Serializable))
				{
					try
					{
						if (supplier.Id == -1)
						{
							OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.InsertSupplier, connection, tx);
							
							cmd.Parameters.Add(@"@SupplierName", supplier.Name);
							cmd.Parameters.Add(@"@Address1", supplier.Address1);
							cmd.Parameters.Add(@"@Address2", supplier.Address2);
							cmd.Parameters.Add(@"@City", supplier.City);
							cmd.Parameters.Add(@"@State", supplier.State);
							cmd.Parameters.Add(@"@PostalCode", supplier.PostalCode);
							cmd.Parameters.Add(@"@Country", supplier.Country);
							cmd.Parameters.Add(@"@Telephone", supplier.Telephone);
							cmd.Parameters.Add(@"@Fax", supplier.Fax);
							cmd.Parameters.Add(@"@EmergencyPhone", supplier.EmergencyPhone);
							
							int rowsAffected = cmd.ExecuteNonQuery();
							
							// GetLastId runs only after a one-row insert. On success supplier.Id
							// becomes the new key, and the catch below restores the old value if
							// anything later throws an OdbcException.
							if (rowsAffected == 1)
								supplier.Id = GetLastId(connection, tx);
							
							cmd.Dispose();
						}
						else
						{
							OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.UpdateSupplier, connection, tx);
							
							cmd.Parameters.Add(@"@SupplierName", supplier.Name);
							cmd.Parameters.Add(@"@Address1", supplier.Address1);
							cmd.Parameters.Add(@"@Address2", supplier.Address2);
							cmd.Parameters.Add(@"@City", supplier.City);
							cmd.Parameters.Add(@"@State", supplier.State);
							cmd.Parameters.Add(@"@PostalCode", supplier.PostalCode);
							cmd.Parameters.Add(@"@Country", supplier.Country);
							cmd.Parameters.Add(@"@Telephone", supplier.Telephone);
							cmd.Parameters.Add(@"@Fax", supplier.Fax);
							cmd.Parameters.Add(@"@EmergencyPhone", supplier.EmergencyPhone);
							cmd.Parameters.Add(@"@SupplierId", supplier.Id);
							
							int rowsAffected = cmd.ExecuteNonQuery();
							
							// An Id matching no row, or several rows, counts as failure. The
							// rollback then only ends the transaction.
							if (rowsAffected != 1)
							{
								tx.Rollback();
								return (-1);
							}
							
							cmd.Dispose();
						}
						
						tx.Commit();
					}
					catch(OdbcException ex)
					{
						Console.WriteLine(ex.Message);
						Console.WriteLine(ex.StackTrace);
						
						// Nothing was saved: the id of a rolled-back insert is dropped and -1
						// reports the failure.
						tx.Rollback();
						supplier.Id = originalSupplierId;
						return (-1);
					}
					
					// For an insert that affected no row, this is still -1.
					return supplier.Id;
				}
			}
		}
		
		#endregion
		
		#region Data fetching
		
		/// <summary>
		/// Returns every product as a DataTable named Products with the five listed columns, in the
		/// order the server returns them. No translation or authority filter applies.
		/// </summary>
		public DataTable GetProducts()
		{
			DataTable table = new DataTable("Products");
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT ProductId, ProductName, UNNumber, CASNumber, ECNumber FROM Product", connection))
			using (OdbcDataAdapter adapter = new OdbcDataAdapter(cmd))
			{
				connection.Open();
				
				adapter.Fill(table);
			}
			
			return table;
		}
		
		/// <summary>
		/// Returns the name and text of each string translated into language. The language test
		/// sits in the ON clause of an inner join, so strings without such a translation are left
		/// out rather than returned with NULL text.
		/// </summary>
		public DataTable GetStrings(GhsLanguage language)
		{
			DataTable table = new DataTable("StringsT");
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT StringName, Text FROM String JOIN StringT ON StringT.StringId = String.StringId AND StringT.LanguageId = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@LanguageId", language.Id);
				
				using (OdbcDataAdapter adapter = new OdbcDataAdapter(cmd))
				{
					adapter.Fill(table);
				}
			}
			
			return table;
		}
		
		
		/// <summary>
		/// Loads one precautionary statement in language, preferring the translation linked to the
		/// current authority over an unlinked one. Example: statement 7 has translation T1 linked
		/// to authority 2 and T2 linked to none. For authority 2 the result is T1. For authority 3
		/// both rows come from the second branch with NULL, and the last one read wins.
		/// CompetentAuthorities then lists every authority linked to the statement, not only the
		/// current one.
		/// </summary>
		public GhsPrecautionaryStatement GetPrecautionaryStatement(int precautionaryStatementId, GhsLanguage language)
		{
			GhsPrecautionaryStatement pStatement = null;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(null, connection))
			{
				connection.Open();
				// The first branch returns translations linked to the current authority. The
				// second returns those not linked to it, marked by a NULL authority id. UNION ALL
				// keeps both, and the descending sort puts the linked rows together.
				cmd.CommandText = @"SELECT * FROM ("									
									+ " SELECT PST.PrecautionaryStatementId, PrecautionaryStatement, PrecautionaryStatementCode, CA_PST.CompetentAuthorityId" 
									+ " FROM PrecautionaryStatement AS PS "
									+ " JOIN PrecautionaryStatementT AS PST "
									+ " 	ON PST.PrecautionaryStatementId = PS.PrecautionaryStatementId "
									+ "		AND PST.LanguageId = ? "
									+ " JOIN CompetentAuthority_PrecautionaryStatementT AS CA_PST ON CA_PST.PrecautionaryStatementTid = PST.PrecautionaryStatementTId AND CA_PST.CompetentAuthorityId = ?"
									+ " WHERE PS.PrecautionaryStatementId = ?"
									+ " UNION ALL"
									+ " SELECT PST.PrecautionaryStatementId, PrecautionaryStatement, PrecautionaryStatementCode, CA_PST.CompetentAuthorityId" 
									+ " FROM PrecautionaryStatement AS PS"
									+ " JOIN PrecautionaryStatementT AS PST "
									+ " 	ON PST.PrecautionaryStatementId = PS.PrecautionaryStatementId "
									+ "		AND PST.LanguageId = ? "
									+ " LEFT JOIN CompetentAuthority_PrecautionaryStatementT AS CA_PST ON CA_PST.PrecautionaryStatementTid = PST.PrecautionaryStatementTId AND CA_PST.CompetentAuthorityId = ?"
									+ " WHERE PS.PrecautionaryStatementId = ?"
									+ "		AND CA_PST.CompetentAuthorityId IS NULL"
									+ " ) AS Q ORDER BY CompetentAuthorityId DESC";
				// Six values fill six ? marks: language, authority and statement id for the first
				// branch, then the same three for the second. The suffixed names only keep the
				// labels distinct.
				cmd.Parameters.Add("@LanguageId", language.Id);
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@PrecautionaryStatementId", precautionaryStatementId);
				cmd.Parameters.Add("@LanguageId1", language.Id);
				cmd.Parameters.Add("@CompetentAuthorityId1", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@PrecautionaryStatementId1", precautionaryStatementId);
				
				using(OdbcDataReader reader = cmd.ExecuteReader())
				{
					// The loop stops at the translation linked to the authority, wherever the
					// server sorts NULL, and otherwise keeps the last unlinked one. No rows leaves
					// it null, and AddCompetentAuthorities then does nothing.
					while(reader.Read())
					{
						pStatement = new GhsPrecautionaryStatement();
						pStatement.Id = (int)reader["PrecautionaryStatementId"];
						pStatement.Code = reader["PrecautionaryStatementCode"].ToString();
						pStatement.Statement = reader["PrecautionaryStatement"].ToString();
						if (!(reader["CompetentAuthorityId"] is DBNull)) break;
					}
				}
			}
			
			AddCompetentAuthorities(pStatement);
			
			return pStatement;
		}
		
		/// <summary>
		/// Lists the statements linked to the current authority whose translation in language is
		/// itself linked to that authority. Unlike GetPrecautionaryStatement there is no fallback:
		/// a statement with only unlinked translations is left out, and one with two linked
		/// translations appears twice.
		/// </summary>
		public GhsPrecautionaryStatementCollection GetPrecautionaryStatements(GhsLanguage language)
		{
			GhsPrecautionaryStatementCollection pStatements = new GhsPrecautionaryStatementCollection();
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(null, connection)) 
			{
				connection.Open();
				cmd.CommandText = @"SELECT * FROM PrecautionaryStatement AS PS " +
					"JOIN CompetentAuthority_PrecautionaryStatement AS CA_PS ON CA_PS.PrecautionaryStatementId = PS.PrecautionaryStatementId AND CA_PS.CompetentAuthorityId = ? " +
					"JOIN PrecautionaryStatementT AS PST ON PST.PrecautionaryStatementId = PS.PrecautionaryStatementId AND PST.LanguageId = ? " +
					"JOIN CompetentAuthority_PrecautionaryStatementT AS CA_PST ON CA_PST.PrecautionaryStatementTId = PST.PrecautionaryStatementTId AND CA_PST.CompetentAuthorityId = ?";
				// The authority id is added twice because the SQL has two authority ? marks.
				// Binding is by position, so the repeated name is only a label.
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@LanguageId", language.Id);
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				
				using(OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						GhsPrecautionaryStatement pStatement = new GhsPrecautionaryStatement();
						pStatement.Id = (int)reader["PrecautionaryStatementId"];
						pStatement.Code = reader["PrecautionaryStatementCode"].ToString();
						pStatement.Statement = reader["PrecautionaryStatement"].ToString();
						pStatements.Add(pStatement);
					}
				}
			}
			
			// Authorities are loaded after the reader and its connection have closed. Each call
			// opens another connection, one per statement.
			foreach (GhsPrecautionaryStatement statement in pStatements)
			{
				AddCompetentAuthorities(statement);
			}
			
			return pStatements;
		}
		
		/// <summary>
		/// Loads one hazard statement by id in language, choosing the translation the same way as
		/// GetPrecautionaryStatement, and sets Language on the result. A null id returns null
		/// without a query, as does an id with no translation in language. GetHazardCategory relies
		/// on the null-id case for categories without a statement.
		/// </summary>
		public GhsHazardStatement GetHazardStatement(long? hazardStatementId, GhsLanguage language)
		{
			if (hazardStatementId == null)
				return null;
			
			GhsHazardStatement hStatement = null;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(null, connection))
			{				
				connection.Open();
				cmd.CommandText = @"SELECT * FROM (" 
									+ " SELECT HST.HazardStatementId, HazardStatementCode, HazardStatement, CA_HST.CompetentAuthorityId FROM HazardStatement AS HS "
									+ "		JOIN HazardStatementT AS HST "
									+ "			ON HST.HazardStatementId = HS.HazardStatementId "
									+ "			AND HST.LanguageId = ?"
									+ "		JOIN CompetentAuthority_HazardStatementT AS CA_HST ON CA_HST.HazardStatementTid = HST.HazardStatementTId AND CA_HST.CompetentAuthorityId = ?"
									+ "	WHERE HS.HazardStatementId = ?"
									+ "	UNION ALL"
									+ " SELECT HST.HazardStatementId, HazardStatementCode, HazardStatement, CA_HST.CompetentAuthorityId FROM HazardStatement AS HS "
									+ "		JOIN HazardStatementT AS HST "
									+ "			ON HST.HazardStatementId = HS.HazardStatementId "
									+ "			AND HST.LanguageId = ?"
									+ "		LEFT JOIN CompetentAuthority_HazardStatementT AS CA_HST ON CA_HST.HazardStatementTid = HST.HazardStatementTId AND CA_HST.CompetentAuthorityId = ?"
									+ "	WHERE HS.HazardStatementId = ?"
									+ "		AND CA_HST.CompetentAuthorityId IS NULL"									
									+ ") AS Q ORDER BY CompetentAuthorityId DESC";
				cmd.Parameters.Add("@LanguageId", language.Id);
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@HazardStatementId", hazardStatementId);
				cmd.Parameters.Add("@LanguageId1", language.Id);
				cmd.Parameters.Add("@CompetentAuthorityId1", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@HazardStatementId1", hazardStatementId);
				
				using(OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						hStatement = new GhsHazardStatement();
						// (int) unboxes the column value, so it works only when the driver returns
						// the id as a 32-bit integer; a 64-bit column makes it throw
						// InvalidCastException. The same cast is used for ids across this class.
						hStatement.Id = (int)reader["HazardStatementId"];
						hStatement.Language = language;
						hStatement.Code = reader["HazardStatementCode"].ToString();
						hStatement.Statement = reader["HazardStatement"].ToString();
						// The translation linked to the authority wins over an unlinked one.
						if (!(reader["CompetentAuthorityId"] is DBNull)) break;
					}
				}
			}
			
			AddCompetentAuthorities(hStatement);
			
			return hStatement;
		}

		
		
		
		/// <summary>
		/// Lists hazard statements in language through a resource query that takes the authority,
		/// the language and the authority again. All rows are read first, so each
		/// AddCompetentAuthorities call runs after this connection has closed.
		/// </summary>
		public GhsHazardStatementCollection GetHazardStatements(GhsLanguage language)
		{
			GhsHazardStatementCollection statements = new GhsHazardStatementCollection();
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(null, connection))
			{				
				connection.Open();
				cmd.CommandText = Resources.SQL.Odbc.SelectHazardStatementsByCompetentAuthorityAndLanguage;
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@LanguageId", language.Id);
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				
				using(OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						GhsHazardStatement hState = new GhsHazardStatement();
						hState.Id = (int)reader["HazardStatementId"];
						hState.Language = language;
						hState.Code = reader["HazardStatementCode"].ToString();
						hState.Statement = reader["HazardStatement"].ToString();
						statements.Add(hState);
					}
				}
			}
			
			foreach (GhsHazardStatement statement in statements)
			{
				AddCompetentAuthorities(statement);
			}
			
			return statements;
		}

		/// <summary>
		/// Builds a label from its Product row, supplier and translation in language. It then fills
		/// statements, symbols or categories through GetAdvancedLabelData or GetBasicLabelData,
		/// according to the stored Advanced flag.
		/// </summary>
		public GhsLabel GetGhsLabel(int productId, GhsLanguage language)
		{
			GhsLabel label = new GhsLabel();
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectProductProductT, connection))
			{
				connection.Open();
				cmd.Parameters.Add("@LanguageId", language.Id);
				cmd.Parameters.Add("@ProductId", productId);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					
					// The result of Read is not checked. A product id with no row for this
					// language makes the first column access throw InvalidOperationException.
					reader.Read();
					// Convert.ToBoolean accepts a numeric flag as well as a boolean: 1 gives true
					// and 0 gives false. SetAdvanced receives this database along with the flag
					// and runs before any other field is set.
					label.SetAdvanced(Convert.ToBoolean(reader["Advanced"], CultureInfo.InvariantCulture), this);
					label.ProductId = (int)reader["ProductId"];
					label.Supplier = new GhsSupplier()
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
												};
					label.ProductName = reader["ProductName"].ToString();
					// ToString turns a NULL column into an empty string, so these texts are never
					// null on a loaded label.
					label.UNNumber = reader["UNNumber"].ToString();
					label.CASNumber = reader["CASNumber"].ToString();
					label.ECNumber = reader["ECNumber"].ToString();
					label.PrecautionaryMeasures = reader["PrecautionStatement"].ToString();
					label.SupplementalInformation = reader["SupplementalInformation"].ToString();
					label.FirstAidMeasures = reader["FirstAidText"].ToString();
					label.FireFightingMeasures = reader["FireFightText"].ToString();
					label.Language = language;
					
					
				}
			}
			
			if (label.Advanced)
				GetAdvancedLabelData(ref label);
			else
				GetBasicLabelData(ref label);
			
			return label;
			
		}
		
		/// <summary>
		/// Fills label.HazardCategories from two queries. The first, keyed by authority and
		/// product, yields category ids that are loaded in the label's language. Only when it
		/// yields none does the second run; it is keyed by authority, language and product, and its
		/// categories also get their saved StatementData. Each category then costs several further
		/// queries through GetHazardCategory.
		/// </summary>
		private void GetBasicLabelData(ref GhsLabel label)
		{
			List<int> hCategories = new List<int>();
			using (OdbcConnection con = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectInvalidProduct_HazardCategory, con))
			{
				con.Open();
				cmd.Parameters.Add("@CompetentAuthorityId", CompetentAuthority.Id);
				cmd.Parameters.Add("@ProductId", label.ProductId);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						hCategories.Add((int)reader["HazardCategoryId"]);
					}
				}
			}

			foreach (int id in hCategories)
			{
				GhsHazardCategory category = GetHazardCategory(id, label.Language);
				label.HazardCategories.Add(category);
			}
			
			if (label.HazardCategories.Count == 0)
			{
				List<int> hCategories2 = new List<int>();
				List<object> statementData = new List<object>();
				using (OdbcConnection con = new OdbcConnection(m_DatabasePath))
				using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectProduct_HazardCategory, con))
				{
					con.Open();
					cmd.Parameters.Add("@CompetentAuthorityId", CompetentAuthority.Id);
					cmd.Parameters.Add("@LanguageId", label.Language.Id);
					cmd.Parameters.Add("@ProductId", label.ProductId);
					
					using (OdbcDataReader reader = cmd.ExecuteReader())
					{
						while (reader.Read())
						{
							hCategories2.Add((int)reader["HazardCategoryId"]);
							statementData.Add(reader["StatementData"]);
						}
					}
				}
				
				// hCategories2 and statementData are filled in step, so index i pairs a category
				// with its text. A NULL text leaves the statement's own StatementData unchanged.
				for (int i = 0; i < hCategories2.Count; i++)
				{
					GhsHazardCategory category = GetHazardCategory(hCategories2[i], label.Language);
					// The filler text saved with the category, set before Add builds the label's text.
					if (category.HazardStatement != null && !(statementData[i] is DBNull))
						category.HazardStatement.StatementData = statementData[i].ToString();
					label.HazardCategories.Add(category);
				}
			}
		}
		
		/// <summary>
		/// Fills the signal word, hazard statements and symbols from three queries keyed by
		/// authority and product. Only when a signal word is set and both lists are still empty
		/// does it run the second set of queries. There, statements come with their saved
		/// StatementData, and a missing precaution text is built from the product's precautionary
		/// statements.
		/// </summary>
		private void GetAdvancedLabelData(ref GhsLabel label)
		{
			List<int> sWords = new List<int>();
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectInvalidProduct_SignalWord, connection))
			{
				connection.Open();
				cmd.Parameters.Add("@CompetentAuthorityId", CompetentAuthority.Id);
				cmd.Parameters.Add("@ProductId", label.ProductId);
				
				sWords = new List<int>();
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						sWords.Add((int)reader["SignalWordIds"]);
					}
				}
				
				// With several rows, each GetSignalWord call overwrites the previous result, so
				// the last id read decides the signal word.
				foreach (int id in sWords)
				{
					label.SignalWord = GetSignalWord(id, label.Language);
				}
			}
			
			
			
			using (OdbcConnection con = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectInvalidProduct_HazardStatements, con))
			{
				con.Open();
				cmd.Parameters.Add("@CompetentAuthorityId", CompetentAuthority.Id);
				cmd.Parameters.Add("@ProductId", label.ProductId);
				
				List<int> hStatements = new List<int>();
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						hStatements.Add((int)reader["HazardStatementId"]);
					}
				}
				
				// Each id costs a full GetHazardStatement call. An id without a translation in the
				// label's language yields null, which is passed to Add as it is.
				foreach (int id in hStatements)
				{
					label.HazardStatements.Add(GetHazardStatement(id, label.Language));
				}
				
			}
			
			using (OdbcConnection con = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectInvalidProduct_HazardSymbol, con))
			{
				con.Open();
				cmd.Parameters.Add("@CompetentAuthorityId", CompetentAuthority.Id);
				cmd.Parameters.Add("@ProductId", label.ProductId);
				
				List<int> hSymbols = new List<int>();
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						hSymbols.Add((int)reader["HazardSymbolId"]);
					}
				}
				
				// GetHazardSymbol reads a symbol regardless of authority, and builds a new object
				// for each id instead of taking one from the GetHazardSymbols cache.
				foreach (int id in hSymbols)
				{
					label.HazardSymbols.Add(GetHazardSymbol(id));
				}
				
			}
			
			// If the first signal word query found no rows, SignalWord keeps the value the label
			// had before, and this block runs only when that value is not null.
			if (label.SignalWord != null && label.HazardStatements.Count == 0 && label.HazardSymbols.Count == 0)
			{
				using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
				using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectProduct_SignalWord, connection))
				{
					connection.Open();
					cmd.Parameters.Add("@LanguageId", label.Language.Id);
					cmd.Parameters.Add("@ProductId", label.ProductId);
	
					List<int> sWordIds = new List<int>();
					using (OdbcDataReader reader = cmd.ExecuteReader())
					{
						while (reader.Read())
						{
							sWordIds.Add((int)reader["SignalWordId"]);
						}
					}
	
					// The last id read wins again. This query is filtered by language and product
					// only.
					foreach (int id in sWordIds)
					{
						label.SignalWord = GetSignalWord(id, label.Language);
					}
				}
				
				
				
				using (OdbcConnection con = new OdbcConnection(m_DatabasePath))
				using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectValidProduct_HazardStatements, con))
				{
					con.Open();
					cmd.Parameters.Add("@LanguageId", label.Language.Id);
					cmd.Parameters.Add("@CompetentAuthorityId", CompetentAuthority.Id);
					cmd.Parameters.Add("@ProductId", label.ProductId);
					
					List<object[]> hStatements = new List<object[]>();
					using (OdbcDataReader reader = cmd.ExecuteReader())
					{
						while (reader.Read())
						{
							// A NULL StatementData becomes an empty string here, so StatementData
							// on these statements is never null.
							hStatements.Add(new object[] { (int)reader["HazardStatementId"],
									reader["StatementData"] is DBNull ? string.Empty : reader["StatementData"].ToString() } );
						}
					}
					
					foreach (object[] obj in hStatements)
					{
						// GetHazardStatement returns null for an id with no translation in the
						// label's language, and the next line then throws NullReferenceException.
						GhsHazardStatement hs = GetHazardStatement((int)obj[0], label.Language);
						hs.StatementData = (string)obj[1];
						label.HazardStatements.Add(hs);
					}
					
				}
				
				using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
				using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectProduct_HazardSymbol, connection))
				{
					connection.Open();
					cmd.Parameters.Add("@ProductId", label.ProductId);
	
					List<int> hSymbols = new List<int>();
					using (OdbcDataReader reader = cmd.ExecuteReader())
					{
						while (reader.Read())
						{
							hSymbols.Add((int)reader["HazardSymbolId"]);
						}
					}
	
					foreach (int id in hSymbols)
					{
						label.HazardSymbols.Add(GetHazardSymbol(id));
					}
				}
				
				// Runs only when the product's own precaution text for this language is null or
				// empty; a saved text is always kept.
				if (String.IsNullOrEmpty(label.PrecautionaryMeasures))
				{
					using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
					using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectProduct_PrecautionaryStatement, connection))
					{
						connection.Open();
						cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
						cmd.Parameters.Add("@ProductId", label.ProductId);
		
						List<int> pStatements = new List<int>();
						using (OdbcDataReader reader = cmd.ExecuteReader())
						{
							while (reader.Read())
							{
								pStatements.Add((int)reader["PrecautionaryStatementId"]);
							}
						}
		
						foreach (int id in pStatements)
						{
							GhsPrecautionaryStatement ps = GetPrecautionaryStatement(id, label.Language);
							if (ps != null)
							{
								// Each statement found is appended followed by one space: "Keep
								// cool." and "Wear gloves." give "Keep cool. Wear gloves. ", with
								// a trailing space. Ids whose statement has no translation in the
								// label's language return null and are skipped.
								label.PrecautionaryMeasures += ps.Statement + " ";
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Loads every Language row on the first call and returns the same cached collection
		/// afterwards, until DatabasePath changes. All callers share that one instance, and can
		/// change it.
		/// </summary>
		public GhsLanguageCollection GetLanguages()
		{
			if (m_Languages != null)
				return m_Languages;
			
			
			m_Languages = new GhsLanguageCollection();
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM Language", connection))
			{
				connection.Open();
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						m_Languages.Add( new GhsLanguage()  {
															Name = reader["LanguageName"].ToString(),
															Id = (int)reader["LanguageId"]
															}
						);
					}
				}
			}
			
			return m_Languages;
		}
		
		/// <summary>
		/// Loads every CompetentAuthority row once per DatabasePath and returns the cached
		/// instance. The CompetentAuthority setter checks new values against this same collection.
		/// </summary>
		public GhsCompetentAuthorityCollection GetCompetentAuthorities()
		{
			if (m_CompetentAuthorities != null)
				return m_CompetentAuthorities;
			
			m_CompetentAuthorities = new GhsCompetentAuthorityCollection();
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM CompetentAuthority", connection))
			{
				connection.Open();
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						m_CompetentAuthorities.Add( new GhsCompetentAuthority()  {
															Id					= (int)reader["CompetentAuthorityId"],
															Name				= reader["CompetentAuthorityName"].ToString(),		
															RegulationName		= reader["RegulationName"].ToString(),
															RegulationAbbreviation	= reader["RegulationAbbreviation"].ToString(),
															}
						);
					}
				}
			}
			
			return m_CompetentAuthorities;
		}
		
		/// <summary>
		/// Finds an authority by exact name and returns a new object, or null when no row matches.
		/// It neither uses nor fills the GetCompetentAuthorities cache.
		/// </summary>
		public GhsCompetentAuthority GetCompetentAuthority(string name)
		{
			GhsCompetentAuthority ca = null;
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM CompetentAuthority WHERE CompetentAuthorityName = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@CompetentAuthorityName", name);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						// A second matching row throws, so a duplicate name fails when that row is
						// read rather than returning one of the matches.
						if (ca != null)
							throw new ArgumentException("name should be unique, but returned multiple CA results.");
						
						ca = new GhsCompetentAuthority()  {	Id					= (int)reader["CompetentAuthorityId"],
				                                            Name				= reader["CompetentAuthorityName"].ToString(),		
				                                            RegulationName		= reader["RegulationName"].ToString(),
				                                            RegulationAbbreviation	= reader["RegulationAbbreviation"].ToString()
				                                        };
					}
				}
			}
			
			return ca;
		}
		
		/// <summary>
		/// Loads one hazard class with its name and code in language. The LEFT JOIN to the
		/// authority link adds columns but removes no row, so a class is found even when it is not
		/// linked to the current authority. Without a translation in language the result is null.
		/// With several matching rows, the last one read is kept.
		/// </summary>
		public GhsHazardClass GetHazardClass(int hazardClassId, GhsLanguage language)
		{
			GhsHazardClass hazardClass = null;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(@"SELECT * FROM HazardClass "
			                                         + "LEFT JOIN CompetentAuthority_HazardClass ON CompetentAuthority_HazardClass.HazardClassId = HazardClass.HazardClassId "
			                                         + "AND CompetentAuthority_HazardClass.CompetentAuthorityId = ? "
			                                         + "JOIN HazardClassT ON HazardClassT.HazardClassId = HazardClass.HazardClassId AND HazardClassT.LanguageId = ? "
			                                         + "WHERE HazardClass.HazardClassId = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@LanguageId", language.Id);
				cmd.Parameters.Add("@HazardClassId", hazardClassId);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						hazardClass = new GhsHazardClass();
						hazardClass.Name = reader["HazardClassName"].ToString();
						hazardClass.Code = reader["HazardClassCode"].ToString();
						hazardClass.Id = (int)reader["HazardClassId"];
						hazardClass.Language = language;
					}
				}
			}
			
			AddCompetentAuthorities(hazardClass);
			
			return hazardClass;
		}
		
		/// <summary>
		/// Lists hazard classes through a resource query that takes the current authority and then
		/// the language, then attaches every linked authority to each class.
		/// </summary>
		public GhsHazardClassCollection GetHazardClasses(GhsLanguage language)
		{
			GhsHazardClassCollection hClasses = new GhsHazardClassCollection();
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectHazardClassHazardClassT, connection))
			{
				connection.Open();
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@LanguageId", language.Id);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						GhsHazardClass hClass = new GhsHazardClass();
						hClass.Name = reader["HazardClassName"].ToString();
						hClass.Code = reader["HazardClassCode"].ToString();
						hClass.Id = (int)reader["HazardClassId"];
						hClass.Language = language;
						hClasses.Add(hClass);
					}
				}
			}
			
			foreach (GhsHazardClass hClass in hClasses)
			{
				AddCompetentAuthorities(hClass);
			}
			
			return hClasses;
		}
		
		
		/// <summary>
		/// Returns every category of hClass whatever the authority, each loaded in hClass.Language
		/// through GetHazardCategory. Ids are gathered first, so the per-category queries do not
		/// run while this reader is open.
		/// </summary>
		public GhsHazardCategoryCollection GetHazardCategories(GhsHazardClass hClass)
		{
			List<int> hCats = new List<int>();
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM HazardCategory WHERE HazardClassId = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@HazardClassId", hClass.Id);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						hCats.Add((int)reader["HazardCategoryId"]);
					}
				}
			}
			
			GhsHazardCategoryCollection hCategories = new GhsHazardCategoryCollection();
			foreach (int hCategory in hCats)
			{
				GhsHazardCategory category = GetHazardCategory(hCategory, hClass.Language);
				
				hCategories.Add(category);
			}
			
			return hCategories;
		}
		
		/// <summary>
		/// Loads a category in language together with its class, hazard statement and signal word.
		/// It also adds the symbols linked to the category that are also linked to the current
		/// authority, and then the authorities linked to the category. The first resource query
		/// takes the language twice and then the category id.
		/// </summary>
		public GhsHazardCategory GetHazardCategory(int hazardCategoryId, GhsLanguage language)
		{
			GhsHazardCategory category = null;
			int hClass = -1;
			int? hStatementId = null;
			int? signalWordId = null;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectHazardClassCategory_T, connection))
			{
				connection.Open();
				cmd.Parameters.Add("@LanguageId", language.Id);
				cmd.Parameters.Add("@LanguageId1", language.Id);
				cmd.Parameters.Add("@HazardCategoryId", hazardCategoryId);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					// Read is not checked: an unknown category id leaves no current row, and the
					// first column access throws InvalidOperationException.
					reader.Read();
					
					category = new GhsHazardCategory();
					category.Id = (int)reader["HazardCategoryId"];
					category.Name = reader["HazardCategoryName"].ToString();
					category.Language = language;
					hClass = (int)reader["HazardClassId"];
					hStatementId = (reader["HazardStatementId"] is DBNull) ? null : (int?)reader["HazardStatementId"];
					signalWordId = (reader["SignalWordId"] is DBNull) ? null : (int?)reader["SignalWordId"];
				}
			}
			
			// Class, statement and signal word are fetched after the first connection has closed.
			// A category without a statement gets a null HazardStatement. A category without a
			// signal word gets an empty GhsSignalWord, because GetSignalWord returns a new object
			// for a null id.
			category.Class = GetHazardClass(hClass, language);
			category.HazardStatement = GetHazardStatement(hStatementId, language);
			category.SignalWord = GetSignalWord(signalWordId, language);
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM HazardCategory_HazardSymbol JOIN HazardSymbol ON HazardSymbol.HazardSymbolId = HazardCategory_HazardSymbol.HazardSymbolId WHERE HazardCategoryId = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@HazardCategoryId", typeof(int));
				cmd.Parameters["@HazardCategoryId"].Value = category.Id;
				
				// Link rows are matched against the cached symbols of the current authority. A
				// category linked to symbols 3 and 5, where only 3 is linked to the authority,
				// gets only symbol 3. The objects added are the cached instances, shared with
				// other categories and with callers of GetHazardSymbols.
				GhsHazardSymbolCollection Symbols = GetHazardSymbols();
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						// For each link row, the whole cache is scanned and every symbol with that
						// id is added.
						foreach (GhsHazardSymbol symbol in Symbols)
						{
							if (symbol.Id == Convert.ToInt32(reader["HazardSymbolId"], CultureInfo.InvariantCulture))
							{
								category.Symbols.Add(symbol);
							}
						}
					}
				}
			}
			
			AddCompetentAuthorities(category);
				
			return category;

		}
		
		
		
		/// <summary>
		/// Returns every supplier as a new object. NULL columns become empty strings through
		/// ToString.
		/// </summary>
		public GhsSupplierCollection GetSuppliers()
		{
			GhsSupplierCollection suppliers = new GhsSupplierCollection();
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM Supplier", connection))
			{
				connection.Open();
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						suppliers.Add(new GhsSupplier()	{
															Id					= (int)reader["SupplierId"],
															Name				= reader["SupplierName"].ToString(),	
															Address1			= reader["Address1"].ToString(),
															Address2			= reader["Address2"].ToString(),
															City				= reader["City"].ToString(),
															State				= reader["State"].ToString(),
															PostalCode			= reader["PostalCode"].ToString(),
															Country				= reader["Country"].ToString(),		
															Telephone			= reader["Telephone"].ToString(),
															Fax					= reader["Fax"].ToString(),
															EmergencyPhone		= reader["EmergencyPhone"].ToString()});
					}
				}
			}
			
			return suppliers;
		}
		
		/// <summary>
		/// Loads one signal word in language with its precedence, using the same two-branch query
		/// as the statement lookups. Unlike those lookups, it takes only the first sorted row.
		/// Whether a linked or an unlinked translation comes first therefore depends on where the
		/// server places NULL in a descending sort.
		/// </summary>
		public GhsSignalWord GetSignalWord(long? signalWordId, GhsLanguage language)
		{
			// A null id returns an empty GhsSignalWord without a query and without authorities,
			// where GetHazardStatement returns null for the same case.
			if (signalWordId == null)
				return new GhsSignalWord();
			
			GhsSignalWord sWord = new GhsSignalWord();
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(null, connection))
			{
				connection.Open();
				cmd.CommandText = @"SELECT * FROM ("									
									+ " SELECT SWT.SignalWordId, Precedence, SignalWord, CompetentAuthorityId" 
									+ " FROM SignalWord AS SW "
									+ " JOIN SignalWordT AS SWT "
									+ " 	ON SWT.SignalWordId = SW.SignalWordId "
									+ "		AND SWT.LanguageId = ? "
									+ " JOIN CompetentAuthority_SignalWordT AS CA_SWT ON CA_SWT.SignalWordTId = SWT.SignalWordTId AND CA_SWT.CompetentAuthorityId = ?"
									+ " WHERE SW.SignalWordId = ?"
									+ " UNION ALL"
									+ " SELECT SWT.SignalWordId, Precedence, SignalWord, CompetentAuthorityId" 
									+ " FROM SignalWord AS SW"
									+ " JOIN SignalWordT AS SWT "
									+ " 	ON SWT.SignalWordId = SW.SignalWordId "
									+ "		AND SWT.LanguageId = ? "
									+ " LEFT JOIN CompetentAuthority_SignalWordT AS CA_SWT ON CA_SWT.SignalWordTId = SWT.SignalWordTId AND CA_SWT.CompetentAuthorityId = ?"
									+ " WHERE SW.SignalWordId = ?"
									+ "		AND CA_SWT.CompetentAuthorityId IS NULL"
									+ " ) AS Q ORDER BY CompetentAuthorityId DESC";
				cmd.Parameters.Add("@LanguageId", language.Id);
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@SignalWordId", signalWordId);
				cmd.Parameters.Add("@LanguageId1", language.Id);
				cmd.Parameters.Add("@CompetentAuthorityId1", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@SignalWordId1", signalWordId);
				
				
				// SingleRow combined with one unchecked Read: an id without a translation in
				// language throws on the first column access.
				using (OdbcDataReader reader = cmd.ExecuteReader(CommandBehavior.SingleRow))
				{
					reader.Read();
					sWord = new GhsSignalWord();
					{
						sWord.Id = (int)reader["SignalWordId"];
						sWord.Language = language;
						sWord.Precedence = (int)reader["Precedence"];
						sWord.SignalWord = reader["SignalWord"].ToString();
					}
				}
			}
			
			AddCompetentAuthorities(sWord);
			
			return sWord;
		}
		
		/// <summary>
		/// Returns a blank GhsSignalWord first, then one entry per signal word that is linked to
		/// the current authority and translated into language, each reloaded through GetSignalWord.
		/// With two such words, the collection holds three entries.
		/// </summary>
		public GhsSignalWordCollection GetSignalWords(GhsLanguage language)
		{
			GhsSignalWordCollection sWords = new GhsSignalWordCollection();
			List<int> SWordIds = new List<int>();
			using (OdbcConnection conn = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM SignalWord AS SW " +
			                                        "JOIN CompetentAuthority_SignalWord CA_SW ON CA_SW.SignalWordId = SW.SignalWordId AND CA_SW.CompetentAuthorityId = ? " + 
			                                         "JOIN SignalWordT AS SWT ON SWT.SignalWordId = SW.SignalWordId AND SWT.LanguageId = ?", conn))
			{
				conn.Open();
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				cmd.Parameters.Add("@LanguageId", language.Id);
				sWords.Add(new GhsSignalWord());
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						SWordIds.Add((int)reader["SignalWordId"]);
					}
				}
			}
			
			foreach(int id in SWordIds)
			{
				sWords.Add(GetSignalWord(id, language));
			}
			
			return sWords;
		}
		
		/// <summary>
		/// Counts the categories linked to the current authority whose hazard statement has the
		/// same code as statement. The match is by code, not id, so statement rows sharing a code
		/// all count. A statement that no linked category uses gives 0.
		/// </summary>
		public int GetHazardCategoryCount(GhsHazardStatement statement)
		{
			int count = 0;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT COUNT(*) FROM HazardStatement JOIN HazardCategory ON HazardCategory.HazardStatementId = HazardStatement.HazardStatementId JOIN CompetentAuthority_HazardCategory ON CompetentAuthority_HazardCategory.HazardCategoryId = HazardCategory.HazardCategoryId AND CompetentAuthority_HazardCategory.CompetentAuthorityId = ? WHERE HazardStatement.HazardStatementCode = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@CompetentAuthorityId", CompetentAuthority.Id);
				cmd.Parameters.Add("@HazardStatementCode", statement.Code);
				count = Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture);
			}

			return count;
		}
		
		/// <summary>
		/// Loads one symbol by id whatever the authority, returning null when the id is absent.
		/// Every call builds new images, unlike GetHazardSymbols, which caches them.
		/// </summary>
		public GhsHazardSymbol GetHazardSymbol(int hazardSymbolId)
		{
			GhsHazardSymbol symbol = null;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM HazardSymbol WHERE HazardSymbolId = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@HazardSymbolId", hazardSymbolId);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						// GetBytes with a null buffer returns the field's length; the array is
						// sized to that length and filled by the second call. The int casts in
						// those calls cap an image at int.MaxValue bytes.
						long vSize = reader.GetBytes(reader.GetOrdinal("ViewImage"), 0, null, 0, 0);
						long pSize = reader.GetBytes(reader.GetOrdinal("PrintImage"), 0, null, 0, 0);
			
						byte[] vImageBytes = new byte[vSize];
						byte[] pImageBytes = new byte[pSize];
			
						reader.GetBytes(reader.GetOrdinal("ViewImage"), 0, vImageBytes, 0, (int)vSize);
						reader.GetBytes(reader.GetOrdinal("PrintImage"), 0, pImageBytes, 0, (int)pSize);
						
						// Both images are wrapped as SvgImage over a MemoryStream of the bytes
						// just read.
						symbol = new GhsHazardSymbol()  {
							Id = (int)reader["HazardSymbolId"],
							Name = reader["HazardSymbolName"].ToString(),
							ViewSymbol = new SvgImage(new MemoryStream(vImageBytes)),
							PrintSymbol = new SvgImage(new MemoryStream(pImageBytes)),
						};
					}
				}
			}
			
			AddCompetentAuthorities(symbol);

			return symbol;
		}
		
		public GhsHazardSymbolCollection GetHazardSymbols()
		{
			// Cached until DatabasePath or CompetentAuthority changes. The cache holds the symbols
			// linked to the current authority.
			if (m_HazardSymbols != null)
				return m_HazardSymbols;
			
			// The authority test sits in the ON clause of an inner join, which filters the rows
			// just as a WHERE would. The images are read the same way as in GetHazardSymbol.
			m_HazardSymbols = new GhsHazardSymbolCollection();
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM HazardSymbol JOIN CompetentAuthority_HazardSymbol ON CompetentAuthority_HazardSymbol.HazardSymbolId = HazardSymbol.HazardSymbolId AND CompetentAuthority_HazardSymbol.CompetentAuthorityId = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@CompetentAuthorityId", m_CompetentAuthority.Id);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						long vSize = reader.GetBytes(reader.GetOrdinal("ViewImage"), 0, null, 0, 0);
						long pSize = reader.GetBytes(reader.GetOrdinal("PrintImage"), 0, null, 0, 0);
			
						byte[] vImageBytes = new byte[vSize];
						byte[] pImageBytes = new byte[pSize];
			
						reader.GetBytes(reader.GetOrdinal("ViewImage"), 0, vImageBytes, 0, (int)vSize);
						reader.GetBytes(reader.GetOrdinal("PrintImage"), 0, pImageBytes, 0, (int)pSize);
						
						GhsHazardSymbol symbol = new GhsHazardSymbol()  {
							Id = (int)reader["HazardSymbolId"],
							Name = reader["HazardSymbolName"].ToString(),
							ViewSymbol = new SvgImage(new MemoryStream(vImageBytes)),
							PrintSymbol = new SvgImage(new MemoryStream(pImageBytes)),
						};
						m_HazardSymbols.Add(symbol);
					}
				}
			}
			
			// Each cached symbol gets every authority linked to it, not only the current one.
			foreach(GhsHazardSymbol symbol in m_HazardSymbols)
			{
				AddCompetentAuthorities(symbol);
			}
			
			return m_HazardSymbols;
		}
		
		
		
		
		/// <summary>
		/// Finds the categories tied to statement under the current authority, through a resource
		/// query that takes the authority, the statement's language three times and its id. It
		/// loads each category and returns the last, or null when there is none. Every id found
		/// costs a full GetHazardCategory load.
		/// </summary>
		public GhsHazardCategory GetHazardCategory(GhsHazardStatement statement)
		{
			List<int> hCatIds = new List<int>();
			GhsHazardCategory category = null;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand(Resources.SQL.Odbc.SelectHazardCategoryFromStatement,	connection))
			{
				connection.Open();
				cmd.Parameters.Add("@CompetentAuthorityId",		CompetentAuthority.Id);
				cmd.Parameters.Add("@LanguageId",				statement.Language.Id);
				cmd.Parameters.Add("@LanguageId1",				statement.Language.Id);
				cmd.Parameters.Add("@LanguageId2",				statement.Language.Id);
				cmd.Parameters.Add("@HazardStatementId",		statement.Id);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						hCatIds.Add((int)reader["HazardCategoryId"]);
					}
				}
			}
			
			foreach (int hCatId in hCatIds)
			{
				category = GetHazardCategory(hCatId, statement.Language);
			}
			
			return category;
		}
		
		/// <summary>
		/// Returns the names of the languages in which the product has precaution text that is
		/// neither empty nor only whitespace. The CROSS JOIN gives one row per language, and the
		/// LEFT JOIN leaves NULL where no translation exists, which ToString turns into an empty
		/// string. Example: English "Keep cool", German "  " and French with no row give a list
		/// holding English only. An unknown product id gives an empty list.
		/// </summary>
		public List<string> IsPrecautionaryStatementDefined(GhsLabel label)
		{
			List<string> statements = new List<string>();
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM Product CROSS JOIN Language LEFT JOIN ProductT ON ProductT.ProductId = Product.ProductId AND ProductT.LanguageId = Language.LanguageId WHERE Product.ProductId = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@ProductId", label.ProductId);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						if (! string.IsNullOrEmpty(reader["PrecautionStatement"].ToString())
						    && !(Regex.IsMatch(reader["PrecautionStatement"].ToString(), @"^\s+$")))
						{
							statements.Add(reader["LanguageName"].ToString());
						}
					}
				}
			}
			
			return statements;
		}
		
		/// <summary>
		/// Applies the same language-by-language test as IsPrecautionaryStatementDefined, to
		/// SupplementalInformation.
		/// </summary>
		public List<string> IsSupplementalInformationDefined(GhsLabel label)
		{
			List<string> infos = new List<string>();
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM Product CROSS JOIN Language LEFT JOIN ProductT ON ProductT.ProductId = Product.ProductId AND ProductT.LanguageId = Language.LanguageId WHERE Product.ProductId = ?", connection))
			{
				connection.Open();
				// The parameter is named ? here. Binding is by position, so it still fills the
				// single ? mark.
				cmd.Parameters.Add("?", label.ProductId);
				
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while (reader.Read())
					{
						if (! string.IsNullOrEmpty(reader["SupplementalInformation"].ToString())
						    && !(Regex.IsMatch(reader["SupplementalInformation"].ToString(), @"^\s+$")))
						{
							infos.Add(reader["LanguageName"].ToString());
						}
					}
				}
			}
			
			return infos;
		}
		
		/// <summary>
		/// Returns true only when exactly one Product row was deleted; an unknown id gives false.
		/// </summary>
		public bool DeleteProduct(int productId)
		{
			int rowsAffected = -1;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("DELETE FROM Product WHERE ProductId = ?", connection))
			{
				connection.Open();
				cmd.Parameters.Add("@ProductId", productId);
				rowsAffected = cmd.ExecuteNonQuery();
			}
			
			return (rowsAffected == 1);
		}
		
		/// <summary>
		/// Deletes a supplier only when no product references it. The result tells whether the
		/// delete ran, not whether it removed a row. A referenced supplier gives false, while an
		/// unknown id gives a count of 0, a delete of 0 rows, and true.
		/// </summary>
		public bool DeleteSupplier(int supplierId)
		{
			int rowsAffected = -1;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using(OdbcCommand check = new OdbcCommand("SELECT COUNT(ProductId) FROM Product WHERE SupplierId = ?", connection))
			using (OdbcCommand cmd = new OdbcCommand("DELETE FROM Supplier WHERE SupplierId = ?", connection))
			{
				connection.Open();				

				check.Parameters.Add("@SupplierId", supplierId);
				cmd.Parameters.Add("@SupplierId", supplierId);
				
				int count = Convert.ToInt32(check.ExecuteScalar(), CultureInfo.InvariantCulture);
				
				if (count == 0)
					rowsAffected = cmd.ExecuteNonQuery();
			}
			
			return !(rowsAffected == -1);
		}
		#endregion
		
		/// <summary>
		/// Each overload appends every authority linked to the item, whatever the current
		/// authority, to the item's CompetentAuthorities, and does nothing for null. Calling one
		/// twice on the same object appends the authorities twice. Each opens its own connection,
		/// so list methods pay one extra query per item.
		/// </summary>
		private void AddCompetentAuthorities(GhsHazardClass hClass)
		{
			if (hClass == null)
				return;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM CompetentAuthority_HazardClass AS CA_HC JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_HC.CompetentAuthorityId AND CA_HC.HazardClassId = ?", connection))
			{
				connection.Open();
				
				cmd.Parameters.Add("@HazardClassId", hClass.Id);
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						hClass.CompetentAuthorities.Add(new GhsCompetentAuthority()  {
						        							Id	= (int)reader["CompetentAuthorityId"],
															Name = reader["CompetentAuthorityName"].ToString(),
															RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
															RegulationName = reader["RegulationName"].ToString()
						});
					}
				}
			}
		}
		
		private void AddCompetentAuthorities(GhsHazardCategory hCat)
		{
			if (hCat == null)
				return;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM CompetentAuthority_HazardCategory AS CA_HC JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_HC.CompetentAuthorityId AND CA_HC.HazardCategoryId = ?", connection))
			{
				connection.Open();
				
				cmd.Parameters.Add("@HazardCategoryId", hCat.Id);
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						hCat.CompetentAuthorities.Add(new GhsCompetentAuthority()  {
						        							Id	= (int)reader["CompetentAuthorityId"],
															Name = reader["CompetentAuthorityName"].ToString(),
															RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
															RegulationName = reader["RegulationName"].ToString()
						});
					}
				}
			}
		}

		private void AddCompetentAuthorities(GhsHazardStatement hState)
		{
			if (hState == null)
				return;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM CompetentAuthority_HazardStatement AS CA_HS JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_HS.CompetentAuthorityId AND CA_HS.HazardStatementId = ?", connection))
			{
				connection.Open();
				
				cmd.Parameters.Add("@HazardStatementId", hState.Id);
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						hState.CompetentAuthorities.Add(new GhsCompetentAuthority()  {
						        							Id	= (int)reader["CompetentAuthorityId"],
															Name = reader["CompetentAuthorityName"].ToString(),
															RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
															RegulationName = reader["RegulationName"].ToString()
						});
					}
				}
			}
		}
		
		private void AddCompetentAuthorities(GhsPrecautionaryStatement pState)
		{
			if (pState == null)
				return;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM CompetentAuthority_PrecautionaryStatement AS CA_PS JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_PS.CompetentAuthorityId AND CA_PS.PrecautionaryStatementId = ?", connection))
			{
				connection.Open();
				
				cmd.Parameters.Add("@PrecautionaryStatementId", pState.Id);
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						pState.CompetentAuthorities.Add(new GhsCompetentAuthority()  {
						        							Id	= (int)reader["CompetentAuthorityId"],
															Name = reader["CompetentAuthorityName"].ToString(),
															RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
															RegulationName = reader["RegulationName"].ToString()
						});
					}
				}
			}
		}
		
		private void AddCompetentAuthorities(GhsHazardSymbol symbol)
		{
			if (symbol == null)
				return;
			
			// Here the item filter sits in WHERE instead of the join's ON. For an inner join the
			// resulting rows are the same.
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM CompetentAuthority_HazardSymbol AS CA_Symbol JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_Symbol.CompetentAuthorityId WHERE CA_Symbol.HazardSymbolId = ?", connection))
			{
				connection.Open();
				
				cmd.Parameters.Add("@HazardSymbolId", symbol.Id);
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						symbol.CompetentAuthorities.Add(new GhsCompetentAuthority()  {
						        							Id	= (int)reader["CompetentAuthorityId"],
															Name = reader["CompetentAuthorityName"].ToString(),
															RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
															RegulationName = reader["RegulationName"].ToString()
						});
					}
				}
			}
		}
		
		private void AddCompetentAuthorities(GhsSignalWord signalWord)
		{
			if (signalWord == null)
				return;
			
			using (OdbcConnection connection = new OdbcConnection(m_DatabasePath))
			using (OdbcCommand cmd = new OdbcCommand("SELECT * FROM CompetentAuthority_SignalWord AS CA_SW JOIN CompetentAuthority AS CA ON CA.CompetentAuthorityId = CA_SW.CompetentAuthorityId AND SignalWordId = ?", connection))
			{
				connection.Open();
				
				cmd.Parameters.Add("@SignalWordId", signalWord.Id);
				using (OdbcDataReader reader = cmd.ExecuteReader())
				{
					while(reader.Read())
					{
						signalWord.CompetentAuthorities.Add(new GhsCompetentAuthority()  {
						        							Id	= (int)reader["CompetentAuthorityId"],
															Name = reader["CompetentAuthorityName"].ToString(),
															RegulationAbbreviation = reader["RegulationAbbreviation"].ToString(),
															RegulationName = reader["RegulationName"].ToString()
						});
					}
				}
			}
		}
		
		
		private byte[] ImageToBytes(Image image)
		{
			if (image == null)
				return new byte[0];
			
			if (image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Emf)
			    || image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Wmf))
			{
				return GetBytesFromEmfOrWmf(image);
			}
			
			MemoryStream stream = new MemoryStream();
			image.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
			image.Dispose();
			byte[] bytes = stream.ToArray();
			stream.Dispose();
			
			return bytes;
		}

		private Image BytesToImage(byte[] bytes)
		{
			Image image = null;
			
			if (bytes != null && bytes.Length > 0)
			{
				MemoryStream stream = new MemoryStream(bytes);
				image = Bitmap.FromStream(stream);
				stream.Dispose();
			}
			
			return image;
		}
		
		private byte[] GetBytesFromEmfOrWmf(Image image)
		{
			Image img = (Image)image.Clone();	
			uint size = 0; // size in bytes
        	byte[] bytes = null;
        	System.Drawing.Imaging.Metafile meta = (System.Drawing.Imaging.Metafile) img;
    	    IntPtr handle = meta.GetHenhmetafile();
	
    	    if (handle != IntPtr.Zero)
			{
    	    	if(image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Emf))
				{
    	        	// Get size in bytes, allocate array and call getMetafileBits
	    	        size = GetEnhMetaFileBits(handle, 0, null);
	    	        bytes = new byte[size];
	    	        GetEnhMetaFileBits(handle, size, bytes);
	    	    }
				else if(image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Wmf))
				{
    	        	// Get size in bytes, allocate array and call getMetafileBits
	    	        size = GetMetaFileBitsEx(handle, 0, null);
	    	        bytes = new byte[size];
	    	        GetMetaFileBitsEx(handle, size, bytes);
	    	    }
	
    	    	DeleteEnhMetaFile(handle);
    	    }
			else
				return null;
			
			return bytes;
		}
		
		
		#region Cleanup
		~OdbcGhsDatabase()
		{
			Dispose(false);
		}
		
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		
		protected void Dispose(bool disposing)
		{
			if (!m_Disposed)
			{
				m_Disposed = true;
			}
		}
		#endregion
		
		private int GetLastId(OdbcConnection connection)
		{
			return GetLastId(connection, null);
		}
		
		/// <summary>
		/// Returns the id generated by the last insert on this connection. On first use it tries
		/// each text in s_IdSqlQueries in order and stops at the first that runs; TryGetLastId then
		/// stores that text, and later calls run only it. A result below 0 throws a plain
		/// Exception, not an OdbcException.
		/// </summary>
		private int GetLastId(OdbcConnection connection, OdbcTransaction tx)
		{
			int id = -1;
			
			if (m_DbmsLastIdSql == null)
			{
				for(int i = 0; i < s_IdSqlQueries.Length; i++)
				{
					if (TryGetLastId(out id, s_IdSqlQueries[i], connection, tx))
						break;
				}
			}
			else
			{
				TryGetLastId(out id, m_DbmsLastIdSql, connection, tx);
			}
			
			// This is reached both when every dialect fails on first use and when the stored text
			// fails on a later call.
			if (id < 0)
				throw new Exception("Could not fetch id of last insert. Saving to this database may not be supported.");
			
			return id;
		}
		
		/// <summary>
		/// Runs one candidate statement and reports whether it worked, recording its text in
		/// m_DbmsLastIdSql on success. Any exception counts as failure. An empty result makes
		/// ExecuteScalar return null, which Convert.ToInt32 turns into 0, and that counts as
		/// success.
		/// </summary>
		private bool TryGetLastId(out int lastId, string cmdText, OdbcConnection connection, OdbcTransaction tx)
		{
			using (OdbcCommand cmd = new OdbcCommand(null, connection, tx))
			{
				try
				{
					cmd.CommandText = cmdText;
					// Convert.ToInt32 accepts the numeric types drivers return for these
					// functions, such as a 64-bit value, as long as the value fits in an int.
					lastId = Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture);
					m_DbmsLastIdSql = cmd.CommandText;
					return true;
				}
				catch
				{
					// This means the wrong SQL was used to execute
					if (connection.State != ConnectionState.Open)
						connection.Open();
				}
			}
			// Reached only after the catch; GetLastId then moves on to the next dialect.
			lastId = -1;
			return false;
		}
	}
}
