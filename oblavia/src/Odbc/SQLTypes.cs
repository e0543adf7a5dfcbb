using System;

namespace oblavia.Odbc 
{
    /// <summary>
    /// Enumeration acceptable by SQLAllocHandle.
    /// </summary>
    public enum SqlHandleType : short 
    {
        /// <summary>
        /// Environment handle.
        /// </summary>
        Env =   1, 
        /// <summary>
        /// Per connection data are kept by Dbc.
        /// </summary>
        Dbc =	2,
        /// <summary>
        /// Statement handle.
        /// </summary>
        Stmt =	3,
        /// <summary>
        /// Descriptor handle for things like param, row.
        /// </summary>
        Desc =	4
    }

    /// <summary>
    /// What flavor of fetching orientation we do in SQLDataSources.
    /// </summary>
    public enum SqlFetchType : ushort 
    {
        /// <summary>
        /// The next record. Default.
        /// </summary>
        Next =			1,
        /// <summary>
        /// The first record in the result set.
        /// </summary>
        First =			2,
        /// <summary>
        /// The first user data source.
        /// </summary>
        FirstUser = 31,
        /// <summary>
        /// The first system data source.
        /// </summary>
        FirstSystem = 32
    }
    
    /// <summary>
    /// Type of SQLDriverConnect with completion prompting.
    /// </summary>
    public enum SqlDriverCompletionType : ushort 
    {
        /// <summary>
        /// No completion prompting.
        /// </summary>
        NoPrompt =              0, 
        /// <summary>
        /// The driver displays a dialog box only if the connection string
        /// lacks some required info.
        /// </summary>
        Complete =              1, 
        /// <summary>
        /// The driver displays one or more dialog boxes that prompt
        /// the user for connection information.
        /// </summary>
        Prompt =                2,
        /// <summary>
        /// Like Complete, but the user may only supply the required
        /// connection information.
        /// </summary>
        CompleteRequired =      3 
    } 

    /// <summary>
    /// Type for SQLGetInfo information identifier.
    /// </summary>
    public enum SqlInfoType : ushort  
    {
        /// <summary>
        /// Maximum driver connections the driver allows to the data source.
        /// </summary>
        MaximumDriverConnections =		0,
        /// <summary>
        /// The maximum number of active statements a driver supports.
        /// </summary>
        MaximumConcurrentActivities =	1,
        /// <summary>
        /// The name of the datasource. Not the same as DSN.
        /// </summary>
        DataSourceName =			2,
        /// <summary>
        /// The fetch direction a driver supports.
        /// </summary>
        FetchDirection =			8,
        /// <summary>
        /// Data server name.
        /// </summary>
        ServerName =			13,
        /// <summary>
        /// Escape character used in search pattern matching.
        /// </summary>
        SearchPatternEscape =		14,
        /// <summary>
        /// Datasource DBMS name. DBMS products are underlying technology
        /// to a driver. For example, the value of this info type for an
        /// ODBC driver for an Oracle DBMS is "Oracle". For an ODBC driver
        /// that uses the Microsoft Access database engine, the value of
        /// this info type is "Access". For an ODBC driver for an ISAM
        /// data source such as dBASE, the value of this info type is "dBASE".
        /// </summary>
        DbmsName =			17,
        /// <summary>
        /// DBMS version. Dotted integer usually.
        /// </summary>
        DbmsVersion =			18,
        /// <summary>
        /// Accessible tables. 'Y' or 'N'.
        /// Can be application display tables to the user?
        /// </summary>
        AccessibleTables =		19,
        /// <summary>
        /// Accessible procedures. 'Y' or 'N'.
        /// Can the user execute procedures?
        /// </summary>
        AccessibleProcedures =		20,
        /// <summary>
        /// Effect of SQLTransact on open cursors. SQL_CB_XXX.
        /// </summary>
        CursorCommitBehavior =		23,
        /// <summary>
        /// If 'Y' datasource cannot be updated. 'Y' or 'N'.
        /// </summary>
        DataSourceReadOnly =		25,
        /// <summary>
        /// The default isolation level the data source uses for new transactions, reported as one
        /// SQL_TXN_XXX bit rather than a mask like TransactionIsolationOption.
        /// </summary>
        DefaultTransactionIsolation =	26,
        /// <summary>
        /// Case recognition for names when not quoted.
        /// SQL_IC_XXX now.
        /// </summary>
        IdentifierCase =		28,
        /// <summary>
        /// SQL identifier quote character. Generally " or ` or [ are used
        /// but have a look into documentation. This is driver dependent.
        /// </summary>
        IdentifierQuoteChar =		29,
        /// <summary>
        /// Only for backward compatibility. Use SQL_MAX_IDENTIFIER_LEN.
        /// </summary>
        MaximumColumnNameLength =	30,
        /// <summary>
        /// Maximum cursor name length. Zero if N/A.
        /// </summary>
        MaximumCursorNameLength =	31,
        /// <summary>
        /// Only for backward compatibility. Use SQL_MAX_IDENTIFIER_LEN.
        /// </summary>
        MaximumSchemaNameLength =	32,
        /// <summary>
        /// Only for backward compability. Use SQL_MAX_IDENTIFIER_LEN.
        /// </summary>
        MaximumCatalogNameLength =	34,
        /// <summary>
        /// Max length of name in base table. Only for backward compatibility.
        /// </summary>
        MaxTableNameLength =		35,
        /// <summary>
        /// If the driver supports scrollable cursors and how.
        /// SQL_SCCO_XXX now.
        /// </summary>
        ScrollConcurrency =		43,
        /// <summary>
        /// Transaction support SQL_TC_XXX.
        /// </summary>
        TransactionCapable =		46,
        /// <summary>
        /// Username used for DB connection.
        /// What the CURRENT_USER returns.
        /// </summary>
        UserName =			47,
        /// <summary>
        /// Supported bitmask transaction isolation levels SQL_TXN_XXX.
        /// </summary>
        TransactionIsolationOption =	72,
        /// <summary>
        /// 'Y' or 'N' whether the data source supports the
        /// Integrity Enhancement Facility.
        /// </summary>
        Integrity =			73,
        /// <summary>
        /// Info about SQLGetData extensions SQL_GD_XXX.
        /// </summary>
        GetDataExtensions =		81,
        /// <summary>
        /// The sort order of NULL and non-null data. SQL_NC_XXX.
        /// </summary>
        NullCollation =			85,
        /// <summary>
        /// Bit mask for SQL_ALTER_TABLE + SQL_AT_XXX.
        /// </summary>
        AlterTable =			86,
        /// <summary>
        /// 'Y' if columns in the ORDER BY clause must be in the select list.
        /// </summary>
        OrderByColumnsInSelect =	90,
        /// <summary>
        /// SQL_SC_XXX
        /// </summary>
        SpecialCharacters =		94,
        /// <summary>
        /// Max column numbers in each group by.
        /// </summary>
        MaximumColumnsInGroupBy = 97,
        /// <summary>
        /// Max column numbers in each index. Zero if no limit.
        /// </summary>
        MaximumColumnsInIndex =	98,
        /// <summary>
        /// Max columns number in each order by clause. Zero if no limit.
        /// </summary>
        MaximumColumnsInOrderBy = 99,
        /// <summary>
        /// Max number of columns in each select statement. Zero if no limit.
        /// </summary>
        MaximumColumnsInSelect =	100,
        /// <summary>
        /// Max number of columns in each base table. Zero if no limit.
        /// </summary>
        MaximumColumnsInTable	= 101,
        /// <summary>
        /// Maximum index size.
        /// </summary>
        MaximumIndexSize =		102,
        /// <summary>
        /// Max length of a single row in a table.
        /// </summary>
        MaximumRowSize =		104,
        /// <summary>
        /// Max length of each SQL statement including white space and punctation.
        /// </summary>
        MaximumStatementLength =	105,
        /// <summary>
        /// Max tables num. in each select statement. The minimum value is 2.
        /// </summary>
        MaximumTablesInSelect =	106,
        /// <summary>
        /// Max lentgh in characters of the user name. Driver dependent.
        /// </summary>
        MaximumUserNameLength =	107,
        /// <summary>
        /// Supported outer join operators.
        /// </summary>
        OuterJoinCapabilities =		115,
        
        /// <summary>
        /// Year of the X/Open CLI specification the driver complies with.
        /// </summary>
        XOpenCliYear =		10000, 
        /// <summary>
        /// Cursor sensitivity. How the driver handles changes made by other
        /// users. SQL_INSENSITIVE etc.
        /// </summary>
        CursorSensitivity =	10001,
        /// <summary>
        /// Whether parameters can be described. 'Y' or 'N'.
        /// </summary>
        DescribeParameter =	10002,
        /// <summary>
        /// Driver supports catalog names. 'Y' or 'N'.
        /// </summary>
        CatalogName =		10003,
        /// <summary>
        /// Collation sequence. SQL_CS_XXX.
        /// </summary>
        CollationSequence =	10004,
        /// <summary>
        /// Maximum length of identifier w/n SQL statement in bytes.
        /// </summary>
        MaximumIdentifierLength = 10005
    }

    /// <summary>
    /// Type for SQLConfigDataSource request.
    /// </summary>
    public enum SqlDsnRequest : ushort 
    {
        /// <summary>
        /// Requests to add DSN.
        /// </summary>
        Add = 1,
        /// <summary>
        /// Configures existing DSN.
        /// </summary>
        Config = 2,
        /// <summary>
        /// Removes DSN.
        /// </summary>
        Remove = 3,
        /// <summary>
        /// Instead of user DSN adds system DSN.
        /// </summary>
        AddSystem = 4,
        /// <summary>
        /// Instead of configure user DSN configures system DSN.
        /// </summary>
        ConfigSystem = 5,
        /// <summary>
        /// Instead of remove user DSN removes system one.
        /// </summary>
        RemoveSystem = 6,
        /// <summary>
        /// Deletes default DSN.
        /// </summary>
        RemoveDefault = 7
    }

    /// <summary>
    /// Generic return value like SQL_SUCCESS defined in sql.h.
    /// </summary>
    public enum SqlReturnType : short 
    {
        /// <summary>
        /// Invalid handle was passed.
        /// </summary>
        InvalidHandle =     -2,
        /// <summary>
        /// Error code.
        /// </summary>
        Error =             -1,
        /// <summary>
        /// Success code is always zero.
        /// </summary>
        Success =           0,
        /// <summary>
        /// Success with info.
        /// </summary>
        SuccessWithInfo =   1,
        /// <summary>
        /// Async function is still being executed.
        /// </summary>
        StillExecuting =    2,
        /// <summary>
        /// Need data.
        /// </summary>
        NeedData =          99,
        /// <summary>
        /// No data.
        /// </summary>
        NoData =            100,
        /// <summary>
        /// Parameter data is available.
        /// </summary>
        ParamDataAvailable = 101
    }
    
    /// <summary>
    /// Environment, connection and statement attribute type.
    /// </summary>
    public enum SqlAttributeType : int 
    {
        /// <summary>
        /// Null-terminated output strings.
        /// </summary>
        OutputNts =				10001,
        
        /// <summary>
        /// Mode of auto parameter population.
        /// </summary>
        AutoIpd =				10001,
        /// <summary>
        /// The App/Imp descriptor attributes follow just after the 10001 entries. Changing any
        /// number here breaks the native call, because the driver matches these values exactly.
        /// </summary>
        MetadataId =				10014,
        AppRowDesc =				10010,
        AppParamDesc =				10011,
        ImpRowDesc =				10012,
        ImpParamDesc =				10013,
        /// <summary>
        /// Statement attributes. 
        /// </summary>
        CursorScrollable =			-1,
        /// <summary>
        /// Statement attributes use negative identifiers, so this enum must stay backed by a signed
        /// type. Turning it unsigned would not compile with -1 and -2.
        /// </summary>
        CursorSensitivity =			-2,
        
        /// <summary>
        /// What version to use for env.
        /// </summary>
        OdbcVersion =				200,
        /// <summary>
        /// On or off.
        /// </summary>
        ConnectionPooling =			201,
        /// <summary>
        /// How to match pooled connections.
        /// </summary>
        CpMatch =				202,
        
        /// <summary>
        /// Connection access mode.
        /// </summary>
        AccessMode =            101,
        /// <summary>
        /// Connection attributes are listed by meaning, not by value. Before adding one, check that
        /// its number is not already taken, because the compiler accepts duplicate values silently.
        /// </summary>
        AutoCommit =		    102,
        ConnectionTimeout =		113,
        CurrentCatalog =	    109,
        DisconnectBehavior =	114,
        /// <summary>
        /// The distributed transaction attributes sit in the 1200 range, apart from the low 100s
        /// used by the other connection attributes.
        /// </summary>
        EnlistInDtc =		    1207,
        EnlistInXa =		    1208,
        LoginTimeout =		    103,
        OdbcCursors =		    110,
        PacketSize =		    112,
        QuietMode =		        111,
        Trace =			        104,
        TraceFile =		        105,
        TranslateLib =		    106,
        TranslateOption =	    107,
        TransactionIsolation =	108,
        /// <summary>
        /// Read-only on most drivers. A live connection returns its state here, so setting it is
        /// not expected to succeed.
        /// </summary>
        ConnectionDead =		1209,
        AnsiApp =	            115,
        ResetConnection =	    116,
        
        /// <summary>
        /// The asynchronous connection attributes continue the 1xx connection range from 117.
        /// </summary>
        AsyncDbcFunctionsEnable	            =117,
        DbcInfoToken =		                118,
        DbcEvent =		                    119,
        AsyncDbcNotificationCallback = 	    120,
        AsyncDbcNotificationContext =   	121,
        /// <summary>
        /// These two asynchronous notification attributes apply to statements. Their numbers 30 and
        /// 31 fall in the statement range below, although they are listed here.
        /// </summary>
        AsyncStmtNotificationCallback     = 30,
        AsyncStmtNotificationContext      = 31,
        
        /// <summary>
        /// Valid for both connection and statement handles. Which one is affected depends on the
        /// handle passed with it.
        /// </summary>
        AsyncEnable =		    4,
        
        /// <summary>
        /// Specify type of concurrency.
        /// </summary>
        Concurrency =		    7,
        
        /// <summary>
        /// How to scroll cursor while fetching.
        /// </summary>
        CursorType =		    6,
        
        /// <summary>
        /// Works together with AutoIpd (10001): AutoIpd reports whether the driver can populate
        /// descriptors, and this turns that behavior on for a statement.
        /// </summary>
        EnableAutoIpd =		    15,
        
        /// <summary>
        /// Pointer to bookmark value used when fetching.
        /// </summary>
        FetchBookmarkPtr =	    16,
        
        /// <summary>
        /// Number of rows in keyset driven cursor.
        /// </summary>
        KeysetSize =		8,
        
        /// <summary>
        /// Max buffer size for unspecified output params.
        /// </summary>
        MaxLength =		    3,
        
        /// <summary>
        /// Maximum number of rows to return.
        /// </summary>
        MaxRows =		    1,
        
        /// <summary>
        /// Driver scans SQL strings for escape sequences?
        /// </summary>
        NoScan =		    2,
        
        /// <summary>
        /// Row and param binding.
        /// </summary>
        ParamBindOffsetPtr =	17,
        /// <summary>
        /// With ParamBindOffsetPtr, these pointer attributes carry addresses of caller buffers. The
        /// buffers must outlive every execute that uses them.
        /// </summary>
        ParamBindType =		18,
        ParamOperationPtr =	19,
        ParamStatusPtr =	20,
        ParamsProcessedPtr =	21,
        /// <summary>
        /// Number of parameter sets sent per execute. A value of 1 means a single set, and values
        /// above 1 need the status and processed pointers sized to match.
        /// </summary>
        ParamsetSize =		22,
        
        /// <summary>
        /// Timeout for ExecDirect and such.
        /// </summary>
        QueryTimeout =		0,
        
        /// <summary>
        /// SQL_RD_ON / SQL_RD_OFF.
        /// </summary>
        RetrieveData =		11,
        
        /// <summary>
        /// The row binding attributes mirror the parameter ones. Their numbers interleave with
        /// older ones (RowBindType 5, RowNumber 14), so they are not contiguous.
        /// </summary>
        RowBindOffsetPtr =	23,
        RowBindType =		5,
        RowNumber =		    14,
        /// <summary>
        /// The status and count pointers must stay valid for as long as fetches write through them.
        /// RowArraySize sets how many entries each one needs.
        /// </summary>
        RowOperationPtr =	24,
        RowStatusPtr =		25,
        RowsFetchedPtr =	26,
        
        /// <summary>
        /// Fetching multirow rowset.
        /// </summary>
        RowArraySize =	    27,
        
        /// <summary>
        /// Is driver's simulation of scrollable cursors enabled.
        /// </summary>
        SimulateCursor =	10,
        
        /// <summary>
        /// Setting/getting bookmark support.
        /// </summary>
        UseBookmarks =		12,
        /// <summary>
        /// The last asynchronous statement attribute. It takes an event handle, so set AsyncEnable
        /// on the same statement with it.
        /// </summary>
        AsyncStmtEvent =        29,
        
        /// <summary>
        /// Connection access mode SQL_MODE_XXX.
        /// </summary>
        ReadOnly =		        1,
        /// <summary>
        /// ReadOnly shares the value 1 with MaxRows, and Write shares 0 with QueryTimeout.
        /// Enum.ToString and the debugger may show either name for such a value, so compare by
        /// value and never parse these names back from text.
        /// </summary>
        Write =			        0,
        /// <summary>
        /// Read, write and unknown are values for AccessMode, not attribute identifiers. They sit
        /// in this enum only as numbers to pass to SQLSetConnectAttr.
        /// </summary>
        ReadWriteUnknown =	    2
    }
}
