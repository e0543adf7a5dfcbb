using System;
using System.Globalization;

namespace oblavia
{
    /// <summary>
    /// Generic class to escape keywords for a database dialect
    /// </summary>
    internal class SqlSupport
    {
        #region Methods

        public virtual string EscapeKeyword(string keyword)
        {
            // An embedded quote is doubled so that it cannot end the identifier early. For
            // example, a"b becomes "a""b". A null keyword gives a pair of empty quotes.
            return string.Format(CultureInfo.InvariantCulture, "\"{0}\"", keyword == null ? null : keyword.Replace("\"", "\"\""));
        }

        #endregion
    }


    /// <summary>
    /// Class to escape keywords for Microsoft SQL Server
    /// </summary>
    internal class MsSupport : SqlSupport
    {
        #region Methods

        /// <summary>
        /// Wraps the specified keyword in MsSQL escape characters
        /// </summary>
        /// <param name="keyword">The keyword to escape</param>
        /// <returns>The keyword, escaped</returns>
        public override string EscapeKeyword(string keyword)
        {
            // Only ']' needs doubling inside brackets. For example, a]b becomes [a]]b].
            return string.Format(CultureInfo.InvariantCulture, "[{0}]", keyword == null ? null : keyword.Replace("]", "]]"));
        }

        #endregion
    }


    /// <summary>
    /// Class to escape keywords for MySql.
    /// </summary>
    internal class MySqlSupport : SqlSupport
    {
        #region Methods

        /// <summary>
        /// Turns a keyword, such as a table or column name, into a MySql-friendly representation
        /// </summary>
        /// <param name="keyword">The keyword to escape</param>
        /// <returns>The keyword, escaped</returns>
        public override string EscapeKeyword(string keyword)
        {
            // An embedded backtick is doubled. For example, a`b becomes `a``b`.
            return string.Format(CultureInfo.InvariantCulture, "`{0}`", keyword == null ? null : keyword.Replace("`", "``"));
        }

        #endregion
    }
}
