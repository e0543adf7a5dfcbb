using System;
using System.Collections.Generic;
using System.Data.SqlServerCe;

namespace oblavia.Ghs.Core {
    /// <summary>
    /// List of database types.
    /// </summary>
    public enum GhsDatabaseType {
        /// <summary>
        /// SqlCe Database (Mobile MSSQL)
        /// </summary>
        SqlCe,
        /// <summary>
        /// SQLite Datbase
        /// </summary>
        Sqlite,
        /// <summary>
        /// Microsoft Access 97 (MDB) or Access 2007 (ACCDB)
        /// </summary>
        Odbc,
        /// <summary>
        /// PostgreSQL server, reached through ODBC (Debian's odbc-postgresql driver); the
        /// database path is the ODBC connection string
        /// </summary>
        PostgreSql
    }

    /// <summary>
    /// Creates instances of GHS databases.
    /// </summary>
    public static class GhsDatabase {

        /// <summary>
        /// Gets an IGhsDatabase of the specified type.
        /// </summary>
        /// <param name="type">The database type.</param>
        /// <returns>An IGhsDatabase of the specified type.</returns>
        public static IGhsDatabase GetDatabase(GhsDatabaseType type) {
            // Stays null when the requested type cannot be used here: SqlCe under Mono, ODBC when
            // Odbc.Odbc.IsAvailable is false, or an unlisted enum value. Callers must check for
            // null.
            IGhsDatabase newDb = null;
            switch (type) {
                case GhsDatabaseType.SqlCe:
                    if (!MonoSupport.IsRunningOnMono)
                        newDb = GetSqlCeDatabase();
                    break;
                case GhsDatabaseType.Sqlite:
                    newDb = new SqliteGhsDatabase();
                    break;
                case GhsDatabaseType.Odbc:
                case GhsDatabaseType.PostgreSql:
                    if (Odbc.Odbc.IsAvailable)
                        newDb = new OdbcGhsDatabase();
                    break;
            }
            return newDb;
        }

        /// <summary>
        /// Gets an IGhsDatabase connected to the specified file.
        /// </summary>
        /// <param name="file">The file to open.</param>
        /// <returns>an IGhsDatabase connected to the specified file.</returns>
        public static IGhsDatabase GetDatabase(string file) {
            string connStr = string.Format(System.Globalization.CultureInfo.InvariantCulture, @"Data Source={0}", file);
            // Probes in a fixed order: ODBC, then SQLite, then SqlCe. The first that opens wins,
            // and null means none could open the file.
            IGhsDatabase newDb = null;

            // try ODBC
            if (Odbc.Odbc.IsAvailable) {
                newDb = TryOpenOdbc(file);
            }

            // Try SQLite
            if (newDb == null) {
                newDb = TryOpenSQLite(connStr);
            }

            // Try SQLce
            if (newDb == null && !MonoSupport.IsRunningOnMono) {
                newDb = TryOpenSqlCe(connStr);
            }
            return newDb;
        }

        private static IGhsDatabase TryOpenSQLite(string connStr) {

            IGhsDatabase newDb = null;

            // FailIfMissing stops SQLite from creating a new empty file at this path, so a missing
            // file fails the probe instead of passing it.
            connStr += ";FailIfMissing=True;";
            // The probe connection is disposed on return. It only decides which database type is
            // created.
            using (System.Data.SQLite.SQLiteConnection conn = new System.Data.SQLite.SQLiteConnection(connStr)) {
                try {
                    conn.Open();
                    newDb = new SqliteGhsDatabase();
                } catch (System.Data.SQLite.SQLiteException) {
                    // file was not valid for this db type
                }
            }

            return newDb;
        }

        private static IGhsDatabase TryOpenSqlCe(string connStr) {

            IGhsDatabase newDb = null;

            using (System.Data.SqlServerCe.SqlCeConnection conn = new System.Data.SqlServerCe.SqlCeConnection(connStr)) {
                try {
                    conn.Open();
                    newDb = new SqlCeGhsDatabase();
                } catch (System.Data.SqlServerCe.SqlCeException) { // file was not valid for this db type
                }
            }

            return newDb;
        }

        private static IGhsDatabase TryOpenOdbc(string connStr) {

            IGhsDatabase newDb = null;

            try {
                using (System.Data.Odbc.OdbcConnection conn = new System.Data.Odbc.OdbcConnection(connStr)) {
                    try {
                        conn.Open();
                        newDb = new OdbcGhsDatabase();
                    } catch (System.Data.Odbc.OdbcException) { // file was not valid for this db type
                    }
                }
            } catch (System.ArgumentException) { } // database type wasn't valid (unlikely since this is internal code)

            return newDb;
        }

        /// <summary>
        /// Kept as a separate, non-inlined method so the SqlServerCe types are resolved only when
        /// this method runs, not when GetDatabase is compiled. This lets GetDatabase run under
        /// Mono, where that assembly may be absent.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static IGhsDatabase GetSqlCeDatabase() {
            return new SqlCeGhsDatabase();
        }

    }

}
