/*
 * Loads every table of an Access .mdb file into the inherited m_Data list, one DataTable per
 * table. It opens a Jet OLE DB connection on DataSource and reads the schema. For each schema row
 * it builds a select-all query with the Access query builder and runs it. Any failure is rethrown
 * wrapped with the reader's name, and the connection is closed in every case.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace oblavia
{
	public class cAccessDataReader : cFileDataSource
	{
        public cAccessDataReader()
		{
            DefaultExtension    =   ".mdb";
            Filter				=   ".mdb Access Database|*.mdb";
		}

        // The wizard asks with the header flag; a database's tables always name their columns.
        public override bool loadData(bool columnHeaders)
        {
            return loadData();
        }

        public override bool loadData()
        {
            DBManager.cDBManager dbDM               =   new DBManager.cDBManager();
            try
            {
                //------------------------------------------Initialize everything
                m_Data                              =   new List<DataTable>();
                DBManager.cQueryBuilder dbQB        =   new DBManager.cAccessQueryBuilder();

                //------------------------------------------Set the connection string for the data source.
                dbDM.ConnectionString               =   "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + DataSource + ";Persist Security Info=True";
                
                dbDM.Connect();
                // Each schema row carries the Table_Name used to build that table's query.
                DataTable dbTablesAndRows           =   dbDM.GetSchema();

                //------------------------------------------Fill the data table with data.
                foreach (DataRow dbRowItem in dbTablesAndRows.Rows)
                {
                    // One builder serves all tables, so it is cleared before each table's query.
                    dbQB.Clear();
                    dbQB.SelectAllColumns(dbRowItem["Table_Name"].ToString());

                    DataTable dataTable             =   dbDM.MultiRowQueryDT(dbQB.ToString());
                    
                    // A result with no name takes the schema's table name so tables in m_Data can
                    // be told apart.
                    if (dataTable.TableName == string.Empty)
                    {
                        dataTable.TableName         =   dbRowItem["Table_Name"].ToString();
                    }

                    m_Data.Add(dataTable);
                }

                // With no tables m_Data stays empty, yet true is still returned.
                m_DataTableIndex                    =   0;
                return true;
            }
            catch (Exception e)
            {
                throw new Exception("Failed to read file: cAccessDataReader loadData", e);
            }
            finally
            {
                // The file stays locked while the connection is open.
                dbDM.Disconnect();
            }
        }
	}
}
