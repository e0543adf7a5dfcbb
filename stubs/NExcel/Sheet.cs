// Stand-in for the NExcel library (an .xls workbook reader): hands on to ExcelDataReader.
// Only the members the suite calls are here.
using System.Collections.Generic;

namespace NExcel
{
    /// <summary>
    /// One worksheet: a grid Rows high and Columns wide, addressed by column, then row.
    /// </summary>
    public class Sheet
    {
        private readonly List<object[]> m_Rows;

        internal Sheet(string name, List<object[]> rows, int columns)
        {
            Name = name;
            m_Rows = rows;
            Columns = columns;
        }

        public string Name { get; private set; }

        public int Rows
        {
            get { return m_Rows.Count; }
        }

        public int Columns { get; private set; }

        /// <summary>
        /// A blank cell, or one past the end of a short row, has a null Value.
        /// </summary>
        public Cell getCell(int column, int row)
        {
            object[] cells = m_Rows[row];
            return new Cell(column < cells.Length ? cells[column] : null);
        }
    }

    /// <summary>
    /// One cell's value: a string, double, bool or DateTime as the workbook stores it.
    /// </summary>
    public class Cell
    {
        internal Cell(object value)
        {
            Value = value;
        }

        public object Value { get; private set; }
    }
}
