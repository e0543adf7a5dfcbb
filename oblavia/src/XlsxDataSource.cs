using System;
using System.Collections.Generic;
using System.Data;
using ExcelDataReader;
using ExcelDataReader.Exceptions;
using System.IO;


namespace oblavia
{
    public class XlsxDataSource : cFileDataSource, IDisposable
    {
        private DataSet set;
        private FileStream fs;
        private IExcelDataReader workbook;
        private List<DataTable> tables;

        public XlsxDataSource()
        {
            DefaultExtension = "*.xlsx";
            Filter = "Excel 2007+ Workbook|*.xlsx";
        }

        /// <summary>
        /// Returns false when the file is not a valid workbook; an open failure from File.Open is
        /// not caught here. Each sheet with data becomes one table of strings.
        /// </summary>
        public override bool loadData(bool columnHeaders)
        {
            fs = File.Open(DataSource, FileMode.Open, FileAccess.Read);

            // The reader throws while it opens a file that is not a workbook. This early return
            // leaves fs open until Dispose runs.
            try
            {
                workbook = ExcelReaderFactory.CreateOpenXmlReader(fs);
            }
            catch (Exception e) when (e is ExcelReaderException || e is InvalidDataException)
            {
                return false;
            }

            m_Data = new List<DataTable>();

            do                  //Each worksheet
            {
                DataTable tbl = new DataTable(workbook.Name);

                // The first row defines the columns: with headers it names them, otherwise
                // columns are named "0", "1", ... and the row is data; an empty sheet is skipped.
                if (workbook.Read()) 
                {
                    if (columnHeaders)  //First row as column names
                    { 
                        for (int j = 0; j < workbook.FieldCount; j++)
                        {
                            // A repeated title gets its column letter appended, as in the CSV and
                            // XLS readers.
                            string columnName = workbook[j] == null ? string.Empty : workbook[j].ToString();
                            tbl.Columns.Add(new DataColumn(tbl.Columns.IndexOf(columnName) < 0 ? columnName : columnName + cCSVReader.convertToAlphabet(j + 1)));
                        }
                    }
                    else
                    {
                        for (int j = 0; j < workbook.FieldCount; j++)
                        {
                            // Columns get their count from the first row, so later cells
                            // beyond it are dropped.
                            tbl.Columns.Add(new DataColumn("" + j, typeof(string)));
                        }
                        tbl.Rows.Add(ReadRow(tbl));
                    }
                }
                else
                    continue;

                while (workbook.Read())
                {
                    tbl.Rows.Add(ReadRow(tbl));
                }

                // Sheets with a header row but no data rows are left out, so table positions
                // can differ from sheet positions.
                if (tbl.Rows.Count > 0)
                    m_Data.Add(tbl);
            } while (workbook.NextResult());

            fs.Dispose();
            workbook.Dispose();

            // After a successful load the first table is selected.
            Index = 0;
            return true;
        }

        /// <summary>
        /// Every value is read as a string, so cell types are lost; an empty cell is null.
        /// </summary>
        private object[] ReadRow(DataTable tbl)
        {
            object[] values = new object[tbl.Columns.Count];
            for (int z = 0; z < tbl.Columns.Count; z++)
            {
                object value = workbook.GetValue(z);
                values[z] = value == null ? null : value.ToString();
            }
            return values;
        }

        #region IDisposable Members
        private bool m_IsDisposed;

        #region "Destructors"
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Managed resources are released only from Dispose; the finalizer path just clears the
        /// references.
        /// </summary>
        private void Dispose(bool disposing)
        {
            if (!m_IsDisposed)
            {
                if (disposing)
                {
                    if (fs != null)
                        fs.Dispose();
                    if(set != null)
                        set.Dispose();
                    if (workbook != null)
                        workbook.Dispose();
                    if (tables != null)
                        tables.Clear();


                }
                fs = null;
                set = null;
                workbook = null;
                tables = null;
                
                m_IsDisposed = true;
            }
        }

        ~XlsxDataSource()
        {
            Dispose(false);
        }
        #endregion

        #endregion
    }
}
