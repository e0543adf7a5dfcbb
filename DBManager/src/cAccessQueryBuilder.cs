/*
 * Adapts the shared SQL builder's three join methods to a different join layout and leaves all
 * other clause building to the base class. Each override writes into the same join text that the
 * base ToString uses in place of the FROM clause whenever that text is not empty. Like the base,
 * these overrides only double single quotes in the names they are given.
 */
namespace DBManager
{
    public class cAccessQueryBuilder : cQueryBuilder
    {
        public override void AddJoin(string newTable, string existingTable, string newColumn, string existingColumn)
        {
            // Unlike the base version, this writes no FROM opener. Every call appends a comma and
            // the existing table, then the join clause, so each call repeats that comma-and-table
            // prefix.
            m_JoinStatement += ", " + this.sqlInjectionPrevention(existingTable);
            m_JoinStatement += " JOIN " + this.sqlInjectionPrevention(newTable) + " ON " + this.sqlInjectionPrevention(existingTable) + "." + this.sqlInjectionPrevention(existingColumn) + " = " + this.sqlInjectionPrevention(newTable) + "." + this.sqlInjectionPrevention(newColumn) + " ";
        }

        public override void AddRightJoin(string newTable, string existingTable, string newColumn, string existingColumn)
        {
            m_JoinStatement += ", " + this.sqlInjectionPrevention(existingTable);
            m_JoinStatement += " RIGHT JOIN " + this.sqlInjectionPrevention(newTable) + " ON " + this.sqlInjectionPrevention(existingTable) + "." + this.sqlInjectionPrevention(existingColumn) + " = " + this.sqlInjectionPrevention(newTable) + "." + this.sqlInjectionPrevention(newColumn) + " ";
        }

        public override void AddLeftJoin(string newTable, string existingTable, string newColumn, string existingColumn)
        {
            m_JoinStatement += ", " + this.sqlInjectionPrevention(existingTable);
            m_JoinStatement += " LEFT JOIN " + this.sqlInjectionPrevention(newTable) + " ON " + this.sqlInjectionPrevention(existingTable) + "." + this.sqlInjectionPrevention(existingColumn) + " = " + this.sqlInjectionPrevention(newTable) + "." + this.sqlInjectionPrevention(newColumn) + " ";
        }
    } // End of class cAccessQueryBuilder
} // End of namespace DBManager
