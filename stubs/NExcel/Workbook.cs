// Stand-in for the NExcel library (an .xls workbook reader): hands on to ExcelDataReader.
// Only the members the suite calls are here.
using System.Collections.Generic;
using System.IO;
using ExcelDataReader;

namespace NExcel
{
    /// <summary>
    /// An Excel 97-2003 workbook read whole into memory; the file is closed once it is read.
    /// </summary>
    public class Workbook
    {
        private readonly List<Sheet> m_Sheets = new List<Sheet>();

        /// <summary>
        /// The sheets in workbook order.
        /// </summary>
        public Sheet[] Sheets
        {
            get { return m_Sheets.ToArray(); }
        }

        public static Workbook getWorkbook(FileInfo file)
        {
            Workbook workbook = new Workbook();
            using (FileStream stream = file.OpenRead())
            using (IExcelDataReader reader = ExcelReaderFactory.CreateBinaryReader(stream))
            {
                do
                {
                    List<object[]> rows = new List<object[]>();
                    int columns = 0;
                    while (reader.Read())
                    {
                        object[] row = new object[reader.FieldCount];
                        for (int i = 0; i < row.Length; i++)
                            row[i] = reader.GetValue(i);
                        rows.Add(row);
                        if (row.Length > columns)
                            columns = row.Length;
                    }
                    workbook.m_Sheets.Add(new Sheet(reader.Name, rows, columns));
                }
                while (reader.NextResult());
            }
            return workbook;
        }
    }
}
