/*
 * Reads a delimited text file through CsvAccessor into a single DataTable named after the file,
 * with every column typed as string. The first record fixes the column count. It supplies the
 * column names when the header flag is set; otherwise columns are lettered A, B, C and so on. Each
 * later record is copied field by field, cut to the column count, with null fields stored as empty
 * strings. The static helpers map between 1-based column numbers and letter names, and the Excel
 * reader reuses convertToAlphabet for its own columns.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Data;

namespace oblavia
{
    //---------------------------------------------------------------------------
    /// <summary>A delimited text file data reader.</summary>
    public class cCSVReader : cFileDataSource
    {
        //-----------------------------------------------------------------------
        /// <summary>Sets the DefaultExtension and Filter properties.</summary>
        public cCSVReader()
        {
            DefaultExtension    =   ".csv";
            Filter              =   "Comma-Separated Values Files|*.csv";
        }
        //-----------------------------------------------------------------------
        /// <summary>
        /// Sequentially reads a delimited text file with columns surrounded by quotes
        /// and separated by commas, sequentially placing fields into the DataSet.
        /// </summary>
        /// <param name="columnHeaders">True if the first line holds the column names.</param>
        /// <returns>True upon detection of a valid CSV file, and false otherwise.
        /// </returns>
        public override bool loadData(bool columnHeaders)
        {
            try
            {
                //------------------------------------------Check to see if the file exists.
                if (File.Exists(DataSource))
                {
                    //------------------------------------------Declare the CsvAccessor.
                    CsvAccessor csvLoad;

                    //------------------------------------------Instantiate a DataTable.
                    m_Data = new List<DataTable>();
                    // A text file always yields exactly one table, at index 0.
                    m_Data.Add(new DataTable(Path.GetFileName(DataSource)));
                    m_DataTableIndex = 0;

                    //------------------------------------------Open the file for reading.
                    csvLoad                 =   new CsvAccessor();
                    csvLoad.FileName        =   DataSource;

                    //------------------------------------------Get first line and number of columns.
                    bool foundRecord        =   csvLoad.ReadNext();
                    // The table's width is taken from ColumnNames once the first record has been
                    // read.
                    int columns             =   csvLoad.ColumnNames.Count;
                    object[] rowData        =   new object[columns];

                    //------------------------------------------Get columns.
                    if (columnHeaders)
                    {
                        for(int col = 0; col < columns; col++)
                        {
                            //------------------------------Make sure column doesn't already exist.
                            string columnName   =   csvLoad[col];

                            // Empty header cells become Column(n) with the 1-based position, so an
                            // empty third cell gives Column(3).
                            if (String.IsNullOrEmpty(columnName))
                            {
                                //--------------------------Column name cannot be empty or null.
                                columnName      =   "Column(" + Convert.ToString(col + 1) + ")";
                            }

                            //------------------------------Create a column for each field.
                            if (m_Data[0].Columns.IndexOf(columnName) < 0)
                            {
                                m_Data[0].Columns.Add(columnName, typeof(string));
                            }
                            else
                            {
                                // A repeated name gets its column's letters appended, so a second
                                // Name in column 4 becomes NameD.
                                m_Data[0].Columns.Add(columnName + convertToAlphabet(col+1), typeof(string));
                            }
                        }
                        // The header line is used up here, so the loop below starts at the first
                        // data record.
                        foundRecord             =   csvLoad.ReadNext();
                    }
                    else
                    {
                        for(int col = 1; col <= columns; col++)
                        {
                            //------------------------------Create a column for each field.
                            m_Data[0].Columns.Add(convertToAlphabet(col), typeof(string));
                        }
                    }

                    //------------------------------------------Get records.
                    while (foundRecord)
                    {
                        // Each record copies only as many fields as both it and ColumnNames have.
                        // With 5 names and a 3-field record, 3 values are copied and DataRow gives
                        // the other columns their defaults.
                        if (csvLoad.ColumnNames.Count > csvLoad.CurrentRecord.GetLength(0))
                        {
                            columns         =   csvLoad.CurrentRecord.GetLength(0);
                        }
                        else
                        {
                            columns         =   csvLoad.ColumnNames.Count;
                        }

                        rowData             =   new object[columns];

                        for(int col = 0; col < columns; col++)
                        {
                            // Null fields are stored as empty strings so no cell in a copied field
                            // is null.
                            if (csvLoad[col] != null)
                            {
                                rowData[col]    =   csvLoad[col];
                            }
                            else
                            {
                                rowData[col]    =   string.Empty;
                            }
                        }

                        m_Data[0].Rows.Add(rowData);
                        foundRecord             =   csvLoad.ReadNext();
                    }

                    m_DataTableIndex            =   0;
                    return true;
                }

                // A missing file returns false and leaves m_Data as it was.
                return false;
            }
            catch(Exception e)
            {
                throw new Exception("Failed to read file: cCSVReader loadData", e);
            }
        }

        private static string alphabet = "ABCDEFGHIJKLMNOPQRSTUVWXYZ";

        /// <summary>
        /// Turns a 1-based column number into spreadsheet-style letters, and returns an empty
        /// string for zero or less.
        /// </summary>
        public static string convertToAlphabet(int num)
        {
            int number = num;
            string returnVal = string.Empty;

            // Each pass emits a leading letter and strips its multiple of 26. For 28, div is 1,
            // giving A, and number drops to 2, giving B, so AB. For 52, div is 1, giving A, and
            // the 26 left gives Z, so AZ.
            while (number > 26)
            {
                int div = (number - 1) / 26;
                returnVal += alphabet[div-1];
                number -= (div * 26);
            }

            if (number > 0)
            {
                returnVal += alphabet[number-1];
            }

            return returnVal;
        }

        /// <summary>
        /// Inverse of convertToAlphabet: each letter is weighted by 26 raised to its distance from
        /// the end.
        /// </summary>
        public static int convertToNumeric(string alpha)
        {
            int returnVal = 0;

            for (int i = 0; i < alpha.Length; i++)
            {
                // AB gives 1*26 + 2 = 28. A character outside A to Z has IndexOf -1 and so adds
                // zero.
                returnVal += Convert.ToInt32((alphabet.IndexOf(alpha[i]) + 1) * Math.Pow(26, alpha.Length - (i + 1)));
            }

            return returnVal;
        }
    }
}
