namespace DBManager
{
    public class cSQLQueryBuilder : cQueryBuilder
    {
    } // End of class cSQLQueryBuilder
} // End of namespace DBManager
