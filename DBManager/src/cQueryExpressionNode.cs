/*
 * One node of a binary expression tree, holding a symbol (text plus ExpressionType) and optional
 * left and right children. ToString renders the subtree recursively into parenthesised SQL text,
 * choosing the layout by the symbol type. AddTablesToQuery walks the same tree and reports every
 * Table-typed node to a query builder so that its FROM clause names them. cQueryExpression builds
 * these nodes and links them through the Symbol and branch properties.
 */
using System;

namespace DBManager
{
    public class cQueryExpressionNode
    {
        private cQueryExpressionSymbol m_Symbol;    
        private cQueryExpressionNode m_LeftBranch;
        private cQueryExpressionNode m_RightBranch;

        public cQueryExpressionNode()
        {
            m_LeftBranch = null;
            m_RightBranch = null;
            // Every node starts with its own empty symbol, so builders can set Symbol.Type and
            // Symbol.Value directly without creating one.
            m_Symbol = new cQueryExpressionSymbol();
        }

        /// <summary>
        /// A node with no children is a leaf; all others are internal. Example:
        /// BuildTableNode("T","C") gives a "." operator over leaves T and C, which renders through
        /// the standard case as "(T.C)".
        /// </summary>
        public override string ToString()
        {
            string result;
            if ((m_RightBranch == null) && (m_LeftBranch == null))
            {
                //we are a leaf node - return the symbol on its own;
                if (m_Symbol.Type == ExpressionType.String)
                {
                    // String leaves are quoted, with inner quotes doubled, e.g. It's becomes
                    // 'It''s'.
                    result = "'" + m_Symbol.Value.Replace("'","''") + "'";
                }
                else if (m_Symbol.Type == ExpressionType.Subquery)
                {
                    result = "(" + m_Symbol.Value + ")";
                }
                else
                {
                    result = m_Symbol.Value;
                }
            }
            else
            {
                //we are an internal node - return ourselves and our kids in parenthesis; 
                if (m_Symbol.Type == ExpressionType.Aggregate)
                {
                    // Aggregates use whichever branch is set, preferring the left. Function SUM
                    // over the table node above renders as "(SUM((T.C)))".
                    if (m_LeftBranch == null)
                    {
                        result = "(" + m_Symbol.Value + "(" + m_RightBranch.ToString() + "))";
                    }
                    else
                    {
                        result = "(" + m_Symbol.Value + "(" + m_LeftBranch.ToString() + "))";
                    }
                }
                else if (m_Symbol.Type == ExpressionType.WildCard)
                {
                    // Here the symbol value is a format string whose {0} receives the rendered
                    // right branch. The result follows the left branch inside one pair of
                    // parentheses.
                    result = "(" + m_LeftBranch.ToString() + string.Format(m_Symbol.Value, m_RightBranch.ToString()) + ")";
                }
                else if (m_Symbol.Type == ExpressionType.DoubleWildCard)
                {
                    // the symbol value is a format template taking the left and right branches as arguments
                    string[] inputs = new string[2];
                    inputs[0] = m_LeftBranch.ToString();
                    inputs[1] = m_RightBranch.ToString();
                    // The template's {0} and {1} receive the left and right renderings, so both
                    // branches must be set.
                    result = "(" + string.Format(m_Symbol.Value, inputs) + ")";
                }  
                else
                {
                    // standard case; 
                    result = "(" + m_LeftBranch.ToString() + m_Symbol.Value + m_RightBranch.ToString() + ")";
                }
            }

            return result;
        }

        /// <summary>
        /// this method will take the expression and ask the builder to add the tables to the query
        /// </summary>
        /// <param name="targetBuilder">the builder that receives the tables</param>
        public void AddTablesToQuery(iQueryBuilder targetBuilder)
        {
            // The tree is walked in preorder. Each Table node goes to AddTable, whose duplicate
            // check means a table used several times appears once in FROM.
            if (m_Symbol.Type == ExpressionType.Table)
            {
                targetBuilder.AddTable(m_Symbol.Value);
            }
            if (m_LeftBranch != null)
            {
                m_LeftBranch.AddTablesToQuery(targetBuilder);
            }
            if (m_RightBranch != null)
            {
                m_RightBranch.AddTablesToQuery(targetBuilder);
            }
        }

        public cQueryExpressionSymbol Symbol
        {
            get
            {
                return m_Symbol;
            }
            set
            {
                m_Symbol = value;
            }
        }

        public cQueryExpressionNode LeftBranch
        {
            get
            {
                return m_LeftBranch;
            }
            set
            {
                m_LeftBranch = value;
            }
        }

        public cQueryExpressionNode RightBranch
        {
            get
            {
                return m_RightBranch;
            }
            set
            {
                m_RightBranch = value;
            }
        }




    } // End Class cQueryExpressionNode
} // End Namespace DBManager
