using System;

namespace DBManager
{
    public class cQueryExpression
    {
        private cQueryExpressionNode m_Root;

        public cQueryExpression()
        {
            m_Root = null;
        }

        public override string ToString()
        {
            return m_Root.ToString();
        }

        public void AddTablesToQuery(iQueryBuilder targetBuilder)
        {
            m_Root.AddTablesToQuery(targetBuilder);
        }

        public cQueryExpressionNode BuildAgregate(string aggregate, cQueryExpressionNode expression)
        {
            cQueryExpressionNode node = new cQueryExpressionNode();
            node.Symbol.Type = ExpressionType.Aggregate;
            node.Symbol.Value = cQueryBuilder.GetAggregateFunction(aggregate);
            node.LeftBranch = expression;
            return node;
        }

        /// <summary>
        /// this will build a node that has an operator as the value and the two argument of the operator.
        /// this process generates a binary tree representing a full expression
        /// </summary>
        public cQueryExpressionNode BuildOperatorNode(cQueryExpressionSymbol operatorSymbol, cQueryExpressionNode leftNode, cQueryExpressionNode rightNode)
        {
            cQueryExpressionNode node = new cQueryExpressionNode();
            node.Symbol = operatorSymbol;
            node.LeftBranch = leftNode;
            node.RightBranch = rightNode;
            return node;
        }

        /// <summary>
        /// builds a "." operator node with a table child and a column child representing a fully qualified tableName.columnName
        /// </summary>
        /// <param name="tableName">tableName</param>
        /// <param name="columnName">column</param>
        /// <returns>a node</returns>
        public cQueryExpressionNode BuildTableNode(string tableName, string columnName)
        {
            cQueryExpressionNode tableNode = new cQueryExpressionNode();
            cQueryExpressionNode columnNode = new cQueryExpressionNode();
            cQueryExpressionNode parentNode = new cQueryExpressionNode();
            parentNode.Symbol.Type = ExpressionType.Operator;
            parentNode.Symbol.Value = ".";
            columnNode.Symbol.Type = ExpressionType.Column;
            columnNode.Symbol.Value = columnName;
            tableNode.Symbol.Type = ExpressionType.Table;
            tableNode.Symbol.Value = tableName;
            parentNode.LeftBranch = tableNode;
            parentNode.RightBranch = columnNode;
            
            return parentNode;
        }

        /// <summary>
        /// adds a node to this expression 
        /// </summary>
        /// <param name="symbol">the operator joining the current expression and the new node</param>
        /// <param name="newNode">the node to add</param>
        public void AddNode(cQueryExpressionSymbol symbol, cQueryExpressionNode newNode)
        {
            if (m_Root == null)
            {
                m_Root = newNode;
                return;
            }
            cQueryExpressionNode node = new cQueryExpressionNode();
            node.Symbol = symbol;
            node.LeftBranch = m_Root;
            node.RightBranch = newNode;
            m_Root = node;  
        }

        public cQueryExpressionNode Root
        {
            get
            {
                return m_Root;
            }
            set
            {
                m_Root = value;
            }
        }
    } // End Class cQueryExpression
} // End Namespace DBManager
