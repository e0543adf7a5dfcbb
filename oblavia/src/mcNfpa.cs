using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.ComponentModel;
using System.Globalization;
using System.Drawing;
using System.Data.OleDb;
using System.IO;
using System.Resources;
using System.Windows.Forms;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Text;
using System.Runtime.InteropServices;
using System.Threading;
using DBManager;

namespace oblavia
{
	public abstract partial class mcNfpa : MainControlBase, ImcNfpa, IMainControl, IPrintDieCutSheets
	{
		/// <summary>
		/// Win32 GetKeyState from user32.dll; the private overload taking Keys wraps it and turns
		/// the raw short into KeyStates flags.
		/// </summary>
		[DllImportAttribute("user32.dll", EntryPoint="GetKeyState")]
		private static extern short GetKeyState(int keyCode);

		/// <summary>
		/// Maps a search type label to the method that applies it. It is built lazily by the
		/// SearchTypes getter, and SearchDatabase calls ContainsKey on it without a null check, so
		/// SearchTypes must be read before the first search.
		/// </summary>
		Dictionary<string, SearchDelegate> SearchMethods = null;

		/// <summary>
		/// Flags, so Down and Toggled combine: a key that is held and toggled gives Down | Toggled,
		/// the value 3.
		/// </summary>
		[FlagsAttribute]
		private enum KeyStates
		{
			None = 0,
			Down = 1,
			Toggled = 2
		}

		/// <summary>
		/// Static, so every instance of every derived module shares this one form; all display,
		/// label reading and printing go through it.
		/// </summary>
		public static frmNfpa m_Form;
		/// <summary>
		/// Created by openConnection. RetrieveString turns logical keys such as "Chemicals" or
		/// "ChemName" into the table and column names placed in queries and used for row lookups,
		/// so the same code runs against either schema.
		/// </summary>
		protected INfpaDataSource m_DataSource;

		/// <summary>
		/// Cached lookup tables, each replaced wholesale by its load method or property getter
		/// rather than filled in place.
		/// </summary>
		protected DataTable m_DTSpecific = new DataTable();
		protected DataTable m_DTSymbols = new DataTable();
		protected DataTable m_DTSignalWords = new DataTable();
		protected DataTable m_DTHealthHazards = new DataTable();
		protected DataTable m_DTOrganHazards = new DataTable();

		/// <summary>
		/// Picks the default database file name in DatabaseFile when getDbPath gives nothing.
		/// </summary>
		protected bool m_UseChemicalDatabase;

		/// <summary>
		/// Index of every chemical's id, name and CAS number, in that column order, filled by
		/// indexData. Its DefaultView carries the search filter and the name sort, and record
		/// numbers index into that view.
		/// </summary>
		protected DataTable m_ChemicalIds;
		/// <summary>
		/// Chemical count read by startConnection; RecordTotal reports it while the index is still
		/// being built.
		/// </summary>
		protected int m_RecordCount;
		protected Thread m_IndexChemicals;
		/// <summary>
		/// The abort flags are volatile because the UI thread sets them while the loader threads
		/// read them between rows.
		/// </summary>
		protected volatile bool m_IndexChemicalsAbort;
		protected Thread m_IndexSymbols;
		protected volatile bool m_IndexSymbolsAbort;      
		/// <summary>
		/// Zero-based position in m_ChemicalIds.DefaultView; the RecordNumber getter adds one for
		/// display.
		/// </summary>
		protected int m_RecordNumber;
		/// <summary>
		/// Shared by almost every query below. A method that calls another query-building method
		/// midway must finish or run its own statement first, as makeQuery does before its main
		/// update.
		/// </summary>
		protected iQueryBuilder m_QueryBuilder;
		protected string m_DBPath = "";
		protected string m_SymbolPath = "";
		protected Hashtable m_HTLabelSelection = new Hashtable();
		/// <summary>
		/// Reset by openConnection: false when the database was given as a connection string, true
		/// for a file path. Decides whether indexData and loadSymbols run on threads or inline.
		/// </summary>
		private bool m_UseIndexingThreads = true;
		protected bool m_DisplaySymbols;
		private bool m_HasImages;
		/// <summary>
		/// Set by a successful save and cleared by SetMode; while true, SaveRecord returns at once
		/// without writing.
		/// </summary>
		protected bool m_Saved;
		protected string m_ModName;
		protected Image m_ModuleIcon;

		/// <summary>
		/// Created on first read of the MessageBox property.
		/// </summary>
		private MessageBoxProxy m_MessageBoxProxy;

		/// <summary>
		/// Each derived module supplies its own label die size.
		/// </summary>
		public abstract Size DieSize
		{
			get;
		}

		public string DefaultFont
		{
			// Routes to the virtual hooks, whose base versions return null and ignore the value.
			get { return getDefaultFont(); }
			set { setDefaultFont(value); }
		}

		public bool HasDB
		{
			get { return true; }
		}

		public string DatabaseFile
		{
			// A derived module's getDbPath wins; otherwise the path falls back to a file in the
			// suite data folder. With the base getDbPath (null) and m_UseChemicalDatabase false
			// the result is DuraSuiteDataPath combined with "nfpa.db".
			get
			{
				string path = getDbPath();
				if (!string.IsNullOrEmpty(path))
					return path;
				if (!m_UseChemicalDatabase)
					return Path.Combine(PathSupport.DuraSuiteDataPath, "nfpa.db");
				return Path.Combine(PathSupport.DuraSuiteDataPath, "chemicals.db");
			}
			// Goes to setDbPath, which the base class ignores.
			set { setDbPath(value); }
		}

		public string RecordName
		{
			// Name of the chemical the form holds, which DeleteRecord shows in its prompt.
			get { return m_Form.ChemicalName; }
		}

		public string[] SearchTypes
		{
			get
			{
				// Two search methods are registered, one under the localized name label and one
				// under "CAS"; the returned array follows the dictionary's key order.
				if (SearchMethods == null)
				{
					SearchMethods = new Dictionary<string, SearchDelegate>();
					SearchMethods[Localizable.Name] = new SearchDelegate(SearchByName);
					SearchMethods["CAS"] = new SearchDelegate(SearchByCAS);
				}
				// A fresh copy each time, so callers cannot change the keys.
				string[] types = new string[SearchMethods.Count];
				SearchMethods.Keys.CopyTo(types, 0);
				return types;
			}
		}

		public bool DisplaySymbols
		{
			// Symbols show only when the module has them and the user setting asks for them.
			get { return m_HasImages && m_DisplaySymbols; }
		}

		public Form MainForm
		{
			get { return m_Form; }
		}

		public Symbol[] Symbols
		{
			get
			{
				// Builds a Symbol for each cached row, combining the stored file name with
				// SymbolDir; with no rows it returns null, not an empty array.
				if (m_DTSymbols != null && m_DTSymbols.Rows.Count > 0)
				{
					List<Symbol> symbols = new List<Symbol>();
					foreach (DataRow dr in m_DTSymbols.Rows)
					{
						symbols.Add(Symbol.SymbolFactory.CreateSymbol(
							dr[m_DataSource.RetrieveString("SymbolName")].ToString(),
							Path.Combine(SymbolDir, dr[m_DataSource.RetrieveString("FileName")].ToString())));
					}
					return symbols.ToArray();
				}
				return null;
			}
		}

		public string SymbolDir
		{
			// Symbol images sit in a folder under the application's startup path; the constructor
			// copies it into m_SymbolPath, and every stored symbol and rating file name is
			// combined with it.
			get { return Path.Combine(Application.StartupPath, "nfpasymbols"); }
		}

		public string[] OrganHazards
		{
			get
			{
				// Runs a fresh query on every read and replaces m_DTOrganHazards, so the cache
				// follows the last read. Names are taken from column index 1 by position, not by
				// column name.
				m_QueryBuilder.Clear();
				m_QueryBuilder.SelectAllColumns(m_DataSource.RetrieveString("Organs"));
				m_QueryBuilder.AddOrderBy(m_DataSource.RetrieveString("Organs"),
					m_DataSource.RetrieveString("OrganName"), false);
				m_DTOrganHazards = m_DataSource.PerformMultiRowQueryDT(m_QueryBuilder.ToString());
				string[] organs = new string[m_DTOrganHazards.Rows.Count];
				for (int i = 0; i < organs.Length; i++)
					organs[i] = m_DTOrganHazards.Rows[i][1].ToString();
				return organs;
			}
		}

		public string[] HealthHazards
		{
			get
			{
				// Like OrganHazards, but reads the name column by its mapped name and, outside the
				// NFPA schema, keeps only rows with LanguageId 1.
				m_QueryBuilder.Clear();
				m_QueryBuilder.SelectAllColumns(m_DataSource.RetrieveString("HealthHazards"));
				m_QueryBuilder.AddOrderBy(m_DataSource.RetrieveString("HealthHazards"),
					m_DataSource.RetrieveString("HealthHazardName"), false);
				if (!m_DataSource.IsNfpaDatabase)
				{
					cQueryExpression LanguageExp = new cQueryExpression();
					cQueryExpressionNode LanguageIdNumber = LanguageExp.BuildTableNode(m_DataSource.RetrieveString("HealthHazards"), "LanguageId");
					cQueryExpressionNode English = new cQueryExpressionNode();
					English.Symbol.Value = "1";
					English.Symbol.Type = ExpressionType.Number;
					LanguageExp.Root = LanguageExp.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), LanguageIdNumber, English);
					m_QueryBuilder.AddWhere("and", LanguageExp);
				}
				m_DTHealthHazards = m_DataSource.PerformMultiRowQueryDT(m_QueryBuilder.ToString());
				string[] hazards = new string[m_DTHealthHazards.Rows.Count];
				for (int i = 0; i < hazards.Length; i++)
					hazards[i] = m_DTHealthHazards.Rows[i][m_DataSource.RetrieveString("HealthHazardName")].ToString();
				return hazards;
			}
		}

		public string ModuleName
		{
			get { return m_ModName; }
			set { m_ModName = value; }
		}

		public Image ModuleIcon
		{
			get { return m_ModuleIcon; }
		}

		// Whether the module has symbols at all; DisplaySymbols is whether they are shown.
		public bool HasImages
		{
			get { return m_HasImages; }
			set { m_HasImages = value; }
		}

		public int RecordTotal
		{
			get
			{
				// While the chemical index thread is running, or before any index exists, the
				// count from startConnection stands in; afterwards the count is that of the
				// filtered view. With 500 chemicals and a search that leaves 12, this returns 12.
				if ((m_IndexChemicals != null && m_IndexChemicals.ThreadState == ThreadState.Running) || m_ChemicalIds == null)
					return m_RecordCount;
				return m_ChemicalIds.DefaultView.Count;
			}
		}

		public int RecordNumber
		{
			get
			{
				// One-based for display and 0 when nothing is shown; the setter stores its value
				// as the zero-based position, so setting 3 and reading back gives 4.
				if (RecordTotal > 0)
					return m_RecordNumber + 1;
				return 0;
			}
			set { m_RecordNumber = value; }
		}

		public DataTable DTSpecific
		{
			get { return m_DTSpecific; }
			set { m_DTSpecific = value; }
		}

		public DataTable DTSymbols
		{
			get { return m_DTSymbols; }
			set { m_DTSymbols = value; }
		}

		public DataTable DTSignalWords
		{
			get { return m_DTSignalWords; }
			set { m_DTSignalWords = value; }
		}

		public DataTable DTHealthHazards
		{
			get { return m_DTHealthHazards; }
			set { m_DTHealthHazards = value; }
		}

		public DataTable DTOrganHazards
		{
			get { return m_DTOrganHazards; }
			set { m_DTOrganHazards = value; }
		}

		public INfpaDataSource NfpaDataSource
		{
			get { return m_DataSource; }
			set { m_DataSource = value; }
		}

		public iQueryBuilder QueryBuilder
		{
			get { return m_QueryBuilder; }
		}

		public string DBPath
		{
			get { return m_DBPath; }
			set { m_DBPath = value; }
		}

		public string SymbolPath
		{
			get { return m_SymbolPath; }
			set { m_SymbolPath = value; }
		}

		public Hashtable HTLabelSelection
		{
			get { return m_HTLabelSelection; }
			set { m_HTLabelSelection = value; }
		}

		public Thread IndexThread
		{
			get { return m_IndexChemicals; }
			set { m_IndexChemicals = value; }
		}

		public mcNfpa()
		{
			// Executing assembly: the source of the icon, and of the module name fallback.
			Assembly Me = Assembly.GetExecutingAssembly();
			//Regex resgen replaces assembly namespace with root namespace
			//Use GetType rather than Me to avoid namespace conflicts with identically named embedded
			//resources in other assemblies with the same root namespace (i.e. the same default namespace usually)
			Assembly ModuleMe = this.GetType().Assembly;

			// The icon is read from this assembly's embedded resources, while the module name is
			// read from the derived type's assembly below.
			m_ModuleIcon = Image.FromStream(Me.GetManifestResourceStream(typeof(mcNfpa).Namespace + ".Resources.nfpa-label-icon-64x64.png"));
			m_Saved = false;
			m_SymbolPath = this.SymbolDir;
			// Persisted user choice; ShowImages and HideImages change and save it.
			m_DisplaySymbols = Properties.Settings.Default.nfpaShowSymbols;

			ResourceManager ResManager = new ResourceManager(this.GetType().Namespace + ".Properties.Resources", ModuleMe);

			// ResourceManager.GetString throws when no resource set can be found for the derived
			// assembly; the executing assembly's name is then used instead.
			try
			{
				m_ModName = ResManager.GetString("modulename");
			}
			catch
			{
				m_ModName = Me.GetName().Name;
			}

			// DatabaseFile calls the virtual getDbPath from inside this constructor, so a derived
			// override runs before the derived constructor's own body.
			m_DBPath = this.DatabaseFile;

			m_QueryBuilder = new cQueryBuilder();
			// The builder's aggregate and symbol tables must be loaded before openConnection,
			// whose getDBCount builds a count aggregate query.
			m_QueryBuilder.BuildAggregateTable(Path.Combine(Application.StartupPath, "sqlAggregateFunctions.cfg"));
			m_QueryBuilder.BuildSymbolTable(Path.Combine(Application.StartupPath, "sqlSymbols.cfg"));

			// May show dialogs, and throws DataException when neither data source kind can
			// connect, which aborts construction.
			openConnection(m_DBPath);

		}

		/// <summary>
		/// Runs on the finalizer thread, and only disconnects a connection that is still open.
		/// </summary>
		~mcNfpa()
		{
			// m_DataSource is null if openConnection was cancelled before any data source was
			// created.
			if (m_DataSource != null && m_DataSource.CheckConnection())
				m_DataSource.DisconnectDatabase();
		}

		/// <summary>
		/// Base modules keep no database path: null here makes DatabaseFile fall back to its
		/// default file, and SetDatabaseFile restores null on failure.
		/// </summary>
		protected internal virtual string getDbPath()
		{
			return null;
		}

		protected internal virtual void setDbPath(string pth) { }

		/// <summary>
		/// Loads the lookup tables and pushes them to the form. Specific ratings and signal words
		/// go to the form as soon as they are read; symbols load separately; health and organ
		/// tables are only cached.
		/// </summary>
		protected internal virtual void loadTables()
		{            
			loadSpecificRatings();
			nfpa.SpecificHazard[] sprs =
				new nfpa.SpecificHazard[m_DTSpecific.Rows.Count];
			for (int i = 0; i < sprs.Length; i++)
			{
				// Only the NFPA schema has a file_name column, so only there does a rating get an
				// image path; an empty file name gives null.
				if (m_DataSource.IsNfpaDatabase)
				{
					sprs[i] = new nfpa.SpecificHazard(Convert.ToInt32(
						m_DTSpecific.Rows[i][m_DataSource.RetrieveString("SpecificRatingId")], CultureInfo.InvariantCulture),
						m_DTSpecific.Rows[i][m_DataSource.RetrieveString("SRText")].ToString(),
						string.IsNullOrEmpty(m_DTSpecific.Rows[i]["file_name"].ToString()) ?
						null : Path.Combine(SymbolDir, m_DTSpecific.Rows[i]["file_name"].ToString()),
						m_DTSpecific.Rows[i][m_DataSource.RetrieveString("SpecificRatingExt")].ToString());
				}
				else
				{
					sprs[i] = new nfpa.SpecificHazard(Convert.ToInt32(
						m_DTSpecific.Rows[i][m_DataSource.RetrieveString("SpecificRatingId")], CultureInfo.InvariantCulture),
						m_DTSpecific.Rows[i][m_DataSource.RetrieveString("SRText")].ToString(),
						null,
						m_DTSpecific.Rows[i][m_DataSource.RetrieveString("SpecificRatingExt")].ToString());
				}
			}
			m_Form.setSpecificItems(sprs);
			// With threads on, symbols load at lowest priority while the rest continues;
			// getSymbols waits for that thread when a name is not yet in the cache.
			if (m_UseIndexingThreads)
			{
				m_IndexSymbols = new Thread(loadSymbols);
				m_IndexSymbols.Priority = ThreadPriority.Lowest;
				m_IndexSymbols.Start(); //loads on a seperate thread
			}
			else
			{
				loadSymbols();
			}
			// Signal words must be cached before getSignalWordCode or getSignalWord can resolve a
			// word or code.
			loadSignalWords();
			string[] SignalWords =
				new string[m_DTSignalWords.Rows.Count];
			for (int i = 0; i < SignalWords.Length; i++)
				SignalWords[i] = m_DTSignalWords.Rows[i][m_DataSource.RetrieveString("SignalWord")].ToString();
			m_Form.setSignalWords(SignalWords);
			loadHealth();
			loadOrgans();
		}

		protected internal virtual void setDefaultFont(string fnt)
		{ }

		protected internal virtual string getDefaultFont()
		{ return null; }

		/// <summary>
		/// Uses its own cQueryBuilder because it can run on a worker thread while the UI thread
		/// uses m_QueryBuilder. The abort flag is checked before the query and before each row, so
		/// StopSymbolsIndex ends it between rows.
		/// </summary>
		protected void loadSymbols()
		{
			cQueryBuilder qb = new cQueryBuilder();
			qb.SelectAllColumns(m_DataSource.RetrieveString("Symbols"));
			qb.AddOrderBy(m_DataSource.RetrieveString("Symbols"), m_DataSource.RetrieveString("SymbolName"), false);
			if (!m_IndexSymbolsAbort)
			{
				// The field is replaced while holding the lock on the table object it held before.
				lock (m_DTSymbols)
					m_DTSymbols = m_DataSource.PerformMultiRowQueryDT(qb.ToString());
				foreach (DataRow dr in m_DTSymbols.Rows)
				{
					if (m_IndexSymbolsAbort) break;
					//lazy loading interface means all we need to do here is read it
					Symbol.SymbolFactory.CreateSymbol(
						(string)dr[m_DataSource.RetrieveString("SymbolName")],
						Path.Combine(SymbolDir, (string)dr[m_DataSource.RetrieveString("FileName")]));
				}
			}
		}

		protected void loadHealth()
		{
			// Unlike the HealthHazards property, no language filter is added here, so the cache
			// holds rows for every language in the other schema.
			this.QueryBuilder.Clear();
			this.QueryBuilder.SelectAllColumns(m_DataSource.RetrieveString("HealthHazards"));

			//only MS Access has the HealthHazardText field                      
			if (m_DataSource.IsNfpaDatabase)
				m_QueryBuilder.AddOrderBy(m_DataSource.RetrieveString("HealthHazards"),
					m_DataSource.RetrieveString("HealthHazardName"), false);

			// Replaces m_DTHealthHazards with all rows of the health hazards table.
			m_DTHealthHazards = m_DataSource.PerformMultiRowQueryDT(this.QueryBuilder.ToString());
		}

		protected void loadOrgans()
		{
			this.QueryBuilder.Clear();
			this.QueryBuilder.SelectAllColumns(m_DataSource.RetrieveString("Organs"));

			//only MS Access has the OrganHazardText field
			if (m_DataSource.IsNfpaDatabase)
				m_QueryBuilder.AddOrderBy(m_DataSource.RetrieveString("Organs"),
					m_DataSource.RetrieveString("OrganName"), false);

			// Replaces m_DTOrganHazards, sorted by name only in the NFPA schema.
			m_DTOrganHazards = m_DataSource.PerformMultiRowQueryDT(this.QueryBuilder.ToString());
		}

		protected void loadSignalWords()
		{
			this.QueryBuilder.Clear();
			this.QueryBuilder.SelectAllColumns(m_DataSource.RetrieveString("SignalWords"));

			// only DSN and Odbc datasources have language ids
			if (!m_DataSource.IsNfpaDatabase)
			{
				cQueryExpression LanguageExp = new cQueryExpression();
				cQueryExpressionNode LanguageIdNumber = LanguageExp.BuildTableNode(m_DataSource.RetrieveString("SignalWords"), "LanguageId");
				cQueryExpressionNode English = new cQueryExpressionNode();
				English.Symbol.Value = "1";
				English.Symbol.Type = ExpressionType.Number;
				LanguageExp.Root = LanguageExp.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), LanguageIdNumber, English);
				this.QueryBuilder.AddWhere("and", LanguageExp);
			}
			// The cached table getSignalWordCode and getSignalWord search by text or by id.
			m_DTSignalWords = m_DataSource.PerformMultiRowQueryDT(this.QueryBuilder.ToString());
		}

		protected void loadSpecificRatings()
		{
			this.QueryBuilder.Clear();
			this.QueryBuilder.SelectAllColumns(m_DataSource.RetrieveString("SpecificRatings"));
			// All ratings, unsorted; loadTables, getSpecificRatingExt, getSpecificRatingImage and
			// getSpecificRatingCode read this cache.
			m_DTSpecific = m_DataSource.PerformMultiRowQueryDT(this.QueryBuilder.ToString());
		}

		/// <summary>
		/// Returns the text of one statement. Delete returns at once; Update and Insert first
		/// collect column and value pairs, skipping null strings and ratings of -1. In the NFPA
		/// schema a label with a name, a null CAS number, fire rating 2 and the other ratings -1
		/// gives columns ChemName and FireRating only. Outside that schema an Update with comments
		/// also runs its own ProductT update here, before the main statement is returned. Any other
		/// query type returns null.
		/// </summary>
		protected internal virtual string makeQuery(QueryType queryType, string criteria, nfpa nfpa)
		{
			m_QueryBuilder.Clear();
			//build a delete string
			if (queryType == QueryType.Delete)
			{
				this.m_QueryBuilder.AddDelete(m_DataSource.RetrieveString("Chemicals"));
				cQueryExpression DelExp = new cQueryExpression();
				cQueryExpressionNode ChemNameNode = DelExp.BuildTableNode(m_DataSource.RetrieveString("Chemicals"), m_DataSource.RetrieveString("ChemicalId"));
				cQueryExpressionNode Chem = new cQueryExpressionNode();
				// The id comes from the in-memory index by name, so the name must be there; it is
				// compared as a number with the "like" operator.
				Chem.Symbol.Value = Convert.ToString(FirstChemIdOf(criteria), CultureInfo.InvariantCulture);
				Chem.Symbol.Type = ExpressionType.Number;
				DelExp.Root = DelExp.BuildOperatorNode(cQueryBuilder.GetOperator("like"), ChemNameNode, Chem);
				m_QueryBuilder.AddWhere("and", DelExp);
				return m_QueryBuilder.ToString();
			}

			//build a column and value pair lists for update/insert functions
			List<string> cols = new List<string>();
			List<object> vals = new List<object>();
			if (nfpa.ChemicalName != null)
			{
				cols.Add(m_DataSource.RetrieveString("ChemName"));
				vals.Add(nfpa.ChemicalName);
			}
			if (nfpa.CASNumber != null)
			{
				cols.Add(m_DataSource.RetrieveString("CASNumber"));
				vals.Add(nfpa.CASNumber);
			}
			// The signal word is stored on the chemical row as its numeric code only in the NFPA
			// schema; the other schema keeps it in ProductSignalWord through
			// InsertUpdateRelations.
			if (nfpa.SignalWord != null && m_DataSource.IsNfpaDatabase)
			{
				cols.Add(m_DataSource.RetrieveString("SignalWord"));
				vals.Add(this.getSignalWordCode(nfpa.SignalWord).ToString(CultureInfo.InvariantCulture));
			}
			if (nfpa.HealthRating != -1)
			{
				cols.Add(m_DataSource.RetrieveString("HealthRating"));
				vals.Add(nfpa.HealthRating.ToString(CultureInfo.InvariantCulture));
			}
			if (nfpa.FireRating != -1)
			{
				cols.Add(m_DataSource.RetrieveString("FireRating"));
				vals.Add(nfpa.FireRating.ToString(CultureInfo.InvariantCulture));
			}
			if (nfpa.ReactivityRating != -1)
			{
				cols.Add(m_DataSource.RetrieveString("ReactivityRating"));
				vals.Add(nfpa.ReactivityRating.ToString(CultureInfo.InvariantCulture));
			}
			// The other schema holds one specific rating on the chemical row: the first checked
			// item in the form's list, or DBNull when none is checked, so unchecking all clears
			// it.
			if (!m_DataSource.IsNfpaDatabase)
			{
				cols.Add(m_DataSource.RetrieveString("SpecificRatingId"));
				if (m_Form.clbSpecific.CheckedItems.Count > 0)
					vals.Add(
						(m_Form.clbSpecific.CheckedItems[0] as nfpa.SpecificHazard).Id.ToString(
							CultureInfo.InvariantCulture)
						);
				else
					vals.Add(DBNull.Value);
			}

			if (nfpa.Comments != null && m_DataSource.IsNfpaDatabase)
			{
				cols.Add(m_DataSource.RetrieveString("Comments"));
				vals.Add(nfpa.Comments);
			}
			else if (nfpa.Comments != null && !m_DataSource.IsNfpaDatabase && queryType == QueryType.Update)
			{
				List<string> cmentsCols = new List<string>();
				List<object> cmentsVals = new List<object>();
				cmentsCols.Add(m_DataSource.RetrieveString("Comments"));
				cmentsVals.Add(nfpa.Comments);
				m_QueryBuilder.AddUpdate(m_DataSource.RetrieveString("ProductT"), cmentsCols.ToArray(), cmentsVals.ToArray());
				cQueryExpression CmentsExp = new cQueryExpression();
				cQueryExpressionNode CmentsCol = CmentsExp.BuildTableNode(m_DataSource.RetrieveString("ProductT"), m_DataSource.RetrieveString("ChemicalId"));
				cQueryExpressionNode CmentsVal = new cQueryExpressionNode();
				CmentsVal.Symbol.Value = Convert.ToString(FirstChemIdOf(criteria));
				CmentsVal.Symbol.Type = ExpressionType.String;
				CmentsExp.Root = CmentsExp.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), CmentsCol, CmentsVal);
				m_QueryBuilder.AddWhere("and", CmentsExp);
				m_DataSource.PerformNonQuery(m_QueryBuilder.ToString());
				m_QueryBuilder.Clear();
			}

			if (queryType == QueryType.Update)
			{
				m_QueryBuilder.AddUpdate(m_DataSource.RetrieveString("Chemicals"), cols.ToArray(), vals.ToArray());
				cQueryExpression Exp = new cQueryExpression();
				cQueryExpressionNode ChemNameNode = Exp.BuildTableNode(m_DataSource.RetrieveString("Chemicals"), m_DataSource.RetrieveString("ChemicalId"));
				cQueryExpressionNode Chem = new cQueryExpressionNode();
				// Update matches the chemical id as a String value, where Delete uses a Number.
				Chem.Symbol.Value = Convert.ToString(FirstChemIdOf(criteria));
				Chem.Symbol.Type = ExpressionType.String;
				Exp.Root = Exp.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), ChemNameNode, Chem);
				m_QueryBuilder.AddWhere("and", Exp);
				return m_QueryBuilder.ToString();
			}
			else if (queryType == QueryType.Insert)
			{
				//NFPA db requires a blank product_t record so we don't need to fill in a comments record
				if (!m_DataSource.IsNfpaDatabase)
				{
					// Fixed values for the two extra columns the other schema's chemical row takes
					// on insert.
					cols.Add("SupplierId");
					vals.Add(1);
					cols.Add("Advanced");
					vals.Add(1);
				}
				m_QueryBuilder.AddInsert(m_DataSource.RetrieveString("Chemicals"), cols.ToArray(), vals.ToArray());
				return m_QueryBuilder.ToString();
			}
			return null;
		}


		/// <summary>
		/// Inserts a ProductT row for the label with language id 1. The chemical id is looked up by
		/// name in m_ChemicalIds, so the chemical's row must already be in the index, which
		/// saveRecord ensures by adding it first.
		/// </summary>
		void InsertComments(nfpa label)
		{
			m_QueryBuilder.Clear();
			List<string> cols = new List<string>();
			List<object> vals = new List<object>();
			cols.Add(m_DataSource.RetrieveString("ChemicalId"));
			vals.Add(FirstChemIdOf(label.ChemicalName).ToString());
			cols.Add("LanguageId");
			vals.Add("1");
			if (label.Comments != null)
			{
				cols.Add(m_DataSource.RetrieveString("Comments"));
				vals.Add(label.Comments);
			}
			m_QueryBuilder.AddInsert(m_DataSource.RetrieveString("ProductT"), cols.ToArray(), vals.ToArray());
			m_DataSource.PerformNonQuery(m_QueryBuilder.ToString());
			m_QueryBuilder.Clear();
		}

		/// <summary>
		/// The databases opened before, most recent first, as the module's settings keep them.
		/// </summary>
		protected abstract DatabasePathCollection DatabaseHistoryInternal { get; set; }

		/// <summary>
		/// The module's settings, saved whenever the database history changes.
		/// </summary>
		protected abstract System.Configuration.ApplicationSettingsBase ModuleSettings { get; }

		public virtual string[] DatabaseHistory
		{
			get
			{
				// Null, not an empty array, when no history has been kept yet.
				if (this.DatabaseHistoryInternal == null) return null;
				string[] files = new string[this.DatabaseHistoryInternal.Count];
				this.DatabaseHistoryInternal.CopyTo(files, 0);
				return files;
			}
		}

		/// <summary>
		/// Moves dbPath to the front of the history and saves the settings. With [a, b, c] and c
		/// opened, IndexOf gives 2, c is removed and re-inserted at 0, giving [c, a, b]; opening c
		/// again gives index 0 and no change, though the settings are still saved.
		/// </summary>
		protected internal virtual void UpdateDatabaseHistory(string dbPath)
		{
			if (this.DatabaseHistoryInternal == null)
			{
				this.DatabaseHistoryInternal = new DatabasePathCollection();
				this.DatabaseHistoryInternal.Add(dbPath);
			}
			else
			{
				int index = this.DatabaseHistoryInternal.IndexOf(dbPath);
				if (index != 0)
				{
					if (index != -1)
					{
						this.DatabaseHistoryInternal.Remove(dbPath);
					}
					this.DatabaseHistoryInternal.Insert(0, dbPath);
				}
			}

			// Mono uses the SaveMono extension in place of the framework's Save.
			if (MonoSupport.IsRunningOnMono)
			{
				this.ModuleSettings.SaveMono();
			}
			else
			{
				this.ModuleSettings.Save();
			}
		}

		/// <summary>
		/// Switches the database path through setDbPath, reloads the lookup tables and shows the
		/// first record, all through the current m_DataSource. Any exception restores the previous
		/// path and returns false.
		/// </summary>
		public bool SetDatabaseFile(string file)
		{
			string prevPath = this.getDbPath();
			try
			{
				this.setDbPath(file);
				this.loadTables();
				this.getRecord("First");
			}
			catch
			{
				this.setDbPath(prevPath);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Inserts each item with a fresh builder; a failure on one item is swallowed so the
		/// remaining items are still tried.
		/// </summary>
		public void addItems(string table, string column, string[] items)
		{
			iQueryBuilder qb;
			foreach (string item in items)
			{
				qb = new cQueryBuilder();
				qb.AddInsertField(m_DataSource.RetrieveString(table),
					m_DataSource.RetrieveString(column), item);
				try
				{
					m_DataSource.PerformNonQuery(qb.ToString());
				}
				catch { }
			}
		}

		/// <summary>
		/// Values go in the column order of the Symbols table loaded by loadSymbols: record, the
		/// name twice, then the file name.
		/// </summary>
		public void AddSymbolToCache(int record, Symbol symbol)
		{
			m_DTSymbols.Rows.Add(new object[] { record, symbol.Name, symbol.Name, symbol.Filename });
		}

		public void PrintAll()
		{
			// Uses every row of the index, ignoring any search filter, and asks first with that
			// count.
			int recCount = m_ChemicalIds.Rows.Count;
			if (MessageBox.Show(string.Format(CultureInfo.CurrentCulture,
				Localizable.PrintAllFormatted,
				recCount.ToString()),
				this.ModuleName, MessageBoxButtons.YesNo) == DialogResult.Yes)
			{
				// Each label is re-read by name; a label that fails to load or print is skipped
				// and the rest still print.
				foreach (DataRow dr in m_ChemicalIds.Rows)
				{
					try
					{
						m_Form.Print(this.getLabel(dr[m_DataSource.RetrieveString("ChemName")] as string));
					}
					catch { }
				}
			}
		}

		public void PrintSelection()
		{
			// With an empty view there is nothing selected, so PrintAll runs with its own
			// confirmation.
			if (m_ChemicalIds.DefaultView.Count == 0)
			{
				PrintAll();
				return;
			}

			foreach (DataRowView drv in m_ChemicalIds.DefaultView)
				m_Form.Print(this.getLabel(drv[m_DataSource.RetrieveString("ChemName")] as string));
		}

		/// <summary>
		/// A key that is not held but is toggled on returns a value with only the low bit set,
		/// giving Toggled alone.
		/// </summary>
		private static KeyStates GetKeyState(Keys key)
		{
			KeyStates state = KeyStates.None;

			short retVal = GetKeyState((int)key);

			//If the high-order bit is 1, the key is down
			//otherwise, it is up.
			if ((retVal & 0x8000) == 0x8000)
				state |= KeyStates.Down;

			//If the low-order bit is 1, the key is toggled.
			if ((retVal & 1) == 1)
				state |= KeyStates.Toggled;

			return state;
		}

		public void PrintCustom()
		{
			// The pick box lists the index's names; the shared selection table lets it remember
			// the previous choices.
			frmPickBox pb = new frmPickBox(m_ChemicalIds, m_HTLabelSelection,
				m_DataSource.RetrieveString("ChemName"),
				Localizable.NfpaSelectChemicalsToPrint);
			if (pb.ShowDialog() == DialogResult.OK)
			{
				string[] chemNames = pb.SelectedStrings;
				foreach (string s in chemNames)
				{
					m_Form.Print(this.getLabel(s));
				}
			}
		}

		/// <summary>
		/// Deletes the chemical the form shows after a confirmation, then removes it from the view
		/// at m_RecordNumber so the view and the position stay aligned. With 5 records and the last
		/// (index 4) deleted, 4 remain, getRecord(4) finds nothing and "Prev" moves to index 3;
		/// after deleting a middle record the same index now shows the next one.
		/// </summary>
		public bool DeleteRecord()
		{
			bool success = false;
			DialogResult result = MessageBox.Show(string.Format(CultureInfo.CurrentCulture,
				Localizable.DeleteRecordConfirmFormatted,
				RecordName),
				ModuleName, MessageBoxButtons.YesNo);

			if (result == DialogResult.Yes)
			{
				success = this.deleteRecord(m_Form.ChemicalName);
				if (success)
					this.m_ChemicalIds.DefaultView.Delete(this.m_RecordNumber);

				//To fix a NullReferenceException, In the case of deleting the
				//last record, we then need to load the last record
				//instead of trying to access the record we just deleted.
				//With no record left in the view, the form is cleared as after a search with no match.
				if (this.m_ChemicalIds.DefaultView.Count == 0)
				{
					m_Form.setRecord(null);
					setRecordCount(0, 0);
				}
				else if (!this.getRecord(this.m_RecordNumber))
					this.getRecord("Prev");
			}
			return success;
		}

		public bool SaveRecord()
		{
			if (m_Saved)
				return true;
			// The module's own check of the label (name length, signal word) comes first.
			if (m_Form.CurrentLabel == null)
				return false;

			// startName is the name the record had when shown; newName is what the user typed.
			string startName = m_Form.ChemicalName;
			string newName = m_Form.txtName.Text;
			// Looks for an existing chemical with the new name; quotes are doubled for the row
			// filter, so O'Brien becomes O''Brien, and Mono uses its own escaping.
			DataRow[] dr = m_ChemicalIds.Select(
				string.Format(m_DataSource.RetrieveString("ChemName") + " = '{0}'",
				MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(newName) : newName.Replace("'", "''")));
			bool success = false;


			// New mode: an existing name is overwritten by updating that row after confirmation,
			// otherwise a new row is inserted.
			if (m_Form.CurrentMode == DisplayMode.New)
			{
				if (dr.Length > 0)
				{
					if (MessageBox.Show(Localizable.OverwriteExistingRecordPrompt,
						"Confirm Save", MessageBoxButtons.YesNo,
						MessageBoxIcon.Warning) == DialogResult.Yes)
						success = this.saveRecord(newName, m_Form.getLabel()); //overwrite?
				}
				else
					success = this.saveRecord(null, m_Form.getLabel()); //Insert new
			}
			else if (m_Form.CurrentMode == DisplayMode.Edit)
			{
				// Edit mode: an unchanged name updates the row; a rename onto an existing name
				// updates that row and then deletes the old one; a rename to a free name updates
				// the old row, giving it the new name.
				if (dr.Length > 0)
				{ //record exists with the same name?
					if (startName == newName) //name not changed?
						success = this.saveRecord(startName, m_Form.getLabel()); //Update
					else if (MessageBox.Show(Localizable.OverwriteExistingRecordPrompt, "Confirm Save", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
					{
						success = this.saveRecord(newName, m_Form.getLabel());
						this.deleteRecord(startName);
					}
				}
				else
					success = this.saveRecord(startName, m_Form.getLabel()); //Save with new name
			}

			m_Saved = success;
			return success;
		}

		/// <summary>
		/// Asks for a name, checks the label, then saves under the new name, by overwriting a
		/// chemical with that name after confirmation or by inserting a new row. The record it
		/// started from is never updated, so the original stays as it was.
		/// </summary>
		public bool SaveRecordAs()
		{
			bool success = false;
			string startName = m_Form.ChemicalName;
			string newName = m_Form.txtName.Text;
			//added frmSaveRecordAs for new chemical name
			frmSaveRecordAs frm = new frmSaveRecordAs();
			frm.RecordName = newName;
			if (frm.ShowDialog() == DialogResult.OK)
			{
				// The chosen name goes into both the shown label and the text box, so getLabel
				// reads it.
				newName = frm.RecordName;
				m_Form.currentLabel.ChemicalName = newName;
				m_Form.txtName.Text = newName;
			}
			else
			{
				return false;
			}
			frm.Dispose();
			// The module's own label check (name length, signal word) runs in every mode; a
			// refused name is taken back from the shown label, which prints as before.
			if (!m_Form.testData() || m_Form.CurrentLabel == null)
			{
				m_Form.txtName.Text = m_Form.currentLabel.ChemicalName = startName;
				return false;
			}
			// The name is looked up once the user has given it.
			DataRow[] dr = m_ChemicalIds.Select(
				string.Format(m_DataSource.RetrieveString("ChemName") + " = '{0}'",
				MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(newName) : newName.Replace("'", "''")));
			// In New mode the symbols are copied over from the shown label onto the label read
			// from the form.
			nfpa tlbl = m_Form.getLabel();
			if (m_Form.CurrentMode == DisplayMode.New)
			{
				tlbl.SymbolNames = m_Form.currentLabel.SymbolNames;
				tlbl.Symbols = m_Form.CurrentLabel.Symbols;
			}
			if (dr.Length > 0)
			{
				if (MessageBox.Show(Localizable.OverwriteExistingRecordPrompt,
					"Confirm Save As", MessageBoxButtons.YesNo,
					MessageBoxIcon.Warning) == DialogResult.Yes)
					success = this.saveRecord(newName, tlbl); //overwrite?
			}
			else
				success = this.saveRecord(null, tlbl); //Insert new           

			m_Saved = success;
			return success;
		}

		public virtual bool OpenRecord()
		{
			return false;
		}

		public bool SetMode(DisplayMode dm)
		{
			DialogResult result = DialogResult.Yes;
			bool success = true;
			// The prompt appears only for unsaved work in Edit or New mode. Because the dialog is
			// YesNo, result never becomes Cancel, and declining still switches mode.
			if (!m_Saved && (m_Form.CurrentMode != DisplayMode.Display))
			{
				result = MessageBox.Show(Localizable.SaveChangesPrompt,
					ModuleName, MessageBoxButtons.YesNo);
				if (result == DialogResult.Yes)
					success = this.SaveRecord();
			}

			if (success && (result != DialogResult.Cancel))
			{
				// Reloading the current record discards unsaved edits in the form, except when
				// entering or leaving New mode.
				if (dm != DisplayMode.New && m_Form.CurrentMode != DisplayMode.New)
					this.getRecord(m_RecordNumber);
				// Every mode starts with nothing saved, New too: a Save As just before must not
				// make the new label's Save a no-op.
				m_Saved = false;
				m_Form.setMode(dm);
				return true;
			}
			return false;
		}

		public string[] SearchDatabase(string srchStr, string type)
		{
			// Every search starts at the first row of its result; an unknown search type returns
			// null.
			m_RecordNumber = 0;
			if (SearchMethods.ContainsKey(type))
			{
				return SearchMethods[type](srchStr);
			}
			return null;
		}

		public void ClearSearchResults()
		{
			// The lock is the one indexData, the searches and getRecord use on this object, so the
			// view is not changed while they read it.
			lock (this)
			{
				m_ChemicalIds.DefaultView.RowFilter = string.Empty;
				m_ChemicalIds.DefaultView.Sort = m_DataSource.RetrieveString("ChemName") + " ASC";
			}
			m_RecordNumber = 0;
			// The count is that of the whole table, now that no filter is set.
			this.setRecordCount(m_ChemicalIds.Rows.Count, m_RecordNumber);
			this.getRecord(m_RecordNumber);
		}

		public void Print()
		{
			m_Form.Print();
		}

		public void QuickPrint()
		{
			m_Form.QuickPrint();
		}

		public void PrintPreview()
		{
			m_Form.PrintPreview();
		}

		public bool Close()
		{
			// The form can refuse to close; it is then not disposed, nothing is torn down and
			// false is returned.
			m_Form.Close();
			if (m_Form.IsDisposed)
			{
				// The loaders are told to stop and are joined before the connection closes, since
				// they query through it.
				StopChemicalsIndex();
				StopSymbolsIndex();
				if (m_IndexChemicals != null)
					m_IndexChemicals.Join();
				if (m_IndexSymbols != null)
					m_IndexSymbols.Join();
				m_DataSource.DisconnectDatabase();
				m_DTHealthHazards.Dispose();
				m_DTOrganHazards.Dispose();
				m_DTSignalWords.Dispose();
				if (m_DTSpecific != null)
					m_DTSpecific.Dispose();
				if (m_DTSymbols != null)
					m_DTSymbols.Dispose();
				m_ChemicalIds.Dispose();
				return true;
			}
			return false;
		}

		public void StopChemicalsIndex()
		{
			m_IndexChemicalsAbort = true;
		}

		public void StopSymbolsIndex()
		{
			m_IndexSymbolsAbort = true;
		}

		/// <summary>
		/// Looks a rating up by id using fixed column names; a negative id or an empty table gives
		/// "". An id with no row leaves drs empty and the index throws.
		/// </summary>
		public string getSpecificRatingExt(int c)
		{
			if (m_DTSpecific.Rows.Count > 0 && c >= 0)
			{
				DataRow[] drs =
					m_DTSpecific.Select("specific_rating_id = " + c);
				return drs[0]["specific_rating_ext"].ToString();
			}
			return "";
		}

		/// <summary>
		/// The four navigation methods pass a keyword to getRecord(string), which moves
		/// m_RecordNumber within the view's bounds.
		/// </summary>
		public void GoToFirstRecord()
		{
			this.getRecord("First");
		}

		public void GoToPreviousRecord()
		{
			this.getRecord("Prev");
		}

		public void GoToNextRecord()
		{
			this.getRecord("Next");
		}

		public void GoToLastRecord()
		{
			this.getRecord("Last");
		}

		public void ShowImages()
		{
			// The setting is saved at once, so the choice holds for later sessions.
			Properties.Settings.Default.nfpaShowSymbols = true;
			m_DisplaySymbols = true;
			if (MonoSupport.IsRunningOnMono)
				Properties.Settings.Default.SaveMono();
			else
				Properties.Settings.Default.Save();
			m_Form.showSymbols();
			// Symbols are not loaded into the form while hidden, so the shown label's come now.
			m_Form.setSymbols(m_Form.currentLabel.Symbols);
		}

		public void HideImages()
		{
			Properties.Settings.Default.nfpaShowSymbols = false;
			m_DisplaySymbols = false;
			if (MonoSupport.IsRunningOnMono)
				Properties.Settings.Default.SaveMono();
			else
				Properties.Settings.Default.Save();
			// Only the form is changed here; the shown label's symbols stay on it.
			m_Form.hideSymbols();
		}

		/// <summary>
		/// Returns the image of a rating by id, or null when its file_name is empty. A .svg file is
		/// loaded as an SvgImage. An id with no row makes drs[0] throw.
		/// </summary>
		public SvgImage getSpecificRatingImage(int code)
		{
			string path = SymbolDir;
			DataRow[] drs;
			drs = m_DTSpecific.Select("specific_rating_id = " + code);
			if (drs[0]["file_name"].ToString() != "")
			{
				string s = Path.Combine(path, drs[0]["file_name"].ToString());
				if (Path.GetExtension(s) == ".svg")
					return new SvgImage(s);
				else
					return (SvgImage)Image.FromFile(s);
			}
			return null;
		}

		protected internal void closeConnection()
		{
			m_DataSource.DisconnectDatabase();
		}

		/// <summary>
		/// Works out what kind of database db names, creates the matching data source, checks it
		/// with startConnection, fills the chemical index, and records db in the history.
		/// Cancelling the file dialog leaves no connection, no index and no history entry.
		/// </summary>
		protected internal void openConnection(string db)
		{
			bool cancel = false;
			bool finish = false;
			//defaults to using indexing threads.  Only turn off for .net compact framework
			m_UseIndexingThreads = true;

			//determine driver type from db path
			string p = "";
			string conStr = "";

			try
			{
				// The string is parsed with ODBC rules; a plain file path does not parse and
				// throws ArgumentException, so only real connection strings set finish.
				DbConnectionStringBuilder cstr = new DbConnectionStringBuilder(true);
				cstr.ConnectionString = db;
				finish = true;
				m_UseIndexingThreads = false; //assume oledb is not compact framework and don't use indexing threads
			}
			catch (ArgumentException) { }
			// A connection string is used as given; an existing file whose path has no ".mdb" goes
			// into the stored connection string template in place of "dbPath".
			if (finish) //oledb string
				conStr = db;
			else if (File.Exists(db) && (!db.Contains(".mdb"))) //sdf file
			{
				conStr = Properties.Settings.Default.sdfConStr.Replace("dbPath", db);
			}
			else if (File.Exists(p)) //nfpa.mdb
			{
				setDbPath(p);
				conStr = Properties.Settings.Default.sdfConStr.Replace("dbPath", p);
			}
			else
			{
				// The user may browse for a database; declining or cancelling sets cancel, and
				// nothing below runs.
				if (MessageBox.Show(Localizable.NfpaDatabaseNotFoundError, Localizable.DatabaseConnectionFailed,
					MessageBoxButtons.YesNo) == DialogResult.Yes)
				{
					OpenFileDialog o = new OpenFileDialog();
					o.InitialDirectory = Application.StartupPath;
					if (o.ShowDialog() == DialogResult.OK)
					{
						db = o.FileName;
						setDbPath(o.FileName);
						conStr = Properties.Settings.Default.sdfConStr.Replace("dbPath",
							o.FileName);
					}
					else
						cancel = true;
				}
				else
					cancel = true;
			}

			if (cancel == false)
			{
				bool connected = false;
				// Picks between SqlNfpaDataSource and SqlChemicalsDataSource for ODBC, .sdf and
				// .db databases, and flips after the first failed attempt.
				bool chemLabelMdbDatabase = false; //handle connection fail to nfpa.mdb
				do
				{
					// An open connection from the previous attempt is closed before the next data
					// source replaces it.
					if (m_DataSource != null && m_DataSource.CheckConnection())
						m_DataSource.DisconnectDatabase();
					if (finish)
					{
						if (chemLabelMdbDatabase)
							m_DataSource = new SqlNfpaDataSource("Odbc", conStr);
						else
							m_DataSource = new SqlChemicalsDataSource("Odbc", conStr);
					}
					else
					{
						// A file database's kind comes from its extension alone; .mdb always gets
						// the Access data source, whatever the flag holds.
						switch (Path.GetExtension(db))
						{
							case ".sdf":
								// On Mono a .sdf file only shows a message and m_DataSource is
								// left as it was.
								if (MonoSupport.IsRunningOnMono)
									MessageBox.Show(Localizable.SqlCeUnsupportedOnLinuxError);
								else if (chemLabelMdbDatabase)
									m_DataSource = new SqlNfpaDataSource(conStr);
								else
									m_DataSource = new SqlChemicalsDataSource(conStr);
								break;
							case ".db":
								if (chemLabelMdbDatabase)
									m_DataSource = new SqlNfpaDataSource("Sqlite", conStr);
								else
									m_DataSource = new SqlChemicalsDataSource("Sqlite", conStr);
								break;
							case ".mdb":
								m_DataSource = new SqlNfpaDataSource("MsAccess", conStr);
								break;
							default:
								MessageBox.Show(Localizable.DiscernDatabaseFromExtensionFailed);
								break;
						}
					}
					if (!this.startConnection())
					{
						// The assignment flips the flag and tests the new value. First failure:
						// false becomes true, the test passes and the loop retries with the other
						// class. Second failure: true becomes false, the test fails, an error is
						// shown and DataException ends the attempt.
						if (chemLabelMdbDatabase = !chemLabelMdbDatabase)
						{
							chemLabelMdbDatabase = true;
							continue; //nfpa.mdb failed, chemlabel.mdb might work
						}
						else
						{
							MessageBox.Show(Localizable.InvalidDatabaseConnectionFailed,
								Localizable.DatabaseError, MessageBoxButtons.OK, MessageBoxIcon.Stop);
							throw new DataException();
						}
					}
					connected = true;
				} while (!connected);
				// indexData runs on m_IndexChemicals when threads are on, or inline otherwise, so
				// with a connection string m_ChemicalIds is full before openConnection returns.
				if (m_UseIndexingThreads)
				{
					m_IndexChemicals = new Thread(indexData);
					if (m_IndexChemicals.ThreadState == ThreadState.Running)
					{
						Thread dataThread = new Thread(indexData);
						dataThread.Start();
					}
					else if (m_IndexChemicals.ThreadState == ThreadState.Stopped)
					{
						m_IndexChemicals = new Thread(indexData);
						m_IndexChemicals.Start();
					}
					else
						m_IndexChemicals.Start();
				}
				else
					indexData();

				//Update the recently used db history
				this.UpdateDatabaseHistory(db);
			}
		}

		protected internal void setFormStatus(string str)
		{
			this.setStatus(str);
		}

		/// <summary>
		/// Fills n from one chemical row, issuing further queries for the signal word, the hazards,
		/// the specific ratings, the symbols and, outside the NFPA schema, the comments. Each of
		/// those clears m_QueryBuilder, so nothing half-built may be left in it by the caller.
		/// </summary>
		protected internal virtual void fillLabelData(nfpa n, Hashtable label)
		{
			n.ChemicalName = label[
				m_DataSource.RetrieveString("ChemName")].ToString();
			n.CASNumber = label[
				m_DataSource.RetrieveString("CASNumber")].ToString();
			n.SignalWord = getSignalWord(
				label[m_DataSource.RetrieveString("SignalWord")],
				label[m_DataSource.RetrieveString("ChemicalId")]);
			n.HealthHazardList = this.getHealthHazards(
				label[m_DataSource.RetrieveString("ChemicalId")]);
			n.OrganHazardList = this.getOrganHazards(
				label[m_DataSource.RetrieveString("ChemicalId")]);
			// An empty rating becomes 0, while makeQuery treats -1 as unset: a row with
			// HealthRating "3" and FireRating "" gives 3 and 0. int.Parse uses the current
			// culture.
			if (label[
				m_DataSource.RetrieveString("HealthRating")].ToString() != string.Empty)
				n.HealthRating = int.Parse(label[
				m_DataSource.RetrieveString("HealthRating")].ToString());
			else
				n.HealthRating = 0;
			if (label[m_DataSource.RetrieveString("FireRating")].ToString() != string.Empty)
				n.FireRating = int.Parse(label[
					m_DataSource.RetrieveString("FireRating")].ToString());
			else
				n.FireRating = 0;
			if (label[m_DataSource.RetrieveString("ReactivityRating")].ToString() != string.Empty)
				n.ReactivityRating = int.Parse(label[
					m_DataSource.RetrieveString("ReactivityRating")].ToString());
			else
				n.ReactivityRating = 0;
			n.SpecificHazards = getSpecificHazards(
				label[m_DataSource.RetrieveString("ChemicalId")]);
			n.Symbols = getSymbols(
				label[m_DataSource.RetrieveString("ChemicalId")]);
			// The NFPA schema keeps comments, ppe and storage on the chemical row; the other
			// schema reads the comments from ProductT.
			if (m_DataSource.IsNfpaDatabase)
			{
				n.Comments = label[
					m_DataSource.RetrieveString("Comments")].ToString();
				n.PPE = label["ppe"].ToString();
				n.Storage = label["storage"].ToString();
			}
			else
				n.Comments = getComments(label[m_DataSource.RetrieveString("ChemicalId")].ToString());
		}

		/// <summary>
		/// Reads the chemical's comments from ProductT by id; with no row the result is empty.
		/// </summary>
		protected string getComments(string chem_id)
		{
			this.m_QueryBuilder.Clear();
			m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("ProductT"),
				m_DataSource.RetrieveString("Comments"));
			cQueryExpression Exp = new cQueryExpression();
			cQueryExpressionNode ChemNode = Exp.BuildTableNode(
				m_DataSource.RetrieveString("ProductT"),
				m_DataSource.RetrieveString("ChemicalId"));
			cQueryExpressionNode ChemNumber = new cQueryExpressionNode();
			ChemNumber.Symbol.Value = chem_id.ToString();
			ChemNumber.Symbol.Type = ExpressionType.Number;
			Exp.Root = Exp.BuildOperatorNode(
				cQueryBuilder.GetOperator("equals"), ChemNode, ChemNumber);
			this.m_QueryBuilder.AddWhere("and", Exp);
			Hashtable CommentSet = this.m_DataSource.PerformSingleRowQuery(this.m_QueryBuilder.ToString());
			if (CommentSet != null)
				return CommentSet[m_DataSource.RetrieveString("Comments")].ToString();
			else
				return string.Empty;
		}

		protected List<nfpa.SpecificHazard> getSpecificHazards(object chem_id)
		{
			// chem_id as string is null for a non-string id such as an int, and null differs from
			// "", so only an empty string id skips the lookup and returns null.
			if (chem_id as string != "")
			{
				this.m_QueryBuilder.Clear();
				// The NFPA schema joins the chemical's relation rows to the ratings table, giving
				// any number of ratings.
				if (m_DataSource.IsNfpaDatabase)
				{
					m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("SpecificRatings"),
						m_DataSource.RetrieveString("SpecificRatingId"));
					m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("SpecificRatings"),
						m_DataSource.RetrieveString("SRText"));
					m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("SpecificRatings"),
						"file_name");
					m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("SpecificRatings"),
						m_DataSource.RetrieveString("SpecificRatingExt"));
					m_QueryBuilder.AddJoin(
						m_DataSource.RetrieveString("ChemSpecificRatings"),
						m_DataSource.RetrieveString("SpecificRatings"),
						m_DataSource.RetrieveString("SpecificRatingId"),
						m_DataSource.RetrieveString("SpecificRatingId"));
					cQueryExpression Exp = new cQueryExpression();
					cQueryExpressionNode ChemNode = Exp.BuildTableNode(
						m_DataSource.RetrieveString("ChemSpecificRatings"),
						m_DataSource.RetrieveString("ChemicalId"));
					cQueryExpressionNode ChemNumber = new cQueryExpressionNode();
					ChemNumber.Symbol.Value = chem_id.ToString();
					ChemNumber.Symbol.Type = ExpressionType.Number;
					Exp.Root = Exp.BuildOperatorNode(
						cQueryBuilder.GetOperator("equals"), ChemNode, ChemNumber);
					m_QueryBuilder.AddWhere("and", Exp);
				}
				else
				{
					// The other schema first reads the single rating id stored on the chemical
					// row, then the rating with that id.
					m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("Chemicals"),
						m_DataSource.RetrieveString("SpecificRatingId"));
					cQueryExpression Exp = new cQueryExpression();
					cQueryExpressionNode ChemNode = Exp.BuildTableNode(
						m_DataSource.RetrieveString("Chemicals"),
						m_DataSource.RetrieveString("ChemicalId"));
					cQueryExpressionNode ChemNumber = new cQueryExpressionNode();
					ChemNumber.Symbol.Value = chem_id.ToString();
					ChemNumber.Symbol.Type = ExpressionType.Number;
					Exp.Root = Exp.BuildOperatorNode(
						cQueryBuilder.GetOperator("equals"), ChemNode, ChemNumber);
					m_QueryBuilder.AddWhere("and", Exp);
					Hashtable result = m_DataSource.PerformSingleRowQuery(m_QueryBuilder.ToString());
					m_QueryBuilder.Clear();
					m_QueryBuilder.AddColumn(
						m_DataSource.RetrieveString("SpecificRatings"),
						m_DataSource.RetrieveString("SpecificRatingId"));
					m_QueryBuilder.AddColumn(
						m_DataSource.RetrieveString("SpecificRatings"),
						m_DataSource.RetrieveString("SRText"));
					m_QueryBuilder.AddColumn(
						m_DataSource.RetrieveString("SpecificRatings"),
						m_DataSource.RetrieveString("SpecificRatingExt"));
					ChemNode = Exp.BuildTableNode(
						m_DataSource.RetrieveString("SpecificRatings"),
						m_DataSource.RetrieveString("SpecificRatingId"));
					ChemNumber.Symbol.Value = result[m_DataSource.RetrieveString("SpecificRatingId")].ToString();
					// An empty rating id on the chemical row is replaced by a fixed id.
					if (ChemNumber.Symbol.Value == string.Empty)
						ChemNumber.Symbol.Value = "8";
					ChemNumber.Symbol.Type = ExpressionType.Number;
					Exp.Root = Exp.BuildOperatorNode(
						cQueryBuilder.GetOperator("equals"), ChemNode, ChemNumber);
					m_QueryBuilder.AddWhere("and", Exp);
				}
				// A null result returns null; otherwise each row becomes a SpecificHazard, with an
				// image path only in the NFPA schema.
				List<Hashtable> results = m_DataSource.PerformMultiRowQueryHT(this.m_QueryBuilder.ToString());
				//result is null if there are no Specific Ratings
				if (results != null)
				{
					List<nfpa.SpecificHazard> sprs = new List<nfpa.SpecificHazard>();
					foreach (Hashtable resultRow in results)
					{
						if (m_DataSource.IsNfpaDatabase)
							sprs.Add(new nfpa.SpecificHazard(
								Convert.ToInt32(resultRow[m_DataSource.RetrieveString("SpecificRatingId")]),
								resultRow[m_DataSource.RetrieveString("SRText")].ToString(),
								string.IsNullOrEmpty(resultRow["file_name"].ToString()) ? null :
								Path.Combine(SymbolDir, resultRow["file_name"].ToString()),
								resultRow[m_DataSource.RetrieveString("SpecificRatingExt")].ToString()));
						else
							sprs.Add(new nfpa.SpecificHazard(
										Convert.ToInt32(resultRow[m_DataSource.RetrieveString("SpecificRatingId")]),
										resultRow[m_DataSource.RetrieveString("SRText")].ToString(),
										null,
										resultRow[m_DataSource.RetrieveString("SpecificRatingExt")].ToString()));

					}
					return sprs;
				}
			}
			return null;
		}

		/// <summary>
		/// Finds a signal word's numeric id in the cached table by its text; the word must be
		/// there, since with no match dr[0] throws.
		/// </summary>
		protected internal int getSignalWordCode(string p)
		{
			DataRow[] dr = m_DTSignalWords.Select(
				m_DataSource.RetrieveString("SignalWord") + " = '" + p + "'");
			return int.Parse(dr[0][
				m_DataSource.RetrieveString("SignalWordId")].ToString(),
				CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// Builds a label sized like the shown one and fills it from the chemical row whose id the
		/// index gives for name; with no row found the label stays blank.
		/// </summary>
		private nfpa getLabel(string name)
		{
			nfpa n = nfpa.getBlank(m_Form.CurrentLabel);
			Hashtable result = m_DataSource.PerformSingleRowQuery(
				makeSingleConditionQuery(
				m_DataSource.RetrieveString("Chemicals"),
				m_DataSource.RetrieveString("ChemicalId"), "equals",
				FirstChemIdOf(name)));
			if (result != null)
				this.fillLabelData(n, result);
			return n;
		}

		/// <summary>
		/// Clears the shared builder and builds SELECT of all columns of table WHERE column op
		/// value. An int value is typed Number and a string String, so 42 and "Acetone" are
		/// compared differently; a value of any other type keeps the node's default type.
		/// </summary>
		string makeSingleConditionQuery(string table, string column, string op, object value)
		{
			m_QueryBuilder.Clear();
			cQueryExpression Exp = new cQueryExpression();
			cQueryExpressionNode Col = Exp.BuildTableNode(table, column);
			cQueryExpressionNode Val = new cQueryExpressionNode();
			Val.Symbol.Value = value.ToString();
			if (value.GetType() == typeof(int))
				Val.Symbol.Type = ExpressionType.Number;
			else if (value.GetType() == typeof(string))
				Val.Symbol.Type = ExpressionType.String;
			Exp.Root = Exp.BuildOperatorNode(
				cQueryBuilder.GetOperator(op), Col, Val);
			m_QueryBuilder.SelectAllColumns(table);
			m_QueryBuilder.AddWhere("and", Exp);
			return m_QueryBuilder.ToString();
		}

		/// <summary>
		/// The extension is matched in the cached ratings; any exception, including no match, gives
		/// a fixed id.
		/// </summary>
		public object getSpecificRatingCode(string ext)
		{
			try
			{
				DataRow[] dr = m_DTSpecific.Select(
					m_DataSource.RetrieveString("SpecificRatingExt") + " ='" + ext + "'");
				return dr[0][m_DataSource.RetrieveString("SpecificRatingId")];
			}
			catch
			{
				return 7;
			}
		}

		/// <summary>
		/// The record count doubles as a connection test. An exception carrying SCHEMA_ERROR is
		/// rethrown so openConnection does not retry with the other data source; any other failure
		/// returns false and allows the retry.
		/// </summary>
		bool startConnection()
		{
			bool isconnected = true;
			try
			{
				this.m_RecordCount = this.getDBCount();
			}
			catch(Exception e)
			{
				this.setStatus(Localizable.DatabaseConnectionFailed);
				if (e.Message == SCHEMA_ERROR) throw e;
				isconnected = false;
			}
			return isconnected;
		}

		void indexData()
		{
			// A builder of its own, because this can run on a worker thread while the UI thread
			// uses m_QueryBuilder.
			cQueryBuilder qb = new cQueryBuilder();
			qb.AddTable(m_DataSource.RetrieveString("Chemicals"));
			qb.AddColumn(m_DataSource.RetrieveString("Chemicals"),
				m_DataSource.RetrieveString("ChemicalId"));
			qb.AddColumn(m_DataSource.RetrieveString("Chemicals"),
				m_DataSource.RetrieveString("ChemName"));
			qb.AddColumn(m_DataSource.RetrieveString("Chemicals"),
				m_DataSource.RetrieveString("CASNumber"));
			string filter = string.Empty;
			// Held for the whole load, so searches, ClearSearchResults and the view part of
			// getRecord wait until the new table is complete.
			lock (this)
			{
				if (m_ChemicalIds != null)
				{
					filter = m_ChemicalIds.DefaultView.RowFilter;
					m_ChemicalIds.Dispose();
				}
				// With a null reader the new table has neither columns nor rows.
				DbDataReader ChemRead = m_DataSource.PerformQueryReading(qb.ToString());
				m_ChemicalIds = new DataTable();
				if (ChemRead != null)
				{
					// Copy reader schema to table.
					for (int i = 0; i < ChemRead.FieldCount; i++)
					{
						m_ChemicalIds.Columns.Add(ChemRead.GetName(i),
							ChemRead.GetFieldType(i));
					}
					// Copy reader to table.
					while (ChemRead.Read())
					{
						object[] values = new object[ChemRead.FieldCount];
						ChemRead.GetValues(values);
						m_ChemicalIds.Rows.Add(values);
					}
					// The name sort sets the navigation order and is the key DefaultView.Find uses
					// in the searches.
					m_ChemicalIds.DefaultView.Sort = m_DataSource.RetrieveString("ChemName") + " ASC";
				}

			}
		}

		/// <summary>
		/// Shows the record at view position i and reports the count. With a non-empty view, a
		/// position past its end returns false and leaves the form as it was, which DeleteRecord
		/// uses to fall back to "Prev".
		/// </summary>
		bool getRecord(int i)
		{   
			lock (this)
			{
				if (m_ChemicalIds.DefaultView.Count > 0)
				{
					nfpa n = nfpa.getBlank();
					if (m_ChemicalIds.DefaultView.Count > i)
					{
						Hashtable result = this.m_DataSource.PerformSingleRowQuery(
							makeSingleConditionQuery(m_DataSource.RetrieveString("Chemicals"),
							m_DataSource.RetrieveString("ChemicalId"), "equals",
							m_ChemicalIds.DefaultView[i][m_DataSource.RetrieveString("ChemicalId")]));
						if (result != null)
							this.fillLabelData(n, result);
					}
					else
						return false;
					m_Form.setRecord(n);
					this.setRecordCount(m_ChemicalIds.DefaultView.Count, i);
					return true;
				}
			}
			// Reached only with an empty view; polls every 10 ms until the indexing thread has
			// stopped, since m_ChemicalIds may still be filling.
			while (m_IndexChemicals != null && m_IndexChemicals.ThreadState != ThreadState.Stopped)
				Thread.Sleep(10); //just in case the UI tries to access it
			if (i >= 0 && i < m_ChemicalIds.Rows.Count)
			{
				nfpa n = nfpa.getBlank();
				lock (this)
				{
					m_ChemicalIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture,
						m_DataSource.RetrieveString("ChemicalId") + " = {0}", i);
				}
				if (m_ChemicalIds.DefaultView.Count > 0)
				{
					Hashtable result = this.m_DataSource.PerformSingleRowQuery(
						makeSingleConditionQuery(m_DataSource.RetrieveString("Chemicals"),
						m_DataSource.RetrieveString("ChemicalId"), "equals",
						m_ChemicalIds.DefaultView[i][m_DataSource.RetrieveString("ChemicalId")]));
					if (result != null)
						this.fillLabelData(n, result);
				}
				else
					return false; //cause getRecord to look for another record
				m_Form.setRecord(n);
				this.setRecordCount(m_ChemicalIds.DefaultView.Count, i);

				return true;
			}
			else if (m_Form != null)
				if (m_ChemicalIds.DefaultView.Count <= 0)
				{
					setRecordCount(0, 0);
					m_Form.setRecord(nfpa.getBlank());
				}
			return false;
		}

		/// <summary>
		/// Moves within the view's bounds: with 3 records at index 2, "Next" tests 3 &lt; 3 and
		/// stays put. "Last" on an empty view sets m_RecordNumber to -1, which RecordNumber shows
		/// as 0.
		/// </summary>
		void getRecord(string str)
		{
			switch (str)
			{
				case "First":
					m_RecordNumber = 0;
					this.getRecord(0);
					break;
				case "Next":
					if (m_RecordNumber + 1 < m_ChemicalIds.DefaultView.Count)
						this.getRecord(m_RecordNumber += 1);
					break;
				case "Prev":
					if (m_RecordNumber - 1 >= 0)
						this.getRecord(m_RecordNumber -= 1);
					break;
				case "Last":
					m_RecordNumber = m_ChemicalIds.DefaultView.Count - 1;
					this.getRecord(m_RecordNumber);
					break;
			}
		}

		/// <summary>
		/// The label passed to makeQuery is only a blank of the shown size, since Delete reads just
		/// the name; true when any row was affected.
		/// </summary>
		bool deleteRecord(string name)
		{
			return (m_DataSource.PerformNonQuery(
				makeQuery(QueryType.Delete, name,
				new nfpa(m_Form.CurrentLabel.Width, m_Form.CurrentLabel.Height, m_Form.CurrentLabel.Landscape)))
				!= 0);
		}

		/// <summary>
		/// A non-null name updates the chemical that name resolves to in the index, so renaming "A"
		/// to "B" updates A's row, which then holds B. A null name inserts a new chemical. Any
		/// exception leads to a prompt, where OK retries as an update by the label's own name. The
		/// form then moves to the saved name if the view holds it; true is returned unless the
		/// prompt is cancelled or lbl is null.
		/// </summary>
		bool saveRecord(string name, nfpa lbl)
		{
			if (lbl != null)
			{
				//Update Database
				try
				{
					if (name != null)
					{
						int UpdateStatus = m_DataSource.PerformNonQuery(makeQuery(QueryType.Update, name, lbl));
						if (UpdateStatus == 1)
						{
							// The relations and the cached row are those of the chemical the
							// update wrote, which need not be the one currently shown.
							int Relation_Chem_Id = FirstChemIdOf(name);
							this.InsertUpdateRelations(Relation_Chem_Id, lbl);
							DataRow saved = m_ChemicalIds.Select(m_DataSource.RetrieveString("ChemicalId") + " = " + Relation_Chem_Id)[0];
							saved[m_DataSource.RetrieveString("ChemName")] = lbl.ChemicalName;
							saved[m_DataSource.RetrieveString("CASNumber")] = lbl.CASNumber;
						}
					}
					else
					{
						int InsertStatus = m_DataSource.PerformNonQuery(makeQuery(QueryType.Insert, name, lbl));
						if (InsertStatus == 1)
						{
							// Taken straight after the insert, ahead of the relation inserts that
							// follow.
							int Relation_Chem_Id = m_DataSource.GetLastIdentity();
							this.InsertUpdateRelations(Relation_Chem_Id, lbl);
							//add to in memory datatable (to remove the need to query)
							m_ChemicalIds.Rows.Add(new object[] {Relation_Chem_Id,
						lbl.ChemicalName, lbl.CASNumber});
							//add comments
							if (!m_DataSource.IsNfpaDatabase)
								InsertComments(lbl);
						}
					}
				}
				catch
				{
					// Catches failures from either path, including those from
					// InsertUpdateRelations after the chemical row was written.
					DialogResult r = MessageBox.Show(Localizable.OverwriteExistingRecordPrompt,
						Localizable.RecordConflict, MessageBoxButtons.OKCancel);
					if (r == DialogResult.OK)
					{
						if (lbl.ChemicalName != string.Empty) //not sure in what cases this would be false, but it is
						{
							int UpdateStatus = m_DataSource.PerformNonQuery(makeQuery(QueryType.Update, lbl.ChemicalName, lbl));
							if (UpdateStatus == 1)
							{
								int Relation_Chem_Id = FirstChemIdOf(lbl.ChemicalName);
								this.InsertUpdateRelations(Relation_Chem_Id, lbl);
								DataRow saved = m_ChemicalIds.Select(m_DataSource.RetrieveString("ChemicalId") + " = " + Relation_Chem_Id)[0];
								saved[m_DataSource.RetrieveString("ChemName")] = lbl.ChemicalName;
								saved[m_DataSource.RetrieveString("CASNumber")] = lbl.CASNumber;
								//Chemical_t only overwrites a product with a second Suppler Id, meaning there is a dup product saved
								//in product_t already.
								if (!m_DataSource.IsNfpaDatabase)
									InsertComments(lbl);
							}
						}
					}
					else
					{
						setStatus("Update failed\n"); //no status since its initialized during loading.
						return false;
					}
				}
				// A linear scan of the sorted view; if the saved name is outside the current
				// filter, the form and m_RecordNumber stay as they were.
				for (int i = 0; i < m_ChemicalIds.DefaultView.Count; i++)
				{
					if (m_ChemicalIds.DefaultView[i][
						m_DataSource.RetrieveString("ChemName")].ToString() == lbl.ChemicalName)
					{
						m_Form.setRecord(lbl);
						m_RecordNumber = i;
						break;
					}
				}
				return true;
			}
			else
				return false;
		}

		/// <summary>
		/// Rebuilds every relation row of one chemical from the label: the old rows are deleted,
		/// then one row is inserted per health hazard, organ, symbol, signal word or specific
		/// rating. Each name is resolved to its id through a query on its lookup table, and
		/// m_QueryBuilder is cleared before each insert.
		/// </summary>
		private void InsertUpdateRelations(int chemical_id, nfpa lbl)
		{
			this.m_QueryBuilder.Clear();
			//delete old chemical symbol, health hazards, organs relations before we re-insert based on the current label
			if (m_DataSource.IsNfpaDatabase)
				deleteTableRelations(m_DataSource.RetrieveString("ChemSpecificRatings"), chemical_id);
			else
				deleteTableRelations(m_DataSource.RetrieveString("ProductSignalWord"), chemical_id);
			deleteTableRelations(m_DataSource.RetrieveString("ChemSymbols"), chemical_id);
			deleteTableRelations(m_DataSource.RetrieveString("ChemOrgans"), chemical_id);
			deleteTableRelations(m_DataSource.RetrieveString("ChemHealthHazards"), chemical_id);

			if (lbl.HealthHazardList != null)
			{
				foreach (string item in lbl.HealthHazardList)
				{
					// Empty entries are skipped, so a blank line in the form's list adds no
					// relation.
					if (item != string.Empty)
					{
						Hashtable result = this.m_DataSource.PerformSingleRowQuery(
							makeSingleConditionQuery(m_DataSource.RetrieveString("HealthHazards"),
							m_DataSource.RetrieveString("HealthHazardName"), "equals", item));
						this.m_QueryBuilder.Clear();
						m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ChemHealthHazards"),
							m_DataSource.RetrieveString("ChemicalId"), chemical_id);
						m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ChemHealthHazards"),
							m_DataSource.RetrieveString("HealthHazardId"),
							Convert.ToInt32(result[m_DataSource.RetrieveString("HealthHazardId")]));
						this.m_DataSource.PerformNonQuery(m_QueryBuilder.ToString());
					}
				}
			}

			if (lbl.OrganHazardList != null)
			{
				foreach (string item in lbl.OrganHazardList)
				{
					if (item != string.Empty)
					{
						Hashtable result = this.m_DataSource.PerformSingleRowQuery(
							makeSingleConditionQuery(m_DataSource.RetrieveString("Organs"),
							m_DataSource.RetrieveString("OrganName"), "equals", item));
						this.m_QueryBuilder.Clear();
						m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ChemOrgans"),
							m_DataSource.RetrieveString("ChemicalId"), chemical_id);
						m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ChemOrgans"),
							m_DataSource.RetrieveString("OrganId"),
							Convert.ToInt32(result[m_DataSource.RetrieveString("OrganId")]));
						this.m_DataSource.PerformNonQuery(m_QueryBuilder.ToString());
					}
				}
			}

			if (lbl.Symbols != null)
			{
				foreach (Symbol item in lbl.Symbols)
				{
					// Null slots in the symbol array are skipped.
					if (item != null)
					{
						Hashtable result = this.m_DataSource.PerformSingleRowQuery(
							makeSingleConditionQuery(m_DataSource.RetrieveString("Symbols"),
									m_DataSource.RetrieveString("SymbolName"), "equals", item.Name));
						this.m_QueryBuilder.Clear();
						m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ChemSymbols"),
							m_DataSource.RetrieveString("ChemicalId"), chemical_id);
						m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ChemSymbols"),
							m_DataSource.RetrieveString("SymbolId"),
							Convert.ToInt32(result[m_DataSource.RetrieveString("SymbolId")]));
						this.m_DataSource.PerformNonQuery(m_QueryBuilder.ToString());
					}
				}
			}

			//we save the signalword in the chem row for nfpa.mdb and we have to do a join for chemlabel.mdb
			//its still a smart idea to have the ability to delete it, in case the user switches MS Acc/MS SQL dbs
			if (!String.IsNullOrEmpty(lbl.SignalWord) && !m_DataSource.IsNfpaDatabase)
			{
				// The signal word's id is found by text in the cache, then its row is read by that
				// id, passed as a string.
				Hashtable result = this.m_DataSource.PerformSingleRowQuery(
						makeSingleConditionQuery(m_DataSource.RetrieveString("SignalWords"),
								m_DataSource.RetrieveString("SignalWordId"), "equals", this.getSignalWordCode(lbl.SignalWord).ToString()));
				this.m_QueryBuilder.Clear();
				m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ProductSignalWord"),
					m_DataSource.RetrieveString("ChemicalId"), chemical_id);
				m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ProductSignalWord"),
					m_DataSource.RetrieveString("SignalWordId"),
					Convert.ToInt32(result[m_DataSource.RetrieveString("SignalWordId")], CultureInfo.InvariantCulture));
				this.m_DataSource.PerformNonQuery(m_QueryBuilder.ToString());
			}

			// Specific ratings get relation rows only in the NFPA schema; the other schema stores
			// its one rating on the chemical row through makeQuery.
			if (lbl.SpecificHazards != null && lbl.SpecificHazards.Count > 0 && m_DataSource.IsNfpaDatabase)
				foreach (nfpa.SpecificHazard s in lbl.SpecificHazards)
				{
					this.m_QueryBuilder.Clear();
					m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ChemSpecificRatings"),
						m_DataSource.RetrieveString("ChemicalId"), chemical_id);
					m_QueryBuilder.AddInsertField(m_DataSource.RetrieveString("ChemSpecificRatings"),
						m_DataSource.RetrieveString("SpecificRatingId"), s.Id);
					this.m_DataSource.PerformNonQuery(m_QueryBuilder.ToString());
				}
		}

		/// <summary>
		/// Runs DELETE FROM tableName WHERE tableName.ChemicalId = chemical_id through the shared
		/// builder.
		/// </summary>
		private void deleteTableRelations(string tableName, int chemical_id)
		{
			cQueryExpressionNode Chem = new cQueryExpressionNode();
			Chem.Symbol.Value = Convert.ToString(chemical_id, CultureInfo.InvariantCulture);
			Chem.Symbol.Type = ExpressionType.Number;
			this.m_QueryBuilder.Clear();
			this.m_QueryBuilder.AddDelete(tableName);
			cQueryExpression delChemHealthHazard = new cQueryExpression();
			delChemHealthHazard.Root = delChemHealthHazard.BuildOperatorNode(cQueryBuilder.GetOperator("equals"),
				delChemHealthHazard.BuildTableNode(tableName, m_DataSource.RetrieveString("ChemicalId")), Chem);
			this.m_QueryBuilder.AddWhere("and", delChemHealthHazard);
			this.m_DataSource.PerformNonQuery(this.m_QueryBuilder.ToString());
		}

		#region Search Algorithms

		/// <summary>
		/// Filters the index by name: "ace" gives LIKE 'ace%', a prefix match, while "*ACE" has its
		/// stars removed and is lowercased to give LIKE '%ace%', a match anywhere. Returns the
		/// matching names in view order, or an empty array with the form cleared when nothing
		/// matches.
		/// </summary>
		private string[] SearchByName(string srchStr)
		{
			nfpa nfpa = nfpa.getBlank();
			List<String> results = new List<String>();
			if (!srchStr.StartsWith("*"))
			{
				lock (this)
				{
					m_ChemicalIds.DefaultView.RowFilter = string.Format(
						m_DataSource.RetrieveString("ChemName") + " LIKE '{0}%'",
						MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(srchStr) : srchStr.Replace("'", "''"));
				}
			}
			else
			{
				srchStr = srchStr.Replace("*", "").ToLower();
				lock (this)
				{
					m_ChemicalIds.DefaultView.RowFilter = string.Format(
						m_DataSource.RetrieveString("ChemName") + " LIKE '%{0}%'",
						MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(srchStr) : srchStr.Replace("'", "''"));
				}
			}
			if (m_ChemicalIds.DefaultView.Count != 0)
			{
				Hashtable result = m_DataSource.PerformSingleRowQuery(
					makeSingleConditionQuery(m_DataSource.RetrieveString("Chemicals"),
						m_DataSource.RetrieveString("ChemicalId"), "equals",
						m_ChemicalIds.DefaultView[0][m_DataSource.RetrieveString("ChemicalId")]));
				// Find searches the sort key, the name, and gives -1 when the shown chemical is
				// not among the results.
				int implIdx = m_ChemicalIds.DefaultView.Find(m_Form.CurrentLabel.ChemicalName);
				if (result != null)
				{
					// If the shown chemical is among the results it stays shown and its index
					// becomes m_RecordNumber; otherwise the first match is filled in and shown
					// while m_RecordNumber stays 0.
					if (implIdx != -1)
						m_RecordNumber = implIdx;
					else
					{
						this.fillLabelData(nfpa, result);
						m_Form.setRecord(nfpa);
					}
					foreach (DataRowView foundrow in m_ChemicalIds.DefaultView)
						results.Add(foundrow[m_DataSource.RetrieveString("ChemName")].ToString());
					setRecordCount(m_ChemicalIds.DefaultView.Count, m_RecordNumber);
				}
			}
			else
			{
				m_Form.setRecord(null);
				setRecordCount(0, 0);
			}
			return results.ToArray();
		}

		/// <summary>
		/// Like SearchByName but over CAS numbers, without lowercasing, and it returns CAS numbers.
		/// Find still looks for the shown chemical's name, because the view is sorted by name.
		/// </summary>
		private string[] SearchByCAS(string srchStr)
		{
			nfpa nfpa = nfpa.getBlank();
			List<String> results = new List<string>();
			if (!srchStr.StartsWith("*", StringComparison.Ordinal))
			{
				lock (this)
				{
					m_ChemicalIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture,
						m_DataSource.RetrieveString("CASNumber") + " LIKE '{0}%'", MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(srchStr) : srchStr.Replace("'", "''"));
				}
			}
			else
			{
				srchStr = srchStr.Replace("*", "");
				lock (this)
				{
					m_ChemicalIds.DefaultView.RowFilter = string.Format(CultureInfo.InvariantCulture,
						m_DataSource.RetrieveString("CASNumber") + " LIKE '%{0}%'", MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(srchStr) : srchStr.Replace("'", "''"));
				}
			}
			if (m_ChemicalIds.DefaultView.Count != 0)
			{
				Hashtable result = m_DataSource.PerformSingleRowQuery(
					makeSingleConditionQuery(m_DataSource.RetrieveString("Chemicals"),
						m_DataSource.RetrieveString("ChemicalId"), "equals",
						m_ChemicalIds.DefaultView[0][m_DataSource.RetrieveString("ChemicalId")]));
				int implIdx = m_ChemicalIds.DefaultView.Find(m_Form.CurrentLabel.ChemicalName);
				if (result != null)
				{
					if (implIdx != -1)
						m_RecordNumber = implIdx;
					else
					{
						this.fillLabelData(nfpa, result);
						m_Form.setRecord(nfpa);
					}
					setRecordCount(m_ChemicalIds.DefaultView.Count, m_RecordNumber);
					foreach (DataRowView foundrow in m_ChemicalIds.DefaultView)
					{
						results.Add(foundrow[m_DataSource.RetrieveString("CASNumber")].ToString());
					}
				}
			}
			else
			{
				m_Form.setRecord(null);
				setRecordCount(0, 0);
			}
			return results.ToArray();
		}

		#endregion

		private string getSignalWord(object i, object chem_id)
		{
			if (m_DataSource.IsNfpaDatabase)
			{
				string s = "";
				DataRow[] dr;
				// In the NFPA schema the value passed is the code stored on the chemical row. An
				// empty code, or one with no signal word row, gets "" as in the other schema.
				if (Convert.ToString(i, CultureInfo.InvariantCulture) == string.Empty)
					return s;
				dr = m_DTSignalWords.Select(m_DataSource.RetrieveString("SignalWordId") + " = " + i);
				if (dr.Length > 0)
					s = dr[0][m_DataSource.RetrieveString("SignalWord")].ToString();
				return s;
			}
			// The other schema reaches the signal word through ProductSignalWord, limited to
			// language id 1; with no row the result is empty.
			this.m_QueryBuilder.Clear();
			m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("SignalWords"),
				m_DataSource.RetrieveString("SignalWord"));
			m_QueryBuilder.AddJoin(m_DataSource.RetrieveString("ProductSignalWord"),
				m_DataSource.RetrieveString("SignalWords"),
				m_DataSource.RetrieveString("SignalWordId"),
				m_DataSource.RetrieveString("SignalWordId"));
			m_QueryBuilder.AddJoinCondition(m_DataSource.RetrieveString("SignalWords"), "LanguageId", 1);
			cQueryExpression SignalWordExp = new cQueryExpression();
			cQueryExpressionNode ProductId = SignalWordExp.BuildTableNode(
				m_DataSource.RetrieveString("ProductSignalWord"),
				m_DataSource.RetrieveString("ChemicalId"));
			cQueryExpressionNode IdNum = new cQueryExpressionNode();
			IdNum.Symbol.Value = chem_id.ToString();
			IdNum.Symbol.Type = ExpressionType.Number;
			SignalWordExp.Root = SignalWordExp.BuildOperatorNode(
				cQueryBuilder.GetOperator("equals"), ProductId, IdNum);
			m_QueryBuilder.AddWhere("and", SignalWordExp);
			Hashtable result = m_DataSource.PerformSingleRowQuery(m_QueryBuilder.ToString());
			if (result != null)
				return Convert.ToString(result[m_DataSource.RetrieveString("SignalWord")], CultureInfo.InvariantCulture);
			return string.Empty;
		}

		/// <summary>
		/// Counts the chemicals with COUNT(*). One particular OleDb error code is turned into an
		/// exception carrying SCHEMA_ERROR, which startConnection rethrows; any other OleDb error
		/// gives 0 and still counts as connected, while other exceptions reach startConnection and
		/// count as a failed connection.
		/// </summary>
		private int getDBCount()
		{
			try
			{
				m_QueryBuilder.Clear();
				cQueryExpression countQuery = new cQueryExpression();
				countQuery.Root = new cQueryExpressionNode();
				countQuery.Root.Symbol.Value = "*";
				countQuery.Root.Symbol.Type = ExpressionType.Number;
				m_QueryBuilder.AddAggregate("count", countQuery);
				m_QueryBuilder.AddTable(m_DataSource.RetrieveString("Chemicals"));
				return (Convert.ToInt32(m_DataSource.PerformScalarQuery(m_QueryBuilder.ToString()),
					CultureInfo.InvariantCulture));
			}
			catch (OleDbException o)
			{
				if (o.ErrorCode == -2147217865)
				{
					throw new Exception(SCHEMA_ERROR);
				}
			}
			return 0;
		}

		/// <summary>
		/// Reads the chemical's symbol names through ChemSymbols, finds each one's file name in the
		/// cached symbol table, and creates symbols placed by the form's rectangle for their
		/// position. Returns null for an empty string id or a null result.
		/// </summary>
		private Symbol[] getSymbols(object chem_id)
		{
			if (chem_id as string != "")
			{
				m_QueryBuilder.Clear();
				m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("Symbols"),
					m_DataSource.RetrieveString("SymbolName"));
				m_QueryBuilder.AddJoin(m_DataSource.RetrieveString("ChemSymbols"),
					m_DataSource.RetrieveString("Symbols"),
					m_DataSource.RetrieveString("SymbolId"),
					m_DataSource.RetrieveString("SymbolId"));
				cQueryExpression Exp = new cQueryExpression();
				cQueryExpressionNode ChemNode = Exp.BuildTableNode(
					m_DataSource.RetrieveString("ChemSymbols"),
					m_DataSource.RetrieveString("ChemicalId"));
				cQueryExpressionNode ChemNumber = new cQueryExpressionNode();
				ChemNumber.Symbol.Value = chem_id.ToString();
				ChemNumber.Symbol.Type = ExpressionType.Number;
				Exp.Root = Exp.BuildOperatorNode(
					cQueryBuilder.GetOperator("equals"), ChemNode, ChemNumber);
				this.m_QueryBuilder.AddWhere("and", Exp);
				List<Hashtable> results =
					this.m_DataSource.PerformMultiRowQueryHT(this.m_QueryBuilder.ToString());
				if (results != null)
				{
					Symbol[] symbols =
						new Symbol[results.Count];
					DataRow[] foundrow;
					int j = 0;
					string p = SymbolDir;
					foreach (Hashtable resultrow in results)
					{
						//get filename for the given symbol
						lock (m_DTSymbols)
						{
							string str = Convert.ToString(resultrow[m_DataSource.RetrieveString("SymbolName")]);
							string searchstr = MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(str) : str.Replace("'", "''");
							foundrow =
								m_DTSymbols.Select(
								string.Format(m_DataSource.RetrieveString("SymbolName") + " = '{0}'", searchstr)
								);
						}
						if (foundrow.Length == 0)
						{
							// A name missing from the cache starts loadSymbols again if it is not
							// running, then waits up to 10 seconds before trying the lookup once
							// more.
							if (!this.m_IndexSymbols.IsAlive)
							{
								m_IndexSymbols = new Thread(loadSymbols);
								m_IndexSymbols.Priority = ThreadPriority.Lowest;
								m_IndexSymbols.Start(); //loads on a seperate thread
							}
							this.m_IndexSymbols.Join(10000);
							string str = Convert.ToString(resultrow[m_DataSource.RetrieveString("SymbolName")], CultureInfo.InvariantCulture);
							string searchstr = MonoSupport.IsRunningOnMono ? MonoSupport.EscapeCharsForRowFilter(str) : str.Replace("'", "''");
							foundrow =
								m_DTSymbols.Select(
								string.Format(CultureInfo.InvariantCulture,
									m_DataSource.RetrieveString("SymbolName") + " = '{0}'",
									searchstr)
									);
						}
						if (foundrow.Length != 0)
						{
							string fn =
								Path.Combine(p, foundrow[0][m_DataSource.RetrieveString("FileName")].ToString());
							symbols[j] = Symbol.SymbolFactory.CreateSymbol(
								foundrow[0][m_DataSource.RetrieveString("SymbolName")].ToString(), fn,
								m_Form.getSymbolRect(j));
						}
						else
						{
							symbols[j] = null;
						}
						
						// j advances only when a symbol was created, so found symbols are packed
						// to the front. getSymbolRect(j) therefore uses the packed position.
						if (symbols[j] != null) j++;
					}
					// A symbol whose file is missing is left out: 3 rows with the middle one
					// missing give [s1, s3].
					Array.Resize(ref symbols, j);
					return symbols;
				}
			}
			return null;
		}

		/// <summary>
		/// Returns the chemical's organ names through ChemOrgans, or null when the id is an empty
		/// string or the query gives null.
		/// </summary>
		private string[] getOrganHazards(object chem_id)
		{
			if (chem_id as string != "")
			{
				m_QueryBuilder.Clear();
				m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("Organs"),
					m_DataSource.RetrieveString("OrganName"));
				m_QueryBuilder.AddJoin(m_DataSource.RetrieveString("ChemOrgans"),
					m_DataSource.RetrieveString("Organs"),
					m_DataSource.RetrieveString("OrganId"),
					m_DataSource.RetrieveString("OrganId"));
				cQueryExpression Exp = new cQueryExpression();
				cQueryExpressionNode ChemNode = Exp.BuildTableNode(
					m_DataSource.RetrieveString("ChemOrgans"),
					m_DataSource.RetrieveString("ChemicalId"));
				cQueryExpressionNode ChemNumber = new cQueryExpressionNode();
				ChemNumber.Symbol.Value = chem_id.ToString();
				ChemNumber.Symbol.Type = ExpressionType.Number;
				Exp.Root = Exp.BuildOperatorNode(
					cQueryBuilder.GetOperator("equals"), ChemNode, ChemNumber);
				this.m_QueryBuilder.AddWhere("and", Exp);
				List<Hashtable> results = this.m_DataSource.PerformMultiRowQueryHT(this.m_QueryBuilder.ToString());
				if (results != null)
				{
					List<string> organNames = new List<string>();
					foreach (Hashtable resultrow in results)
					{
						organNames.Add(Convert.ToString(resultrow[m_DataSource.RetrieveString("OrganName")],
							CultureInfo.InvariantCulture));
					}
					return organNames.ToArray();
				}
			}
			return null;
		}

		/// <summary>
		/// Returns the chemical's health hazard names through ChemHealthHazards, or null when the
		/// id is an empty string or the query gives null.
		/// </summary>
		private string[] getHealthHazards(object chem_id)
		{
			if (chem_id as string != "")
			{
				m_QueryBuilder.Clear();
				m_QueryBuilder.AddColumn(m_DataSource.RetrieveString("HealthHazards"),
					m_DataSource.RetrieveString("HealthHazardName"));
				m_QueryBuilder.AddJoin(m_DataSource.RetrieveString("ChemHealthHazards"),
					m_DataSource.RetrieveString("HealthHazards"),
					m_DataSource.RetrieveString("HealthHazardId"),
					m_DataSource.RetrieveString("HealthHazardId"));

				// HealthHazardText not supported
				if (!m_DataSource.IsNfpaDatabase)
				{
					// The other schema stores one name per language, so the join is limited to
					// language id 1 to give one name per hazard.
					m_QueryBuilder.AddJoinCondition(m_DataSource.RetrieveString("HealthHazards"),
						"LanguageId", 1);
				}
				cQueryExpression Exp = new cQueryExpression();
				cQueryExpressionNode ChemNode = Exp.BuildTableNode(
					m_DataSource.RetrieveString("ChemHealthHazards"),
					m_DataSource.RetrieveString("ChemicalId"));
				cQueryExpressionNode ChemNumber = new cQueryExpressionNode();
				ChemNumber.Symbol.Value = chem_id.ToString();
				ChemNumber.Symbol.Type = ExpressionType.Number;
				Exp.Root = Exp.BuildOperatorNode(
					cQueryBuilder.GetOperator("equals"), ChemNode, ChemNumber);
				this.m_QueryBuilder.AddWhere("and", Exp);
				List<Hashtable> results = this.m_DataSource.PerformMultiRowQueryHT(this.m_QueryBuilder.ToString());
				if (results != null)
				{
					List<string> healthHazards = new List<string>();
					foreach (Hashtable resultrow in results)
					{
						healthHazards.Add(Convert.ToString(resultrow[m_DataSource.RetrieveString("HealthHazardName")],
							CultureInfo.InvariantCulture));
					}
					return healthHazards.ToArray();
				}
			}
			return null;
		}

		public Hashtable GetFunctionalityList()
		{
			// Tells the host which commands this module offers. The entries set to false match
			// members that throw in this class or, for OpenRecord, return false.
			return new Hashtable() {
				{"Print" , true},
				{"QuickPrint" , true}, 
				{"PrintAll" , true},
				{"PrintSelection" , true},
				{"PrintCustom" , true},
                {"PrintDieCutSheet" , true},
				{"PrintPreview" , true},
				{"Close" , true},
				{"OpenRecord" ,false},
				{"SearchDatabase" , true},
				{"ClearSearchResults" , true},
				{"GoToFirstRecord" , true},
				{"GoToPreviousRecord" , true},
				{"GoToNextRecord" , true},
				{"GoToLastRecord" , true},
				{"DeleteRecord" , true},
				{"SaveRecord" , true},
				{"SaveRecordAs" , true},
				{"SetNewMode" , true},
				{"SetEditMode" , true},
				{"ShowImages" , true},
				{"HideImages" , true},
				{"SetDatabaseFile" , true},
				{"DefaultFont" , true},
				{"DatabaseFile" , true},
                {"ModuleName" , true}, 
                {"RecordName" , true},
                {"XOffset", true}, 
                {"YOffset", true},
                {"Delete" , true},
                {"Cut" ,false},
                {"Copy" ,false},
                {"Paste" ,false},
                {"Undo" ,false},
                {"Redo" ,false},
                {"PrintSign" ,false},
				{"PageSetup" ,false},
				{"FullColorPrint" , true}
			};
		}

		#region ImcNfpa Members

		public virtual int XOffset
		{
			// Virtual, so a derived module can supply offsets; the base property throws on every
			// get and set.
			get { throw new System.Exception("The method or operation is not implemented."); }
			set { throw new System.Exception("The method or operation is not implemented."); }
		}

		public virtual int YOffset
		{
			get { throw new System.Exception("The method or operation is not implemented."); }
			set { throw new System.Exception("The method or operation is not implemented."); }
		}

		public bool Delete()
		{
			// These editing and sign operations are not supported here and throw on every call.
			throw new System.Exception("The method or operation is not implemented.");
		}

		public bool Copy()
		{
			throw new System.Exception("The method or operation is not implemented.");
		}

		public bool Paste()
		{
			throw new System.Exception("The method or operation is not implemented.");
		}

		public bool Cut()
		{
			throw new System.Exception("The method or operation is not implemented.");
		}

		public bool Undo()
		{
			throw new System.Exception("The method or operation is not implemented.");
		}

		public bool Redo()
		{
			throw new System.Exception("The method or operation is not implemented.");
		}

		public void PrintSign()
		{
			throw new System.Exception("The method or operation is not implemented.");
		}

		public void PageSetup()
		{
			throw new System.Exception("The method or operation is not implemented.");
		}

    /// <summary>
    /// Maps a name to its chemical id through the whole table, since DataTable.Select ignores the
    /// view's filter, so a name hidden by a search still resolves. "O'Brien" becomes ChemName =
    /// 'O''Brien'. With duplicate names the first row wins; with no match the [0] index throws.
    /// </summary>
    private int FirstChemIdOf(string chemicalName)
    {
      string hdr = string.Format(CultureInfo.InvariantCulture,
          m_DataSource.RetrieveString("ChemName") + " = '{0}'",
          chemicalName == null ? null : chemicalName.Replace("'", "''"));
      return Convert.ToInt32(m_ChemicalIds.Select(hdr)[0][
          m_DataSource.RetrieveString("ChemicalId")],
          CultureInfo.InvariantCulture);
    }

    #endregion

    #region IPrintDieCutSheets Members

    /// <summary>
    /// Draws one label on a die-cut sheet from the chemical with record.Id; when no row is found, a
    /// red X across the clip bounds marks the spot.
    /// </summary>
    public void PrintDie(DataRecord record, System.Drawing.Graphics g)
    {
      nfpa nfpa = nfpa.getBlank();
      Hashtable result = m_DataSource.PerformSingleRowQuery(
         makeSingleConditionQuery(m_DataSource.RetrieveString("Chemicals"),
             m_DataSource.RetrieveString("ChemicalId"), "equals", record.Id));
			if (result != null) {
				fillLabelData(nfpa, result);
				m_Form.DrawLabel(nfpa, g);
			} else {
				g.DrawLine(System.Drawing.Pens.Red, g.ClipBounds.Left, g.ClipBounds.Top, g.ClipBounds.Right, g.ClipBounds.Bottom);
				g.DrawLine(System.Drawing.Pens.Red, g.ClipBounds.Left, g.ClipBounds.Bottom, g.ClipBounds.Right, g.ClipBounds.Top);
			}
    }

    #endregion

    public virtual RecordCollection Records
    {
      get
      {
        // Built from every row of the index regardless of any search filter, reading columns by
        // position in indexData's order: id, name, CAS.
        RecordCollection col = new RecordCollection();
        NfpaDataRecord rec;
        foreach (DataRow dr in m_ChemicalIds.Rows)
        {
          rec = new NfpaDataRecord();
          rec.Id = Convert.ToInt32(dr[0], CultureInfo.InvariantCulture);
          rec.Name = (string)dr[1];
          // A missing CAS number becomes null.
          rec.CAS = dr[2] == DBNull.Value ? null : (string)dr[2];
          col.Add(rec);
        }
        // Sorted by name in the current culture; an item that is not an NfpaDataRecord throws
        // ArgumentException.
        col.Sort((x, y) =>
        {
            NfpaDataRecord nX = x as NfpaDataRecord;
            NfpaDataRecord nY = y as NfpaDataRecord;
            if (nX == null || nY == null)
                throw new ArgumentException();
            return string.Compare(nX.Name, nY.Name, StringComparison.CurrentCulture);
        });
        return col;
      }
    }

    public string RecordNameMember
    {
      // Names the NfpaDataRecord property holding a record's name, the Name that Records fills.
      get { return "Name"; }
    }

    /// <summary>
    /// A class member named MessageBox hides System.Windows.Forms.MessageBox within this class, so
    /// every MessageBox.Show call above goes through this proxy, created on first use.
    /// </summary>
    protected MessageBoxProxy MessageBox
    {
      get
      {
        if (m_MessageBoxProxy == null)
        {
          m_MessageBoxProxy = new MessageBoxProxy();
        }
        return m_MessageBoxProxy;
      }
    }

  }
}
