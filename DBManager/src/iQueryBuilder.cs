/*
 * Defines the kinds of term a query expression can hold, the three kinds of statement that change
 * data, and the contract for building a query step by step. That contract covers tables and joins,
 * selected columns and expressions, filter, grouping and ordering clauses, and insert, update or
 * delete statements. The interface fixes only signatures, so callers depend on whichever
 * implementation they hold.
 */
using System;
using System.Collections;

namespace DBManager
{
    public enum ExpressionType{Operator,String,Integer,Table,Column,Aggregate,Subquery,WildCard,DoubleWildCard,
        // other names the callers use: quoted like String, or written raw like Integer
        STRING = String, TEXT = String, CONSTANT_STRING = String,
        /// <summary>
        /// Each alias shares its target's numeric value, so Number == Integer holds, a switch
        /// cannot list both as cases, and ToString on such a value may return either name.
        /// </summary>
        Number = Integer, CONSTANT_NUMERIC = Integer, INT64 = Integer};
    /// <summary>
    /// The statement a data manager builds from a record.
    /// </summary>
    public enum QueryType{Insert,Update,Delete};
    public interface iQueryBuilder
    {
        void AddJoin(string newTable, string existingTable, string newColumn, string existingColumn);
        void AddRightJoin(string newTable,string existingTable,string newColumn,string existingColumn);
        void AddLeftJoin(string newTable,string existingTable,string newColumn,string existingColumn) ;
        void AddJoinCondition(string tableName, string columnName, object value) ;
        /// <summary>
        /// This overload compares two columns, where the one above compares a column with a value.
        /// </summary>
        void AddJoinCondition(string firstTable, string firstColumn, string secondTable, string secondColumn) ;
        bool UsesTable(string table);
        bool JoinsTable(string table);
        void AddColumn(string table,string column);
        void BuildAggregateTable(string fileName);
        void BuildSymbolTable(string fileName);
        void AddGroupBy(string table,string column);
        void AddOrderBy(string table,string column,bool desc);
        void AddHaving(string symbolName,cQueryExpression expression);
        void AddWhere(string symbolName,cQueryExpression expression);
        void AddAggregate(string Agg, cQueryExpression expression);
        void AddExpressionToSelect(cQueryExpression expression,string alias) ;
        void AddDelete(string table);
        void AddUpdate(string table,string[] columnNames,object[] values);
        /// <summary>
        /// Unlike AddUpdate, this and AddParameterizedInsert take column names only, with no
        /// values.
        /// </summary>
        void AddParameterizedUpdate(string table,string[] columnNames);
        void AddUpdateField(string table,string column,object value);
        void AddInsert(string table,string[] columnNames,object[] values);
        void AddParameterizedInsert(string table,string[] columnNames);
        void AddInsertField(string table,string column,object value);
        Hashtable SymbolTable{get;}
        Hashtable AggregateTable{get;}
        void AddTable(string table);
        void AddDistinct();
        void SelectAllColumns(string table);
        void Clear();
    }
}
