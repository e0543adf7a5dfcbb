using System;

namespace DBManager
{
    public class cQueryExpressionSymbol
    {
        public string Value;
        public ExpressionType Type;

        public override string ToString()
        {
            return Value;
        }

    } // End Class cQueryExpressionSymbol
} // End Namespace DBManager
