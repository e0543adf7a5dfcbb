using System;
using System.Data;
using System.Globalization;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Data.Odbc;
using System.Collections.Generic;
using oblavia.Odbc;

namespace oblavia
{
	/// <summary>
	/// Imports data from an ODBC source: loadData builds one empty DataTable per table (columns
	/// only), and setting Index fills a copy of the chosen one with rows.
	/// </summary>
	public class OdbcDataImporter : cDataSource
	{
		private DataTable m_CurrentTable;
		private SqlSupport m_XplatDbmsTool = null;

		/// <summary>
		/// Private P/Invoke used only by the Mono catalog readers below; "odbc" resolves to the
		/// unixODBC library there.
		/// </summary>
		[DllImport("odbc", CharSet = CharSet.Unicode, SetLastError = true)]
		static extern short SQLTables(
			IntPtr StatementHandle,
			[In, MarshalAs(UnmanagedType.LPWStr)] string CatalogName,
			short NameLength1,
			[In, MarshalAs(UnmanagedType.LPWStr)] string SchemaName,
			short NameLength2,
			[In, MarshalAs(UnmanagedType.LPWStr)] string TableName,
			short NameLength3,
			[In, MarshalAs(UnmanagedType.LPWStr)] string TableType,
			short NameLength4);

		[DllImport("odbc", CharSet = CharSet.Unicode, SetLastError = true)]
		static extern short SQLColumns(
			IntPtr StatementHandle,
			[In, MarshalAs(UnmanagedType.LPWStr)] string CatalogName,
			short NameLen1,
			[In, MarshalAs(UnmanagedType.LPWStr)] string SchemaName,
			short NameLen2,
			[In, MarshalAs(UnmanagedType.LPWStr)] string TableName,
			short NameLen3,
			[In, MarshalAs(UnmanagedType.LPWStr)] string ColumnName,
			short NameLen4);

		public override DialogResult PickDataSource(IWin32Window owner)
		{
			frmOdbcCreateConnection frm = new frmOdbcCreateConnection();
			frm.StartPosition = FormStartPosition.CenterParent;
			DialogResult result = frm.ShowDialog(owner);
			if (result == DialogResult.OK)
			{
				DataSource = frm.ConnectionString;
			}
			return result;
		}

		public override bool loadData()
		{
			return loadData(false);
		}

		public override bool loadData(bool columnHeaders)
		{

			// Create proper DBMS support class.
			string driverInfo = Odbc.Odbc.GetDbmsNameInfo(DataSource);
			// MySQL text is an outlier and will load in the genric SqlSupport class
			// and throw an error due to the backquote characer for encapsulating names
			// If set to null it throws an error.  It is a good thing we did this check
			// MS Access has some wonky ODBC that can allow a table name with a back quote
			// and it will treat it as string instead of an object.  It's just wonky...
			switch (driverInfo)
			{
				case "MySQL":
					m_XplatDbmsTool = new MySqlSupport();
					break;
				case "ACCESS":
				case "EXCEL":
				case "Microsoft SQL Server":
					m_XplatDbmsTool = new MsSupport();
					break;
				case "SQLite":
				case "Oracle":
				case "PostgreSQL":
				default:
					m_XplatDbmsTool = new SqlSupport();
					break;
			}


			using (OdbcConnection con = new OdbcConnection(DataSource))
			{
				con.Open();

				// The previous table list is replaced on each load, not appended to.
				m_Data = new List<DataTable>();

				DataTable schemaDataTable;
				DataTable schemaColumnsTable;

				// Mono's OdbcConnection.GetSchema is not used there, so the catalog is read
				// through SQLTables/SQLColumns directly.
				if (MonoSupport.IsRunningOnMono)
				{
					schemaDataTable = MonoGetTables(con);
					schemaColumnsTable = MonoGetColumns(con);
				}
				else
				{
					schemaDataTable = con.GetSchema(OdbcMetaDataCollectionNames.Tables);
					schemaColumnsTable = con.GetSchema(OdbcMetaDataCollectionNames.Columns);

				}
				

				var dr = schemaDataTable.Rows.GetEnumerator();
				{
					while (dr.MoveNext())
					{
						DataRow schemaRow = (DataRow)dr.Current;
						// Single quotes are doubled so a table name such as O'Brien still forms a
						// valid RowFilter literal.
						var filterString = String.Format(CultureInfo.InvariantCulture, "TABLE_NAME='{0}' AND ISNULL(TABLE_SCHEM,'')='{1}'",
							 schemaRow["TABLE_NAME"].ToString().Replace("'", "''"),
							 schemaRow["TABLE_SCHEM"].ToString().Replace("'", "''"));

						// Reusing one filtered view means each table only gets the columns whose
						// TABLE_NAME and TABLE_SCHEM match.
						schemaColumnsTable.DefaultView.RowFilter = filterString;
						DataTable table = new DataTable(schemaRow["TABLE_NAME"].ToString());
						// The schema name travels in Namespace so the Index setter can build a
						// schema-qualified SELECT.
						table.Namespace = schemaRow["TABLE_SCHEM"].ToString();
						foreach (DataRowView drv in schemaColumnsTable.DefaultView)
						{
							table.Columns.Add(drv["COLUMN_NAME"].ToString());
						}
						m_Data.Add(table);
					}
				}
				// Setting Index to 0 loads the first table's rows immediately, unless base.Index
				// is already 0, in which case the setter returns early and no rows load.
				Index = 0;
			}
			return true;
		}

		/// <summary>
		/// Returns null if the connection is not open; otherwise a table with TABLE_SCHEM and
		/// TABLE_NAME columns only.
		/// </summary>
		public DataTable MonoGetTables(OdbcConnection conn)
		{
			if (conn.State != ConnectionState.Open)
				return null;

			OdbcCommand cmd = new OdbcCommand();
			cmd.Connection = conn;

			// Table type "TABLE" excludes views and system tables.
			var reader = MonoCatalogReader(cmd, "SQLTABLES", null, null, null, "TABLE");
			
			var dataTable = new DataTable();
			dataTable.Columns.Add("TABLE_SCHEM");
			dataTable.Columns.Add("TABLE_NAME");

			while (reader.Read())
			{
				// In the SQLTables result set ordinal 1 is TABLE_SCHEM and 2 is TABLE_NAME.
				dataTable.Rows.Add(new object[]{reader[1],reader[2]});
			}
			// The reader and its statement handle are freed here, not left to the GC, as the
			// connection's disconnect waits for them.
			reader.Close();
			cmd.Dispose();
			return dataTable;
		}
		/// <summary>
		/// Same technique as MonoGetTables, listing every column of every table in the database.
		/// </summary>
		public DataTable MonoGetColumns(OdbcConnection conn)
		{
			if (conn.State != ConnectionState.Open)
				return null;

			OdbcCommand cmd = new OdbcCommand();
			cmd.Connection = conn;

			// All-null patterns request columns for all catalogs, schemas and tables.
			var reader = MonoCatalogReader(cmd, "SQLCOLUMNS", null, null, null, null);
			
			var dataTable = new DataTable();
			dataTable.Columns.Add("TABLE_NAME");
			dataTable.Columns.Add("COLUMN_NAME");
			dataTable.Columns.Add("TABLE_SCHEM");

			while (reader.Read())
			{
				// In the SQLColumns result set ordinal 1 is TABLE_SCHEM, 2 is TABLE_NAME and 3 is
				// COLUMN_NAME.
				dataTable.Rows.Add(new object[]{reader[2],reader[3],reader[1]});
			}
			reader.Close();
			cmd.Dispose();
			return dataTable;
		}
		/// <summary>
		/// Runs an ODBC catalog function (SQLTables, SQLColumns) on the command's own statement
		/// through System.Data's internal ExecuteReaderFromSQLMethod, which GetSchema uses where its
		/// metadata file is shipped; Mono ships none.
		/// </summary>
		private static OdbcDataReader MonoCatalogReader(OdbcCommand cmd, string api, params object[] arguments)
		{
			Type sqlApi = typeof(OdbcCommand).Assembly.GetType("System.Data.Odbc.ODBC32+SQL_API");
			var method = typeof(OdbcCommand).GetMethod("ExecuteReaderFromSQLMethod", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
			return (OdbcDataReader)method.Invoke(cmd, new object[] { arguments, Enum.Parse(sqlApi, api) });
		}

		public new void read()
		{
			base.read();
		}

		public override int Index
		{
			get
			{
				return base.Index;
			}
			set
			{
				// Re-selecting the current index does not reload rows.
				if (value == base.Index)
					return;

				// With no tables loaded the index stays unchanged.
				if (m_Data.Count <= 0)
					return;

				// Dispose of current data
				if (m_CurrentTable != null)
					m_CurrentTable.Dispose();

				// Clone copies the column layout, name and namespace but no rows, so each
				// selection starts empty.
				m_CurrentTable = m_Data[value].Clone();

				string selectSql = string.Empty;

				// Assuming the QUOTED_IDENTIFIER is on, it returns back a table row with a TABLE_SCHEM blank
				// which we need to only add the base name to match correctly.
				if (string.IsNullOrEmpty(m_CurrentTable.Namespace))
				{
					selectSql = String.Format(CultureInfo.InvariantCulture, "SELECT * FROM {0}", 
						m_XplatDbmsTool.EscapeKeyword(m_CurrentTable.TableName));
				}
				else
				{
					selectSql = String.Format(CultureInfo.InvariantCulture, "SELECT * FROM {0}.{1}",
						m_XplatDbmsTool.EscapeKeyword(m_CurrentTable.Namespace),
						m_XplatDbmsTool.EscapeKeyword(m_CurrentTable.TableName)
					);
				}

				// A fresh connection is opened per selection; the one used by loadData is already
				// closed.
				using (var conn = new OdbcConnection(DataSource))
				{
					conn.Open();
					using (var cmd = new OdbcCommand(selectSql, conn))
					{
						using (var reader = cmd.ExecuteReader())
						{
							while (reader.Read())
							{
								object[] objRow = new object[reader.FieldCount];
								reader.GetValues(objRow);
								// Rows are added positionally, so SELECT * must return columns in
								// the same order and count as the catalog listed.
								m_CurrentTable.Rows.Add(objRow);
							}
						}
					}
				}
				// Updated only after rows load, so a failed query leaves the old index in place.
				base.Index = value;
			}
		}

		public override DataTable Data
		{
			get
			{
				return m_CurrentTable;
			}
			set
			{
				m_CurrentTable = value;
			}
		}
	}
}
