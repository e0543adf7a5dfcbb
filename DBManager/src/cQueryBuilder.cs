/*
 * Builds SQL statement text piece by piece. Each clause (SELECT, FROM, joins, WHERE, GROUP BY,
 * HAVING, ORDER BY, INSERT/VALUES, UPDATE/SET, DELETE) lives in its own string field; the Add
 * methods grow those strings, and ToString glues them together in a fixed order. Expression trees
 * feed WHERE, HAVING and select items, and they report their tables back through AddTable, so FROM
 * fills in as a side effect. Operator and aggregate names are resolved through two static
 * hashtables shared by every builder, which BuildSymbolTable and BuildAggregateTable load from
 * files. Names pass through a quote-doubling helper, and literal values through getValueString.
 */
using System;
using System.Collections;
using System.IO;
using System.Globalization;

namespace DBManager
{
    public class cQueryBuilder : iQueryBuilder
    {
        /// <summary>
        /// Static, so there is one table for all instances and subclasses. It maps an aggregate
        /// name to its function text, and reloading it from any builder changes lookups for every
        /// builder.
        /// </summary>
        protected static Hashtable m_AggregateTable;
        protected static Hashtable m_SymbolTable;
        /// <summary>
        /// Each clause field starts empty, and empty means the clause is absent. The Add methods
        /// compare against String.Empty or against their own keyword prefix (such as "SELECT ") to
        /// decide whether to write the keyword or a comma separator.
        /// </summary>
        protected string m_UpdateStatement = String.Empty;
        protected string m_SetStatement = String.Empty;
        protected string m_InsertStatement = String.Empty;
        protected string m_ValuesStatement = String.Empty;
        protected string m_DeleteStatement = String.Empty;
        protected string m_SelectStatement = String.Empty;
        protected string m_FromStatement = String.Empty;
        /// <summary>
        /// When this is non-empty, ToString emits it instead of m_FromStatement, so the join text
        /// must carry the first table itself.
        /// </summary>
        protected string m_JoinStatement = String.Empty;
        protected string m_WhereStatement = String.Empty;
        protected string m_HavingStatement = String.Empty;
        protected string m_OrderByStatement = String.Empty;
        protected string m_GroupByStatement = String.Empty;

        /// <summary>
        /// The static tables are created only by the first builder built through this constructor.
        /// Later instances reuse the same objects and their contents.
        /// </summary>
        public cQueryBuilder()
        {
            if (m_AggregateTable == null)
            {
                m_AggregateTable = new Hashtable();
            }
            if (m_SymbolTable == null)
            {
                m_SymbolTable = new Hashtable();
            }
        }

        public cQueryBuilder(string query)
        {
            splitQuery(query);
        }

        public Hashtable SymbolTable
        {
            get
            {
                return m_SymbolTable;
            }
        }

        public Hashtable AggregateTable
        {
            get
            {
                return m_AggregateTable;
            }
        }

        //builds a set of known aggregate functions for SQL
        public virtual void BuildAggregateTable(string fileName)
        {
            // The table is cleared before the file check, so a missing file leaves it empty rather
            // than keeping earlier entries.
            m_AggregateTable.Clear();
            if (File.Exists(fileName))
            {
                StreamReader inFile;
                string agg = String.Empty;
                string func = String.Empty;

                inFile = File.OpenText(fileName);

                // The file is read as pairs of lines: a name line, then its function line. A last
                // name with no partner line is dropped by the break, and Hashtable.Add throws
                // ArgumentException if a name repeats.
                while ((agg = inFile.ReadLine()) != null)
                {
                    if ((func = inFile.ReadLine()) == null)
                    {
                        break;
                    }
                    m_AggregateTable.Add(agg, func);
                }

                inFile.Close();
            }
        }

        public virtual void BuildSymbolTable(string fileName)
        {
            // Uses the same pairing as BuildAggregateTable: one line holds the operator name and
            // the next holds its SQL text. Keys are stored as read, but GetOperator looks them up
            // lowercased, so only lowercase names in the file can be found.
            m_SymbolTable.Clear();
            if (File.Exists(fileName))
            {
                StreamReader inFile;
                string sym = string.Empty;
                string opr = string.Empty;

                inFile = File.OpenText(fileName);

                while ((sym = inFile.ReadLine()) != null)
                {
                    if ((opr = inFile.ReadLine()) == null)
                    {
                        break;
                    }
                    m_SymbolTable.Add(sym, opr);
                }

                inFile.Close();
            }
        }

        /// <summary>
        /// Adds an Aggregate to the select list
        /// </summary>
        public virtual void AddAggregate(string Agg, cQueryExpression expression)
        {
            if (m_SelectStatement == String.Empty)
            {
                m_SelectStatement = "SELECT ";
            }

            expression.AddTablesToQuery(this);
            
            // When the select list is "SELECT * ", no aggregate text is added, but the calls above
            // still bring the expression's tables into FROM.
            if (m_SelectStatement != "SELECT * ")
            {
                expression.AddTablesToQuery(this);
                // "SELECT " is 7 characters, so a longer string already holds an item and needs a
                // comma. "SELECT DISTINCT " is excluded by name because it is longer yet holds no
                // item.
                if (m_SelectStatement.Length > 8 && m_SelectStatement != "SELECT DISTINCT ")
                {
                    m_SelectStatement += ", " + Agg + "(" + expression.ToString() + ") ";
                }
                else
                {
                    m_SelectStatement += Agg + "(" + expression.ToString() + ") ";
                }
            }
        }

        public static string GetAggregateFunction(string aggregateName)
        {
            // This lookup is exact-case, unlike GetOperator, which lowercases the name first.
            return m_AggregateTable[aggregateName].ToString();
        }

        public static cQueryExpressionSymbol GetOperator(string OperatorName)
        {
            cQueryExpressionSymbol symbol = null;
            
            // Both lookups use the lowercased name. The symbol comes back typed as Operator, and
            // its Value is the SQL text loaded from the symbol file.
            if (m_SymbolTable[OperatorName.ToLower()].ToString() != "")
            {
                symbol = new cQueryExpressionSymbol();
                symbol.Type = ExpressionType.Operator;
                symbol.Value = m_SymbolTable[OperatorName.ToLower()].ToString();
            }
            return symbol;
        }

        public virtual void AddExpressionToSelect(cQueryExpression expression, string alias)
        {
            if (m_SelectStatement == string.Empty)
            {
                m_SelectStatement = "SELECT ";
            }
            
            expression.AddTablesToQuery(this);

            if (m_SelectStatement != "SELECT * ")
            {
                if (m_SelectStatement.Length > 8 && m_SelectStatement != "SELECT DISTINCT ")
                {
                    // The alias is wrapped in double quotes. For example, alias Total on
                    // expression e gives ", e AS "Total" ".
                    m_SelectStatement += ", " + expression.ToString() + " AS \"" + alias + "\" ";
                }
                else
                {
                    m_SelectStatement += expression.ToString() + " AS \"" + alias + "\" ";
                }
            }
        }

        public virtual void AddWhere(string operatorName, cQueryExpression expression)
        {
            // During an INSERT or UPDATE the expression's tables are not added, which keeps a FROM
            // clause out of those statements.
            if (m_InsertStatement == String.Empty && m_UpdateStatement == String.Empty)
            {
                expression.AddTablesToQuery(this);
            }
            
            if (m_WhereStatement == "")
            {
                m_WhereStatement = "WHERE ";
            }
            // The first condition is written without an operator, so operatorName is ignored on
            // the first call. Each later condition is prefixed by the looked-up operator text,
            // e.g. AddWhere(x, e1) then AddWhere("or", e2) gives "WHERE e1 " followed by the "or"
            // text and "e2 ".
            if (m_WhereStatement == "WHERE ")
            {
                m_WhereStatement += expression + " ";
            }
            else
            {
                m_WhereStatement += GetOperator(operatorName).Value + expression + " ";
            }
        }

        public virtual void AddHaving(string operatorName, cQueryExpression expression)
        {
            expression.AddTablesToQuery(this);
            if (m_HavingStatement == "")
            {
                m_HavingStatement = "HAVING ";
            }
            // HAVING follows the same first-condition rule as WHERE, but the expression's tables
            // are added to FROM here even during an INSERT or UPDATE.
            if (m_HavingStatement == "HAVING ")
            {
                m_HavingStatement += expression + " ";
            }
            else
            {
                m_HavingStatement += GetOperator(operatorName).Value + expression + " ";
            }
        }

        public virtual void AddGroupBy(string table, string column)
        {
            // Only the quote-doubled table name reaches addTable, so every grouped column's table
            // also appears in FROM.
            this.addTable(table.Replace("'", "''"));
            if (m_GroupByStatement == "")
            {
                m_GroupByStatement = "GROUP BY ";
            }
            // "GROUP BY " is exactly 9 characters, so a longer string already holds a column and
            // needs a comma.
            if (m_GroupByStatement.Length > 9)
            {
                m_GroupByStatement += ", " + this.sqlInjectionPrevention(table) + "." + this.sqlInjectionPrevention(column) + " ";
            }
            else
            {
                m_GroupByStatement += sqlInjectionPrevention(table) + "." + this.sqlInjectionPrevention(column) + " ";
            }
        }

        public virtual void AddOrderBy(string table, string column, bool desc)
        {
            this.addTable(table.Replace("'", "''"));
            
            if (m_OrderByStatement == "")
            {
                m_OrderByStatement = "ORDER BY ";
            }
            if (m_OrderByStatement.Length > 9)
            {
                // Columns are separated by " , ", and DESC attaches to each column on its own.
                // Example: ("T","A",true) then ("T","B",false) gives "ORDER BY T.A DESC , T.B".
                m_OrderByStatement += " , " + this.sqlInjectionPrevention(table) + "." + this.sqlInjectionPrevention(column);
            }
            else
            {
                m_OrderByStatement += this.sqlInjectionPrevention(table) + "." + this.sqlInjectionPrevention(column);
            }
            if (desc)
            {
                m_OrderByStatement+=" DESC";
            }
        }

        public virtual void AddJoin(string newTable, string existingTable, string newColumn, string existingColumn)
        {
            // The first join call opens the text with " FROM " and the existing table; later calls
            // chain further joins after it. Example: AddJoin("B","A","aId","id") on an empty join
            // gives " FROM A JOIN B ON A.id = B.aId ".
            if (m_JoinStatement == string.Empty)
            {
                m_JoinStatement = " FROM " + this.sqlInjectionPrevention(existingTable);
            }
            m_JoinStatement += " ";
            m_JoinStatement += "JOIN " + this.sqlInjectionPrevention(newTable) + " ON " + this.sqlInjectionPrevention(existingTable) + "." + this.sqlInjectionPrevention(existingColumn) + " = " + this.sqlInjectionPrevention(newTable) + "." + this.sqlInjectionPrevention(newColumn) + " ";
        }

        public virtual void AddRightJoin(string newTable, string existingTable, string newColumn, string existingColumn)
        {
            if (m_JoinStatement == string.Empty)
            {
                m_JoinStatement = " FROM " + this.sqlInjectionPrevention(existingTable);
            }
            m_JoinStatement += " ";
            m_JoinStatement += "RIGHT JOIN " + this.sqlInjectionPrevention(newTable) + " ON " + this.sqlInjectionPrevention(existingTable) + "." + this.sqlInjectionPrevention(existingColumn) + " = " + this.sqlInjectionPrevention(newTable) + "." + this.sqlInjectionPrevention(newColumn) + " ";
        }

        public virtual void AddLeftJoin(string newTable, string existingTable, string newColumn, string existingColumn)
        {
            if (m_JoinStatement == string.Empty)
            {
                m_JoinStatement = " FROM " + this.sqlInjectionPrevention(existingTable);
            }
            m_JoinStatement += " ";
            m_JoinStatement += "LEFT JOIN " + this.sqlInjectionPrevention(newTable) + " ON " + this.sqlInjectionPrevention(existingTable) + "." + this.sqlInjectionPrevention(existingColumn) + " = " + this.sqlInjectionPrevention(newTable) + "." + this.sqlInjectionPrevention(newColumn) + " ";
        }

        public virtual void AddJoinCondition(string firstTable, string firstColumn, string secondTable, string secondColumn)
        {
            // " AND ..." is appended to the end of the join text, so it extends the ON condition
            // of the most recent join. Call it right after the join it belongs to.
            m_JoinStatement += " AND " + this.sqlInjectionPrevention(firstTable) + "." + this.sqlInjectionPrevention(firstColumn) + " = " + this.sqlInjectionPrevention(secondTable) + "." + this.sqlInjectionPrevention(secondColumn) + " ";
        }

        public virtual void AddJoinCondition(string tableName, string columnName, object value)
        {
            // The right-hand side is rendered as a literal by getValueString, e.g. a string value
            // is quoted and an int is written as digits.
            m_JoinStatement += " AND " + this.sqlInjectionPrevention(tableName) + "." + this.sqlInjectionPrevention(columnName) + " = " + getValueString(value) + " ";
        }

        public override string ToString()
        {
            string sql = "";
            // Only non-empty fields contribute, so the statement kind depends on which Add methods
            // ran. For example, DELETE plus the FROM text gives "DELETE FROM T ".
            sql += m_DeleteStatement + m_UpdateStatement + m_SetStatement + m_InsertStatement + m_ValuesStatement + m_SelectStatement;
            // Join text and FROM text are exclusive here: any join discards the tables collected
            // by addTable.
            if (m_JoinStatement == String.Empty)
            {
                sql += m_FromStatement;
            }
            else
            {
                sql += m_JoinStatement;
            }
            sql += m_WhereStatement + m_GroupByStatement + m_HavingStatement + m_OrderByStatement;
            return sql;
        }

        public virtual bool UsesTable(string table)
        {
            // This is a plain substring test against the FROM text after quote doubling, so a name
            // matches wherever it appears inside that text.
            if (m_FromStatement.Contains(sqlInjectionPrevention(table)))
            {
                return (true);
            }
            return (false);
        }

        public virtual bool JoinsTable(string table)
        {
            // Uses the same substring test as UsesTable, but against the join text.
            if (m_JoinStatement.Contains(this.sqlInjectionPrevention(table)))
            {
                return (true);
            }
            return (false);
        }

        protected void addTable(string table)
        {
            // Tables are never added while an UPDATE or INSERT is being built, because those
            // statements name their table themselves.
            if (m_UpdateStatement == String.Empty && m_InsertStatement == string.Empty)
            {
                //Only Add Tables If This Is Not An Update Statement

                if (m_FromStatement == string.Empty)
                {
                    m_FromStatement = "FROM ";
                }

                //We Need To Prevent Tables from being added more then once to the list

                if (!m_FromStatement.Contains(" " + table + " "))
                {
                    // "FROM " is 5 characters, so a longer string already lists a table and the
                    // new one needs a comma.
                    if (m_FromStatement.Length > 5)//add ,
                    {
                        m_FromStatement += ", " +  table + " ";
                    }
                    else
                    {
                        m_FromStatement += table + " ";
                    }
                }
            }
        } // End of AddTable()

        public void AddTable(string table)
        {
            addTable(sqlInjectionPrevention(table));
        }

        public virtual void AddColumn(string table, string column)
        {
            if (m_SelectStatement == string.Empty)
            {
                m_SelectStatement = "SELECT ";
            }

            // A star selection is replaced, so named columns are never appended after "*".
            if (m_SelectStatement == "SELECT * ")
            {
                m_SelectStatement = "SELECT ";
            }

            // Example: on an empty builder, AddColumn("Orders","Id") gives "SELECT Orders.Id " and
            // "FROM Orders ". Then AddColumn("Customers","Name") adds ", Customers.Name ", and
            // FROM becomes "FROM Orders , Customers ".
            if (m_SelectStatement.Length > 8 && m_SelectStatement != "SELECT DISTINCT ")//add ,
            {
                m_SelectStatement += ", " +  sqlInjectionPrevention(table) + "." +  sqlInjectionPrevention(column) + " ";
            }
            else
            {
                m_SelectStatement += sqlInjectionPrevention(table) + "." +  sqlInjectionPrevention(column) + " ";
            }

            addTable(sqlInjectionPrevention(table));
        } // End of AddColumn()

        public virtual void SelectAllColumns(string table)
        {
            // This discards any column list built so far. A later AddColumn resets the list back
            // to "SELECT ".
            if (!m_SelectStatement.Contains("*"))
            {
                m_SelectStatement = "SELECT * ";
            }

            addTable(sqlInjectionPrevention(table));
        } // End of SelectAllColumns()

        public virtual void AddDistinct()
        {
            if (m_SelectStatement == string.Empty)
            {
                m_SelectStatement = "SELECT ";
            }

            if (!m_SelectStatement.Contains("*"))
            {
                // Index 7 is just after "SELECT ", so "SELECT T.A " becomes "SELECT DISTINCT T.A
                // ". Nothing is inserted once a star is present.
                m_SelectStatement = m_SelectStatement.Insert(7, "DISTINCT ");
            }
        } // End of AddDistinct()

        /// <summary>
        /// Only per-statement clause text is reset. The static symbol and aggregate tables keep
        /// their contents.
        /// </summary>
        public virtual void Clear()
        {
            m_SelectStatement = String.Empty;
            m_FromStatement = String.Empty;
            m_GroupByStatement = string.Empty;
            m_JoinStatement = string.Empty;
            m_WhereStatement = string.Empty;
            m_OrderByStatement = string.Empty;
            m_HavingStatement = string.Empty;
            m_InsertStatement = string.Empty;
            m_ValuesStatement = string.Empty;
            m_DeleteStatement = string.Empty;
            m_UpdateStatement = string.Empty;
            m_SetStatement = string.Empty;
        } // End of clear()

        public virtual void AddDelete(string table)
        {
            if (m_DeleteStatement == String.Empty)
            {
                // The table goes into FROM through addTable, so ToString yields "DELETE FROM T "
                // followed by any WHERE clause.
                m_DeleteStatement = "DELETE ";
            }
            addTable(sqlInjectionPrevention(table));
        } // End of AddDelete()

        public virtual void AddUpdate(string table, string[] columnNames, object[] values)
        {
            // FROM is emptied so tables collected earlier do not appear in the UPDATE.
            m_FromStatement = string.Empty;

            m_UpdateStatement = "UPDATE " + sqlInjectionPrevention(table) + " ";

            if (m_SetStatement == string.Empty)
            {
                m_SetStatement = "SET ";
            }

            // values is read at the same index as each column name, so it must be at least as long
            // as columnNames.
            for (int overallCounter = 0; overallCounter < columnNames.GetLength(0); overallCounter++)
            {
                if (m_SelectStatement.Length < 5)
                {
                    m_SelectStatement += sqlInjectionPrevention(columnNames[overallCounter]) + GetOperator("equals") + getValueString(values[overallCounter]) + " ";
                }
                else
                {
                    m_SelectStatement += ", " + sqlInjectionPrevention(columnNames[overallCounter]) + GetOperator("equals") + getValueString(values[overallCounter]) + " ";
                }
                
            }// End of for m_SelectStatement
        } // End of AddUpdate()

        public virtual void AddParameterizedUpdate(string table, string[] columnNames)
        {
            throw new NotSupportedException();
        }

        public virtual void AddUpdateField(string table, string column, object value)
        {
            m_FromStatement = string.Empty;

            m_UpdateStatement = "UPDATE " + sqlInjectionPrevention(table) + " ";

            if (m_SetStatement == string.Empty)
            {
                m_SetStatement = "SET ";
            }

            if (m_SelectStatement.Length < 5)
            {
                m_SelectStatement += sqlInjectionPrevention(column) +  GetOperator("equals") +  getValueString(value) + " ";
            }
            else
            {
                m_SelectStatement += ", " + sqlInjectionPrevention(column) +  GetOperator("equals") + getValueString(value) + " ";
            }
        } // End of AddUpdateField()

        public virtual void AddInsert(string table, string[] columnNames, object[] values)
        {
            // initInsert sets up "INSERT INTO T () " and "VALUES () ". The loops then splice each
            // item in at Length - 2, which is just before the closing ") ".
            initInsert(sqlInjectionPrevention(table));
            for (int overallCounter = 0; overallCounter < columnNames.GetLength(0); overallCounter++)
            {
                // Only the first column is inserted without a comma, and only while the list is
                // still empty "()".
                if (overallCounter == 0 && m_InsertStatement.Contains("()")) 
                {
                    m_InsertStatement = m_InsertStatement.Insert(m_InsertStatement.Length - 2, sqlInjectionPrevention(columnNames[overallCounter])); 
                }
                else
                {
                    m_InsertStatement = m_InsertStatement.Insert(m_InsertStatement.Length - 2, ", " + sqlInjectionPrevention(columnNames[overallCounter]));
                }
            }
            // This loop runs over values' own length, so the number of values written can differ
            // from the number of columns.
            for (int overallCounter = 0; overallCounter < values.GetLength(0); overallCounter++)
            {
                if (overallCounter == 0 && m_ValuesStatement.Contains("()"))
                {
                    m_ValuesStatement = m_ValuesStatement.Insert(m_ValuesStatement.Length - 2, getValueString(values[overallCounter]));
                }
                else
                {
                    m_ValuesStatement = m_ValuesStatement.Insert(m_ValuesStatement.Length - 2, ", " + getValueString(values[overallCounter]));
                }
            }
        } // End of AddInsert()

        public virtual void AddParameterizedInsert(string table, string[] columnNames)
        {
            throw new NotSupportedException();
        }

        public virtual void AddInsertField(string table, string column, object value)
        {
            initInsert(sqlInjectionPrevention(table));
            // Adds one column and value pair per call. A comma is used once the list is no longer
            // "()", so repeated calls build "(A, B)" and "(1, 2)".
            if (!m_InsertStatement.Contains("()"))
            {
                m_InsertStatement = m_InsertStatement.Insert(m_InsertStatement.Length - 2, ", " + sqlInjectionPrevention(column));
            }
            else
            {
                m_InsertStatement = m_InsertStatement.Insert(m_InsertStatement.Length - 2, sqlInjectionPrevention(column));
            }
            if (!m_ValuesStatement.Contains("()"))
            {
                m_ValuesStatement = m_ValuesStatement.Insert(m_ValuesStatement.Length - 2, ", " + getValueString(value));
            }
            else
            {
                m_ValuesStatement = m_ValuesStatement.Insert(m_ValuesStatement.Length - 2, getValueString(value));
            }
        } // End of AddInsertField()

        protected string sqlInjectionPrevention(string suspectString)
        {
            // Doubles every single quote and leaves everything else unchanged, e.g. O'Brien
            // becomes O''Brien.
            return suspectString.Replace("'", "''");
        } // End of sqlInjectionPrevention()

        protected string getValueString(object value)
        {
            // null and DBNull both become NULL. Strings are quoted with doubled inner quotes, and
            // bools are written as True or False.
            if (value == null)
            {
                return "NULL";
            }
            Type type = value.GetType();
            
            if (type == typeof(int))
            {
                return ((int)value).ToString();
            }
            else if (type == typeof(string))
            {
                return "'" + sqlInjectionPrevention((string)value) + "'";
            }
            else if (type == typeof(bool))
            {
                if ((bool)value)
                {
                    return "True";
                }
                else
                {
                    return "False";
                }
            }
            else if (type == typeof(System.DBNull))
            {
                return "NULL";
            }
            else if (type == typeof(DateTime))
            {
                // DateTime values use a fixed invariant-culture format with millisecond precision,
                // wrapped in single quotes.
                return "'" + ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture) + "'";
            }
            else
            {
                // Any other type (long, double, decimal and so on) uses invariant culture, so 2.5
                // renders as 2.5 regardless of locale, and it is not wrapped in quotes.
                return sqlInjectionPrevention(Convert.ToString(value, CultureInfo.InvariantCulture));
            }
        } // End of getValueString()

        protected void initInsert(string table)
        {
            m_FromStatement = string.Empty;
            // Each part is created only once. Example: initInsert("T") twice leaves "INSERT INTO T
            // () ", not a repeated table.
            if (m_InsertStatement == string.Empty)
            {
                m_InsertStatement = "INSERT INTO ";
            }
            if (m_ValuesStatement == string.Empty)
            {
                m_ValuesStatement = "VALUES () ";
            }
            // The table is appended only if its name does not already occur in the insert text.
            if (!m_InsertStatement.Contains(table))
            {
                m_InsertStatement += table + " () ";
            }
        } // End of initInsert()

        protected void splitQuery(string qry)
        {
            throw new Exception("This function not implimented");
        }

        protected string getValue(object obj)
        {
            // Only string objects are wrapped in single quotes here. Every other type is written
            // through its ToString.
            if (obj.GetType() == typeof(string))
            {
                return "'" + obj.ToString() + "'";
            }
            else
            {
                return obj.ToString();
            }
        }

        protected string getValue(object obj, char c)
        {
            // c goes just inside the quotes on both sides. For example, c = '%' and obj "abc" give
            // '%abc%'.
            return ("'" + c + obj.ToString() + c + "'");
        }
    } // End of Class cQueryBuilder
} // End of NameSpace DBManager
