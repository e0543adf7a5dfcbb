/*
 * Loads each non-empty sheet of an Excel 97-2003 workbook into its own DataTable named after the
 * sheet, reading it through NExcel. Columns are made while the first row is walked, either from
 * that row's cell values when the header flag is set or as letters from
 * cCSVReader.convertToAlphabet. A header row is then left out of the data. Cells keep the values
 * NExcel returns. The method returns false when no sheet has rows, and rethrows any failure
 * wrapped with the reader's name.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Data;

namespace oblavia
{
    public class cXLSReader : cFileDataSource
    {
        /// <summary>
        /// Kept after loading, and each call replaces it.
        /// </summary>
        protected NExcel.Workbook workbook;

        public cXLSReader()
        {
            DefaultExtension    =   ".xls";
            Filter				=   "Excel 97-2003 Workbook|*.xls";
        }

        public override bool loadData(bool columnHeaders)
        {
            try
            {
                m_Data                                  =   new List<DataTable>();
                workbook                                =   NExcel.Workbook.getWorkbook(new FileInfo(DataSource));

                foreach (NExcel.Sheet sheet in workbook.Sheets)
                {
                    // Sheets with no rows are skipped and add no table.
                    if (sheet.Rows > 0)
                    {
                        DataTable dataTable             =   new DataTable(sheet.Name);

                        for (int row = 0; row < sheet.Rows; row++)
                        {
                            object[] rowObj             =   new object[sheet.Columns];

                            for (int cell = 0; cell < sheet.Columns; cell++)
                            {
                                if (row == 0)
                                {
                                    if (columnHeaders)
                                    {
                                        // The invariant culture stops a numeric or date header
                                        // from being formatted by the user's locale.
                                        string columnName = System.Convert.ToString(sheet.getCell(cell, row).Value, System.Globalization.CultureInfo.InvariantCulture);


                                        if (columnName == string.Empty)
                                        {
                                            columnName = "Column(" + System.Convert.ToString(cell + 1) + ")";
                                        }

                                        //------------------------------Create a column for each field.
                                        if (dataTable.Columns.IndexOf(columnName) < 0)
                                        {
                                            dataTable.Columns.Add(columnName);
                                        }
                                        else
                                        {
                                            // A repeated name gets the column's letters appended,
                                            // so a second Qty in column 3 becomes QtyC.
                                            dataTable.Columns.Add(columnName + cCSVReader.convertToAlphabet(cell + 1));
                                        }                                    
                                    }
                                    else
                                    {
                                        dataTable.Columns.Add(cCSVReader.convertToAlphabet(cell + 1));
                                    }
                                }

                                // The first row's values are gathered even when they became column
                                // names; the check below then drops that row.
                                rowObj[cell]            =   sheet.getCell(cell, row).Value;
                            }

                            if (row != 0 || !columnHeaders)
                            {
                                dataTable.Rows.Add(rowObj);
                            }
                        }

                        m_Data.Add(dataTable);
                    }
                }

                // If every sheet was empty there is nothing to show, so the load counts as failed.
                if (m_Data.Count == 0)
                {
                    return false;
                }

                m_DataTableIndex                        =   0;
                return true;
            }
            catch (Exception e)
            {
                throw new Exception("Failed to read file: cXLSDataReader loadData", e);
            }
        }
    }
}
