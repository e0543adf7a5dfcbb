/*
 * Wraps an SQLite-backed cDBManager for the lblDevices table, turning lanlador label records into
 * rows and rows back into records. Queries are built either with the shared m_QueryBuilder, which
 * each builder method clears before use, or with a fresh cQueryBuilder made inside the method. The
 * resulting SQL text goes to m_DBManager. fillLabelData and setPPEItems copy a fetched row into a
 * lanlador, while makeQuery and CreateInsertArrays go the other way and produce the column names
 * for inserts and updates. Language strings, PPE texts and menu feature flags are fixed in-memory
 * values and are not read from the database.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using System.IO;
using System.Data;
using System.Data.Common;
using System.Windows.Forms;
using System.Globalization;
using DBManager;

namespace oblavia
{
    /// <summary>
    /// Implementation of iLanladorDatabaseManager whose IsEasy property returns true.
    /// </summary>
    public class LanladorEasyDatabaseManager : iLanladorDatabaseManager
    {
        /// <summary>
        /// Set by openConnection, which the constructor calls last. Every query and transaction
        /// call goes through it, so it must exist before any other member is used.
        /// </summary>
        protected iDBManager m_DBManager = null;
        /// <summary>
        /// Stateful builder shared by makeSingleConditionQuery, makeQuery, getDBCount and
        /// getProjectNames. Each of them calls Clear first, so a call discards whatever an earlier
        /// call left in it, and a query must be rendered with ToString before the next builder
        /// method starts.
        /// </summary>
        protected iQueryBuilder m_QueryBuilder = null;
        /// <summary>
        /// Filled only by CreateCategories with the same texts that GetPPEItemsByCategory returns.
        /// The category 3 and 4 texts share one list.
        /// </summary>
        private List<string> PPECategory1 = new List<string>();
        private List<string> PPECategory2 = new List<string>();
        private List<string> PPECategory3_4 = new List<string>();

        /// <summary>
        /// The aggregate and symbol tables are loaded from sqlAggregateFunctions.cfg and
        /// sqlSymbols.cfg in the application's startup folder before the connection opens. type and
        /// conStr are passed unchanged to cDBManager.
        /// </summary>
        public LanladorEasyDatabaseManager(string type, string conStr)
        {
            m_QueryBuilder = new cSQLiteQueryBuilder();
            m_QueryBuilder.BuildAggregateTable(Path.Combine(Application.StartupPath, "sqlAggregateFunctions.cfg"));
            m_QueryBuilder.BuildSymbolTable(Path.Combine(Application.StartupPath, "sqlSymbols.cfg"));

            openConnection(type, conStr);
        }

        #region iLanladorDatabaseManager Members

        /// <summary>
        /// Table name that getDBCount counts rows in; the other methods write "lblDevices"
        /// literally.
        /// </summary>
        public string equipment
        {
            get { return "lblDevices"; }
        }

        /// <summary>
        /// Column names for the equipment name, row key and project. makeQuery maps
        /// lanlador.EquipmentID to BusName and Project to DevName.
        /// </summary>
        public string equipmentid
        {
            get { return "BusName"; }
        }

        public string equipment_id
        {
            get { return "ID"; }
        }

        public string project
        {
            get { return "DevName"; }
        }

        public bool IsConnected
        {
            get { return m_DBManager.IsConnected; }
        }

        public bool IsEasy
        {
            get { return true; }
        }

        /// <summary>
        /// Assigns a new cDBManager built from the given provider type and connection string to
        /// m_DBManager.
        /// </summary>
        public void openConnection(string type, string conStr)
        {
            m_DBManager = new cDBManager(type, conStr);
        }

        public void Disconnect()
        {
            m_DBManager.Disconnect();
        }

        /// <summary>
        /// Builds a count aggregate over "*" on the equipment table with the shared builder and
        /// runs it as a scalar query.
        /// </summary>
        public int getDBCount()
        {
            m_QueryBuilder.Clear();
            cQueryExpression expression = new cQueryExpression();
            expression.Root = new cQueryExpressionNode();
            expression.Root.Symbol.Value = "*";
            // The "*" argument is typed as a numeric constant rather than a string constant.
            expression.Root.Symbol.Type = ExpressionType.CONSTANT_NUMERIC;

            m_QueryBuilder.AddAggregate("count", expression);
            m_QueryBuilder.AddTable(equipment);

            // Convert.ToInt32 with the invariant culture turns whatever numeric or string type the
            // provider returns into an int.
            return Convert.ToInt32( m_DBManager.ScalarQuery( m_QueryBuilder.ToString() ), CultureInfo.InvariantCulture );
        }

        public void InsertPPE(lanlador lanladorRecord)
        {
            return;
        }

        public void CreateCategories()
        {
            PPECategory1.Clear();
            PPECategory2.Clear();
            PPECategory3_4.Clear();

            PPECategory1.Add("Arc-rated shirt and arc-rated pants or arc-rated coverall");
            PPECategory2.Add("Arc-rated shirt and arc-rated pants or arc-rated coverall");
            PPECategory3_4.Add("Arc-rated shirt and pants or arc-rated coverall, and arc flash suit");
            PPECategory3_4.Add("Dangerous work hazard;  Energized work prohibited.");
        }

        /// <summary>
        /// Reads the distinct ClothDesc values from lblDevices with a fresh builder, leaving
        /// m_QueryBuilder untouched. Returns null when no table comes back; otherwise it returns
        /// one string per row in database order, which may be an empty list.
        /// </summary>
        public List<string> GetPPEItems()
        {
            List<string> ppeItems = new List<string>();


            cQueryBuilder query = new cQueryBuilder();
            query.AddColumn("lblDevices", "ClothDesc");
            query.AddDistinct();
            DataTable records = m_DBManager.MultiRowQueryDT( query.ToString() );
            if (null == records)
                ppeItems = null;
            else
            {
                foreach (DataRow row in records.Rows)
                {
                    // Only the first column is read, and ToString turns a database null into an
                    // empty string.
                    ppeItems.Add(row[0].ToString());
                }
            }
            return ppeItems;
        }

        /// <summary>
        /// Maps categories 1 to 4 to a one-item list of fixed PPE text. Categories 1 and 2 give the
        /// same text, and any other value, including the default 0, gives an empty list. These
        /// texts are also keys in the table that LoadLanguage fills.
        /// </summary>
        public List<string> GetPPEItemsByCategory(int category = 0) {

            List<string> ppeReturn = new List<string>();
            if (category == 1) {
                ppeReturn.Add("Arc-rated shirt and arc-rated pants or arc-rated coverall");
            }
            else if (category == 2) {
                ppeReturn.Add("Arc-rated shirt and arc-rated pants or arc-rated coverall");
            }
            else if (category == 3) {
                ppeReturn.Add("Arc-rated shirt and pants or arc-rated coverall, and arc flash suit");
            }
            else if (category == 4) {
                ppeReturn.Add("Dangerous work hazard;  Energized work prohibited.");
            }

            ppeReturn.Sort();

            return ppeReturn;
        }

        /// <summary>
        /// Pass-throughs to m_DBManager; CommitTransaction and RollbackTransaction act on the
        /// transaction that BeginTransaction opened.
        /// </summary>
        public void BeginTransaction()
        {
            m_DBManager.BeginTransaction();
        }

        public void CommitTransaction()
        {
            m_DBManager.CommitTransaction();
        }

        public void RollbackTransaction()
        {
            m_DBManager.RollbackTransaction();
        }

        #endregion

        #region iDatabaseManager Members

        public int GetLastIdentity
        {
            get
            {
                return m_DBManager.GetLastIdentity();
            }
        }

        /// <summary>
        /// Builds a select of every column of table with one condition (column op value) through
        /// makeSingleConditionQuery and returns the single row as a Hashtable.
        /// </summary>
        public Hashtable SingleRowQueryHT(string table, string column, string op, object value)
        {
            return this.m_DBManager.SingleRowQueryHT(makeSingleConditionQuery(table, column, op, value));
        }

        public DataTable MultiRowQueryDT(string query)
        {
            return this.m_DBManager.MultiRowQueryDT(query);
        }

        public List<Hashtable> MultiRowQueryHT(string query)
        {
            return this.m_DBManager.MultiRowQueryHT(query);
        }

        public object ScalarQuery(string table, string column, string op, object value)
        {
            return this.m_DBManager.ScalarQuery(makeSingleConditionQuery(table, column, op, value));
        }

        public object ScalarQuery(string query)
        {
            return this.m_DBManager.ScalarQuery(query);
        }

        public int NonQuery(string query)
        {
            return this.m_DBManager.NonQuery(query);
        }

        /// <summary>
        /// The SQL text comes from makeQuery for the given type, criteria and record, but the bound
        /// columns and values come from the caller. The caller's columns must therefore name the
        /// parameters that statement contains.
        /// </summary>
        public int ParameterizedQuery(QueryType type, string eqid, lanlador lbl, string[] columns, object[] values)
        {
            return this.m_DBManager.ParameterizedQuery(makeQuery(type, eqid, lbl), columns, values);
        }

        public int ParameterizedQuery(string query, string[] columns, object[] values)
        {
            return this.m_DBManager.ParameterizedQuery(query, columns, values);
        }

        #endregion

        /// <summary>
        /// Produces text for a one-condition select using the shared builder. value is converted
        /// with ToString, so a null value throws before any query is built. For example,
        /// ("lblDevices", "ID", "equals", 5) selects all lblDevices columns where ID equals the
        /// numeric constant 5.
        /// </summary>
        public string makeSingleConditionQuery(string table, string column, string op, object value)
        {
            m_QueryBuilder.Clear();

            cQueryExpression expression = new cQueryExpression();
            cQueryExpressionNode col = expression.BuildTableNode(table, column);
            cQueryExpressionNode val = new cQueryExpressionNode();
            val.Symbol.Value = value.ToString();

            // this isn't very good, but should be good enough for queries of the form
            // (column op value).
            if (value.GetType() == typeof(int))
                val.Symbol.Type = ExpressionType.CONSTANT_NUMERIC;
            else if (value.GetType() == typeof(string))
                val.Symbol.Type = ExpressionType.CONSTANT_STRING;

            expression.Root = expression.BuildOperatorNode(cQueryBuilder.GetOperator(op), col, val);

            m_QueryBuilder.SelectAllColumns(table);
            // The builder was just cleared, so this "and" condition is the only where clause.
            m_QueryBuilder.AddWhere("and", expression);

            return m_QueryBuilder.ToString();
        }

        /// <summary>
        /// Builds a delete, a parameterized update or a parameterized insert for lblDevices. For
        /// delete the record a is not read, and any query type other than these three returns null.
        /// </summary>
        public virtual string makeQuery(QueryType queryType, string criteria, lanlador a)
        {
            string query = string.Empty;

            m_QueryBuilder.Clear();

            if(queryType == QueryType.Delete)
            {
                m_QueryBuilder.AddDelete("lblDevices");
                cQueryExpression expressionDel = new cQueryExpression();
                cQueryExpressionNode val1 = new cQueryExpressionNode();
                val1.Symbol.Value = criteria;
                val1.Symbol.Type = ExpressionType.CONSTANT_STRING;
                cQueryExpressionNode lbl1 = expressionDel.BuildTableNode("lblDevices", "BusName");
                // Rows are matched on BusName with "like" against criteria, so SQL wildcard
                // characters in criteria can match more than one row. Update uses the same match.
                expressionDel.Root = expressionDel.BuildOperatorNode(cQueryBuilder.GetOperator("like"), lbl1, val1);
                
                m_QueryBuilder.AddWhere("and", expressionDel);

                query = m_QueryBuilder.ToString(); 
            }
            else
            {
                // Only the non-null fields of a become columns, in a fixed order. The value list
                // is built alongside, but only the column names reach the query text.
                List<string> columnList = new List<string>();
                List<object> valueList = new List<object>();

                if (a.EquipmentID != null)
                {
                    columnList.Add("BusName");
                    valueList.Add(a.EquipmentID);
                }

                if (a.Category != null)
                {
                    columnList.Add("Category");
                    valueList.Add(a.Category);
                }

                if (a.Rating != null)
                {
                    columnList.Add("IncEnergy");
                    valueList.Add(a.Rating);
                }
                if (a.WorkingDistance != null)
                {
                    columnList.Add("Distance");
                    valueList.Add(a.WorkingDistance);
                }

                if (a.Boundary != null)
                {
                    columnList.Add("ArcBoundary");
                    valueList.Add(a.Boundary);
                }
                if (a.VAC != null)
                {
                    columnList.Add("vac");
                    valueList.Add(a.VAC);
                }

                // is_ac is the only column added unconditionally, and it is written as text using
                // the invariant culture.
                columnList.Add("is_ac");
                valueList.Add(a.IsAC.ToString(CultureInfo.InvariantCulture));

                if (a.Condition != null)
                {
                    columnList.Add("vac_condition");
                    valueList.Add(a.Condition);
                }
                if (a.LimitedApproachBoundary != null)
                {
                    columnList.Add("limited");
                    valueList.Add(a.LimitedApproachBoundary);
                }
                if (a.RestrictedApproachBoundary != null)
                {
                    columnList.Add("restricted");
                    valueList.Add(a.RestrictedApproachBoundary);
                }
                if (a.ProhibitedApproachBoundary != null)
                {
                    columnList.Add("prohibited");
                    valueList.Add(a.ProhibitedApproachBoundary);
                }

                if (a.Comments != null)
                {
                    columnList.Add("comments");
                    valueList.Add(a.Comments);
                }
                
                if (a.Project != null)
                {
                    columnList.Add("DevName");
                    valueList.Add(a.Project);
                }
                
                // This field is tested against the empty string instead of null, so an empty value
                // is skipped while a null value still adds the column.
                if (a.MinArcRatingPPE != string.Empty)
                {
                    columnList.Add("min_arc_rating_ppe");
                    valueList.Add(a.MinArcRatingPPE);
                }
                if ((DateTime)a.DateOfAssessment != null)
                {
                    columnList.Add("date_of_assessment");
                    valueList.Add(a.DateOfAssessment);
                }

                if (queryType == QueryType.Update)
                {
                    cQueryExpression expression = new cQueryExpression();

                    cQueryExpressionNode val = new cQueryExpressionNode();
                    val.Symbol.Value = criteria;
                    val.Symbol.Type = ExpressionType.CONSTANT_STRING;

                    cQueryExpressionNode lbl = expression.BuildTableNode("lblDevices", "BusName");
                    expression.Root = expression.BuildOperatorNode(cQueryBuilder.GetOperator("like"), lbl, val);

                    m_QueryBuilder.AddWhere("and", expression);
                    // The builder renders the update of the collected columns together with the
                    // BusName condition added just above.
                    m_QueryBuilder.AddParameterizedUpdate("lblDevices",columnList.ToArray());

                    query = m_QueryBuilder.ToString();
                }
                else if (queryType == QueryType.Insert)
                {
                    // Insert uses the same column list as Update but has no where clause.
                    m_QueryBuilder.AddParameterizedInsert("lblDevices", columnList.ToArray());

                    query = m_QueryBuilder.ToString();
                }
                else
                    return null;

            }
            return query;
        }

        /// <summary>
        /// Replaces the caller's table with a new one holding ID, BusName and DevName for every
        /// lblDevices row. The old table is disposed first, and the ref parameter makes the
        /// caller's variable point at the new table.
        /// </summary>
        public void indexData(ref DataTable EquipmentIds)
        {
            cQueryBuilder queryEquipmentId = new cQueryBuilder();
            queryEquipmentId.AddTable("lblDevices");
            queryEquipmentId.AddColumn("lblDevices", "ID");
            queryEquipmentId.AddColumn("lblDevices", "BusName");
            queryEquipmentId.AddColumn("lblDevices", "DevName");

            string filter = string.Empty;

            // Locking this serializes concurrent indexData calls on the same manager while the
            // table is disposed and rebuilt.
            lock (this)
            {
                if (EquipmentIds != null)
                    EquipmentIds.Dispose();

                using (DbDataReader reader = m_DBManager.QueryReader(queryEquipmentId.ToString()))
                {
                    EquipmentIds = new DataTable();
                    // Columns take their names and .NET types from the reader, so the table's
                    // schema follows what the query returns.
                    for (int i = 0; i < reader.FieldCount; i++)
                    {
                        EquipmentIds.Columns.Add(reader.GetName(i), reader.GetFieldType(i));
                    }

                    while (reader.Read())
                    {
                        // Each row is copied as an object array in reader column order, which
                        // matches the columns added above.
                        object[] rows = new object[reader.FieldCount];
                        reader.GetValues(rows);
                        EquipmentIds.Rows.Add(rows);
                    }
                }
                // The default view is left unfiltered (empty filter) and sorted by BusName
                // ascending.
                EquipmentIds.DefaultView.RowFilter = filter;
                EquipmentIds.DefaultView.Sort = "BusName ASC";
            }
        }

        /// <summary>
        /// Copies a row Hashtable into a. Each key read here must be present, because a missing key
        /// yields null and ToString then throws. Category and VAC both read BusKV. The boundary and
        /// condition fields get fixed text, and the assessment date is the current time rather than
        /// a value from the record.
        /// </summary>
        public void fillLabelData(lanlador a, Hashtable record)
        {
            a.EquipmentID = record["BusName"].ToString();
            a.Category = record["BusKV"].ToString();
            a.Rating = record["IncEnergy"].ToString();
            a.WorkingDistance = record["Distance"].ToString();
            a.Boundary = record["ArcBoundary"].ToString();
            a.VAC = record["BusKV"].ToString();


            a.IsAC = 1;
            a.Condition = "Cover is open";
            a.LimitedApproachBoundary = "Place Holder";
            a.RestrictedApproachBoundary = "Place Holder";
            a.ProhibitedApproachBoundary = "Place Holder";
            a.Project = record["DevName"].ToString();

            a.MinArcRatingPPE = record["PPE"].ToString();
            // setPPEItems runs a second query by ID, and it clears m_QueryBuilder through
            // makeSingleConditionQuery.
            setPPEItems(a.PPEItems, record);

            a.DateOfAssessment = DateTime.Now;

            a.DangerLevel = 0;
            a.ShowCategory = 0;
        }

        /// <summary>
        /// Looks up the row with the record's ID again and adds its ClothDesc text to ht as a ppe
        /// entry keyed by that same text. Hashtable.Add throws on an existing key, so ht must not
        /// already contain that text.
        /// </summary>
        private void setPPEItems(Hashtable ht, Hashtable record)
        {
            Hashtable HTRecord = m_DBManager.SingleRowQueryHT(makeSingleConditionQuery("lblDevices", "ID", "equals", record["ID"]));

            if (HTRecord != null)
                ht.Add(HTRecord["ClothDesc"], new ppe(Convert.ToString(HTRecord["ClothDesc"], CultureInfo.InvariantCulture.NumberFormat), true));
        }

        public string[] getLanguageNames()
        {
            string[] languageNames = new string[] { "English" };
            return languageNames;
        }

        /// <summary>
        /// Returns -1 for any name, so CreateInsertArrays writes "-1" into Language_ID whenever a
        /// language is set.
        /// </summary>
        public int GetLanguageID(string languageName)
        {
            return -1;
        }

        /// <summary>
        /// Ignores languageName and fills English labels. The table is cleared first because
        /// Hashtable.Add throws on a key that is already present. The last three keys are the PPE
        /// texts themselves mapped to identical text, so an item from GetPPEItemsByCategory can be
        /// looked up directly.
        /// </summary>
        public void LoadLanguage(string languageName, Hashtable HTStringTable)
        {
            HTStringTable.Clear();
            HTStringTable.Add("danger", "DANGER");
            HTStringTable.Add("caution", "CAUTION");
            HTStringTable.Add("warning", "WARNING");
            HTStringTable.Add("equipmentid", "Equipment Name:");
            HTStringTable.Add("date_of_assessment", "Date of Arc Flash Risk Assessment");
            HTStringTable.Add("flashhazardcategory", "Nominal System Voltage:");
            HTStringTable.Add("flashprotectionboundary", "Arc Flash Boundary:");
            HTStringTable.Add("flashprotection", "ARC FLASH HAZARD PROTECTION");
            HTStringTable.Add("arcflashshockhazard", "Arc Flash & Shock Hazard Present");
            HTStringTable.Add("appropriatepperequired", "Appropriate PPE Required");
            HTStringTable.Add("limitedapproachboundary", "Limited Approach Boundary");
            HTStringTable.Add("incident_energy", "Incident Energy:");
            HTStringTable.Add("incident_energy_at", "(cal/cm²)");
            HTStringTable.Add("ppe", "Arc Flash PPE Category:");
            HTStringTable.Add("prohibitedapproachboundary", "at WorkingDistance of: ");
            HTStringTable.Add("restrictedapproachboundary", "Restricted Approach Boundary");
            HTStringTable.Add("vdcshockhazardwhen", "VDC shock hazard when");
            HTStringTable.Add("vacshockhazardwhen", "VAC shock hazard when");
            HTStringTable.Add("shockprotection", "Shock Protection Boundaries:");
            HTStringTable.Add("Arc-rated shirt and arc-rated pants or arc-rated coverall", "Arc-rated shirt and arc-rated pants or arc-rated coverall");
            HTStringTable.Add("Arc-rated shirt and pants or arc-rated coverall, and arc flash suit", "Arc-rated shirt and pants or arc-rated coverall, and arc flash suit");
            HTStringTable.Add("Dangerous work hazard;  Energized work prohibited.", "Dangerous work hazard;  Energized work prohibited.");
        }

        /// <summary>
        /// Returns distinct DevName values with an order-by on DevName. A null result list gives an
        /// empty array, and any exception is written to the console and returns null.
        /// </summary>
        public string[] getProjectNames()
        {
            m_QueryBuilder.Clear();
            m_QueryBuilder.AddColumn("lblDevices", "DevName");
            m_QueryBuilder.AddDistinct();

            cQueryExpression expression = new cQueryExpression();
            cQueryExpressionNode lbl = expression.BuildTableNode("lblDevices", "DevName");
            cQueryExpressionNode val = new cQueryExpressionNode();
            val.Symbol.Value = "";
            val.Symbol.Type = ExpressionType.CONSTANT_STRING;
            // The condition is "not (DevName equals the empty string)", which leaves out blank
            // project names.
            expression.Root = expression.BuildAgregate("not", expression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), lbl, val));

            m_QueryBuilder.AddWhere("and", expression);
            m_QueryBuilder.AddOrderBy("lblDevices", "DevName", false);

            try
            {
                List<Hashtable> HTDevnames = m_DBManager.MultiRowQueryHT(m_QueryBuilder.ToString());

                ArrayList DevNames = new ArrayList();

                if (null != HTDevnames)
                {
                    foreach (var HTDevName in HTDevnames)
                    {
                        DevNames.Add(HTDevName["DevName"]);
                    }
                }

                string[] names = new string[DevNames.Count];
                // Each DevName is turned into a string; a null entry throws and is caught below,
                // returning null.
                for (int i = 0; i < DevNames.Count; i++)
                    names[i] = DevNames[i].ToString();

                return names;
            }
            catch (Exception e)
            {
                System.Console.WriteLine(e.Message);
                return null;
            }

        }

        /// <summary>
        /// Appends to the caller's lists without clearing them, so column i always pairs with value
        /// i. Unlike makeQuery, it also adds Language_ID, danger_level and show_category; the last
        /// two are added unconditionally, as is_ac is.
        /// </summary>
        public void CreateInsertArrays(lanlador a, ref List<String> columnList, ref List<Object> valueList)
        {
            if (a.EquipmentID != null)
            {
                columnList.Add("BusName");
                valueList.Add(a.EquipmentID);
            }

            if (a.Category != null)
            {
                columnList.Add("Category");
                valueList.Add(a.Category);
            }

            if (a.Rating != null)
            {
                columnList.Add("IncEnergy");
                valueList.Add(a.Rating);
            }


            if (a.WorkingDistance != null)
            {
                columnList.Add("Distance");
                valueList.Add(a.WorkingDistance);
            }

            if (a.Boundary != null)
            {
                columnList.Add("ArcBoundary");
                valueList.Add(a.Boundary);
            }
            if (a.VAC != null)
            {
                columnList.Add("vac");
                valueList.Add(a.VAC);
            }

            
            columnList.Add("is_ac");
            valueList.Add(a.IsAC.ToString(CultureInfo.InvariantCulture));
            if (a.Condition != null)
            {
                columnList.Add("vac_condition");
                valueList.Add(a.Condition);
            }
            if (a.LimitedApproachBoundary != null)
            {
                columnList.Add("limited");
                valueList.Add(a.LimitedApproachBoundary);
            }
            if (a.RestrictedApproachBoundary != null)
            {
                columnList.Add("restricted");
                valueList.Add(a.RestrictedApproachBoundary);
            }
            if (a.ProhibitedApproachBoundary != null)
            {
                columnList.Add("prohibited");
                valueList.Add(a.ProhibitedApproachBoundary);
            }

            if (a.Comments != null)
            {
                columnList.Add("comments");
                valueList.Add(a.Comments);
            }
            if (a.Project != null)
            {
                columnList.Add("DevName");
                valueList.Add(a.Project);
            }
            // Language and MinArcRatingPPE are tested against the empty string, so null values
            // still add their columns.
            if (a.Language != string.Empty)
            {
                columnList.Add("Language_ID");
                valueList.Add(GetLanguageID(a.Language).ToString(CultureInfo.InvariantCulture.NumberFormat));
            }
            if (a.MinArcRatingPPE != string.Empty)
            {
                columnList.Add("min_arc_rating_ppe");
                valueList.Add(a.MinArcRatingPPE);
            }
            if ((DateTime)a.DateOfAssessment != null)
            {
                columnList.Add("date_of_assessment");
                valueList.Add(a.DateOfAssessment);
            }
            columnList.Add("danger_level");
            valueList.Add(a.DangerLevel);

            columnList.Add("show_category");
            valueList.Add(a.ShowCategory);
        }

        /// <summary>
        /// Builds a new table on each call mapping menu command names to whether the command is
        /// enabled, so callers may change the result freely. Record-editing commands and every Tool
        /// menu command are set to false.
        /// </summary>
        public Hashtable GetFunctionalityList()
        {
            Hashtable functionality = new Hashtable();
            // File Menu
            functionality.Add("Print", true);
            functionality.Add("QuickPrint", true);
            functionality.Add("PrintAll", true);
            functionality.Add("PrintSelection", true);
            functionality.Add("PrintCustom", true);
            functionality.Add("PrintDieCutSheet", true);
            functionality.Add("PrintPreview", true);
            functionality.Add("Close", true);

            // Edit Menu
            functionality.Add("OpenRecord", false);
            functionality.Add("SearchDatabase", true);
            functionality.Add("ClearSearchResults", true);
            functionality.Add("GoToFirstRecord", true);
            functionality.Add("GoToPreviousRecord", true);
            functionality.Add("GoToNextRecord", true);
            functionality.Add("GoToLastRecord", true);
            functionality.Add("DeleteRecord", false);
            functionality.Add("SaveRecord", false);
            functionality.Add("SaveRecordAs", false);
            functionality.Add("SetNewMode", false);
            functionality.Add("SetEditMode", false);
            functionality.Add("ShowImages", false);
            functionality.Add("HideImages", false);
            functionality.Add("SetDatabaseFile", true);
            functionality.Add("DefaultFont", true);
            functionality.Add("DatabaseFile", true);

            // View Menu
            functionality.Add("ModuleName", true);
            functionality.Add("RecordName", true);

            // Tool Menu
            functionality.Add("Delete", false);
            functionality.Add("Cut", false);
            functionality.Add("Copy", false);
            functionality.Add("Paste", false);
            functionality.Add("Undo", false);
            functionality.Add("Redo", false);
            functionality.Add("PrintSign", false);
            functionality.Add("PageSetup", false);

            // Utility
            functionality.Add("XOffset", true);
            functionality.Add("YOffset", true);
            functionality.Add("FullColorPrint", true);

            return functionality;
        }
    }
}
