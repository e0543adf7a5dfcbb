/*
 * Reads and writes equipment records, their ppe links and translated interface strings, building
 * SQL text with an iQueryBuilder and running it through an iDBManager. The constructor loads the
 * builder's aggregate and symbol tables and then opens the connection, and every database access
 * afterwards goes through m_DBManager. Many methods share the single m_QueryBuilder: each clears
 * it, adds clauses and turns it into SQL with ToString before another method may reuse it. A few
 * build on a local cQueryBuilder instead, so they can run in the middle of a shared build.
 * CreateCategories must fill the category lists before GetPPEItemsByCategory filters by them.
 */
using System;
using System.IO;
using System.Data;
using System.Data.Common;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Windows.Forms;
using DBManager;

namespace oblavia
{
	/// <summary>
	/// Implements both database interfaces over one connection; table and column names in the SQL
	/// come either from the string properties below or from literals inside each method.
	/// </summary>
	public class LanladorDatabaseManager : iLanladorDatabaseManager, IWriteLanladorLanguages
	{
		#region member variables
		/// <summary>
		/// Created by openConnection; replacing it changes the connection that all later queries
		/// use.
		/// </summary>
		protected DBManager.iDBManager m_DBManager;
		/// <summary>
		/// Shared, stateful SQL builder. A method must Clear it and finish with ToString before any
		/// other method that uses it runs, because makeSingleConditionQuery and others clear it on
		/// entry. InsertPPE, for example, calls makeSingleConditionQuery and runs that query before
		/// it clears the builder and builds its delete.
		/// </summary>
		protected DBManager.iQueryBuilder m_QueryBuilder;

		/// <summary>
		/// Names of ppe items per category, filled only by CreateCategories and read by
		/// GetPPEItemsByCategory; one name may sit in more than one list.
		/// </summary>
		private List<string> PPECategory1 = new List<string> ();
		private List<string> PPECategory2 = new List<string> ();
		private List<string> PPECategory3_4 = new List<string> ();
		#endregion

		#region Constructor
		/// <summary>
		/// Loads the builder's tables from the two cfg files in Application.StartupPath before
		/// connecting. The builder is a cSQLiteQueryBuilder whatever type names, and type and
		/// conStr pass unchanged to cDBManager.
		/// </summary>
		public LanladorDatabaseManager (string type, string conStr)
		{
			m_QueryBuilder = new cSQLiteQueryBuilder ();
			m_QueryBuilder.BuildAggregateTable (Path.Combine (Application.StartupPath, "sqlAggregateFunctions.cfg"));
			m_QueryBuilder.BuildSymbolTable (Path.Combine (Application.StartupPath, "sqlSymbols.cfg"));
			openConnection (type, conStr);
		}
		#endregion

		#region Database Properties
		/// <summary>
		/// Table and column names as fixed strings. equipmentid and equipment_id are different
		/// columns, and equipment_id is the key matched in equipment_ppe.
		/// </summary>
		public string equipment {
			get { return "equipment"; }
		}

		public string equipmentid {
			get { return "equipmentid"; }
		}

		public string equipment_id {
			get { return "equipment_id"; }
		}
		public string project {
			get { return "project"; }
		}
		#endregion

		#region Database Methods
		public bool IsConnected {
			get { return m_DBManager.IsConnected; }
		}

		/// <summary>
		/// Constant false; nothing in this class reads it.
		/// </summary>
		public bool IsEasy {
			get { return false; }
		}

		/// <summary>
		/// Replaces m_DBManager with a new cDBManager, so IsConnected and all queries then use the
		/// new instance.
		/// </summary>
		public void openConnection (string type, string conStr)
		{
			m_DBManager = new cDBManager (type, conStr);
		}

		public void Disconnect ()
		{
			m_DBManager.Disconnect ();
		}
		#region database settings related

		/// <summary>
		/// Builds count(*) over the equipment table; the aggregate argument is a single node whose
		/// symbol is "*", typed Integer. The scalar result is converted with the invariant culture.
		/// </summary>
		public int getDBCount ()
		{
			m_QueryBuilder.Clear ();
			cQueryExpression qx = new cQueryExpression ();
			qx.Root = new cQueryExpressionNode ();
			qx.Root.Symbol.Value = "*";
			qx.Root.Symbol.Type = ExpressionType.Integer;

			m_QueryBuilder.AddAggregate ("count", qx);
			m_QueryBuilder.AddTable (equipment);
			return Convert.ToInt32 (m_DBManager.ScalarQuery ((m_QueryBuilder).ToString ()), CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// Replaces the equipment_ppe links of one equipment row with one row per Required item in
		/// lanladorRecord.PPEItems. The statements run one at a time through NonQuery, and this
		/// method opens no transaction of its own.
		/// </summary>
		public void InsertPPE (lanlador lanladorRecord)
		{
			// id is the scalar result of selecting the equipment row whose equipmentid equals the
			// record's EquipmentID. It becomes the equipment_id value for the delete and for each
			// insert.
			int id = Convert.ToInt32 (m_DBManager.ScalarQuery (makeSingleConditionQuery ("equipment", equipmentid, "equals", lanladorRecord.EquipmentID)), CultureInfo.InvariantCulture);
			cQueryExpressionNode qen = new cQueryExpressionNode ();
			qen.Symbol.Value = Convert.ToString (id, CultureInfo.InvariantCulture);
			qen.Symbol.Type = ExpressionType.Integer;

			//delete selected row from table equipment_ppe to update the modified ppe
			m_QueryBuilder.Clear ();
			// The delete runs before any insert, so items that are no longer Required drop out; an
			// item list with nothing Required leaves the equipment with no links.
			m_QueryBuilder.AddDelete ("equipment_ppe");
			cQueryExpression qe = new cQueryExpression ();
			qe.Root = qe.BuildOperatorNode (cQueryBuilder.GetOperator ("equals"), qe.BuildTableNode ("equipment_ppe", equipment_id), qen);
			m_QueryBuilder.AddWhere ("and", qe);
			m_DBManager.NonQuery ((m_QueryBuilder).ToString ());

			//insert modified ppe items
			IDictionaryEnumerator enumerator = lanladorRecord.PPEItems.GetEnumerator ();
			// The column order here fixes the value order below: values[0] is ppe_id and values[1]
			// is id.
			string[] columns = { "ppe_id", equipment_id };
			while(enumerator.MoveNext ()) {
				object[] values = new object[2];
				// Each value must be a ppe; the as-cast yields null for anything else.
				if ((enumerator.Value as ppe).Required) {

					// Looks up the ppe row by exact name to get its ppe_id. This call clears and
					// rebuilds m_QueryBuilder, so the insert is built only after it returns.
					Hashtable HTPPE = m_DBManager.SingleRowQueryHT (makeSingleConditionQuery ("ppe", "ppe_name", "equals",
						(enumerator.Value as ppe).Name));
					int ppe_id = Convert.ToInt32 (HTPPE ["ppe_id"], CultureInfo.InvariantCulture);
					m_QueryBuilder.Clear ();
					values [0] = ppe_id;
					values [1] = id;
					m_QueryBuilder.AddInsert ("equipment_ppe", columns, values);

					m_DBManager.NonQuery (m_QueryBuilder.ToString ()); 
				}
			}
		}

		/// <summary>
		/// Rebuilds the three name lists from fixed literals; clearing them first keeps repeated
		/// calls from adding duplicates.
		/// </summary>
		public void CreateCategories ()
		{
			PPECategory1.Clear ();
			PPECategory2.Clear ();
			PPECategory3_4.Clear ();
			PPECategory1.Add ("arc_shirt_pants");
			PPECategory1.Add ("fr_shirt_jacket");
			PPECategory1.Add ("fr_face_shield");
			PPECategory1.Add ("hard_hat");
			PPECategory1.Add ("hearing");
			PPECategory1.Add ("leather_gloves");
			PPECategory1.Add ("glasses_or_goggles");
			PPECategory1.Add ("leather_footwear_an");
			PPECategory2.Add ("arc_shirt_pants");
			PPECategory2.Add ("fr_shirt_jacket");
			PPECategory2.Add ("hard_hat");
			PPECategory2.Add ("hearing");
			PPECategory2.Add ("leather_gloves");
			PPECategory2.Add ("leather_shoes");
			PPECategory2.Add ("balaclava");
			PPECategory2.Add ("glasses_or_goggles");
			PPECategory3_4.Add ("arc_lsshirt_ar");
			PPECategory3_4.Add ("arc_pants");
			PPECategory3_4.Add ("arc_coverall");
			PPECategory3_4.Add ("arc_flash_jacket");
			PPECategory3_4.Add ("arc_flash_pants");
			PPECategory3_4.Add ("arc_flash_hood");
			PPECategory3_4.Add ("arc_gloves");
			PPECategory3_4.Add ("leather_shoes");
			PPECategory3_4.Add ("fr_shirt_jacket");
			PPECategory3_4.Add ("hard_hat");
			PPECategory3_4.Add ("hearing");
			PPECategory3_4.Add ("glasses_or_goggles");
		}

		/// <summary>
		/// Reads every ppe row with a local builder, leaving m_QueryBuilder untouched, and returns
		/// the ppe_name values in query order. A null row list from the manager gives a null result
		/// instead of an empty list.
		/// </summary>
		public List<string> GetPPEItems ()
		{
			List<string> PPEItems = new List<string> ();

			cQueryBuilder qb = new cQueryBuilder ();
			qb.SelectAllColumns ("ppe");
			List<Hashtable> columnValues = m_DBManager.MultiRowQueryHT ((qb).ToString ());
			if (columnValues == null) {
				PPEItems = null;
			} else {
				foreach (Hashtable ht in columnValues) {

					PPEItems.Add (Convert.ToString (ht ["ppe_name"], CultureInfo.InvariantCulture));
				}
			}
			return PPEItems;
		}

		/// <summary>
		/// Filters all ppe names against the category lists, so CreateCategories must have run
		/// first; until then categories 1 to 4 match nothing and any other value returns every
		/// name. Categories 3 and 4 share one list. Any other value, including the default 0, keeps
		/// only names found in none of the three lists. hard_hat is in all three lists, so it is
		/// never returned for category 0.
		/// </summary>
		public List<string> GetPPEItemsByCategory (int category = 0)
		{
			List<string> PPEItems = new List<string> ();

			cQueryBuilder qb = new cQueryBuilder ();

			qb.SelectAllColumns ("ppe");
			List<Hashtable> columnValues = m_DBManager.MultiRowQueryHT ((qb).ToString ());
			string ppeName = string.Empty;
			if (columnValues == null) {	
				PPEItems = null;
			} else {
				if (category == 1) {
					foreach (Hashtable ht in columnValues) {
						ppeName = Convert.ToString (ht ["ppe_name"], CultureInfo.InvariantCulture);
						if (PPECategory1.Contains (ppeName)) {
							PPEItems.Add (ppeName);
						}
					}
				} else if (category == 2) {
					foreach (Hashtable ht in columnValues) {
						ppeName = Convert.ToString (ht ["ppe_name"], CultureInfo.InvariantCulture);
						if (PPECategory2.Contains (ppeName)) {
							PPEItems.Add (ppeName); 
						}
					}
				} else if (category == 3 || category == 4) {
					foreach (Hashtable ht in columnValues) {
						ppeName = Convert.ToString (ht ["ppe_name"], CultureInfo.InvariantCulture);
						if (PPECategory3_4.Contains (ppeName)) {
							PPEItems.Add (ppeName);
						}
					}
				} else {
					foreach (Hashtable ht in columnValues) {
						ppeName = Convert.ToString (ht ["ppe_name"], CultureInfo.InvariantCulture);
						if (!PPECategory1.Contains (ppeName) && !PPECategory2.Contains (ppeName) && !PPECategory3_4.Contains (ppeName)) {
							PPEItems.Add (ppeName);
						}
					}
				}
			}
			// List.Sort on strings uses the default comparer, so the order follows the current
			// culture.
			PPEItems.Sort ();
			return PPEItems;
		}

		#endregion

		/// <summary>
		/// Transaction calls pass straight to m_DBManager; InsertPPE and the language writers in
		/// this class do not call them themselves.
		/// </summary>
		public void BeginTransaction ()
		{
			m_DBManager.BeginTransaction ();
		}

		public void CommitTransaction ()
		{
			m_DBManager.CommitTransaction ();
		}

		public void RollbackTransaction ()
		{
			m_DBManager.RollbackTransaction ();
		}

		public int GetLastIdentity {
			get { return m_DBManager.GetLastIdentity (); }
		}

		/// <summary>
		/// Builds a select-all query with one condition through makeSingleConditionQuery, which
		/// clears m_QueryBuilder.
		/// </summary>
		public Hashtable SingleRowQueryHT (string table, string column, string op, object value)
		{
			return m_DBManager.SingleRowQueryHT (makeSingleConditionQuery (table, column, op, value));
		}

		public DataTable MultiRowQueryDT (string query)
		{
			return m_DBManager.MultiRowQueryDT (query);
		}

		public List<Hashtable> MultiRowQueryHT (string query)
		{
			return m_DBManager.MultiRowQueryHT (query);
		}

		public object ScalarQuery (string table, string column, string op, object value)
		{
			return m_DBManager.ScalarQuery (makeSingleConditionQuery (table, column, op, value));
		}

		public object ScalarQuery (string query)
		{
			return m_DBManager.ScalarQuery (query);
		}

		public int NonQuery (string query)
		{
			return m_DBManager.NonQuery (query);
		}

		/// <summary>
		/// The SQL comes from the virtual makeQuery, so an override changes it. For a type that
		/// makeQuery does not handle, the null it returns is what reaches the manager. columns and
		/// values must follow the order that makeQuery uses.
		/// </summary>
		public int ParameterizedQuery (QueryType type, string eqid, lanlador lbl, string[] columns, object[] values)
		{
			return m_DBManager.ParameterizedQuery (makeQuery (type, eqid, lbl), columns, values);
		}

		public int ParameterizedQuery (string query, string[] columns, object[] values)
		{
			return m_DBManager.ParameterizedQuery (query, columns, values);
		}

		/// <summary>
		/// Builds a select of every column of table with the single where clause column op value,
		/// using the shared builder and returning its text. value must be non-null because its
		/// ToString is read. An int is typed Integer and a string is typed String; any other type,
		/// such as a long, keeps whatever symbol type the new node set.
		/// </summary>
		public string makeSingleConditionQuery (string table, string column, string op, object value)
		{
			m_QueryBuilder.Clear ();
			cQueryExpression qx = new cQueryExpression ();
			cQueryExpressionNode col = qx.BuildTableNode (table, column);
			cQueryExpressionNode val = new cQueryExpressionNode ();
			val.Symbol.Value = value.ToString ();
			if (value.GetType () == typeof(int)) {
				val.Symbol.Type = ExpressionType.Integer;
			} else if (value.GetType () == typeof(string)) {
				val.Symbol.Type = ExpressionType.String;
			}
			// op is a name looked up by cQueryBuilder.GetOperator; this class passes "equals" and
			// "like".
			qx.Root = qx.BuildOperatorNode (cQueryBuilder.GetOperator (op), col, val);
			m_QueryBuilder.SelectAllColumns (table);
			m_QueryBuilder.AddWhere ("and", qx);
			return (m_QueryBuilder).ToString ();
		}

		/// <summary>
		/// Delete and Update match equipmentid exactly ("equals"). Insert and Update return parameter names in the same order as
		/// the values built here, and callers must pass values in that order. Any other query type
		/// returns null.
		/// </summary>
		public virtual string makeQuery (QueryType queryType, string criteria, lanlador a)
		{
			string query = string.Empty;

			// GetLanguageID below uses its own builder, so calling it while the column lists are
			// collected does not disturb m_QueryBuilder.
			m_QueryBuilder.Clear ();

			// Delete reads only criteria, so a may be null for this type; criteria is compared as
			// a string against equipmentid.
			if (queryType == QueryType.Delete) {
				m_QueryBuilder.AddDelete (equipment);
				cQueryExpression qx = new cQueryExpression ();

				cQueryExpressionNode col = qx.BuildTableNode (equipment, equipmentid);
				cQueryExpressionNode val = new cQueryExpressionNode ();
				val.Symbol.Value = criteria;
				val.Symbol.Type = ExpressionType.String;
				qx.Root = qx.BuildOperatorNode (cQueryBuilder.GetOperator ("equals"), col, val);

				m_QueryBuilder.AddWhere ("and", qx);
				query = (m_QueryBuilder).ToString ();
			} else {
				// Columns and values are built in step. A column is skipped when its field is
				// null, so the parameter count varies per record, while is_ac, danger_level and
				// show_category are always present.
				List<string> columns = new List<string> ();
				List<object> values = new List<object> ();
				if (a.EquipmentID != null) {
					columns.Add (equipmentid);
					values.Add (a.EquipmentID);
				}
				if (a.Category != null) {
					columns.Add ("hazard_risk_category");
					values.Add (a.Category);
				}
				if (a.Rating != null) {
					columns.Add ("incident_energy");
					values.Add (a.Rating);
				}
				if (a.WorkingDistance != null) {
					columns.Add ("working_distance");
					values.Add (a.WorkingDistance);
				}
				if (a.Boundary != null) {
					columns.Add ("arc_flash_protection_boundary");
					values.Add (a.Boundary);
				}
				if (a.VAC != null) {
					columns.Add ("vac");
					values.Add (a.VAC);
				}
				columns.Add ("is_ac");
				// IsAC is written as invariant text, so 1 becomes "1".
				values.Add (a.IsAC.ToString (CultureInfo.InvariantCulture));
				if (a.Condition != null) {
					columns.Add ("vac_condition");
					values.Add (a.Condition);
				}
				if (a.LimitedApproachBoundary != null) {
					columns.Add ("limited");
					values.Add (a.LimitedApproachBoundary);
				}
				if (a.RestrictedApproachBoundary != null) {
					columns.Add ("restricted");
					values.Add (a.RestrictedApproachBoundary);
				} 		
				if (a.ProhibitedApproachBoundary != null) {
					columns.Add ("prohibited");
					values.Add (a.ProhibitedApproachBoundary);
				}
				if (a.Comments != null) {
					columns.Add ("comments");
					values.Add (a.Comments);
				}
				if (a.Project != null) {
					columns.Add (project);
					values.Add (a.Project);
				}
				// Language and MinArcRatingPPE are tested against the empty string, not null. A
				// language name missing from the languages table stores -1, the value
				// GetLanguageID returns.
				if (a.Language != string.Empty) {
					columns.Add ("Language_ID");
					values.Add (GetLanguageID (a.Language).ToString (CultureInfo.InvariantCulture));
				}
				if (a.MinArcRatingPPE != string.Empty) {
					columns.Add ("min_arc_rating_ppe");
					values.Add (a.MinArcRatingPPE);
				}
				if (a.DateOfAssessment != null) {
					columns.Add ("date_of_assessment");
					values.Add (a.DateOfAssessment);
				}
				columns.Add ("danger_level");
				values.Add (a.DangerLevel);
				columns.Add ("show_category");
				values.Add (a.ShowCategory);
				// For Update the where clause is added before the parameterized update. Only the
				// column names reach the builder, so the caller supplies the values separately and
				// in the same order.
				if (queryType == QueryType.Update) {
					cQueryExpression qx = new cQueryExpression ();
					cQueryExpressionNode col = qx.BuildTableNode (equipment, equipmentid);
					cQueryExpressionNode val = new cQueryExpressionNode ();
					val.Symbol.Value = criteria;
					val.Symbol.Type = ExpressionType.String;
					qx.Root = qx.BuildOperatorNode (cQueryBuilder.GetOperator ("equals"), col, val);
					m_QueryBuilder.AddWhere ("and", qx);
					m_QueryBuilder.AddParameterizedUpdate (equipment, columns.ToArray ());
					query = (m_QueryBuilder).ToString ();
				} else if (queryType == QueryType.Insert) {
					m_QueryBuilder.AddParameterizedInsert (equipment, columns.ToArray ());
					query = (m_QueryBuilder).ToString ();
				} else {
					return null;
				}
			}
			return query;
		}

		/// <summary>
		/// Replaces the caller's table with a new snapshot of equipment_id, equipmentid and project
		/// for every equipment row. The old table's row filter carries over, and the old table is
		/// disposed, so a reference kept to it points at a disposed table. A filter such as project
		/// = 'A' still hides other projects after the refresh, and the view is sorted by
		/// equipmentid ascending. The lock serializes concurrent calls on the same instance.
		/// </summary>
		public void indexData (ref DataTable EquipmentIds)
		{
			lock (this) {
				cQueryBuilder qb = new cQueryBuilder ();
				qb.AddTable (equipment);
				qb.AddColumn (equipment, equipment_id);
				qb.AddColumn (equipment, equipmentid); 
				qb.AddColumn (equipment, project); 		
				string strFilter = string.Empty;
				if (EquipmentIds != null) {
					strFilter = EquipmentIds.DefaultView.RowFilter;
					EquipmentIds.Dispose ();
				}
                DbDataReader reader = m_DBManager.QueryReader ((qb).ToString ());
				// Column names and types come from the reader, so the table mirrors the columns of
				// the query.
				EquipmentIds = new DataTable ();
				for (int i = 0; i < reader.FieldCount; i++) {
					EquipmentIds.Columns.Add (reader.GetName (i), reader.GetFieldType (i));
				}
				while (reader.Read ()) {
					object[] values = new object[reader.FieldCount];
					reader.GetValues (values);
					EquipmentIds.Rows.Add (values);
				}
				EquipmentIds.DefaultView.RowFilter = strFilter;
                EquipmentIds.DefaultView.Sort = equipmentid + " " + "ASC"; 
            }
		}

		/// <summary>
		/// Copies one equipment row into a. A DBNull column becomes an empty string through
		/// ToString. record must hold every column listed here, including equipment_id, which
		/// setPPEItems reads; a missing key yields null, and calling ToString on it throws.
		/// </summary>
		public void fillLabelData (lanlador a, Hashtable record)
		{
			a.EquipmentID = record [equipmentid].ToString ();
			a.Category = record ["hazard_risk_category"].ToString ();
			a.Rating = record ["incident_energy"].ToString ();
			a.WorkingDistance = record ["working_distance"].ToString ();
			a.Boundary = record ["arc_flash_protection_boundary"].ToString ();
			a.VAC = record ["vac"].ToString ();
			// A null is_ac reads as 1.
			if (!(record ["is_ac"] is DBNull)) {
				a.IsAC = Convert.ToInt32 (record ["is_ac"], CultureInfo.InvariantCulture);
			} else {
				//Default value for AC
				a.IsAC = 1;
			}
			a.Condition = record ["vac_condition"].ToString ();
			a.LimitedApproachBoundary = record ["limited"].ToString ();
			a.RestrictedApproachBoundary = record ["restricted"].ToString ();
			a.ProhibitedApproachBoundary = record ["prohibited"].ToString ();
			a.Comments = record ["comments"].ToString ();
			a.Project = record [project].ToString ();
			a.MinArcRatingPPE = record ["min_arc_rating_ppe"].ToString ();
			// PPEItems is filled in place with Add, so it must not already hold any of the names.
			setPPEItems (a.PPEItems, record);
			// A null language_id leaves Language_ID and Language as they were; otherwise the name
			// comes from a scan of the languages table.
			if (record ["language_id"].GetType () != typeof(DBNull)) {
				a.Language_ID = Convert.ToInt32 (record ["language_id"], CultureInfo.InvariantCulture);
				a.Language = getLanguageName (a.Language_ID);
			}
			// A missing assessment date becomes the current time, not a stored value.
			if (record ["date_of_assessment"] is DBNull)
				a.DateOfAssessment = DateTime.Now;
			else
				a.DateOfAssessment = (DateTime)record ["date_of_assessment"];
			// The direct casts need the values boxed as Int32; a null gives 0.
			if (record ["danger_level"] is DBNull)
				a.DangerLevel = 0;
			else 
				a.DangerLevel = (int)record ["danger_level"];
			if (record ["show_category"] is DBNull) 
				a.ShowCategory = 0;
			else
				a.ShowCategory = (int)record ["show_category"];
		}

		/// <summary>
		/// Lists ppe names joined to the equipment_ppe rows of this record's equipment_id; the id
		/// sits in the join condition, not in a where clause. A row whose equipment_id comes back
		/// DBNull has no link and is added with false, and a linked row is added with true. The
		/// keys are the raw ppe_name values, and a repeated name throws on Add.
		/// </summary>
		void setPPEItems (Hashtable ht, Hashtable record)
		{
			m_QueryBuilder.Clear ();
			m_QueryBuilder.AddColumn ("ppe", "ppe_name");
			m_QueryBuilder.AddColumn ("equipment_ppe", equipment_id);
			m_QueryBuilder.AddLeftJoin ("equipment_ppe", "ppe", "ppe_id", "ppe_id");
			// record[equipment_id] must convert to an int; it is the numeric key, not the
			// equipmentid text.
			m_QueryBuilder.AddJoinCondition ("equipment_ppe", equipment_id, Convert.ToInt32 (record [equipment_id], CultureInfo.InvariantCulture));

			List<Hashtable> columnValues = m_DBManager.MultiRowQueryHT ((m_QueryBuilder).ToString ());
			if (columnValues != null) {
				foreach (Hashtable ppect in columnValues) {
					if (ppect [equipment_id].GetType () != typeof(DBNull)) {							
						ht.Add (ppect ["ppe_name"], new ppe (Convert.ToString (ppect ["ppe_name"], CultureInfo.InvariantCulture), true));

					} else {
						ht.Add (ppect ["ppe_name"], new ppe (Convert.ToString (ppect ["ppe_name"], CultureInfo.InvariantCulture), false));
					}
				}
			}
		}

		#endregion
		#region iWriteLanladorLanguages Members

		/// <summary>
		/// Scans every language row with a local builder and returns the id of the first exact,
		/// case-sensitive name match, or -1 when nothing matches.
		/// </summary>
		public int GetLanguageID (string languageName)
		{
			int ID = -1;
			cQueryBuilder qb = new cQueryBuilder ();
			qb.SelectAllColumns ("languages");
			List<Hashtable> myHashTable = m_DBManager.MultiRowQueryHT ((qb).ToString ());

			foreach (Hashtable ht in myHashTable) {
				// The as-cast turns a name that is not a string into null, which can match only a
				// null languageName.
				if (ht ["language_name"] as string == languageName) {
					ID = Convert.ToInt32 (ht ["language_id"], CultureInfo.InvariantCulture);
					break;
				}
			}
			return ID;
		}

		/// <summary>
		/// Scans the same way by id and returns an empty string when no row has languageID.
		/// </summary>
		public string getLanguageName (int languageID)
		{
			string language_name = string.Empty;
			cQueryBuilder qb = new cQueryBuilder ();
			qb.SelectAllColumns ("languages");
			List<Hashtable> myHashTable = m_DBManager.MultiRowQueryHT ((qb).ToString ());

			foreach (Hashtable ht in myHashTable) {
				if (Convert.ToInt32 (ht ["language_id"], CultureInfo.InvariantCulture) == languageID) {
					language_name = Convert.ToString (ht ["language_name"], CultureInfo.InvariantCulture);
					break;
				}
			}
			return language_name;

		}

		/// <summary>
		/// Returns the distinct language names other than the empty string, in query order. The
		/// result is an empty array when the manager returns no list, and null when any step
		/// throws.
		/// </summary>
		public string[] getLanguageNames ()
		{
			m_QueryBuilder.Clear ();
			m_QueryBuilder.AddColumn ("languages", "language_name");
			m_QueryBuilder.AddDistinct ();
			cQueryExpression qe = new cQueryExpression ();

			cQueryExpressionNode col = qe.BuildTableNode ("languages", "language_name");
			cQueryExpressionNode val = new cQueryExpressionNode ();
			val.Symbol.Value = "";
			val.Symbol.Type = ExpressionType.String;
			// The not aggregate wraps language_name equals "", which excludes empty names.
			qe.Root = qe.BuildAgregate ("not", qe.BuildOperatorNode (cQueryBuilder.GetOperator ("equals"), col, val));
			m_QueryBuilder.AddWhere ("and", qe);
			try {
				List<Hashtable> myHashTable = m_DBManager.MultiRowQueryHT ((m_QueryBuilder).ToString ());
				ArrayList Languages = new ArrayList ();
				if (myHashTable != null) {
					foreach (Hashtable ht in myHashTable) {
						Languages.Add (ht ["language_name"]);
					}
				}
				string[] Result = new string[Languages.Count];
				for (int i = 0; i < Languages.Count; i++) {
					Result [i] = Languages [i].ToString ();
				}
				return Result;
			} catch (Exception err) {
				string message = err.Message;
				return null;
			}
		}

		/// <summary>
		/// Fills HTStringTable with string_name to language_text for the languages that match
		/// languageName through like, joining strings to string_names and to languages. The table
		/// is cleared before the query, so a failure leaves it empty. The default language setting
		/// is saved only after every row is added. If more than one language matches, a repeated
		/// string_name makes Add throw.
		/// </summary>
		public void LoadLanguage (string languageName, Hashtable HTStringTable)
		{

			cQueryExpression qx = new cQueryExpression ();			
			cQueryExpressionNode col = qx.BuildTableNode ("languages", "language_name");
			cQueryExpressionNode val = new cQueryExpressionNode ();
			val.Symbol.Value = languageName;
			val.Symbol.Type = ExpressionType.String;
			qx.Root = qx.BuildOperatorNode (cQueryBuilder.GetOperator ("like"), col, val);
			m_QueryBuilder.Clear ();
			m_QueryBuilder.AddColumn ("string_names", "string_name");
			m_QueryBuilder.AddColumn ("strings", "language_text");
			m_QueryBuilder.AddJoin ("strings", "string_names", "string_id", "string_id");
			m_QueryBuilder.AddJoin ("languages", "strings", "language_id", "language_id");
			m_QueryBuilder.AddWhere ("and", qx);
			HTStringTable.Clear ();
			try {
				List<Hashtable> myHashTable = m_DBManager.MultiRowQueryHT ((m_QueryBuilder).ToString ());
				foreach (Hashtable ht in myHashTable) {
					HTStringTable.Add (ht ["string_name"], ht ["language_text"]);
				}
				setDefaultLanguage = languageName;
			} catch (Exception err) {
				throw (err);
			}
		}

		/// <summary>
		/// Write-only; stores the name in the application settings and persists it, through
		/// ApplicationSettingsBaseExtensions.SaveMono on Mono and through Save elsewhere.
		/// </summary>
		public string setDefaultLanguage {
			set {
				oblavia.Properties.Settings.Default.DefaultLanguage = value;
                if (MonoSupport.IsRunningOnMono) { ApplicationSettingsBaseExtensions.SaveMono(oblavia.Properties.Settings.Default); }
                else { oblavia.Properties.Settings.Default.Save(); }
            }
		}

		/// <summary>
		/// Returns the distinct non-empty project names from equipment, ordered by project. On an
		/// exception the message goes to the console and the result is null.
		/// </summary>
		public string[] getProjectNames ()
		{
			m_QueryBuilder.Clear ();
			m_QueryBuilder.AddColumn (equipment, project);
			m_QueryBuilder.AddDistinct ();
			cQueryExpression qe = new cQueryExpression ();

			cQueryExpressionNode col = qe.BuildTableNode (equipment, project);
			cQueryExpressionNode val = new cQueryExpressionNode ();
			val.Symbol.Value = "";
			val.Symbol.Type = ExpressionType.String;
			qe.Root = qe.BuildAgregate ("not", qe.BuildOperatorNode (cQueryBuilder.GetOperator ("equals"), col, val));
			m_QueryBuilder.AddWhere ("and", qe);
			m_QueryBuilder.AddOrderBy (equipment, project, false);
			try {
				List<Hashtable> myHashTable = m_DBManager.MultiRowQueryHT ((m_QueryBuilder).ToString ());
				ArrayList Projects = new ArrayList ();
				if (myHashTable != null) {
					foreach (Hashtable ht in myHashTable) {
						Projects.Add (ht [project]);
					}
				}
				string[] Result = new string[Projects.Count];
				for (int i = 0; i < Projects.Count; i++) {
					Result [i] = Projects [i].ToString ();
				}
				return Result;
			} catch (Exception err) {
				string message = err.Message;
				System.Console.WriteLine (message);
				return null;
			}
		}

		/// <summary>
		/// Appends to the caller's lists in the same order, and under the same null and empty
		/// tests, that makeQuery uses for its columns, so these values line up with that query's
		/// parameters. is_ac, danger_level and show_category are always appended, so a record whose
		/// tested fields are all skipped adds just those three entries. The lists must be non-null,
		/// and their existing entries stay in front.
		/// </summary>
		public void CreateInsertArrays (lanlador a, ref List<string> columnList, ref List<object> valueList)
		{
			if (a.EquipmentID != null) {
				columnList.Add (equipmentid);
				valueList.Add (a.EquipmentID);
			}
			if (a.Category != null) {
				columnList.Add ("hazard_risk_category");
				valueList.Add (a.Category);
			}
			if (a.Rating != null) {
				columnList.Add ("incident_energy");
				valueList.Add (a.Rating);
			}
			if (a.WorkingDistance != null) {
				columnList.Add ("working_distance");
				valueList.Add (a.WorkingDistance);
			}
			if (a.Boundary != null) {
				columnList.Add ("arc_flash_protection_boundary");
				valueList.Add (a.Boundary);
			}
			if (a.VAC != null) {
				columnList.Add ("vac");
				valueList.Add (a.VAC);
			}
			columnList.Add ("is_ac");
			valueList.Add (a.IsAC.ToString (CultureInfo.InvariantCulture));
			if (a.Condition != null) {
				columnList.Add ("vac_condition");
				valueList.Add (a.Condition);
			}
			if (a.LimitedApproachBoundary != null) {
				columnList.Add ("limited");
				valueList.Add (a.LimitedApproachBoundary);
			}
			if (a.RestrictedApproachBoundary != null) {
				columnList.Add ("restricted");
				valueList.Add (a.RestrictedApproachBoundary);
			} 		
			if (a.ProhibitedApproachBoundary != null) {
				columnList.Add ("prohibited");
				valueList.Add (a.ProhibitedApproachBoundary);
			}
			if (a.Comments != null) {
				columnList.Add ("comments");
				valueList.Add (a.Comments);
			}
			if (a.Project != null) {
				columnList.Add (project);
				valueList.Add (a.Project);
			}
			if (a.Language != string.Empty) {
				columnList.Add ("Language_ID");
				valueList.Add (GetLanguageID (a.Language).ToString (CultureInfo.InvariantCulture));
			}
			if (a.MinArcRatingPPE != string.Empty) {
				columnList.Add ("min_arc_rating_ppe");
				valueList.Add (a.MinArcRatingPPE);
			}
			if (a.DateOfAssessment != null) {
				columnList.Add ("date_of_assessment");
				valueList.Add (a.DateOfAssessment);
			}
			columnList.Add ("danger_level");
			valueList.Add (a.DangerLevel);

			columnList.Add ("show_category");
			valueList.Add (a.ShowCategory);
		}

		/// <summary>
		/// Builds a new table on every call, mapping each feature name to whether it is enabled; a
		/// caller may change its copy without affecting later calls.
		/// </summary>
		public Hashtable GetFunctionalityList ()
		{
			Hashtable FunctionalityList = new Hashtable ();
			FunctionalityList.Add ("Print", true);
			FunctionalityList.Add ("QuickPrint", true);
			FunctionalityList.Add ("PrintAll", true);
			FunctionalityList.Add ("PrintSelection", true);
			FunctionalityList.Add ("PrintCustom", true);
			FunctionalityList.Add ("PrintDieCutSheet", true);
			FunctionalityList.Add ("PrintPreview", true);
			FunctionalityList.Add ("Close", true);
			FunctionalityList.Add ("OpenRecord", false);
			FunctionalityList.Add ("SearchDatabase", true);
			FunctionalityList.Add ("ClearSearchResults", true);
			FunctionalityList.Add ("GoToFirstRecord", true);
			FunctionalityList.Add ("GoToPreviousRecord", true);
			FunctionalityList.Add ("GoToNextRecord", true);
			FunctionalityList.Add ("GoToLastRecord", true);
			FunctionalityList.Add ("DeleteRecord", true);
			FunctionalityList.Add ("SaveRecord", true);
			FunctionalityList.Add ("SaveRecordAs", false);
			FunctionalityList.Add ("SetNewMode", true);
			FunctionalityList.Add ("SetEditMode", true);
			FunctionalityList.Add ("ShowImages", false);
			FunctionalityList.Add ("HideImages", false);
			FunctionalityList.Add ("SetDatabaseFile", true);
			FunctionalityList.Add ("DefaultFont", true);
			FunctionalityList.Add ("DatabaseFile", true);
			FunctionalityList.Add ("ModuleName", true);
			FunctionalityList.Add ("RecordName", true);
			FunctionalityList.Add ("Delete", true);
			FunctionalityList.Add ("Cut", false);
			FunctionalityList.Add ("Copy", false);
			FunctionalityList.Add ("Paste", false);
			FunctionalityList.Add ("Undo", false);
			FunctionalityList.Add ("Redo", false);
			FunctionalityList.Add ("PrintSign", false);
			FunctionalityList.Add ("PageSetup", false);
			FunctionalityList.Add ("XOffset", true);
			FunctionalityList.Add ("YOffset", true);
			FunctionalityList.Add ("FullColorPrint", true);
			return FunctionalityList;
		}

		#region Trasanlates Edit Mode
		/// <summary>
		/// Writes one strings row per string_names row for a new languageID. The text comes from
		/// LangTable keyed by the string name, or else from LangTable keyed by HTStringTable's
		/// entry for that name. If HTStringTable maps btnOk to OK and LangTable holds OK, that
		/// value is stored. A name that neither lookup resolves ends in an exception partway
		/// through, and the rows written before it remain.
		/// </summary>
		protected void InsertLanguage (int languageID, Hashtable LangTable, Hashtable HTStringTable)
		{
			string[] columns = new string[] { "string_id", "language_id", "language_text" };
			m_QueryBuilder.Clear ();
			m_QueryBuilder.SelectAllColumns ("string_names");
			List<Hashtable> myHashTable = m_DBManager.MultiRowQueryHT ((m_QueryBuilder).ToString ());
			foreach (Hashtable ht in myHashTable) {
				m_QueryBuilder.Clear ();
				object[] values = new object[] { 
												Convert.ToInt32 (ht ["string_id"], CultureInfo.InvariantCulture), 
												languageID, 
												(LangTable.Contains (ht ["string_name"]) ? LangTable [ht ["string_name"]].ToString () : LangTable [HTStringTable [ht ["string_name"]]].ToString ())
					};
				m_QueryBuilder.AddInsert ("strings", columns, values);
				m_DBManager.NonQuery ((m_QueryBuilder).ToString ());
			}
		}

		/// <summary>
		/// Overwrites language_text in the existing strings rows for languageID, one update per
		/// string_names row, each restricted by string_id and language_id. The text is chosen as in
		/// InsertLanguage. A string name with no strings row for this language gets no new row.
		/// Always returns 1.
		/// </summary>
		public int UpdateLanguage (int languageID, Hashtable LangTable, Hashtable HTStringTable)
		{
			string[] columns = new string[] { "language_text" };
			m_QueryBuilder.Clear ();
			m_QueryBuilder.SelectAllColumns ("string_names");
			List<Hashtable> myHashTable = m_DBManager.MultiRowQueryHT ((m_QueryBuilder).ToString ());
			// val is reused across iterations and reset to each row's string_id, while val2 holds
			// languageID for every row.
			cQueryExpressionNode val = new cQueryExpressionNode ();
			val.Symbol.Type = ExpressionType.Integer;
			cQueryExpressionNode val2 = new cQueryExpressionNode ();
			val2.Symbol.Type = ExpressionType.Integer;
			val2.Symbol.Value = languageID.ToString (CultureInfo.InvariantCulture);
			cQueryExpression qe = new cQueryExpression ();

			foreach (Hashtable ht in myHashTable) {
				m_QueryBuilder.Clear ();
				val.Symbol.Value = ht ["string_id"].ToString ();
				object[] values = new object[] { (LangTable.Contains (ht ["string_name"]) ? LangTable [ht ["string_name"]].ToString () : LangTable [HTStringTable [ht ["string_name"]]].ToString ()) };
				m_QueryBuilder.AddUpdate ("strings", columns, values);
				qe.Root = qe.BuildOperatorNode (cQueryBuilder.GetOperator ("equals"), qe.BuildTableNode ("strings", "string_id"), val);
				m_QueryBuilder.AddWhere ("and", qe);
				qe.Root = qe.BuildOperatorNode (cQueryBuilder.GetOperator ("equals"), qe.BuildTableNode ("strings", "language_id"), val2);
				m_QueryBuilder.AddWhere ("and", qe);
				m_DBManager.NonQuery ((m_QueryBuilder).ToString ());
			}
			return 1;

		}
		#endregion
		/// <summary>
		/// Inserts a languages row when the name is unknown, reads its id back by name, then fills
		/// all its strings. Returns 1 on success, 0 if the new row cannot be found afterwards, and
		/// otherwise the result of UpdateLanguage.
		/// </summary>
		public int SaveLanguage (string languageName, Hashtable LangTable, Hashtable HTStringTable)
		{
			int ID = GetLanguageID (languageName);
			if (ID == -1) {
				//New Language
				m_QueryBuilder.Clear ();
				m_QueryBuilder.AddInsertField ("languages", "language_name", languageName);
				m_DBManager.NonQuery ((m_QueryBuilder).ToString ());
				ID = GetLanguageID (languageName);
				if (ID != -1) {
					InsertLanguage (ID, LangTable, HTStringTable);
					return 1;
				} else {
					return 0;
				}
			} else {
				return UpdateLanguage (ID, LangTable, HTStringTable);
			}
		}

		/// <summary>
		/// Deletes the language's strings rows before its languages row, both matched on the id
		/// found by name; the same val node serves both conditions. Returns false when the name is
		/// unknown.
		/// </summary>
		public bool DeleteLanguage (string languageName)
		{
			int ID = GetLanguageID (languageName);
			if (ID != -1) {
				m_QueryBuilder.Clear ();
				m_QueryBuilder.AddDelete ("strings");
				cQueryExpression qe = new cQueryExpression ();
				cQueryExpressionNode val = new cQueryExpressionNode ();
				val.Symbol.Type = ExpressionType.Integer;
				val.Symbol.Value = ID.ToString (CultureInfo.InvariantCulture);
				qe.Root = qe.BuildOperatorNode (cQueryBuilder.GetOperator ("equals"), qe.BuildTableNode ("strings", "language_id"), val);
				m_QueryBuilder.AddWhere ("and", qe);
				m_DBManager.NonQuery ((m_QueryBuilder).ToString ());
				m_QueryBuilder.Clear ();
				m_QueryBuilder.AddDelete ("languages");
				qe.Root = qe.BuildOperatorNode (cQueryBuilder.GetOperator ("equals"), qe.BuildTableNode ("languages", "language_id"), val);
				m_QueryBuilder.AddWhere ("and", qe);
				m_DBManager.NonQuery ((m_QueryBuilder).ToString ());
				return true;
			} else {
				return false; //not found
			}
		}
		#endregion
	}
}
