/*
 * Adds parameterised forms of UPDATE and INSERT to the shared builder. Column names go into the
 * statement text, and each value slot becomes a placeholder made of "@" plus the column name, for
 * the caller to bind as a command parameter. Both methods write into the same SET, INSERT and
 * VALUES fields that the base ToString assembles. They rely on base initInsert and GetOperator, so
 * the symbol table needs an "equals" entry before AddParameterizedUpdate runs.
 */
using System;

namespace DBManager
{
    public class cSQLiteQueryBuilder : cQueryBuilder
    {
        public override void AddParameterizedUpdate(string table, string[] columnNames)
        {
            m_FromStatement = string.Empty;

            m_UpdateStatement = "UPDATE " + sqlInjectionPrevention(table) + " ";

            if (m_SetStatement == string.Empty)
            {
                m_SetStatement = "SET ";
            }

            for (int countnames = 0; countnames < columnNames.GetLength(0); countnames++)
            {
                // "SET " is 4 characters, so a length under 5 means no assignment has been written
                // yet. The operator symbol joins the text through its ToString, which gives its
                // Value.
                if (m_SetStatement.Length < 5)
                {
                    m_SetStatement += sqlInjectionPrevention(columnNames[countnames]) + cQueryBuilder.GetOperator("equals") + "@" + columnNames[countnames] + " ";
                }
                else
                {
                    m_SetStatement += ", " + sqlInjectionPrevention(columnNames[countnames]) + cQueryBuilder.GetOperator("equals") + "@" + columnNames[countnames] + " ";
                }

            }// End of for m_SetStatement
        } // End of AddParameterizedUpdate()

        public override void AddParameterizedInsert(string table, string[] columnNames)
        {
            initInsert(sqlInjectionPrevention(table));
            for (int overallCounter = 0; overallCounter < columnNames.GetLength(0); overallCounter++)
            {
                if (overallCounter == 0 && m_InsertStatement.Contains("()"))
                {
                    m_InsertStatement = m_InsertStatement.Insert(m_InsertStatement.Length - 2, sqlInjectionPrevention(columnNames[overallCounter]));
                }
                else
                {
                    m_InsertStatement = m_InsertStatement.Insert(m_InsertStatement.Length - 2, ", " + sqlInjectionPrevention(columnNames[overallCounter]));
                }
            }
            for (int overallCounter = 0; overallCounter < columnNames.GetLength(0); overallCounter++)
            {
                if (overallCounter == 0 && m_ValuesStatement.Contains("()"))
                {
                    // The placeholder uses the raw column name. Example: table T with columns A
                    // and B gives "INSERT INTO T (A, B) " and "VALUES (@A, @B) ".
                    m_ValuesStatement = m_ValuesStatement.Insert(m_ValuesStatement.Length - 2, "@" + columnNames[overallCounter]);
                }
                else
                {
                    m_ValuesStatement = m_ValuesStatement.Insert(m_ValuesStatement.Length - 2, ", @" + columnNames[overallCounter]);
                }
            }
        } // End of AddParameterizedInsert()

    } // End of class cSQLiteQueryBuilder
} // End of namespace DBManager
